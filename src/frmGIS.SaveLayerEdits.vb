' Saves the current layer's shape edits and, when a feature data file is open, links new shapes to
' landscape feature records and recalculates their areas. It also removes a map layer and builds
' colour categories for a layer. save_layer_edits commits the shapefile and ends interactive
' editing. It then works through ShapeGrid, whose rows pair a shape index (SID) with a feature id
' (LID), and ends by offering to delete the data of polygons queued in DeleteList. The routines
' share form state: current_layer, current_layer_SFT, current_shape, skipflag and US_AutoSave.
' Remove_Layer asks save_layer_edits_check first when edit mode is on, so pending edits are dealt
' with before the layer is closed.
Imports System.IO
Imports Ionic.Zip
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The shapefile is saved and editing stopped before anything else, so every later step reads
    ''' the committed shapes and attribute table. A layer type of 0 only turns edit mode off and
    ''' skips all feature linking and the DeleteList prompt.
    ''' </summary>
    Private Sub save_layer_edits()
        LayerGrid.Enabled = True
        Move_Shape = False
        Dim new_FID As Object
        Dim type_name As Object
        Dim GID As Object
        Dim siz As Object
        Dim z As Object
        Dim lid As Object
        Dim LID_index As Object
        Dim FT_name As Object
        Dim land_name_index As Object
        Dim Row As Object
        Dim aa As Object
        Dim ee As Object
        ' current_layer is a map layer handle, not a position in the layer list.
        Dim shpfile As Shapefile = AxMap1.Shapefile(current_layer)
        shpfile.Save()
        shpfile.StopEditingShapes()
        shpfile.InteractiveEditing = False
        current_cursor = 0
        ' The layer type is read again after saving, because the branch below depends on it.
        current_layer_SFT = get_shapefile_feast_type(shpfile) 'current layer SFT
        Dim shape As Object
        Dim results As Object
        Dim old_autosize As Object
        Dim zeroc As Object

        If current_layer_SFT = 0 Then
            set_edit_mode_off()
        Else

            ' When edit tool 8 was in use, each shape flagged as modified has its area
            ' recalculated. This needs a data file and AutoArea both to be set.
            If current_edit_tool = 8 Then

                If current_fmdb <> "" Then

                    If AutoArea Then
                        aa = -1
                        ' aa starts at -1 and is raised before use, so it walks shapes 0 to
                        ' NumShapes-1. With no shapes the While test (-1 < -1) fails at once.
                        Do While aa < shpfile.NumShapes - 1 'add new shapes to the shape list
                            aa += 1
                            results = shpfile.ShapeModified(aa)
                            If results = True Then
                                clear_selection(1)
                                Row = -1
                                ' Linear search for the grid row whose SID equals the shape index.
                                ' If no row matches, the loop stops on the last row and that row's
                                ' LID is used.
                                Do
                                    Row += 1
                                    If ShapeGrid.Rows(Row).Cells("SID").Value = aa Then
                                        Exit Do
                                    End If
                                    If Row = ShapeGrid.Rows.Count - 1 Then
                                        Exit Do
                                    End If
                                Loop
                                lid = ShapeGrid.Rows(Row).Cells("LID").Value
                                ' An LID of 0 marks a shape with no linked feature, so it has no
                                ' area to compute.
                                If lid <> 0 Then

                                    ShapeGrid.CurrentCell = ShapeGrid.Rows(Row).Cells("Land name")
                                    shape = ShapeGrid.Rows(Row).Cells("SID").Value
                                    shpfile.ShapeSelected(shape) = True
                                    current_shape = shape
                                    ' skipflag is held at 1 only while the feature data loads,
                                    ' then put back to 0.
                                    skipflag = 1
                                    load_feature_data_local(lid)
                                    FeatureDataGrid.Visible = True
                                    WebBrowser5.Visible = True
                                    ToolStrip16.Visible = True
                                    skipflag = 0
                                    ' US_AutoSave is forced to True for the GetArea call and then
                                    ' restored. Whatever the user's setting, the area is saved
                                    ' here without changing that setting.
                                    old_autosize = US_AutoSave
                                    US_AutoSave = True
                                    siz = GetArea(lid, False)
                                    US_AutoSave = old_autosize

                                End If
                                clear_selection(1)
                            End If
                            If aa = shpfile.NumShapes - 1 Then
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            End If

            ' z is the last grid row index before the grid is rebuilt. Rows after z are treated as
            ' the shapes added in this session. For example, 5 old rows give z = 4, so rows 5
            ' onward are processed.
            z = ShapeGrid.Rows.Count - 1
            Call colours_set_Layer_colours(current_layer)
            ' The scale read before the toolbars are hidden is written back afterwards, so the map
            ' keeps the same scale after the layout changes.
            AMCS = AxMap1.CurrentScale
            ToolStrip14.Visible = False
            ToolStripLabel6.Visible = False
            ToolStripComboBox1.Visible = False
            ToolStripButton32.Visible = False
            ToolStripLabel8.Visible = False
            AxMap1.CurrentScale = AMCS

            LandscapeFeaturePaletteToolStripMenuItem.Enabled = False
            ToolStripButton33.Enabled = False
            If Add_Shape_Dynamic Then
                If Shapes_Added Then
                    If current_fmdb <> "" Then
                        ShapeList_Grid()
                        ' With PromptToLink on, the user links the new shapes in frmMyInputBox.
                        ' Without it, control falls through to add_automatically.
                        If PromptToLink Then
                            Try
                                layertoview = shpfile.Filename
                                Amap_trans = AxMap1
                                myinputbox_Type = 2
                                Dim myinputbox As New frmMyInputBox
                                myinputbox.Text = "Allocate map shapes to features"
                                myinputbox.ToolStripComboBox16.Visible = False
                                myinputbox.ShowDialog()
                                PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Checked = PromptToLink
                                ' If the user cancels, the attribute table is scanned for any LID
                                ' of 0. One unlinked shape is enough to send every new row to
                                ' automatic creation.
                                If myinputbox_Cancel Then
                                    zeroc = False
                                    LID_index = get_field_index_from_name(shpfile, "LID")
                                    ee = -1
                                    ' ee starts at 0 and the loop stops after the last shape
                                    ' index.
                                    Do
                                        ee += 1
                                        If shpfile.CellValue(LID_index, ee) = 0 Then
                                            zeroc = True
                                        End If
                                        If ee = shpfile.NumShapes - 1 Then Exit Do
                                    Loop
                                    If zeroc = True Then
                                        MsgBox("The new feature will be automatically added to your data file.", MsgBoxStyle.Information, "Manual linking cancelled")
                                        GoTo add_automatically
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                            ' Reached when linking went ahead or nothing was left unlinked. It
                            ' skips automatic creation and goes straight to area calculation.
                            GoTo find_areas
                        End If
' Creates one feature record for each new row. The feature type comes from the selected palette
' button and the group from the combo box.
add_automatically:
                        ' Starts after z, so only the new rows get records. Each pass creates a
                        ' feature named after its type, then writes the new LID and name into that
                        ' shape's attribute row.
                        Row = z
                        Do
                            Row += 1
                            new_FID = get_FID_from_selected_button()
                            ' The group id comes from the clsItemData behind the selected combo
                            ' box item. The cast fails if nothing is selected.
                            GID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
                            type_name = Feature_Type_Name_data_dictionary(new_FID)
                            FT_name = get_new_feature_name(type_name)
                            add_new_land_withname(GID, FT_name, new_FID, 1)
                            lid = get_new_land_details(1)
                            shape = ShapeGrid.Rows(Row).Cells("SID").Value
                            LID_index = get_field_index_from_name(shpfile, "LID")
                            land_name_index = get_field_index_from_name(shpfile, "Land name")
                            ' Each pass opens and closes its own table edit, so every shape's LID
                            ' and name are committed before the next row.
                            shpfile.StartEditingTable()
                            shpfile.EditCellValue(LID_index, shape, lid)
                            shpfile.EditCellValue(land_name_index, shape, FT_name)
                            shpfile.StopEditingTable(True)

                            If Row = ShapeGrid.Rows.Count - 1 Then Exit Do

                        Loop
find_areas:
                        ' The grid is rebuilt first so the new rows show the LIDs written above.
                        ' Each new row is then selected and measured in the same way as the
                        ' modified shapes earlier.
                        If AutoArea Then
                            ShapeList_Grid()
                            Row = z
                            Do
                                Row += 1
                                clear_selection(1)
                                ShapeGrid.CurrentCell = ShapeGrid.Rows(Row).Cells("Land name")
                                shape = ShapeGrid.Rows(Row).Cells("SID").Value
                                shpfile.ShapeSelected(shape) = True
                                current_shape = shape
                                skipflag = 1
                                lid = ShapeGrid.Rows(Row).Cells("LID").Value
                                load_feature_data_local(lid)
                                FeatureDataGrid.Visible = True
                                WebBrowser5.Visible = True
                                ToolStrip16.Visible = True
                                skipflag = 0
                                old_autosize = US_AutoSave
                                US_AutoSave = True
                                siz = GetArea(lid, False)
                                US_AutoSave = old_autosize
                                clear_selection(1)

                                If Row = ShapeGrid.Rows.Count - 1 Then Exit Do

                            Loop


                        End If

                    End If
                End If
            End If


            set_map_cursor(True)
            ' The grid is not rebuilt while Draw_Line is set.
            If Draw_Line = False Then ShapeList_Grid()
            set_edit_mode_off()
            If Not current_fmdb = "" Then
                If AutoArea Then
                    layer_changed(True, True)
                End If
            End If
            ' Runs for every non-zero layer type once edits are saved.
            delete_data_for_deleted_polygons()
        End If


    End Sub

    ''' <summary>
    ''' Deletes the landscape feature data for each land id queued in DeleteList, but only if the
    ''' user answers Yes.
    ''' </summary>
    Private Sub delete_data_for_deleted_polygons()
        ' An empty list needs no prompt.
        If DeleteList.Items.Count = 0 Then

        Else
            Dim response As Object
            response = MsgBox("Do you want to delete the landscape feature data associated with this polygon?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete")
            If response = MsgBoxResult.Yes Then
                Dim Row As Object
                Dim result As Object
                Dim landid As Object
                Row = -1
                Do
                    Row += 1
                    ' Each list item's text is read as an integer land id. The loop stops after
                    ' the last index, so every queued id is deleted.
                    landid = CInt(DeleteList.Items.Item(Row).ToString())
                    result = delete_land(landid)
                    If Row = DeleteList.Items.Count - 1 Then Exit Do
                Loop
            End If
            ' The queue is cleared whether the user answers Yes or No, so the same ids are never
            ' offered twice.
            DeleteList.Items.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Closes and removes the layer with handle LH, then resets the current layer and refreshes the
    ''' layer list, colour grid and status text.
    ''' </summary>
    Public Sub Remove_Layer(LH As Object)

        ' A handle of -1 means no layer, so nothing is done.
        If LH = -1 Then
        Else
            If EditMode = True Then
                ' Cancel stops the removal and leaves the layer and its edits in place.
                Dim ans = save_layer_edits_check()
                If ans = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            Dim shpFile As MapWinGIS.Shapefile
            shpFile = AxMap1.Shapefile(LH)
            ' The shapefile is closed before the layer is removed from the map.
            shpFile.Close()
            AxMap1.RemoveLayer(LH)


            ' When the last layer is gone, the background map is set up again through
            ' Background_Map, and the value it returns replaces BM.
            If AxMap1.NumLayers = 0 Then BM = Background_Map(BM, True, AxMap1, Label5)
            ShapeGrid.Rows.Clear()
            ' With no layers left, -1 marks both the current layer and its type as none. Otherwise
            ' the handle at position 0 becomes the current layer.
            If AxMap1.NumLayers = 0 Then
                current_layer = -1
                current_layer_SFT = -1
            Else
                LH = AxMap1.LayerHandle(0)
                current_layer = LH
            End If
            LayerList(True)
            layer_changed(True, True)
            colours_set_ColourGrid()
            status_text()

        End If
    End Sub


    ''' <summary>
    ''' Builds the colour categories for layer LH from settings held at fixed row positions in
    ''' CatSettingsGrid. Row 0 is the field, 1 the break type, 2 the exclusion values, 3 the colour
    ''' scheme, 4 the category count, and 5 and 6 the value range.
    ''' </summary>
    Private Sub cat_hub(ByVal LH As Integer, ByVal displaywaitcursor As Boolean)


        ' Any exception inside is shown as a single categorisation error message.
        Try
            If displaywaitcursor = True Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            End If
            clear_selection(2)

            Dim colour_scheme, nums, excl_vals As Object
            Dim field_id As Object
            Dim brks As Object
            Dim startval, finishval As Object
            Dim catv, grid_row, is_visible As Object
            excl_vals = CatSettingsGrid.Rows(2).Cells("Value hidden").Value
            brks = CatSettingsGrid.Rows(1).Cells("Value hidden").Value
            ' A break type of 2 uses a user-entered value range. Both ends must be numeric and are
            ' converted to Double; any other break type passes Nothing for the range.
            If brks = 2 Then
                startval = CatSettingsGrid.Rows(5).Cells("Value").Value
                finishval = CatSettingsGrid.Rows(6).Cells("Value").Value
                If Not IsNumeric(startval) Or Not IsNumeric(finishval) Then

                    MsgBox("Please enter valid numbers for the value range", MsgBoxStyle.Exclamation, "Invalid settings")
                    Exit Sub
                End If
                startval = CDbl(startval)
                finishval = CDbl(finishval)

            Else
                startval = Nothing
                finishval = Nothing


            End If
            ' The category count must be numeric, or the routine exits before any categorising.
            nums = CatSettingsGrid.Rows(4).Cells("Value").Value
            If Not IsNumeric(nums) Then

                MsgBox("Please enter a valid value for the number of categories", MsgBoxStyle.Exclamation, "Invalid settings")
                Exit Sub
            End If

            colour_scheme = CatSettingsGrid.Rows(3).Cells("Value hidden").Value
            field_id = CatSettingsGrid.Rows(0).Cells("Value hidden").Value
            ' For layer type 1, a field id other than 0 is turned into a field name by
            ' get_DBF_name. Id 0 uses the text shown in the field row as the name.
            If current_layer_SFT = 1 Then
                If field_id <> 0 Then
                    catv = get_DBF_name(field_id)
                Else

                    catv = CatSettingsGrid.Rows(0).Cells("Value").Value
                End If
                cat_categorise(catv, colour_scheme, excl_vals, LH, brks, startval, finishval, nums, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)
                ' A hidden layer is made visible after categorising, and an X is written in its
                ' LayerGrid Visible cell so the grid matches the map.
                is_visible = AxMap1.LayerVisible(current_layer)
                If is_visible = False Then
                    AxMap1.LayerVisible(current_layer) = True
                    grid_row = LayerGrid.CurrentCell.RowIndex
                    Me.LayerGrid.Rows(grid_row).Cells("Visible").Value = "X"
                End If

            ElseIf current_layer_SFT = 3 Then
                ' For layer type 3, the field id is used directly as a field index into the
                ' shapefile's table to get the field name.
                Dim shp As MapWinGIS.Shapefile = AxMap1.Shapefile(LH)
                catv = shp.Field(field_id).Name
                cat_categorise(catv, colour_scheme, excl_vals, LH, brks, startval, finishval, nums, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)
            End If
            If displaywaitcursor = True Then
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            MsgBox("An error occurred setting up the categorisation. Please check the settings you have selected.", MsgBoxStyle.Critical, "Categorisation error")
        End Try
    End Sub


End Class
