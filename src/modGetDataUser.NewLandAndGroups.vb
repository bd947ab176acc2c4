' Reads and writes the farm's DAO database at current_fmdb to classify the farm, create land
' entries with their starting data, create groups and answer yes/no lookups. Every method opens
' its own DBEngine database and closes it before returning, except add_whole_farm_values_to_land
' and add_default_values_to_land, which use the open Database passed in and leave it open.
' add_new_land_withname inserts the Land row first, then its Data rows, then calls those two
' helpers with its own connection. Data rows are keyed by LID and PID and carry either a Value ID
' or a Value.
Imports DAO
Partial Module modGetDataUser
    ''' <summary>
    ''' The result starts True and turns False only when a non-null Value ID in Data differs from 8
    ''' for PID 3 or from 133 for PID 34. For example, PID 3 rows holding 8, null, 8 pass, but one
    ''' row holding 5 makes the result False at once. Once both scans pass, Whole Farm Parameters is
    ''' read for PID 3 and then PID 34.
    ''' </summary>
    Public Function is_farm_flat() As Boolean
        'This function uses the farm's whole farm parameters to determine whether or not this is a flat farm
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset

        Dim flat_farm As Boolean
        ' Starting as True means a file with no Data rows for PID 3 or 34 counts as flat.
        flat_farm = True

        Dim loop_counter As Object
        Dim loop_total As Object

        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        'WFP #3 (legume in rot)
        SQL = "SELECT * from [Data] where [PID] = 3"
        rs = DB.OpenRecordset(SQL)
        If rs.EOF = True Then
            rs.Close()
        Else
            'Loop through each value in [Data]
            rs.MoveLast()
            loop_total = rs.RecordCount
            rs.MoveFirst()
            loop_counter = 0
            Do
                loop_counter = loop_counter + 1

                ' Null Value IDs are skipped, so an unset value never makes the farm non-flat.
                If IsDBNull(rs.Fields("Value ID").Value) = False Then
                    If rs.Fields("Value ID").Value <> 8 Then
                        flat_farm = False
                        rs.Close()
                        ' The jump skips every remaining query. rs is closed first because the
                        ' exit block only drops the reference.
                        GoTo LOOP_EXIT
                    End If
                End If

                If loop_counter = loop_total Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop
            rs.Close()
        End If

        'WFP #34 (legume in continuous rotation)
        SQL = "SELECT * from [Data] where [PID] = 34"
        rs = DB.OpenRecordset(SQL)
        If rs.EOF = True Then
            rs.Close()
        Else
            'Loop through each value in [Data]
            rs.MoveLast()
            loop_total = rs.RecordCount
            rs.MoveFirst()
            loop_counter = 0
            Do
                loop_counter = loop_counter + 1

                If IsDBNull(rs.Fields("Value ID").Value) = False Then
                    If rs.Fields("Value ID").Value <> 133 Then
                        flat_farm = False
                        rs.Close()
                        GoTo LOOP_EXIT
                    End If
                End If

                If loop_counter = loop_total Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop
            rs.Close()
        End If

        'if we get to here then all values with lids are ok
        '1. if they don't have a value for wfp 3 or 34 then it's ok
        '2. if they have a value for 3 and/or 34 and it's ok
        '3. if they have a value for 3 and/or 34 and it's not ok

        SQL = "SELECT * from [Whole Farm Parameters] where [PID] = 3"
        ' Only the first matching Whole Farm Parameters row is examined, through its CID.
        rs = DB.OpenRecordset(SQL)
        If rs.EOF = True Then
            'they don't have a value for wfp3
            rs.Close()
        Else
            'they have a value for 3
            If rs.EOF = False Then
                If rs.Fields("CID").Value = 8 Then
                    flat_farm = True
                    rs.Close()
                    ' Jumping here means PID 34 is not looked at once PID 3 matches.
                    GoTo LOOP_EXIT
                End If
            End If
        End If

        SQL = "SELECT * from [Whole Farm Parameters] where [PID] = 34"
        rs = DB.OpenRecordset(SQL)
        If rs.EOF = True Then
            'they don't have a value for wfp34
            rs.Close()
        Else
            'they have a value for 34
            If rs.EOF = False Then
                If rs.Fields("CID").Value = 133 Then
                    flat_farm = True
                    rs.Close()
                Else
                End If
            Else
            End If
        End If

