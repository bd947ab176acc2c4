''' <summary>
''' Fills a grid combo cell with the class names stored for a parameter, read from the Access
''' database through DAO.
''' </summary>
Module modLists

    Public Sub pop_grid_combo_parameter_classes(ByVal PID As Integer, ByVal cbo As DataGridViewComboBoxCell)
        Dim sSQL As String
        Dim db As DAO.Database
        Dim MyDBEngine As DAO.DBEngine
        Dim PID_test, PID_use As Object
        Dim rs As DAO.Recordset
        Dim qd As DAO.QueryDef
        Dim rs_count As Object
        Dim i As Object
        MyDBEngine = New DAO.DBEngine
        db = MyDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' A nonzero result from is_parameter_a_clone replaces PID, so classes are read for that
        ' ID; zero keeps PID.
        PID_test = is_parameter_a_clone(PID)
        If PID_test = 0 Then
            PID_use = PID
        Else
            PID_use = PID_test
        End If
        sSQL = ""
        sSQL = "PARAMETERS [pPID] Long; SELECT * from [P02 Parameter classes] where [PID] = [pPID]"
        qd = db.CreateQueryDef("", sSQL)
        qd.Parameters("pPID").Value = PID_use
        rs = qd.OpenRecordset()

        ' BOF and EOF are both true only for an empty result, which adds no items.
        If Not (rs.BOF And rs.EOF) Then
            ' DAO's RecordCount counts only rows visited so far, so MoveLast makes it cover all
            ' rows and MoveFirst rewinds.
            rs.MoveLast()
            rs_count = rs.RecordCount
            rs.MoveFirst()
            For i = 1 To rs_count
                ' The cell isn't cleared first, so any earlier items stay.
                cbo.Items.Add(rs.Fields("Class name").Value)
                rs.MoveNext()
            Next
        End If
        rs.Close()
        rs = Nothing
        qd.Close()
        qd = Nothing
        db.Close()
        db = Nothing
    End Sub

End Module
