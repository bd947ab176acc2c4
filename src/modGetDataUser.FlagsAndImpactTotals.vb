' Answers yes/no and lookup questions about the current project and the current data file, plus a
' few derived figures such as a feature diversity index and impact minimums, maximums and
' aggregates. Each routine opens its own DAO engine and database on current_project, current_fmdb
' or a given path, runs one or more queries, and closes the database before returning. Record
' loops share one pattern: MoveLast so RecordCount is filled, MoveFirst, then step with a counter
' until it equals that count. Numbers are put into SQL through sql_number and text through doubled
' single quotes.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports MapWinGIS
Imports System

Partial Module modGetDataUser

#Region "Flags"
    ''' <summary>
    ''' Returns True as soon as one layer in the project file holds the given LID; with no project
    ''' open it returns False without touching any database.
    ''' </summary>
    Function is_LID_in_any_map_layers(ByVal LID As Integer)

        Dim sqlstr, sfile, shp_type

        Dim is_LID_in_any_map_layers_result = False

        If current_project = "" Then Return is_LID_in_any_map_layers_result

        ' A new DAO engine is created on each call, and the database is closed before
        ' returning.
        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_project, False, False)
        Dim rs As DAO.Recordset

        ' Only rows registered as layers are scanned; each one's "File name" is a path on disk to
        ' a shapefile.
        sqlstr = "SELECT * from [A01 Project files] where [Type] = 'Layer'"
        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = False Then

            ' DAO fills RecordCount only after visiting the last record, so the loop bound is read
            ' here before going back to the start.
            rs.MoveLast()
            Dim total_no
            total_no = rs.RecordCount

            rs.MoveFirst()

            Dim count
            ' Count starts at -1 so the first pass makes it 0, and the loop ends when it reaches
            ' total_no - 1. For 3 layers it checks counts 0, 1 and 2, then exits.
            count = -1

            Do

                count = count + 1

                sfile = rs.Fields("File name").Value

                Dim exists
                exists = System.IO.File.Exists(sfile)
                ' Files that no longer exist are skipped rather than failing the search.
                If exists = True Then

                    shp_type = get_shapefile_type_without_opening_file(sfile)

                    ' Only layers whose type code is 1 are searched for the LID; every other type
                    ' is passed over.
                    If shp_type = 1 Then

                        Dim result
                        result = is_LID_on_map(LID, sfile)

                        If result = True Then 'the LID is on the layer so can return

                            is_LID_in_any_map_layers_result = result

                            Exit Do

                        End If

                    End If

                End If

                If count = total_no - 1 Then

                    Exit Do

                Else

                    rs.MoveNext()

                End If

            Loop

        End If

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        is_LID_in_any_map_layers = is_LID_in_any_map_layers_result

    End Function
    ''' <summary>
    ''' Looks up the LID in the shapefile's attribute table straight through the dBASE driver
    ''' instead of loading the shapefile.
    ''' </summary>
    Function is_LID_in_map_layer_without_opening_file_OLD(ByVal sfile, ByVal LID)

        Dim sqlstr, tablename

        Dim is_LID_in_map_layer_without_opening_file_OLD_result = False

        Dim shortname = GetShortName(sfile)

        Dim folder
        ' With the dBASE IV connect string the folder is the database and each .dbf file in it is
        ' a table, so the table name is the shapefile's base name plus ".dbf".
        folder = System.IO.Path.GetDirectoryName(shortname)

        tablename = System.IO.Path.GetFileNameWithoutExtension(shortname)
        tablename = tablename & ".dbf"

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(folder, False, False, "dBASE IV;")
        Dim rs As DAO.Recordset

        sqlstr = "Select * From [" & tablename & "] where [LID] = " & sql_number(LID)
        rs = db.OpenRecordset(sqlstr)

        ' Any matching row is enough; the count of matches is not used.
        If rs.EOF = False Then is_LID_in_map_layer_without_opening_file_OLD_result = True

        rs.Close()
        db.Close()
        db = Nothing

        is_LID_in_map_layer_without_opening_file_OLD = is_LID_in_map_layer_without_opening_file_OLD_result

    End Function
    ''' <summary>
    ''' Returns "X" when the Settings row for this IID has Value 1, and "" when it has another
    ''' value, is Null or is missing. With no data file open it returns "" straight away.
    ''' </summary>
    Function is_IID_selected_in_user_file(ByVal IID)

        Dim sqlstr

        Dim is_IID_selected_in_user_file_result = ""

        If current_fmdb = "" Then Return is_IID_selected_in_user_file_result

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        ' The key is "IIDS-" followed by the IID as text, so IID 7 looks up the setting 'IIDS-7';
        ' doubling single quotes keeps a quote inside IID from ending the SQL string.
        sqlstr = "SELECT * from [Settings] where [Setting] = 'IIDS-" & Replace(IID & "", "'", "''") & "'"
        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = True Then

            is_IID_selected_in_user_file_result = "" 'therefore assume False = 0

        Else

            If Not IsDBNull(rs.Fields("Value").Value) Then

                If rs.Fields("Value").Value = 1 Then

                    is_IID_selected_in_user_file_result = "X"

                Else

                    is_IID_selected_in_user_file_result = ""

                End If

            End If

        End If

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        is_IID_selected_in_user_file = is_IID_selected_in_user_file_result

    End Function
