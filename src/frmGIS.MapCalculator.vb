' Provides the form's map calculator and a few related map actions. The user marks numeric fields
' of the current layer in MapFieldGrid and builds an equation in TextBox5 from "[F<ID>]" tokens,
' where ID is the shapefile field index held in the grid's hidden ID column. ToolStripButton49
' first tries the equation with random numbers in place of the tokens through DataTable.Compute.
' It then hands the equation to calculate_map_equation, which writes one result per shape into a
' double field and rebuilds the field lists when that field is new. The same part of the form
' routes link clicks in WebBrowser6, deletes attribute fields, stores a setting and opens the map
' centre in Google Maps.
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Links are sorted by their first four characters: "http" links open outside the form, and the
    ''' rest are sorted by their last three characters. For those links the file name without its
    ''' extension must convert with CInt, so a link ending in "/12.run" gives link_name "12" and IID
    ''' 12, and a name that is not a number throws.
    ''' </summary>
    Private Sub WebBrowser6_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser6.Navigating
        Dim IID, prefix, suffix, link_name
        Dim Layerhandle
        Dim ItemData
        Dim link As String
        With AxMap1.Shapefile(current_layer)

            link = e.Url.ToString
            prefix = link.Substring(0, 4)
            Select Case prefix

                Case "http"

                    ' Cancelling stops the embedded browser from loading the page, and
                    ' UseShellExecute lets the system's default handler open the URL instead.
                    e.Cancel = True
                    Dim myProcess As New Process()
                    Dim myProcessStartInfo As ProcessStartInfo = New ProcessStartInfo(link)
                    myProcessStartInfo.UseShellExecute = True
                    myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    myProcess.StartInfo = myProcessStartInfo
                    myProcess.Start()


                Case Else

                    ' For a three-letter extension such as ".run", this is the extension without
                    ' its dot.
                    suffix = link.Substring(link.Length - 3)

                    Select Case suffix
                        Case "run"
                            link_name = System.IO.Path.GetFileNameWithoutExtension(link)
                            IID = CInt(link_name)

                            ' Switches to the first tab before the hub runs, so its output is
                            ' shown there.
                            TabControl9.SelectedIndex = 0
                            'will always display on current screen
                            SMA_00_Spatial_Metric_Assessment_Hub(IID, False, True)

                            e.Cancel = True

                        Case "set"
                            link_name = System.IO.Path.GetFileNameWithoutExtension(link)
                            ' current_OPID and myinputbox_Type are set before the dialog opens.
                            ' The dialog's answer comes back through myinputbox_Cancel and the
                            ' item selected in ToolStripComboBox15.
                            current_OPID = CInt(link_name)

                            myinputbox_Type = 5
                            Dim InputBoxForm As New frmMyInputBox
                            InputBoxForm.Location = Me.Location

                            InputBoxForm.ShowDialog()
                            e.Cancel = True

                            If myinputbox_Cancel = False Then
                                ' The selected item is a clsItemData, and its ItemData goes to the
                                ' hub in the same position where the "run" branch passes an IID.
                                ItemData = CInt(DirectCast(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                                SMA_00_Spatial_Metric_Assessment_Hub(ItemData, False, False)
                            End If

                        Case "rem"
                            link_name = System.IO.Path.GetFileNameWithoutExtension(link)
                            ' For "rem" links the file name is taken as the layer handle to
                            ' remove.
                            Layerhandle = CInt(link_name)
                            Remove_Layer(Layerhandle)
                            e.Cancel = True
                        ' Navigation is not cancelled for any other suffix, so the browser loads
                        ' the link as usual.
                        Case Else
                    End Select

            End Select
        End With

    End Sub

    Private Sub AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Click
        ' Flips the menu tick and stores it as 1 or 0. SaveSetting keeps the value under the
        ' application's product name in section "Settings", so it persists between runs.
        AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Checked = Not AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Checked
        If AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Checked Then
            US_AutoCatsHSIResults = 1
        Else
            US_AutoCatsHSIResults = 0
        End If
        SaveSetting(Application.ProductName, "Settings", "US_AutoCatsHSIResults", US_AutoCatsHSIResults)
    End Sub


    Private Sub MapFieldGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles MapFieldGrid.CellClick
        Dim ColNo, RowNo
        ' Reads the position from CurrentCell rather than from e, so the toggle applies to
        ' whichever cell the grid made current.
        RowNo = MapFieldGrid.CurrentCell.RowIndex
        ColNo = MapFieldGrid.CurrentCell.ColumnIndex


        ' Only clicks in column 0, the Select column, toggle the mark.
        If ColNo <> 0 Then Exit Sub

            ' A new cell's value is Nothing, which VB's string comparison treats as equal to "",
            ' so the first click on any row sets "X".
            If MapFieldGrid.Rows(RowNo).Cells("Select").Value = "" Then
                MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X"
            Else
                MapFieldGrid.Rows(RowNo).Cells("Select").Value = ""
            End If


    End Sub

    ''' <summary>
    ''' Filters the equation box so that backspace (code 8) and characters with codes 40 to 57 pass:
    ''' "(", ")", "*", "+", ",", "-", ".", "/" and the digits. Any other key is replaced by Chr(0)
    ''' and dropped. Letters, spaces and brackets cannot be typed, so "[F&lt;ID&gt;]" tokens only
    ''' arrive through the buttons and presets that set Text directly.
    ''' </summary>
    Private Sub TextBox5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox5.KeyPress
        If (Asc(e.KeyChar) = 8) Then
            'allows backspace
        Else
            If (Asc(e.KeyChar) < 40 Or Asc(e.KeyChar) > 57) Then
                e.KeyChar = Chr(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds a sum of every row marked "X". For example, rows with IDs 3 and 5 give "[F3]+[F5]". A
    ''' single marked row is enough to produce an equation.
    ''' </summary>
    Private Sub map_calculator_preset_equation_sum()
        Dim SelectedCount, Equation, RowNo
        ' With an empty grid the method returns before clearing TextBox5, so the old equation
        ' stays.
        If MapFieldGrid.Rows.Count = 0 Then Exit Sub

            ' Cleared first, so the box stays empty when nothing is selected.
            TextBox5.Text = ""

            SelectedCount = 0
            Equation = ""

        RowNo = -1
        ' Walks row indexes from 0 to Count-1 and tests the exit after the body, which relies on
        ' the row-count guard above.
        Do

            RowNo += 1

            If MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X" Then
                    SelectedCount += 1

                    If Equation <> "" Then Equation &= "+"
                    Equation = Equation & "[F" & (MapFieldGrid.Rows(RowNo).Cells("ID").Value) & "]"
            End If

            If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
        Loop

    If SelectedCount = 0 Then
        MsgBox("No metrics are selected. Please select two or more metrics to sum", MsgBoxStyle.Critical, "Cannot proceed")
    Else
        TextBox5.Text = Equation

        ' The default field name is only used when the user has not already typed one.
        If ToolStripTextBox1.Text = "" Then
            ToolStripTextBox1.Text = "Sum"
        End If
    End If


    End Sub
    ''' <summary>
    ''' Same walk as the sum preset, but the sum is wrapped and divided by the count of marked rows.
    ''' For example, IDs 2 and 4 give "([F2]+[F4])/2". At least two marked rows are needed.
    ''' </summary>
    Private Sub map_calculator_preset_equation_mean()
        Dim SelectedCount, Equation, RowNo
    If MapFieldGrid.Rows.Count = 0 Then Exit Sub

        TextBox5.Text = ""

        SelectedCount = 0
        Equation = ""

    RowNo = -1
    Do

        RowNo += 1

        If MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X" Then
            SelectedCount += 1

                If Equation <> "" Then Equation &= "+"
                Equation = Equation & "[F" & (MapFieldGrid.Rows(RowNo).Cells("ID").Value) & "]"
        End If

        If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
    Loop

    If SelectedCount <= 1 Then
        MsgBox("Not enough metrics are selected. Please select two or more metrics to calculate mean", MsgBoxStyle.Critical, "Cannot proceed")
    Else
        TextBox5.Text = "(" & Equation & ")/" & SelectedCount

        If ToolStripTextBox1.Text = "" Then
            ToolStripTextBox1.Text = "Mean"
        End If
    End If


    End Sub
    ''' <summary>
    ''' Checks the new field name and the equation, test-runs the equation, then writes the results
    ''' and refreshes the views. The name must be 1 to 10 characters, the DBF limit for field names.
    ''' </summary>
    Private Sub ToolStripButton49_Click(sender As Object, e As EventArgs) Handles ToolStripButton49.Click
        Dim FieldName, Equation, TestEquation, RowNo, Answer, TestResult
        If IsNothing(AxMap1.Shapefile(current_layer)) Then Exit Sub
        FieldName = ToolStripTextBox1.Text

        If FieldName = "" Then
            MsgBox("Please enter a name for the new field in the text box", MsgBoxStyle.Critical, "Cannot proceed")
            ToolStripTextBox1.Focus()
            Exit Sub
        ElseIf FieldName.length > 10 Then
            MsgBox("The field name must be a maximum of 10 characters. Please adjust the name", MsgBoxStyle.Critical, "Cannot proceed")
            ToolStripTextBox1.Focus()
            Exit Sub
        End If

        If TextBox5.Text = "" Then
            MsgBox("There is no equation to calculate." & vbCrLf & vbCrLf & "Please create an equation or use one of the default equations", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        TestEquation = TextBox5.Text
        'replace the selected field references with test values
        RowNo = -1
        ' Each token of a marked row is replaced by Rnd(100S), a number from 0 up to but not
        ' including 1. It is formatted with the invariant culture so the decimal point is ".", as
        ' DataTable expressions require.
        Do While RowNo < MapFieldGrid.Rows.Count - 1
            RowNo += 1
            If MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X" Then
                TestEquation = Replace(TestEquation, "[F" & MapFieldGrid.Rows(RowNo).Cells("ID").Value & "]", Convert.ToString(Rnd(100S), System.Globalization.CultureInfo.InvariantCulture))
            End If

            If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
        Loop

        ' Square brackets in a DataTable expression name a column, and the table here has none.
        ' Any token left unreplaced, such as one for an unmarked row, therefore makes Compute
        ' throw, so the equation may only reference marked fields.
        Try
            ' The result is thrown away; this call only checks that the expression evaluates.
            TestResult = New DataTable().Compute(TestEquation, Nothing)
        Catch ex As Exception
            MsgBox("Unable to calculate equation: " & vbCrLf & vbCrLf & TextBox5.Text & vbCrLf & vbCrLf & "Please check and amend the equation, then recalculate.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End Try

        'retrieve the value without the value replacements
        Equation = TextBox5.Text

        Cursor.Current = Cursors.WaitCursor

        ' The original text with its tokens is passed, since calculate_map_equation replaces them
        ' with each shape's real values.
        calculate_map_equation(Equation, FieldName)

        ' Refreshes the single-feature grid only when a shape is currently selected.
        If current_shape >= 0 Then
            setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
            display_data_horizontal(current_shape, current_layer, MapDataGrid)
        End If

        ' The attribute table is rebuilt only if its tab (index 1) is the one showing.
        If TabControl7.SelectedIndex = 1 Then
            view_attribute_table()
        End If

        Answer = MsgBox("Do you want to display the results of the calculation categorised on the map?", vbQuestion + vbYesNo, "Display results on map")

        If Answer = vbYes Then
            ' Cell (1,0) of CatSettingsGrid is swapped for a plain text cell before the new field
            ' name goes into the "Value" column. "Value hidden" is cleared so cat_button(False)
            ' picks up the new field.
            Dim cel = New DataGridViewTextBoxCell()
            CatSettingsGrid.Item(1, 0) = cel
            CatSettingsGrid.Rows(0).Cells("Value").Value = FieldName
            CatSettingsGrid.Rows(0).Cells("Value hidden").Value = Nothing 'to refresh the variable in the grid
            cat_button(False)
            AddtoMap = True
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the result of Equation for every shape into the field DBFName, adding it as a double field
    ''' if it does not exist. A grid row's ID must equal the field's index in the shapefile, because
    ''' "[F&lt;ID&gt;]" is replaced with the value of field index ID.
    ''' </summary>
    Sub calculate_map_equation(Equation, DBFName)

        Dim FieldKey, CellVal, FieldIndex, GridRow, FieldNo, ShapeNo, ShapeEquation, FieldAdded
        Dim CalcResult As Double
        Dim TargetShapefile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        With TargetShapefile

            ' get_field_index_from_name returns -1 when the field is missing, which decides
            ' between adding a new field and overwriting the existing one.
            FieldIndex = get_field_index_from_name(TargetShapefile, DBFName)

            ' FieldAdded is True only when the field was newly added. The field
            ' lists are rebuilt only in that case.
            FieldAdded = True

            If FieldIndex <> -1 Then
                'field exists, need to edit values
                FieldAdded = False
            Else
                Add_Field_to_DBF(DBFName, MapWinGIS.FieldType.DOUBLE_FIELD, current_layer, AxMap1)
            End If


            ShapeNo = -1
            ' Visits shape indexes from 0 upward and stops after NumShapes-1.
            Do

                ShapeNo += 1
                'replace each field reference with the actual value
                ShapeEquation = Equation

                FieldNo = -1
                ' For each field index, looks for the grid row whose ID equals it and, if that row
                ' is marked, puts in this shape's cell value using the invariant culture. For
                ' example, "([F2]+[F4])/2" with values 3.5 and 1.5 becomes "(3.5+1.5)/2", which
                ' gives 2.5. The work per shape is the number of fields times the number of grid
                ' rows.
                Do

                    FieldNo += 1

                    GridRow = -1
                    Do While GridRow < MapFieldGrid.Rows.Count - 1

                        GridRow += 1

                        If MapFieldGrid.Rows(GridRow).Cells("ID").Value = FieldNo Then
                            If MapFieldGrid.Rows(GridRow).Cells("Select").Value = "X" Then
                                FieldKey = "[F" & FieldNo & "]"
                                CellVal = .CellValue(FieldNo, ShapeNo)
                                ShapeEquation = Replace(ShapeEquation, FieldKey, Convert.ToString(CellVal, System.Globalization.CultureInfo.InvariantCulture))
                            End If
                        End If
                        If GridRow = MapFieldGrid.Rows.Count - 1 Then Exit Do
                    Loop



                    If FieldNo = .NumFields - 1 Then Exit Do
                Loop

                ' Unlike the trial run in ToolStripButton49, an exception from Compute here is not
                ' caught inside this method.
                CalcResult = New DataTable().Compute(ShapeEquation, Nothing)


                .StartEditingTable()

                ' Looked up again inside the loop because FieldIndex was -1 before a new field was
                ' added.
                FieldIndex = get_field_index_from_name(TargetShapefile, DBFName)

                ' The table is opened and closed around every single cell write.
                .EditCellValue(FieldIndex, CInt(ShapeNo), CalcResult)

                .StopEditingTable()

                If ShapeNo = .NumShapes - 1 Then Exit Do

            Loop

            ' Rebuilding the lists shows the new field in MapFieldGrid and CheckedListBox3. The
            ' rebuild also clears every "X" mark in the grid.
            If FieldAdded = True Then

                shp_fields_grid(MapFieldGrid, False, False)

                shp_fields_checkedlistbox(CheckedListBox3, True, True)

            End If
        End With

    End Sub

    ''' <summary>
    ''' Lists the fields of the current layer for the map calculator, one row per field: Select
    ''' (column 0, "X" when the field is picked), the field's name (the indicator's name where the
    ''' field holds an indicator), ID (the field's index, written [F&lt;ID&gt;] in equations) and
    ''' IID (that indicator, if any). Text fields are listed only with include_text_fields, as an
    ''' equation works on numbers.
    ''' </summary>
    Sub shp_fields_grid(ByVal dgv As DataGridView, ByVal include_text_fields As Boolean, ByVal select_all As Boolean)
        ' Rows and columns are rebuilt from scratch on every call, so earlier selection marks are
        ' always lost.
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("Select", "")
        dgv.Columns.Add("Field", "Field")
        dgv.Columns.Add("ID", "ID")
        dgv.Columns.Add("IID", "IID")
        dgv.Columns("Select").Width = 30
        dgv.Columns("Select").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("ID").Visible = False
        dgv.Columns("IID").Visible = False
        ' The grid is picked from by clicking, not typed into.
        dgv.ReadOnly = True
        dgv.Columns("Field").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The columns are created before these exits, so the grid keeps its headers even when
        ' there is no layer or no field.
        If current_layer = -1 Then Exit Sub
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        If IsNothing(sf) Then Exit Sub
        If sf.NumFields = 0 Then Exit Sub

        Dim f, r, fname, IID As Object
        f = -1
        Do
            f += 1
            fname = sf.Field(f).Name
            ' When text fields are skipped, grid row numbers no longer match field indexes. That
            ' is why the field index is stored in the ID column rather than taken from the row
            ' number.
            If include_text_fields = True Or sf.Field(f).Type <> MapWinGIS.FieldType.STRING_FIELD Then
                r = dgv.Rows.Add()
                If select_all = True Then
                    dgv.Rows(r).Cells("Select").Value = "X"
                Else
                    dgv.Rows(r).Cells("Select").Value = ""
                End If
                ' IID is Nothing for a field that holds no indicator, and then the raw field name
                ' is shown.
                IID = get_IID_from_DBFname(fname)
                dgv.Rows(r).Cells("IID").Value = IID
                If IsNothing(IID) Then
                    dgv.Rows(r).Cells("Field").Value = fname
                Else
                    dgv.Rows(r).Cells("Field").Value = get_indicator_details(IID, 1)
                End If
                dgv.Rows(r).Cells("ID").Value = f
            End If
            If f = sf.NumFields - 1 Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Lists the fields of the current layer for the map labels. An item's ItemData is 0 for a
    ''' plain field, whose text is the field name; with indicator_names a field holding an
    ''' indicator is listed under the indicator's name with its IID, as label_save and label_load
    ''' read them. Text fields are listed only with include_text_fields.
    ''' </summary>
    Sub shp_fields_checkedlistbox(ByVal lst As CheckedListBox, ByVal include_text_fields As Boolean, ByVal indicator_names As Boolean)
        lst.Items.Clear()
        If current_layer = -1 Then Exit Sub
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        If IsNothing(sf) Then Exit Sub
        If sf.NumFields = 0 Then Exit Sub

        Dim f, fname, IID As Object
        f = -1
        Do
            f += 1
            fname = sf.Field(f).Name
            If include_text_fields = True Or sf.Field(f).Type <> MapWinGIS.FieldType.STRING_FIELD Then
                ' IID is reset for every field, so an earlier field's indicator cannot carry over
                ' when indicator_names is False.
                IID = Nothing
                If indicator_names = True Then IID = get_IID_from_DBFname(fname)
                If IsNothing(IID) Then
                    lst.Items.Add(New clsItemData(CStr(fname), 0))
                Else
                    lst.Items.Add(New clsItemData(CStr(get_indicator_details(IID, 1)), CLng(IID)))
                End If
            End If
            If f = sf.NumFields - 1 Then Exit Do
        Loop
    End Sub

    Private Sub ToolStripButton69_Click(sender As Object, e As EventArgs) Handles ToolStripButton69.Click
        ' Clears only the equation, leaving the field name and the selection marks as they are.
        TextBox5.Text = ""

    End Sub

    ''' <summary>
    ''' Inserts the current row's token at the caret and moves the caret past it. For example, "()"
    ''' with the caret at 1 and row ID 3 gives "([F3])" with the caret at 5. The row is not marked
    ''' by this, so it must also carry "X" or the trial calculation fails.
    ''' </summary>
    Private Sub ToolStripButton70_Click(sender As Object, e As EventArgs) Handles ToolStripButton70.Click

        Dim ColNo, RowNo, FieldKey
        Dim CursorPos As Integer

        If MapFieldGrid.Rows.Count = 0 Then Exit Sub
        If IsNothing(MapFieldGrid.CurrentCell) Then Exit Sub


        RowNo = MapFieldGrid.CurrentCell.RowIndex
        ColNo = MapFieldGrid.CurrentCell.ColumnIndex

        FieldKey = "[F" & MapFieldGrid.Rows(RowNo).Cells("ID").Value & "]"

        CursorPos = TextBox5.SelectionStart
        TextBox5.Text = TextBox5.Text.Insert(CursorPos, FieldKey)
        TextBox5.SelectionStart = CursorPos + FieldKey.Length

    End Sub


    Private Sub ToolStripButton72_Click(sender As Object, e As EventArgs) Handles ToolStripButton72.Click

        Dim RowNo

        ' Clears every selection mark in the grid.
        If MapFieldGrid.Rows.Count = 0 Then Exit Sub

        RowNo = -1
        Do
            RowNo += 1
            MapFieldGrid.Rows(RowNo).Cells("Select").Value = ""
            If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
        Loop


    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllToolStripMenuItem.Click
        Dim RowNo

        ' Marks every row in the grid.
        If MapFieldGrid.Rows.Count = 0 Then Exit Sub

        RowNo = -1
        Do
            RowNo += 1
            MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X"
            If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
        Loop

    End Sub


    ''' <summary>
    ''' Marks only the rows whose IID maps to type "S" in IID_Type_data_dictionary and clears all
    ''' other rows. Any exception from the lookup, for example with no IID, counts as not "S".
    ''' </summary>
    Private Sub SelectAllSpatialHSIsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllSpatialHSIsToolStripMenuItem.Click
        Dim IID, IIDType, RowNo

        If MapFieldGrid.Rows.Count = 0 Then Exit Sub

        RowNo = -1
        Do
            RowNo += 1

            IID = MapFieldGrid.Rows(RowNo).Cells("IID").Value

            Try
                IIDType = IID_Type_data_dictionary(IID)
            Catch ex As Exception
                IIDType = Nothing
            End Try

            ' When IIDType is Nothing, VB's string comparison makes this False, so the row is
            ' cleared.
            If IIDType = "S" Then
                MapFieldGrid.Rows(RowNo).Cells("Select").Value = "X"
            Else
                MapFieldGrid.Rows(RowNo).Cells("Select").Value = ""
            End If

            If RowNo = MapFieldGrid.Rows.Count - 1 Then Exit Do
        Loop

    End Sub

    Private Sub SumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SumToolStripMenuItem.Click
        map_calculator_preset_equation_sum()

    End Sub

    Private Sub MeanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MeanToolStripMenuItem.Click
        map_calculator_preset_equation_mean()

    End Sub

    ''' <summary>
    ''' The column name of the current attribute-table cell is taken as the DBF field name to
    ''' delete. "LID" and "Land name" are refused. For an indicator field, only a Yes answer lets
    ''' the deletion go ahead.
    ''' </summary>
    Private Sub DeleteFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFieldToolStripMenuItem.Click
        Dim IID, DeleteResult
        Dim DBFName, FieldID, ColNo, Answer
        Dim OLField As MapWinGIS.Field
        Dim TargetShapefile As MapWinGIS.Shapefile

        ColNo = AttributeTableGrid.CurrentCell.ColumnIndex
        DBFName = AttributeTableGrid.Columns.Item(ColNo).Name
        If DBFName = "LID" Or DBFName = "Land name" Then
            MsgBox("This field cannot be deleted as it is a core field needed to identify features.", MsgBoxStyle.Critical, "Delete field")
            Exit Sub
        End If

        IID = get_IID_from_DBFname(DBFName)
        If IsNothing(IID) = False Then
            Answer = MsgBox("This field contains indicator data, deleting it may result in the inability to calculate other metrics. Do you want to proceed?.", vbCritical + vbYesNoCancel, "Delete field")
            If Answer = vbNo Or Answer = vbCancel Then
                Exit Sub
            End If
        End If

        TargetShapefile = AxMap1.Shapefile(current_layer)

        With TargetShapefile

            FieldID = get_field_index_from_name(TargetShapefile, DBFName)

            OLField = New MapWinGIS.Field

            'http://www.mapwindow.org/docs.php?id=1
            'Deletes a field given its index. 
            .StartEditingTable()
            ' The field is removed inside an editing session, and Save then writes the shapefile
            ' to disk.
            DeleteResult = .EditDeleteField(FieldID)
            .StopEditingTable()
            .Save()

            ' The attribute table, MapFieldGrid and CheckedListBox3 are rebuilt so none of them
            ' still lists the deleted field.
            view_attribute_table()

            shp_fields_grid(MapFieldGrid, False, False)

            shp_fields_checkedlistbox(CheckedListBox3, True, True)

            ' Indicator layers on the map are refreshed only when the deleted field held an
            ' indicator.
            If IsNothing(IID) = False Then
                indicators_on_map()
            End If


        End With


    End Sub

    Private Sub OpenCurrentLocationInGoogleMapsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenCurrentLocationInGoogleMapsToolStripMenuItem.Click
        open_in_google_maps()
    End Sub

    Private Sub open_in_google_maps()
        Dim Lat, Lon, Zoom, MapUrl
        Lat = AxMap1.Latitude
        Lon = AxMap1.Longitude
        Zoom = AxMap1.CurrentZoom

        If IsNothing(Lat) Then Exit Sub
        If IsNothing(Lon) Then Exit Sub


        MapUrl = "http://www.google.com/maps/place/" & Lat & "," & Lon & "/@" & Lat & "," & Lon & "," & Zoom & "z"
        Open_File_Generic(MapUrl)


    End Sub

End Class
