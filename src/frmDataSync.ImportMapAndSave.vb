' Runs the shapefile import workflow on the AxMap2 map: a source file is opened as layer 0,
' processed into layer 1 (listed in MapDataImportGrid), cleaned up by selecting and deleting
' shapes, and saved to a new or existing shapefile. Toolbar handlers set the shared current_cursor
' value and call set_map_cursor, which turns it into a map cursor mode plus the
' Selection_Box_Started and ID_Select flags. Cleanup steps walk the grid rows and use each row's
' SID cell as the shape index, then call a shared delete routine and reload the grid.
' Import_file_Save_Status is set to 0 on open and 2 on save, and a new open warns when it is 1.
' Links in the report browser whose URL ends in certain codes act as commands.
Imports MapWinGIS
Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the selection on the current layer, then selects every shape whose grid row has this
    ''' MergeID, using the row's SID as the shape index. The loop reads row 0 before any bound
    ''' check, so the grid must hold at least one row.
    ''' </summary>
    Private Sub highlight_shapes_marked_to_merge(ByVal MergeID)
        Dim j
        With AxMap2.get_Shapefile(current_layer)
            .SelectNone()
            Dim selectedSID = 0
            j = -1
            While True
                j = j + 1
                ' MergeID is untyped, so this is a late-bound Object comparison between the cell
                ' value and the argument.
                If MapDataImportGrid.Rows(j).Cells("MergeID").Value = MergeID Then
                    selectedSID = MapDataImportGrid.Rows(j).Cells("SID").Value
                    .ShapeSelected(selectedSID) = True
                End If
                If j = MapDataImportGrid.Rows.Count - 1 Then Exit While
            End While
            ' Zooms to the SID of the last matching row; if no row matched, selectedSID is still 0
            ' and shape 0 is used.
            zoom_to_shape(selectedSID, False, AxMap2)
        End With
        AxMap2.Redraw()
    End Sub
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        'flip between vertical and horizontal spliter
        Dim splitter_ratio
        If SplitContainer4.Orientation = Orientation.Vertical Then
            ' The splitter keeps the same fraction across the flip: width 800 with distance 200
            ' gives a ratio of 0.25, so a height of 600 becomes a distance of 150.
            splitter_ratio = SplitContainer4.SplitterDistance / SplitContainer4.Width
            SplitContainer4.Orientation = Orientation.Horizontal
            SplitContainer4.SplitterDistance = SplitContainer4.Height * splitter_ratio
        Else
            splitter_ratio = SplitContainer4.SplitterDistance / SplitContainer4.Height
            SplitContainer4.Orientation = Orientation.Vertical
            SplitContainer4.SplitterDistance = SplitContainer4.Width * splitter_ratio
        End If
    End Sub
    ''' <summary>
    ''' Makes the imported layer selectable and the source layer not, then enters cursor 10, the
    ''' selection-box mode.
    ''' </summary>
    Private Sub ToolStripButton48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton48.Click
        reset_shapefile_selectable()
        current_cursor = 10
        set_map_cursor(True)
    End Sub
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        'manual ID (CTRL+I)
        current_cursor = 2
        set_map_cursor(True)

    End Sub
    ''' <summary>
    ''' Both flags are cleared before the mode is chosen. Only 2 and 9 set ID_Select, and only 10
    ''' sets Selection_Box_Started. A value outside 0 to 11 leaves CursorMode as it was.
    ''' </summary>
    Public Sub set_map_cursor(ByVal refresh_land_groups_list As Boolean)
        Selection_Box_Started = False
        ID_Select = False
        If current_cursor = 0 Then
            AxMap2.CursorMode = tkCursorMode.cmNone
        ElseIf current_cursor = 1 Then
            AxMap2.CursorMode = tkCursorMode.cmPan
        ElseIf current_cursor = 2 Then
            'individual ID
            ID_Select = True
            AxMap2.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap2.CursorMode = tkCursorMode.cmMoveShapes
        ElseIf current_cursor = 3 Then
            AxMap2.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap2.CursorMode = tkCursorMode.cmMoveShapes
        ElseIf current_cursor = 4 Then
            'zoom previous
            AxMap2.CursorMode = tkCursorMode.cmZoomIn
        ElseIf current_cursor = 5 Then
            AxMap2.CursorMode = tkCursorMode.cmZoomOut 'zoom out
        ElseIf current_cursor = 6 Then
            'zoom to layer
            AxMap2.CursorMode = tkCursorMode.cmMeasure
        ElseIf current_cursor = 7 Then
            'zoom to map
            If Not current_fmdb = "" Then
                ' Reading CurrentScale and writing it back re-applies the present scale. This
                ' happens only when current_fmdb is not empty.
                Dim current_scale_temp
                current_scale_temp = AxMap2.CurrentScale
                AxMap2.CurrentScale = current_scale_temp
            End If
            AxMap2.CursorMode = tkCursorMode.cmNone
        ElseIf current_cursor = 8 Then
            'info
            AxMap2.CursorMode = tkCursorMode.cmSplitByPolyline
        ElseIf current_cursor = 9 Then
            'zoom to selected shapes
            ID_Select = True
            AxMap2.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap2.CursorMode = tkCursorMode.cmMoveShapes
            With AxMap1.get_Shapefile(current_layer)
                .SelectNone()
                AxMap2.Redraw()
            End With
        ElseIf current_cursor = 10 Then
            Selection_Box_Started = True
            ' The mode passes through cmNone first, so the assignment of cmEraseByPolygon is a
            ' change even when the map is already in that mode.
            AxMap2.CursorMode = tkCursorMode.cmNone
            AxMap2.CursorMode = tkCursorMode.cmEraseByPolygon
        ElseIf current_cursor = 11 Then
            If Not current_fmdb = "" Then
                Dim current_scale_temp
                current_scale_temp = AxMap2.CurrentScale
                AxMap2.CurrentScale = current_scale_temp
            End If
            AxMap2.CursorMode = tkCursorMode.cmNone
        End If
    End Sub
    ''' <summary>
    ''' Layer 1 is the imported layer and layer 0 the source layer. Any exception, for example with
    ''' only one layer open, is swallowed, and the redraw is then skipped.
    ''' </summary>
    Private Sub reset_shapefile_selectable()
        'make layer 1 selectable and layer 0 not
        Try
            AxMap2.get_Shapefile(1).Selectable = True
            AxMap2.get_Shapefile(0).Selectable = False
            AxMap2.Redraw()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        current_cursor = 1
        set_map_cursor(True)
    End Sub
    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
        ' The grid is reloaded after the delete so its rows and SIDs match the shapes that remain.
        import_02_delete_unselected()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub
    ''' <summary>
    ''' Inverts the selection of every shape listed in the grid, then deletes what is selected, so
    ''' only the shapes the user had selected survive. Example: SIDs 0, 1 and 2 with only 1 selected
    ''' become 0 and 2 selected, and those two are deleted. The grid must have at least one row.
    ''' </summary>
    Private Sub import_02_delete_unselected()
        Dim j
        With AxMap2.get_Shapefile(current_layer)
            j = -1
            While True
                j = j + 1
                Dim shapeID = MapDataImportGrid.Rows(j).Cells("SID").Value
                If .ShapeSelected(shapeID) = True Then
                    .ShapeSelected(shapeID) = False
                Else
                    .ShapeSelected(shapeID) = True
                End If
                If j = MapDataImportGrid.Rows.Count - 1 Then Exit While
            End While
        End With
        Aggregate_Features_central_02_delete_selected(AxMap2)
    End Sub
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        ' Areas are added before small shapes are deleted, and the grid is reloaded only after
        ' both steps.
        import_07a_add_areas()
        import_07b_delete_small()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub
    ''' <summary>
    ''' Selects every row whose Area cell is below 50 and deletes those shapes. A shape with an area
    ''' of exactly 50 is kept: areas 12, 50 and 80 delete only the first.
    ''' </summary>
    Private Sub import_07b_delete_small()
        Dim map_scale_temp = AxMap2.CurrentScale
        Dim area_threshold = 50
        With AxMap2.get_Shapefile(current_layer)
            .SelectNone()
            Dim j
            j = -1
            While True
                j = j + 1
                If MapDataImportGrid.Rows(j).Cells("Area").Value < area_threshold Then
                    Dim shapeID = MapDataImportGrid.Rows(j).Cells("SID").Value
                    .ShapeSelected(shapeID) = True
                End If
                If j = MapDataImportGrid.Rows.Count - 1 Then Exit While
            End While
        End With
        Aggregate_Features_central_02_delete_selected(AxMap2)
        ' The scale saved before the delete is set again afterwards, so the map zoom is restored.
        AxMap2.CurrentScale = map_scale_temp
    End Sub
    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click
        import_report(WebBrowser4, 0)
    End Sub
    ''' <summary>
    ''' Links starting with "http" are cancelled and opened through the shell. Any other URL is
    ''' routed by its last three characters: "mps" shows a message, "sav" saves, "imp" starts the
    ''' import, "sch" switches to tab 2, and "set" edits an option. Other endings navigate normally.
    ''' </summary>
    Private Sub WebBrowser4_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser4.Navigating
        Dim shp = AxMap1.get_Shapefile(current_layer)
        Dim str_url = e.Url.ToString()
        Dim LCstr = str_url.Substring(0, 4)
        If LCstr = "http" Then
            e.Cancel = True
            Dim p As New System.Diagnostics.Process()
            Dim psi As New System.Diagnostics.ProcessStartInfo(str_url)
            psi.UseShellExecute = True
            psi.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = psi
            p.Start()
        Else
            Dim lastThree As Object = str_url.Substring(str_url.Length - 3)
            If lastThree = "mps" Then
                MsgBox("separate multipart polygons")
                e.Cancel = True
            ElseIf lastThree = "sav" Then
                e.Cancel = True
                save_imported_data()
            ElseIf lastThree = "imp" Then
                e.Cancel = True
                import_00_hub()
            ElseIf lastThree = "sch" Then
                TabControl5.SelectedIndex = 2
                e.Cancel = True
            ElseIf lastThree = "set" Then
                ' The option id is the file name of the URL without its extension, so a URL ending
                ' in "/28.set" gives "28".
                Dim option_id = System.IO.Path.GetFileNameWithoutExtension(str_url)
                current_OPID = option_id
                myinputbox_Type = 5
                Dim myinputbox As New frmMyInputBox
                myinputbox.Location = Me.Location
                myinputbox.ShowDialog()
                e.Cancel = True
                ' The report is rebuilt only when the input box was not cancelled, so it shows the
                ' changed option.
                If myinputbox_Cancel = False Then import_report(WebBrowser4, 0)

            End If
        End If
    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click

        import_10_delete_data_fields()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub
    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        ' The report and the process grid are built before ImportValidityCheck is read, and the
        ' import starts only when that flag is True.
        TabControl5.SelectedIndex = 3
        import_report(WebBrowser4, 0)
        import_setup_ImportProcessGrid()
        If ImportValidityCheck = False Then
            MsgBox("Some issues need to be resolved before import can begin. Please read the report and make adjustments accordingly.", MsgBoxStyle.Critical, "Shapefile import")
            Exit Sub
        End If
        import_00_hub()
    End Sub
    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
        save_imported_data()
    End Sub
    Private Sub save_imported_data()
        ' Cancel aborts, Yes creates a new file, and every other answer appends to an existing
        ' one.
        Dim yesno As Object = MsgBox("Do you want to save the polygons to a new shapefile (Yes) or add then to an existing shapefile (No)?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Save polygons")
        If yesno = MsgBoxResult.Cancel Then
            Exit Sub
        ElseIf yesno = MsgBoxResult.Yes Then
            save_imported_data_to_new_shapefile()
        Else
            save_imported_data_to_existing_shapefile()
        End If
    End Sub
    Private Sub save_imported_data_to_new_shapefile()
        Dim shp = AxMap2.get_Shapefile(current_layer)
        ' An empty name means the save dialog was closed without a file, and nothing is written.
        Dim new_filename = save_shp_dialog(SaveFileDialog1, 1, "", True)
        If new_filename = "" Then
            Exit Sub
        Else
            shp.SaveAs(new_filename)
            ' The file is registered in the project with type 3. The projection file is rewritten
            ' after SaveAs, once the shapefile exists on disk.
            add_file_to_FEAST_project(3, new_filename)
            Import_file_Save_Status = 2
            rewrite_projection_file_3857(new_filename)
        End If
    End Sub
    ''' <summary>
    ''' Appends every shape of the current layer to the end of a chosen shapefile. Only the LID and
    ''' "Land name" values are copied. The field indexes are looked up by name in each file
    ''' separately, so the two files may order their columns differently.
    ''' </summary>
    Private Sub save_imported_data_to_existing_shapefile()
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        OpenFileDialog1.Filter = "Shapefile (*.shp)|*.shp"
        OpenFileDialog1.Title = "Open Shapefile"
        If lastpath_shp = "" Then
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath_shp
        End If
        OpenFileDialog1.ShowDialog()
        Dim filename
        If Not OpenFileDialog1.FileName = "" Then
            filename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        lastpath_shp = System.IO.Path.GetDirectoryName(filename)
        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)
        If filename = "" Then
            Exit Sub
        Else
            Dim FinalShp = AxMap2.get_Shapefile(current_layer)
            ' Select the file with which to merge.
            Dim sfMerge As Shapefile = New ShapefileClass()
            sfMerge.Open(filename)
            sfMerge.StartEditingShapes(True)
            Dim LIDfield = get_field_index_from_name(FinalShp, "LID")
            Dim landnamefield = get_field_index_from_name(FinalShp, "Land name")
            Dim LIDfield_shpmerge = get_field_index_from_name(sfMerge, "LID")
            Dim landnamefield_shpmerge = get_field_index_from_name(sfMerge, "Land name")
            ' Loop through each feature of the shape file.
            Dim j
            j = -1
            While True
                j = j + 1
                Dim shp = FinalShp.Shape(j)
                ' Inserting at NumShapes appends, so the shapes already in the target keep their
                ' indexes.
                Dim index As Integer = sfMerge.NumShapes
                If Not sfMerge.EditInsertShape(shp, index) Then
                    ' A failed insert shows a message, and the loop goes on, writing the cell
                    ' values at the same index.
                    MsgBox("Failed to insert shape at index " & j)
                End If
                Dim s1 = FinalShp.CellValue(LIDfield, j)
                sfMerge.EditCellValue(LIDfield_shpmerge, index, s1)
                Dim s2 = FinalShp.CellValue(landnamefield, j)
                sfMerge.EditCellValue(landnamefield_shpmerge, index, s2)
                ' The first shape is read before this check, so the current layer must hold at
                ' least one shape.
                If j = FinalShp.NumShapes - 1 Then Exit While
            End While
            ' Edits are applied and the edit session ends before the file is closed. The save
            ' status is then set to 2.
            sfMerge.StopEditingShapes(True, True)
            sfMerge.Close()
            Import_file_Save_Status = 2
        End If
    End Sub
    Private Sub ToolStripButton32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton32.Click
        ' The warning appears only while the status is 1. Both No and Cancel stop here.
        If Import_file_Save_Status = 1 Then
            ' Both No and Cancel keep the unsaved import, and only Yes goes on.
            Dim userchoice = MsgBox("The data for the previous import has not been saved yet. Do you want to proceed with opening a new file to import?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Open file to import")
            If userchoice = MsgBoxResult.Cancel Or userchoice = MsgBoxResult.No Then Exit Sub
        End If
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        OpenFileDialog1.Filter = "Shapefile (*.shp)|*.shp"
        OpenFileDialog1.Title = "Open Shapefile"
        If lastpath_shp = "" Then
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath_shp
        End If
        OpenFileDialog1.ShowDialog()
        Dim filename
        If Not OpenFileDialog1.FileName = "" Then
            filename = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        lastpath_shp = System.IO.Path.GetDirectoryName(filename)
        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)
        ' The save status is reset and every layer is removed before the new file is opened.
        Import_file_Save_Status = 0
        'remove all previously opened file from the map
        AxMap2.RemoveAllLayers()
        'restore certain tools and tabs if they have been hidden before
        TabControl5.Enabled = True
        ToolStrip8.Enabled = True
        ToolStripButton15.Enabled = True
        ToolStripButton31.Enabled = True
        AxMap2.Visible = True
        'update status information and progress bar
        current_layer = 0
        Dim opened_file = OpenShapeFile(filename, AxMap2, True)
        ToolStripStatusLabel7.Text = opened_file
        'update layer transparency to 50%
        set_layer_trans(AxMap2, ToolStripComboBox10, current_layer)
        ToolStripStatusLabel8.Text = "Loading source data (1/3)..."
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True
        ' DoEvents lets the status label and progress bar repaint before each long step of the
        ' three.
        Application.DoEvents()
        Load_MapDataGrid(current_layer, MapDataSourceGrid, ToolStripStatusLabel10)
        get_map_layer_fields(ToolStripComboBox9, False)
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        Dim source_shp = AxMap2.get_Shapefile(current_layer)
        Dim multipart_shp_states = does_shapefile_contain_multipart_polygones(source_shp)
        ToolStripStatusLabel8.Text = "Processing polygons for import (2/3)..."
        ToolStripProgressBar2.Value = 0
        Application.DoEvents()
        import_01_separate()
        ToolStripStatusLabel8.Text = "Loading data for import (3/3)..."
        ToolStripProgressBar2.Value = 0
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True
        ' The import grid is loaded from layer 1 by its index, because current_layer is still 0 at
        ' this point.
        Load_MapDataGrid(1, MapDataImportGrid, ToolStripStatusLabel9)
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        ToolStripStatusLabel8.Visible = False
        ToolStripProgressBar2.Visible = False
        ' The imported layer is hidden, so the source layer is shown first, matching tab 0.
        AxMap2.set_LayerVisible(1, False)

    End Sub
    Private Sub MapDataSourceGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapDataSourceGrid.Click
        'zoom to the shape that is selected in the grid
        If SplitContainer4.Panel2Collapsed = False Then
            show_selected_shape_on_map(True)
        End If
    End Sub
    Private Sub TabControl5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl5.SelectedIndexChanged
        ' Tab 3 rebuilds the report and the process grid each time it is selected.
        If TabControl5.SelectedIndex = 3 Then
            import_report(WebBrowser4, 0)
            import_setup_ImportProcessGrid()
        End If
        ' Both selection buttons are disabled first. They are enabled again only on tabs other
        ' than 0 when both layers exist.
        ToolStripButton26.Enabled = False
        ToolStripButton48.Enabled = False
        If AxMap2.NumLayers = 0 Then Exit Sub
        'when the selected tab changes on the import shapefile tab, display the correct layer
        If AxMap2.NumLayers = 1 Then
            ' With one layer, layer 0 stays current and no layer is hidden.
            current_layer = 0
        ElseIf TabControl5.SelectedIndex = 0 Then
            'first tab selected, hide imported data layer (1=imported layer, 0=source layer)
            current_layer = 0
            AxMap2.set_LayerVisible(1, False)
            ' Tab 0 shows the source layer and switches to pan, which also clears the
            ' selection-box flag.
            current_cursor = 1
            set_map_cursor(True)
        Else
            'other tab selected, hide source data layer (1=imported layer, 0=source layer)
            current_layer = 1
            AxMap2.set_LayerVisible(0, False)
            ToolStripButton26.Enabled = True
            ToolStripButton48.Enabled = True
        End If
        AxMap2.set_LayerVisible(current_layer, True)
        'update layer transparency for active layer
        set_layer_trans(AxMap2, ToolStripComboBox10, current_layer)
        get_map_layer_fields(ToolStripComboBox9, False)
    End Sub
    Private Sub AxMap2_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxMap2.DblClick
        ' A double click during box selection stays in erase-by-polygon mode and rebuilds the
        ' report with mode 1.
        If Selection_Box_Started Then
            Selection_Box_Started = True
            AxMap2.CursorMode = tkCursorMode.cmNone
            AxMap2.CursorMode = tkCursorMode.cmEraseByPolygon
            import_report(WebBrowser4, 1)
        End If
    End Sub
    Private Sub AxMap2_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles AxMap2.MouseDownEvent
        ' Button value 2 is the right button. It restarts box selection if it is active. Otherwise
        ' it only sets cmNone and leaves current_cursor unchanged.
        If e.button = 2 Then
            If Selection_Box_Started = True Then
                current_cursor = 10
                set_map_cursor(True)
            Else
                AxMap2.CursorMode = tkCursorMode.cmNone
            End If
        End If
    End Sub
    Private Sub AxMap2_ProjectionMismatch(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_ProjectionMismatchEvent) Handles AxMap2.ProjectionMismatch
        ' The flag is only set here and is never cleared.
        Proj_Mismatch = True
    End Sub
    Private Sub AxMap2_ShapeIdentified(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_ShapeIdentifiedEvent) Handles AxMap2.ShapeIdentified
        Axmap_Select_Only(sender, e)
    End Sub
    Private Sub LinkByLandNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkByLandNameToolStripMenuItem.Click
        Batch_process_linking(1)
    End Sub
    Private Sub LinkByLandIDLIDToShapeIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkByLandIDLIDToShapeIndexToolStripMenuItem.Click
        Batch_process_linking(2)
    End Sub

    Private Sub ToolStripButton33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton33.Click
        change_background_map()
    End Sub
    ''' <summary>
    ''' Opens the input box for option 28, then reads the stored background (13 if none is stored)
    ''' and applies it to AxMap1. If the returned value differs, it is saved and the settings are
    ''' reloaded. AxMap2 is then given the same stored value.
    ''' </summary>
    Private Sub change_background_map()
        Dim option_id As Object = 28
        current_OPID = option_id
        myinputbox_Type = 5
        Dim myinputbox As New frmMyInputBox
        myinputbox.Location = Me.Location
        myinputbox.ShowDialog()
        Dim background_currentMap As Object = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", 13)
        Dim background_newMap As Object = Background_Map(background_currentMap, False, AxMap1, Label1)
        If background_newMap <> background_currentMap Then
            SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", background_newMap)
            load_public_setting_variable_dictionary()
            set_public_setting_variable_values()
        End If
        background_newMap = Background_Map(background_currentMap, False, AxMap2, Label5)

    End Sub
    Private Sub ToolStripButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton34.Click
        change_background_map()
    End Sub
    Private Sub ToolStripButton35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton35.Click
        ' The grid is reloaded after encompassed shapes are deleted so its rows match the layer.
        import_04_delete_encompassed()
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
    End Sub

End Class
