' Exports the chosen feature-impact pair to an Excel workbook and provides buttons that fill the
' equation grid with template equations. The export writes a first sheet named Equation with the
' raw equation, the equation with handles replaced by factor names, and the factor table. It then
' adds one sheet per factor, named by its handle, holding either risk-factor parameter weights
' with class scores or metamodel lookup data. The export reuses the form's grids, so each factor's
' data is reloaded into them, and ListBox1's selection is moved, before that data is copied out.
' The template buttons renumber the handles F1 to Fn in row order and write a matching expression
' into TextBox5.
Imports Microsoft.Office.Interop

Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refuses to run unless the factor list is limited to the indicator's factors. The default
    ''' file name is built from both combo box texts with colons stripped, since a colon cannot
    ''' appear in a Windows file name.
    ''' </summary>
    Private Sub ToolStripButton41_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton41.Click
        Dim x, y, k, found, handle, factor, sel, curr
        Dim i, j As Integer
        Dim SaveFileDialog1 As SaveFileDialog
        Dim lpath As String
        Dim c

        If Me.ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = False Then
            MsgBox("Please limit the list to those factors relevant to the indicator", MsgBoxStyle.Critical, "Reporr issue")
            Exit Sub
        End If

        'save path
        c = ""
        c = Me.ToolStripComboBox2.SelectedItem.ToString & " - " & Me.ToolStripComboBox1.SelectedItem.ToString

        c = Replace(c, ":", "")

        SaveFileDialog1 = New SaveFileDialog
        SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
        SaveFileDialog1.Title = "Save Excel Workbook"
        If lastpath_xlsx = "" Then
            SaveFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Else
            SaveFileDialog1.InitialDirectory = lastpath_xlsx
        End If
        SaveFileDialog1.FileName = c

        ' Cancelling, or confirming with an empty name, jumps past the whole export, so Excel is
        ' never started.
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then GoTo skip

        If SaveFileDialog1.FileName <> "" Then
            lpath = SaveFileDialog1.FileName
        Else
            GoTo skip
        End If

        ' Stores the chosen folder in memory and in the registry so the next save dialog opens
        ' there.
        lastpath_xlsx = IO.Path.GetDirectoryName(lpath)
        SaveSetting(Application.ProductName, "Settings", "lastpath_xlsx", lastpath_xlsx)

        ' Excel is started before the Try block so that the Finally clause can always quit it and
        ' restore the cursor, even if writing fails.
        Dim app As Excel.Application = CreateObject("Excel.Application")
        Try
        Dim wb As Excel.Workbook = app.Workbooks.Add
        Dim ws As Excel.Worksheet = wb.Worksheets(1)
        ws.Name = "Equation"

        ' RowIndex is raised before each write, so the first line lands in row 1.
        Dim RowIndex As Object = 0

        Cursor.Current = Cursors.WaitCursor

        x = CInt(CType(Me.ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        y = CInt(CType(Me.ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        ' Selects the first factor when none is selected, so that k can be read from a selection.
        If ListBox1.SelectedIndex = -1 AndAlso ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
        k = CType(ListBox1.SelectedItem, clsItemData).ItemData

        ' The code below reads EquationGrid and TextBox5 as these calls leave them for the pair x,
        ' y.
        get_factor_details()
        setup_EquationGrid()

        get_equation(x, y)

        Dim equation_modf
        equation_modf = Me.TextBox5.Text
        Dim p As Object = 1
        curr = -1
        ' Each grid row adds a sheet at the end of the workbook, and p follows its index. Sheet 1
        ' is Equation, so with handles F1 and F2 the sheets become Equation, F1, F2. The same pass
        ' swaps each handle in the equation for its factor name.
        Do
            curr = curr + 1
            handle = Me.EquationGrid.Rows(curr).Cells("Handle").Value
            factor = Me.EquationGrid.Rows(curr).Cells("Factor").Value

            equation_modf = replace_handle(equation_modf, handle, factor)

            wb.Sheets.Add(After:=app.Sheets(app.Sheets.Count))
            p = p + 1
            ws = wb.Worksheets(p)
            ws.Activate()
            ws.Name = handle
            If curr = Me.EquationGrid.Rows.Count - 1 Then Exit Do
        Loop

        ws = wb.Worksheets(1)
        ws.Activate()

        Dim c1, c2, p1

        c1 = Me.ToolStripComboBox1.SelectedItem.ToString
        c2 = Me.ToolStripComboBox2.SelectedItem.ToString
        p1 = Me.ListBox1.SelectedItem.ToString

        ' Rows 1 to 4 hold the title, the raw equation, the transposed equation and a Factors
        ' label, all in column B. Row 5 holds the grid headers and each grid row follows.
        RowIndex = RowIndex + 1
        ws.Cells(RowIndex, 2) = "Feature-Impact: " & c1 & " - " & c2

        RowIndex = RowIndex + 1
        ws.Cells(RowIndex, 2) = "Equation (raw): " & TextBox5.Text

        RowIndex = RowIndex + 1
        ws.Cells(RowIndex, 2) = "Equation (transposed): " & equation_modf

        RowIndex = RowIndex + 1
        ws.Cells(RowIndex, 2) = "Factors: "

        RowIndex = RowIndex + 1
        Dim cidx As Object = 0
        ' cidx counts the header columns so the AutoFit range reaches the last written column.
        For i = 0 To Me.EquationGrid.Columns.Count - 1
            cidx = cidx + 1
            ws.Cells(RowIndex, i + 1) = Me.EquationGrid.Columns(i).HeaderText
        Next i

        For i = 0 To Me.EquationGrid.Rows.Count - 1
            RowIndex = RowIndex + 1
            For j = 0 To Me.EquationGrid.Columns.Count - 1
                ws.Cells(RowIndex, j + 1) = Me.EquationGrid.Rows(i).Cells(j).Value
            Next j
        Next i

        wb.Sheets(1).Range(ws.Cells(1, 1), ws.Cells(RowIndex, cidx)).Select()
        app.Selection.EntireColumn.AutoFit()
        app.Range("A1").Select()

        ' Visits each factor in ListBox1 by selecting it in turn. The handle lookup gives the
        ' sheet that was created for that factor in the first loop.
        curr = -1
        Do
            curr = curr + 1
            Me.ListBox1.SelectedIndex = curr

            p1 = Me.ListBox1.SelectedItem.ToString
            k = CInt(CType(Me.ListBox1.SelectedItem, clsItemData).ItemData)
            found = get_impact_equation_factor_handle(x, y, k)
            ws = wb.Worksheets(found)

            ws.Activate()

            RowIndex = 1
            ws.Cells(RowIndex, 2) = "Factor: " & p1
            ' cidx is reset per sheet, so each sheet's AutoFit width follows the table written on
            ' it.
            cidx = 0

            sel = get_impact_equation_factor_source(x, y, k)
            'RF   1
            'lookup 0
            If sel = 1 Then  'RF
                ' The parameter weight table comes first. Then, for each parameter row,
                ' ClassScoreGrid is reset and reloaded for that parameter id, so each block lists
                ' only that parameter's classes under a Parameter heading.
                reset_ParameterWeightGrid()
                reset_ClassScoreGrid(x, y, k, Nothing)
                get_RF_parameters(x, y, k)

                RowIndex = RowIndex + 1
                ws.Cells(RowIndex, 2) = "Risk factor approach"

                RowIndex = RowIndex + 1
                ws.Cells(RowIndex, 2) = "Parameters"

                RowIndex = RowIndex + 1

                For i = 0 To Me.ParameterWeightGrid.Columns.Count - 1
                    ws.Cells(RowIndex, i + 1) = Me.ParameterWeightGrid.Columns(i).HeaderText
                    cidx = cidx + 1
                Next i

                For i = 0 To Me.ParameterWeightGrid.Rows.Count - 1
                    RowIndex = RowIndex + 1
                    For j = 0 To Me.ParameterWeightGrid.Columns.Count - 1
                        ws.Cells(RowIndex, j + 1) = Me.ParameterWeightGrid.Rows(i).Cells(j).Value
                    Next j
                Next i

                ' z walks the ParameterWeightGrid rows and exits after the last one. Selecting
                ' each row keeps the grid's highlight in step with the block being written.
                Dim z As Object = -1
                Do
                    z = z + 1
                    Me.ParameterWeightGrid.Rows(z).Selected = True
                    RowIndex = RowIndex + 1
                    ws.Cells(RowIndex, 2) = "Parameter: " & Me.ParameterWeightGrid.Rows(z).Cells("Pname").Value

                    Dim pid
                    pid = Me.ParameterWeightGrid.Rows(z).Cells("PID").Value

                    reset_ClassScoreGrid(x, y, k, pid)
                    load_RF_Class_Scores(x, y, k, pid)

                    RowIndex = RowIndex + 1
                    For i = 0 To Me.ClassScoreGrid.Columns.Count - 1
                        ws.Cells(RowIndex, i + 1) = Me.ClassScoreGrid.Columns(i).HeaderText
                    Next i

                    For i = 0 To Me.ClassScoreGrid.Rows.Count - 1
                        RowIndex = RowIndex + 1
                        For j = 0 To Me.ClassScoreGrid.Columns.Count - 1
                            ws.Cells(RowIndex, j + 1) = Me.ClassScoreGrid.Rows(i).Cells(j).Value
                        Next j
                    Next i

                    If z = Me.ParameterWeightGrid.Rows.Count - 1 Then Exit Do
                Loop

            Else 'lookup
                RowIndex = RowIndex + 1
                ws.Cells(RowIndex, 2) = "Metamodel approach"

                ' The pair is passed here as y, x, the reverse of the other calls. Factor names
                ' are added to the grid only when it has more than one row.
                get_feature_lookup_factor_data(y, x, k)
                If Me.ImpactGrid.Rows.Count > 1 Then metamodel_grid_add_names()

                RowIndex = RowIndex + 1
                For i = 0 To Me.ImpactGrid.Columns.Count - 1
                    ws.Cells(RowIndex, i + 1) = Me.ImpactGrid.Columns(i).HeaderText
                    cidx = cidx + 1
                Next i

                For i = 0 To Me.ImpactGrid.Rows.Count - 1
                    RowIndex = RowIndex + 1
                    For j = 0 To Me.ImpactGrid.Columns.Count - 1
                        ws.Cells(RowIndex, j + 1) = Me.ImpactGrid.Rows(i).Cells(j).Value
                    Next j
                Next i

            End If

            ' In the risk-factor case, cidx counts only the parameter table's columns, so the
            ' class-score columns are fitted only up to that width.
            wb.Sheets(found).Range(ws.Cells(1, 1), ws.Cells(RowIndex, cidx)).Select()
            app.Selection.EntireColumn.AutoFit()

            If curr = Me.ListBox1.Items.Count - 1 Then Exit Do

        Loop

        app.Range("A1").Select()

        ws = wb.Worksheets(1)
        ws.Activate()

        ' Turning alerts off lets SaveAs replace an existing file without a prompt. Sheet 1 is
        ' activated first so the workbook opens on the Equation sheet.
        app.DisplayAlerts = False
        ws.SaveAs(lpath)
        Finally
            app.Quit()
            Cursor.Current = Cursors.Default
        End Try

skip:


    End Sub

    ''' <summary>
    ''' Sum template: with three rows, the handles become F1, F2, F3 and the equation becomes
    ''' F1+F2+F3.
    ''' </summary>
    Private Sub ToolStripButton42_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton42.Click
        Dim i
        Dim mystr
        mystr = ""
        i = -1
        Do
            i = i + 1
            Me.EquationGrid.Rows(i).Cells("Handle").Value = "F" & (i + 1)

            If mystr <> "" Then
                mystr = mystr & "+"
            End If
            mystr = mystr & "F" & (i + 1)
            If i = (Me.EquationGrid.Rows.Count - 1) Then Exit Do
        Loop
        Me.TextBox5.Text = mystr
    End Sub


    ''' <summary>
    ''' Renumbers every handle, but the IIF template always compares only F1 and F2, whatever the
    ''' number of rows.
    ''' </summary>
    Private Sub ToolStripButton43_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton43.Click
        Dim i

        i = -1
        Do
            i = i + 1
            Me.EquationGrid.Rows(i).Cells("Handle").Value = "F" & (i + 1)
            If i = (Me.EquationGrid.Rows.Count - 1) Then Exit Do
        Loop
        Me.TextBox5.Text = "IIF(F1 > F2, F1, F2)"
    End Sub


    ''' <summary>
    ''' Maximum template with handles separated by semicolons: three rows give MAXOF[F1;F2;F3].
    ''' </summary>
    Private Sub ToolStripButton44_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton44.Click
        Dim i
        Dim mystr
        mystr = ""
        i = -1
        Do
            i = i + 1
            Me.EquationGrid.Rows(i).Cells("Handle").Value = "F" & (i + 1)

            If mystr <> "" Then
                mystr = mystr & ";"
            End If
            mystr = mystr & "F" & (i + 1)
            If i = (Me.EquationGrid.Rows.Count - 1) Then Exit Do
        Loop
        Me.TextBox5.Text = "MAXOF[" & mystr & "]"
    End Sub

    ''' <summary>
    ''' Minimum template built the same way: three rows give MINOF[F1;F2;F3].
    ''' </summary>
    Private Sub ToolStripButton45_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton45.Click
        Dim i
        Dim mystr
        mystr = ""
        i = -1
        Do
            i = i + 1
            Me.EquationGrid.Rows(i).Cells("Handle").Value = "F" & (i + 1)

            If mystr <> "" Then
                mystr = mystr & ";"
            End If
            mystr = mystr & "F" & (i + 1)
            If i = (Me.EquationGrid.Rows.Count - 1) Then Exit Do
        Loop
        Me.TextBox5.Text = "MINOF[" & mystr & "]"
    End Sub

    ''' <summary>
    ''' Runs the same code as the menu item that limits the list to the indicator's factors, passing
    ''' new empty event arguments.
    ''' </summary>
    Private Sub ToolStripButton46_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton46.Click
        ListFactorsForFeatureimpactOnlyToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub


End Class
