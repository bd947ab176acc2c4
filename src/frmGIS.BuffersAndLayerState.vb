' Builds distance buffers around the selected shapes of the current layer one shape at a time,
' collects the results in a new in-memory polygon layer and returns that layer's handle; it also
' handles the save prompt for edits, layer selectability, visibility toggling from the layer grid
' and enabling controls by layer type. The buffer path runs as follows: the current layer is
' reprojected, an optional barrier set is gathered into a crop layer, and each selected shape is
' buffered alone. Each buffer can be cut by the barriers and reduced to its part that touches the
' source shape, then reprojected back and appended. Temporary layers are added to AxMap1 and
' located through NumLayers - 1, so each AddLayer must be read back before another layer is added.
' reset_shapefile_selectable sets current_layer_SFT, which enable_disable_controls_by_layer_type
' reads.
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Function Buffer_hub_shapes_one_by_one(ByVal update_ShapeList, ByVal update_LayerList,
                                               ByVal buffer_distance, ByVal lname,
                                               ByVal layervisible,
                                               ByVal ESPG_return, ByVal barrier_IID)
        Dim layerhandle_addbuffer As Object = Nothing

        Dim Crop_layer_handle, barriers_selected_boolean, different_shape_buffer
        Dim add_to_buffer_shape, cropped_buffer_shape_index, barrier_DBF_name, index_of_barrier, reproject_hub_handle
        Dim ShapeIndex, reproject_layer_handle, reproject_back_handle, cropped_buffer_shape_handle, hub_sf_fname
        Dim part_index, buffer_handle, intersection_part_index, second_different_shape
        Dim hub_shapefile As MapWinGIS.Shapefile = AxMap1.get_Shapefile(current_layer)
        hub_sf_fname = hub_shapefile.Filename

        Dim reproject_sf, crop_sf, different_shape_buffer_sf As MapWinGIS.Shapefile
        Dim cropped_buffer_shape, counter, different_shape
        Dim barrier_shape As MapWinGIS.Shape
        Dim buffer_sf, reprojected_cropped_sf, cropped_buffer_shape_sf As MapWinGIS.Shapefile
        Dim new_shape As MapWinGIS.Shape
        Dim reprojected_buffer_sf As MapWinGIS.Shapefile

        'create list of selected shapes
        ListBox3.Items.Clear()
        ShapeIndex = -1
        ' Walks every index from 0 to NumShapes - 1 and records the selected ones in ListBox3,
        ' which then drives the buffering loop below; with zero shapes the loop body never runs.
        Do While ShapeIndex < hub_shapefile.NumShapes - 1
            ShapeIndex += 1
            If hub_shapefile.ShapeSelected(ShapeIndex) Then
                ListBox3.Items.Add(ShapeIndex)
            End If
            If ShapeIndex = hub_shapefile.NumShapes - 1 Then Exit Do
        Loop

        'check if there are any shapes
        If ListBox3.Items.Count = 0 Then
            MsgBox("No shapes selected", MsgBoxStyle.Critical, "Cannot proceed")
            ' Leaves with layerhandle_addbuffer still Nothing, so callers get Nothing when nothing
            ' was selected.
            Exit Function
        End If


        'reproject current layer displayed in WebMercator to planar CRS for buffering
        reproject_layer_handle = reproject_3857_to_3035(current_layer, "3035", Nothing, AxMap1)
        ' All selection and barrier reads below use this reprojected copy, not the displayed
        ' layer, so its shape indices must line up with ListBox3 entries taken from the current
        ' layer.
        reproject_sf = AxMap1.get_Shapefile(reproject_layer_handle)
        reproject_hub_handle = reproject_layer_handle
        'create empty shapefile to add to buffer shapefile
        AxMap1.Redraw()

        different_shape_buffer_sf = New MapWinGIS.Shapefile
        different_shape_buffer_sf.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
        AxMap1.AddLayer(different_shape_buffer_sf, True)
        ' The output layer was just added last, so NumLayers - 1 gives its handle; this must be
        ' read before any other AddLayer call.
        different_shape_buffer = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)


        'add same empty shapefile for cropping
        crop_sf = New MapWinGIS.Shapefile
        crop_sf.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
        AxMap1.AddLayer(crop_sf, True)
        ' Second empty polygon layer that only receives barrier shapes and is removed once every
        ' buffer is built.
        Crop_layer_handle = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)

        'handle not selecting outside hub (using barriers
        If barrier_IID = 0 Then
            barriers_selected_boolean = False
        Else
            ' A barrier_IID of 0 means no barriers; otherwise the field is looked up by name, and
            ' a missing field (-1) leaves barriers_selected_boolean False, so buffers are not
            ' cropped.
            barrier_DBF_name = get_DBF_name(barrier_IID)
            index_of_barrier = get_field_index_from_name(reproject_sf, barrier_DBF_name)
            barriers_selected_boolean = False
            If index_of_barrier = -1 Then
                GoTo skip_barrier_intersection
            End If
            second_different_shape = -1
