' Answers questions about shapefiles on disk and fills map-key controls from them. The lookup
' functions open a shapefile, or its .dbf table through the DAO dBASE IV driver, read it, and
' close it before returning. Callers never share an open file with them. label_load ticks label
' check boxes by matching text. cat_generate_keys walks the layer grid, reads each layer's
' category settings from the database, and runs cat_categorise and then map_print_key for each
' layer. It joins the key text those calls return into one result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Math

Partial Module modGISCore

    Public Function is_LID_on_map(ByVal LID As String, ByVal sfile As String) As Boolean

        ' this function returns TRUE if the given unique id is on the current gis map
        ' input date can be a number (hierarchy code) or a string (LID)

        Dim myShapefile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim MyMapFields As MapWinGIS.Table
        Dim FieldIndex As Integer, qsearch As String
        Dim recsfound As Object = Nothing
        Dim ftype As MapWinGIS.FieldType
        Dim result As Boolean
        Dim ErrorString As String = ""

        ' Returns False without querying if the file cannot be opened.
        If Not myShapefile.Open(sfile) Then
            Return False
        End If

        MyMapFields = myShapefile.Table

        ' A shapefile without an LID column cannot hold the id, so the file is closed and False is
        ' returned.
        FieldIndex = MyMapFields.FieldIndexByName("LID")
        If FieldIndex = -1 Then
            ' clean up
            myShapefile.Close()
            Return False
        End If

        ftype = MyMapFields.Field(FieldIndex).Type

        Select Case ftype
            Case MapWinGIS.FieldType.STRING_FIELD
                ' Doubling apostrophes keeps the id inside the quoted literal, e.g. O'Neil becomes
                ' '[LID] = 'O''Neil''.
                qsearch = "[LID] = " & "'" & LID.Replace("'", "''") & "'"
            Case MapWinGIS.FieldType.INTEGER_FIELD, MapWinGIS.FieldType.DOUBLE_FIELD
                ' Numeric columns take an unquoted number. CDbl normalises the text, e.g. "0012"
                ' gives "[LID] = 12". Text that is not numeric makes CDbl throw before any query
                ' runs.
                qsearch = "[LID] = " & CStr(CDbl(LID))
            Case Else
                ' assume string
                qsearch = "[LID] = " & "'" & LID.Replace("'", "''") & "'"
        End Select

        ' The function's result is the Boolean that Table.Query returns. On failure its message
        ' comes back through ErrorString.
        result = MyMapFields.Query(qsearch, recsfound, ErrorString)

        myShapefile.Close()

        If Not result Then
            Debug.Print("Query error: " & ErrorString)
            Return False
        End If

        Return result

    End Function
    Public Function is_LID_on_map1(ByVal LID As Object, ByVal sfile As Object) As Object

        ' this function returns TRUE if the given unique id is on the current gis map

        Dim myShapefile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim i, k As Object

        ' Starts as False, and only a matching cell changes it.
        is_LID_on_map1 = False

        Call myShapefile.Open(sfile)

        ' The loop below compares the LID column cell of each row in order. With Option Strict
        ' Off, the = comparison is late-bound.
        i = get_field_index_from_name(myShapefile, "LID")
        k = -1
        Do
            k = k + 1
            If myShapefile.CellValue(i, k) = LID Then
                is_LID_on_map1 = True
                Exit Do
            End If
            ' Stops after the last shape, index NumShapes - 1, when no match was found.
            If k >= myShapefile.NumShapes - 1 Then Exit Do

        Loop

        Call myShapefile.Close()

    End Function
    Public Function is_LID_on_map_OLD(ByVal LID As Object, ByVal sfile As Object) As Object

        ' this function returns TRUE if the given unique id is on the current gis map

        Dim mydbengine2 As New DAO.DBEngine
        Dim mydb As DAO.Database
        Dim rs As DAO.Recordset
        Dim table_name, mypath As Object

        is_LID_on_map_OLD = False

        sfile = GetShortName(sfile)
        ' DAO's dBASE driver treats the folder as the database and each .dbf file in it as a
        ' table.
        myPath = Path.GetDirectoryName(sfile)

        table_name = Path.GetFileNameWithoutExtension(sfile)
        table_name = table_name & ".dbf"

        mydb = mydbengine2.OpenDatabase(myPath, False, False, "dBASE IV;")

        ' The id is formatted as a number, so this assumes a numeric LID column. Any returned row
        ' means the id is present.
        rs = mydb.OpenRecordset("Select * From [" & table_name & "] where [LID] = " & CStr(CDbl(LID)))

        If Not rs.EOF Then

            is_LID_on_map_OLD = True

        End If

        ' clean up

        rs.Close()
        mydb.Close()

        mydb = Nothing

    End Function
    Public Function get_shapefile_type_without_opening_file(ByVal sfile As Object) As Object

        ' returns the shapefile type - 1=LID-subid, 2=bid, 3=hhid

        Dim MyShapeFile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim i As Object

        Call MyShapeFile.Open(sfile)

        ' 0 means none of LID, BID or HCID was found. -1 means the table has no fields.
        get_shapefile_type_without_opening_file = 0

        If IsNothing(MyShapeFile) Then
            get_shapefile_type_without_opening_file = -1
            Exit Function
        End If

        If MyShapeFile.NumFields = 0 Then
            get_shapefile_type_without_opening_file = -1
            Call MyShapeFile.Close()
            Exit Function
        End If

        ' Fields are checked in column order, and the first recognised name decides the result.
        ' For example, columns NAME, BID, LID give 2, because BID is met at index 1.
        i = -1
        Do
            i = i + 1

            If MyShapeFile.Table.Field(i).Name = "LID" Then
                get_shapefile_type_without_opening_file = 1
                Exit Do
            End If
            If MyShapeFile.Table.Field(i).Name = "BID" Then
                get_shapefile_type_without_opening_file = 2
                Exit Do
            End If
            If MyShapeFile.Table.Field(i).Name = "HCID" Then
                get_shapefile_type_without_opening_file = 3
                Exit Do
            End If

            ' Index NumFields - 1 is the last column, so the scan ends there with 0 if nothing
            ' matched.
            If i = MyShapeFile.NumFields - 1 Then Exit Do

        Loop

        Call MyShapeFile.Close()

    End Function
    Public Function get_shapefile_type_without_opening_file_OLD2(ByVal sfile As Object) As Object

        ' returns the shapefile type - 1=LID-subid, 2=bid, 3=hhid

        Dim mydbengine2 As New DAO.DBEngine
        Dim mydb As DAO.Database
        Dim table_name, fcount, i, field_name As Object

        Dim rs As DAO.Recordset
        Dim myPath As Object

        get_shapefile_type_without_opening_file_OLD2 = 0

        sfile = GetShortName(sfile)

        myPath = Path.GetDirectoryName(sfile)
        table_name = Path.GetFileNameWithoutExtension(sfile)

        table_name = table_name & ".dbf"

        mydb = mydbengine2.OpenDatabase(myPath, False, False, "dBASE IV;")

        ' Only the field list of this recordset is read. The names are checked in the same order
        ' and with the same codes as the MapWinGIS version above.
        rs = mydb.OpenRecordset("Select * From [" & table_name & "]")

        fcount = rs.Fields.Count
        i = -1
        Do
            i = i + 1
            field_name = rs.Fields.Item(i).Name
            If field_name = "LID" Then
                get_shapefile_type_without_opening_file_OLD2 = 1
                Exit Do
            End If
            If field_name = "BID" Then
                get_shapefile_type_without_opening_file_OLD2 = 2
                Exit Do
            End If
            If field_name = "HCID" Then
                get_shapefile_type_without_opening_file_OLD2 = 3
                Exit Do
            End If

            If i = fcount - 1 Then Exit Do

        Loop

        ' clean up

        rs.Close()
        mydb.Close()

        mydb = Nothing

    End Function
    Public Sub label_load(ByVal label_expression As String, ByVal CheckedListBox3 As CheckedListBox)

        Dim found_at, i, apid, label_name As Object

        ' loads the labels check boxes according to the contents of the current shapefile

        If CheckedListBox3.Items.Count = 0 Then
            Exit Sub
        End If

        i = -1
        Do
            i = i + 1

            ' Each item carries an indicator id in its clsItemData. An id of 0 marks an item whose
            ' display text is itself the label name.
            apid = CInt(CType(CheckedListBox3.Items(i), clsItemData).ItemData)

            If apid = 0 Then

                label_name = CheckedListBox3.Items(i).ToString

            Else
                label_name = get_indicator_details(apid, 5)

            End If

            ' InStr does a substring test, so a name such as "Pop" also matches an expression
            ' containing "Population". Items are only ever checked here and never unchecked, so
            ' earlier ticks remain.
            found_at = InStr(label_expression, label_name)

            If found_at <> 0 Then
                CheckedListBox3.SetItemChecked(i, True)
            End If

            If i = CheckedListBox3.Items.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub
    Public Function cat_generate_keys(ByVal LayerGrid As DataGridView, ByVal KeyGrid As DataGridView, ByVal ChartData As DataGridView, ByVal CatTempGrid As DataGridView, ByVal ToolStripProgressBar1 As ToolStripProgressBar, ByVal ToolStripStatusLabel6 As ToolStripStatusLabel, ByVal AxMap1 As AxMapWinGIS.AxMap) As Object

        ' takes the first shp file in the data grid and loads it up for categorisation

        Dim retval, layer_handle, dbid, cat_number, cat_colour, afield, gis_type, calc_sfile, cat_exclude, cat_min, cat_max As Object

        retval = ""
        calc_sfile = ""

        Dim i As Object
        Dim MyShapeFile As MapWinGIS.Shapefile
        Dim criteria_field, shpfield, newfield As Object
        Dim criteria_mode As Object

        i = -1
        Do
            i = i + 1

            ' Each grid row gives a map layer handle and a database id. Settings are looked up by
            ' the database id, and the shapefile by the handle.
            layer_handle = LayerGrid.Rows(i).Cells("LH").Value
            MyShapeFile = AxMap1.Shapefile(layer_handle)
            dbid = LayerGrid.Rows(i).Cells("DBID").Value

            criteria_field = get_layer_details_from_db(current_user_map, dbid, 9)

            afield = ""
            shpfield = 0

            ' A negative criteria value marks a map-calc layer. Its absolute value is a field
            ' index in the layer's own shapefile, e.g. -4 means field 4.
            If criteria_field < 0 Then

                ' we have a map calc - need to find the file name of the original (first) layer in the map

                shpfield = Abs(criteria_field)
                afield = MyShapeFile.Field(shpfield).Name

                ' calc_sfile is set only for map-calc layers and is not reset per row, so later layers
                ' keep the last map-calc filename.
                calc_sfile = MyShapeFile.Filename

            End If

            If Not IsNothing(criteria_field) Then

                ' The GIS type comes from settings column 17, and 3 means a string field. This
                ' call passes Nothing instead of current_user_map.
                gis_type = get_layer_details_from_db(Nothing, dbid, 17)

                If gis_type = 3 Then

                    ' it is a string
                    newfield = MyShapeFile.Field(Abs(criteria_field)).Name
                    afield = newfield


                Else

                    If criteria_field < 0 Then
                        'ok, fine, use the criteria_field, but ensure that the data type check is done on the original field ID 
                        newfield = afield
                    Else
                        ' A positive criteria value is an indicator id. It supplies the .dbf
                        ' column name to categorise on and, from column 1, the field text used for
                        ' the key.
                        newfield = get_DBF_name(criteria_field)
                        afield = get_indicator_details(criteria_field, 1)

                    End If

                End If

                ' Settings columns 10–15 hold colour, number of categories, exclusions, mode,
                ' minimum and maximum. They are passed straight to cat_categorise, which fills
                ' KeyGrid.
                cat_colour = get_layer_details_from_db(current_user_map, dbid, 10)
                cat_number = get_layer_details_from_db(current_user_map, dbid, 11)
                cat_exclude = get_layer_details_from_db(current_user_map, dbid, 12)

                criteria_mode = get_layer_details_from_db(current_user_map, dbid, 13)

                cat_min = get_layer_details_from_db(current_user_map, dbid, 14)
                cat_max = get_layer_details_from_db(current_user_map, dbid, 15)

                Call cat_categorise(newfield, cat_colour, cat_exclude, layer_handle, criteria_mode, cat_min, cat_max, cat_number, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)

                If gis_type = 3 Then

                    ' it's a string - remove the key values so they get set when the user re-requests more categories/breaks

                    Dim z As Object
                    z = -1
                    Do
                        z = z + 1
                        ' For string layers each key row's value is blanked and renumbered 1..n.
                        ' For example, three rows end up numbered 1, 2 and 3.
                        KeyGrid.Rows(z).Cells(0).Value = Nothing
                        KeyGrid.Rows(z).Cells(1).Value = z + 1
                        If z = KeyGrid.Rows.Count - 1 Then Exit Do

                    Loop

                End If

                ' Each layer's key text is added to retval. shpfield is non-zero only for map-calc
                ' layers, and calc_sfile keeps the last map-calc filename.
                retval = retval & map_print_key(AxMap1, KeyGrid, ChartData, afield, criteria_field, cat_exclude, gis_type, shpfield, calc_sfile)

            End If

            ' Ends after the last grid row, index Rows.Count - 1. The joined key text is then
            ' returned.
            If i = LayerGrid.Rows.Count - 1 Then Exit Do


        Loop

        Return retval

    End Function

End Module
