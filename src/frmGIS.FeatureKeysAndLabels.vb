Option Explicit On
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Sub FeatureDataGrid_KeyDown(sender As Object, e As KeyEventArgs) Handles FeatureDataGrid.KeyDown
        'Specify if user wants to delete - user selects a text or value cell and presses delete
        If IsNothing(ShapeGrid.CurrentCell) Then Exit Sub
        If IsNothing(FeatureDataGrid.CurrentCell) Then Exit Sub

        Dim column_index As Object = ShapeGrid.CurrentCell.ColumnIndex
        Dim row_index As Object = ShapeGrid.CurrentCell.RowIndex
        ' The land id comes from the row picked in ShapeGrid, while the edited cell comes from
        ' FeatureDataGrid. Both grids need a current cell.
        Dim LID As Integer = ShapeGrid.Rows(row_index).Cells("LID").Value

        column_index = FeatureDataGrid.CurrentCell.ColumnIndex
        row_index = FeatureDataGrid.CurrentCell.RowIndex
        Dim cell_value As Object = FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value

        ' Column 0 holds the item id, and it decides how a paste is checked: -1 land name, -3
        ' feature name, -4 or below numeric, anything else a class name.
        Dim item_ID As Integer = FeatureDataGrid.Rows(row_index).Cells(0).Value

        If e.KeyCode = Keys.Delete Then
            'Bingo - here we have detected cell draw delete
            If Not IsNothing(cell_value) Then
                Dim action As Integer = 1
                FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value = Nothing
                If US_AutoSave = True Then save_land_data_single_local(LID, item_ID, action, False, False, False, False) 'Save
            End If


        ElseIf e.Control And e.KeyCode = Keys.C Then
            'CNTRL + C
            If Not IsNothing(FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value) Then
                Clipboard.SetText(FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value)
            End If


        ElseIf e.Control And e.KeyCode = Keys.V Then
            'CNTRL + V
            'Specify if user wants to paste - user selects a text or value cell and presses cntrl+v

            If item_ID = -1 Then
                'Name the land - check the name entered

                'Pick up the clipboard
                column_index = FeatureDataGrid.CurrentCell.ColumnIndex
                row_index = FeatureDataGrid.CurrentCell.RowIndex

                'Get the landname values 
                Dim current_land_name As String = Clipboard.GetText(TextDataFormat.Text)


                Dim old_name = get_land_name(LID)

                Dim name_result = check_and_save_landname_local(LID, current_land_name, old_name)

                ' A result of -1 means the name was rejected. The cell is put back to the stored
                ' name and reselected.
                If name_result = -1 Then
                    'Name error and original name not changed
                    FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value = old_name

                    'Reselect
                    FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Selected = True
                Else
                    'Trigger landname refresh
                    refresh_ShapeList_Grid(LID)

                End If

            ElseIf item_ID <= -4 Then
                'Area - numeric only
                Dim current_pasted_scalars = Clipboard.GetText(TextDataFormat.Text)


                ' A non-numeric paste leaves the cell untouched and saves nothing.
                If IsNumeric(current_pasted_scalars) Then
                    FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value = current_pasted_scalars
                Else
                    Exit Sub
                End If

                If US_AutoSave = True Then save_land_data_single_local(LID, item_ID, 1, False, False, False, False) 'Save

            ElseIf item_ID = -3 Then
                'Feature name

                'Get the string values 
                Dim new_string = Clipboard.GetText(TextDataFormat.Text)

                'Check the feature name
                Dim name_check = is_feature_name_valid(new_string)


                ' An invalid feature name is dropped with no message.
                If name_check = True Then

                    FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value = new_string

                    If US_AutoSave = True Then save_land_data_single_local(LID, item_ID, 1, False, False, False, False) 'Save
                End If

            Else

                'All other strings need some bounds checking

                'Get the string values 
                Dim new_string As String = Clipboard.GetText(TextDataFormat.Text)

                Dim ok_to_paste As Object

                'Check if string is a class name
                If item_ID = 59 Or item_ID = 105 Then
                    'unit type
                    ok_to_paste = is_class_name_valid(59, new_string)
                Else
                    ok_to_paste = is_class_name_valid(item_ID, new_string)
                End If


                If ok_to_paste = True Then
                    FeatureDataGrid.Rows(row_index).Cells.Item(column_index).Value = new_string


                    If US_AutoSave = True Then save_land_data_single_local(LID, item_ID, 1, False, False, False, False) 'Save
                End If

            End If

        End If

    End Sub

    Private Sub ToolStripButton38_Click(sender As Object, e As EventArgs) Handles ToolStripButton38.Click
        ' Ends any cell edit still in progress, so the typed value is part of what gets saved.
        CatSettingsGrid.EndEdit()

        Dim i As Object = LayerGrid.CurrentCell.RowIndex
        Dim DBID As Object = LayerGrid.Rows(i).Cells("DBID").Value
        cat_save(DBID)
    End Sub

    Private Sub ToolStripButton41_Click(sender As Object, e As EventArgs) Handles ToolStripButton41.Click
        ' The loop runs its body before testing, so an empty list would ask for item 0.
        If CheckedListBox3.Items.Count = 0 Then
            Exit Sub
        End If

        Dim j As Object


        j = -1
        Do
            j = j + 1


            'select all the items
            CheckedListBox3.SetItemChecked(j, True)

        Loop Until j = CheckedListBox3.Items.Count - 1
    End Sub

    Private Sub ToolStripButton42_Click(sender As Object, e As EventArgs) Handles ToolStripButton42.Click
        If current_layer = -1 Then Exit Sub

        Dim sf As Shapefile
        sf = AxMap1.Shapefile(current_layer)

        Dim expression As String = ""
        Dim i As Object


        Dim is_checked As Object
        Dim txt_out As String

        If CheckedListBox3.Items.Count = 0 Then Exit Sub

        i = -1

        Do
            i = i + 1


            is_checked = CheckedListBox3.GetItemChecked(i)

            If is_checked = True Then


                ' Between checked entries the expression gets + "<new line>" +, so each indicator
                ' shows on its own label line. For example, a plain field A and an indicator B
                ' with field F give [A] + "<new line>" + "B: " + [F].
                If expression <> "" Then expression = expression + " + " + """" + vbNewLine + """ + " 'new line
                'item_data
                Dim item_data As Object = CInt(CType(CheckedListBox3.Items(i), clsItemData).ItemData)


                ' ItemData 0 means the list text is itself the field name. Any other value is
                ' looked up to get the field name.
                If item_data = 0 Then
                    txt_out = CheckedListBox3.Items(i).ToString
                Else
                    txt_out = get_indicator_details(item_data, 5)
                End If

                If item_data = 0 Then
                    'Syntax cannot have colons
                    expression = expression + "[" + txt_out + "]"
                Else
                    'Syntax has colons
                    expression = expression + """" + (CheckedListBox3.Items(i).ToString) + ": " + """" + " + [" + txt_out + "]"

                End If


            End If
        Loop Until i = CheckedListBox3.Items.Count - 1

        'For some reason, wsn is not shown in the legend unless decimal places are specified.
        sf.Labels.FloatNumberFormat = "%.2f"

        sf.Labels.Generate(expression, tkLabelPositioning.lpCentroid, False)

        AxMap1.Redraw()
        ' Labels are stored only when a project is open.
        If current_project <> "" Then label_save()


    End Sub

    Private Sub ToolStripButton43_Click(sender As Object, e As EventArgs) Handles ToolStripButton43.Click
        If current_layer = -1 Then Exit Sub

        Dim sf As Shapefile
        sf = AxMap1.Shapefile(current_layer)

        ' Labels are cleared before the boxes are unticked, so the map and the list end up
        ' matching.
        sf.Labels.Clear()
        AxMap1.Redraw()

        Dim i As Object = -1

        If CheckedListBox3.Items.Count > 0 Then
        Do
            i = i + 1

            'deselect all the items
            CheckedListBox3.SetItemChecked(i, False)

        Loop Until i = CheckedListBox3.Items.Count - 1
        End If
        If current_project <> "" Then label_save()


    End Sub

    Private Sub FinishAddingShapeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishAddingShapeToolStripMenuItem.Click
        'Enable map click event to add polygon
        Shape_Started = False   'Polygon has not started being drawn...must be started by clicking on the map
        Draw_Line = False       'Redraw map (to clear any polylines)

        'Enable controls
        ToolStripButton6.Enabled = True
        ToolStripButton7.Enabled = True
        ToolStripButton8.Enabled = True
        ToolStripButton9.Enabled = True
        ToolStripButton48.Enabled = True

        'And now stop the editing of the shape
        sf_add.StopEditingShapes(True, True)

        'Refresh the map cursor
        current_cursor = 7
        set_map_cursor(False)
    End Sub

    Private Sub FinishSelectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishSelectionToolStripMenuItem.Click

        current_cursor = 1
        set_map_cursor(True)
    End Sub

    Private Sub MergeShapesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MergeShapesToolStripMenuItem.Click
        Dim join_distance As Object
        join_distance = InputBox("Enter distance (m):", "Merge shapes within a specified distance")

        ' A cancelled box returns an empty string, which is not numeric, so nothing happens.
        If Not IsNumeric(join_distance) Then Exit Sub

        ' Shapes whose FBatCPM is above 0.4 are merged.
        merge_shapes("FBatCPM", 0.4, CDbl(join_distance))
    End Sub

    Private Sub merge_shapes(DBFName, HSI_threshold, join_distance)
        Dim sf As Shapefile

        If current_layer = -1 Then Exit Sub
        sf = AxMap1.Shapefile(current_layer)
        sf.SelectNone()


        Dim HSI_index As Object
        HSI_index = -1
        HSI_index = get_field_index_from_name(sf, DBFName)

        Dim layer_handle As Object
        layer_handle = current_layer
        Dim sf_handle As Object
        'Reproject layer to 3035
        sf_handle = reproject_3857_to_3035(layer_handle, "3035 Features", False, AxMap1)
        Dim sf_new As Shapefile
        sf_new = AxMap1.Shapefile(sf_handle)

        Dim i As Object
        i = -1
        ' Selection is read by index on the reprojected copy, but the loop runs to sf.NumShapes.
        ' This relies on both layers holding the same shapes in the same order.
        Do
            i = i + 1


            'Select shapes by HSI threshold value
            If sf_new.CellValue(HSI_index, i) > HSI_threshold Then
                sf_new.ShapeSelected(i) = True
            End If

        Loop Until i >= sf.NumShapes - 1

        Dim sf_result As Shapefile

        ' Only selected shapes are buffered, 30 segments per curve, and overlapping buffers merge
        ' into one shape.
        sf_result = sf_new.BufferByDistance(join_distance, 30, True, True)
        AxMap1.AddLayer(sf_result, False)
        sf_handle = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.LayerName(sf_handle) = "3035 Merged"

        ' The merged result goes back to 3857 so it lines up with the other map layers.
        reproject_3035_to_3857(sf_handle, "3857 Merged", False, AxMap1)
        sf_new.SelectNone()

        AxMap1.Redraw()
        LayerList(True)
    End Sub

    Private Sub AddFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddFieldsToolStripMenuItem.Click
        Dim sf As Shapefile


        sf = AxMap1.Shapefile(current_layer)

        'Add everything except Area
        Add_Field_to_DBF("LID", 1, current_layer, AxMap1) '1 = integer
        Add_Field_to_DBF("Land name", 3, current_layer, AxMap1) '3 = string
    End Sub


    Private Function GetArea(LID, skip_reload)

        ' Nothing is returned when no area can be read. The grid is then left unchanged.
        GetArea = Nothing

        Dim area = get_shape_Area(AxMap1)

        If IsNothing(area) Then Exit Function
        GetArea = area
        'Place the area value in the data grid in the appropriate cell
        Dim i As Object = -1
        Dim cell_value
        Dim item_ID
        Do
            i = i + 1

            ' Only the first row with id -4 gets the area. If no such row exists the area is still
            ' returned but not shown or saved.
            If CInt(FeatureDataGrid.Rows(i).Cells(0).Value) = -4 Then
                FeatureDataGrid.Rows(i).Cells(2).Value = CStr(area) 'i is row, 2 is the column

                'Return the value
                cell_value = FeatureDataGrid.Rows(i).Cells(2).Value
                item_ID = -4
                ' skip_reload is passed through so callers can stop the save from reloading the
                ' grid.
                If US_AutoSave = True Then save_land_data_single_local(LID, item_ID, 1, False, skip_reload, False, False) 'Save
                Exit Do

            End If

        Loop Until i = FeatureDataGrid.Rows.Count - 1

    End Function

    Private Sub IndirectPathToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndirectPathToolStripMenuItem.Click
        Dim mt_code As Object
        mt_code = CInt(CType(Me.ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
        ' This threshold is set before the route calculation that reads it.
        conn_set_calc_HSI_threshold = 0.5

        Dim sf As Shapefile


        sf = AxMap1.Shapefile(current_layer)

        Dim layer_handle As Object
        layer_handle = current_layer
        Dim sf_handle As Object
        'Reproject layer to 3035
        sf_handle = reproject_3857_to_3035(layer_handle, "3035 Current", False, AxMap1)
        Dim sf_new As Shapefile
        sf_new = AxMap1.Shapefile(sf_handle)

        'Set up the correct survey date index
        setup_dindex(mt_code, sf_new)


        Dim i As Object
        Dim start_index As Object
        start_index = -1
        Dim end_index As Object
        end_index = -1



        i = -1                      'First id = first record = 0
        Do
            i = i + 1

            'Take the first and the second selected ids
            If sf.ShapeSelected(i) = True Then
                If start_index = -1 Then
                    start_index = i
                Else
                    end_index = i
                    'Already have a block, now its done
                    Exit Do
                End If
            End If

        Loop Until i >= sf.NumShapes - 1

        ' A message is shown unless two distinct shapes are selected.
        If start_index = -1 Or end_index = -1 Then
            MsgBox("At least two shapes must be selected", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If

        'Then run an indirect route selection based on the selected feature - if user wants to recalculate then remove and reselect
        conn_06_determine_indirect_routes(sf_new, start_index, end_index, True, 0, IndirectGrid, IndirectStrings, AxMap1, RouteGrid, RouteGridRev)


        If Display_Diagnostics = True Then PrintGrid("indirect1", IndirectGrid)
        If Display_Diagnostics = True Then PrintGrid("indirect3", IndirectStrings)


        ' The reprojected layers added above only show up after the layer list is rebuilt.
        LayerList(True)
    End Sub

End Class
