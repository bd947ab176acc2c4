' Event handlers on frmGIS drive the map-editing workflow, along with a few nearby jobs: keystroke
' filtering in the settings grid, keeping the map scale while splitters move, opening and saving
' projects, zoom commands and toolbar sizing. The handlers share form-level state, chiefly
' current_layer, current_cursor and current_edit_tool, and the flags Draw_Line, Add_Shape_Dynamic
' and Shapes_Added. Line drawing spans several calls. ToolStripButton61 parks the working layer in
' current_layer_temp_store and makes a new "3587 Connections" layer current.
' save_layer_edits_button then buffers the drawn lines into polygons, pastes them into the parked
' layer and removes the temporary layers. Context-menu items and some toolbar buttons simply
' forward to other handlers.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Math
Imports MapWinGIS
Imports System.Xml.XPath
Imports System.Reflection

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Attaches the key filter to the grid's text editor for rows 4 and up. The handler is removed
    ''' before it is added because the DataGridView reuses one editing control. Without the removal,
    ''' each edit would add another subscription and the filter would run several times per key.
    ''' </summary>
    Private Sub CatSettingsGrid_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles CatSettingsGrid.EditingControlShowing

        Dim iColumn As Object = CatSettingsGrid.CurrentCell.ColumnIndex
        Dim iRow As Object = CatSettingsGrid.CurrentCell.RowIndex
        Dim uname As Object = CatSettingsGrid.Rows(iRow).Cells.Item(iColumn).Value
        If iRow >= 4 Then
            Dim tb As TextBox = DirectCast(e.Control, TextBox)
            RemoveHandler tb.KeyPress, AddressOf txtEdit4_Keypress
            AddHandler tb.KeyPress, AddressOf txtEdit4_Keypress
        End If

    End Sub
    ''' <summary>
    ''' Filters keys by the row being edited. Rows 4 and 7 take digits only, and rows 5 and 6 take
    ''' digits plus the decimal symbol. Setting KeyChar to ChrW(0) swallows the key. Rows above 7
    ''' also get this handler but match neither branch, so any key passes there.
    ''' </summary>
    Private Sub txtEdit4_Keypress(sender As Object, e As KeyPressEventArgs)
        Dim iColumn As Object = CatSettingsGrid.CurrentCell.ColumnIndex
        Dim iRow As Object = CatSettingsGrid.CurrentCell.RowIndex
        Dim uname As Object = CatSettingsGrid.Rows(iRow).Cells.Item(iColumn).Value
        Dim Text As String = DirectCast(sender, TextBox).Text
        If ((iRow = 4) Or (iRow = 7)) Then
            ' Backspace (ASCII 8) is let through in both branches so the user can still delete
            ' characters.
            If Asc(e.KeyChar) = 8 Then
                'backspace
            ElseIf Asc(e.KeyChar) = decimal_sym_ascii Then
                e.KeyChar = ChrW(0) 'vbNullChar
            ElseIf Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9") Then
                e.KeyChar = ChrW(0) 'vbNullChar
            End If
        ElseIf ((iRow = 5) Or (iRow = 6)) Then
            If Asc(e.KeyChar) = 8 Then
                'backspace
            ElseIf Asc(e.KeyChar) = decimal_sym_ascii Then
                ' KeyPress fires before the character is inserted, so Text is the box content
                ' without the new symbol. When decimalcheck on that text returns 1, the symbol is
                ' rejected.
                Dim d_ck As Object = decimalcheck(Text)
                If d_ck = 1 Then
                    e.KeyChar = ChrW(0) 'vbNullChar
                End If
            ElseIf Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9") Then
                e.KeyChar = ChrW(0) 'vbNullChar
            End If
        End If

    End Sub

    ''' <summary>
    ''' Containers 1, 3 and 5 share AMCS in the same way. The map scale is captured while the
    ''' splitter is dragged and put back after the move, so resizing the map's panel does not change
    ''' its scale. When skipflag is 1, both halves do nothing.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoving(sender As Object, e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        If skipflag = 1 Then Exit Sub
        AMCS = AxMap1.CurrentScale
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

        If skipflag = 1 Then Exit Sub
        ' Comparing with Nothing treats an unset or zero scale as absent, so a scale is only
        ' restored once one has been captured.
        If AMCS <> Nothing Then
            AxMap1.CurrentScale = AMCS
        End If
    End Sub

    Private Sub SplitContainer3_SplitterMoving(sender As Object, e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer3.SplitterMoving
        If skipflag = 1 Then Exit Sub
        AMCS = AxMap1.CurrentScale
    End Sub

    Private Sub SplitContainer3_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer3.SplitterMoved

        If skipflag = 1 Then Exit Sub
        If AMCS <> Nothing Then
            AxMap1.CurrentScale = AMCS
        End If
    End Sub

    Private Sub SplitContainer5_SplitterMoving(sender As Object, e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer5.SplitterMoving
        If skipflag = 1 Then Exit Sub
        AMCS = AxMap1.CurrentScale
    End Sub

    Private Sub SplitContainer5_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer5.SplitterMoved

        If skipflag = 1 Then Exit Sub
        If AMCS <> Nothing Then
            AxMap1.CurrentScale = AMCS
        End If
    End Sub


    ''' <summary>
    ''' After the holes are cut, the edits are saved and the layer list is rebuilt. current_shape is
    ''' reset to -1 so no shape stays picked.
    ''' </summary>
    Private Sub CreateHolesInSelectedShapeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateHolesInSelectedShapeToolStripMenuItem.Click

        create_holes(AxMap1)
        save_layer_edits()
        LayerList(True)
        current_shape = -1

    End Sub

    Private Sub SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectFeaturesWithinASpecifiedDistanceToolStripMenuItem.Click

        ' A current_layer of -1 means no layer is chosen, and the distance selection needs one.
        If current_layer = -1 Then Exit Sub
        select_by_distance()


    End Sub

    Private Sub CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateSpecifiedBufferDistanceForSelectedShapesToolStripMenuItem.Click

        ' InputBox returns an empty string on Cancel, which fails IsNumeric, so cancelling does
        ' nothing. An entry of 25 makes a layer named "25m buffer", with 25 as the buffer
        ' distance.
        Dim distance As Object = InputBox("Enter distance (m):", "Create buffer")
        If Not IsNumeric(distance) Then Exit Sub
        Dim BufferLayerIndex As Object = Buffer_hub(True, True, CDbl(distance), CDbl(distance) & "m buffer", True)

    End Sub

    Private Sub OpenFEASTProjectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenFEASTProjectToolStripMenuItem.Click

        ' The previous project path is kept so the file is reopened only when the dialog picked a
        ' different project. An empty current_project after the dialog ends the handler.
        Dim old_project As Object = current_project
        open_FEAST_project(OpenFileDialog1)
        If current_project = "" Then Exit Sub
        If old_project <> current_project Then open_file(current_project)

    End Sub

    Private Sub NewFEASTProjectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewFEASTProjectToolStripMenuItem.Click

        ' An empty current_project after the dialog means no project was created, so nothing is
        ' opened.
        create_new_FEAST_project(SaveFileDialog1)
        If current_project = "" Then Exit Sub
        open_file(current_project)

    End Sub

    Private Sub SaveFEASTProjectAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveFEASTProjectAsToolStripMenuItem.Click

        ' The path returned by the save dialog becomes the current project and is opened right
        ' away.
        Dim new_project As Object = save_User_file_dialog(SaveFileDialog1, 2, True, True)
        current_project = new_project
        open_file(current_project)

    End Sub

    ''' <summary>
    ''' This toolbar button, ToolStripButton15 and ToolStripButton25 each forward to the matching
    ''' menu handler with a fresh EventArgs.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton12.Click

        NewFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs())

    End Sub

    Private Sub ToolStripButton15_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton15.Click

        OpenFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Swaps the cell being edited for a combo cell filled by pop_grid_combo_map_data_types,
    ''' keeping the list unsorted. It then preselects the item whose text equals the cell's old
    ''' value. If nothing matches, the first item is chosen, and an empty list leaves the value
    ''' unset.
    ''' </summary>
    Private Sub MetSetGrid_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles MetSetGrid.CellBeginEdit

        Dim dg As Object = MetSetGrid.CurrentCell.RowIndex
        Dim dc As Object = MetSetGrid.CurrentCell.ColumnIndex
        Dim val As Object = MetSetGrid.Rows(dg).Cells.Item(dc).Value
        Dim combo As New DataGridViewComboBoxCell
        pop_grid_combo_map_data_types(combo)
        Dim Sortoption As Object = False
        Dim item_index As Integer

        combo.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        MetSetGrid.Item(dc, dg) = combo

        Dim cboCell As DataGridViewComboBoxCell = MetSetGrid.Rows(dg).Cells.Item(dc)

        cboCell.Sorted = Sortoption

        For item_index = 0 To (cboCell.Items.Count - 1)
            If cboCell.Items.Item(item_index).ToString() = val Then
                cboCell.Value = cboCell.Items.Item(item_index).ToString()
                Exit Sub
            End If
        Next

        If cboCell.Items.Count > 0 Then cboCell.Value = cboCell.Items.Item(0).ToString()

    End Sub

    ''' <summary>
    ''' Fills AttributeTableGrid with one row per shape of the current layer. Cells are addressed by
    ''' field name, so the columns made by setup_display_data_grid_horizontal must carry the
    ''' shapefile field names. The loop tests its end only after adding a row, which is why the
    ''' NumShapes = 0 exit is needed. A layer with 3 shapes and 2 fields gets 3 rows and 6 cell
    ''' values.
    ''' </summary>
    Private Sub view_attribute_table()

        If current_layer = -1 Then Exit Sub
        setup_display_data_grid_horizontal(current_layer, AttributeTableGrid, True)
        Dim sf As Shapefile = AxMap1.Shapefile(current_layer)
        If AttributeTableGrid.Columns.Count = 0 Then Exit Sub
        If sf.NumShapes = 0 Then Exit Sub
        Dim k As Object = -1
        Dim i As Object
        Do
            k += 1
            AttributeTableGrid.Rows.Add()
            i = AttributeTableGrid.Rows.Count - 1
            For j = 0 To sf.NumFields - 1
                AttributeTableGrid.Rows(i).Cells.Item(sf.Table.Field(j).Name).Value = sf.CellValue(j, k)
            Next
            If k = sf.NumShapes - 1 Then Exit Do
        Loop

    End Sub

    Private Sub ZoomToEuropeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZoomToEuropeToolStripMenuItem.Click

        europe_view(AxMap1)

    End Sub

    Private Sub ZoomToDefaultLocatonToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZoomToDefaultLocatonToolStripMenuItem.Click

        AxMap1.CurrentScale = US_DefaultScale
        AxMap1.Longitude = US_DefaultLong
        AxMap1.Latitude = US_DefaultLat

    End Sub

    Private Sub ZoomToCurrentLayerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZoomToCurrentLayerToolStripMenuItem.Click

        AxMap1.ZoomToLayer(current_layer)

    End Sub

    Private Sub ToolStripButton25_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton25.Click

        MapEditingToolsToolStripMenuItem_Click(sender, New System.EventArgs())

    End Sub

    Private Sub frmGIS_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize

        Sizecontrols()

    End Sub

    ''' <summary>
    ''' Sizes each toolbar as a grid of 40-pixel slots. A container height of 130 gives 3.25 slots,
    ''' floored to 3 rows. Ten items over 3 rows is 3.33, ceiled to 4 columns, for a width of 160.
    ''' Heights under 40 still count as one row because of Max.
    ''' </summary>
    Private Sub Sizecontrols()

        'line 1
        ToolStrip13.Height = ToolStripContainer15.Height
        Dim perrow As Object = ToolStrip13.Height / 40
        Dim rows As Object = System.Math.Max(1, System.Math.Floor(perrow))
        Dim itemcols As Object = (ToolStrip13.Items.Count / rows)
        Dim cols As Object = System.Math.Ceiling(itemcols)
        ToolStrip13.Width = (cols * 40)

        'line 2
        ToolStrip14.Height = ToolStripContainer15.Height
        perrow = ToolStrip14.Height / 40
        rows = System.Math.Max(1, System.Math.Floor(perrow))
        itemcols = (ToolStrip14.Items.Count / rows)
        cols = System.Math.Ceiling(itemcols)
        ToolStrip14.Width = (cols * 40)

    End Sub

    Private Sub ToolStripButton56_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton56.Click

        start_editing()

    End Sub

    Private Sub ToolStripButton57_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton57.Click

        save_layer_edits_button()

    End Sub

    ''' <summary>
    ''' Saves the current edit session. A dynamic add with no shapes drawn is cancelled instead of
    ''' saved. When a feature database is open and AutoAdd is on, a feature type must be selected
    ''' before saving. Drawn lines are turned into buffer polygons in the parked layer before the
    ''' final save.
    ''' </summary>
    Private Sub save_layer_edits_button()

        If AxMap1.NumLayers = 0 Then
            MsgBox("No layers to save.", MsgBoxStyle.Critical, "Cannot edit")
            Exit Sub
        End If

        If Add_Shape_Dynamic = True Then
            If Shapes_Added = False Then
                cancel_layer_edits()
                Exit Sub
            End If
        End If

        'check that a feature type is selected before saving the polygons
        If (Add_Shape_Dynamic = True Or Draw_Line = True) Then
            If Shapes_Added = True Then
                If Not current_fmdb = "" Then
                    If AutoAdd = True Then
                        Dim FID As Object = get_FID_from_selected_button()
                        If FID = 0 Then
                            MsgBox("Please select a feature type for the new polygon(s).", MsgBoxStyle.Critical, "Cannot save: Missing feature type")
                            Exit Sub
                        End If
                        ' With no groups in ToolStripComboBox1, a group is created before saving.
                        If ToolStripComboBox1.Items.Count = 0 Then add_group_button()
                    End If
                End If
            End If
        End If

        If Draw_Line = True Then
            If Shapes_Added = True Then 'line creation steps n merge in the process

                ' Looks for any drawn line with more than one point, since only those can be
                ' buffered. The loop reads shape 0 before testing its end, so it relies on the
                ' layer holding at least one shape.
                Dim linesf As Shapefile = AxMap1.Shapefile(current_layer)
                Dim process As Object = False
                Dim p As Object = -1
                Do
                    p += 1
                    If linesf.Shape(p).numPoints > 1 Then
                        process = True
                    End If
                    If p = linesf.NumShapes - 1 Then Exit Do
                Loop
                Dim lwidth As Object
                If process = True Then
                    'enter width
                    lwidth = InputBox("Enter width of linear polygon (m):", "Linear polygon width")
                    ' A non-numeric width (Cancel included) or a width of 0 discards the drawn
                    ' lines. It restores the parked layer, drops the connections layer, saves, and
                    ' jumps to the reset.
                    If Not IsNumeric(lwidth) Then
                        Add_Shape_Dynamic = False
                        current_layer = current_layer_temp_store
                        remove_layer_by_name("3587 Connections", AxMap1)
                        save_layer_edits()
                        GoTo reset_edit_state
                    End If
                Else : lwidth = 0
                End If
                If lwidth = 0 Then
                    Add_Shape_Dynamic = False
                    current_layer = current_layer_temp_store
                    remove_layer_by_name("3587 Connections", AxMap1)
                    save_layer_edits()
                    GoTo reset_edit_state
                End If
                ' The buffer spreads on both sides of the line, so the distance is half the width.
                ' A width of 10 gives 5 m each side and a layer named "5m buffer".
                lwidth = lwidth / 2
                ' Saving first commits the drawn lines before they are selected for buffering.
                save_layer_edits()
                Dim h As Object = -1
                Do
                    h += 1
                    If linesf.Shape(h).numPoints > 1 Then
                        linesf.ShapeSelected(h) = True
                    End If
                    If h = linesf.NumShapes - 1 Then Exit Do
                Loop

                ' The newest layer is taken as the buffer output, and its last shape is recorded
                ' in copy_layer_handle and copy_shape_index for paste_shape to copy.
                Dim poly_index As Object = Buffer_hub(False, True, lwidth, lwidth & "m buffer", True)
                copy_layer_handle = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
                Dim bufsf As Shapefile = AxMap1.Shapefile(copy_layer_handle)
                copy_shape_index = bufsf.NumShapes - 1

                ' Switching back to the parked layer and restarting editing there makes
                ' paste_shape drop the polygon into it. Only then are both temporary layers
                ' removed by name.
                current_layer = current_layer_temp_store


                start_editing()
                Dim pastelayer As Object = paste_shape(AxMap1)

                remove_layer_by_name(lwidth & "m buffer", AxMap1)
                remove_layer_by_name("3587 Connections", AxMap1)

            Else

                remove_layer_by_name("3587 Connections", AxMap1)
                current_layer = current_layer_temp_store

            End If

            save_layer_edits()
            LayerList(True)

        Else

            'save the new polygons
            save_layer_edits()

        End If

        ' The edit state is reset and the tool buttons re-enabled only after a save, including
        ' the saves that drop the drawn lines; the other early exits above leave them as they are.
reset_edit_state:
        Shape_Started = False
        Draw_Line = False
        Shapes_Added = False

        ToolStripButton6.Enabled = True
        ToolStripButton7.Enabled = True
        ToolStripButton8.Enabled = True
        ToolStripButton9.Enabled = True
        ToolStripButton48.Enabled = True

    End Sub

    ''' <summary>
    ''' Asks for confirmation only when lines are being drawn or some shape in the current layer is
    ''' modified. The scan stops at the first modified shape. Both No and Cancel keep the edits.
    ''' </summary>
    Private Sub ToolStripButton58_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton58.Click

        'cancel button
        Dim check As Boolean
        If Draw_Line = True Then
            check = True
        Else
            Dim msf As Shapefile = AxMap1.Shapefile(current_layer)
            Dim s As Object = -1
            If msf.NumShapes > 0 Then
                Do
                    s += 1
                    If msf.ShapeModified(s) = True Then
                        check = True
                        Exit Do
                    End If
                    If s = msf.NumShapes - 1 Then Exit Do
                Loop
            End If
        End If
        If check = True Then
            Dim response As Object
            response = MsgBox("This will cancel all the edits you have made to the layer (i.e. they will not be saved)." & vbNewLine & vbNewLine &
            "Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Critical, "Cancel edits")
            ' Only Yes goes on to discard the edits and reset the flags and tool buttons.
            If response = vbNo Or response = vbCancel Then Exit Sub
        End If
        cancel_layer_edits()
        Shape_Started = False
        Draw_Line = False
        Shapes_Added = False

        ToolStripButton6.Enabled = True
        ToolStripButton7.Enabled = True
        ToolStripButton8.Enabled = True
        ToolStripButton9.Enabled = True
        ToolStripButton48.Enabled = True

    End Sub

    ''' <summary>
    ''' Sets the cursor and the edit tool to the same code, 7, as the other tool buttons do with
    ''' their own codes.
    ''' </summary>
    Private Sub ToolStripButton59_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton59.Click

        'add
        current_cursor = 7
        current_edit_tool = 7
        set_map_cursor(False)

    End Sub

    ''' <summary>
    ''' Only the first press of a drawing session parks the working layer and makes a new
    ''' connections layer current, so lines are drawn there. While Draw_Line is True, later presses
    ''' keep that layer and the stored one. save_layer_edits_button restores current_layer from the
    ''' store.
    ''' </summary>
    Private Sub ToolStripButton61_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton61.Click

        'create boundary
        If Draw_Line = False Then
            current_layer_temp_store = current_layer
            Dim connections_LH As Object = conn_03_Create_Connections_Shapefile(True, AxMap1)
            current_layer = connections_LH
        End If

        current_edit_tool = 11
        current_cursor = 11
        set_map_cursor(False)

    End Sub

    ''' <summary>
    ''' Shows the wait cursor during deletion. Afterwards it leaves edit mode, refreshes layer state
    ''' when a feature database is open, redraws, and then removes the data for the deleted
    ''' polygons.
    ''' </summary>
    Private Sub ToolStripButton62_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton62.Click

        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True

        Move_Shape = False
        delete_polygons()
        set_map_cursor(True)
        set_edit_mode_off()
        If Not current_fmdb = "" Then layer_changed(True, True)
        AxMap1.Redraw()
        delete_data_for_deleted_polygons()

        Cursor.Current = Cursors.Default
        UseWaitCursor = False


        Exit Sub

    End Sub

    ''' <summary>
    ''' Deleting a shape shifts later indexes down by one, so after each deletion the scan restarts
    ''' from 0 with a fresh end index. With shapes 0 to 4 and shapes 1 and 3 selected, shape 1 goes
    ''' first. Old shape 3, now at 2, goes on the rescan, and a third pass finds nothing. Nonzero
    ''' LID values are queued in DeleteList when the field exists.
    ''' </summary>
    Private Sub delete_polygons_OLD()

        Dim iSf As Shapefile = AxMap1.Shapefile(current_layer)
        Dim lid_index = get_field_index_from_name(iSf, "LID")

rescan:
        If iSf.NumShapes = 0 Then Exit Sub
        Dim z As Object = iSf.NumShapes - 1
        Dim s As Object = -1
        Dim del_lid As Object
        Do
            s += 1
            If iSf.ShapeSelected(s) = True Then
                If lid_index <> -1 Then
                    del_lid = iSf.CellValue(lid_index, s)
                    If del_lid <> 0 Then DeleteList.Items.Add(del_lid)
                End If
                iSf.EditDeleteShape(s)
                iSf.Table.EditDeleteRow(s)

                GoTo rescan
            End If
            If s = z Then Exit Do
        Loop
        Exit Sub


    End Sub

    ''' <summary>
    ''' Codes 8 and 9 select the point-editing and move tools, both with set_map_cursor(True).
    ''' </summary>
    Private Sub ToolStripButton63_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton63.Click

        current_cursor = 8
        current_edit_tool = 8
        set_map_cursor(True)

    End Sub

    Private Sub ToolStripButton64_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton64.Click

        current_cursor = 9
        current_edit_tool = 9
        set_map_cursor(True)

    End Sub

    Private Sub ToolStripButton65_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton65.Click

        CreateMargin()

    End Sub

    'The editing tools of the map's right-click menu (ContextMenuStrip1) are those of the editing tool bar

    Private Sub EditShapesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditShapesToolStripMenuItem.Click
        ToolStripButton56_Click(sender, New System.EventArgs())
    End Sub

    Private Sub CancelEditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CancelEditToolStripMenuItem.Click
        ToolStripButton58_Click(sender, New System.EventArgs())
    End Sub

    Private Sub SaveEditsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveEditsToolStripMenuItem.Click
        ToolStripButton57_Click(sender, New System.EventArgs())
    End Sub

    Private Sub AddShapeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddShapeToolStripMenuItem.Click
        ToolStripButton59_Click(sender, New System.EventArgs())
    End Sub

    Private Sub EditPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditPointsToolStripMenuItem.Click
        ToolStripButton63_Click(sender, New System.EventArgs())
    End Sub

    Private Sub MoveShapeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MoveShapeToolStripMenuItem.Click
        ToolStripButton64_Click(sender, New System.EventArgs())
    End Sub

    Private Sub DeleteShapeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteShapeToolStripMenuItem.Click
        ToolStripButton62_Click(sender, New System.EventArgs())
    End Sub

End Class