#End Region

    ''' <summary>
    ''' Rewrites every non-null Value in Data rows with PID -4 or lower so that its decimal mark
    ''' matches decimal_sym.
    ''' </summary>
    Sub harmonise_decimal_sym()

        Dim sqlstr
        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT * from [Data] where [PID] <= -4"
        rs = db.OpenRecordset(sqlstr)

        ' With no such rows the database is closed and nothing is changed.
        If rs.EOF = True Then

            rs.Close()
            rs = Nothing

            db.Close()
            db = Nothing
            Exit Sub

        End If

        rs.MoveLast()
        Dim transaction_count = rs.RecordCount
        rs.MoveFirst()

        Dim count

        count = 0
        Do

            count = count + 1

            If IsDBNull(rs.Fields("Value").Value) Then

            Else

                Dim old_str = rs.Fields("Value").Value
                Dim new_str = old_str

                ' With decimal_sym "," the text "3.5" becomes "3,5"; with "." the reverse happens.
                ' For any other decimal_sym the value is written back unchanged.
                If decimal_sym = "," Then
                    new_str = Replace(old_str, ".", ",")
                ElseIf decimal_sym = "." Then
                    new_str = Replace(old_str, ",", ".")
                End If

                rs.Edit()
                rs.Fields("Value").Value = new_str
                rs.Update()

            End If

            If count = transaction_count Then Exit Do

            rs.MoveNext()

        Loop


        rs = Nothing

        db.Close()
        db = Nothing

    End Sub
    ''' <summary>
    ''' Scores how much of the total land a feature leaves out, on a 0 to 100 scale. The feature's
    ''' share is the sum of the -4 land detail over its PID -3 rows, divided by the same sum over
    ''' all land.
    ''' </summary>
    Function get_feature_diversity_index(ByVal FID) As Double

        Dim sqlstr

        get_feature_diversity_index = 0

        Dim NI, NA, DIndex

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & sql_number(FID)
        rs = db.OpenRecordset(sqlstr)

        ' A feature with no PID -3 rows scores 100.
        If rs.EOF = True Then

            rs.Close()

            get_feature_diversity_index = 100

        Else

            rs.MoveLast()
            Dim transaction_count = rs.RecordCount
            rs.MoveFirst()

            Dim count

            count = 0
            NA = 0

            Do

                count = count + 1

                ' Each PID -3 row for this feature adds the -4 detail of its land parcel, so a
                ' parcel listed twice counts twice.
                NA = NA + get_land_details(rs.Fields("LID").Value, -4)

                If count = transaction_count Then Exit Do

                rs.MoveNext()

            Loop


            rs.Close()

            ' GID 0 makes get_unweighted_size_group sum over every Land row, giving the
            ' denominator.
            NI = get_unweighted_size_group(0, 0)

            If NI <> 0 Then
                ' For example, NA 30 and NI 120 give 1 - 0.25 = 0.75, which is returned as 75.
                ' When NI is 0 the index is 1, so the result is 100.
                DIndex = 1 - (NA / NI)
            Else
                DIndex = 1
            End If

            get_feature_diversity_index = DIndex * 100

        End If

        rs = Nothing

        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Compares the stored arable area with the current arable_area and returns True only when both
    ''' are set and they differ.
    ''' </summary>
    Function has_arable_area_changed()

        has_arable_area_changed = False

        ' While TeltaFen_arable_area is unset, the area counts as unchanged.
        If IsNothing(TeltaFen_arable_area) Then Exit Function

        If TeltaFen_arable_area <> arable_area Then

            has_arable_area_changed = True

        End If

    End Function
    ''' <summary>
    ''' Returns True when any land parcel holding impact data is out of step with the impact
    ''' database. That is the case when its PID -100 date differs from impactdb_version, or when its
    ''' PID -100 or PID -200 row is missing.
    ''' </summary>
    Function has_database_been_updated()

        Dim sqlstr

        Dim has_database_been_updated_result As Boolean
        has_database_been_updated_result = False

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset, rs2 As DAO.Recordset

        sqlstr = "SELECT * from [Land]"
        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = True Then

            rs.Close()
            GoTo Line100

        End If

        rs.MoveLast()
        Dim total_no = rs.RecordCount
        rs.MoveFirst()

        Dim count

        count = 0

        Dim landLID

        Do

            count = count + 1

            landLID = rs.Fields("LID").Value

            ' Parcels without a PID -3 row are skipped.
            sqlstr = "SELECT * from [Data] where [LID] = " & sql_number(landLID) & " and [PID] = -3"
            rs2 = db.OpenRecordset(sqlstr)

            If rs2.EOF = True Then

                rs2.Close()

            Else

                rs2.Close()


                ' PIDs -8 through -4 are scanned; a Null value counts as 0, and only a value above
                ' 0 makes the version check apply to this parcel.
                sqlstr = "SELECT * from [Data] where [LID] = " & sql_number(landLID) & " and ([PID] <= -4 and [PID] >= -8)"
                rs2 = db.OpenRecordset(sqlstr)

                If rs2.EOF = True Then

                    rs2.Close()

                Else

                    rs2.MoveLast()
                    Dim total_no2 = rs2.RecordCount
                    rs2.MoveFirst()

                    Dim count2

                    count2 = 0
                    Dim value2 As Object, value3 As Date

                    Dim any_pid_value_greater_than_zero
                    any_pid_value_greater_than_zero = 0

                    Do

                        count2 = count2 + 1

                        If IsDBNull(rs2.Fields("Value").Value) = True Then
                            value2 = 0
                        Else
                            value2 = CDbl(rs2.Fields("Value").Value)
                        End If


                        If value2 > 0 Then

                            any_pid_value_greater_than_zero = 1

                        End If

                        If count2 = total_no2 Then Exit Do

                        rs2.MoveNext()

                    Loop

                    rs2.Close()

                    ' Line50 moves on to the next Land row without checking versions.
                    If any_pid_value_greater_than_zero = 0 Then GoTo Line50

                    sqlstr = "SELECT * from [Data] where [LID] = " & sql_number(landLID) & " and [PID] = -100"
                    rs2 = db.OpenRecordset(sqlstr)

                    ' When the PID -100 row is missing the answer is True. rs is closed here
                    ' because the jump to Line100 skips the normal close after the loop.
                    If rs2.EOF = True Then
                        rs2.Close()
                        has_database_been_updated_result = True
                        rs.Close()
                        GoTo Line100
                    End If

                    On Error Resume Next

                    value3 = rs2.Fields("Value").Value

                    rs2.Close()

                    Dim current_version_date As Date
                    current_version_date = impactdb_version

                    ' The stored value is compared as a Date against impactdb_version, so both
                    ' must stand for the same moment to count as equal.
                    If current_version_date = value3 Then

                        'OK

                    Else

                        has_database_been_updated_result = True
                        rs.Close()
                        GoTo Line100

                    End If

                    sqlstr = "SELECT * from [Data] where [LID] = " & sql_number(landLID) & " and [PID] = -200"
                    rs2 = db.OpenRecordset(sqlstr)

                    ' The PID -200 row only has to exist. Its value is read into value3 but not
                    ' compared.
                    If rs2.EOF = True Then
                        has_database_been_updated_result = True
                        rs2.Close()
                        rs.Close()
                        GoTo Line100
                    End If

                    On Error Resume Next

                    value3 = rs2.Fields("Value").Value

                    rs2.Close()

                End If

            End If
