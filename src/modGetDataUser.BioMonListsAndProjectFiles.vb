Partial Module modGetDataUser

    ' this function takes a string of values separated by a semicolon and a space and creates a string useful in a
    ' SQL WHERE statement for each value of the fname field
    ' e.g. if passed "Asmithai; Pinmabii" and a field name of "Species notes"
    ' it returns [Species notes] = 'Asmithai' OR [Species notes] = 'Pinmabii'
    ' Used by biomon_data_search_using_grid for the IUCN status and Source filters.
    Public Function create_multifilter_sql(ByVal dsource, ByVal fname)
        ' Returns an SQL condition joining each "; "-separated value as [fname] = 'value' with OR.
        ' The separator must be exactly a semicolon then a space, and an empty dsource still
        ' yields one condition matching ''.
        create_multifilter_sql = ""

        Dim L, i, filter_start, dstr, joining_sql

        dstr = dsource
        joining_sql = ""

        Do
            ' InStr is 1-based, so L is the position of the semicolon and the value before it is
            ' the first L - 1 characters.
            L = InStr(dstr, "; ")
            If L = 0 Then
                filter_start = dstr
            Else
                filter_start = dstr.substring(0, L - 1)
            End If

            If joining_sql <> "" Then joining_sql = joining_sql & " OR "
            ' Single quotes are doubled so a value such as O'Brien stays inside the Access string
            ' literal.
            joining_sql = joining_sql & "[" & fname & "] = '" & Replace(filter_start, "'", "''") & "'"

            i = InStr(dstr, "; ")
            If i <> 0 Then
                ' Starting at index L + 1 skips both separator characters, e.g. "Asmithai;
                ' Pinmabii" gives L = 9, first value "Asmithai" and remainder substring(10, 8) =
                ' "Pinmabii".
                dstr = (dstr.substring(L + 1, dstr.length - (L + 1)))
            Else
                Exit Do
            End If
        Loop
        create_multifilter_sql = joining_sql
    End Function

    ''' <summary>
    ''' Maps status text to 0 to 8 by case-insensitive substring match, and any unmatched text stays
    ''' 0. The order of tests matters because the first match wins.
    ''' </summary>
    Public Function convert_IUCN_category(ByVal iucn_cat)
        convert_IUCN_category = 0

        ' Checked first, so any text containing "Unknown" gives 0 even if it also names a
        ' category.
        Dim l As Object = InStr(iucn_cat, "Unknown", CompareMethod.Text)
        If l <> 0 Then
            convert_IUCN_category = 0 ' non assessed/unknown
        Else
            l = InStr(iucn_cat, "Data deficient", CompareMethod.Text)
            If l <> 0 Then
                convert_IUCN_category = 1 ' non assessed/data deficient
            Else
                l = InStr(iucn_cat, "Least concern", CompareMethod.Text)
                If l <> 0 Then
                    convert_IUCN_category = 2 ' least concern
                Else
                    l = InStr(iucn_cat, "Near threatened", CompareMethod.Text)
                    If l <> 0 Then
                        convert_IUCN_category = 3 ' near threatened
                    Else
                        l = InStr(iucn_cat, "Vulnerable", CompareMethod.Text)
                        If l <> 0 Then
                            convert_IUCN_category = 4 ' vulnerable
                        Else
                            ' Must come before the "Endangered" test, which would otherwise also
                            ' match "Critically endangered" and return 5.
                            l = InStr(iucn_cat, "Critically endangered", CompareMethod.Text)
                            If l <> 0 Then
                                convert_IUCN_category = 6 ' critically endangered
                            Else
                                l = InStr(iucn_cat, "Endangered", CompareMethod.Text)
                                If l <> 0 Then
                                    convert_IUCN_category = 5 ' endangered
                                Else
                                    ' Must come before the plain "Extinct" test for the same
                                    ' substring reason.
                                    l = InStr(iucn_cat, "Extinct in the wild", CompareMethod.Text)
                                    If l <> 0 Then
                                        convert_IUCN_category = 7 ' extinct in the wild
                                    Else
                                        l = InStr(iucn_cat, "Extinct", CompareMethod.Text)
                                        If l <> 0 Then
                                            convert_IUCN_category = 8 ' extinct
                                        Else
                                            ' non assessed/unknown if it gets here
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ' CALLED FROM:
    '       form_biomon -> Private Sub txtSearchBioMonData_TextChanged
    '       form_biomon -> Private Sub cboBioMonDatafilterfield_SelectedIndexChanged
    '       form_biomon -> Private Sub cboBioMonDatafilterval_SelectedIndexChanged
    '       form_region -> Private Sub region_load_boundary_biodiversity
    '
    ' gets the minimum - tp = 1 - or maximum - tp = 2 year for the itm filter value
    ' of the fld filter field in the bio monitoring data file OR for the species st 
    ' (either scientific or common name)
    Public Function biomon_data_get_min_max_year(ByVal fld, ByVal itm, ByVal st, ByVal tp)
        ' Stays Nothing when no row matches, because MIN or MAX over no rows gives one Null row.
        biomon_data_get_min_max_year = Nothing

        Dim sql As String, dbe As DAO.DBEngine, wrkDefault As DAO.Workspace, dtb As DAO.Database
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_BMDB)

        ' Any tp other than 1 gives the maximum.
        If itm = "All" Then
            If tp = 1 Then
                sql = "SELECT MIN(Year) AS MVal from [BioMonData]"
            Else
                sql = "SELECT MAX(Year) AS MVal from [BioMonData]"
            End If
            ' DAO (Jet) LIKE uses * as its wildcard, so this matches st anywhere in either name.
            If st <> "" Then sql = sql & " where [Species] like '*" & Replace(st, "'", "''") & "*' or [Common name] like '*" & Replace(st, "'", "''") & "*'"
        Else
            If tp = 1 Then
                sql = "SELECT MIN(Year) AS MVal from [BioMonData] where [" & fld & "] = '" & Replace(itm, "'", "''") & "'"
            Else
                sql = "SELECT MAX(Year) AS MVal from [BioMonData] where [" & fld & "] = '" & Replace(itm, "'", "''") & "'"
            End If
            ' The brackets keep the OR inside, so the fld = itm filter still applies to both name
            ' tests.
            If st <> "" Then sql = sql & " and ([Species] like '*" & Replace(st, "'", "''") & "*' or [Common name] like '*" & Replace(st, "'", "''") & "*')"
        End If

        Dim rst As DAO.Recordset
        rst = dtb.OpenRecordset(sql)
        If Not rst.EOF Then
            If Not IsDBNull(rst.Fields("MVal").Value) Then
                biomon_data_get_min_max_year = rst.Fields("MVal").Value
            End If
        End If

        rst.Close()
        dtb.Close()
        rst = Nothing
        dtb = Nothing

    End Function

    ' CALLED FROM:
    '       modEFandCIN -> sub set_cin_grid_filters
    '
    ' populates the combobox for the groups or populations fields (fld) in the 
    ' biomon data table
    Public Sub biomon_setup_group_pop_grid_combo(ByVal fld As String, ByVal cbo As DataGridViewComboBoxCell)

        ' Unlike the cats combo list, this cell's existing items are not cleared, so a second call
        ' appends duplicates.
        If current_BMDB = "" Then Exit Sub

        Dim sql As String, dbe As DAO.DBEngine, wrkDefault As DAO.Workspace, dtb As DAO.Database
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_BMDB)

        ' fld goes into the SQL unbracketed but is also used as the Fields key below, so it must
        ' be a bare column name without spaces.
        sql = "SELECT DISTINCT " & fld & " from [BioMonData]"

        Dim rst As DAO.Recordset
        rst = dtb.OpenRecordset(sql)
        If Not rst.EOF Then
            ' DAO RecordCount only counts rows visited so far, so moving to the last row first
            ' makes rc the full count before returning to the first.
            rst.MoveLast()
            Dim rc, i
            rc = rst.RecordCount
            rst.MoveFirst()
            ' "All" is only added when the query returns rows, so an empty table leaves the cell
            ' with no choices.
            cbo.Items.Add("All")
            i = 0
            Do
                i = i + 1
                If Not IsDBNull(rst.Fields(fld).Value) Then
                    If rst.Fields(fld).Value <> "" Then
                        cbo.Items.Add(CStr(rst.Fields(fld).Value))
                    End If
                End If
                ' The loop stops on the counter rather than on EOF, so it runs exactly rc times.
                If i = rc Then Exit Do
                rst.MoveNext()
            Loop
        End If

        rst.Close()
        dtb.Close()
        rst = Nothing
        dtb = Nothing

    End Sub

    ' CALLED FROM:
    '       global.mainForm -> sub layer_attribute_filters_/grid_/reset
    '       modEFandCIN -> sub set_cin_grid_filters
    '
    ' populates the combo lst with all the factor items in the fld variable field in the biomon data table
    Public Sub biomon_setup_cats_combolist(ByVal fld As String, ByVal lst As ToolStripComboBox)

        If current_BMDB = "" Then Exit Sub

        lst.Items.Clear()

        Dim sql As String, dbe As DAO.DBEngine, wrkDefault As DAO.Workspace, dtb As DAO.Database
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_BMDB)

        sql = "SELECT DISTINCT " & fld & " from [BioMonData]"

        Dim rst As DAO.Recordset
        rst = dtb.OpenRecordset(sql)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim rc, i
            rc = rst.RecordCount
            rst.MoveFirst()
            ' "All" carries id 0, and other items carry their row position, so skipped Null or
            ' empty rows leave gaps in the ids.
            lst.Items.Add(New clsItemData("All", 0))
            i = 0
            Do
                i = i + 1
                If Not IsDBNull(rst.Fields(fld).Value) Then
                    If rst.Fields(fld).Value <> "" Then
                        lst.Items.Add(New clsItemData(rst.Fields(fld).Value, i))
                    End If
                End If
                If i = rc Then Exit Do
                rst.MoveNext()
            Loop
        End If

        rst.Close()
        dtb.Close()
        rst = Nothing
        dtb = Nothing

        ' Selects "All" whenever any rows came back. With none, the list stays empty and has no
        ' selection.
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ' CALLED FROM:
    '       modEFandCIN -> sub set_cin_grid_filters
    '
    ' populates the combobox for the fields (fname/fld) in the biomon data table
    ' which are then attached to combobox fields in a datagridview table
    ' - fname = name of the field in the biomon data table to list the different
    '   factors of
    ' - isNum = is the field in the biomon data table a numeric field - isnum = true
    '   if it is, otherwise isnum = false
    ' - fld = field in the biomon data table to filter on
    ' - itm = the factor item that has been chosen to filter for
    ' - st = any species string to filter for either the scientific name or common name
    Public Sub biomon_setup_cats_pop_grid_combo(fname As String, isnum As Boolean, fld As String, itm As String, st As String, cbo As DataGridViewComboBoxCell)

        If current_BMDB = "" Then Exit Sub

        Dim sql As String, dbe As DAO.DBEngine, wrkDefault As DAO.Workspace, dtb As DAO.Database
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_BMDB)

        sql = "SELECT DISTINCT " & fname & " from [BioMonData]"
        If itm = "All" Then
            sql = "SELECT DISTINCT " & fname & " from [BioMonData]"
            If st <> "" Then
                sql = sql & " where [Species] like '*" & Replace(st, "'", "''") & "*' or [Common name] like '*" & Replace(st, "'", "''") & "*'"
            End If
        Else
            sql = "SELECT DISTINCT " & fname & " from [BioMonData] where [" & fld & "] = '" & Replace(itm, "'", "''") & "'"
            If st <> "" Then
                sql = sql & " and ([Species] like '*" & Replace(st, "'", "''") & "*' or [Common name] like '*" & Replace(st, "'", "''") & "*')"
            End If
        End If

        Dim rst As DAO.Recordset
        rst = dtb.OpenRecordset(sql)
        ' No "All" entry is added here, and empty strings are kept, since only Null values are
        ' skipped.
        If Not rst.EOF Then
            rst.MoveLast()
            Dim rc, i
            rc = rst.RecordCount
            rst.MoveFirst()
            i = 0
            Do
                i = i + 1
                If Not IsDBNull(rst.Fields(fname).Value) Then
                    ' this if new as of 15-Sep-2010 so that pops/names only display numeric variables
                    If isnum Then
                        ' Non-numeric values are dropped when isnum is True, so a numeric field's
                        ' list never holds text entries.
                        If IsNumeric(rst.Fields(fname).Value) Then cbo.Items.Add(CStr(rst.Fields(fname).Value))
                    Else
                        cbo.Items.Add(CStr(rst.Fields(fname).Value))
                    End If
                End If
                If i = rc Then Exit Do
                rst.MoveNext()
            Loop
        End If

        rst.Close()
        dtb.Close()
        rst = Nothing
        dtb = Nothing

    End Sub

    ' CALLED FROM:
    '       global/mainForm -> set_grid_layer_properties -> a layer attribute filter field 
    '       global/mainForm -> sub set_propertygrid_for_layer_group_point_vector
    '       global/mainForm -> sub set_also_current_visible_from_layer
    '
    ' this function retrieves the parameter tp (the field name in the
    ' [M02 Map details] file in the main project - input value can be
    ' 1 = file name
    ' 2 = type (type of layer - either group, image, shape point)
    ' 3 = Visible
    ' 4 = Current
    ' 5 = FillColour
    ' 6 = Transparency
    ' 7 = LineColour
    ' 8 = LineWidth
    ' 9 = IID
    ' 10 = Cat Colour
    ' 11 = Cat Number
    ' 12 = Cat Exclude NA
    ' 13 = Cat Range Type
    ' 14 = Cat Range Min
    ' 15 = Cat Range Max
    ' 16 = Labels
    ' 17 = GIS Type
    '
    ' so the field value for the tp parameter field in the M02 for the
    ' mapid/dbid combination that is given by the parameters mapid and dbid
    Public Function get_layer_details_from_db(ByVal MapID, ByVal dbid, ByVal tp)
        get_layer_details_from_db = Nothing

        Dim sql As String, rst As DAO.Recordset, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database
        Dim tbl_col

        ' if variables are blank then exit
        If IsNothing(dbid) Then Exit Function

        ' For tp 1, 2 and 17 the value comes from [A01 Project files] by FileID alone. All other
        ' tp values read [M02 Map details] and also need MapID.
        If current_project = "" Then Exit Function
        ' project, region, biomon, and runoptions filetypes will have no id in the M02 map files
        ' only the FileID number is needed to find these details as there should be either no
        ' mapID or an incorrect mapID attached for these files
        If tp <= 2 Or tp = 17 Then
        Else
            ' however for all other file types, including a potentially incorrect
            ' mapID, the case id is needed also
            If IsNothing(MapID) Then Exit Function
        End If

        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)

        If tp <= 2 Or tp = 17 Then
            ' get layer details from the M02 for project, region, biomon, and runoptions filetypes from the
            ' dbid value; in this case a mapid is not necessary
            sql = "SELECT * from [A01 Project files] where [FileID] = " & dbid
        Else
            ' get layer details from the M02 for all other file types (except archived files - type 18, which
            ' cannot be put in the mapwindow view as they are archived with copies of the original sent in as
            ' .zip files / .7zip files if larger - which would not be of any use to GIS. To retrieve layer
            ' information from these zipped or 7-zipped files, they would have to be unzipped. This is handled
            ' by modImportZipfiles. Thus, if displaying archived 'layers' in the mapwindow view, they have to be
            ' unzipped and saved in the project of the current case (as handled by modImportZipfiles). Thus, they
            ' can only be displayed in the 'current' case or 'current' scenario for a case, not other cases, and this
            ' means that there will be the mapid in the M02 of the project file as the case and scenario will have
            ' to be 'current' in order for the file to have been unzipped and saved in the case/scenario directory -
            ' which coincidentally is also the project directory.
            sql = "SELECT * from [M02 Map details] where [MapID] = " & MapID & " and [FileID] = " & dbid
        End If

        rst = dtb.OpenRecordset(sql)
        ' Returns Nothing both when no row matches and when the chosen column is Null.
        If rst.EOF Then
            get_layer_details_from_db = Nothing
        Else
            tbl_col = ""
            If tp = 1 Then tbl_col = "File name"
            If tp = 2 Then tbl_col = "Type"
            If tp = 3 Then tbl_col = "Visible"
            If tp = 4 Then tbl_col = "Current"
            If tp = 5 Then tbl_col = "FillColour"
            If tp = 6 Then tbl_col = "Transparency"
            If tp = 7 Then tbl_col = "LineColour"
            If tp = 8 Then tbl_col = "LineWidth"
            If tp = 9 Then tbl_col = "IID"
            If tp = 10 Then tbl_col = "Cat Colour"
            If tp = 11 Then tbl_col = "Cat Number"
            If tp = 12 Then tbl_col = "Cat Exclude NA"
            If tp = 13 Then tbl_col = "Cat Range Type"
            If tp = 14 Then tbl_col = "Cat Range Min"
            If tp = 15 Then tbl_col = "Cat Range Max"
            If tp = 16 Then tbl_col = "Labels"
            If tp = 17 Then tbl_col = "GIS Type"
            ' Only tp from 1 to 17 names a column. Any other tp leaves tbl_col empty.
            If IsDBNull(rst.Fields(tbl_col).Value) Then
                get_layer_details_from_db = Nothing
            Else
                get_layer_details_from_db = rst.Fields(tbl_col).Value
            End If
        End If

        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing

    End Function

    ' this function returns the dbid for the given layer filename in the A01 table
    Public Function get_layer_dbid_from_filename(ByVal fname)
        ' Returns -1 when no row has this file name. With duplicates, the first row found wins.
        get_layer_dbid_from_filename = -1

        Dim sql As String, rst As DAO.Recordset, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database

        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)

        sql = "SELECT * from [A01 Project files] where [File name] = '" & Replace(fname, "'", "''") & "'"
        rst = dtb.OpenRecordset(sql)
        If rst.EOF Then
            get_layer_dbid_from_filename = -1
        Else
            get_layer_dbid_from_filename = rst.Fields("FileID").Value
        End If
        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing
    End Function

    ' deletes the data file link in the project file
    Public Sub delete_data_file_in_project_file()
        Dim sql As String, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database
        Dim rst As DAO.Recordset
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)
        sql = "SELECT * from [A01 Project files] where [Type] = 'Data'"
        rst = dtb.OpenRecordset(sql)
        ' Only the first row of type 'Data' is deleted. Any further rows remain.
        If Not rst.EOF Then
            rst.Delete()
        End If
        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing
    End Sub

    ' sets the excel file name in the project file to the newfile
    Public Sub set_EFA_file_in_project(ByVal newfile)
        Dim sql As String, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database
        Dim rst As DAO.Recordset
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)
        ' Reads every 'Data' row, whether current or not, and edits only the first.
        sql = "SELECT * from [A01 Project files] where [Type] = 'Data'"
        rst = dtb.OpenRecordset(sql)
        If rst.EOF Then
            ' With no existing row, a new current 'Data' record is added.
            rst.AddNew()
            rst.Fields("Type").Value = "Data"
            rst.Fields("Current").Value = "Y"
        Else
            rst.Edit()
        End If
        rst.Fields("File name").Value = newfile
        ' False means changes are not forced over other users' edits.
        rst.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing
    End Sub

    ' this function retrieves a given EFA file from the project
    Public Function get_EFA_file_from_project()
        get_EFA_file_from_project = ""
        Dim sql As String, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database
        Dim rst As DAO.Recordset
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)
        ' A 'Data' row counts only when [Current] holds the text 'Y', and the result is "" if
        ' there is none.
        sql = "SELECT * from [A01 Project files] where [Type] = 'Data' and [Current] = 'Y'"
        rst = dtb.OpenRecordset(sql)
        If Not rst.EOF Then
            get_EFA_file_from_project = rst.Fields("File name").Value
        End If
        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing
    End Function

    ' this function retrieves a given biomon data file from the project
    Public Function get_biomon_file_from_project()
        get_biomon_file_from_project = ""
        Dim sql As String, dbe As DAO.DBEngine
        Dim wrkDefault As DAO.Workspace, dtb As DAO.Database
        Dim rst As DAO.Recordset
        dbe = New DAO.DBEngine
        dtb = dbe.OpenDatabase(current_project)
        ' Same rule as the EFA lookup, but for the 'BioMonData' type, and the result is "" when no
        ' current row exists.
        sql = "SELECT * from [A01 Project files] where [Type] = 'BioMonData' and [Current] = 'Y'"
        rst = dtb.OpenRecordset(sql)
        If Not rst.EOF Then
            get_biomon_file_from_project = rst.Fields("File name").Value
        End If
        rst.Close()
        rst = Nothing
        dtb.Close()
        dtb = Nothing
    End Function

End Module
