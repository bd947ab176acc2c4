Imports System.Data.OleDb
Imports MapWinGIS
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports DAO


Partial Module modGetDataUser

#Region "Groups table"

    Public Function get_group_name(ByVal GID)
        get_group_name = ""

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        ' Every function creates its own engine and opens and closes its own connection.
        dbEngine =
        New DAO.DBEngine

        ' The two False arguments open the file shared, not exclusive, and writable.
        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        ' GID is joined into the SQL unquoted, so it must be numeric.
        sSQL = "SELECT * from [Groups] where [GID] = " & GID
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            get_group_name = rs.Fields("Group name").Value
        End If

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function
    Public Function get_group_ID_from_name(ByVal gname)
        get_group_ID_from_name = ""

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        ' Doubling quotes lets names with apostrophes match.
        sSQL = "SELECT * from [Groups] where [Group name] = '" & Replace(gname, "'", "''") & "'"
        rs = db.OpenRecordset(sSQL)
        ' Takes the first row with this name.
        get_group_ID_from_name = rs.Fields("GID").Value

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function

#End Region

#Region "Land table"

    Public Function get_land_name(ByVal LID)
        get_land_name = ""
        ' Nothing or 0 returns "" without opening the database.
        If IsNothing(LID) Then Exit Function
        If LID = 0 Then Exit Function

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Land] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)

        ' An LID with no Land row gives "".
        If rs.EOF = False Then
            get_land_name = rs.Fields("Land name").Value
        End If

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function
    Public Function get_land_ID_from_name(ByVal Lname)
        get_land_ID_from_name = ""
        If IsNothing(Lname) Then Exit Function

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        ' Takes the GID-free Land row with this exact name; quotes are doubled so apostrophes
        ' match.
        sSQL = "SELECT * from [Land] where [Land name] = '" & Replace(Lname, "'", "''") & "'"
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            get_land_ID_from_name = rs.Fields("LID").Value
        End If

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Returns -1 after showing a message when the name is blank or already used by another parcel,
    ''' and 1 once it has been saved.
    ''' </summary>
    Public Function check_and_save_landname(ByVal LID, ByVal oldname, ByVal newname)
        check_and_save_landname = False
        If newname = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", MsgBoxStyle.Critical, "Land name")
            check_and_save_landname = -1
            Exit Function
        End If

        Dim answer = 0
        answer = save_land_name(CInt(LID), oldname, newname)
        If answer = -1 Then
            MsgBox("This name already exists. Please enter a different name.", MsgBoxStyle.Critical, "Name already exists")
            check_and_save_landname = -1
            Exit Function
        End If
        check_and_save_landname = 1
    End Function
    ''' <summary>
    ''' Returns -1 when another LID already has this name, leaving every table untouched, and 1 once
    ''' the name is saved.
    ''' </summary>
    Public Function save_land_name(ByVal LID, ByVal oldname, ByVal newname)
        Dim newname_sql = Replace(newname, "'", "''")
        save_land_name = 0

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Land] where [Land name] = '" & newname_sql & "'"
        rs = db.OpenRecordset(sSQL)

        If rs.EOF = True Then
            rs.Close()
        Else
            ' DAO only counts the rows it has visited, so MoveLast is needed before RecordCount
            ' gives the full number of matches.
            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To rc
                ' A match on the same LID is the parcel itself, so saving an unchanged name still
                ' succeeds.
                If rs.Fields("LID").Value <> LID Then
                    save_land_name = -1

                    'Clean up the recordset object
                    rs.Close()
                    rs = Nothing

                    'Clean up the database object
                    db.Close()
                    db = Nothing
                    Exit Function
                End If
                rs.MoveNext()
            Next i

            rs.Close()
            rs = Nothing
        End If

        'save new name
        sSQL = "SELECT * from [Land] where [LID] = " & LID
        ' The duplicate check above has passed, so the name is written to the row with this LID.
        rs = db.OpenRecordset(sSQL)
        rs.Edit()
        rs.Fields("Land name").Value = newname
        rs.Update()
        save_land_name = 1

        'save in map hub
        If current_project <> "" Then
            save_land_name_in_map_layers_hub(LID, newname)
        End If

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Copies the new parcel name into every layer file listed for the project that exists on disk
    ''' and whose shapefile type is 1.
    ''' </summary>
    Public Sub save_land_name_in_map_layers_hub(ByVal LID, ByVal newname)
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_project, False, False)
        sSQL = "SELECT * from [A01 Project files] where [Type] = 'Layer'"
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            Dim n = rs.RecordCount
            rs.MoveFirst()
            ' c counts visited rows from 0, so the loop stops on row n-1 and never moves past the
            ' last record; with n = 3 it visits c = 0, 1 and 2.
            Dim c = -1
            Do While True
                c += 1

                Dim fn = rs.Fields("File name").Value
                Dim ie = File.Exists(fn)
                If ie = True Then
                    'save LID in map
                    Dim fType = get_shapefile_type_without_opening_file(fn)
                    If fType = 1 Then
                        save_land_name_in_map_layer(LID, newname, fn)
                    End If
                End If

                If c = n - 1 Then Exit Do 'this is the last record

                rs.MoveNext()
            Loop
        End If

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Writes the name into the feature that has this LID; StopEditingTable(True) keeps the edit
    ''' before the file is closed.
    ''' </summary>
    Public Sub save_land_name_in_map_layer(ByVal LID As Integer, ByVal newname As String, ByVal sfile As String)
        Dim shapefile As New MapWinGIS.Shapefile
        shapefile.Open(sfile)
        Dim index_of_feature = get_shape_index_by_LID(LID, sfile)
        Dim fieldname = "Land name"
        shapefile.StartEditingTable()
        Dim indexOfField = get_field_index_from_name(shapefile, fieldname)
        shapefile.EditCellValue(indexOfField, index_of_feature, newname)
        shapefile.StopEditingTable(True)
        shapefile.Close()
    End Sub
    Public Sub save_land_name_in_map_layer_OLD(ByVal LID As Integer, ByVal newname As String, ByVal sfile As String)
        'save to the attribute table for the shapefile as well
        'the shapefile must not be opened in the map under the same name or this will freeze
        Dim sfilename_short = GetShortName(sfile)
        Dim pat = Path.GetDirectoryName(sfilename_short)
        Dim fn = Path.GetFileNameWithoutExtension(sfilename_short)
        fn = fn + ".dbf"
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine
        db = dbEngine.OpenDatabase(pat, False, False, "dBASE IV;") 'can use this database to add or delete fields
        sSQL = "Select * From [" & fn & "] " & "where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.Edit()
            rs.Fields("Land name").Value = newname
            rs.Update()
        End If
        rs.Close()
        db.Close()

        'Clean up the recordset object
        rs = Nothing
        'Clean up the database object
        db = Nothing

    End Sub
    ''' <summary>
    ''' Works like save_land_name on the Groups table: -1 for a name taken by another GID, otherwise
    ''' 1; map layers are not updated.
    ''' </summary>
    Public Function save_group_name(ByVal GID, ByVal oldname, ByVal newname)
        Dim newname_sql = Replace(newname, "'", "''")
        save_group_name = 0

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Groups] where [Group name] = '" & newname_sql & "'"
        rs = db.OpenRecordset(sSQL)

        If rs.EOF = True Then
            rs.Close()
        Else
            rs.MoveLast()
            Dim rc = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To rc
                ' A row with the same GID is the group itself, so keeping its current name is
                ' allowed.
                If rs.Fields("GID").Value <> GID Then
                    save_group_name = -1

                    'Clean up the recordset object
                    rs.Close()
                    rs = Nothing

                    'Clean up the database object
                    db.Close()
                    db = Nothing
                    Exit Function
                End If
                rs.MoveNext()
            Next i
            rs.Close()
            rs = Nothing
        End If

        'save new name
        sSQL = "SELECT * from [Groups] where [GID] = " & GID
        rs = db.OpenRecordset(sSQL)
        rs.Edit()
        rs.Fields("Group name").Value = newname
        rs.Update()
        save_group_name = 1

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' Level and parent are written together so the group's position in the hierarchy stays
    ''' consistent.
    ''' </summary>
    Public Sub save_group_level(ByVal GID, ByVal level, ByVal parentID)
        'save level and parent
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Groups] where [GID] = " & GID
        rs = db.OpenRecordset(sSQL)

        rs.Edit()
        rs.Fields("Level").Value = level
        rs.Fields("Parent ID").Value = parentID
        rs.Update()

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Sub
    Public Sub change_group(ByVal LID, ByVal GID)
        'save the new group of the land
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Land] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        rs.Edit()
        rs.Fields("GID").Value = GID
        rs.Update()

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Data and Impact rows for the parcel are removed first, and the Land row itself last.
    ''' </summary>
    Public Function delete_land(ByVal LID) As Boolean
        delete_land = False
        'delete equivalent records in the other tables
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)
        'open Data table and delete equivalent record
        sSQL = "SELECT * from [Data] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            Dim lastr = rs.RecordCount
            rs.MoveFirst()
            Dim k = 0
            Do While True
                k += 1
                ' Delete leaves the cursor on the removed row and MoveNext steps to the next one,
                ' so k counts deleted rows; with lastr = 2 both rows go and the loop ends at k =
                ' 2.
                rs.Delete()
                rs.MoveNext()

                ' Stops once as many rows are deleted as were counted.
                If k = lastr Then Exit Do 'this is the last record
            Loop

        End If
        'Clean up the recordset object
        rs.Close()
        'open the Impact table and delete equivalent record
        sSQL = "SELECT * from [Impact] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        If rs.EOF = False Then
            rs.MoveLast()
            Dim lastr = rs.RecordCount
            rs.MoveFirst()
            Dim k = 0
            Do While True
                k += 1
                rs.Delete()
                rs.MoveNext()

                ' Same count-based stop as for the Data table.
                If k = lastr Then Exit Do 'this is the last record
            Loop
        End If
        'Clean up the recordset object
        rs.Close()
        sSQL = "SELECT * from [Land] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        rs.Delete()

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing

        delete_land = True
    End Function
    ''' <summary>
    ''' Only tp = 1 deletes the Groups row; any other value just opens and closes the database.
    ''' </summary>
    Public Sub delete_group(ByVal GID, ByVal tp)
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)

        If tp = 1 Then
            'open the table and delete equivalent record
            sSQL = "SELECT * from [Groups] where [GID] = " & GID
            rs = db.OpenRecordset(sSQL)
            rs.Delete()

            'Clean up the recordset object
            rs.Close()
        End If

        'Clean up the recordset object
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Tries prefix 1, prefix 2 and so on and returns the first name not in Land; with "Field 1"
    ''' and "Field 2" taken it returns "Field 3". Nothing is inserted.
    ''' </summary>
    Public Function get_new_feature_name(ByVal fname_prefix) 'when editing a map feature, this name is required.
        get_new_feature_name = Nothing

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine =
        New DAO.DBEngine
        db = dbEngine.OpenDatabase(current_fmdb, False, False)

        Dim i As Integer
        Do While True
            i += 1
            ' Quotes in the prefix are doubled so the text stays inside the SQL string literal.
            sSQL = "SELECT * from [Land] where [Land name] = '" & Replace(fname_prefix, "'", "''") & " " & i & "'"
            rs = db.OpenRecordset(sSQL)
            If rs.EOF = True Then Exit Do
            rs.Close()
        Loop

        get_new_feature_name = fname_prefix & " " & i

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Function
    ''' <summary>
    ''' A blank Lname gives the parcel the first free "New feature n" name.
    ''' </summary>
    Public Sub add_new_land(ByVal GID, ByVal Lname)
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSQL As String
        Dim dbEngine As DAO.DBEngine

        dbEngine = _
        New DAO.DBEngine

        db = dbEngine.OpenDatabase(current_fmdb, False, False)

        'Check if other new features with the same name already exist
        Dim i As Integer
        Do While True
            i += 1
            ' The loop leaves rs open on an empty Land recordset, and that recordset is the one
            ' AddNew uses below.
            sSQL = "SELECT * from [Land] where [Land name] = 'New feature " & i & "'"
            rs = db.OpenRecordset(sSQL)
            If rs.EOF = True Then Exit Do
            rs.Close()
        Loop

        'add new
        rs.AddNew()
        If Lname <> "" Then
            rs.Fields("Land name").Value = Lname
        Else
            ' The number found above is not taken by any existing "New feature" name.
            rs.Fields("Land name").Value = "New feature " & i
        End If
        rs.Fields("GID").Value = GID
        rs.Update()
        'get new LID
        rs.MoveLast()
        Dim LID = rs.Fields("LID").Value
        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'add equivalent records to the Data and Impact tables
        sSQL = "SELECT * from [Data] where [LID] = " & LID
        rs = db.OpenRecordset(sSQL)
        ' Both helpers get the already open database, so the new parcel's Data and Impact rows go
        ' into the same file.
        add_whole_farm_values_to_land(CInt(LID), db)

        add_default_values_to_land(CInt(LID), db)

        'Clean up the recordset object
        rs.Close()
        rs = Nothing

        'Clean up the database object
        db.Close()
        db = Nothing
    End Sub
#End Region

End Module