' Shared exit for every path; each path must close its recordset before reaching it.
LOOP_EXIT:
        rs = Nothing
        DB.Close()
        DB = Nothing
        Return flat_farm
    End Function


    ''' <summary>
    ''' Copies each Whole Farm Parameters row into a new Data row for this LID, using the caller's
    ''' open database.
    ''' </summary>
    Public Sub add_whole_farm_values_to_land(ByVal LID As Integer, ByVal db As Database)
        'this sub adds the whole farm values to a LID
        'Updated 2-13-12 for new data structure
        Dim SQL As String
        SQL = "SELECT * from [Whole Farm Parameters]"
        Dim rs As Recordset
        Dim rsdata As Recordset
        rs = db.OpenRecordset(SQL)

        Dim loop_counter As Object
        Dim loop_total As Object
        If rs.EOF = True Then
            'No whole farm parameters
            rs.Close()
        Else
            'Add everything
            SQL = "SELECT * from [Data] where [LID] = " & CStr(LID)
            ' rsdata is opened only when parameters exist, so with an empty table it stays Nothing
            ' until the end.
            rsdata = db.OpenRecordset(SQL)

            'Loop through each whole farm parameter
            rs.MoveLast()
            loop_total = rs.RecordCount
            rs.MoveFirst()
            loop_counter = 0
            Do
                loop_counter = loop_counter + 1
                rsdata.AddNew()
                rsdata.Fields("LID").Value = LID
                rsdata.Fields("PID").Value = rs.Fields("PID").Value
                ' PID above 0 or equal to -2 stores CID as Value ID, and any other PID copies
                ' Value. For example, PID 3 with CID 8 gives Value ID 8, while PID -5 with Value
                ' 12.5 gives Value 12.5.
                If rs.Fields("PID").Value > 0 Then
                    rsdata.Fields("Value ID").Value = rs.Fields("CID").Value
                ElseIf rs.Fields("PID").Value = -2 Then
                    rsdata.Fields("Value ID").Value = rs.Fields("CID").Value
                Else
                    rsdata.Fields("Value").Value = rs.Fields("Value").Value
                End If
                rsdata.Update()
                If loop_counter = loop_total Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

            rs.Close()
            rsdata.Close()

        End If

        rs = Nothing
        rsdata = Nothing
    End Sub

    ''' <summary>
    ''' Inserts one fixed Data row for the LID without checking for an existing PID 138 row, so a
    ''' second call adds a duplicate.
    ''' </summary>
    Public Sub add_default_values_to_land(ByVal LID As Integer, ByVal db As Database)
        Dim SQL As String
        Dim rsdata As Recordset
        SQL = "SELECT * from [Data] where [LID] = " & CStr(LID)
        rsdata = db.OpenRecordset(SQL)

        'Pasture base
        rsdata.AddNew()
        rsdata.Fields("LID").Value = LID
        rsdata.Fields("PID").Value = 138
        rsdata.Fields("Value ID").Value = 700
        rsdata.Update()

        rsdata.Close()

        rsdata = Nothing
    End Sub

    ''' <summary>
    ''' Creates a Land row under GID, then its feature row (PID -3), its PID -2 row holding NorE,
    ''' the whole-farm copies and the default row, all on one connection. The LID must exist before
    ''' any Data row can refer to it.
    ''' </summary>
    Public Sub add_new_land_withname(ByVal GID, ByVal lname, ByVal FID, ByVal NorE)
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim LID

        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        'Land
        SQL = "SELECT * from [Land]"
        rs = DB.OpenRecordset(SQL)
        rs.AddNew()
        rs.Fields("Land name").Value = lname
        rs.Fields("GID").Value = GID
        rs.Update()

        'Add entries to other fields to set default values
        rs.MoveLast()
        LID = rs.Fields("LID").Value

        rs.Close()
        rs = Nothing

        'Feature
        SQL = "SELECT * from [Data] where [LID] = " & LID
        rs = DB.OpenRecordset(SQL)

        rs.AddNew()
        rs.Fields("LID").Value = LID
        rs.Fields("PID").Value = -3
        ' With no FID both fields are written as Nothing. Otherwise the feature's display text
        ' comes from the modMain dictionary keyed by FID.
        If IsNothing(FID) = True Then
            rs.Fields("Value ID").Value = Nothing
            rs.Fields("Value").Value = Nothing
        Else
            rs.Fields("Value ID").Value = FID
            rs.Fields("Value").Value = modMain.Feature_Type_Name_data_dictionary(FID)
        End If

        rs.Update()

        rs.AddNew()
        rs.Fields("LID").Value = LID
        rs.Fields("PID").Value = -2
        rs.Fields("Value ID").Value = NorE
        rs.Update()

        'Add default data values to new land
        add_whole_farm_values_to_land(LID, DB)
        add_default_values_to_land(LID, DB)

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when at least one QuESSA Impact row has this IID. IID is concatenated into the
    ''' SQL unquoted, so it must format as a number.
    ''' </summary>
    Public Function does_quessa_impact_exist(ByVal IID)
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim exist

        exist = False
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [QuESSA Impact] where [IID] = " & IID
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = False Then
            exist = True
        Else
            exist = False
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

        Return exist

    End Function

    ''' <summary>
    ''' Exact match on Group name. gname &amp; "" turns Nothing into an empty string, and single
    ''' quotes are doubled so that O'Brien is queried as 'O''Brien'.
    ''' </summary>
    Public Function does_group_exist(ByVal gname) As Boolean
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim group_exists As Boolean

        group_exists = True
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [Groups] where [Group name] = '" & Replace(gname & "", "'", "''") & "'"
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = False Then
            group_exists = True
        Else
            group_exists = False
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

        Return group_exists
    End Function

    ''' <summary>
    ''' Searches Data across every land in the file for a feature row (PID -3) with this FID.
    ''' </summary>
    Public Function does_farm_have_feature(ByVal FID) As Boolean
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim feature_exists As Boolean

        feature_exists = False
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & FID
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = False Then
            feature_exists = True
        Else
            feature_exists = False
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

        Return feature_exists
    End Function

    ''' <summary>
    ''' Runs one Data query per land in the group and stops at the first match. For example, with
    ''' three lands and the feature on the second, two queries run.
    ''' </summary>
    Public Function does_group_have_feature(ByVal FID, ByVal GID) As Boolean
        Dim SQL As String
        Dim SQL2 As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim rs2 As Recordset
        Dim has_feature As Boolean

        has_feature = False
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        Dim loop_counter As Object
        Dim loop_total As Object

        'Loop through each land to see if it has the feature
        SQL = "SELECT * from [Land] where [GID] = " & GID
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = True Then
            rs.Close()
        Else
            'Loop through each land to see if it has the feature
            rs.MoveLast()
            loop_total = rs.RecordCount
            rs.MoveFirst()
            loop_counter = 0

            Do
                loop_counter = loop_counter + 1

                SQL2 = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & FID & " and [LID] = " & rs.Fields("LID").Value

                rs2 = DB.OpenRecordset(SQL2)

                If rs2.EOF = False Then
                    has_feature = True
                    rs2.Close()
                    Exit Do
                End If

                If loop_counter = loop_total Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop

            rs.Close()
        End If

        rs = Nothing
        rs2 = Nothing
        DB.Close()
        DB = Nothing

        Return has_feature
    End Function

    ''' <summary>
    ''' Checks the Land table's Land name column, with the same quote doubling as the group lookups.
    ''' </summary>
    Public Function does_featurename_exist(ByVal fname) As Boolean
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim land_exists As Boolean

        land_exists = True
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [Land] where [Land name] = '" & Replace(fname & "", "'", "''") & "'"
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = False Then
            land_exists = True
        Else
            land_exists = False
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

        Return land_exists
    End Function

    ''' <summary>
    ''' Gives the inverse of does_group_exist, as an Object holding True or False.
    ''' </summary>
    Public Function check_group_name_is_unique(ByVal gname)
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset
        Dim result As Object

        result = True
        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [Groups] where [Group name] = '" & Replace(gname & "", "'", "''") & "'"
        rs = DB.OpenRecordset(SQL)

        If rs.EOF = False Then
            result = False
        End If

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

        Return result
    End Function

    ''' <summary>
    ''' Tries "New Group 1", "New Group 2" and so on until one is missing, then adds that name. If
    ''' only "New Group 2" exists, "New Group 1" is created. If 1 and 2 exist, "New Group 3" is
    ''' created.
    ''' </summary>
    Public Sub add_new_group()
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset

        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        Dim gcounter As Integer
        Do
            gcounter = gcounter + 1
            SQL = "SELECT * from [Groups] where [Group name] = 'New Group " & gcounter & "'"
            rs = DB.OpenRecordset(SQL)
        Loop Until rs.EOF = True

        ' The last query found no rows, and that empty recordset is used to insert the new Groups
        ' row.
        rs.AddNew()
        rs.Fields("Group name").Value = "New Group " & gcounter
        rs.Update()

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Inserts the name as given with no uniqueness check; check_group_name_is_unique and
    ''' does_group_exist give that answer separately.
    ''' </summary>
    Public Sub add_new_group_withname(ByVal gname)
        Dim SQL As String
        Dim DBE As DBEngine
        Dim DB As Database
        Dim rs As Recordset

        DBE = New DBEngine
        DB = DBE.OpenDatabase(current_fmdb)

        SQL = "SELECT * from [Groups]"
        rs = DB.OpenRecordset(SQL)

        rs.AddNew()
        rs.Fields("Group name").Value = gname
        rs.Update()

        rs.Close()
        rs = Nothing
        DB.Close()
        DB = Nothing

    End Sub


End Module
