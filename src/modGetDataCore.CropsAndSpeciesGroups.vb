' Reads crop, parameter-class, version and species-group records from Access databases through
' DAO, one lookup per function. Each function opens its own engine and database connection, builds
' a SELECT from its arguments, reads a field from the first matching row and closes everything
' before returning, so no connection outlives a call. The one exception is the species-group path,
' where get_species_group_info passes its open database to get_species_group_info_recursive and
' closes it only after the recursion returns.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System
Imports DAO
Imports System.Data.OleDb
Partial Module modGetDataCore
    ''' <summary>
    ''' Returns one field of the crop row chosen by tp (1 scientific name, 2 common name, 3
    ''' production, 4 cover, 5 N fix, 6 N uptake, 7 C factor); any other tp returns Nothing.
    ''' </summary>
    Public Function get_crop_details(ByVal CropID, ByVal tp)
        Dim strsql As String
        Dim result As Object
        result = Nothing
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        ' dao_type holds the COM type of the DAO engine; it is not used below.
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        ' CLng makes the ID a whole number in the SQL text, so a value that cannot be converted
        ' raises an error before any query runs.
        strsql = "SELECT * from [P04 Crops] where [CropID] = " & CLng(CropID)
        RS = DB.OpenRecordset(strsql)
        If tp = 1 Then
            result = RS.Fields("Scientific name").Value
        ElseIf tp = 2 Then
            result = RS.Fields("Common name").Value
        ElseIf tp = 3 Then
            result = RS.Fields("Production").Value
        ElseIf tp = 4 Then
            result = RS.Fields("Cover").Value
        ElseIf tp = 5 Then
            result = RS.Fields("N Fix").Value
        ElseIf tp = 6 Then
            result = RS.Fields("N uptake").Value
        ElseIf tp = 7 Then
            result = RS.Fields("C factor").Value
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        get_crop_details = result
    End Function


    ''' <summary>
    ''' An empty name leaves the function at once, so the caller gets Nothing, the same result as a
    ''' name with no match.
    ''' </summary>
    Public Function get_CropID_from_name(ByVal crop_name, ByVal tp)
        If crop_name = "" Then Exit Function
        Dim strsql As String
        Dim result
        result = Nothing
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        If tp = 1 Then
            ' tp 1 matches on scientific name and every other tp on common name. Doubling single
            ' quotes keeps a name such as Lady's mantle inside the literal, giving 'Lady''s
            ' mantle'.
            strsql = "SELECT * from [P04 Crops] where [Scientific name] = '" & Replace(crop_name, "'", "''") & "'"
        Else
            strsql = "SELECT * from [P04 Crops] where [Common name] = '" & Replace(crop_name, "'", "''") & "'"
        End If
        RS = DB.OpenRecordset(strsql)
        ' When several crops share the name, only the first row's CropID is returned.
        If Not RS.EOF Then
            result = RS.Fields("CropID").Value
        End If
        RS.Close()
        RS = Nothing
        DB.Close()
        DB = Nothing
        get_CropID_from_name = result
    End Function

    ''' <summary>
    ''' Converts a class name into its CID within one parameter's classes, returning Nothing for an
    ''' empty name or no match.
    ''' </summary>
    Public Function parameter_class_convert_toID(ByVal class_name, ByVal PID)
        If class_name = "" Then Exit Function
        Dim strsql As String
        Dim result = Nothing
        Dim csid
        Dim cname As Object
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        cname = Replace(class_name, "'", "''")
        csid = is_parameter_a_clone(PID)
        Dim pid2
        ' A nonzero value from is_parameter_a_clone replaces PID, so the class lookup runs under
        ' that ID instead. For example, PID 12 with csid 7 searches classes of PID 7; csid 0 keeps
        ' PID 12.
        If csid = 0 Then
            pid2 = PID
        Else : pid2 = csid
        End If
        strsql = "SELECT * from [P02 Parameter classes] where [Class name] = '" & cname & "' and [PID] = " & CLng(pid2)
        RS = DB.OpenRecordset(strsql)
        If RS.EOF Then
            RS.Close()
            result = Nothing
        Else
            result = RS.Fields("CID").Value
            RS.Close()
        End If
        RS = Nothing
        DB.Close()
        DB = Nothing
        parameter_class_convert_toID = result
    End Function

    Public Function get_database_version(ByVal vtp, ByVal efa_year)
        'function returns the database version given a particular version type
        Dim strsql As String
        Dim result As Object
        result = ""
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        ' An efa_year of 0 filters on version type alone and takes the first matching row; any
        ' other year adds an [EFA Year] condition.
        If efa_year = 0 Then
            strsql = "SELECT * from [Version] where [Version type] = '" & Replace(vtp, "'", "''") & "'"
        Else
            strsql = "SELECT * from [Version] where [Version type] = '" & Replace(vtp, "'", "''") & "' and [EFA Year] = " & CLng(efa_year)
        End If
        RS = DB.OpenRecordset(strsql)
        ' The initial empty string is always overwritten here by the first row's Version field.
        result = RS.Fields("Version").Value
        RS.Close()
        RS = Nothing
        'Close the database
        DB.Close()
        DB = Nothing
        get_database_version = result
    End Function

    Public Function get_FEAST_species_database_version(ByVal vtp)
        'function returns the database version given a particular version type
        Dim strsql As String
        Dim result As Object
        result = ""
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        ' Uses the FEAST species database rather than efadb, opened without a connect string.
        DB = eng.OpenDatabase(FEAST_species_data_db, False, False)
        strsql = "SELECT * from [Version] where [Version type] = '" & Replace(vtp, "'", "''") & "'"
        RS = DB.OpenRecordset(strsql)
        result = RS.Fields("Version").Value
        RS.Close()
        RS = Nothing
        'Close the database
        DB.Close()
        DB = Nothing
        get_FEAST_species_database_version = result
    End Function

    ''' <summary>
    ''' Returns 0 rather than Nothing when no group has this name, so callers should test for 0.
    ''' </summary>
    Public Function get_species_group_ID_from_name(ByVal sgname)
        Dim strsql As String
        Dim result As Object
        result = 0
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        strsql = "SELECT * from [Sp01 Species Groups] where [Species group name] = '" & Replace(sgname, "'", "''") & "'"
        RS = DB.OpenRecordset(strsql)
        If Not RS.EOF Then
            result = RS.Fields("SGID").Value
        End If
        RS.Close()
        RS = Nothing
        'Close the database
        DB.Close()
        DB = Nothing
        get_species_group_ID_from_name = result
    End Function

    Public Function get_species_group_info(ByVal SGID, ByVal tp)
        Dim strsql As String
        Dim result As Object
        result = Nothing
        Dim dao_type As Type
        Dim DB As DAO.Database
        Dim eng As DAO.DBEngine
        Dim RS As DAO.Recordset
        dao_type = Type.GetTypeFromCLSID(New Guid("00000100-0000-0010-8000-00AA006D2EA4"))
        eng = New DAO.DBEngine
        DB = eng.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        ' tp 4 returns the full ancestry path as text, while tp 1 to 3 return the name, icon ID or
        ' level of this group alone; any other tp returns Nothing.
        If tp = 4 Then 'recursive retrieval of all parents
            ' The open DB is lent to the recursive helper, which must finish before DB is closed
            ' below.
            result = get_species_group_info_recursive(DB, SGID)
        Else
            strsql = "SELECT * from [Sp01 Species Groups] where [SGID] = " & CLng(SGID)
            RS = DB.OpenRecordset(strsql)
            If Not RS.EOF Then
                If tp = 1 Then
                    result = RS.Fields("Species group name").Value
                End If
                If tp = 2 Then
                    result = RS.Fields("Icon ID").Value
                End If
                If tp = 3 Then
                    result = RS.Fields("SG Level").Value
                End If
            End If
            RS.Close()
        End If
        RS = Nothing
        'Close the database
        DB.Close()
        DB = Nothing
        get_species_group_info = result
    End Function

    ''' <summary>
    ''' Builds a path from the top-level group down to SGID by recursing on [SG parent ID] until it
    ''' reaches 0. For example, group 5 "Waders" with parent 2 "Birds", whose parent ID is 0, gives
    ''' "Birds &gt; Waders". An SGID with no row yields "", so a missing parent produces " &gt;
    ''' Waders".
    ''' </summary>
    Public Function get_species_group_info_recursive(ByVal db As DAO.Database, ByVal SGID As Integer)
        'Open the recordset against the SP01 table based on the SGID
        Dim hstr As String = "SELECT * from [Sp01 Species Groups] where [SGID] = " & SGID
        Dim result
        Dim parent_result
        ' The caller owns db and closes it. Each recursion level opens and closes only its own
        ' recordset.
        Dim RS As DAO.Recordset = db.OpenRecordset(hstr)
        If RS.EOF Then
            result = ""
        Else
            result = RS.Fields("Species group name").Value
            ' Only a parent ID of 0 stops the recursion. Every other parent value causes one more
            ' query and one more level of nesting.
            If RS.Fields("SG parent ID").Value <> 0 Then
                parent_result = get_species_group_info_recursive(db, RS.Fields("SG parent ID").Value)
                result = parent_result & " > " & result
            End If
        End If
        RS.Close()
        get_species_group_info_recursive = result
    End Function


End Module
