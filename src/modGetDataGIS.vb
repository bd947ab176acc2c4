''' <summary>
''' Reads land, indicator and impact data from DAO (Access) databases for map display, and turns a
''' latitude into a distance value. Each query routine creates its own DBEngine and opens either
''' current_fmdb or efadb. It reads one recordset, then closes both before returning, so no
''' connection is shared between calls. The four dictionary loaders clear and refill the
''' module-level land dictionaries, and both feature loaders then call count_features. The
''' distance_fudge_factor flag, set elsewhere, decides whether convert_distance_by_latitude returns
''' a fixed 100 or a value that depends on latitude.
''' </summary>
Module modGetDataGIS
#Region "GIS stuff"


    ''' <summary>
    ''' When False, convert_distance_by_latitude ignores the latitude and returns 100.
    ''' </summary>
    Public distance_fudge_factor As Boolean
    Public tile_cache_file As String
    Public Function HaveInternetConnection() As Boolean
        Dim result As Boolean
        ' Ping raises an exception when the host can't be resolved or the network is down, so the
        ' Catch turns any failure into False instead of letting it reach the caller.
        Try
            result = My.Computer.Network.Ping("www.google.com")
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function
    Public Sub Open_File_Generic(ByVal sfile As String)
        Dim p As New System.Diagnostics.Process()
        Dim startInfo As New System.Diagnostics.ProcessStartInfo(sfile)
        ' Shell execution lets sfile be a document opened with its associated program, not only an
        ' executable; a path that can't be opened raises from Start.
        startInfo.UseShellExecute = True
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        p.StartInfo = startInfo
        p.Start()
    End Sub
    Function convert_distance_by_latitude(ByVal lat1) As Object
        Dim multiplier As Object
        Dim result As Object
        Dim x As Object
        Dim adjusted As Object

        If distance_fudge_factor = False Then
            result = 100
        Else
            ' Southern latitudes are folded onto northern ones, so -45 and 45 give the same
            ' result.
            lat1 = Math.Abs(lat1)
            result = Nothing
            multiplier = 0
            ' There are three regimes: below 30 and from 70 upward, a banded multiplier gives 100
            ' + lat × multiplier; between 30 and 70, a quadratic is used. Example: lat 12 falls in
            ' the 10–15 band, giving 100 + 12 × 0.152284264 ≈ 101.83. Below 5 the multiplier stays
            ' 0, so the result is exactly 100.
            If lat1 < 30 Then
                If lat1 < 5 Then
                    multiplier = 0
                ElseIf lat1 >= 5 And lat1 < 10 Then
                    multiplier = 0.080321285
                ElseIf lat1 >= 10 And lat1 < 15 Then
                    multiplier = 0.152284264
                ElseIf lat1 >= 15 And lat1 < 20 Then
                    multiplier = 0.234644582
                ElseIf lat1 >= 20 And lat1 < 25 Then
                    multiplier = 0.319148936
                ElseIf lat1 >= 25 And lat1 < 30 Then
                    multiplier = 0.41014333
                End If
                adjusted = 100 + lat1 * multiplier
            ElseIf lat1 >= 70 Then
                If lat1 >= 70 And lat1 < 75 Then
                    multiplier = 2.73635985
                ElseIf lat1 >= 75 And lat1 < 80 Then
                    multiplier = 3.794871795
                ElseIf lat1 >= 80 And lat1 < 85 Then
                    multiplier = 5.933908046
                ElseIf lat1 >= 85 Then
                    multiplier = 12.34617985
                End If
                adjusted = 100 + lat1 * multiplier
            Else
                ' Example: lat 45 gives 0.1213 × 2025 − 8.0606 × 45 + 253.57 ≈ 136.48; lat 30
                ' gives ≈ 120.92.
                x = lat1
                adjusted = 0.1213 * x ^ 2 - 8.0606 * x + 253.57
            End If
            result = adjusted
        End If
        Return result
    End Function
    ''' <summary>
    ''' Rebuilds the grid from scratch with one row per Land record holding its LID, then fills FID
    ''' for each row in a second pass.
    ''' </summary>
    Sub load_EFA_land_data_to_grid(ByVal dgv As System.Windows.Forms.DataGridView)
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("LID", "LID")
        dgv.Columns.Add("FID", "FID")


        Dim sSQL As String = "SELECT * from [Land]"

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim rec_num As Object
        Dim rc As Object
        Dim r As Object
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            ' MoveLast makes RecordCount report the full number of rows in a DAO recordset; the
            ' loop then stops when the counter reaches that count instead of testing EOF.
            g.MoveLast()
            rc = g.RecordCount
            g.MoveFirst()
            rec_num = 0
            Do
                rec_num += 1
                dgv.Rows.Add()
                r = dgv.Rows.Count - 1
                dgv.Rows(r).Cells("LID").Value = g.Fields("LID").Value
                If rec_num = rc Then Exit Do
                g.MoveNext()
            Loop
        End If
        ' The recordset is closed before the second pass, which does one get_land_feature_ID
        ' lookup per grid row.
        g.Close()

        ' The second pass walks rows 0 to Count−1 by index and is skipped when no Land rows were
        ' added.
        If dgv.Rows.Count > 0 Then
            r = -1
            Dim lid_ As Object
            Do
                r += 1
                lid_ = dgv.Rows(r).Cells("LID").Value
                dgv.Rows(r).Cells("FID").Value = get_land_feature_ID(lid_)
                If r = dgv.Rows.Count - 1 Then Exit Do
            Loop
        End If


        g = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Builds LID → feature ID by calling get_land_feature_ID once for each Land record, then
    ''' recounts features.
    ''' </summary>
    Sub load_land_feature_data_dictionary_OLD()
        Land_Feature_data_dictionary.Clear()

        Dim sSQL As String = "SELECT * from [Land]"

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim id As Object
        Dim rc As Object
        Dim rec_num As Object
        Dim key As Object
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            g.MoveLast()
            rc = g.RecordCount
            g.MoveFirst()
            rec_num = 0
            Do
                rec_num += 1
                key = g.Fields("LID").Value
                id = get_land_feature_ID(key)
                Land_Feature_data_dictionary.Add(key, id)
                If rec_num = rc Then Exit Do
                g.MoveNext()
            Loop
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        count_features()
    End Sub
    ''' <summary>
    ''' Reads feature IDs directly from Data rows with PID −3. A null Value ID is stored as Nothing,
    ''' so the LID still appears as a key.
    ''' </summary>
    Sub load_land_feature_data_dictionary()
        Land_Feature_data_dictionary.Clear()

        Dim sSQL As String = "SELECT * from [Data] where PID = " & -3

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim id As Object
        Dim rc As Object
        Dim rec_num As Object
        Dim key As Object
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            g.MoveLast()
            rc = g.RecordCount
            g.MoveFirst()
            rec_num = 0
            Do
                rec_num += 1
                key = g.Fields("LID").Value
                ' IsDBNull is checked because DAO returns DBNull for empty fields, not Nothing.
                If IsDBNull(g.Fields("Value ID").Value) Then
                    id = Nothing
                Else
                    id = g.Fields("Value ID").Value
                End If
                Land_Feature_data_dictionary.Add(key, id)
                If rec_num = rc Then Exit Do
                g.MoveNext()
            Loop
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        count_features()
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the older feature loader, but stores get_land_size(LID, −4) for
    ''' each Land record.
    ''' </summary>
    Sub load_land_Area_data_dictionary_OLD()
        Land_Area_data_dictionary.Clear()

        Dim sSQL As String = "SELECT * from [Land]"

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim land_area As Object
        Dim rc As Object
        Dim rec_num As Object
        Dim key As Object
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            g.MoveLast()
            rc = g.RecordCount
            g.MoveFirst()
            rec_num = 0
            Do
                rec_num += 1
                key = g.Fields("LID").Value
                land_area = get_land_size(key, -4)
                Land_Area_data_dictionary.Add(key, land_area)
                If rec_num = rc Then Exit Do
                g.MoveNext()
            Loop
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Copies the Value column of Data rows with PID −4 into the area dictionary, keyed by LID.
    ''' Unlike the feature loader, nulls are stored unchanged and count_features is not called.
    ''' </summary>
    Sub load_land_Area_data_dictionary()
        Land_Area_data_dictionary.Clear()

        Dim sSQL As String = "SELECT * from [Data] where PID = " & -4

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim rec_num As Object
        Dim rc As Object

        Dim value As Object
        Dim key As Object
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            g.MoveLast()
            rc = g.RecordCount
            g.MoveFirst()
            rec_num = 0
            Do
                rec_num += 1
                key = g.Fields("LID").Value
                value = g.Fields("Value").Value
                Land_Area_data_dictionary.Add(key, value)
                If rec_num = rc Then Exit Do
                g.MoveNext()
            Loop
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Looks up the DBF name of one indicator in efadb and returns Nothing when no row has that
    ''' IID.
    ''' </summary>
    Function get_DBF_name(ByVal IID As Integer) As Object
        Dim sSQL As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine

        Dim dbf_name As Object = Nothing
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        sSQL = "SELECT * from [A01 Indicator List] where [IID] = " & IID
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            dbf_name = g.Fields("DBF name").Value
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        Return dbf_name
    End Function
    ''' <summary>
    ''' Reverse of get_DBF_name: returns the IID of the first indicator whose DBF name matches, or
    ''' Nothing.
    ''' </summary>
    Function get_IID_from_DBFname(ByVal DBFname As String) As Object
        Dim sSQL As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine

        Dim IID As Object = Nothing
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        ' Doubling single quotes keeps a name containing an apostrophe inside the SQL string
        ' literal.
        sSQL = "SELECT * from [A01 Indicator List] where [DBF name] = '" & Replace(DBFname, "'", "''") & "'"
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            IID = g.Fields("IID").Value
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        Return IID
    End Function
    ''' <summary>
    ''' Performs the same lookup by DBF name as get_IID_from_DBFname but returns the Type column;
    ''' only the first matching row is read.
    ''' </summary>
    Function get_Indicator_Type_from_DBFname(ByVal DBFname As String) As Object
        Dim sSQL As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine

        Dim ind_type As Object = Nothing
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        sSQL = ""

        sSQL = "SELECT * from [A01 Indicator List] where [DBF name] = '" & Replace(DBFname, "'", "''") & "'"
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            ind_type = g.Fields("Type").Value
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        Return ind_type
    End Function
    ''' <summary>
    ''' Returns Scaled or Value from the first Impact row matching LID and IID in the current
    ''' database, or Nothing when no row matches.
    ''' </summary>
    Function get_impact_data_for_map(ByVal LID, ByVal IID, ByVal use_scaled) As Object
        Dim sSQL As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine

        Dim Value As Object = Nothing
        Dim g As DAO.Recordset

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(current_fmdb)
        ' LID and IID are concatenated unquoted, so they must be numeric for the query to parse.
        sSQL = "SELECT * from [Impact] where [LID] = " & LID & " and [IID] = " & IID
        g = db.OpenRecordset(sSQL)

        If g.EOF = False Then
            ' use_scaled must compare equal to True to pick Scaled; any other value reads the raw
            ' Value column.
            If use_scaled = True Then
                Value = g.Fields("Scaled").Value
            Else
                Value = g.Fields("Value").Value
            End If
        End If
        g.Close()
        g = Nothing
        db.Close()
        db = Nothing
        Return Value
    End Function

#End Region


End Module
