' Handles the menu, toolbar and grid events for the map's layers. It switches the current layer
' and reloads its grids, categories, labels and indicators, renames or widens attribute fields,
' and adds an in-memory layer. It also opens the data allocation dialog, pulls spatial data under
' the selected feature, and builds margins and connected-shape merges by reprojecting copies to
' 3035 and back. The handlers share form state: current_layer, current_shape, current_layer_SFT,
' EditMode and skipflag. While skipflag is 1, the grid and combo handlers ignore the changes that
' layer_changed makes itself. Save As first makes the new map current, then saves it and copies
' objects from the old map.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D
Imports MapWinGIS


Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    'App objects

    Private Sub Open_Data_Allocation_Tool()
        'Open an input box where the user can view the current shapes, their labels and HRU values,
        'and add their own HRU values

        If current_fmdb = "" Then
            ' The checks run in order: data file, then layer, then layer type. The first one that
            ' fails shows its message and returns before the map or dialog is touched.
            MsgBox("Please open a valid data file to use this tool.", MsgBoxStyle.Critical, "Data allocation tool")
            Exit Sub
        End If

        If current_layer = -1 Then
            MsgBox("Please select a valid map layer to use this tool.", MsgBoxStyle.Critical, "Data allocation tool")
            Exit Sub
        End If

        ' Layers whose current_layer_SFT is 2 or 3 are refused here. Any other value, including 0,
        ' goes on to the dialog.
        If current_layer_SFT = 2 Or current_layer_SFT = 3 Then
            MsgBox("Invalid map layer for allocating feature data. Please select a different layer.", MsgBoxStyle.Critical, "Invalid map layer")
            Exit Sub
        End If

        ' The file name goes into the shared layertoview field, not a local, so it is set before
        ' the dialog opens. A layer with no file on disk stores an empty name.
        Dim poly_shapefile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        layertoview = poly_shapefile.Filename

        'Set the AxMap control to OpenDataAllocationTool. This is so that other modules using the
        'Map control do not use this one
        Amap_trans = AxMap1

        Try
            ' The shared myinputbox_Type is set to 2 before frmMyInputBox is created, and
            ' ShowDialog blocks until the dialog closes.
            myinputbox_Type = 2
            Dim p_myInputBox As New frmMyInputBox
            p_myInputBox.Text = "Allocate map shapes to features"
            p_myInputBox.ShowDialog()

            ' Once the dialog has closed, the menu check mark is mirrored from the shared
            ' PromptToLink flag and the shape grid is rebuilt. Both happen whether or not the
            ' dialog was cancelled.
            PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Checked = PromptToLink

            ShapeList_Grid()

            If myinputbox_Cancel = True Then
                'Do nothing
            Else
            End If
        Catch ex As Exception
            ' An exception from the dialog or the grid refresh is shown to the user and not
            ' rethrown, so the form stays open.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Data allocation tool")
        End Try

    End Sub

    ''' <summary>
    ''' Sets every field of the current layer's table to width 255 inside one edit session. Fields
    ''' already 255 wide are left alone, and StopEditingTable(True) keeps the changes.
    ''' </summary>
    Private Sub ChangeDbfFieldSizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeDbfFieldSizeToolStripMenuItem.Click
        'Change the size of the dbase file for a layer
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        Dim p_field As New MapWinGIS.Field
        Dim loop_counter As Object
        sf.StartEditingTable()

        ' The counter starts at -1 and is raised at the top of the loop, so the first field read
        ' is index 0. The loop leaves after NumFields - 1; with 3 fields it visits 0, 1 and 2.
        loop_counter = -1
        Do
            loop_counter = loop_counter + 1
            If sf.Field(loop_counter).Width <> 255 Then
                sf.Field(loop_counter).Width = 255
            End If

            If loop_counter = sf.NumFields - 1 Then
                Exit Do
            End If
        Loop

        sf.StopEditingTable(True)
    End Sub

    Private Sub EditFieldNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditFieldNameToolStripMenuItem.Click
        'Rename the field of the current layer selected in the attribute table
        If current_layer = -1 Then Exit Sub
        If IsNothing(AttributeTableGrid.CurrentCell) Then
            MsgBox("Please select the field to rename in the attribute table.", MsgBoxStyle.Critical, "Edit field name")
            Exit Sub
        End If
        ' The grid column's Name is used as the shapefile field name, so it must match a field.
        ' get_field_index_from_name giving -1 ends the command without changes.
        Dim old_name As Object = AttributeTableGrid.Columns(AttributeTableGrid.CurrentCell.ColumnIndex).Name
        Dim new_name As Object = InputBox("Enter the new name of the field:", "Edit field name", old_name)
        ' A cancelled input box returns an empty string, and nothing is renamed.
        If new_name = "" Or new_name = old_name Then Exit Sub
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        Dim field_index As Object = get_field_index_from_name(sf, old_name)
        If field_index = -1 Then Exit Sub
        ' The rename is committed with StopEditingTable(True) and written by Save. The attribute
        ' table, MapFieldGrid and CheckedListBox3 are then rebuilt so each shows the new name.
        sf.StartEditingTable()
        sf.Field(field_index).Name = new_name
        sf.StopEditingTable(True)
        sf.Save()
        view_attribute_table()
        shp_fields_grid(MapFieldGrid, False, False)
        shp_fields_checkedlistbox(CheckedListBox3, True, True)
    End Sub

    Private Sub CreateMemoryLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateMemoryLayerToolStripMenuItem.Click
        'Add an empty feature layer (LID and Land name fields) that is held in memory only
        Dim LH As Object = create_memory_layer_features(AxMap1, "Memory layer", True)
        current_layer = LH
        LayerList(True)
        colours_set_ColourGrid()
        status_text()
    End Sub

    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged

        ' Programmatic changes to the combo made while skipflag is 1 load no feature data.
        If skipflag = 1 Then
            Exit Sub
        End If

        Dim ToolStripSeletedIndex_land, ItemData_land As Object
        ToolStripSeletedIndex_land = ToolStripComboBox3.SelectedIndex
        ' The selected item's ItemData is compared with the LID column of ShapeGrid, so it carries
        ' a feature's LID.
        ItemData_land = CInt(CType(ToolStripComboBox3.Items(ToolStripSeletedIndex_land), clsItemData).ItemData)
        Dim grid_row As Object

        ' Rows are scanned from index 0. The first row whose LID matches gets the current cell on
        ' its Land name column; if none matches, the loop stops after the last row. For LIDs 5, 8,
        ' 12 and a chosen value of 8, row 1 is selected.
        grid_row = -1
        Do
            grid_row = grid_row + 1
            If ShapeGrid.Rows(grid_row).Cells("LID").Value = ItemData_land Then
                ShapeGrid.CurrentCell = ShapeGrid.Rows(grid_row).Cells("Land name")
                Exit Do
            ElseIf grid_row = ShapeGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        ' The feature data is loaded for the chosen LID even when no grid row matched.
        load_feature_data_local(ItemData_land)

    End Sub

    ''' <summary>
    ''' These context-menu items call the toolbar and menu handlers directly, so both routes run the
    ''' same code.
    ''' </summary>
    Private Sub OpenLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenLayerToolStripMenuItem.Click
        OpenToolStripMenuItem_Click(sender, New System.EventArgs())
    End Sub

    Private Sub RemoveLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveLayerToolStripMenuItem.Click
        Remove_Layer(current_layer)
    End Sub

    Private Sub MoveUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpToolStripMenuItem.Click
        ToolStripButton30_Click(sender, New System.EventArgs())
    End Sub

    Private Sub MoveDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        ToolStripButton31_Click(sender, New System.EventArgs())
    End Sub

    Private Sub VisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisibleToolStripMenuItem.Click
        layer_visibility()
    End Sub

    Private Sub LayerGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayerGrid.CurrentCellChanged
        ' While layer_changed runs it holds skipflag at 1, so the current-cell changes it causes
        ' are not handled again here.
        If skipflag = 1 Then
            Exit Sub
        End If

        If LayerGrid IsNot Nothing AndAlso LayerGrid.CurrentRow IsNot Nothing Then
            ' Passing False means clicking the layer that is already current does nothing, while
            ' True lets indicators be redrawn on the map.
            layer_changed(False, True)
        End If
    End Sub

    ''' <summary>
    ''' Makes the layer in the LH cell of LayerGrid's current row the current layer, asking first
    ''' about unsaved edits, then rebuilds every panel for it. override_same_layer forces a refresh
    ''' even when the layer is unchanged, and update_indicators_on_map controls whether indicators
    ''' are redrawn for layers of type 1.
    ''' </summary>
    Private Sub layer_changed(ByVal override_same_layer As Boolean, ByVal update_indicators_on_map As Boolean)

        If IsNothing(LayerGrid.CurrentCell) Then
            Exit Sub
        End If

        ' These are Object locals. layer_yes_no stays Nothing when EditMode is off, and Nothing
        ' compares as 0, so the test for 3 below is false.
        Dim layer_yes_no, my_rows, my_cols, my_layer, fdbid, label_expression, layertoview As Object

        ' Each exit path below sets skipflag back to 0. A new return that skips this would leave
        ' LayerGrid and ToolStripComboBox3 ignoring every later change.
        skipflag = 1
        my_rows = LayerGrid.CurrentCell.RowIndex
        my_cols = LayerGrid.CurrentCell.ColumnIndex
        my_layer = LayerGrid.Rows(my_rows).Cells("LH").Value
        If IsNothing(my_layer) Then
            skipflag = 0
            Exit Sub
        End If

        If EditMode = True Then
            layer_yes_no = save_layer_edits_check()

            ' A Cancel from the edit check restores the layer list and keeps the current layer
            ' unchanged.
            If layer_yes_no = MsgBoxResult.Cancel Then
                LayerList(True)
                skipflag = 0
                Exit Sub
            End If
        End If

        ' A result of 3 from the edit check switches TabControl1 to the tab at index 1 before the
        ' layer change goes on.
        If layer_yes_no = 3 Then
            TabControl1.SelectedIndex = 1
        End If

        ' Without the override, choosing the layer that is already current stops here, after the
        ' edit check has already run.
        If override_same_layer = False Then
            If my_layer = current_layer Then
                skipflag = 0
                Exit Sub
            End If
        End If

        ' From here on, current_layer is the new layer. The feature data grid, WebBrowser5 and
        ' ToolStrip16 are hidden before data_display and the other refreshes rebuild for it.
        current_layer = CInt(my_layer)

        reset_shapefile_selectable()
        FeatureDataGrid.Visible = False

        WebBrowser5.Visible = False
        ToolStrip16.Visible = False

        data_display()
        status_text()
        colours_set_ColourGrid()

        ' ShapeList_Grid runs before the type test, so it runs for layers of every type, including
        ' 0.
        ShapeList_Grid()

        ' Layers of type 0 skip field, category and label loading, but
        ' enable_disable_controls_by_layer_type still runs for them.
        If current_layer_SFT <> 0 Then

            Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(CInt(my_layer))

            layertoview = sf.Filename

            ' An empty Filename marks a layer not backed by a file. Its categories come from the
            ' memory-layer loader, keyed by the layer handle passed as both arguments, instead of
            ' a database id.
            If layertoview = "" Then

                'Load the map field data types
                shp_fields_checkedlistbox(CheckedListBox3, True, True)

                If current_project <> "" Then
                    cat_load_CatSettingsGrid_Memory_Layer(my_layer, my_layer)
                    report_for_invalid_layers(WebBrowser4, current_layer)
                    report_for_invalid_layers(WebBrowser6, current_layer)
                End If
            Else

                shp_fields_grid(MapFieldGrid, False, False)

                'Load the map field data types
                shp_fields_checkedlistbox(CheckedListBox3, True, True)

                my_rows = LayerGrid.CurrentCell.RowIndex
                ' The DBID cell gives the layer's database id. It keys the category settings, the
                ' stored label expression and the map data types loaded below.
                fdbid = LayerGrid.Rows(my_rows).Cells("DBID").Value

                'Load cats
                If current_project <> "" Then
                    cat_load_CatSettingsGrid(current_layer, fdbid)
                    label_expression = get_layer_details_from_db(current_user_map, fdbid, 16)

                    'Set the shapefile labels
                    sf.Labels.FloatNumberFormat = "%.2f"
                    ' Labels are regenerated from the stored expression and placed at each shape's
                    ' centre. The "%.2f" format set just before shows numeric values to two
                    ' decimals.
                    sf.Labels.Generate(label_expression, MapWinGIS.tkLabelPositioning.lpCenter, False)
                    label_load(label_expression, CheckedListBox3)

                    load_map_data_type(fdbid)

                    ' For type 1 layers, indicators are redrawn only when the caller asks. Other
                    ' types get invalid-layer reports in WebBrowser4 and WebBrowser6 instead.
                    If current_layer_SFT = 1 Then

                        If update_indicators_on_map = True Then
                            indicators_on_map()
                        End If

                    Else
                        report_for_invalid_layers(WebBrowser4, current_layer)
                        report_for_invalid_layers(WebBrowser6, current_layer)
                    End If
                End If

                ' The indicator list is synced with the map field for every file-backed layer,
                ' whether or not a project is open.
                sync_indicator_checkedlst_with_map_field()

            End If
        End If
        enable_disable_controls_by_layer_type()
        skipflag = 0

    End Sub

    Private Sub LayerGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LayerGrid.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' The menu is shown first and then moved to the cursor position.
            ContextMenuStrip3.Show()
            ContextMenuStrip3.Left = Cursor.Position.X
            ContextMenuStrip3.Top = Cursor.Position.Y

        End If
    End Sub


    Private Sub OpenDataAllocationToolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDataAllocationToolToolStripMenuItem.Click
        ' The menu item and ToolStripButton21 both open the same tool.
        Open_Data_Allocation_Tool()
    End Sub

    Private Sub ToolStripButton21_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        Open_Data_Allocation_Tool()
    End Sub

    Private Sub GetSpatialDataForSelectedFeatureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetSpatialDataForSelectedFeatureToolStripMenuItem.Click
        get_spatial_data()
    End Sub

    Private Sub get_spatial_data()
        'Read the spatial data maps (G01 GeoData maps) under the selected feature, reduce them to one value per map
        'and put the classes they give into the feature's parameters
        If current_layer = -1 Then
            MsgBox("Please select a valid map layer to use this tool.", MsgBoxStyle.Critical, "Get spatial data")
            Exit Sub
        End If
        If current_shape = -1 Then
            MsgBox("No polygon selected", MsgBoxStyle.Critical, "Get spatial data")
            Exit Sub
        End If

        ' Each step reads the grid the step before it filled. FeatureInfoGrid gets the data under
        ' the selected shapes, and process_and_store_geodata reduces it into GeoDataSumGrid and
        ' GeoDataMajGrid.
        Cursor.Current = Cursors.WaitCursor
        get_data_for_location_selected_central_by_selected_shapes(AxMap1, FeatureInfoGrid, ToolStripProgressBar1)
        If Display_Diagnostics = True Then PrintGrid("geodata", FeatureInfoGrid)
        process_and_store_geodata(FeatureInfoGrid, GeoDataSumGrid, GeoDataMajGrid)

        ' The values go into the feature data grid of the feature shown, which is saved as any edit
        ' of the grid is.
        If current_fmdb <> "" And current_LID <> 0 And FeatureDataGrid.Rows.Count > 0 Then
            ' Classes are written only when a data file is open, a feature with a non-zero LID is
            ' shown, and its grid has rows. With US_AutoSave on, that LID is saved straight away.
            convert_geodata_to_classes(1, FeatureDataGrid, Nothing, 0)
            If US_AutoSave = True Then save_land_data_single_local(current_LID, 0, 0, False, False, False, False)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CreateMargin()
        'Create a margin for the selected shape. This creates 2 new shapes: (1) a red margin buffer around the outside edge of the polygon; (2)
        'the original polygon minus the width of the margin and saves it to LID = 999

        'First get the target distance, in inputbox. An option to cancel should be given
        Dim dist As Object = InputBox(Prompt:="Enter margin width (m):", Title:="Margin width")
        ' A non-numeric entry ends the command, and that includes the empty string InputBox
        ' returns on Cancel.
        If Not IsNumeric(dist) Then
            Exit Sub
        End If

        ' A width of 0 does nothing. The width is then negated, so an entry of 10 becomes -10 and
        ' one of -10 becomes 10, and the confirmation prompt shows the negated value.
        If dist = 0 Then
            Exit Sub
        End If

        'Make sure that the margin width is a negative number
        dist = 0 - dist

        'Incoming shapefile
        Dim sf_in As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        'Get the currently selected shapes
        ListBox3.Items.Clear()
        Dim loop_counter As Object

        ' The indexes of all selected shapes are collected into ListBox3. They are reapplied to
        ' the reprojected copy below, so they must name the same shapes there.
        loop_counter = -1
        Do
            loop_counter = loop_counter + 1
            If sf_in.ShapeSelected(loop_counter) = True Then
                ListBox3.Items.Add(loop_counter)
            End If

            ' The >= test ends the loop once the last shape index, NumShapes - 1, has been
            ' checked.
            If loop_counter >= sf_in.NumShapes - 1 Then
                Exit Do
            End If
        Loop

        If ListBox3.Items.Count = 0 Then
            MsgBox("No shapes selected", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        'Check whether the user wishes to proceed
        Dim response As Object

        response = MsgBox("This will create a " & dist & "m margin for the polygon selected. This will result in two shapes: (1) the margin; and (2) the selected polygon minus the margin. This will be automatically saved and cannot be undone. Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Create margin for selected polygon")

        ' Only Yes continues. No, Cancel or closing the box leave the layer untouched.
        If response = MsgBoxResult.No Or response = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        start_editing()

        'Get the shapefile and shape index of LID and Land name
        Dim sf_original As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        Dim LID_original, Land_name_original, orig_LID_index, orig_Land_name_index As Object
        LID_original = Nothing
        Land_name_original = Nothing

        orig_LID_index = get_field_index_from_name(sf_original, "LID")
        orig_Land_name_index = get_field_index_from_name(sf_original, "Land name")

        ' The LID and Land name are read from current_shape alone, not from every selected shape.
        ' They are moved onto the new margin shape further down.
        LID_original = sf_original.CellValue(orig_LID_index, current_shape)
        Land_name_original = sf_original.CellValue(orig_Land_name_index, current_shape)

        'First export the shape to be buffered to WGS84 metric (3035), then convert it to polygon 999
        Dim LH_3035, polly_in As Object

        ' The reprojected copy is added as a layer named "3035", which is how remove_layer_by_name
        ' finds and drops it after buffering.
        LH_3035 = reproject_3857_to_3035(current_layer, "3035", False, AxMap1)

        'Export this shape to the buffer sf
        Dim sf_buffer As Object = AxMap1.Shapefile(LH_3035)
        polly_in = LH_3035

        Dim pasted_index

        AxMap1.Redraw()
        'Buffer it
        loop_counter = -1
        ' The loop needs at least one entry in ListBox3, which the earlier count check guarantees.
        Do
            loop_counter = loop_counter + 1
            Dim shp_number_buffer As Object = CInt(ListBox3.Items(loop_counter).ToString)
            sf_buffer.ShapeSelected(shp_number_buffer) = True

            If loop_counter = ListBox3.Items.Count - 1 Then
                Exit Do
            End If
        Loop

        AxMap1.Redraw()

        ' add_poly_margin returns an index that is then used as a shape index in sf_original, the
        ' current layer.
        pasted_index = add_poly_margin(polly_in, dist, AxMap1)

        remove_layer_by_name("3035", AxMap1)

        ' Edits are saved before the attribute table is changed. Editing then restarts so
        ' create_holes can change the shapes, and a second save keeps its result.
        save_layer_edits()

        'Edit the LID values for both polygons
        sf_original.StartEditingTable()

        'Labels
        sf_original.EditCellValue(orig_LID_index, pasted_index, LID_original)
        sf_original.EditCellValue(orig_Land_name_index, pasted_index, Land_name_original)
        ' The new shape takes over the original LID and Land name, while the original shape is set
        ' to LID 0 with a blank name.
        sf_original.EditCellValue(orig_LID_index, current_shape, 0)
        sf_original.EditCellValue(orig_Land_name_index, current_shape, "")

        sf_original.StopEditingTable(True)

        start_editing()

        'Run the create holes routine
        create_holes(AxMap1)

        save_layer_edits()
        LayerList(True)

        ' current_shape is cleared and the shape grid rebuilt, because the saved edits may have
        ' changed the layer's shapes.
        current_shape = -1
        ShapeList_Grid()

        AxMap1.Redraw()
    End Sub

    Private Sub SelectShapesRecursiveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectShapesRecursiveToolStripMenuItem.Click
        'Selects and merges connected shapes on the map using a recursive approach
        Dim merged_LH, layer_3035, merged, buffered_sf, return_value As Object
        Dim SF_orig As MapWinGIS.Shapefile
        ' The index chosen in ToolStripComboBox15 selects what setup_dindex prepares on the 3035
        ' copy. The shared HSI threshold is fixed at 0.5 before the search.
        Dim DI_index As Object = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
        conn_set_calc_HSI_threshold = 0.5

        'Create a new layer with threshold DS-affected patches
        SF_orig = AxMap1.Shapefile(current_layer)
        ' All connectivity work runs on a copy named "3035 Features"; the search starts from
        ' current_shape and marks connected shapes as selected in that copy.
        layer_3035 = reproject_3857_to_3035(current_layer, "3035 Features", False, AxMap1)
        Dim SF_3035 As MapWinGIS.Shapefile = AxMap1.Shapefile(layer_3035)
        'Next, add the features and run the scan

        'Setup dindex (make 3035 coordinates)
        setup_dindex(DI_index, SF_3035)

        'Setup and run the recursive search
        conn_XX_select_shapes_connected_recursive(SF_3035, current_shape, DI_index)

        'Does a shape exist? if so perform the union
        Dim loop_counter, shapes_selected As Object
        shapes_selected = 0 'Change if this occurs

        ' Counts the selected shapes in the 3035 copy; only a count above zero matters below.
        loop_counter = -1
        Do
            loop_counter = loop_counter + 1
            If SF_3035.ShapeSelected(loop_counter) = True Then
                shapes_selected = shapes_selected + 1
            End If

            If loop_counter = SF_3035.NumShapes - 1 Then
                Exit Do
            End If
        Loop

        If shapes_selected > 0 Then
            ' In MapWinGIS the third and fourth arguments buffer only the selected shapes and
            ' merge the results, using US_ConnDirectConTol as the distance and 30 segments.
            buffered_sf = SF_3035.BufferByDistance(US_ConnDirectConTol, 30, True, True)
            AxMap1.AddLayer(buffered_sf, False)

            ' The buffered layer was just added, so its handle is read from the last layer
            ' position.
            merged_LH = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
            AxMap1.LayerName(merged_LH) = "3035 Merged"
            merged_LH = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
            merged = AxMap1.Shapefile(merged_LH)
            ' Only the 3857 copy named "3857 Merged" stays on the map; both 3035 layers are
            ' removed by name.
            return_value = reproject_3035_to_3857(merged_LH, "3857 Merged", True, AxMap1)

            remove_layer_by_name("3035 Merged", AxMap1)

        End If

        remove_layer_by_name("3035 Features", AxMap1)

        LayerList(True)
        AxMap1.Redraw()

    End Sub

    Private Sub AlternativeIndirectPathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlternativeIndirectPathToolStripMenuItem.Click
        Dim merged_LH, layer_3035, merged, buffered_sf, return_value As Object
        Dim SF_orig As MapWinGIS.Shapefile
        ' Runs the same search and merge as the recursive selection, then measures an alternative
        ' indirect distance between two selected shapes.
        Dim DI_index As Object = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
        conn_set_calc_HSI_threshold = 0.5

        'Create a new layer with threshold DS-affected patches
        SF_orig = AxMap1.Shapefile(current_layer)
        layer_3035 = reproject_3857_to_3035(current_layer, "3035 Features", False, AxMap1)
        Dim SF_3035 As MapWinGIS.Shapefile = AxMap1.Shapefile(layer_3035)
        'Next, add the features and run the scan

        'Setup dindex (make 3035 coordinates)
        setup_dindex(DI_index, SF_3035)

        'Setup and run the recursive search
        conn_XX_select_shapes_connected_recursive(SF_3035, current_shape, DI_index)

        'First make sure at least 2 shapes are actually selected

        Dim shape_1 As Object = -1
        Dim shape_2 As Object = -1

        Dim My_sc As Object = -1

        ' Scans the original layer in index order. shape_1 is the lowest selected index and
        ' shape_2 the next; with 4, 9 and 15 selected, they are 4 and 9 and 15 is ignored.
        Do
            My_sc = My_sc + 1
            If SF_orig.ShapeSelected(My_sc) = True Then
                If shape_1 = -1 Then
                    shape_1 = My_sc
                Else
                    shape_2 = My_sc
                    Exit Do
                End If
            End If
            If My_sc = SF_orig.NumShapes - 1 Then
                Exit Do
            End If
        Loop

        ' The temporary "3035 Features" layer is removed before returning, so a failed check
        ' leaves no extra layer.
        If shape_1 = -1 Or shape_2 = -1 Then
            MsgBox("At least two shapes must be selected", MsgBoxStyle.Critical, "Cannot proceed")
            remove_layer_by_name("3035 Features", AxMap1)
            Exit Sub
        End If

        'Does a shape exist? if so perform the union
        Dim loop_counter, shapes_selected As Object
        shapes_selected = 0 'Change if this occurs

        loop_counter = -1
        Do
            loop_counter = loop_counter + 1
            If SF_3035.ShapeSelected(loop_counter) = True Then
                shapes_selected = shapes_selected + 1
            End If

            If loop_counter = SF_3035.NumShapes - 1 Then
                Exit Do
            End If
        Loop

        If shapes_selected > 0 Then
            buffered_sf = SF_3035.BufferByDistance(US_ConnDirectConTol, 30, True, True)
            AxMap1.AddLayer(buffered_sf, False)

            merged_LH = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
            AxMap1.LayerName(merged_LH) = "3035 Merged"
            merged_LH = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
            merged = AxMap1.Shapefile(merged_LH)
            return_value = reproject_3035_to_3857(merged_LH, "3857 Merged", True, AxMap1)

            ' The 3035 merged shapefile, not its 3857 copy, goes to the hub calculation along with
            ' SF_3035 and both shape indexes. Its result is shown as given.
            Dim my_return As Object = conn_XX_alternative_indirect_distance_hub(merged, SF_3035, AxMap1, shape_1, shape_2, True)

            MsgBox(my_return)

            'Next, delete the merged copy from the map

            remove_layer_by_name("3035 Merged", AxMap1)

        End If

        remove_layer_by_name("3035 Features", AxMap1)

        LayerList(True)
        AxMap1.Redraw()

    End Sub

    Private Sub ToolStripTextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox7.KeyPress
        'Enter key adds the category
        If VB.Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            ToolStripButton51_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub SaveMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMapToolStripMenuItem.Click
        ' Both save commands refuse while EditMode is on, so unsaved layer edits must be saved or
        ' cancelled first.
        If EditMode = True Then
            MsgBox("Please save (or cancel) the edits to the map layer before trying to save the map", MsgBoxStyle.Exclamation, "Cannot save map")
            Exit Sub
        End If

        save_map()

    End Sub

    Private Sub SaveMapAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMapAsToolStripMenuItem.Click
        If EditMode = True Then
            MsgBox("Please save (or cancel) the edits to the map layer before trying to save the map", MsgBoxStyle.Exclamation, "Cannot save map")
            Exit Sub
        End If

        'First get the map name
        Dim map_name, old_map_id As Object
        ' The old map id is kept so duplicate_map can copy from it after the new map has become
        ' current.
        old_map_id = current_user_map

        Do

            map_name = InputBox("Please enter a name for the map:", "Map name")

            ' The first test compares by reference with String.Empty. Only a non-empty name leaves
            ' the loop and goes on to create the map.
            If map_name Is System.String.Empty Then
                Exit Sub
            End If

            If map_name = "" Then
                MsgBox("A map name is required.", MsgBoxStyle.Information, "Map name")
            Else
                Exit Do
            End If

        Loop

        ' The new map id must be current before save_map runs, so the save writes to the new map;
        ' duplicate_map then copies objects from the old one.
        current_user_map = create_new_map(map_name)

        'Save map details as per basic control
        save_map()

        'Save the objects etc.
        duplicate_map(old_map_id)

        ' The label shows the name read back from the database for the new map id.
        ToolStripLabel7.Text = "Map name: " & get_user_map_name(current_user_map)

    End Sub

End Class