Line50:

            If count = total_no Then Exit Do

            rs.MoveNext()

        Loop

        rs.Close()

' Every path, early exit or not, ends here so the database is closed once.
Line100:

        rs = Nothing
        rs2 = Nothing
        db.Close()
        db = Nothing

        has_database_been_updated = has_database_been_updated_result

    End Function

    ''' <summary>
    ''' An aggregate query always yields exactly one row, so no EOF check is needed. When no Impact
    ''' row has this IID, MinVal is Null and Null is returned.
    ''' </summary>
    Function get_min_value_for_impact_across_all_features(ByVal IID)

        Dim sqlstr

        Dim get_min_value_for_impact_across_all_features_result = Nothing

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT MIN(Value) AS MinVal from [Impact]" & _
                  " where [IID] = " & sql_number(IID)

        rs = db.OpenRecordset(sqlstr)

        get_min_value_for_impact_across_all_features_result = rs.Fields("MinVal").Value

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        get_min_value_for_impact_across_all_features = get_min_value_for_impact_across_all_features_result

    End Function

    ''' <summary>
    ''' Mirrors the minimum lookup with MAX. When no Impact row has this IID the result is Null.
    ''' </summary>
    Function get_max_value_for_impact_across_all_features(ByVal IID)

        Dim sqlstr

        Dim get_max_value_for_impact_across_all_features_result = Nothing

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT MAX(Value) AS MaxVal from [Impact]" & _
                 " where [IID] = " & sql_number(IID)

        rs = db.OpenRecordset(sqlstr)

        get_max_value_for_impact_across_all_features_result = rs.Fields("MaxVal").Value

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        get_max_value_for_impact_across_all_features = get_max_value_for_impact_across_all_features_result

    End Function

    ''' <summary>
    ''' True when at least one Impact row uses this IID.
    ''' </summary>
    Function is_impact_in_current_file(ByVal IID As Object) As Boolean

        Dim sqlstr As String

        Dim is_impact_in_current_file_result As Boolean = False

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT * from [Impact]" & _
                 " where [IID] = " & sql_number(IID)

        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = False Then is_impact_in_current_file_result = True

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        is_impact_in_current_file = is_impact_in_current_file_result

    End Function

    ''' <summary>
    ''' Same test as is_impact_in_current_file, but against the FW Impact table.
    ''' </summary>
    Function is_FW_impact_in_current_file(ByVal IID As Object) As Boolean

        Dim sqlstr As String

        Dim is_FW_impact_in_current_file_result As Boolean = False

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT * from [FW Impact]" & _
                 " where [IID] = " & sql_number(IID)

        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = False Then is_FW_impact_in_current_file_result = True

        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

        is_FW_impact_in_current_file = is_FW_impact_in_current_file_result

    End Function
    ''' <summary>
    ''' Returns the Sneg total when pn is 0 and the Spos total otherwise, for one land parcel, group
    ''' or AID entry at the given TID, IID and Level. It returns 0 when no row matches.
    ''' </summary>
    Function get_aggregated_impact(ByVal GIDorLID, ByVal tp2, ByVal TID, ByVal IID, ByVal Level, ByVal pn)

        Dim sqlstr As String

        Dim get_aggregated_impact_result As Object = 0


        Dim GID As Object = 0
        Dim LID As Object = 0
        Dim AID As Object = 0

        ' tp2 1 selects by LID in the per-parcel table, and tp2 4 selects by AID in the group
        ' table. Every other tp2 value selects by GID in the group table, where GID keeps its
        ' default of 0 unless tp2 is 2.
        If tp2 = 1 Then
            LID = GIDorLID
        ElseIf tp2 = 2 Then
            GID = GIDorLID
        ElseIf tp2 = 4 Then
            AID = GIDorLID
        End If


        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = ""

        If tp2 = 1 Then
            sqlstr = "SELECT * from [Impact (aggregated)]" & _
                       " where [TID] = " & sql_number(TID) & " and [IID] = " & sql_number(IID) & " and [Level] = " & sql_number(Level) & " and [LID] = " & sql_number(LID)
        ElseIf tp2 = 4 Then
            sqlstr = "SELECT * from [Impact (aggregated) Group]" & _
                       " where [TID] = " & sql_number(TID) & " and [IID] = " & sql_number(IID) & " and [Level] = " & sql_number(Level) & " and [AID] = " & sql_number(AID)
        Else
            sqlstr = "SELECT * from [Impact (aggregated) Group]" & _
                       " where [TID] = " & sql_number(TID) & " and [IID] = " & sql_number(IID) & " and [Level] = " & sql_number(Level) & " and [GID] = " & sql_number(GID)
        End If

        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = True Then

            rs.Close()

        Else


            If pn = 0 Then

                get_aggregated_impact_result = rs.Fields("Sneg").Value

            Else

                get_aggregated_impact_result = rs.Fields("Spos").Value

            End If

            rs.Close()

        End If

        rs = Nothing

        db.Close()
        db = Nothing

        get_aggregated_impact = get_aggregated_impact_result

    End Function

    ''' <summary>
    ''' Sums the -4 land detail over all Land rows when GID is 0, or over the rows of that group. It
    ''' returns 0 when there are none.
    ''' </summary>
    Function get_unweighted_size_group(ByVal GID, ByVal tp)

        Dim sqlstr As String

        get_unweighted_size_group = 0

        Dim NA, count, total_no As Object

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = ""

        If GID = 0 Then
            sqlstr = "SELECT * from [Land]"
        Else
            sqlstr = "SELECT * from [Land]" & _
                      " where [GID] = " & sql_number(GID)
        End If

        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = True Then

            rs.Close()

        Else

            rs.MoveLast()

            total_no = rs.RecordCount

            rs.MoveFirst()

            NA = 0

            count = 0

            Do

                count = count + 1

                ' Both branches add the same -4 detail, so tp does not change the result.
                If tp = 4 Then

                    NA = NA + get_land_details(rs.Fields("LID").Value, -4)

                Else

                    NA = NA + get_land_details(rs.Fields("LID").Value, -4)

                End If

                If count = total_no Then

                    Exit Do

                End If

                rs.MoveNext()

            Loop

            rs.Close()

            get_unweighted_size_group = NA


        End If

        rs = Nothing

        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Reads the Version field from the first row of the Version table in the given database. It
    ''' returns -1 if the query or the read throws, for example when the table is absent. Only the
    ''' query and the read are inside the Try; an error while opening sfile is not caught here.
    ''' </summary>
    Function get_version(ByVal sfile) As Object

        Dim sqlstr As String

        get_version = -1

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(sfile, False, False)
        Dim rs As DAO.Recordset

        Try

            sqlstr = "SELECT * from [Version]"
            rs = db.OpenRecordset(sqlstr)

            get_version = rs.Fields("Version").Value

            rs.Close()
            rs = Nothing

        Catch ex As Exception

            get_version = -1

        End Try

        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Returns the MSID stored in Settings, or US_default_MSID when the data file has no MSID row.
    ''' </summary>
    Function get_current_MSID()

        Dim sqlstr As String

        get_current_MSID = 0

        Dim wrkNew As DAO.DBEngine = New DAO.DBEngine

        Dim db As DAO.Database = wrkNew.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset

        sqlstr = "SELECT * from [Settings] where [Setting] = 'MSID'"
        rs = db.OpenRecordset(sqlstr)

        If rs.EOF = True Then
            rs.Close()
            get_current_MSID = US_default_MSID
        Else
            get_current_MSID = rs.Fields("Value").Value
            rs.Close()
        End If

        rs = Nothing

        db.Close()
        db = Nothing

    End Function

    'Writes a value as a plain numeric SQL literal
    Private Function sql_number(ByVal value As Object) As String

        ' Val reads the leading number in the value, and Str turns it back into text with a
        ' leading space for values that are not negative. So 12 gives " 12", "3abc" gives " 3" and
        ' -5 gives "-5", which keeps the SQL a bare numeric literal.
        Return Str(Val(value))

    End Function

End Module
