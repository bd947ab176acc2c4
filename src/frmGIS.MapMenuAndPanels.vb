' Form handlers for the map menu, the toolbar buttons and the side panels. Opening or creating a
' map needs a project and offers to save pending changes first, and opening then rebuilds the
' layer list and redraws from the chosen map. The panel toggles flip a menu check, mirror it on a
' toolbar button, and collapse or expand a split panel. The legend and metrics views share one
' panel, and one close button picks between them by the header label's text. The categorisation
' grid shows readable choices while edited and stores a numeric code for each beside it once the
' edit ends.
Imports System.IO
Imports MapWinGIS
Imports Ionic.Zip
Imports System.Web
Imports System.Data.OleDb
Imports System.Data
Imports stdole
Imports System.Math

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Sub OpenMapToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenMapToolStripMenuItem.Click

        ' An empty project name means no project is open; the user can create one on the spot, and
        ' if that creation also yields an empty name the handler stops.
        If current_project = "" Then
            Dim response = MsgBox("You need to create a project file to open a map. Would you like to create project now?", MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, "Cannot open map")
            ' On this single-line If, the Else runs the creation only when the answer is Yes.
            If response = vbCancel Or response = vbNo Then Exit Sub Else current_project = create_project_file()
            If current_project = "" Then Exit Sub
        Else
        End If
        ' Cancel in the save prompt abandons the open; any other answer continues.
        If MapSaveFlag = 1 Then '_changes
            Dim response3 = Save_Map_Prompt()
            If response3 = MsgBoxResult.Cancel Then Exit Sub
        End If
        Try
            Dim frm3 As New frmMapsDialog
            frm3.Location = Me.Location
            frm3.ToolStripButton6.Visible = False
            frm3.ToolStripButton18.Visible = False
            ' The map dialog is modal, and the form is shown again whether or not it throws, so
            ' the reload below always runs.
            frm3.ShowDialog()
            Me.Show()
        Catch ex As Exception
            Me.Show()
        End Try
        ' Reload order matters: every layer and the shape grid are cleared and the background map
        ' rebuilt before current_layer is reset to -1 (no layer), so the list, colour grid and
        ' status all start empty before open_current_map loads current_user_map, which the dialog
        ' may have changed.
        AxMap1.RemoveAllLayers()
        ShapeGrid.Rows.Clear()
        BM = Background_Map(BM, True, AxMap1, Label5)
        current_layer = -1 : current_layer_SFT = -1
        LayerList(True)
        reset_shapefile_selectable()
        colours_set_ColourGrid()
        status_text()
        open_current_map(current_user_map)
        layer_changed(True, True)
        AxMap1.Redraw()
    End Sub

    Private Sub NewMapToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewMapToolStripMenuItem.Click

        If current_project = "" Then
            Dim response = MsgBox("You need to create a project file to create a new map. Would you like to create project now?", MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, "Cannot create new map")
            If response = vbCancel Or response = vbNo Then Exit Sub Else current_project = create_project_file()
            If current_project = "" Then Exit Sub
        Else
        End If
        ' Same guard as opening: a project must exist and Cancel in the save prompt aborts.
        If MapSaveFlag = 1 Then '_changes
            Dim response3 = Save_Map_Prompt()
            If response3 = MsgBoxResult.Cancel Then Exit Sub
        End If
        Dim map_name As Object
        Do
            map_name = InputBox("Please enter a name for the map:", "Map name", "")
            ' The result counts as Cancel only when it is the very String.Empty instance; any
            ' other empty text shows a message and the loop asks again.
            If ReferenceEquals(map_name, String.Empty) Then 'cancel button to exit
                Exit Sub
            ElseIf map_name = "" Then 'there must be text to continue
                MsgBox("A map name is required.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Map name")
            Else
                current_user_map = create_new_map(map_name)
                map_reset()
                status_text()
                Exit Do
            End If
        Loop 'end input box
    End Sub
    Private Sub ToolStripButton20_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton20.Click
        label_save()
    End Sub
    Private Sub ToolStripButton35_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton35.Click
        reset_impact_data()
    End Sub
    Private Sub DrawLineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DrawLineToolStripMenuItem.Click
        ' When Draw_Line is False, a connections shapefile is created and made the current layer,
        ' so the line tool always edits a layer.
        If Draw_Line = False Then
            Dim connections_LH = conn_03_Create_Connections_Shapefile(True, AxMap1)
            current_layer = connections_LH
        End If
        start_editing()
        current_cursor = 7 'line
        set_map_cursor(True)
    End Sub

    ''' <summary>
    ''' Turns the drawn line into a polygon: every shape of the current layer is buffered by 5, and
    ''' the last shape of the buffer layer is pasted into layer 0.
    ''' </summary>
    Private Sub SaveLineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveLineToolStripMenuItem.Click
        save_layer_edits() 'saves edits
        Dim sf As MapWinGIS.Shapefile
        sf = AxMap1.get_Shapefile(current_layer)
        Dim I = -1
        Do While I < sf.NumShapes - 1
            I += 1
            sf.ShapeSelected(I) = True
        Loop
        Dim dummy = Buffer_hub(True, True, 5, 5 & "m buffer", True)
        ' The buffer layer is read as the topmost layer, the last one added to the map, and its
        ' newest shape is the one copied.
        copy_layer_handle = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)
        Dim buffer_sf = AxMap1.get_Shapefile(copy_layer_handle)
        copy_shape_index = buffer_sf.NumShapes - 1
        ' Layer 0 receives the paste, so editing restarts on it before paste_shape is called.
        current_layer = 0
        start_editing()
        dummy = paste_shape(AxMap1)
        ' Both working layers are removed by name, so the pasted shape in layer 0 is the only
        ' result left, and it is saved.
        remove_layer_by_name("3587 Connections", AxMap1)
        remove_layer_by_name(5 & "m buffer", AxMap1)
        save_layer_edits() 'saves edits
        LayerList(True)
    End Sub

    Private Sub AddLineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddLineToolStripMenuItem.Click
        ToolStripButton61_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton60_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton60.Click
        LayerPanelToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton50_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton50.Click
        DataTableToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub MapEditingToolsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MapEditingToolsToolStripMenuItem.Click
        ' Showing or hiding a panel resizes the map control, so the scale is saved first and put
        ' back afterwards to keep the view still.
        AMCS = AxMap1.CurrentScale 'to stop map zooming
        ' The menu check is toggled first, and both the toolbar visibility and ToolStripButton10
        ' follow its new state.
        MapEditingToolsToolStripMenuItem.Checked = Not MapEditingToolsToolStripMenuItem.Checked
        If MapEditingToolsToolStripMenuItem.Checked = False Then
            ToolStrip13.Visible = False
            ToolStripButton10.Checked = False
        Else
            ToolStrip13.Visible = True
            ToolStripButton10.Checked = True
        End If
        AxMap1.CurrentScale = AMCS 'to stop map zooming
    End Sub

    Private Sub LayerPanelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LayerPanelToolStripMenuItem.Click
        AMCS = AxMap1.CurrentScale 'to stop map zooming
        ' Collapsing Panel1 of SplitContainer1 hides the layer list; ToolStripButton11 mirrors the
        ' menu check.
        LayerPanelToolStripMenuItem.Checked = Not LayerPanelToolStripMenuItem.Checked
        If LayerPanelToolStripMenuItem.Checked = False Then
            SplitContainer1.Panel1Collapsed = True
            ToolStripButton11.Checked = False
        Else
            SplitContainer1.Panel1Collapsed = False
            ToolStripButton11.Checked = True
        End If
        AxMap1.CurrentScale = AMCS 'to stop map zooming
    End Sub
    Private Sub DataTableToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DataTableToolStripMenuItem.Click
        view_data_panel()
    End Sub
    ''' <summary>
    ''' Shared by the menu item and ToolStripButton50 so both paths toggle one state.
    ''' </summary>
    Private Sub view_data_panel()
        AMCS = AxMap1.CurrentScale 'to stop map zooming
        DataTableToolStripMenuItem.Checked = Not DataTableToolStripMenuItem.Checked
        If DataTableToolStripMenuItem.Checked = False Then
            SplitContainer3.Panel2Collapsed = True
            ToolStripButton13.Checked = False
        Else
            SplitContainer3.Panel2Collapsed = False
            ToolStripButton13.Checked = True
        End If

        ' The new checked state is written to the application settings under Settings/DataTable.
        SaveSetting(Application.ProductName, "Settings", "DataTable", DataTableToolStripMenuItem.Checked)


        AxMap1.CurrentScale = AMCS 'to stop map zooming
    End Sub
    Private Sub MapLegendToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MapLegendToolStripMenuItem.Click
        ' The legend needs an open layer; with current_layer at -1 only a message is shown.
        If current_layer <> -1 Then
            MapLegendToolStripMenuItem.Checked = Not MapLegendToolStripMenuItem.Checked
            ' Legend and metrics share one panel, so the metrics check and both toolbar buttons
            ' are cleared before the legend state is applied.
            MetricsPanelToolStripMenuItem.Checked = 0
            ToolStripButton22.Checked = 0
            ToolStripButton14.Checked = 0
            If MapLegendToolStripMenuItem.Checked = True Then
                ' The legend is the editor version of the map properties page, which
                ' display_map_properties writes and shows in the browser; the metrics tabs are
                ' hidden so the page is seen.
                display_map_properties(False)
                TabControl5.Visible = False
                ToolStripLabel4.Text = "Map legend"
                ToolStripButton53.Text = "Close map legend"
                ' The header label text set here is what ToolStripButton53 reads to decide which
                ' panel it closes.
                ToolStripButton22.Checked = 1
            End If
            metrics_panel_showhide(MapLegendToolStripMenuItem.Checked)
        Else : MsgBox("A map and/or map layer needs to be open to display a legend.", vbInformation + vbOKOnly, "Map legend")
        End If

    End Sub
    Private Sub MetricsPanelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MetricsPanelToolStripMenuItem.Click
        view_metrics_panel()
    End Sub
    Private Sub view_metrics_panel()
        ' Mirrors the legend toggle: the legend check and both toolbar buttons are cleared, and
        ' only an opened metrics panel sets its label, close text, tabs and button.
        MetricsPanelToolStripMenuItem.Checked = Not MetricsPanelToolStripMenuItem.Checked
        MapLegendToolStripMenuItem.Checked = 0
        ToolStripButton22.Checked = 0
        ToolStripButton14.Checked = 0

        If MetricsPanelToolStripMenuItem.Checked = True Then
            ToolStripLabel4.Text = "Metrics panel"
            ToolStripButton53.Text = "Close metrics panel"
            TabControl5.Visible = True
            ToolStripButton14.Checked = True
        End If
        metrics_panel_showhide(MetricsPanelToolStripMenuItem.Checked)

    End Sub
    ''' <summary>
    ''' Shows or hides the shared legend/metrics panel, and when the metrics panel opens it runs the
    ''' assessment for the selected item.
    ''' </summary>
    Private Sub metrics_panel_showhide(showpanel As Boolean)
        ' Collapsing SplitContainer5's panel can move SplitContainer1's splitter, so its distance
        ' is saved here and put back after the change.
        Dim current_split = SplitContainer1.SplitterDistance
        AMCS = AxMap1.CurrentScale 'to stop map zooming
        If showpanel = False Then
            SplitContainer5.Panel2Collapsed = True
        Else : SplitContainer5.Panel2Collapsed = False
        End If
        AxMap1.CurrentScale = AMCS 'to stop map zooming
        SplitContainer1.SplitterDistance = current_split

        If showpanel = True Then
            ' The assessment runs only for the metrics view, not the legend, and only when the
            ' combo has a selection; its ItemData is the IID passed on.
            If MetricsPanelToolStripMenuItem.Checked = True Then
                If Not IsNothing(ToolStripComboBox15.SelectedItem) Then
                    Dim IID = CInt(DirectCast(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                    SMA_00_Spatial_Metric_Assessment_Hub(IID, False, False)
                End If
            End If
        End If
    End Sub
    Private Sub ToolStripButton53_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton53.Click
        ' The header label tells which panel is open, and the matching toggle closes it and clears
        ' its checks.
        If ToolStripLabel4.Text = "Metrics panel" Then
            MetricsPanelToolStripMenuItem_Click(sender, New System.EventArgs)
        Else : MapLegendToolStripMenuItem_Click(sender, New System.EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Writes an HTML page with the map name, layer list, category keys and created and modified
    ''' dates; the print version also embeds map_print.jpg and uses its own file name so the editor
    ''' page is left intact.
    ''' </summary>
    Private Sub display_map_properties(forprinting As Boolean)
        Cursor.Current = Cursors.WaitCursor
        Dim path As String
        If forprinting Then
            path = LAD_path & "\map_properties_print.htm"
        Else : path = LAD_path & "\map_properties_editor.htm"
        End If
        Dim sw As New StreamWriter(path)
        Using sw
            chart_header_chartjs(sw)
            ' Property 1 is used as the map name, 2 as the created date and 3 as the modified
            ' date.
            Dim map_name = get_current_user_map_properties(current_user_map, 1)
            sw.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            sw.WriteLine("<h1>Map: " & map_name & "</h1>")
            If forprinting Then sw.WriteLine("<p><img style=""border: 0px; width: 100%;"" src=""map_print.jpg""></p>")
            ' The layer section is written only when the layer grid has rows.
            If LayerGrid.Rows.Count > 0 Then map_print_layers(sw, LayerGrid)

            'print the categorisations here
            Dim key_text = cat_generate_keys(LayerGrid, KeyGrid, ChartData, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6, AxMap1)
            ' An empty key text means there are no categorisations, so nothing is written for
            ' them.
            If key_text <> "" Then
                sw.WriteLine(key_text)
            End If

            Dim dc = get_current_user_map_properties(current_user_map, 2)
            ' A missing date falls back to today so the page always shows one.
            If IsNothing(dc) Then dc = Date.Today() 'just in case no date
            Dim md = get_current_user_map_properties(current_user_map, 3)
            If IsNothing(md) Then md = Date.Today 'just in case no modified date
            sw.WriteLine("<p>Date created: " & dc & "<br>")
            sw.WriteLine("Date modified: " & md & "</p>")
            sw.WriteLine("</div>")
            Endrep(sw)
        End Using
        ' Only the editor page is loaded into WebBrowser3; the print page is left on disk.
        If Not forprinting Then WebBrowser3.Navigate(path)
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub CatSettingsGrid_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles CatSettingsGrid.CellBeginEdit
        Dim edit_cell As DataGridViewComboBoxCell
        ' Only column 1 (the value) can be edited; editing any other column is cancelled.
        Dim column_index = 0 : column_index = CatSettingsGrid.CurrentCell.ColumnIndex
        If column_index <> 1 Then ' there is a filter in place to allow only the value column to be edited in the shapefile table
            e.Cancel = True
        Else
            Dim row_index = 1 : row_index = CatSettingsGrid.CurrentCell.RowIndex
            Dim old_value = CatSettingsGrid.Rows(row_index).Cells.Item(column_index).Value
            Dim lst As DataGridViewComboBoxCell
            ' Rows above 3 keep their own cell and edit as it is; rows 0 to 3 get a new combo cell
            ' filled for that row.
            If row_index > 3 Then Exit Sub
            lst = New DataGridViewComboBoxCell
            Dim Sorted As Boolean = False
            ' Row 0 lists the layer's fields (the only sorted list), 1 the range types, 2 the
            ' excluded values and 3 the colour schemes.
            If row_index = 0 Then
                shp_fields_pop_grid_combo(lst, current_layer)
                Sorted = True
            ElseIf row_index = 1 Then
                pop_grid_combo_cat_range_type(lst)
            ElseIf row_index = 2 Then
                pop_grid_combo_cat_excl_vals(lst)
            ElseIf row_index = 3 Then
                pop_grid_combo_cat_colours(lst)
            End If
            ' DisplayStyle Nothing hides the drop-down arrow so the cell still looks like plain
            ' text.
            lst.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing 'remove downarrow
            CatSettingsGrid.Item(column_index, row_index) = lst
            edit_cell = CatSettingsGrid.Rows(row_index).Cells.Item(column_index)
            edit_cell.Sorted = Sorted
            ' The old value is selected again when it is still in the list; if not, the first item
            ' is chosen, and an empty list leaves the value unset.
            For i As Integer = 0 To edit_cell.Items.Count - 1
                If edit_cell.Items(i).ToString = old_value Then
                    edit_cell.Value = edit_cell.Items(i).ToString()
                    Exit Sub
                End If
            Next
            If edit_cell.Items.Count > 0 Then edit_cell.Value = edit_cell.Items(0).ToString()
        End If
    End Sub
    ''' <summary>
    ''' Fills the combo of the categorisation grid's metric row with the fields of layer LH. A field
    ''' holding an indicator is listed under the indicator's name, which CatSettingsGrid_CellEndEdit
    ''' turns back into its IID; any other field under its own name.
    ''' </summary>
    Private Sub shp_fields_pop_grid_combo(ByVal lst As DataGridViewComboBoxCell, ByVal LH As Object)
        lst.Items.Clear()
        ' -1 means no layer, so the list stays empty.
        If LH = -1 Then Exit Sub
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(LH)
        If IsNothing(sf) Then Exit Sub
        Dim fname, IID As Object
        For f As Integer = 0 To sf.NumFields - 1
            fname = sf.Field(f).Name
            IID = get_IID_from_DBFname(fname)
            If IsNothing(IID) Then
                lst.Items.Add(fname)
            Else
                lst.Items.Add(get_indicator_details(IID, 1))
            End If
        Next
    End Sub
    Private Sub CatSettingsGrid_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles CatSettingsGrid.CellEndEdit
        Dim column_index As Object = CatSettingsGrid.CurrentCell.ColumnIndex
        Dim row_index As Object = CatSettingsGrid.CurrentCell.RowIndex
        Dim value2 = CatSettingsGrid.Rows(CInt(row_index)).Cells.Item(CInt(column_index)).Value
        Dim indID, shp_index
        Dim alpha, alphaval
        Dim sf As MapWinGIS.Shapefile
        ' Row 7 holds opacity as a percentage, clamped to 0 to 100; the fill transparency passed
        ' is 1 minus the fraction, so 30 gives 0.3 and then 0.7.
        If row_index = 7 Then
            If CatSettingsGrid.Rows(row_index).Cells("Value").Value > 100 Then CatSettingsGrid.Rows(row_index).Cells("Value").Value = 100
            If CatSettingsGrid.Rows(row_index).Cells("Value").Value < 0 Then CatSettingsGrid.Rows(row_index).Cells("Value").Value = 0
            alpha = CatSettingsGrid.Rows(row_index).Cells("Value").Value

            alpha = alpha / 100
            alphaval = 1 - alpha
            AxMap1.set_ShapeLayerFillTransparency(current_layer, alphaval)
        End If


        ' Only rows 0 to 3 store a code in the Value hidden column; other rows keep just their
        ' shown value.
        If row_index > 3 Then
        Else

            If row_index = 0 Then 'header of shapefile
                ' For an indicator layer (type 1) the field name becomes the indicator's IID; for
                ' a reference layer (type 3) it becomes the field's index in the shapefile. Any
                ' other layer type leaves the code unchanged.
                If current_layer_SFT = 1 Then 'indicator
                    indID = get_indicator_IID_from_name(value2)
                    CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = indID
                ElseIf current_layer_SFT = 3 Then 'reference
                    sf = AxMap1.get_Shapefile(current_layer)
                    shp_index = get_field_index_from_name(sf, value2)
                    CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = shp_index
                End If
            ElseIf row_index = 1 Then 'range type
                ' Each readable choice maps to a code from 1 upward; text that matches none leaves
                ' the previous code in place.
                If value2 = "Auto scale" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 1
                If value2 = "Fixed range" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 2
                If value2 = "Unique values" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 3
            ElseIf row_index = 2 Then 'exc val
                If value2 = "<0" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 1
                If value2 = "<=0" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 2
                If value2 = "NA" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 3
                If value2 = ">0" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 4
                If value2 = ">=0" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 5
            ElseIf row_index = 3 Then 'colours
                If value2 = "Greens" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 1
                If value2 = "Red-Green" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 2
                If value2 = "Green-Red" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 3
                If value2 = "Blues" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 4
                If value2 = "Reds" Then CatSettingsGrid.Rows(row_index).Cells("Value hidden").Value = 5
            End If
        End If

    End Sub

End Class
