' Builds an HTML report for the feature and indicator chosen in the two combo boxes, writes it to
' a file under LAD_path and opens that file with the shell. The equation text is taken from
' TextBox5, and each factor handle is replaced by its name using the Handle and Factor cells of
' EquationGrid. Each factor in ListBox1 is then selected in turn, and its data source picks one of
' two branches. The risk-factor branch writes the parameter weights and a class-score table per
' parameter. The metamodel branch writes ImpactGrid.
Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButton40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton40.Click 'Generate report
        'Since the grid rewriting on screed members the report - more robust to use grid.

        Dim ImpactSource As Object
        Dim IndicID As Object
        Dim ElID As Object
        Dim FactID As Object
        Dim FactorName As Object
        Dim FactorHandle As Object
        Dim icount As Object
        Dim pcount As Object
        Dim PID As Object
        Dim FeatureName As Object
        Dim ImpactName As Object

        ' The report walks every item in ListBox1, so it is refused unless the list is filtered to
        ' the indicator's factors; exiting here happens before the wait cursor is set.
        If (ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = False) Then

            MsgBox("Please limit the list to those factors relevant to the indicator", MsgBoxStyle.Critical, "Reporr issue")
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Read combo selections
        ElID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IndicID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        ' Selects the first factor when none is chosen, so the cast on the next line has an item
        ' to read.
        If ListBox1.SelectedIndex = -1 AndAlso ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
        FactID = CType(ListBox1.SelectedItem, clsItemData).ItemData

        get_factor_details()
        setup_EquationGrid()
        get_equation(ElID, IndicID)

        ' The equation text is read only after the three calls above have run.
        Dim tmpstr As Object = TextBox5.Text

        'Add the data and parameters

        EquationGrid.Columns.Add("Factor", "Factor")
        EquationGrid.Columns.Add("Factor ID", "Factor ID")
        EquationGrid.Columns.Add("Handle", "Handle")

        ' Starting at -1 and incrementing first visits rows 0 to Count-1; with 3 rows, icount goes
        ' 0, 1, 2 and exits after row 2.
        icount = -1
        Do


            icount = icount + 1

            FactorHandle = EquationGrid.Rows(icount).Cells("Handle").Value
            FactorName = EquationGrid.Rows(icount).Cells("Factor").Value

            ' Replaces every case-sensitive occurrence of the whole handle with the factor name, so
            ' "F1*F2" becomes "Rainfall*F2" once F1 is mapped to Rainfall, and F10 is left for its
            ' own row.
            tmpstr = replace_handle(tmpstr, FactorHandle, FactorName)

            If icount = EquationGrid.Rows.Count - 1 Then Exit Do

        Loop

        FeatureName = ToolStripComboBox1.SelectedItem.ToString
        ImpactName = ToolStripComboBox2.SelectedItem.ToString
        FactorName = ListBox1.SelectedItem.ToString

        Dim tempfile As String
        ' Fixed file name, so each run overwrites the previous report.
        tempfile = LAD_path & "\impact_factor_values.htm"
        ' The Using block closes and flushes the file before the shell opens it below.
        Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(tempfile)

            General_header(writer, "report")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")


            writer.WriteLine("<h1>" & "Parameters and factor scores" & "</h1>")
            writer.WriteLine("<h2>" & "Feature-Impact: " & FeatureName & " - " & ImpactName & "</h2>")


            writer.WriteLine("<p><b>" & "Equation:" & "</b> " & tmpstr & "</p>")

            icount = -1
            Do

                icount = icount + 1

                ' Setting SelectedIndex steps through every factor, and the list is left on the
                ' last one afterwards.
                ListBox1.SelectedIndex = icount
                FactorName = ListBox1.SelectedItem.ToString
                FactID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
                writer.WriteLine("<h3>" & "Factor: " & FactorName & "</h3>")
                ' A source value of 1 takes the risk-factor branch; any other value takes the
                ' metamodel branch.
                ImpactSource = get_impact_equation_factor_source(ElID, IndicID, FactID)

                If ImpactSource = 1 Then

                    'now do the class score legacy appraoch
                    reset_ParameterWeightGrid()
                    reset_ClassScoreGrid(ElID, IndicID, FactID)
                    get_RF_parameters(ElID, IndicID, FactID)

                    writer.WriteLine("<p><b>" & "Risk factor approach" & "</b></p>")
                    writer.WriteLine("<p>Parameters:</p>")

                    ' The full parameter table is written first, followed by one class-score table
                    ' per parameter row.
                    html_grid(writer, ParameterWeightGrid)


                    pcount = -1
                    Do
                        pcount = pcount + 1
                        ParameterWeightGrid.Rows(pcount).Selected = True
                        writer.WriteLine("<p>" & "<b>Parameter: " & ParameterWeightGrid.Rows(pcount).Cells("Pname").Value & "</b></p>")
                        PID = ParameterWeightGrid.Rows(pcount).Cells("PID").Value
                        ' ClassScoreGrid is reset and reloaded for each parameter ID, so each
                        ' table holds only that parameter's classes.
                        reset_ClassScoreGrid(ElID, IndicID, FactID, PID)
                        load_RF_Class_Scores(ElID, IndicID, FactID, PID)

                        html_grid(writer, ClassScoreGrid)

                        If pcount = ParameterWeightGrid.Rows.Count - 1 Then Exit Do
                    Loop


                Else
                    'metamodel factor data
                    writer.WriteLine("<p><b>" & "Metamodel approach" & "</b></p>")

                    get_feature_lookup_factor_data(IndicID, ElID, FactID)
                    ' Names are added only when ImpactGrid has more than one row.
                    If ImpactGrid.Rows.Count > 1 Then metamodel_grid_add_names()
                    html_grid(writer, ImpactGrid)

                End If

                If icount = ListBox1.Items.Count - 1 Then Exit Do
            Loop

            writer.WriteLine("</div>")
            Endrep(writer)
        End Using

        ' The cursor is restored before the report is launched.
        Cursor.Current = System.Windows.Forms.Cursors.Default

        Dim Action As System.Diagnostics.Process = New System.Diagnostics.Process()

        Dim info As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(tempfile)
        ' With UseShellExecute set, the .htm file opens in whatever program Windows associates
        ' with it.
        info.UseShellExecute = True
        info.WindowStyle = ProcessWindowStyle.Normal
        Action.StartInfo = info
        Action.Start()
    End Sub


End Class
