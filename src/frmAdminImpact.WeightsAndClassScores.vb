Imports System.IO
Imports DAO
Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        Dim Z As String
        Dim oDB As Database
        Dim counter As Object
        Dim numrecs As Object
        Dim z1 As Object
        Dim FID As Object
        Dim IID As Object
        '   This deletes parameter weights and impact class score values from the database
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)

        Dim FactorID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData

        ' Nothing compares equal to zero here, so an impact ID of 0 deletes nothing.
        If IID = Nothing Then
        Else
            z1 = MsgBox("Are you sure you want to delete " & ListBox1.SelectedItem.ToString & " from " & ToolStripComboBox2.SelectedItem.ToString & " for " & ToolStripComboBox1.SelectedItem.ToString & "?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Critical, "Delete")
            If z1 = vbNo Or z1 = vbCancel Then Exit Sub
            Dim oDBEngine As New DBEngine
            ' Opened shared (not exclusive) and writable, since records are deleted.
            oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

            '   This is the parameter class score table: IID, FactorID, ParamID, ClassID.  Parameter PCI, ICI etc is not stored here
            Z = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            Dim oRec As Recordset
            oRec = oDB.OpenRecordset(Z)
            If Not oRec.EOF Then
                oRec.MoveLast()
                ' DAO's RecordCount counts only the records visited so far, so MoveLast is needed
                ' first to get the full count before going back to the first record.
                numrecs = oRec.RecordCount
                oRec.MoveFirst()
                counter = 0
                Do
                    counter = counter + 1
                    oRec.Delete()
                    ' Exit after the last delete and before MoveNext, so the loop does not step
                    ' past the final record. Example: 3 matches give 3 deletes and 2 moves.
                    If counter = numrecs Then Exit Do
                    oRec.MoveNext()
                Loop
            End If
            oRec.Close()

            ' Class scores for all parameters of this feature, impact and factor are removed, not
            ' just the selected parameter's.
            Z = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            oRec = oDB.OpenRecordset(Z)
            If Not oRec.EOF Then
                oRec.MoveLast()
                numrecs = oRec.RecordCount
                oRec.MoveFirst()
                counter = 0
                Do
                    counter = counter + 1
                    oRec.Delete()
                    If counter = numrecs Then Exit Do
                    oRec.MoveNext()
                Loop
            End If
            oRec.Close()
            Z = "SELECT * from [I10 Feature-Impact-Factor] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            oRec = oDB.OpenRecordset(Z)
            If Not oRec.EOF Then
                ' Only the first matching link row is deleted.
                oRec.Delete()
            End If
            oRec.Close()
            oRec = Nothing
            oDB.Close()
            oDB = Nothing
        End If
    End Sub

    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click

        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim FactorID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData

        ' Only the IDs are kept, not the values. Paste reads the database at paste time, so edits
        ' or deletes to the source after copying change what is pasted.
        copied_FID = FID
        copied_IID = IID
        copied_FactorID = FactorID
    End Sub

    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
        Dim iIndex As Object
        Dim lk As Object

        If copied_FID = Nothing Then
            Exit Sub
        End If

        If copied_IID = Nothing Then
            Exit Sub
        End If

        If copied_FactorID = Nothing Then
            Exit Sub
        End If

        Call reset_ParameterWeightGrid()
        Call reset_ClassScoreGrid(copied_FID, copied_IID, copied_FactorID, Nothing)

        Call get_RF_parameters(copied_FID, copied_IID, copied_FactorID)

        lk = MsgBox("Paste class values as well?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Class values")
        If lk = vbYes Then
            '   Added parameter names but omitted their IDs in the weighting so 
            '   need to iterate here to find the parameter ID for the selected
            '   parameter name
            For iIndex = 0 To ParameterWeightGrid.Rows.Count - 1
                '   Select parameter from name and call class variables
                ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(iIndex).Cells("PID")
                Dim PID = ParameterWeightGrid.Rows(iIndex).Cells("PID").Value

                Call reset_ClassScoreGrid(copied_FID, copied_IID, copied_FactorID, PID)
                Call load_RF_Class_Scores(copied_FID, copied_IID, copied_FactorID, PID)

                ' The save handler reads the PID from the current row, set a few lines above, and
                ' the feature, impact and factor from the current selections. So the copied scores
                ' are written under the target selection, not back onto the copied source.
                Call ToolStripButton21_Click(sender, New System.EventArgs())

                If iIndex = ParameterWeightGrid.Rows.Count - 1 Then Exit For
            Next
        End If

    End Sub

    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        Dim FactorID As Object
        Dim FID As Object
        Dim IID As Object
        '   A parameter has been selected and we will save its class scores
        '   New update to allow editing by deleting the current class scores
        '   for this parameter first and then saving a new set of class scores
        ClassScoreGrid.EndEdit()

        Dim PID As Object
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData
        Dim mI As Object = ParameterWeightGrid.CurrentCell.RowIndex
        PID = ParameterWeightGrid.Rows(mI).Cells("PID").Value

        Call save_RF_Class_Scores(FID, IID, FactorID, PID)

    End Sub

    Private Sub save_RF_Class_Scores(ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object, ByVal PID As Object)
        Dim Z As String
        Dim oDB As Database
        Dim oDBEngine As New DBEngine
        Dim counter As Object
        Dim numrecs As Object
        Dim iIndex As Object
        Dim mColname As Object
        Dim VPID As Object

        oDB = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        '   This is the class score table: FID, IID, FactorID, ParamID, ClassID and Score.  Parameter PCI, ICI etc is not stored here
        Z = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID
        Dim oRec As Recordset
        oDBEngine.BeginTrans()
        Try
        oRec = oDB.OpenRecordset(Z)
        ' Every stored score for this parameter is deleted before the grid is written back, so the
        ' grid replaces the whole set. An empty grid leaves the parameter with no scores.
        If Not oRec.EOF Then
            oRec.MoveLast()
            numrecs = oRec.RecordCount
            oRec.MoveFirst()
            For counter = 1 To numrecs
                oRec.Delete()
                oRec.MoveNext()
            Next
        End If
        '   Check whether existing scores have been deleted first
        If ClassScoreGrid.Rows.Count = Nothing Then
        Else
            '   Save class values.  Here we save scores but there are several global
            '   variables that can be scored together e.g. PCI, ICI, magnitude etc
            '   We need to look at each ColumnHeaderText - if it starts with an I
            '   then we need to get the associated variable ID and save that too.
            If ClassScoreGrid.Columns.Count > 3 Then
                ' Columns from index 2 onward must have integer names, because each name is stored
                ' as vCID and CInt fails on anything else. Example: 4 class rows and columns "12"
                ' and "13" add 8 records, with vCID 12 or 13.
                For iIndex = 2 To ClassScoreGrid.Columns.Count - 1
                    mColname = CInt(ClassScoreGrid.Columns.Item(iIndex).Name)
                    VPID = get_PID(mColname)
                    For counter = 0 To ClassScoreGrid.Rows.Count - 1
                        oRec.AddNew()
                        oRec.Fields("FID").Value = CInt(FID)
                        oRec.Fields("IID").Value = CInt(IID)
                        oRec.Fields("Factor ID").Value = CInt(FactorID)
                        oRec.Fields("PID").Value = CInt(PID)
                        oRec.Fields("CID").Value = CInt(ClassScoreGrid.Rows.Item(counter).Cells("CID").Value)
                        oRec.Fields("vPID").Value = CInt(VPID)
                        oRec.Fields("vCID").Value = CInt(mColname)
                        oRec.Fields("Score").Value = CDbl(ClassScoreGrid.Rows.Item(counter).Cells(iIndex).Value)
                        oRec.Update()
                        If counter = ClassScoreGrid.Rows.Count - 1 Then Exit For
                    Next

                    If iIndex = ClassScoreGrid.Columns.Count - 1 Then Exit For
                Next
            Else
                For counter = 0 To ClassScoreGrid.Rows.Count - 1
                    oRec.AddNew()
                    oRec.Fields("FID").Value = CInt(FID)
                    oRec.Fields("IID").Value = CInt(IID)
                    oRec.Fields("Factor ID").Value = CInt(FactorID)
                    oRec.Fields("PID").Value = CInt(PID)
                    oRec.Fields("CID").Value = CInt(ClassScoreGrid.Rows.Item(counter).Cells("CID").Value)
                    oRec.Fields("Score").Value = CDbl(ClassScoreGrid.Rows.Item(counter).Cells("Score").Value)
                    oRec.Update()
                    If counter = ClassScoreGrid.Rows.Count - 1 Then Exit For
                Next
            End If
        End If
        oDBEngine.CommitTrans()
        Catch
            oDBEngine.Rollback()
            oDB.Close()
            Throw
        End Try
        oRec.Close()
        oRec = Nothing
        oDB.Close()
        oDB = Nothing
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        Dim FactorID As Object
        Dim FID As Object
        Dim IID As Object
        '   A parameter has been selected and we will copy its class scores
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData
        copied_FID = FID
        copied_IID = IID
        copied_FactorID = FactorID
        Dim mI As Object = ParameterWeightGrid.CurrentCell.RowIndex
        copied_PID = ParameterWeightGrid.Rows(mI).Cells("PID").Value

    End Sub

    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        Dim FactorID As Object
        Dim FID As Object
        Dim IID As Object
        '   Paste a copy of class scores for another parameter
        Dim iIndex
        Dim PID As Object
        FID = copied_FID
        IID = copied_IID
        FactorID = copied_FactorID

        If FID = Nothing Then
            Exit Sub
        End If

        If IID = Nothing Then
            Exit Sub
        End If

        If FactorID = Nothing Then
            Exit Sub
        End If
        iIndex = ParameterWeightGrid.CurrentCell.RowIndex
        ' The PID comes from the current row of the target grid, not from copied_PID, so scores
        ' are taken from the copied feature, impact and factor for whichever parameter is selected
        ' now.
        PID = ParameterWeightGrid.Rows(iIndex).Cells("PID").Value
        '   Prevent overwriting the existing scores for this parameter
        Call reset_ClassScoreGrid(copied_FID, copied_IID, copied_FactorID, PID)
        Call load_RF_Class_Scores(copied_FID, copied_IID, copied_FactorID, PID)

    End Sub

    Private Sub ToolStripButton32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton32.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim FactorID As Object
        Dim FID As Object
        Dim IID As Object
        Dim FName As Object
        Dim IName As Object
        Dim FaName As Object
        '   This reports to an html file the class score tables for each parameter
        '   in the parameter weight grid.
        '   First, get the feature, impact and factor being reported on:
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        FName = ToolStripComboBox1.SelectedItem.ToString
        IName = ToolStripComboBox2.SelectedItem.ToString
        FaName = ListBox1.SelectedItem.ToString
        '   Setup report file
        Dim mFileName As String = "impact_factor_values.htm"
        ' A fixed file name, so each report overwrites the previous one.
        Dim xPath As String = LAD_path & "\" & mFileName
        Dim j As Object
        ' The Using block closes and flushes the file before it is opened, so the viewer reads a
        ' complete page.
        Using sw As StreamWriter = New StreamWriter(xPath)
            Call General_header(sw, "report")
            sw.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            sw.WriteLine("<h1>Parameters and factor scores</h1>")
            sw.WriteLine("<h2>Feature: " & FName & "<br>")
            sw.WriteLine("<h2>Impact: " & IName & "<br>")
            sw.WriteLine("<h2>Factor: " & FaName & "</h2>")
            For j = 0 To ParameterWeightGrid.Rows.Count - 1 Step 1
                ParameterWeightGrid.Rows(j).Selected = True
                sw.WriteLine("<h3>Parameter: " & ParameterWeightGrid.Rows.Item(j).Cells("Pname").Value & "</h3>")
                Dim PID As Object = ParameterWeightGrid.Rows.Item(j).Cells("PID").Value
                '   Display the class score table
                Call reset_ClassScoreGrid(FID, IID, FactorID, PID)
                Call load_RF_Class_Scores(FID, IID, FactorID, PID)
                sw.WriteLine("<p>Variant: " & ToolStripLabel2.Text & "</p>")
                Call html_grid(sw, ClassScoreGrid)
                If j = ParameterWeightGrid.Rows.Count - 1 Then Exit For
            Next
            sw.WriteLine("</div>")
            Call Endrep(sw)
        End Using
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Dim myProcess As Process = New Process()
        Dim myProcessStartInfo As New ProcessStartInfo(xPath)
        ' Shell execute opens the .htm file with its default program.
        myProcessStartInfo.UseShellExecute = True
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = myProcessStartInfo
        myProcess.Start()

    End Sub


    ''' <summary>
    ''' Empties the parameter weights grid and gives it its columns: the parameter's PID, its name
    ''' and its weight. Only the weight is edited in the grid.
    ''' </summary>
    Private Sub reset_ParameterWeightGrid()
        ParameterWeightGrid.Rows.Clear()
        ParameterWeightGrid.Columns.Clear()
        ParameterWeightGrid.Columns.Add("PID", "PID")
        ParameterWeightGrid.Columns.Add("Pname", "Parameter")
        ParameterWeightGrid.Columns.Add("Weight", "Weight")
        ParameterWeightGrid.Columns("PID").ReadOnly = True
        ParameterWeightGrid.Columns("Pname").ReadOnly = True
    End Sub

    ''' <summary>
    ''' Lists in ParameterWeightGrid the parameters and weights stored in [I07] for the feature,
    ''' impact and factor. Adding the first row makes it current, which shows its class scores.
    ''' </summary>
    Private Sub get_RF_parameters(ByVal FID, ByVal IID, ByVal FactorID)
        Dim oDBEngine As New DBEngine
        Dim oDB As Database = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Dim qdf As QueryDef = oDB.CreateQueryDef("", "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = [pFID] and [IID] = [pIID] and [Factor ID] = [pFactorID]")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        qdf.Parameters("pFactorID").Value = FactorID
        Dim oRec As Recordset = qdf.OpenRecordset()
        Do While Not oRec.EOF
            ParameterWeightGrid.Rows.Add(oRec.Fields("PID").Value, get_parameter_name_fromID(oRec.Fields("PID").Value), oRec.Fields("Weight").Value)
            oRec.MoveNext()
        Loop
        oRec.Close()
        oRec = Nothing
        oDB.Close()
        oDB = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds ClassScoreGrid for parameter PID: the CID and name of each of its classes, and a
    ''' Score column. Where the scores stored for this feature, impact, factor and parameter vary
    ''' with a second (variant) parameter, there is one score column per class of that parameter
    ''' instead, named by its CID as ToolStripButton27 adds them, and the variant's name is shown
    ''' in ToolStripLabel2. With no PID the grid keeps only its columns.
    ''' </summary>
    Private Sub reset_ClassScoreGrid(ByVal FID, ByVal IID, ByVal FactorID, Optional ByVal PID = Nothing)
        ClassScoreGrid.Rows.Clear()
        ClassScoreGrid.Columns.Clear()
        ClassScoreGrid.Columns.Add("CID", "CID")
        ClassScoreGrid.Columns.Add("Cname", "Class")
        ClassScoreGrid.Columns("CID").ReadOnly = True
        ClassScoreGrid.Columns("Cname").ReadOnly = True
        ToolStripLabel2.Text = ""

        If IsNothing(PID) Then
            ClassScoreGrid.Columns.Add("Score", "Score")
            Exit Sub
        End If

        Dim oDBEngine As New DBEngine
        Dim oDB As Database = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Dim qdf As QueryDef = oDB.CreateQueryDef("", "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = [pFID] and [IID] = [pIID] and [Factor ID] = [pFactorID] and [PID] = [pPID] and [vPID] is not null")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        qdf.Parameters("pFactorID").Value = FactorID
        qdf.Parameters("pPID").Value = PID
        Dim oRec As Recordset = qdf.OpenRecordset()
        Dim vPID As Object = Nothing
        If Not oRec.EOF Then vPID = oRec.Fields("vPID").Value
        oRec.Close()

        If IsNothing(vPID) Then
            ClassScoreGrid.Columns.Add("Score", "Score")
        Else
            ToolStripLabel2.Text = get_parameter_name_fromID(vPID)
            qdf = oDB.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID]")
            qdf.Parameters("pPID").Value = vPID
            oRec = qdf.OpenRecordset()
            Do While Not oRec.EOF
                ClassScoreGrid.Columns.Add(oRec.Fields("CID").Value, oRec.Fields("Class name").Value)
                oRec.MoveNext()
            Loop
            oRec.Close()
        End If

        qdf = oDB.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID]")
        qdf.Parameters("pPID").Value = PID
        oRec = qdf.OpenRecordset()
        Do While Not oRec.EOF
            ClassScoreGrid.Rows.Add(oRec.Fields("CID").Value, oRec.Fields("Class name").Value)
            oRec.MoveNext()
        Loop
        oRec.Close()

        oRec = Nothing
        oDB.Close()
        oDB = Nothing
    End Sub

    ''' <summary>
    ''' Puts the scores stored in [I08] for parameter PID of the feature, impact and factor into the
    ''' rows reset_ClassScoreGrid made: under Score, or under the column of the score's variant
    ''' class. A class with no stored score is left blank.
    ''' </summary>
    Private Sub load_RF_Class_Scores(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID)
        Dim oDBEngine As New DBEngine
        Dim oDB As Database = oDBEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Dim qdf As QueryDef = oDB.CreateQueryDef("", "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = [pFID] and [IID] = [pIID] and [Factor ID] = [pFactorID] and [PID] = [pPID]")
        qdf.Parameters("pFID").Value = FID
        qdf.Parameters("pIID").Value = IID
        qdf.Parameters("pFactorID").Value = FactorID
        qdf.Parameters("pPID").Value = PID
        Dim oRec As Recordset = qdf.OpenRecordset()
        Dim mColname As Object
        Dim iIndex As Object
        Do While Not oRec.EOF
            If ClassScoreGrid.Columns.Contains("Score") Then
                mColname = "Score"
            Else
                mColname = CStr(oRec.Fields("vCID").Value & "")
            End If
            If ClassScoreGrid.Columns.Contains(mColname) Then
                For iIndex = 0 To ClassScoreGrid.Rows.Count - 1
                    If ClassScoreGrid.Rows(iIndex).Cells("CID").Value = oRec.Fields("CID").Value Then
                        ClassScoreGrid.Rows(iIndex).Cells(mColname).Value = oRec.Fields("Score").Value
                    End If
                Next
            End If
            oRec.MoveNext()
        Loop
        oRec.Close()
        oRec = Nothing
        oDB.Close()
        oDB = Nothing
    End Sub

    ''' <summary>
    ''' Shows the class scores of the parameter in the current row of ParameterWeightGrid, for the
    ''' feature, impact and factor selected.
    ''' </summary>
    Private Sub PWG_parameter_select()
        If skipflag = 1 Then Exit Sub
        If IsNothing(ParameterWeightGrid.CurrentCell) Then Exit Sub
        If Not ParameterWeightGrid.Columns.Contains("PID") Then Exit Sub
        If IsNothing(ToolStripComboBox1.SelectedItem) Or IsNothing(ToolStripComboBox2.SelectedItem) Or IsNothing(ListBox1.SelectedItem) Then Exit Sub
        Dim PID As Object = ParameterWeightGrid.Rows(ParameterWeightGrid.CurrentCell.RowIndex).Cells("PID").Value
        If IsNothing(PID) Then Exit Sub

        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim FactorID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData

        reset_ClassScoreGrid(FID, IID, FactorID, PID)
        load_RF_Class_Scores(FID, IID, FactorID, PID)
    End Sub

    Private Sub ParameterWeightGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParameterWeightGrid.CurrentCellChanged
        PWG_parameter_select()
    End Sub

    Private Sub ParameterWeightGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParameterWeightGrid.Click
        ' A click on the row already current shows its saved scores again, over any unsaved edits
        ' or pasted scores.
        PWG_parameter_select()
    End Sub

    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        '   Add the parameter chosen in ToolStripComboBox5 to the parameter weights, with a weight of
        '   1, and show its classes for scoring. Weights are stored by ToolStripButton24.
        If IsNothing(ToolStripComboBox5.SelectedItem) Then Exit Sub
        If ParameterWeightGrid.Columns.Count = 0 Then Exit Sub
        Dim PID As Object = CInt(CType(ToolStripComboBox5.SelectedItem, clsItemData).ItemData)
        Dim iIndex As Object
        For iIndex = 0 To ParameterWeightGrid.Rows.Count - 1
            If ParameterWeightGrid.Rows(iIndex).Cells("PID").Value = PID Then Exit Sub
        Next
        ParameterWeightGrid.Rows.Add(PID, ToolStripComboBox5.SelectedItem.ToString, 1)
        ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(ParameterWeightGrid.Rows.Count - 1).Cells("Weight")
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
        '   Take the current parameter off the parameter weights; ToolStripButton24 stores the change
        If IsNothing(ParameterWeightGrid.CurrentCell) Then Exit Sub
        ParameterWeightGrid.Rows.RemoveAt(ParameterWeightGrid.CurrentCell.RowIndex)
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        '   Drop the variant columns ToolStripButton27 added: the classes go back to a single Score
        '   column, which ToolStripButton21 then saves in place of the variant scores
        Do While ClassScoreGrid.Columns.Count > 2
            ClassScoreGrid.Columns.RemoveAt(ClassScoreGrid.Columns.Count - 1)
        Loop
        ClassScoreGrid.Columns.Add("Score", "Score")
        ToolStripLabel2.Text = ""
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        '   Parameters and factor scores of every feature to Excel, then open the workbook
        excel_export(0)
    End Sub

    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        '   The same export, saved only
        excel_export(1)
    End Sub

End Class
