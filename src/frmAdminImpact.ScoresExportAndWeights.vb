' Exports the chosen impact and factor's parameter weights and class scores to an Excel workbook,
' adds class columns to the score grid for a variant parameter, and saves the grid data to the
' Access database through DAO. excel_export steps the feature combo through every index, refills
' the parameter and class score grids through get_RF_parameters and load_RF_Class_Scores, and
' writes one sheet per feature that has parameters. A second pass over the features builds a
' linked contents sheet. The selected feature, impact and factor, the two grids, the efadb path
' and skipflag are state shared by all these routines. Saving writes the feature-impact-factor
' link row first and then replaces the parameter weights.
Imports ADODB
Imports System.Data
Imports DAO
Imports System.Data.OleDb
Imports MapWinGIS
Imports Microsoft.Office.Interop

Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    'listbox1 = factor
    'toolstripcombobox1= feature
    'toolstripcombobox2 = impact
    'toolstripcombobox5 = parameter

    Private Sub excel_export(ByVal tp)

        Cursor.Current = Cursors.WaitCursor

        Dim watch As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()


        ' With nothing selected the cast yields Nothing and reading ItemData throws, so a feature,
        ' an impact and a factor must all be selected before export.
        Dim FID As Integer = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
        Dim IID As Integer = CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData
        Dim FACTORID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        ' If no I10 row links this impact and factor, the export ends here before Excel is started
        ' or any file is written.
        Dim flag = are_impact_and_factor_linked(IID, FACTORID)
        If flag = False Then Exit Sub

        'get impact and factor name
        Dim impactname = ToolStripComboBox2.SelectedItem.ToString
        Dim factorname = ListBox1.SelectedItem.ToString
        ' For impact "Flood" and factor "Depth" this gives
        ' Desktop\TeltaFen_Excel_Exports\Flood-Depth.xlsx.
        Dim fn As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\TeltaFen_Excel_Exports\" & impactname & "-" & factorname & ".xlsx"

        'open excel
        Dim appexcel As Excel.Application
        Dim appworkbook As Excel.Workbook
        Dim appworksheet As Excel.Worksheet

        ' Excel is started late-bound and always quit in the Finally block after saving.
        appexcel = CreateObject("Excel.Application")
        appworkbook = appexcel.Workbooks.Add

        appworksheet = appworkbook.Worksheets.Item(1)

        Dim j = -1

        Dim TOC As String
        TOC = "Contents"
        Dim rp As Integer = 0
        Dim f As Integer = 0

        rp = rp + 1
        ' The workbook's last sheet is renamed Contents and row 1 gets the title; worksheet 1 is
        ' reopened later to add the links.
        appexcel.Sheets(appexcel.Sheets.Count).name = TOC
        appworksheet.Cells(rp, 1) = "Parameters and factor scores: " & impactname & "-" & factorname

        ' j starts at -1, so the first pass uses index 0 and the loop ends after the last feature;
        ' an empty feature combo makes the first index assignment fail.
        Do
            j = j + 1
            rp = rp + 1

            skipflag = 1
            ToolStripComboBox1.SelectedIndex = j
            skipflag = 0

            ' The IDs are read again because the selection now points at feature j; only FID
            ' changes, while the impact and factor stay fixed.
            FID = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
            IID = CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData
            FACTORID = CType(ListBox1.SelectedItem, clsItemData).ItemData

            ' Both grids are reset before get_RF_parameters fills ParameterWeightGrid, and the row
            ' count it leaves decides whether this feature gets a sheet.
            reset_ParameterWeightGrid()

            reset_ClassScoreGrid(FID, IID, FACTORID, Nothing)

            get_RF_parameters(FID, IID, FACTORID)

            ' A feature with no parameter rows gets no sheet, and the second pass applies the same
            ' test so it gets no contents entry either.
            If ParameterWeightGrid.Rows.Count > 0 Then

                FID = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData

                Dim fc

                fc = ToolStripComboBox1.SelectedItem.ToString


                appworkbook.Sheets.Add(After:=appexcel.Sheets(appexcel.Sheets.Count))

                ' Slashes become hyphens, and a name longer than Excel's 31-character sheet limit
                ' is cut to its first 25 characters, so a 40-character name becomes 25 characters
                ' while a 31-character name is kept whole.
                fc = Replace(fc, "/", "-")
                If fc.length > 31 Then fc = fc.substring(0, 25)

                appexcel.Sheets(appexcel.Sheets.Count).name = fc
                ' The sheet is looked up by the name just given to it, so all writes that follow
                ' go to the new sheet.
                appworksheet = appworkbook.Worksheets.Item(fc)
                appworksheet.Activate()

                ' Row numbering restarts on each feature sheet.
                rp = 0


                Dim x As Integer = -1

                'add parameter
                Do
                    x = x + 1
                    ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(x).Cells("PID")
                    rp = rp + 1
                    appworksheet.Cells(rp, 1) = "Parameter: " & ParameterWeightGrid.Rows(x).Cells("Pname").Value

                    'add class score grid  
                    Dim pID = ParameterWeightGrid.Rows(x).Cells("PID").Value
                    ' The class score grid is rebuilt for each parameter so that each table holds
                    ' only that parameter's scores.
                    reset_ClassScoreGrid(FID, IID, FACTORID, pID)
                    load_RF_Class_Scores(FID, IID, FACTORID, pID)

                    If ClassScoreGrid.Rows.Count > 0 Then

                        rp = rp + 1
                        ' ToolStripLabel2 holds the variant parameter name that ToolStripButton27
                        ' sets.
                        appworksheet.Cells(rp, 1) = "Variant: " & ToolStripLabel2.Text
                        rp = rp + 1

                        'add headers
                        f = 0
                        ' Headers are copied from grid column 1 up to the last column, so grid
                        ' column 0 is skipped and grid column f lands in Excel column f; a
                        ' 5-column grid fills Excel columns 1 to 4.
                        Do
                            f = f + 1
                            appworksheet.Cells(rp, f) = ClassScoreGrid.Columns.Item(f).HeaderText

                            If f = ClassScoreGrid.Columns.Count - 1 Then Exit Do
                        Loop


                        'add data
                        Dim n As Integer = -1
                        ' Each grid row becomes one Excel row, using the same column span as the
                        ' headers.
                        Do
                            n = n + 1
                            rp = rp + 1
                            f = 0
                            Do
                                f = f + 1
                                appworksheet.Cells(rp, f) = ClassScoreGrid.Rows(n).Cells.Item(f).value
                                If f = ClassScoreGrid.Columns.Count - 1 Then Exit Do
                            Loop

                            If n = ClassScoreGrid.Rows.Count - 1 Then Exit Do
                        Loop

                        ' A blank row separates each parameter's table from the next.
                        rp = rp + 1
                    End If

                    If x = ParameterWeightGrid.Rows.Count - 1 Then Exit Do
                Loop

                appworksheet.Cells.Select()
                appworksheet.Cells.EntireColumn.AutoFit()
                appexcel.Range("A1").Select()
            End If

            If j = ToolStripComboBox1.Items.Count - 1 Then Exit Do
        Loop

        ' Second pass: the contents sheet is worksheet 1.
        appworksheet = appworkbook.Worksheets.Item(1)
        appworksheet.Activate()

        ' Starting from 2 makes the first link land on row 3, which leaves row 2 empty under the
        ' title.
        rp = 2
        j = -1
        Do
            j = j + 1

            ToolStripComboBox1.SelectedIndex = j

            FID = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
            IID = CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData
            FACTORID = CType(ListBox1.SelectedItem, clsItemData).ItemData

            reset_ParameterWeightGrid()
            reset_ClassScoreGrid(FID, IID, FACTORID, Nothing)
            get_RF_parameters(FID, IID, FACTORID)

            If ParameterWeightGrid.Rows.Count > 0 Then

                rp = rp + 1
                Dim fc
                fc = ToolStripComboBox1.SelectedItem.ToString

                ' This repeats the sheet-name transform, so the link text and its target match the
                ' name the sheet was given.
                fc = Replace(fc, "/", "-")
                If fc.length > 31 Then fc = fc.substring(0, 25)
                appworksheet.Cells(rp, 1) = fc
                appexcel.Range("A" & rp).Select()
                Dim ps2 As Object
                ps2 = fc

                With appworksheet

                    ' The empty Address and the SubAddress of 'SheetName'!A1 make a link inside
                    ' the workbook; the single quotes let names with spaces resolve.
                    .Hyperlinks.Add(
                            Anchor:=.Range("A" & rp),
                            Address:="",
                            SubAddress:="'" & fc & "'!A1",
                            ScreenTip:="",
                            TextToDisplay:=ps2)
                End With
            End If

            If j = ToolStripComboBox1.Items.Count - 1 Then Exit Do
        Loop

        ' Turning off alerts lets SaveAs overwrite an existing file without a prompt.
        appexcel.DisplayAlerts = False
        Try
            appworksheet.SaveAs(fn)
        Finally
            ' Quit runs even if SaveAs throws, and the exception still reaches the caller.
            appexcel.Quit()
        End Try


        ' When tp is 1 the routine ends here without restoring the cursor or opening the file; any
        ' other value opens the saved workbook.
        If tp = 1 Then Exit Sub

        Cursor.Current = Cursors.Default

        Dim proc As System.Diagnostics.Process
        proc = New System.Diagnostics.Process

        Dim startInfo As New System.Diagnostics.ProcessStartInfo(fn)

        ' Shell execute opens the .xlsx with whatever program is registered for it.
        startInfo.UseShellExecute = True
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        proc.StartInfo = startInfo
        proc.Start()

    End Sub

    ''' <summary>
    ''' Returns True when at least one I10 row matches the impact and factor, whatever its FID is.
    ''' </summary>
    Private Function are_impact_and_factor_linked(IID, FactorID) As Boolean
        are_impact_and_factor_linked = False
        Dim M01Sql As String
        Dim dbM01 As DAO.Database
        Dim workspace As DAO.DBEngine
        Dim recordset As DAO.Recordset
        workspace = New DAO.DBEngine
        dbM01 = workspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The IDs are concatenated into the SQL as bare numbers.
        M01Sql = "SELECT * from [I10 Feature-Impact-Factor] where [IID] = " & IID & " and [Factor ID] = " & FactorID
        recordset = dbM01.OpenRecordset(M01Sql)
        If recordset.EOF = False Then
            are_impact_and_factor_linked = True
            recordset.Close()
        End If
        recordset = Nothing
        dbM01.Close()
        dbM01 = Nothing
    End Function

    ''' <summary>
    ''' The Score column acts as the guard: it is removed once, and then one column per class of the
    ''' selected parameter is added.
    ''' </summary>
    Private Sub ToolStripButton27_Click(sender As Object, e As EventArgs) Handles ToolStripButton27.Click

        'add the factor scores for this parameter
        ' A grid already showing a variant has no Score column; No variant comes first.
        If Not ClassScoreGrid.Columns.Contains("Score") Then Exit Sub
        ClassScoreGrid.Columns.Remove("Score")

        Dim PID = CInt(CType(ToolStripComboBox5.SelectedItem, clsItemData).ItemData)
        ToolStripLabel2.Text = get_parameter_name_fromID(PID)

        Dim M01Sql As String
        Dim dbM01 As DAO.Database
        Dim workspace As DAO.DBEngine
        Dim recordset As DAO.Recordset
        workspace = New DAO.DBEngine
        dbM01 = workspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        M01Sql = "SELECT * from [P02 Parameter classes] where [PID] = " & PID
        recordset = dbM01.OpenRecordset(M01Sql)

        ' MoveLast makes RecordCount report the full count; the loop needs at least one class row.
        recordset.MoveLast()
        Dim nr = recordset.RecordCount
        recordset.MoveFirst()

        Dim i = 0
        Do
            i = i + 1
            ' Each class column is named by its CID and headed with its class name.
            ClassScoreGrid.Columns.Add(recordset.Fields("CID").Value, recordset.Fields("Class name").Value)

            ' Stopping after nr columns keeps MoveNext from going past the last record.
            If i = nr Then Exit Do
            recordset.MoveNext()
        Loop

        recordset.Close()
        recordset = Nothing
        dbM01.Close()
        dbM01 = Nothing
    End Sub

    Private Sub ToolStripButton24_Click(sender As Object, e As EventArgs) Handles ToolStripButton24.Click
        ' The link row is saved before the weights, which are keyed by the same FID, IID and
        ' Factor ID.
        save_feature_impact_factor_data()
        save_impact_data_RFA()
    End Sub

    Private Sub save_feature_impact_factor_data()
        Dim FID As Integer = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
        Dim IID As Integer = CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData
        Dim FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        Dim M01Sql As String
        Dim dbM01 As DAO.Database
        Dim workspace As DAO.DBEngine
        Dim recordset As DAO.Recordset

        ' Comparing an Integer with Nothing tests for 0, so an impact ID of 0 saves nothing.
        If IID = Nothing Then Exit Sub
        workspace = New DAO.DBEngine
        dbM01 = workspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        M01Sql = "SELECT * from [I10 Feature-Impact-Factor] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        recordset = dbM01.OpenRecordset(M01Sql)
        ' Edits the existing link row or adds one, and the same fields are set in both cases.
        If recordset.EOF = False Then
            recordset.Edit()
        Else
            recordset.AddNew()
        End If
        recordset.Fields("FID").Value = FID
        recordset.Fields("IID").Value = IID
        recordset.Fields("Factor ID").Value = CInt(FactorID)
        recordset.Update()

        recordset.Close()
        recordset = Nothing
        dbM01.Close()
        dbM01 = Nothing

    End Sub

    Private Sub save_impact_data_RFA()

        'get impact
        Dim FID As Integer = CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData
        Dim IID As Integer = CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData
        Dim FactorID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        Dim M01Sql As String
        Dim dbM01 As DAO.Database
        Dim workspace As DAO.DBEngine
        Dim recordset As DAO.Recordset


        If IID = Nothing Then Exit Sub
        workspace = New DAO.DBEngine
        dbM01 = workspace.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        M01Sql = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        recordset = dbM01.OpenRecordset(M01Sql)

        'if records exist, delete them
        If recordset.EOF = False Then
            recordset.MoveLast()
            Dim nr = recordset.RecordCount
            recordset.MoveFirst()

            For i = 1 To nr
                recordset.Delete()
                recordset.MoveNext()
            Next

        End If

        ' An empty grid leaves no weight rows for this combination once the deletion has run.
        If ParameterWeightGrid.Rows.Count > 0 Then

            Dim j = -1
            Do
                j = j + 1
                recordset.AddNew()
                recordset.Fields("FID").Value = FID
                recordset.Fields("IID").Value = IID
                recordset.Fields("Factor ID").Value = CInt(FactorID)

                recordset.Fields("PID").Value = CInt(ParameterWeightGrid.Rows(j).Cells("PID").Value)
                ' A blank or non-numeric Weight cell makes CDbl throw partway through, after the
                ' earlier rows have already been written.
                recordset.Fields("Weight").Value = CDbl(ParameterWeightGrid.Rows(j).Cells("Weight").Value)
                recordset.Update()

                If j = ParameterWeightGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If


        recordset.Close()
        recordset = Nothing
        dbM01.Close()
        dbM01 = Nothing

    End Sub


End Class
