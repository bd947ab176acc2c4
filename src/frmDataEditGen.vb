Imports System.Threading
Imports System.IO

''' <summary>
''' Editor form with two modes chosen by DataEditFlag: whole-farm parameters from current_fmdb, or
''' one row of [BioMonData] from current_BMDB. Both use DGV_Single, with the help page beside it.
''' </summary>
Public Class frmDataEditGen
    Dim skipflag As Integer

    ''' <summary>
    ''' The HResult is read through the private _HResult field; if the runtime has no such field,
    ''' the error number stays 0. After reporting, the editor closes.
    ''' </summary>
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Dim error_number As Object = 0, msgstring As Object
        Dim stack_message As Object = "", err_no As Object, sf As Reflection.FieldInfo
        sf = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        err_no = 0
        If Not sf Is Nothing Then err_no = CInt(sf.GetValue(e.Exception))
        error_number = err_no
        msgstring = "Form level: Exception: " & e.Exception.Message
        Dim stack_trace As StackTrace
        Dim stack As Object
        stack_trace = New StackTrace(e.Exception, True)
        stack = stack_trace.ToString
        stack_message = "Exception:" & vbCrLf & stack
        unhandled_error_reporting(msgstring, "Bidoversity monitoring data editor", error_number, stack_message, False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same report as for thread exceptions, adding the inner exception's message and stack when
    ''' there is one; both stay empty otherwise.
    ''' </summary>
    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim exc As Exception = e.ExceptionObject
        Dim err_no As Object, sf As Reflection.FieldInfo
        sf = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        err_no = 0
        If Not sf Is Nothing Then err_no = CInt(sf.GetValue(exc))
        Dim stack_message As Object, stack As Object, inner_stack As Object
        stack = exc.StackTrace.ToString
        inner_stack = ""
        If Not exc.InnerException Is Nothing Then inner_stack = exc.InnerException.StackTrace
        stack_message = "Exception:" & vbCrLf & stack & vbCrLf & vbCrLf & "Inner exception:" & vbCrLf & inner_stack
        Dim error_number As Object = err_no
        Dim inner_message As String = ""
        If Not exc.InnerException Is Nothing Then inner_message = exc.InnerException.Message
        Dim msgstring As Object = "Form level: Exception: " & exc.Message & "; Inner exception: " & inner_message
        unhandled_error_reporting(msgstring, "Bidoversity monitoring data editor", error_number, stack_message, False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' The error handlers the load added go with the form, so errors after it has closed are not
    ''' reported as errors of this screen.
    ''' </summary>
    Private Sub frmDataEditGen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub
    Private Sub frmDataEditGen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
        ' skipflag is 1 while the grid is being built and 0 once loading ends.
        skipflag = 1
        ' Splits the panel evenly between grid and help, e.g. 1088 pixels wide gives 544 each.
        SplitContainer1.SplitterDistance = SplitContainer1.Width * 0.5
        ToolStripButton19.Visible = False
        ' DataEditFlag 1 edits the whole-farm parameters. Any other value edits one monitoring
        ' record, the only mode with the New record button.
        If DataEditFlag = 1 Then
            Me.Text = "Edit whole farm parameters"
            initialise_dgv_input_single(DGV_Single, False, True)
            load_whole_farm_parameters()
        Else
            Me.Text = "Edit biodiversity monitoring data record"
            ToolStripButton19.Visible = True
            initialise_dgv_input_biomon(DGV_Single, False)
            ' current_BID 0 means no record is chosen, so the grid keeps no values.
            If current_BID <> 0 Then
                load_biomon_data()
            End If
        End If
        skipflag = 0
    End Sub

#Region "the subs"
    ''' <summary>
    ''' Fills the grid from [Whole Farm Parameters]. Visibility is decided first: either every row,
    ''' or only the rows that belong to features already chosen in [Data]. Stored values are then
    ''' written, even into hidden rows.
    ''' </summary>
    Sub load_whole_farm_parameters()
        'set all the check box values to false, apart from those required for a parameter required for the selected class
        reset_DGV_Single(1)
        Dim PID As Object, CID As Object, counterID As Object, class_desc As Object
        Dim any_features As Object
        ' With no features there is nothing to restrict to, so all rows are shown without asking.
        any_features = are_there_any_features()
        If any_features = False Then
            show_all_whole_farm_parameters()
        Else
            Dim response As Object
            response = MsgBox("Display all whole farm parameters? (click Yes) or restrict to only those relevant to current features? (click No)", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Edit whole farm parameters")
            If response = vbYes Then
                show_all_whole_farm_parameters()
            Else
                set_DGV_Single_existing_parameters()
            End If
        End If

        'When loading whole farm data:
        'Value ID = -1 => parameter is charcter or number
        'Value ID = -2 => parameter is New or Existing
        'Value ID = 0 => parameter not set/relevant
        'Value ID > 0 => parameter class = Value ID


        Dim fm As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        fm = dbEngine1.OpenDatabase(current_fmdb)

        Dim sqlstring As String, wrsA As DAO.Recordset
        sqlstring = "SELECT * from [Whole Farm Parameters]"
        wrsA = fm.OpenRecordset(sqlstring)
        ' An empty table leaves every value cleared.
        If wrsA.EOF = True Then
            wrsA.Close()
        Else
            ' DAO counts only the records visited so far, so MoveLast comes before RecordCount.
            ' The loop then stops on that count instead of testing EOF.
            wrsA.MoveLast()
            Dim uplimit As Object
            uplimit = wrsA.RecordCount
            wrsA.MoveFirst()
            counterID = 0
            Do
                counterID = counterID + 1
                PID = wrsA.Fields("PID").Value
                CID = wrsA.Fields("CID").Value
                Dim counter As Object
                counter = -1
                Do
                    counter = counter + 1
                    ' Linear search for the grid row with this PID; a stored record with no
                    ' matching row is ignored. Row 0 is read before any bound check, so the grid
                    ' must have at least one row.
                    If DGV_Single.Rows(counter).Cells("PID").Value = PID Then
                        class_desc = Nothing
                        ' Class parameters are stored as a class ID and shown as its description.
                        ' PID -2 maps CID 1 to "Existing" and 2 to "New"; any other CID leaves the
                        ' cell empty, and a null CID skips the record. All other PIDs show the
                        ' stored Value as is.
                        If PID > 0 Then
                            class_desc = parameter_class_from_ID(PID, CID, 1)
                            DGV_Single.Rows(counter).Cells("Value").Value = class_desc
                        Else
                            If PID = -2 Then
                                If IsDBNull(CID) = True Then GoTo nextrecord3
                                If CID = 1 Then class_desc = "Existing"
                                If CID = 2 Then class_desc = "New"
                                DGV_Single.Rows(counter).Cells("Value").Value = class_desc
                            Else
                                DGV_Single.Rows(counter).Cells("Value").Value = wrsA.Fields("Value").Value
                            End If
                        End If
                        Exit Do
                    End If
                    If counter = DGV_Single.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
nextrecord3:

                If counterID = uplimit Then
                    Exit Do
                End If
                wrsA.MoveNext()
            Loop
            wrsA.Close()
        End If
        wrsA = Nothing
        fm.Close()
        fm = Nothing
        ' Column widths are fitted after the values are in, so the longest text sets them.
        DGV_Single.Columns("Item").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DGV_Single.Columns("Value").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub
    ''' <summary>
    ''' Rows with PID above 0, or at -4 and below, are hidden. Rows with PID from -3 to 0 keep the
    ''' visibility they had. tp = 1 also clears every value.
    ''' </summary>
    Sub reset_DGV_Single(ByVal tp As Object)

        'the DGV_Single will be either All or Species or ....
        'to start, reset the Value and Visibility columns
        'value 'tp' indicates whether to clear (1) or retain (2) the parameter/data values

        Dim PID As Object, counter As Object

        counter = -1
        Do
            counter = counter + 1
            PID = CInt(DGV_Single.Rows(counter).Cells("PID").Value)
            If tp = 1 Then DGV_Single.Rows(counter).Cells("Value").Value = Nothing
            If PID > 0 Then
                DGV_Single.Rows(counter).Visible = False
                GoTo nextrecord2
            End If
            If PID <= -4 Then
                DGV_Single.Rows(counter).Visible = False
                GoTo nextrecord2
            End If
nextrecord2:
            If counter = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Shows every row, including those reset_DGV_Single hid.
    ''' </summary>
    Sub show_all_whole_farm_parameters()
        Dim counter As Object
        counter = -1
        Do
            counter = counter + 1
            DGV_Single.Rows(counter).Visible = True
            If counter = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Rows are only made visible here, never hidden, so this relies on reset_DGV_Single having
    ''' hidden them first. The grid's PID column is matched against both parameter IDs from [F02
    ''' Feature-Parameters] and data item IDs from [F03 Feature-Data Items].
    ''' </summary>
    Sub set_DGV_Single_existing_parameters()
        'used for load and save
        'This only applies to parameters set in the Data table
        Dim sqlstring1 As String, sqlstring2 As String
        Dim userdb As DAO.Database, efadb As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        userdb = dbEngine1.OpenDatabase(current_fmdb)
        Dim dbEngine2 As DAO.DBEngine
        dbEngine2 = New DAO.DBEngine
        efadb = dbEngine2.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=database_password")
        Dim rsusr As DAO.Recordset, rsefa As DAO.Recordset

        ' A [Data] row with PID -3 holds a chosen feature, and its Value ID is the feature ID.
        ' Rows with a null Value ID are skipped.
        sqlstring1 = "SELECT * from [Data] where [PID] = -3"
        rsusr = userdb.OpenRecordset(sqlstring1)
        If rsusr.EOF = True Then
            rsusr.Close()
        Else
            rsusr.MoveLast()
            Dim uplimit As Object
            uplimit = rsusr.RecordCount
            rsusr.MoveFirst()
            Dim counterID As Object
            counterID = 0
            Do
                counterID = counterID + 1
                If IsDBNull(rsusr.Fields("Value ID").Value) = True Then
                    GoTo nextrecord
                End If
                Dim featureID As Object
                featureID = rsusr.Fields("Value ID").Value
                sqlstring2 = "SELECT * from [F02 Feature-Parameters] where [FID] = " & featureID
                rsefa = efadb.OpenRecordset(sqlstring2)
                If rsefa.EOF = True Then
                    rsefa.Close()
                    ' A feature with no parameters still has its data items checked below.
                    GoTo nextrecord2
                Else
                    rsefa.MoveLast()
                    Dim uplimit2 As Object
                    uplimit2 = rsefa.RecordCount
                    rsefa.MoveFirst()
                    Dim counterID2 As Object, PID As Object
                    counterID2 = 0
                    Do
                        counterID2 = counterID2 + 1
                        PID = rsefa.Fields("PID").Value
                        Dim counterDGV As Object
                        counterDGV = -1
                        Do
                            counterDGV = counterDGV + 1
                            If DGV_Single.Rows(counterDGV).Cells("PID").Value = PID Then
                                DGV_Single.Rows(counterDGV).Visible = True
                                Exit Do
                            End If
                            If counterDGV = DGV_Single.Rows.Count - 1 Then
                                Exit Do
                            End If
                        Loop
                        If counterID2 = uplimit2 Then
                            Exit Do
                        End If
                        rsefa.MoveNext()
                    Loop
                    rsefa.Close()
                End If

nextrecord2:
                sqlstring2 = "SELECT * from [F03 Feature-Data Items] where [FID] = " & featureID
                rsefa = efadb.OpenRecordset(sqlstring2)
                If rsefa.EOF = True Then
                    rsefa.Close()
                    GoTo nextrecord
                Else
                    rsefa.MoveLast()
                    Dim uplimit2 As Object
                    uplimit2 = rsefa.RecordCount
                    rsefa.MoveFirst()
                    Dim counterID2 As Object, DID As Object
                    counterID2 = 0
                    Do
                        counterID2 = counterID2 + 1
                        DID = rsefa.Fields("DID").Value
                        Dim counterDGV As Object
                        counterDGV = -1
                        Do
                            counterDGV = counterDGV + 1
                            If DGV_Single.Rows(counterDGV).Cells("PID").Value = DID Then
                                DGV_Single.Rows(counterDGV).Visible = True
                                Exit Do
                            End If
                            If counterDGV = DGV_Single.Rows.Count - 1 Then
                                Exit Do
                            End If
                        Loop
                        If counterID2 = uplimit2 Then
                            Exit Do
                        End If
                        rsefa.MoveNext()
                    Loop
                    rsefa.Close()
                End If
nextrecord:
                If counterID = uplimit Then
                    Exit Do
                End If
                rsusr.MoveNext()
            Loop
            rsusr.Close()
        End If
        rsusr = Nothing
        userdb.Close()
        userdb = Nothing
        rsefa = Nothing
        efadb.Close()
        efadb = Nothing
    End Sub
    ''' <summary>
    ''' When edit_whole_farm is True, the table is emptied first and rebuilt from the grid, so
    ''' hidden rows and rows without a value are dropped from it. Otherwise the new records are
    ''' added to the ones already there.
    ''' </summary>
    Sub save_whole_farm_parameters()
        'initialised the table ([String Data], [Number Data] or [New/Existing])
        'counterDGV is the row index / PID number

        If DGV_Single.Rows.Count = 0 Then GoTo finished1

        Dim sqlstring As String
        Dim currentdb As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        currentdb = dbEngine1.OpenDatabase(current_fmdb)
        sqlstring = "SELECT * from [Whole Farm Parameters]"
        Dim rs As DAO.Recordset
        rs = currentdb.OpenRecordset(sqlstring)

        If edit_whole_farm = True Then
            If rs.EOF = False Then
                rs.MoveLast()
                Dim uplimit As Object
                uplimit = rs.RecordCount
                rs.MoveFirst()
                Dim counterDelete As Object
                ' Deletes exactly the counted records, moving on after each delete.
                For counterDelete = 1 To uplimit
                    rs.Delete()
                    rs.MoveNext()
                Next
            End If
        End If
        Dim counterDGV As Object
        counterDGV = -1
        Do
            counterDGV = counterDGV + 1
            If DGV_Single.Rows(counterDGV).Visible = True Then
                If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                    Dim PID As Object, CID As Object
                    PID = CInt(DGV_Single.Rows(counterDGV).Cells("PID").Value)
                    CID = Nothing
                    ' Class parameters are stored only as a class ID, and only when the text is
                    ' not empty. parameter_class_convert_toID maps the shown description back to
                    ' that ID.
                    If PID > 0 Then
                        If DGV_Single.Rows(counterDGV).Cells("Value").Value <> "" Then
                            rs.AddNew()
                            rs.Fields("PID").Value = PID
                            CID = parameter_class_convert_toID(DGV_Single.Rows(counterDGV).Cells("Value").Value, PID)
                            rs.Fields("CID").Value = CID
                            rs.Update()
                        End If
                    Else
                        ' Parameters with PID 0 or below always get a record once their cell holds
                        ' a value, even if that value is empty text. For PID -2, "Existing" is
                        ' stored as CID 1 and "New" as 2; any other text leaves CID empty.
                        rs.AddNew()
                        rs.Fields("PID").Value = PID
                        If PID = -2 Then
                            If DGV_Single.Rows(counterDGV).Cells("Value").Value = "Existing" Then
                                CID = 1
                            End If
                            If DGV_Single.Rows(counterDGV).Cells("Value").Value = "New" Then
                                CID = 2
                            End If
                            rs.Fields("CID").Value = CID
                        Else
                            If IsDBNull(DGV_Single.Rows(counterDGV).Cells("Value").Value) = True Then
                                ' A database null counts as empty here, so no Value is written for
                                ' it.
                                DGV_Single.Rows(counterDGV).Cells("Value").Value = Nothing
                            End If
                            If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                                If CStr(DGV_Single.Rows(counterDGV).Cells("Value").Value) <> "" Then
                                    ' Numeric text is stored as Double, e.g. "12.5" becomes 12.5.
                                    ' Other text is stored as typed.
                                    If IsNumeric(DGV_Single.Rows(counterDGV).Cells("Value").Value) = True Then
                                        rs.Fields("Value").Value = CDbl(DGV_Single.Rows(counterDGV).Cells("Value").Value)
                                    Else
                                        rs.Fields("Value").Value = DGV_Single.Rows(counterDGV).Cells("Value").Value
                                    End If
                                End If
                            End If
                        End If
                        rs.Update()

                    End If

                End If

            End If
            If counterDGV = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rs.Close()
        rs = Nothing
        currentdb.Close()
        currentdb = Nothing
finished1:
    End Sub
    ''' <summary>
    ''' Copies each visible, filled row onto every land feature in [Land]. An existing [Data] row
    ''' with the same LID and PID is edited; otherwise one is added. Rows with PID above -4 store
    ''' the class ID in Value ID, and the rest store their own PID there. Each row costs one query
    ''' per feature, e.g. 10 rows on 50 features open 500 recordsets.
    ''' </summary>
    Private Sub update_whole_farm_data()
        Dim sqlstring1 As String, sqlstring2 As String
        Dim userdb As DAO.Database
        Dim rs As DAO.Recordset, rs2 As DAO.Recordset
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        userdb = dbEngine1.OpenDatabase(current_fmdb)

        Dim counterDGV As Object
        counterDGV = -1
        Do
            counterDGV = counterDGV + 1
            If DGV_Single.Rows(counterDGV).Visible = True Then
                If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                    If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                        Dim PID As Object, CID As Object
                        PID = CInt(DGV_Single.Rows(counterDGV).Cells("PID").Value)
                        CID = Nothing
                        If PID > -4 Then
                            CID = parameter_class_convert_toID(DGV_Single.Rows(counterDGV).Cells("Value").Value, PID)
                        End If
                        sqlstring1 = "SELECT * from [Land]"
                        rs = userdb.OpenRecordset(sqlstring1)
                        If rs.EOF = False Then
                            rs.MoveLast()
                            Dim uplimit As Object
                            uplimit = rs.RecordCount
                            rs.MoveFirst()
                            Dim counterA As Object
                            counterA = 0
                            Do
                                counterA = counterA + 1
                                sqlstring2 = "SELECT * from [Data] where [LID] = " & rs.Fields("LID").Value & " and [PID] = " & PID
                                rs2 = userdb.OpenRecordset(sqlstring2)
                                Dim recalc As Object
                                If rs2.EOF = False Then
                                    rs2.Edit()
                                Else
                                    rs2.AddNew()
                                End If
                                rs2.Fields("LID").Value = rs.Fields("LID").Value
                                rs2.Fields("PID").Value = PID
                                rs2.Fields("Parameter name").Value = DGV_Single.Rows(counterDGV).Cells("Item").Value
                                recalc = True
                                If IsDBNull(rs2.Fields("Value ID").Value) = False Then
                                    ' A feature keeps its indicators marked Saved only when the
                                    ' stored class ID equals the new one. A missing or different
                                    ' Value ID forces Recalc.
                                    If rs2.Fields("Value ID").Value = CID Then
                                        recalc = False
                                    End If
                                End If
                                If PID > -4 Then
                                    rs2.Fields("Value ID").Value = CID
                                Else
                                    rs2.Fields("Value ID").Value = PID
                                End If

                                rs2.Fields("Value").Value = DGV_Single.Rows(counterDGV).Cells("Value").Value
                                rs2.Update()
                                rs2.Close()

                                set_recalc_status(rs.Fields("LID").Value, PID, userdb, recalc)

                                If counterA = uplimit Then
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            rs.Close()
                        End If
                    End If
                End If


            End If
            If counterDGV = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rs = Nothing
        rs2 = Nothing
        userdb.Close()
        userdb = Nothing

    End Sub
    ''' <summary>
    ''' For every indicator that uses this parameter and is marked "X", writes a [Data] row with PID
    ''' -1000 named "Save status" holding "Recalc" or "Saved". When the feature's class is 0, the
    ''' indicator search is not limited by feature class. A feature with no status row yet for an
    ''' indicator always gets "Recalc". [Data] is written through the caller's open database; the
    ''' lookup database is opened here and closed before returning.
    ''' </summary>
    Private Sub set_recalc_status(ByVal LID As Integer, ByVal PID As Integer, ByVal userdb As DAO.Database, ByVal recalc As Boolean)
        'When we add/change a whole farm parameter (on the Data screen) we must set the recalc parameter for any existing features and classes that
        'no longer have this class selected => need to add an extra record to the data table for this [PGTspecies] use
        'For now, the simplest way to do this is to check whether value is the same as originally set and avoid recalc if it is
        'Problem here is that this will check all directly set parameters (including [Save status]) even if this is on a lower screen
        'at present, if recalc parameter is changed on a screen, [Save status] is updated => should only update if on Data screen
        Dim sqlstring As String, efa_db As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        efa_db = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=database_password")
        Dim LF_class As Object
        LF_class = Land_Feature_data_dictionary.Item(LID)
        If LF_class = 0 Then
            sqlstring = "SELECT * from [A02 Indicator-Parameters] where [PID] = " & PID
        Else
            sqlstring = "SELECT * from [A02 Indicator-Parameters] where [PID] = " & PID & " and [FID] = " & LF_class
        End If
        Dim rs As DAO.Recordset
        rs = efa_db.OpenRecordset(sqlstring)
        ' No matching indicator means no status row is written.
        If rs.EOF = False Then
            rs.MoveLast()
            Dim uplimit As Object
            uplimit = rs.RecordCount
            rs.MoveFirst()
            Dim counterX As Object, IID As Object
            counterX = 0
            Do
                counterX = counterX + 1
                IID = rs.Fields("IID").Value
                If User_IID_Selection_data_dictionary.Item(IID) = "X" Then
                    Dim sqlstring2 As String
                    sqlstring2 = "SELECT * from [Data] where [LID] = " & LID & " and [Value ID] = " & IID & " and [PID] = -1000"
                    Dim rs2 As DAO.Recordset
                    rs2 = userdb.OpenRecordset(sqlstring2)
                    If rs2.EOF = False Then
                        rs2.Edit()
                    Else
                        rs2.AddNew()
                        recalc = True
                    End If
                    rs2.Fields("LID").Value = LID
                    rs2.Fields("PID").Value = -1000
                    rs2.Fields("Parameter name").Value = "Save status"
                    rs2.Fields("Value ID").Value = IID
                    If recalc = True Then
                        rs2.Fields("Value").Value = "Recalc"
                    Else
                        rs2.Fields("Value").Value = "Saved"
                    End If
                    rs2.Update()
                    rs2.Close()
                End If
                If counterX = uplimit Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        efa_db.Close()

        rs = Nothing
        efa_db = Nothing
    End Sub

    ''' <summary>
    ''' Edits every [Data] row that already has this PID. Only when none exist is a row added for
    ''' each land feature, and no save status is updated.
    ''' </summary>
    Private Sub update_whole_farm_data_OLD()
        Dim sqlstring1 As String, sqlstring2 As String
        Dim userdb As DAO.Database
        Dim rs As DAO.Recordset, rs2 As DAO.Recordset
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        userdb = dbEngine1.OpenDatabase(current_fmdb)

        Dim counterDGV As Object
        counterDGV = -1
        Do
            counterDGV = counterDGV + 1
            If DGV_Single.Rows(counterDGV).Visible = True Then
                If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                    If IsNothing(DGV_Single.Rows(counterDGV).Cells("Value").Value) = False Then
                        Dim PID As Object, CID As Object
                        PID = CInt(DGV_Single.Rows(counterDGV).Cells("PID").Value)
                        CID = Nothing
                        If PID > -4 Then
                            CID = parameter_class_convert_toID(DGV_Single.Rows(counterDGV).Cells("Value").Value, PID)
                        End If
                        sqlstring1 = "SELECT * from [Data] where [PID] = " & PID
                        rs = userdb.OpenRecordset(sqlstring1)
                        If rs.EOF = False Then
                            rs.MoveLast()
                            Dim uplimit As Object
                            uplimit = rs.RecordCount
                            rs.MoveFirst()
                            Dim counterA As Object
                            counterA = 0
                            Do
                                counterA = counterA + 1
                                rs.Edit()
                                If PID > -4 Then
                                    rs.Fields("Value ID").Value = CID
                                Else
                                    rs.Fields("Value ID").Value = PID
                                End If
                                rs.Fields("Value").Value = DGV_Single.Rows(counterDGV).Cells("Value").Value
                                rs.Update()
                                If counterA = uplimit Then
                                    Exit Do
                                End If
                                rs.MoveNext()
                            Loop
                            rs.Close()

                        Else
                            sqlstring1 = "SELECT * from [Land]"
                            rs = userdb.OpenRecordset(sqlstring1)
                            If rs.EOF = False Then
                                rs.MoveLast()
                                Dim uplimit As Object
                                uplimit = rs.RecordCount
                                rs.MoveFirst()
                                Dim counterA As Object
                                counterA = 0
                                Do
                                    counterA = counterA + 1
                                    sqlstring2 = "SELECT * from [Data] where [LID] = " & rs.Fields("LID").Value
                                    rs2 = userdb.OpenRecordset(sqlstring2)
                                    rs2.AddNew()
                                    rs2.Fields("LID").Value = rs.Fields("LID").Value
                                    rs2.Fields("PID").Value = PID
                                    rs2.Fields("Parameter name").Value = DGV_Single.Rows(counterDGV).Cells("Item").Value
                                    If PID > -4 Then
                                        rs2.Fields("Value ID").Value = CID
                                    Else
                                        rs2.Fields("Value ID").Value = PID
                                    End If

                                    rs2.Fields("Value").Value = DGV_Single.Rows(counterDGV).Cells("Value").Value
                                    rs2.Update()
                                    rs2.Close()
                                    If counterA = uplimit Then
                                        Exit Do
                                    End If
                                    rs.MoveNext()
                                Loop
                                rs.Close()
                            End If
                        End If
                    End If
                End If


            End If
            If counterDGV = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rs = Nothing
        rs2 = Nothing
        userdb.Close()
        userdb = Nothing

    End Sub

    ''' <summary>
    ''' Each grid row's Item text is used as a field name of [BioMonData]. Every Item must name a
    ''' field there, and a record with current_BID must exist.
    ''' </summary>
    Private Sub load_biomon_data()
        Dim sqlstring As String
        Dim currentdb As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        currentdb = dbEngine1.OpenDatabase(current_BMDB)
        sqlstring = "SELECT * from [BioMonData] where [BID] = " & current_BID
        Dim rs As DAO.Recordset
        rs = currentdb.OpenRecordset(sqlstring)
        Dim counterDGV As Object, parname As Object
        counterDGV = -1
        Do
            counterDGV = counterDGV + 1
            parname = DGV_Single.Rows(counterDGV).Cells("Item").Value
            DGV_Single.Rows(counterDGV).Cells("Value").Value = rs.Fields(parname).Value
            If counterDGV = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rs.Close()
        currentdb.Close()
        rs = Nothing
        currentdb = Nothing
        DGV_Single.Columns("Item").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DGV_Single.Columns("Value").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub


#End Region
#Region "DGV_Single events"
    ''' <summary>
    ''' Only column 2 can be edited. Before the edit starts, the cell is swapped for a combo box. In
    ''' whole-farm mode this happens for class parameters (PID above 0), features (-3) and
    ''' Existing/New (-2). In monitoring mode it happens for species group (PID 12) and IUCN (14).
    ''' Any other row is edited as plain text.
    ''' </summary>
    Private Sub DGV_Single_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Single.CellBeginEdit
        Dim columnindex As Object
        columnindex = DGV_Single.CurrentCell.ColumnIndex
        If columnindex <> 2 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim rowindex As Object, cell_value As Object, PID As Object
        rowindex = DGV_Single.CurrentCell.RowIndex
        cell_value = DGV_Single.Rows(rowindex).Cells(columnindex).Value
        PID = CInt(DGV_Single.Rows(rowindex).Cells(0).Value)
        'code based on http://www.vbforums.com/showthread.php?343423-DataGridView-replacing-a-cell-with-a-ComboBox
        Dim cbc As DataGridViewComboBoxCell
        cbc = New DataGridViewComboBoxCell
        Dim sorted_flag As Object
        If DataEditFlag = 1 Then
            If PID < 0 Then
                If PID = -3 Or PID = -2 Then
                Else
                    Exit Sub
                End If
            End If
            sorted_flag = False
            If PID = -3 Then
                pop_grid_combo_features(cbc, False)
            Else
                If PID = -2 Then
                    pop_grid_combo_existingnew(cbc)
                Else
                    pop_grid_combo_parameter_classes(PID, cbc)
                    sorted_flag = is_parameter_sorted(PID)
                End If
            End If
            cbc.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DGV_Single.Item(columnindex, rowindex) = cbc
            With DirectCast(DGV_Single.Rows(rowindex).Cells(columnindex), DataGridViewComboBoxCell)
                .Sorted = sorted_flag
                Dim counterA As Integer
                For counterA = 0 To .Items.Count - 1
                    ' The current text is preselected when it is among the choices. Otherwise the
                    ' first choice is taken, so opening the list on an unmatched value replaces
                    ' it.
                    If .Items(counterA).ToString = cell_value Then
                        .Value = .Items(counterA).ToString
                        GoTo skiploop
                    End If
                Next
                .Value = .Items(0).ToString
            End With
skiploop:
        Else
            sorted_flag = False
            If PID = 12 Then
                sorted_flag = True
                pop_grid_combo_FEAST_species_nonparent_groups(cbc)
            Else
                If PID = 14 Then
                    sorted_flag = False
                    pop_grid_combo_FEAST_IUCN(cbc)
                Else
                    Exit Sub
                End If
            End If
            cbc.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DGV_Single.Item(columnindex, rowindex) = cbc
            With DirectCast(DGV_Single.Rows(rowindex).Cells(columnindex), DataGridViewComboBoxCell)
                .Sorted = sorted_flag
                Dim counterA As Integer
                For counterA = 0 To .Items.Count - 1
                    If .Items(counterA).ToString = cell_value Then
                        .Value = .Items(counterA).ToString
                        GoTo skiploop2
                    End If
                Next
                .Value = .Items(0).ToString
            End With
skiploop2:
        End If
    End Sub
    Private Sub DGV_Single_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Single.Click
        If IsNothing(DGV_Single.CurrentCell) = True Then Exit Sub
        Dim columnindex As Object, cell_value As Object, PID As Object
        columnindex = DGV_Single.CurrentCell.ColumnIndex
        Dim rowindex As Object
        rowindex = DGV_Single.CurrentCell.RowIndex
        cell_value = DGV_Single.Rows(rowindex).Cells(columnindex).Value
        PID = CInt(DGV_Single.Rows(rowindex).Cells(0).Value)
    End Sub
    ''' <summary>
    ''' Keeps the help panel in step with the selected row. The guard covers the grid having no
    ''' current row, or one whose PID is not filled in yet, e.g. while rows are built or cleared.
    ''' </summary>
    Private Sub DGV_Single_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Single.CurrentCellChanged
        Dim columnindex As Object, rowindex As Object, cell_value As Object, PID As Object

        If Not (DGV_Single Is Nothing) Then
            If DGV_Single.CurrentRow Is Nothing OrElse IsNothing(DGV_Single.CurrentRow.Cells(0).Value) Then
                GoTo skiprep
            End If
        Else
            GoTo skiprep
        End If
        columnindex = DGV_Single.CurrentCell.ColumnIndex
        rowindex = DGV_Single.CurrentCell.RowIndex
        cell_value = DGV_Single.Rows(rowindex).Cells(columnindex).Value
        PID = CInt(DGV_Single.Rows(rowindex).Cells(0).Value)

        If DataEditFlag = 1 Then
            parameter_report(PID, 0, Nothing, Nothing)
            report_display()
        Else
            biomon_parameter_report(PID)
        End If
skiprep:
    End Sub

    ''' <summary>
    ''' Builds the help page for a monitoring item. get_biomon_dataitem_details(PID, 5) names the
    ''' lookup tool: "Map" adds the map link, "DB search" the database link, and any other value
    ''' "None". Nothing leaves the lookup section out.
    ''' </summary>
    Private Sub biomon_parameter_report(ByVal PID As Object)
        Dim repfilepath As String
        ' Every cell change rewrites this one file, so the panel always shows the latest item. The
        ' links map.map and dbs.dbs are never fetched; the Navigating handler catches them by
        ' their ending.
        repfilepath = LAD_path & "\parameter_rep.htm"
        Using objStreamWriter As StreamWriter = New StreamWriter(repfilepath)
            General_header(objStreamWriter, "core")
            objStreamWriter.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            biomon_parameter_desc_html(objStreamWriter, PID)
            Dim map_flag As Object
            map_flag = Nothing
            map_flag = get_biomon_dataitem_details(PID, 5)
            If Not IsNothing(map_flag) Then
                objStreamWriter.WriteLine("<p>If you do not know the data for this parameter you can use the following to look up data:</p>")
                objStreamWriter.WriteLine("<ul>")
                If map_flag = "Map" Then
                    objStreamWriter.WriteLine("<li><a href=""map.map"">Clickable map</a></li>")
                Else
                    If map_flag = "DB search" Then
                        objStreamWriter.WriteLine("<li><a href=""dbs.dbs"">Search the FEAST species database</a></li>")
                    Else
                        objStreamWriter.WriteLine("<li>None</li>")
                    End If
                End If
                objStreamWriter.WriteLine("</ul>")
            End If
            objStreamWriter.WriteLine("</div>")
            Endrep(objStreamWriter)
        End Using
        Cursor.Current = Cursors.Default
        report_display()
    End Sub

    Private Sub report_display()
        Dim repfilepath As Object
        repfilepath = LAD_path & "\parameter_rep.htm"
        WebBrowser1.Navigate(repfilepath)
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim url As String
        url = e.Url.ToString
        ' Web links are opened outside the panel through Open_File_Generic. Every other address is
        ' routed by its last three characters: "map" opens the map picker, "spg" the species group
        ' list and "dbs" the species database search. Any other address, such as the report file
        ' itself, loads normally.
        If url.Substring(0, 4) = "http" Then
            e.Cancel = True
            Open_File_Generic(url)
        End If
        Dim url_end As Object
        url_end = url.Substring(url.Length - 3)
        If url_end = "map" Then
            e.Cancel = True
            Dim mapname As Object
            mapname = System.IO.Path.GetFileNameWithoutExtension(url)
            Dim counter As Object, lat_flag As Object, long_flag As Object
            map_cancel = False
            ' Whole-farm mode opens the map for assessment without a starting point. Monitoring
            ' mode opens it to place the record, starting from the record's latitude and longitude
            ' when both rows hold numbers.
            If DataEditFlag = 1 Then
                MapViewer_Mode = PageItems.biodiversity_map_assessment
                GoTo skipinitialise
            Else
                MapViewer_Mode = PageItems.select_target_sites_on_biodiversity_map
                lat_flag = False
                long_flag = False
                counter = -1
                Do
                    counter = counter + 1
                    ' In the monitoring grid, PID 2 holds latitude and PID 3 longitude. The same
                    ' rows receive the picked point below.
                    If DGV_Single.Rows(counter).Cells("PID").Value = 2 Then
                        If IsNothing(DGV_Single.Rows(counter).Cells("Value").Value) = False Then
                            If IsNumeric(DGV_Single.Rows(counter).Cells("Value").Value) = True Then
                                current_lat = CDbl(DGV_Single.Rows(counter).Cells("Value").Value)
                                lat_flag = True

                            End If
                        End If
                    End If
                    If DGV_Single.Rows(counter).Cells("PID").Value = 3 Then
                        If IsNothing(DGV_Single.Rows(counter).Cells("Value").Value) = False Then
                            If IsNumeric(DGV_Single.Rows(counter).Cells("Value").Value) = True Then
                                current_long = CDbl(DGV_Single.Rows(counter).Cells("Value").Value)
                                long_flag = True
                            End If
                        End If
                    End If
                    If counter = DGV_Single.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
                ' Both coordinates valid gives scale 3000. Otherwise, a previous nonzero
                ' current_lat and current_long keep the scale already set; failing that, the scale
                ' is -1000.
                If lat_flag = True And long_flag = True Then
                    current_scale = 3000
                Else
                    If current_lat <> 0 And current_long <> 0 Then
                    Else
                        current_scale = -1000
                    End If
                End If
            End If
skipinitialise:
            Try
                MapViewer_Source = 4
                Dim f As New FEAST.frmGISGen
                f.Location = Me.Location
                ' The editor is hidden while the map is open and shown again on close or on any
                ' error, so it cannot stay hidden.
                Me.Hide()
                f.ShowDialog()
                Me.Show()
                ' map_cancel is cleared before the map opens, so only a cancel during this visit
                ' skips the grid update.
                If map_cancel = True Then
                    Exit Sub
                End If
            Catch ex As Exception
                Me.Show()
                Exit Sub
            End Try
            If DataEditFlag = 1 Then
                Dim rowindex As Object, PID As Object
                rowindex = DGV_Single.CurrentCell.RowIndex
                PID = CInt(DGV_Single.Rows(rowindex).Cells(0).Value)
                Cursor.Current = Cursors.WaitCursor
                ' Fills the current row's parameter from the location picked on the map.
                convert_geodata_to_classes(1, DGV_Single, Nothing, PID)
                Cursor.Current = Cursors.Default

            Else
                ' -1000 means no point was picked; ToolStripButton19 sets this before adding a
                ' record.
                If selected_lat = -1000 Then Exit Sub
                counter = -1
                Do
                    counter = counter + 1
                    If DGV_Single.Rows(counter).Cells("PID").Value = 2 Then DGV_Single.Rows(counter).Cells("Value").Value = selected_lat
                    If DGV_Single.Rows(counter).Cells("PID").Value = 3 Then DGV_Single.Rows(counter).Cells("Value").Value = selected_long
                    If counter = DGV_Single.Rows.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If
            Exit Sub
        End If
        If url_end = "spg" Then
            e.Cancel = True
            Try
                Dim f As New FEAST.frmListDialog
                f.Label2.Text = "3"
                f.Label1.Text = "Please select the species group:"
                f.Text = "Species group"
                f.ListBox1.Sorted = True
                Dim rowindex As Object, currentval As Object, SGID As Object
                rowindex = DGV_Single.CurrentCell.RowIndex
                currentval = DGV_Single.Rows(rowindex).Cells("Value").Value
                'get the species group ID for the currently assigned value (if any) and display the rest of the group in the list
                SGID = get_species_group_ID_from_name(currentval)
                FEAST_species_nonparent_groups_listbox(f.ListBox1, SGID)
                f.ShowDialog()
                ' -1 means the list was closed without a choice, so the cell keeps its value.
                If species_group_selected <> -1 Then
                    DGV_Single.Rows(rowindex).Cells("Value").Value = get_species_group_info(species_group_selected, 1)
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            If url_end = "dbs" Then
                e.Cancel = True
                Try
                    ' Mode 2 opens the add form as a search; the results come back in
                    ' BioMonDataSearchStore.
                    BioMonDataSearchFlag = 2
                    Dim f As New FEAST.frmDataAdd
                    f.Location = Me.Location
                    f.ShowDialog()
                    ' An empty store means the search returned nothing, and the grid is left as it
                    ' was.
                    If BioMonDataSearchStore.Count <> 0 Then
                        transpose_BioMonDataSearchStore()
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each data item whose Tools entry is 'DB search', copies the search result stored under
    ''' that item name into the grid row with the same Item text. Items with no such row are
    ''' skipped.
    ''' </summary>
    Private Sub transpose_BioMonDataSearchStore()
        Dim sqlstring As String, efadb As DAO.Database
        Dim dbEngine2 As DAO.DBEngine
        dbEngine2 = New DAO.DBEngine
        efadb = dbEngine2.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=database_password")
        sqlstring = "SELECT * from [A10_BioMon_Data_Items] where [Tools] = 'DB search'"
        Dim rs As DAO.Recordset
        rs = efadb.OpenRecordset(sqlstring)
        ' MoveLast runs without an EOF check, so at least one 'DB search' item must exist.
        rs.MoveLast()
        Dim uplimit As Object
        uplimit = rs.RecordCount
        rs.MoveFirst()
        Dim counterSOE As Object
        counterSOE = 0
        Do
            counterSOE = counterSOE + 1
            Dim BMDI As Object
            BMDI = rs.Fields("Data Item Name").Value
            Dim counterDGV As Object
            counterDGV = -1
            Do
                counterDGV = counterDGV + 1
                Dim pitemname As Object
                pitemname = DGV_Single.Rows(counterDGV).Cells("Item").Value
                If BMDI = pitemname Then
                    DGV_Single.Rows(counterDGV).Cells("Value").Value = BioMonDataSearchStore(BMDI)
                    Exit Do
                End If
                If counterDGV = DGV_Single.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            If counterSOE = uplimit Then
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        efadb.Close()
        efadb = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears any earlier map pick so the new record does not inherit it. Then opens the add form
    ''' in mode 1 and reloads the record held in current_BID.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        Try
            selected_lat = -1000
            selected_long = -1000
            BioMonDataSearchFlag = 1
            Dim f As FEAST.frmDataAdd
            f = New FEAST.frmDataAdd
            f.Location = Me.Location
            f.ShowDialog()
            load_biomon_data()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolStripButton18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' Commits the cell being edited; otherwise its last typed value would be missing from the
        ' save.
        DGV_Single.EndEdit()
        If DataEditFlag = 1 Then
            ' The table is saved first. Copying to features afterwards reads the grid, not the
            ' table.
            save_whole_farm_parameters()
            Dim response As Object
            response = MsgBox("Do you want to update/amend the data for these parameters in all existing features?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Update existing features")
            If response = vbYes Then
                update_whole_farm_data()
            End If

        Else
            Dim data_edit_check As Object
            data_edit_check = biomon_data_edit_check()
            If data_edit_check = True Then
                save_biomon_record()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the record may be saved. A missing species group prompts the user:
    ''' Cancel stops the save, Yes writes 'Other' into the grid, and No carries on without one. When
    ''' a group is present, the SGID row is filled from its name. Latitude, Longitude and Year must
    ''' be numeric when filled.
    ''' </summary>
    Private Function biomon_data_edit_check() As Object
        'minimal data check:
        'check whether any species group has been selected
        Dim returnvariable As Object = False, counter As Object, item As Object, SG As Object
        SG = Nothing
        Dim SG_row As Object = 0
        counter = -1
        Do
            counter = counter + 1
            item = DGV_Single.Rows(counter).Cells("Item").Value
            If IsNothing(DGV_Single.Rows(counter).Cells("Value").Value) = False Then
                If item = "Species group" Then
                    SG = DGV_Single.Rows(counter).Cells("Value").Value
                    SG_row = counter
                    GoTo skip1
                End If
            End If
            If counter = DGV_Single.Rows.Count - 1 Then
                GoTo skip1
            End If
        Loop
skip1:
        If IsDBNull(SG) = True Then
            SG = Nothing
        End If
        If IsNothing(SG) = True Then
            Dim msgboxresult As Object
            msgboxresult = MsgBox("No species group has been selected for this record. Do you want to set to 'Other'?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Missing species group")
            ' Cancel returns False, so nothing is saved.
            If msgboxresult = vbCancel Then GoTo skip2
            If msgboxresult = vbYes Then
                DGV_Single.Rows(SG_row).Cells("Value").Value = "Other"
            End If
        End If
        If IsNothing(SG) = False Then
            counter = -1
            Do
                counter = counter + 1
                item = DGV_Single.Rows(counter).Cells("Item").Value
                If item = "SGID" Then
                    DGV_Single.Rows(counter).Cells("Value").Value = get_species_group_ID_from_name(SG)
                    Exit Do
                End If
                If counter = DGV_Single.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If
        'semi-related difference check
        counter = -1
        Do
            counter = counter + 1
            item = DGV_Single.Rows(counter).Cells("Item").Value
            If IsNothing(DGV_Single.Rows(counter).Cells("Value").Value) = False Then
                If item = "Latitude" Or item = "Longitude" Or item = "Year" Then
                    If IsNumeric(DGV_Single.Rows(counter).Cells("Value").Value) = False Then
                        ' One non-numeric value blocks the whole save.
                        MsgBox("The " & item & " data is not a number. Please review the data. Your data has not been saved.", MsgBoxStyle.Critical, "Invalid data")
                        GoTo skip2
                    End If
                End If
            End If
            If counter = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop


        returnvariable = True
skip2:
        Return returnvariable
    End Function
    ''' <summary>
    ''' Writes every row except BID back to the field named by its Item, so the grid and
    ''' [BioMonData] must share names. BID is the key and is left as stored.
    ''' </summary>
    Private Sub save_biomon_record()

        Dim sqlstring As String
        Dim currentdb As DAO.Database
        Dim dbEngine1 As DAO.DBEngine
        dbEngine1 = New DAO.DBEngine
        currentdb = dbEngine1.OpenDatabase(current_BMDB)
        sqlstring = "SELECT * from [BioMonData] where [BID] = " & current_BID
        Dim rs As DAO.Recordset
        rs = currentdb.OpenRecordset(sqlstring)
        rs.Edit()
        Dim counterDGV As Object, item_name As Object
        counterDGV = -1
        Do
            counterDGV = counterDGV + 1
            item_name = DGV_Single.Rows(counterDGV).Cells("Item").Value
            If item_name <> "BID" Then rs.Fields(item_name).Value = DGV_Single.Rows(counterDGV).Cells("Value").Value
            If counterDGV = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        rs.Update()
        rs.Close()
        currentdb.Close()
        rs = Nothing
        currentdb = Nothing

    End Sub

    ''' <summary>
    ''' Delete clears the current cell's value.
    ''' </summary>
    Private Sub DGV_Single_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_Single.KeyDown
        Dim columnindex As Object, rowindex As Object, cell_value As Object, PID As Object

        columnindex = DGV_Single.CurrentCell.ColumnIndex
        rowindex = DGV_Single.CurrentCell.RowIndex
        cell_value = DGV_Single.Rows(rowindex).Cells(columnindex).Value
        PID = CInt(DGV_Single.Rows(rowindex).Cells(0).Value)
        If e.KeyCode = Keys.Delete Then
            If IsNothing(cell_value) = False Then
                DGV_Single.Rows(rowindex).Cells(columnindex).Value = Nothing
            End If
        End If
    End Sub


#End Region


    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub
End Class