barrier_scan:
            second_different_shape += 1
            different_shape = second_different_shape
            ' A shape counts as a barrier when its field value is at or below -0.5, so -1
            ' qualifies while 0 does not; each such shape is copied into crop_sf and cropping is
            ' switched on.
            If reproject_sf.CellValue(index_of_barrier, different_shape) <= -0.5 Then
                barriers_selected_boolean = True
                barrier_shape = reproject_sf.Shape(different_shape)
                crop_sf.StartEditingShapes()
                crop_sf.EditInsertShape(barrier_shape, crop_sf.NumShapes)
                crop_sf.StopEditingShapes(True, True)
            End If

            ' The scan stops after the last shape index; with zero shapes in reproject_sf it would
            ' read index 0 before this check.
            If second_different_shape = reproject_sf.NumShapes - 1 Then
                GoTo skip_barrier_intersection
            Else
                GoTo barrier_scan
            End If
            'end of not selecting outside hub
skip_barrier_intersection:
        End If

        ShapeIndex = -1
creating_buffer:
        ShapeIndex += 1
        ' ShapeIndex walks ListBox3, and counter is the stored shape index in the layer.
        counter = CInt(ListBox3.Items(ShapeIndex).ToString)

        ' Only this one shape is selected while add_poly_buffer runs, and it is deselected again
        ' at the end of the pass, so each buffer is built around a single feature.
        reproject_sf.ShapeSelected(counter) = True

        buffer_handle = add_poly_buffer(reproject_hub_handle, buffer_distance, lname, layervisible,
                                       ESPG_return, AxMap1)
        buffer_sf = AxMap1.get_Shapefile(buffer_handle)


        If barriers_selected_boolean = True Then
            ' The new buffer is expected as shape 0 of buffer_sf; Shape(0) is also what later goes
            ' into the output layer.
            buffer_sf.ShapeSelected(0) = True
            cropped_buffer_shape_handle = create_cropped_shape_using_barriers(buffer_sf, buffer_handle, crop_sf)
            cropped_buffer_shape_sf = AxMap1.get_Shapefile(cropped_buffer_shape_handle)
            'check for interscting parts
            cropped_buffer_shape_index = 0


            ' Barriers can split one buffer into several parts; Intersecting_parts returns the
            ' part touching the source feature, or -1 when the shape has one part or no part
            ' touches it, in which case the whole cropped shape is kept.
            intersection_part_index = Intersecting_parts(cropped_buffer_shape_sf, cropped_buffer_shape_index, reproject_sf, counter)
            If intersection_part_index >= 0 Then

                cropped_buffer_shape_sf.StartEditingShapes()
                cropped_buffer_shape = cropped_buffer_shape_sf.Shape(cropped_buffer_shape_index)
                part_index = intersection_part_index
                new_shape = New MapWinGIS.Shape
                new_shape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
                ' A part runs from its start index to one before the next part's start, or to the
                ' last point for the final part; with parts starting at 0 and 40 in a 60-point
                ' shape, part 1 copies points 40 to 59.
                For j As Integer = cropped_buffer_shape.Part(part_index) To If(part_index + 1 < cropped_buffer_shape.NumParts, cropped_buffer_shape.Part(part_index + 1) - 1, cropped_buffer_shape.numPoints - 1)
                    new_shape.InsertPoint(cropped_buffer_shape.Point(j), new_shape.numPoints)
                Next
                new_shape.InsertPart(new_shape.numPoints, 0)
                cropped_buffer_shape_sf.EditInsertShape(new_shape, cropped_buffer_shape_sf.NumShapes)
                ' The new shape is inserted at the end before the original at index 0 is deleted,
                ' so the kept part becomes shape 0, which is what the Shape(0) read after
                ' reprojection picks up.
                cropped_buffer_shape_sf.EditDeleteShape(cropped_buffer_shape_index)
                cropped_buffer_shape_sf.StopEditingShapes(True, True)
            End If
            'end of 1 feature intersecting with several parts of same buffer shape, 





            reproject_back_handle = reproject_3035_to_3857(cropped_buffer_shape_handle, lname, layervisible, AxMap1)
            reprojected_cropped_sf = AxMap1.get_Shapefile(reproject_back_handle)
            add_to_buffer_shape = reprojected_cropped_sf.Shape(0)

            'add reproject buffer to shapefile
            different_shape_buffer_sf.StartEditingShapes()
            different_shape_buffer_sf.EditInsertShape(add_to_buffer_shape, different_shape_buffer_sf.NumShapes)
            different_shape_buffer_sf.StopEditingShapes(True, True)

            ' Both temporary layers of this pass are removed so they do not pile up on the map
            ' across iterations.
            AxMap1.RemoveLayer(cropped_buffer_shape_handle)
            AxMap1.RemoveLayer(reproject_back_handle)
        Else
            reproject_back_handle = reproject_3035_to_3857(buffer_handle, lname, layervisible, AxMap1)


            reprojected_buffer_sf = AxMap1.get_Shapefile(reproject_back_handle)
            add_to_buffer_shape = reprojected_buffer_sf.Shape(0)

            'add reproject buffer to shapefile
            different_shape_buffer_sf.StartEditingShapes()
            different_shape_buffer_sf.EditInsertShape(add_to_buffer_shape, different_shape_buffer_sf.NumShapes)
            different_shape_buffer_sf.StopEditingShapes(True, True)

            'remove reprojected buffer
            AxMap1.RemoveLayer(reproject_back_handle)
        End If

        'remove buffer layer
        AxMap1.RemoveLayer(buffer_handle)
        ' The buffer layer is removed and closed on both paths, after its shape has already been
        ' copied out.
        buffer_sf.Close()

        reproject_sf.ShapeSelected(counter) = False
        'check if all shapes have been selected
        If ShapeIndex <> ListBox3.Items.Count - 1 Then
            ' Repeats until the last ListBox3 entry has been processed.
            GoTo creating_buffer
        End If
        'end of shape_index


        AxMap1.Redraw()
        AxMap1.RemoveLayer(Crop_layer_handle)
        layerhandle_addbuffer = different_shape_buffer

        ' Only the output layer survives; the crop layer is removed here and layers named "3035"
        ' are removed next.
        Add_Memory_Layer_Field(AxMap1, different_shape_buffer)

        remove_layer_by_name("3035", AxMap1)

        AxMap1.Redraw()
        ' The layer list is rebuilt only when the caller asks for it.
        If update_LayerList = True Then LayerList(update_ShapeList)
        Return layerhandle_addbuffer
    End Function
    ''' <summary>
    ''' Subtracts every shape in the clip shapefile from shape 0 of msf, adds the result to the map
    ''' as the newest layer and returns its handle. It also removes any layer named "holes".
    ''' </summary>
    Private Function create_cropped_shape_using_barriers(ByVal msf As MapWinGIS.Shapefile, ByVal LH As Integer, ByVal clsf As MapWinGIS.Shapefile)
        Dim cropped_layer_handle
        Dim cropped_LH = Nothing
        msf.SelectNone()
        ' Difference is called with its selected-only flag, so clearing the selection and
        ' selecting shape 0 limits the cut to that single buffer shape.
        msf.ShapeSelected(0) = True

        Dim cropped_shapefile As MapWinGIS.Shapefile = msf.Difference(True, clsf, False)

        AxMap1.AddLayer(cropped_shapefile, True)

        cropped_layer_handle = AxMap1.get_LayerHandle(AxMap1.NumLayers - 1)
        cropped_LH = cropped_layer_handle
        remove_layer_by_name("holes", AxMap1)
        Return cropped_LH
    End Function
    ''' <summary>
    ''' Returns the index of the buffer shape's part that intersects the given feature shape. Each
    ''' part is copied into its own polygon for the test, and when several parts intersect, the
    ''' highest-numbered one is returned.
    ''' </summary>
    Private Function Intersecting_parts(ByVal buffer_sf As MapWinGIS.Shapefile, ByVal bufshape_sindex As Integer, ByVal feature_sf As MapWinGIS.Shapefile, ByVal featureshape_sindex As Integer)
        'need to find which part of shape intersects with feature shape
        Dim bufferoutside As MapWinGIS.Shape
        Dim part, partnumber

        part = -1
        bufferoutside = buffer_sf.Shape(bufshape_sindex)
        Dim ii = -1
        Dim last_part = bufferoutside.NumParts - 1
        Dim hit_count = 0
        ' With a single part there is nothing to choose between, so -1 is returned and the caller
        ' keeps the whole shape.
        If bufferoutside.NumParts > 1 Then
interesecting_part_start:
            ii += 1
            partnumber = ii
            Dim different_shape = New MapWinGIS.Shape
            different_shape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
            Dim pstart As Integer = bufferoutside.Part(partnumber)

            Dim pend As Integer = If(partnumber + 1 < bufferoutside.NumParts, bufferoutside.Part(partnumber + 1) - 1, bufferoutside.numPoints - 1)

            For iii As Integer = pstart To pend
                different_shape.InsertPoint(bufferoutside.Point(iii), different_shape.numPoints)
            Next

            different_shape.InsertPart(different_shape.numPoints, 0)
            If different_shape.Intersects(feature_sf.Shape(featureshape_sindex)) Then
                part = partnumber
                hit_count += 1
            End If
            If ii = last_part Then
                GoTo interesecting_part_end
            Else
                GoTo interesecting_part_start
            End If

interesecting_part_end:
        End If
        If hit_count > 1 Then
        End If
        Return part
    End Function
    ''' <summary>
    ''' Returns 0 when no shape in the current layer is modified (edit mode is also turned off),
    ''' vbNo when there is no current layer, and otherwise the user's Yes, No or Cancel answer.
    ''' </summary>
    Private Function save_layer_edits_check()
        Dim save_layers

        Dim save_change_state As Object = 0

        If current_layer = -1 Then
            ' A missing current layer looks the same to callers as a No answer. When there are no
            ' edits the result stays 0.
            save_change_state = vbNo
            set_edit_mode_off()
            GoTo skip_save_check
        End If
        Dim shape_file As MapWinGIS.Shapefile = AxMap1.get_Shapefile(current_layer)

        Dim save_checkstate = False
        Dim counter_int = -1
        ' The scan stops at the first modified shape, so one changed feature is enough to prompt;
        ' an empty layer counts as unmodified.
        If shape_file.NumShapes = 0 Then GoTo check_done
save_layer_checker:
        counter_int += 1
        If shape_file.ShapeModified(counter_int) = True Then
            save_checkstate = True
            GoTo check_done
        End If
        If counter_int = shape_file.NumShapes - 1 Then GoTo check_done
        GoTo save_layer_checker

check_done:
        'show some sort of form
        If save_checkstate = True Then
            save_layers = MsgBox("Do you want to save changes that have been made the current layer?",
                                 vbYesNoCancel + vbQuestion, "Save edits")
            ' Yes saves and No discards the edits; Cancel only reports the answer, leaves the
            ' edits in place and keeps edit mode as it was.
            If save_layers = vbYes Then
                save_change_state = save_layers
                save_layer_edits()
            ElseIf save_layers = vbNo Then
                save_change_state = save_layers
                cancel_layer_edits()
            ElseIf save_layers = vbCancel Then
                save_change_state = save_layers
            End If
        Else
            set_edit_mode_off()
        End If
skip_save_check:
        Return save_change_state
    End Function
    ''' <summary>
    ''' Sets every layer in the grid to the AllLayerSelect state, then always makes the current
    ''' layer selectable and refreshes current_layer_SFT from it.
    ''' </summary>
    Public Sub reset_shapefile_selectable()
        If LayerGrid.Rows.Count = 0 Then
            GoTo skip_layer_grid_loop
        End If
        Try

            Dim layer_handle_index As Integer = -1
            Dim layer_handle
            Dim shpfle As MapWinGIS.Shapefile
            Do
                layer_handle_index += 1
                ' Each grid row holds a layer handle in its "LH" column, which ties the grid to
                ' the map layers.
                layer_handle = LayerGrid.Rows(layer_handle_index).Cells("LH").Value
                shpfle = AxMap1.get_Shapefile(layer_handle)
                shpfle.Selectable = AllLayerSelect
                If layer_handle_index = LayerGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            ' This runs after the loop so the current layer stays selectable even when
            ' AllLayerSelect is False.
            shpfle = AxMap1.get_Shapefile(current_layer)
            shpfle.Selectable = True
            AxMap1.Redraw()
            current_layer_SFT = get_shapefile_feast_type(shpfle)
        Catch ex As Exception

        End Try
skip_layer_grid_loop:

    End Sub
    ''' <summary>
    ''' Toggles the clicked row's layer: the "Visible" cell switches between "" and "X" and the map
    ''' visibility follows it, so the grid mark and the map stay in step.
    ''' </summary>
    Private Sub layer_visibility()
        Dim grid_row, grid_column, LH

        grid_row = LayerGrid.CurrentCell.RowIndex
        grid_column = LayerGrid.CurrentCell.ColumnIndex
        LH = LayerGrid.Rows(grid_row).Cells("LH").Value
        If LayerGrid.Rows(grid_row).Cells("Visible").Value = "" Then
            LayerGrid.Rows(grid_row).Cells("Visible").Value = "X"
            AxMap1.set_LayerVisible(LH, True)
        Else
            LayerGrid.Rows(grid_row).Cells("Visible").Value = ""
            AxMap1.set_LayerVisible(LH, False)
        End If
    End Sub
    Private Sub LayerGrid_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LayerGrid.CellClick
        'change layer visibility
        Dim rowIndex As Object = LayerGrid.CurrentCell.RowIndex
        Dim cellInColumn As Object = LayerGrid.CurrentCell.ColumnIndex
        Dim vlayer_handle = LayerGrid.Rows(rowIndex).Cells("LH").Value
        ' Only clicks in column 1 toggle visibility; clicks elsewhere do nothing here.
        If cellInColumn = 1 Then
            layer_visibility()
        End If
    End Sub
    Private Sub enable_disable_controls_by_layer_type()
        ' With current_layer_SFT at -1 no control is touched.
        If current_layer_SFT = -1 Then
            GoTo skip_if_no_current_layer
        End If
        ' Starts from a fixed baseline with the data allocation controls disabled, so only the
        ' branch below decides which ones come back on.
        ToolStripContainer2.Enabled = True
        ToolStripContainer10.Enabled = True
        ToolStripContainer5.Enabled = True
        ToolStripComboBox15.Enabled = True
        SplitContainer6.Enabled = True
        ToolStripButton56.Enabled = True
        OpenDataAllocationToolToolStripMenuItem.Enabled = False
        ToolStripButton21.Enabled = False
        ToolStripButton35.Enabled = False
        ToolStripButton27.Enabled = False
        ToolStrip6.Enabled = False
        ToolStrip12.Enabled = False
        CheckedListBox2.Enabled = False
        ' Type 1 re-enables the data allocation controls, type 3 keeps them disabled, and any
        ' other type also hides the feature grid and browser and disables the general editing
        ' containers.
        If current_layer_SFT = 1 Then
            'for data allocation
            OpenDataAllocationToolToolStripMenuItem.Enabled = True
            ToolStripButton21.Enabled = True
            ToolStripButton35.Enabled = True
            ToolStripButton27.Enabled = True
            ToolStrip6.Enabled = True
            ToolStrip12.Enabled = True
            CheckedListBox2.Enabled = True
        ElseIf current_layer_SFT = 3 Then
            ToolStripButton27.Enabled = False
            ToolStrip6.Enabled = False
            ToolStrip12.Enabled = False
            CheckedListBox2.Enabled = False
        Else
            FeatureDataGrid.Visible = False
            WebBrowser5.Visible = False
            ToolStrip16.Visible = False
            ToolStripContainer2.Enabled = False
            ToolStripButton56.Enabled = False
            ToolStripContainer5.Enabled = False
            ToolStripComboBox15.Enabled = False
            SplitContainer6.Enabled = False
        End If
skip_if_no_current_layer:
    End Sub

End Class
