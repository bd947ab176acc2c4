' Drives the map control's mouse and selection events: right-click context menus, dragging the
' current shape, drawing polygons or lines click by click, and cutting selected polygons.
' Form-wide flags (Move_Shape, Add_Shape_Dynamic, Add_Shape, Add_Square, Shape_Started) choose
' what a mouse press does, and MD_X/MD_Y carry the last drag point from MouseDown to MouseMove.
' The landscape feature palette is a set of toggle buttons kept mutually exclusive, each tied to a
' number that get_FID_from_selected_button reads back. The shape list, attribute table and data
' grid stay in step through current_shape, current_layer and skipflag, which stops selection
' handlers from re-entering each other.
Imports System.Data.OleDb
Imports MapWinGIS
Imports System.IO
Imports System.Math

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form
    'Map events

    Private Sub ToolStripButton66_Click(sender As Object, e As EventArgs) Handles ToolStripButton66.Click
        ' ListBox3 is refilled with the index of every selected shape in the current layer, and is
        ' cleared first so indices from an earlier run don't remain.
        Dim sf As Shapefile = AxMap1.Shapefile(current_layer)
        Dim i As Object
        Dim condition As Boolean

        ListBox3.Items.Clear()
        i = -1

        ' The end test comes after each index is checked, so the last index is still tested; with
        ' 3 shapes i takes 0, 1 and 2, and the loop exits once i >= 2.
        While True
            i = i + 1
            condition = sf.ShapeSelected(i)
            If condition = True Then
                ListBox3.Items.Add(i)
            End If
            condition = (i >= sf.NumShapes - 1)
            If condition = True Then
                Exit While
            End If
        End While
        condition = (ListBox3.Items.Count = 0)
        ' An empty list stops the cut before the confirmation prompt is shown.
        If condition = True Then MsgBox("No shapes selected", MsgBoxStyle.Critical, "Cannot proceed") : Exit Sub
        Dim result As Object = MsgBox("This will cut the polygon selected using an intersecting polygons. This will be automatically saved and cannot be undone. Do you want to proceed?", vbQuestion + vbYesNoCancel, "Cut polygon")
        ' Only Yes continues.
        condition = (result = vbNo Or result = vbCancel)
        If condition = True Then Exit Sub
        ' The cut is saved straight away, as the prompt warns, then the layer list is rebuilt and
        ' current_shape is cleared so no index from before the cut stays current.
        create_holes(AxMap1)
        save_layer_edits()
        LayerList(True)
        current_shape = -1
    End Sub

    Private Sub ToolStripButton67_Click(sender As Object, e As EventArgs) Handles ToolStripButton67.Click
        ' Toolbar buttons reuse the menu handlers with a fresh EventArgs, so menu and toolbar
        ' behave the same.
        CopyToolStripMenuItem1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton68_Click(sender As Object, e As EventArgs) Handles ToolStripButton68.Click
        PasteToolStripMenuItem1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub AxMap1_ChooseLayer(sender As Object, e As AxMapWinGIS._DMapEvents_ChooseLayerEvent) Handles AxMap1.ChooseLayer

    End Sub

    ''' <summary>
    ''' Both checks run, so a double-click finishes a shape being drawn and also resets a selection
    ''' box if both are in progress.
    ''' </summary>
    Private Sub AxMap1_DblClick(sender As Object, e As EventArgs) Handles AxMap1.DblClick
        Dim condition As Boolean

        condition = Shape_Started

        If condition = True Then
            FinishAddingShapeToolStripMenuItem_Click(sender, New System.EventArgs)
        End If
        condition = Selection_Box_Started
        If condition = True Then
            current_cursor = 10
            set_map_cursor(True)
            Exit Sub
        End If
    End Sub

    Private Sub AxMap1_MouseDownEvent(sender As Object, e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent
        Dim sf As Shapefile
        Dim sfe As Shapefile
        Dim x_pos As Object
        Dim y_pos As Object
        Dim new_shape_index As Object
        Dim condition As Boolean
        Dim result As Object
        ' Button 2 opens a context menu instead of editing: the finish-shape menu while drawing, a
        ' cursor reset while a selection box is active, otherwise the general menu.
        If e.button = 2 Then
            condition = Me.Shape_Started
            If condition = True Then
                ' The map's own cursor tool is turned off before the menu appears, so the
                ' right-click does no map action of its own.
                AxMap1.CursorMode = tkCursorMode.cmNone
                FinishAddingShapeToolStripMenuItem.Visible = True
                FinishSelectionToolStripMenuItem.Visible = False
                ContextMenuStrip2.Show()
                ' Each menu is shown first and then moved so that its corner sits at the mouse's
                ' screen position.
                ContextMenuStrip2.Left = Cursor.Position.X
                ContextMenuStrip2.Top = Cursor.Position.Y
            Else
                condition = Selection_Box_Started
                If condition = True Then
                    current_cursor = 10
                    set_map_cursor(True)
                Else
                    AxMap1.CursorMode = tkCursorMode.cmNone
                    ContextMenuStrip1.Show()
                    ContextMenuStrip1.Left = Cursor.Position.X
                    ContextMenuStrip1.Top = Cursor.Position.Y
                End If
            End If
        Else
            ' Starts a drag: the press point in map coordinates becomes the drag origin in
            ' MD_X/MD_Y, and the map is told to raise the move and up events that
            ' AxMap1_MouseMoveEvent and AxMap1_MouseUpEvent handle.
            condition = Move_Shape
            If condition = True Then
                sf = AxMap1.Shapefile(current_layer)
                Mouse_Moving = True
                AxMap1.SendMouseUp = True
                AxMap1.SendMouseMove = True
                x_pos = 0
                y_pos = 0
                ' PixelToProj turns the click's pixel position into map coordinates, written back
                ' into x_pos and y_pos.
                AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                MD_X = x_pos
                MD_Y = y_pos
            End If
            ' Click-by-click drawing: the first click creates a new shape in the current layer,
            ' and every click, the first included, appends one vertex to shp_add.
            condition = Add_Shape_Dynamic
            If condition = True Then
                x_pos = 0
                y_pos = 0
                AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                condition = (Me.Shape_Started = False)
                If condition = True Then
                    Me.Shape_Started = True
                    sf_add = AxMap1.Shapefile(current_layer)
                    ' The layer is put into interactive editing with snapping off before the new
                    ' shape is added.
                    sf_add.StartEditingShapes()
                    sf_add.Snappable = False
                    sf_add.InteractiveEditing = True
                    result = sf_add.ShapefileType
                    ' Only a polygon layer gets a polygon; any other layer type gets a polyline.
                    condition = (result = ShpfileType.SHP_POLYGON)
                    shp_add = New Shape
                    If condition = True Then
                        shp_add.Create(ShpfileType.SHP_POLYGON)
                    Else
                        shp_add.Create(ShpfileType.SHP_POLYLINE)
                    End If
                    ' sf_add and shp_add are form fields, so later clicks append to this same
                    ' shape until Shape_Started is cleared.
                    new_shape_index = sf_add.EditAddShape(shp_add)
                Else
                    ' Shapes_Added is set only from the second click on, after the shape already
                    ' has a vertex.
                    Shapes_Added = True
                End If
                shp_add.AddPoint(x_pos, y_pos)
                AxMap1.Redraw()
            Else
                ' Add_Shape and Add_Square are only checked when click-by-click drawing is off,
                ' and both run on one click if both flags are set.
                condition = Add_Shape
                If condition = True Then
                    set_map_cursor(True)
                    sfe = AxMap1.Shapefile(current_layer)
                    x_pos = 0
                    y_pos = 0
                    AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                    result = sfe.ShapefileType
                    ' A polygon layer gets add_poly; every other layer type goes to add_line.
                    If result = ShpfileType.SHP_POLYGON Then
                        add_poly(x_pos, y_pos, AxMap1)
                    Else
                        add_line(x_pos, y_pos, AxMap1)
                    End If
                End If
                condition = Add_Square
                If condition = True Then
                    set_map_cursor(True)
                    x_pos = 0
                    y_pos = 0
                    AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                    add_poly_square(x_pos, y_pos, AxMap1)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each move shifts the current shape by the distance since the last point, then makes the
    ''' current point the new origin. Pressing at (100, 200) and moving to (103, 198) shifts by (3,
    ''' -2); a further move to (105, 198) shifts by only (2, 0).
    ''' </summary>
    Private Sub AxMap1_MouseMoveEvent(sender As Object, e As AxMapWinGIS._DMapEvents_MouseMoveEvent) Handles AxMap1.MouseMoveEvent
        If Move_Shape = True Then
            If Mouse_Moving = True Then
                Dim sf As Shapefile = AxMap1.Shapefile(current_layer)
                ' The shape moved is current_shape, not the one under the mouse, so current_shape
                ' must be a valid index when dragging starts.
                Dim sh As Shape = sf.Shape(current_shape)
                Dim x_mod As Object
                Dim y_mod As Object
                x_mod = 0
                y_mod = 0
                Dim x_pos As Object = 0
                Dim y_pos As Object = 0
                AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                MU_X = x_pos
                MU_Y = y_pos
                x_mod = MU_X - MD_X
                y_mod = MU_Y - MD_Y
                sh.Move(x_mod, y_mod)
                AxMap1.Redraw()
                x_pos = 0
                y_pos = 0
                ' This second conversion gives the same point as MU_X/MU_Y, so it becomes the
                ' origin for the next move.
                AxMap1.PixelToProj(e.x, e.y, x_pos, y_pos)
                MD_X = x_pos
                MD_Y = y_pos
            End If
        End If
    End Sub

    Private Sub AxMap1_MouseUpEvent(sender As Object, e As AxMapWinGIS._DMapEvents_MouseUpEvent) Handles AxMap1.MouseUpEvent
        Dim condition As Boolean
        condition = Move_Shape

        ' Ends a drag: the extra move and up events are switched off again, the selection is
        ' cleared and the cursor is set to 9. Releases in any other mode do nothing.
        If condition = True Then
            Mouse_Moving = False
            AxMap1.SendMouseUp = False
            AxMap1.SendMouseMove = False
            Dim sf As Shapefile = AxMap1.Shapefile(current_layer)
            sf.SelectNone()
            current_cursor = 9
            set_map_cursor(True)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub AxMap1_ProjectionMismatch(sender As Object, e As AxMapWinGIS._DMapEvents_ProjectionMismatchEvent) Handles AxMap1.ProjectionMismatch
        ' Only records the mismatch; the flag is read elsewhere.
        Proj_Mismatch = True
    End Sub

    Private Sub AxMap1_SelectBoxFinal(sender As Object, e As AxMapWinGIS._DMapEvents_SelectBoxFinalEvent) Handles AxMap1.SelectBoxFinal

    End Sub
    Private Sub AxMap1_SelectionChanged(sender As Object, e As AxMapWinGIS._DMapEvents_SelectionChangedEvent) Handles AxMap1.SelectionChanged
        ' This passes 1, while a click in the shape list passes 2.
        MapSelectionChanged(1)
    End Sub

    Private Sub AxMap1_ShapeIdentified(sender As Object, e As AxMapWinGIS._DMapEvents_ShapeIdentifiedEvent) Handles AxMap1.ShapeIdentified
        ' Cursor 3 always identifies; any other cursor lets SelectShapeOnly choose between
        ' identifying the shape and only selecting it.
        If current_cursor = 3 Then
            Axmap_Identify(sender, e)
        Else
            If SelectShapeOnly = False Then
                Axmap_Identify(sender, e)
            Else
                Axmap_Select_Only(sender, e)
            End If
        End If
    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        MapEditingToolsToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        LayerPanelToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
        DataTableToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        MetricsPanelToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
        MapLegendToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStrip12_Resize(sender As Object, e As EventArgs) Handles ToolStrip12.Resize
        ' The combo box follows the toolstrip's width, less 4 pixels.
        ToolStripComboBox15.Width = ToolStrip12.Width - 4
    End Sub


    ''' <summary>
    ''' Rebuilds the grid's columns for the current layer, then adds one row for current_shape; the
    ''' row is skipped if no shape is current.
    ''' </summary>
    Private Sub display_data_for_selected_polygon()

        If current_layer = -1 Then Exit Sub
        setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
        display_data_horizontal(current_shape, current_layer, MapDataGrid)

    End Sub
    Private Sub setup_display_data_grid_horizontal(ByVal LH As Object, ByVal dgv As DataGridView, ByVal all_read_only As Boolean)

        ' Rows and columns are rebuilt on every call, so switching layers gives the new layer's
        ' columns.
        dgv.Rows.Clear()
        dgv.Columns.Clear()

        Dim sf As Shapefile = AxMap1.get_Shapefile(LH)
        If IsNothing(sf) Then Exit Sub
        For f As Integer = 0 To sf.NumFields - 1
            ' Each column is keyed by the field name, which display_data_horizontal uses to find
            ' cells, while the header text comes from get_impact_from_DBF_name.
            dgv.Columns.Add(sf.Table.Field(f).Name, get_impact_from_DBF_name(sf.Table.Field(f).Name))
            ' Only the land name can be edited on the map data grid (MapDataGrid_CellEndEdit); the
            ' attribute table is read only.
            If all_read_only = True Or sf.Table.Field(f).Name <> "Land name" Then dgv.Columns(f).ReadOnly = True
        Next

    End Sub
    Private Sub display_data_horizontal(ByVal shp_id As Object, ByVal Lhandle As Object, ByVal dgv As DataGridView)

        Dim sf As Shapefile = AxMap1.get_Shapefile(Lhandle)
        ' setup_display_data_grid_horizontal must have been run first, for the same layer, so that
        ' every field name has a column. A shp_id of -1 means no shape is current.
        If IsNothing(sf) Then Exit Sub
        If dgv.Columns.Count = 0 Then Exit Sub
        ' An index past the last shape also leaves the grid with headers only.
        If shp_id < 0 Or shp_id > sf.NumShapes - 1 Then Exit Sub
        dgv.Rows.Add()
        Dim new_row = dgv.Rows.Count - 1

        For f As Integer = 0 To sf.NumFields - 1
            ' A numeric value of -999 leaves its cell empty; other numbers and all non-numeric
            ' values are shown as stored. A value of 12.5 is shown, and -999 is left blank.
            If IsNumeric(sf.CellValue(f, shp_id)) Then
                If sf.CellValue(f, shp_id) <> -999 Then dgv.Rows(new_row).Cells(sf.Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
            Else
                dgv.Rows(new_row).Cells(sf.Table.Field(f).Name).Value = sf.CellValue(f, shp_id)
            End If
        Next

    End Sub
    Private Sub TabControl7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl7.SelectedIndexChanged
        data_display()
    End Sub
    Private Sub data_display()
        ' Tab 1 shows the whole attribute table; any other tab shows only the current shape's row.
        If TabControl7.SelectedIndex = 1 Then
            view_attribute_table()
        Else
            display_data_for_selected_polygon()
        End If
    End Sub

    Private Sub AttributeTableGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles AttributeTableGrid.MouseDown
        ' A right-click opens ContextMenuStrip4 at the mouse position.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip4.Show()
            ContextMenuStrip4.Left = Cursor.Position.X
            ContextMenuStrip4.Top = Cursor.Position.Y

        End If
    End Sub

    Private Sub AttributeTableGrid_SelectionChanged(sender As Object, e As EventArgs) Handles AttributeTableGrid.SelectionChanged
        Dim j As Object
        Dim n As Object
        Dim i As Object
        Dim t As Object
        Dim z As Object
        Dim sf As Shapefile
        Dim shp As Shape
        Dim feast_type As Object

        ' skipflag is 1 while ShapeGrid_CellClick is updating, so this handler does nothing during
        ' that update.
        If skipflag = 1 Then Exit Sub
        t = AttributeTableGrid.CurrentCell.RowIndex
        ' Work is done only when the current row differs from the last one handled, so repeated
        ' events for the same row are ignored.
        If lastrow <> t Then
            sf = AxMap1.Shapefile(current_layer)
            feast_type = get_shapefile_feast_type(sf)
            ' Only feature layers (type 1) link rows to features through LID.
            If feast_type = 1 Then
                t = AttributeTableGrid.CurrentCell.RowIndex
                i = AttributeTableGrid.Rows(t).Cells("LID").Value
                n = 0
                n = get_field_index_from_name(sf, "LID")
                ' With cursor 2, every shape is scanned for the row's LID. There is no early exit,
                ' so the last match wins, and with no match current_shape keeps its old value. The
                ' shape found is then selected on the map.
                If current_cursor = 2 Then
                    z = -1
                    Do
                        z = z + 1
                        If sf.CellValue(n, z) = i Then
                            current_shape = z
                        End If
                        If z = sf.NumShapes - 1 Then Exit Do
                    Loop

                    shp = sf.Shape(current_shape)
                    sf.ShapeSelected(current_shape) = True
                    MapSelectionChanged(1)
                    AxMap1.Redraw()
                End If
                ' The shape list then moves to the first row with the same LID, and that row's SID
                ' becomes current_shape, replacing the value from the scan above.
                sycn_ToolStripComboBox3(i)
                j = -1
                Do
                    j = j + 1
                    If ShapeGrid.Rows(j).Cells("LID").Value = i Then
                        ShapeGrid.CurrentCell = ShapeGrid.Rows(j).Cells("Land name")
                        current_shape = ShapeGrid.Rows(j).Cells("SID").Value
                        Exit Do
                    End If
                    If j = ShapeGrid.Rows.Count - 1 Then Exit Do
                Loop

                ' Feature data is loaded for the LID even if no shape-list row matched.
                load_feature_data_local(i)
            End If
        End If
        ' lastrow is updated for every layer type, so the next event compares against this row.
        lastrow = t
    End Sub

    ''' <summary>
    ''' Returns the number tied to the checked palette button, or 0 if none is checked. If several
    ''' were checked the last test wins, but feature_button_select leaves at most one checked.
    ''' </summary>
    Private Function get_FID_from_selected_button()
        Dim selected_FID As Object = 0
        Dim FID As Object = 0

        If ToolStripButtonAFSA.Checked = True Then
            FID = 13
        End If

        If ToolStripButtonAFSP.Checked = True Then
            FID = 32
        End If

        If ToolStripButtonArable.Checked = True Then
            FID = 27
        End If

        If ToolStripButtonCaves.Checked = True Then
            FID = 34
        End If

        If ToolStripButtonWetlands.Checked = True Then
            FID = 40
        End If

        If ToolStripButtonGrass.Checked = True Then
            FID = 26
        End If

        If ToolStripButtonHedge.Checked = True Then
            FID = 3
        End If

        If ToolStripButtonIsolatedTrees.Checked = True Then
            FID = 4
        End If

        If ToolStripButtonLandStrips.Checked = True Then
            FID = 25
        End If

        If ToolStripButtonSRC.Checked = True Then
            FID = 16
        End If

        If ToolStripButtonStonewalls.Checked = True Then
            FID = 10
        End If

        If ToolStripButtonTerraces.Checked = True Then
            FID = 2
        End If

        If ToolStripButtonRoadRail.Checked = True Then
            FID = 35
        End If

        If ToolStripButtonTreesLine.Checked = True Then
            FID = 5
        End If

        If ToolStripButtonDitch.Checked = True Then
            FID = 9
        End If

        If ToolStripButtonPond.Checked = True Then
            FID = 8
        End If

        If ToolStripButtonRiver.Checked = True Then
            FID = 33
        End If

        If ToolStripButtonBuilding.Checked = True Then
            FID = 39
        End If

        If ToolStripButtonScrub.Checked = True Then
            FID = 38
        End If

        If ToolStripButtonOrchards.Checked = True Then
            FID = 36
        End If

        If ToolStripButtonVines.Checked = True Then
            FID = 37
        End If

        If ToolStripButtonWood.Checked = True Then
            FID = 17
        End If

        If ToolStripButtonUrban.Checked = True Then
            FID = 41
        End If
        selected_FID = FID
        Return selected_FID
    End Function
    ''' <summary>
    ''' Unchecks all 23 palette buttons, then checks the one whose number matches FID. A number with
    ''' no button leaves every button unchecked, so get_FID_from_selected_button then returns 0. The
    ''' numbers match those read back by get_FID_from_selected_button, so clicking the pond button
    ''' gives 8 on both sides.
    ''' </summary>
    Private Sub feature_button_select(FID As Object)
        ToolStripButtonAFSA.Checked = False
        ToolStripButtonAFSP.Checked = False
        ToolStripButtonArable.Checked = False
        ToolStripButtonCaves.Checked = False
        ToolStripButtonWetlands.Checked = False
        ToolStripButtonGrass.Checked = False
        ToolStripButtonHedge.Checked = False
        ToolStripButtonIsolatedTrees.Checked = False
        ToolStripButtonLandStrips.Checked = False
        ToolStripButtonSRC.Checked = False
        ToolStripButtonStonewalls.Checked = False
        ToolStripButtonTerraces.Checked = False
        ToolStripButtonRoadRail.Checked = False
        ToolStripButtonTreesLine.Checked = False
        ToolStripButtonDitch.Checked = False
        ToolStripButtonPond.Checked = False
        ToolStripButtonRiver.Checked = False
        ToolStripButtonWood.Checked = False
        ToolStripButtonUrban.Checked = False
        ToolStripButtonBuilding.Checked = False
        ToolStripButtonScrub.Checked = False
        ToolStripButtonOrchards.Checked = False
        ToolStripButtonVines.Checked = False

        If FID = 13 Then
            ToolStripButtonAFSA.Checked = True
        End If

        If FID = 32 Then
            ToolStripButtonAFSP.Checked = True
        End If

        If FID = 27 Then
            ToolStripButtonArable.Checked = True
        End If

        If FID = 34 Then
            ToolStripButtonCaves.Checked = True
        End If

        If FID = 40 Then
            ToolStripButtonWetlands.Checked = True
        End If

        If FID = 26 Then
            ToolStripButtonGrass.Checked = True
        End If

        If FID = 3 Then
            ToolStripButtonHedge.Checked = True
        End If

        If FID = 4 Then
            ToolStripButtonIsolatedTrees.Checked = True
        End If

        If FID = 25 Then
            ToolStripButtonLandStrips.Checked = True
        End If

        If FID = 16 Then
            ToolStripButtonSRC.Checked = True
        End If

        If FID = 10 Then
            ToolStripButtonStonewalls.Checked = True
        End If

        If FID = 2 Then
            ToolStripButtonTerraces.Checked = True
        End If

        If FID = 35 Then
            ToolStripButtonRoadRail.Checked = True
        End If

        If FID = 5 Then
            ToolStripButtonTreesLine.Checked = True
        End If

        If FID = 9 Then
            ToolStripButtonDitch.Checked = True
        End If

        If FID = 8 Then
            ToolStripButtonPond.Checked = True
        End If

        If FID = 33 Then
            ToolStripButtonRiver.Checked = True
        End If


        If FID = 17 Then
            ToolStripButtonWood.Checked = True
        End If

        If FID = 36 Then
            ToolStripButtonOrchards.Checked = True
        End If

        If FID = 37 Then
            ToolStripButtonVines.Checked = True
        End If


        If FID = 38 Then
            ToolStripButtonScrub.Checked = True
        End If

        If FID = 39 Then
            ToolStripButtonBuilding.Checked = True
        End If

        If FID = 41 Then
            ToolStripButtonUrban.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Each button click passes its button's number. Clicking a button that is already checked
    ''' leaves it checked, so the palette can't be emptied by clicking.
    ''' </summary>
    Private Sub ToolStripButtonAFSA_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAFSA.Click
        feature_button_select(13)
    End Sub

    Private Sub ToolStripButtonAFSP_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAFSP.Click
        feature_button_select(32)
    End Sub

    Private Sub ToolStripButtonArable_Click(sender As Object, e As EventArgs) Handles ToolStripButtonArable.Click
        feature_button_select(27)
    End Sub

    Private Sub ToolStripButtonBuilding_Click(sender As Object, e As EventArgs) Handles ToolStripButtonBuilding.Click
        feature_button_select(39)
    End Sub

    Private Sub ToolStripButtonScrub_Click(sender As Object, e As EventArgs) Handles ToolStripButtonScrub.Click
        feature_button_select(38)
    End Sub

    Private Sub ToolStripButtonVines_Click(sender As Object, e As EventArgs) Handles ToolStripButtonVines.Click
        feature_button_select(37)
    End Sub

    Private Sub ToolStripButtonOrchards_Click(sender As Object, e As EventArgs) Handles ToolStripButtonOrchards.Click
        feature_button_select(36)
    End Sub

    ''' <summary>
    ''' This handler serves the caves button, whatever its name says.
    ''' </summary>
    Private Sub ToolStripButton34_Click(sender As Object, e As EventArgs) Handles ToolStripButtonCaves.Click
        feature_button_select(34)
    End Sub

    Private Sub ToolStripButtonWetlands_Click(sender As Object, e As EventArgs) Handles ToolStripButtonWetlands.Click
        feature_button_select(40)
    End Sub

    Private Sub ToolStripButtonGrass_Click(sender As Object, e As EventArgs) Handles ToolStripButtonGrass.Click
        feature_button_select(26)
    End Sub

    Private Sub ToolStripButtonHedge_Click(sender As Object, e As EventArgs) Handles ToolStripButtonHedge.Click
        feature_button_select(3)
    End Sub

    Private Sub ToolStripButtonIsolatedTrees_Click(sender As Object, e As EventArgs) Handles ToolStripButtonIsolatedTrees.Click
        feature_button_select(4)
    End Sub

    Private Sub ToolStripButtonLandStrips_Click(sender As Object, e As EventArgs) Handles ToolStripButtonLandStrips.Click
        feature_button_select(25)
    End Sub

    Private Sub ToolStripButtonSRC_Click(sender As Object, e As EventArgs) Handles ToolStripButtonSRC.Click
        feature_button_select(16)
    End Sub

    Private Sub ToolStripButtonStonewalls_Click(sender As Object, e As EventArgs) Handles ToolStripButtonStonewalls.Click
        feature_button_select(10)
    End Sub

    Private Sub ToolStripButtonTerraces_Click(sender As Object, e As EventArgs) Handles ToolStripButtonTerraces.Click
        feature_button_select(2)
    End Sub

    Private Sub ToolStripButtonRoadRail_Click(sender As Object, e As EventArgs) Handles ToolStripButtonRoadRail.Click
        feature_button_select(35)
    End Sub

    Private Sub ToolStripButtonTreesLine_Click(sender As Object, e As EventArgs) Handles ToolStripButtonTreesLine.Click
        feature_button_select(5)
    End Sub

    Private Sub ToolStripButtonDitch_Click(sender As Object, e As EventArgs) Handles ToolStripButtonDitch.Click
        feature_button_select(9)
    End Sub

    Private Sub ToolStripButtonPond_Click(sender As Object, e As EventArgs) Handles ToolStripButtonPond.Click
        feature_button_select(8)
    End Sub

    Private Sub ToolStripButtonRiver_Click(sender As Object, e As EventArgs) Handles ToolStripButtonRiver.Click
        feature_button_select(33)
    End Sub


    Private Sub ToolStripButtonWood_Click(sender As Object, e As EventArgs) Handles ToolStripButtonWood.Click
        feature_button_select(17)
    End Sub
    Private Sub ToolStripButtonUrban_Click(sender As Object, e As EventArgs) Handles ToolStripButtonUrban.Click
        feature_button_select(41)
    End Sub

    Private Sub LandscapeFeaturePaletteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LandscapeFeaturePaletteToolStripMenuItem.Click
        'show or hide the landscape feature palette while drawing; the choice holds for the next shapes drawn
        LandscapeFeaturePaletteToolStripMenuItem.Checked = Not LandscapeFeaturePaletteToolStripMenuItem.Checked
        AMCS = AxMap1.CurrentScale 'to stop map zooming
        ' The palette's visibility always follows the menu check, so the menu item and
        ' ToolStripButton33 toggle the palette together.
        ToolStrip14.Visible = LandscapeFeaturePaletteToolStripMenuItem.Checked
        AxMap1.CurrentScale = AMCS
    End Sub

    Private Sub ToolStripButton33_Click(sender As Object, e As EventArgs) Handles ToolStripButton33.Click
        LandscapeFeaturePaletteToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton23_Click(sender As Object, e As EventArgs) Handles ToolStripButton23.Click
        'close the palette
        LandscapeFeaturePaletteToolStripMenuItem.Checked = False
        ' The same scale save and restore as the menu handler, but this always hides the palette
        ' and clears the menu check.
        AMCS = AxMap1.CurrentScale
        ToolStrip14.Visible = False
        AxMap1.CurrentScale = AMCS
    End Sub

    ''' <summary>
    ''' A polygon picked in the list is selected on the map (when SelectPolyList is set), zoomed to
    ''' (when ZoomToShape is set) and becomes the current shape, whose data is shown.
    ''' </summary>
    Private Sub ShapeGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles ShapeGrid.CellClick
        ' skipflag blocks re-entry while this handler is already updating.
        If skipflag = 1 Then Exit Sub
        If current_layer = -1 Then Exit Sub
        If IsNothing(ShapeGrid.CurrentCell) Then Exit Sub
        Dim r As Object = ShapeGrid.CurrentCell.RowIndex
        Dim SID As Object = ShapeGrid.Rows(r).Cells("SID").Value
        Dim sf As Shapefile = AxMap1.Shapefile(current_layer)
        If SelectPolyList = True Then
            ' The selection is cleared first so that only the clicked shape stays selected.
            sf.SelectNone()
            sf.ShapeSelected(CInt(SID)) = True
            MapSelectionChanged(2)
        End If
        If ZoomToShape = True Then AxMap1.ZoomToShape(current_layer, CInt(SID))
        current_shape = SID
        ' skipflag stays 1 while data is shown and feature data loaded, so
        ' AttributeTableGrid_SelectionChanged returns at once if it is raised meanwhile; it is
        ' reset to 0 near the end.
        skipflag = 1
        display_data_for_selected_polygon()
        ' Only feature layers (type 1) link a shape to a feature of the data file.
        If current_layer_SFT = 1 Then
            Dim LID As Object = ShapeGrid.Rows(r).Cells("LID").Value
            current_LID = LID
            ' Feature data needs an open data file and a nonzero LID; rows with LID 0 set
            ' current_LID but load nothing.
            If current_fmdb <> "" And LID <> 0 Then
                sycn_ToolStripComboBox3(LID)
                load_feature_data_local(LID)
                FeatureDataGrid.Visible = True
                WebBrowser5.Visible = True
                ToolStrip16.Visible = True
            End If
        End If
        skipflag = 0
        AxMap1.Redraw()
    End Sub

    Private Sub TabControl8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl8.SelectedIndexChanged
        'description, impact icons or impact data of the feature shown
        feature_report_display()
    End Sub

    Private Sub ToolStripButton32_Click(sender As Object, e As EventArgs) Handles ToolStripButton32.Click
        add_group_button()
    End Sub

    ''' <summary>
    ''' Adds a new group ("New Group n") at the top level of the data file's groups and makes it
    ''' the current group for new features.
    ''' </summary>
    Private Sub add_group_button()
        ' Without an open data file there is nowhere to store the group, so the user is told and
        ' nothing is added.
        If current_fmdb = "" Then
            MsgBox("Please open a valid data file to add a group.", MsgBoxStyle.Critical, "Add new group")
            Exit Sub
        End If
        add_new_group()
        ' get_new_group_details gives the id of the group just added, which is saved and then
        ' passed to land_groups_toolstripcombo when ToolStripComboBox1 is refilled.
        Dim GID As Object = get_new_group_details(1)
        save_group_level(GID, 1, 0)
        land_groups_toolstripcombo(ToolStripComboBox1, False, GID)
    End Sub
End Class
