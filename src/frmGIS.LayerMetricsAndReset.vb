' Exports the map as an image, runs the metrics panel for the current feature layer, resets a
' layer's data fields and buffers selected shapes. The metrics path runs as follows:
' indicators_on_map refills the metric combo and the indicator list while skipflag holds back
' their change handlers. sync_indicator_checkedlst_with_map_field then ticks each indicator whose
' field exists in the layer, and ToolStripButton24 adds ticked indicators' fields and values
' before re-syncing. Shared form state (current_layer, current_shape, current_IID, skipflag,
' lastpath) links these routines.
Imports System.IO

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captures the map by copying screen pixels, so any window lying over the map is captured too.
    ''' An empty sfile opens a save dialog; cancelling or an empty name jumps straight to the label
    ''' that restores the zoom bar.
    ''' </summary>
    Private Sub screen_shot_TEST(ByVal sfile)


        ' The zoom bar is hidden and DoEvents lets the control repaint, so the bar is not in the
        ' captured pixels.
        AxMap1.ShowZoomBar = False
        AxMap1.Redraw()
        Application.DoEvents()

        If sfile = "" Then
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "JPG|*.jpg|PNG|*.png|GIF|*.gif|TIF|*.tif"
            saveFileDialog1.Title = "Save map image as..."
            saveFileDialog1.OverwritePrompt = True
            If lastpath = "" Then
                saveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Else
                saveFileDialog1.InitialDirectory = lastpath
            End If

            If saveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                GoTo CleanUpAndExit
            ElseIf saveFileDialog1.FileName <> "" Then
                sfile = saveFileDialog1.FileName
            Else
                GoTo CleanUpAndExit
            End If
            ' The chosen folder is remembered in lastpath and in the application settings, so the
            ' next dialog opens there.
            lastpath = Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        End If

        Me.Refresh()
        Dim gr As Graphics = Me.CreateGraphics()
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        gr.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        gr.Dispose()
        Dim s As Size = AxMap1.Size
        ' The map's screen position is derived from the form's client origin plus the heights of
        ' the strips stacked above it. For example, a client top of 100 with strips of 25, 25 and
        ' 24 gives y = 174. Changing the layout above the map means changing this offset.
        Dim x As Integer = Me.PointToScreen(Point.Empty).X
        Dim y As Integer = Me.PointToScreen(Point.Empty).Y + Me.ToolStrip1.Height + ToolStrip5.Height + MenuStrip1.Height
        ' When shown, the left panel (SplitterDistance) and ToolStrip13 sit left of the map and
        ' shift x by their widths.
        If SplitContainer1.Panel1Collapsed = False Then
            x = x + SplitContainer1.SplitterDistance
        End If
        If ToolStrip13.Visible Then
            x = x + ToolStrip13.Width
        End If
        Dim ScreenShot As New Bitmap(s.Width, s.Height)
        Using Graph As Graphics = Graphics.FromImage(ScreenShot)
            Graph.CopyFromScreen(x, y, 0, 0, s, CopyPixelOperation.SourceCopy)
        End Using
        ' The comparison is case-sensitive and lists fixed lowercase extensions; any other
        ' extension matches no branch and no file is written.
        Dim fformat = Path.GetExtension(sfile)
        If fformat = ".jpg" Then
            ScreenShot.Save(sfile, Imaging.ImageFormat.Jpeg)
        ElseIf fformat = ".png" Then
            ScreenShot.Save(sfile, Imaging.ImageFormat.Png)
        ElseIf fformat = ".bmp" Then
            ScreenShot.Save(sfile, Imaging.ImageFormat.Bmp)
        ElseIf fformat = ".gif" Then
            ScreenShot.Save(sfile, Imaging.ImageFormat.Gif)
        ElseIf fformat = ".tif" Then
            ScreenShot.Save(sfile, Imaging.ImageFormat.Tiff)
        End If
        ScreenShot.Dispose()

' Reached both after a save and on cancel, so the zoom bar is always restored.
CleanUpAndExit:
        AxMap1.ShowZoomBar = True
        AxMap1.Redraw()

    End Sub

    ''' <summary>
    ''' The layer handle is read from the "LH" cell of LayerGrid's current row and becomes
    ''' current_layer before saving.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click

        Dim row, column As Object
        Dim lay As Object
        row = Me.LayerGrid.CurrentCell.RowIndex 'row
        column = Me.LayerGrid.CurrentCell.ColumnIndex 'column

        lay = LayerGrid.Rows.Item(row).Cells("LH").Value

        current_layer = lay
        save_shp_file_as(current_layer)

    End Sub

    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click

        ' Needed because the Do...Loop Until body runs once before its test, so an empty list
        ' would call SetItemChecked(0).
        If CheckedListBox2.Items.Count = 0 Then Exit Sub

        Dim c As Object
        c = -1
        Do
            c += 1
            CheckedListBox2.SetItemChecked(c, True)
        Loop Until c = CheckedListBox2.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Fills the metrics panel for the current feature layer: ToolStripComboBox15 lists the
    ''' spatial metrics (type S) selected in the data file, and CheckedListBox2 the indicators of
    ''' the category chosen in ToolStripComboBox4 whose data can be put on the layer, ticked where
    ''' the layer already holds them. The report of the spatial metric selected is then shown.
    ''' </summary>
    Private Sub indicators_on_map()
        Dim cat_item, Cat01 As Object
        Dim skipflag_store As Object

        ' The lists are refilled without their change events running the metric each time.
        skipflag_store = skipflag
        skipflag = 1

        FEAST_indicator_list_toolstrip_combobox(ToolStripComboBox15, "S", 1, True)
        ToolStripComboBox15.Visible = True

        ' The category codes of ToolStripComboBox4 stand for these Category 01 values: 0 all, 1
        ' biodiversity (B), 2 ecosystem service (E) and 3 biodiversity framework (F).
        Cat01 = ""
        If Not IsNothing(ToolStripComboBox4.SelectedItem) Then
            cat_item = CInt(CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData)
            If cat_item = 1 Then Cat01 = "B"
            If cat_item = 2 Then Cat01 = "E"
            If cat_item = 3 Then Cat01 = "F"
        End If
        indicator_search_CheckedListBox(CheckedListBox2, "", "", Cat01, 0, current_IID, True, True, False)
        sync_indicator_checkedlst_with_map_field()

        skipflag = skipflag_store

        ' This runs after skipflag is restored, so the hub runs once for the selected metric.
        ' current_IID as used by the search above still held its previous value.
        If Not IsNothing(ToolStripComboBox15.SelectedItem) Then
            current_IID = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
            SMA_00_Spatial_Metric_Assessment_Hub(current_IID, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Ticks the indicators of CheckedListBox2 whose field (DBF name) is in the current layer and
    ''' clears the others.
    ''' </summary>
    Private Sub sync_indicator_checkedlst_with_map_field()
        ' Nothing is changed when no layer is current, the list is empty or the layer has no
        ' shapefile; the Do loop below needs at least one item.
        If current_layer = -1 Then Exit Sub
        If CheckedListBox2.Items.Count = 0 Then Exit Sub
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        If IsNothing(sf) Then Exit Sub
        Dim c, IID, dbf_name As Object
        c = -1
        Do
            c += 1
            IID = CInt(CType(CheckedListBox2.Items(c), clsItemData).ItemData)
            dbf_name = get_indicator_details(IID, 5)
            ' An indicator without a DBF name cannot have a field, so it is unticked.
            If IsDBNull(dbf_name) Or IsNothing(dbf_name) Then
                CheckedListBox2.SetItemChecked(c, False)
            Else
                ' Ticked exactly when the layer has a field of that name (index not -1), so ticks
                ' from earlier layers are cleared too.
                CheckedListBox2.SetItemChecked(c, get_field_index_from_name(sf, dbf_name) <> -1)
            End If
        Loop Until c = CheckedListBox2.Items.Count - 1
    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        'Add the data of the ticked indicators to the current layer: a field per indicator (its DBF name) holding each feature's value
        If current_layer = -1 Then
            MsgBox("Please select a valid map layer to use this tool.", MsgBoxStyle.Critical, "Add metrics to map layer")
            Exit Sub
        End If
        If current_fmdb = "" Then
            MsgBox("Please open a valid data file to use this tool.", MsgBoxStyle.Critical, "Add metrics to map layer")
            Exit Sub
        End If
        If CheckedListBox2.CheckedItems.Count = 0 Then
            MsgBox("No metrics are selected. Please select the metrics to add to the map layer.", MsgBoxStyle.Critical, "Add metrics to map layer")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        Dim IID, dbf_name As Object
        ' Only ticked items are processed; unticked indicators keep any field already on the
        ' layer.
        For Each itm As Object In CheckedListBox2.CheckedItems
            IID = CInt(CType(itm, clsItemData).ItemData)
            dbf_name = get_indicator_details(IID, 5)
            ' Indicators with no DBF name are skipped rather than given a field.
            If IsDBNull(dbf_name) Then Continue For
            ' The field is created only when missing, so running again reuses it instead of adding
            ' a second field of that name.
            If get_field_index_from_name(sf, dbf_name) = -1 Then
                Add_Field_to_DBF(dbf_name, 2, current_layer, AxMap1)
            End If
            add_impact_data_to_map_layer_NEW(IID, sf)
        Next

        ' The new fields show in the map data, the calculator and the label lists.
        shp_fields_grid(MapFieldGrid, False, False)
        shp_fields_checkedlistbox(CheckedListBox3, True, True)
        ' Re-syncing ticks every indicator whose field now exists, including ones added here.
        sync_indicator_checkedlst_with_map_field()
        ' A feature is selected when current_shape is 0 or more; its data grid is rebuilt so the
        ' new columns appear.
        If current_shape >= 0 Then
            setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
            display_data_horizontal(current_shape, current_layer, MapDataGrid)
        End If
        If TabControl7.SelectedIndex = 1 Then view_attribute_table()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        'the category of the indicators listed
        If skipflag = 1 Then Exit Sub
        If current_layer_SFT <> 1 Then Exit Sub
        indicators_on_map()
    End Sub

    Private Sub ToolStripComboBox15_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox15.SelectedIndexChanged
        'the spatial metric shown in the metrics panel; the choice is kept for the next session
        If skipflag = 1 Then Exit Sub
        If IsNothing(ToolStripComboBox15.SelectedItem) Then Exit Sub
        current_IID = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
        ' Stored as "SM_IID_Selected" so the same metric can be chosen next session.
        SaveSetting(Application.ProductName, "Settings", "SM_IID_Selected", current_IID)
        SMA_00_Spatial_Metric_Assessment_Hub(current_IID, False, False)
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click


        reset_impact_data()

    End Sub

    ''' <summary>
    ''' Clears the data fields of the current layer after one or two confirmations. Only Yes
    ''' proceeds; No and Cancel both exit.
    ''' </summary>
    Private Sub reset_impact_data()
        Dim rowIndex, dbid, used_elsewhere, ans As Object

        If current_layer = -1 Then
            MsgBox("Please select a valid map layer to use this tool.", MsgBoxStyle.Critical, "Reset data fields")
            Exit Sub
        End If

        ans = MsgBox("Are you sure you want to reset the data fields? This will delete the existing data in the shapefile", MsgBoxStyle.Critical + vbYesNoCancel, "Reset data fields")
        If ans = vbNo Or ans = vbCancel Then Exit Sub

        rowIndex = LayerGrid.CurrentCell.RowIndex 'row
        ' The DBID of the selected LayerGrid row decides whether other maps of current_user_map
        ' share this layer; if so, a second confirmation is asked.
        dbid = LayerGrid.Rows.Item(rowIndex).Cells("DBID").Value

        used_elsewhere = is_map_layer_used_in_other_maps(current_user_map, dbid)
        If used_elsewhere = True Then
            ans = MsgBox("This map layer is used in other maps, so deleting may affect these maps. Are you still sure you want to reset the data fields (and delete the data)?", MsgBoxStyle.Critical + vbYesNoCancel, "Reset data fields")
            If ans = vbNo Or ans = vbCancel Then Exit Sub
        End If

        ' False here, whereas reset_ALL_data passes True after a prompt that names the LID and
        ' land name fields.
        reset_DBF_data_fields(False, AxMap1, current_layer)

        ' Refreshes the views that depend on the layer's fields; the horizontal grid for a
        ' selected feature is rebuilt after it.
        layer_changed(True, True)

        If current_shape >= 0 Then
            setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
            display_data_horizontal(current_shape, current_layer, MapDataGrid)
        End If

    End Sub

    ''' <summary>
    ''' Asks once, without the map-layer check or the other-maps check made in reset_impact_data.
    ''' </summary>
    Private Sub reset_ALL_data()
        Dim ans As Object
        ans = MsgBox("Do you want to reset all data fields including the land identification (LID) and land name fields? (This will remove all links to the Data file)", MsgBoxStyle.Critical + vbYesNoCancel, "Reset data fields")
        If ans = vbNo Or ans = vbCancel Then Exit Sub

        Call reset_DBF_data_fields(True, AxMap1, current_layer)

        layer_changed(True, True)

        If current_shape >= 0 Then
            setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
            display_data_horizontal(current_shape, current_layer, MapDataGrid)
        End If

    End Sub

    ''' <summary>
    ''' Buffers the selected shapes of the current layer and returns the new layer's handle, or
    ''' Nothing when no shape is selected.
    ''' </summary>
    Private Function Buffer_hub(ByVal update_ShapeList, ByVal update_LayerList, ByVal buffer_distance, ByVal lname, ByVal layervisible)

        Buffer_hub = Nothing
        Dim del_id, i, index, reproj_id, buffer_LH, newmap As Object

        Dim shp As MapWinGIS.Shapefile
        shp = AxMap1.Shapefile(current_layer)
        newmap = shp.Filename

        ListBox3.Items.Clear()
        ' Selected shape indices are collected in ListBox3 so the same selection can be applied to
        ' the reprojected copy.
        i = -1
        Do
            i += 1

            If shp.ShapeSelected(i) = True Then
                ListBox3.Items.Add(i)
            End If
            If i >= shp.NumShapes - 1 Then Exit Do

        Loop
        If ListBox3.Items.Count = 0 Then
            MsgBox("No shapes selected", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Function
        End If
        ' The copy's shapes are selected by the same indices, which relies on the reprojection
        ' keeping the shape order.
        reproj_id = reproject_3857_to_3035(current_layer, "3035", False, AxMap1)
        Dim reproj_sf = AxMap1.Shapefile(reproj_id)

        del_id = reproj_id
        AxMap1.Redraw()

        i = -1
        Do
            i += 1
            index = CInt(ListBox3.Items.Item(i).ToString())
            reproj_sf.ShapeSelected(index) = True
            ' Exits after the last stored index; ListBox3 is known to be non-empty here.
            If i = ListBox3.Items.Count - 1 Then Exit Do
        Loop

        AxMap1.Redraw()


        ' The buffer is built from the selected shapes of the reprojected copy, with 3857 passed
        ' along for the result.
        buffer_LH = add_poly_buffer(del_id, buffer_distance, lname, layervisible, 3857, AxMap1)
        Buffer_hub = buffer_LH
        Add_Memory_Layer_Field(AxMap1, buffer_LH)

        ' The temporary reprojected layer, named "3035", is removed once the buffer exists.
        remove_layer_by_name("3035", AxMap1)
        AxMap1.Redraw()

        ' The layer list is rebuilt only on request, passing update_ShapeList through.
        If update_LayerList = True Then
            LayerList(update_ShapeList)
        End If

    End Function

End Class
