' Reads and updates Access databases through DAO: impact records from the database at
' current_fmdb, project file and map records from the one at current_project, and biological
' monitoring records from the one at current_BMDB. Each routine opens its own engine and database,
' runs one query, and closes before returning, so calls share no open connection, only those path
' variables, which must be set before any call. Many lookups take a tp code that picks which field
' of the first matching row to return. Row counts come from moving to the last record, and one
' routine builds the column layout of the monitoring results grid.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.IO
Imports Ionic
Partial Module modGetDataUser

    ''' <summary>
    ''' Appends one grid row per Impact record for the given LID without clearing existing rows, so
    ''' the grid must already have columns named LID, FID, IType, IID, Range1, Value, Range2 and
    ''' Scaled.
    ''' </summary>
    Public Sub load_impact_data(ByVal LID As Integer, ByVal ImpactGrid As System.Windows.Forms.DataGridView)
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim c1 As Object
        Dim records As Object
        Dim RecCount As Object

        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_fmdb, False, False) 'open FM db
        'load impacts
        SQL = "SELECT * from [Impact] where [LID] = " & LID
        RS = DB.OpenRecordset(SQL)
        ' With no matching records the walk is skipped; the recordset is closed here because the
        ' shared cleanup label only closes the database.
        If RS.EOF = True Then
            RS.Close()
            GoTo cleanup
        End If
        ' DAO's RecordCount only reflects records visited so far, so moving to the last record
        ' first gives the full count before returning to the first one.
        RS.MoveLast()
        RecCount = RS.RecordCount
        RS.MoveFirst()
        c1 = 0
        Do
            c1 = c1 + 1
            ImpactGrid.Rows.Add()
            records = ImpactGrid.Rows.Count - 1
            ImpactGrid.Rows(records).Cells("LID").Value = LID
            ImpactGrid.Rows(records).Cells("FID").Value = RS.Fields("FID").Value
            ' Appending "" turns a Null field into an empty string so the comparison never sees
            ' DBNull; the codes map 1 to E, 2 to B, 3 to Q and 4 to F, and anything else, Null
            ' included, gives an empty cell.
            If RS.Fields("IType").Value & "" = "1" Then
                ImpactGrid.Rows(records).Cells("IType").Value = "E"
            ElseIf RS.Fields("IType").Value & "" = "2" Then
                ImpactGrid.Rows(records).Cells("IType").Value = "B"
            ElseIf RS.Fields("IType").Value & "" = "3" Then
                ImpactGrid.Rows(records).Cells("IType").Value = "Q"
            ElseIf RS.Fields("IType").Value & "" = "4" Then
                ImpactGrid.Rows(records).Cells("IType").Value = "F"
            Else
                ImpactGrid.Rows(records).Cells("IType").Value = ""
            End If
            ImpactGrid.Rows(records).Cells("IID").Value = RS.Fields("IID").Value
            ImpactGrid.Rows(records).Cells("Range1").Value = RS.Fields("Range1").Value
            ImpactGrid.Rows(records).Cells("Value").Value = RS.Fields("Value").Value
            ImpactGrid.Rows(records).Cells("Range2").Value = RS.Fields("Range2").Value
            ImpactGrid.Rows(records).Cells("Scaled").Value = RS.Fields("Scaled").Value
            ' The loop ends by counting visited rows against RecCount rather than testing EOF;
            ' with 3 records MoveNext runs twice and the third pass exits.
            If c1 = RecCount Then Exit Do
            RS.MoveNext()
        Loop
        RS.Close()
cleanup:
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Returns the File name of the first project file row whose Type is 'Data' and Baseline is
    ''' 'Y', or Nothing when there is no such row.
    ''' </summary>
    Public Function get_baseline_data_file() As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        SQL = "SELECT * from [A01 Project files] where [Type] = 'Data' and [Baseline] = 'Y'"
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            retval = RS.Fields("File name").Value
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Looks up a project file row by its name and returns one field picked by tp: 1 FileID, 2
    ''' Type, 3 GIS Type, 4 Current, 5 Baseline; any other tp returns Nothing.
    ''' </summary>
    Public Function get_project_file_details_using_filename(ByVal Fname As Object, ByVal tp As Object) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        ' Single quotes in the name are doubled so the literal stays intact, turning it's.shp into
        ' 'it''s.shp'.
        SQL = "SELECT * from [A01 Project files] where [File name] = '" & Replace(Fname & "", "'", "''") & "'"
        RS = DB.OpenRecordset(SQL)
        If tp = 1 Then retval = RS.Fields("FileID").Value
        If tp = 2 Then retval = RS.Fields("Type").Value
        If tp = 3 Then retval = RS.Fields("GIS Type").Value
        If tp = 4 Then retval = RS.Fields("Current").Value
        If tp = 5 Then retval = RS.Fields("Baseline").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function


    ''' <summary>
    ''' Same lookup as the name-based version but keyed on FileID, with tp 1 returning File name
    ''' instead of FileID; tp 2 to 5 return the same fields.
    ''' </summary>
    Public Function get_project_file_details_using_FileID(ByVal FileID As Object, ByVal tp As Object) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        SQL = "SELECT * from [A01 Project files] where [FileID] = " & FileID
        RS = DB.OpenRecordset(SQL)
        If tp = 1 Then retval = RS.Fields("File name").Value
        If tp = 2 Then retval = RS.Fields("Type").Value
        If tp = 3 Then retval = RS.Fields("GIS Type").Value
        If tp = 4 Then retval = RS.Fields("Current").Value
        If tp = 5 Then retval = RS.Fields("Baseline").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Builds a status suffix for a file name from its Current and Baseline flags, used as label
    ''' text.
    ''' </summary>
    Public Function get_data_file_status_using_filename(ByVal fname As Object) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        Dim status As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        SQL = "SELECT * from [A01 Project files] where [File name] = '" & Replace(fname & "", "'", "''") & "'"
        RS = DB.OpenRecordset(SQL)
        status = Nothing
        If RS.EOF = False Then
            ' The DBNull check comes first so a Null flag is never compared to "Y".
            If Not (IsDBNull(RS.Fields("Current").Value)) Then
                If RS.Fields("Current").Value = "Y" Then
                    ' status starts as Nothing, which concatenates as an empty string, so a file
                    ' with both flags gives " (Current) (Baseline)" while no match or neither flag
                    ' returns Nothing.
                    status = status & " (Current)"
                End If
            End If
            If Not (IsDBNull(RS.Fields("Baseline").Value)) Then
                If RS.Fields("Baseline").Value = "Y" Then
                    status = status & " (Baseline)"
                End If
            End If
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        retval = status
        Return retval
    End Function

    ''' <summary>
    ''' Returns a property of one map picked by tp: 1 Map name, 2 Date created, 3 Date modified.
    ''' </summary>
    Public Function get_current_user_map_properties(ByVal MapID As Integer, ByVal tp As Integer) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        ' Without a project path it leaves before touching DAO, returning Nothing.
        If current_project = "" Then Exit Function
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        SQL = "SELECT * from [M01 Maps] where [MapID] = " & MapID
        RS = DB.OpenRecordset(SQL)
        If tp = 1 Then retval = RS.Fields("Map name").Value
        If tp = 2 Then retval = RS.Fields("Date created").Value
        If tp = 3 Then retval = RS.Fields("Date modified").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Returns True as soon as any layer row using FileID belongs to a map other than MapID; False
    ''' when the file appears only in MapID or in no map.
    ''' </summary>
    Public Function is_map_layer_used_in_other_maps(ByVal MapID As Integer, ByVal FileID As Integer) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim c1 As Object
        Dim RecCount As Object

        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = False
        SQL = "SELECT * from [M02 Map details] where [FileID] = " & FileID
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            ' Same MoveLast and MoveFirst step as the impact loader, so RecCount covers every row
            ' that references the file.
            RS.MoveLast()
            RecCount = RS.RecordCount
            RS.MoveFirst()
            c1 = 0
            Do
                c1 = c1 + 1
                If (RS.Fields("MapID").Value <> MapID) Then
                    retval = True
                    Exit Do
                End If
                If (c1 = RecCount) Then Exit Do
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Returns one of twenty layer settings picked by tp from the first Map details row for FileID,
    ''' whatever map it belongs to; when the file is used in several maps the row read is whichever
    ''' the query yields first, and a tp outside 1 to 20 gives Nothing.
    ''' </summary>
    Public Function get_map_layer_details(ByVal FileID As Integer, ByVal tp As Integer) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        SQL = "SELECT * from [M02 Map details] where [FileID] = " & FileID
        RS = DB.OpenRecordset(SQL)
        If tp = 1 Then retval = RS.Fields("File name").Value
        If tp = 2 Then retval = RS.Fields("GIS Type").Value
        If tp = 3 Then retval = RS.Fields("Order").Value
        If tp = 4 Then retval = RS.Fields("Visible").Value
        If tp = 5 Then retval = RS.Fields("Current").Value
        If tp = 6 Then retval = RS.Fields("FillColour").Value
        If tp = 7 Then retval = RS.Fields("Transparency").Value
        If tp = 8 Then retval = RS.Fields("LineColour").Value
        If tp = 9 Then retval = RS.Fields("LineWidth").Value
        If tp = 10 Then retval = RS.Fields("Labels").Value
        If tp = 11 Then retval = RS.Fields("IID").Value
        If tp = 12 Then retval = RS.Fields("Map data").Value
        If tp = 13 Then retval = RS.Fields("Source FileID").Value
        If tp = 14 Then retval = RS.Fields("Baseline FileID").Value
        If tp = 15 Then retval = RS.Fields("Cat Colour").Value
        If tp = 16 Then retval = RS.Fields("Cat Number").Value
        If tp = 17 Then retval = RS.Fields("Cat Exclude NA").Value
        If tp = 18 Then retval = RS.Fields("Cat Range Type").Value
        If tp = 19 Then retval = RS.Fields("Cat Range Min").Value
        If tp = 20 Then retval = RS.Fields("Cat Range Max").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Picks the layer row of a map by one of three filters and returns tp 1 FileID, 2 Order or 3
    ''' Visible from the first match.
    ''' </summary>
    Public Function get_current_user_map_details(ByVal MapID As Integer, ByVal LH As Integer, ByVal FileID As Integer, ByVal tp As Integer) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = Nothing
        ' LH takes priority over FileID: LH = 0 filters on Order 0 even when a FileID is given, LH
        ' = -1 with FileID = 7 filters on FileID 7, and negative LH with FileID 0 takes the map's
        ' first row.
        If LH >= 0 Then
            SQL = "SELECT * from [M02 Map details] where [MapID] = " & MapID & " and [Order] = " & LH
        ElseIf FileID > 0 Then
            SQL = "SELECT * from [M02 Map details] where [MapID] = " & MapID & " and [FileID] = " & FileID
        Else
            SQL = "SELECT * from [M02 Map details] where [MapID] = " & MapID
        End If
        RS = DB.OpenRecordset(SQL)
        If tp = 1 Then retval = RS.Fields("FileID").Value
        If tp = 2 Then retval = RS.Fields("Order").Value
        If tp = 3 Then retval = RS.Fields("Visible").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function


    ''' <summary>
    ''' Returns the map's name, or 0 rather than Nothing when no map has that MapID.
    ''' </summary>
    Public Function get_user_map_name(ByVal MapID As Object) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = 0
        SQL = "SELECT * from [M01 Maps] where [MapID] = " & MapID
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            retval = RS.Fields("Map name").Value
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Returns the MapID of the first map flagged Current 'Y', or 0 when none is flagged.
    ''' </summary>
    Public Function get_current_user_map() As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        retval = 0
        SQL = "SELECT * from [M01 Maps] where [Current] = 'Y'"
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            retval = RS.Fields("MapID").Value
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Marks the current map as not current, then appends a new map flagged current with today as
    ''' both created and modified date, and returns the new MapID.
    ''' </summary>
    Public Function create_new_map(ByVal mapname As Object) As Object
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim DBE As DAO.DBEngine
        Dim SQL As String
        Dim retval As Object
        retval = 0
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_project, False, False) 'open proj db
        SQL = "SELECT * from [M01 Maps] where [Current] = 'Y'" 'make sure only 1 record has the current setting
        RS = DB.OpenRecordset(SQL)
        ' Only the first record the query returns is reset to N before the new one is added.
        If RS.EOF = False Then 'not the first run so set any other current settings to N
            RS.Edit()
            RS.Fields("Current").Value = "N"
            RS.Update()
        End If
        ' The new record is added through the same recordset opened on current maps, which is why
        ' no separate table query is needed.
        RS.AddNew() 'add new current record
        RS.Fields("Map name").Value = mapname
        RS.Fields("Current").Value = "Y"
        RS.Fields("Date created").Value = Date.Today
        RS.Fields("Date modified").Value = Date.Today
        RS.Update()
        ' After Update of an added record DAO leaves the previous record current, so MoveLast is
        ' needed to reach the new record and read its generated MapID.
        RS.MoveLast()
        retval = RS.Fields("MapID").Value
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Counts BioMonData rows whose column fname equals gname in year Y1; with fname "Species
    ''' group", gname "Birds" and Y1 2005 the filter is [Species group] = 'Birds' and [Year] = 2005,
    ''' and no rows returns 0.
    ''' </summary>
    Public Function get_obs_for_group_and_year(ByVal fname As String, ByVal gname As String, ByVal Y1 As Single) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        Dim mcount As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_BMDB, False, False) 'open biomon db
        retval = 0
        ' fname goes in as a bracketed column name, while gname is quoted with its single quotes
        ' doubled.
        SQL = "SELECT * from [BioMonData] where [" & fname & "] = '" & Replace(gname & "", "'", "''") & "' and [Year] = " & Y1
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            RS.MoveLast()
            mcount = RS.RecordCount
            retval = mcount
        End If
        RS.Close()
        DB.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Returns the earliest Year when minmax is 1 and the latest for any other value.
    ''' </summary>
    Public Function get_biomon_years(ByVal minmax As Integer) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_BMDB, False, False) 'open biomon db
        retval = Nothing
        If minmax = 1 Then
            SQL = "SELECT MIN([Year]) AS MVal from [BioMonData]"
        Else
            SQL = "SELECT MAX([Year]) AS MVal from [BioMonData]"
        End If
        RS = DB.OpenRecordset(SQL)
        ' The aggregate always yields one row, so no EOF check is needed; on an empty table MVal
        ' is Null and the caller receives DBNull.
        retval = RS.Fields("MVal").Value
        RS.Close()
        DB.Close()
        Return retval
    End Function

    ''' <summary>
    ''' Rebuilds the results grid from scratch, clearing rows before columns, with each column's
    ''' name equal to its header so other code can address cells by those names.
    ''' </summary>
    Public Sub reset_biomon_results_grid(ByVal dgv As Windows.Forms.DataGridView, ByVal alldata As Boolean)
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("BID", "BID")
        dgv.Columns.Add("Species", "Species")
        dgv.Columns.Add("Common name", "Common name")
        dgv.Columns.Add("SGID", "SGID")
        dgv.Columns.Add("Species group", "Species group")
        dgv.Columns.Add("IUCN Status", "IUCN Status")
        dgv.Columns.Add("Latitude", "Latitude")
        dgv.Columns.Add("Longitude", "Longitude")
        dgv.Columns.Add("Institution", "Institution")
        dgv.Columns.Add("Year", "Year")
        dgv.Columns.Add("nubkey", "nubkey")
        dgv.Columns.Add("Kingdom", "Kingdom")
        dgv.Columns.Add("Phylum", "Phylum")
        dgv.Columns.Add("Class", "Class")
        dgv.Columns.Add("Order", "Order")
        dgv.Columns.Add("Family", "Family")
        dgv.Columns.Add("Genus", "Genus")

        ' BID and SGID hold keys and are hidden; of the visible columns only Species group and
        ' Institution stay editable, since every other visible column is set read-only below.
        dgv.Columns("BID").Visible = False
        dgv.Columns("SGID").Visible = False

        dgv.Columns("Species").ReadOnly = True
        dgv.Columns("Common name").ReadOnly = True
        dgv.Columns("IUCN Status").ReadOnly = True
        dgv.Columns("Latitude").ReadOnly = True
        dgv.Columns("Longitude").ReadOnly = True
        dgv.Columns("Year").ReadOnly = True
        dgv.Columns("nubkey").ReadOnly = True
        dgv.Columns("Kingdom").ReadOnly = True
        dgv.Columns("Phylum").ReadOnly = True
        dgv.Columns("Class").ReadOnly = True
        dgv.Columns("Order").ReadOnly = True
        dgv.Columns("Family").ReadOnly = True
        dgv.Columns("Genus").ReadOnly = True

        ' When alldata is False the six taxonomy columns from Kingdom to Genus are hidden but
        ' still exist, so code that fills them by name keeps working.
        If alldata = False Then
            dgv.Columns("Kingdom").Visible = False
            dgv.Columns("Phylum").Visible = False
            dgv.Columns("Class").Visible = False
            dgv.Columns("Order").Visible = False
            dgv.Columns("Family").Visible = False
            dgv.Columns("Genus").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns how many BioMonData rows have column fn Null or empty, or 0 when none do; fn is
    ''' placed in brackets as a column name.
    ''' </summary>
    Public Function get_biomon_records_missing_data(fn As String) As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        Dim mcount As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_BMDB, False, False) 'open biomon db
        retval = 0
        'count for blank record
        SQL = "SELECT * from [BioMonData] where [" & fn & "] Is Null or [" & fn & "] = ''"
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            ' RecordCount is read after MoveLast so it counts every matching row, not just the
            ' first one.
            RS.MoveLast()
            mcount = RS.RecordCount
            retval = mcount
        End If
        RS.Close()
        DB.Close()
        RS = Nothing
        DB = Nothing
        Return retval
    End Function

    ''' <summary>
    ''' Returns the total number of BioMonData rows, or 0 for an empty table, using the same
    ''' MoveLast count.
    ''' </summary>
    Public Function get_biomon_num_records() As Object
        Dim DBE As DAO.DBEngine
        Dim RS As DAO.Recordset
        Dim DB As DAO.Database
        Dim SQL As String
        Dim retval As Object
        Dim mcount As Object
        DBE = New DAO.DBEngine
        DB = DBE.OpenDatabase(current_BMDB, False, False) 'open biomon db
        retval = 0
        'count for all records
        SQL = "SELECT * from [BioMonData]"
        RS = DB.OpenRecordset(SQL)
        If RS.EOF = False Then
            RS.MoveLast()
            mcount = RS.RecordCount
            retval = mcount
        End If
        RS.Close()
        DB.Close()
        RS = Nothing
        DB = Nothing
        Return retval
    End Function

End Module
