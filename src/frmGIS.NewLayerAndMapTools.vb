' Creates and re-saves shapefile layers on AxMap1, shows a layer's style in LayerColGrid, and
' switches the map between its mouse tools, edit mode and selection state. Layer handles come from
' the "LH" and "DBID" cells of LayerGrid rows and from current_layer, and they feed every AxMap1
' call. save_shp_file_as writes a layer to a new file and removes the old layer. It then reopens
' the file, finds the new handle by file name and moves the layer's category settings to it.
' Tool-bar buttons set current_cursor and then call set_map_cursor, and the right-click menu items
' call those same button handlers.
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds LayerColGrid from scratch with four rows in a fixed order: fill colour,
    ''' transparency, outline colour and line width. The value code below addresses these rows by
    ''' index 0 to 3, so any change to the order of the Rows.Add calls must be matched there. The
    ''' colour rows are read-only and show their colour as the cell background, not as a value.
    ''' </summary>
    Private Sub colours_set_ColourGrid()
        'set up the colour grid
        'grid will only be read/write on the val column

        With LayerColGrid
            .Rows.Clear()
            .Columns.Clear()
            .Columns.Add("Item", "")
            .Columns.Add("Value", "")

            .Columns(1).Width = 30


            .Rows.Add()
            With LayerColGrid.Rows(LayerColGrid.Rows.Count - 1)
                .Cells("Item").Value = "Fill colour"
                .ReadOnly = True
            End With

            .Rows.Add()
            With LayerColGrid.Rows(LayerColGrid.Rows.Count - 1)
                .Cells("Item").Value = "Transparency (%)"
            End With


            .Rows.Add()
            With LayerColGrid.Rows(LayerColGrid.Rows.Count - 1)
                .Cells("Item").Value = "Outline colour"
                .ReadOnly = True
            End With

            .Rows.Add()
            With LayerColGrid.Rows(LayerColGrid.Rows.Count - 1)
                .Cells("Item").Value = "Line width (1-5)"
            End With

            .ColumnHeadersVisible = False

        End With

        ' With no current layer (-1), the rows keep only their labels and the value cells stay
        ' empty.
        If current_layer = -1 Then
        Else
            'set values
            With LayerColGrid
                Dim shpf As Shapefile = AxMap1.Shapefile(current_layer)


                .Rows(0).Cells("Value").Style.BackColor = AxMap1.ShapeLayerFillColor(current_layer)

                ' Turns the map's fractional transparency into the number shown in the grid. For
                ' example, a stored 0.25 displays as 100 - 25 = 75, and a stored 1 displays as 0.
                .Rows(1).Cells("Value").Value = 100 - AxMap1.ShapeLayerFillTransparency(current_layer) * 100


                .Rows(2).Cells("Value").Style.BackColor = AxMap1.ShapeLayerLineColor(current_layer)

                .Rows(3).Cells("Value").Value = AxMap1.ShapeLayerLineWidth(current_layer)

            End With
        End If
    End Sub



    ''' <summary>
    ''' Returns without action when LH is -1 or when the dialog gives an empty name. The layer's
    ''' style is read before the layer is removed, because the reopened layer starts without it and
    ''' gets these values put back below.
    ''' </summary>
    Public Sub save_shp_file_as(ByVal LH)

        If LH = -1 Then
            Exit Sub
        End If

        Dim shp As Shapefile = AxMap1.Shapefile(LH)
        Dim shf As Object = shp.Filename

        Dim alpha As Object = AxMap1.ShapeLayerFillTransparency(LH)
        Dim Fill_col As Object = AxMap1.ShapeLayerFillColor(LH)
        Dim line_col As Object = AxMap1.ShapeLayerLineColor(LH)
        Dim lw As Object = AxMap1.ShapeLayerLineWidth(LH)

        Dim newfile As Object = save_shp_dialog(SaveFileDialog1, 2, shf, True)
        If newfile = "" Then
            Exit Sub
        End If

        ' ltype picks how category settings follow the layer, and it is only changed when a
        ' project is open. A layer with no file name gives 0 if its feast type is 2; otherwise it
        ' gives 1 and keeps the old handle in memory_LH. A layer with a file name gives 2 and
        ' takes the DBID of LayerGrid's current row.
        Dim ltype As Object = 0
        Dim memory_LH As Object = -1
        Dim newCat As Object = -1 'DBID of the category to be moved to the new layer
        If current_project <> "" Then 'save existing categories?
            Dim cat_check_existing As Object = shp.Filename
            If cat_check_existing = "" Then
                If get_shapefile_feast_type(shp) = 2 Then
                    ltype = 0
                Else
                    memory_LH = LH
                    ltype = 1
                End If
            Else
                ' Uses the row of LayerGrid's current cell, so the DBID belongs to whichever layer
                ' is selected in that grid.
                newCat = LayerGrid.CurrentCell.RowIndex
                newCat = LayerGrid.Rows(newCat).Cells("DBID").Value
                ltype = 2


            End If
        End If


        ' The file is written before the old layer is removed, so its shapes are still available
        ' to SaveAs.
        shp.SaveAs(newfile)

        Dim layer_position
        layer_position = AxMap1.NumLayers - 1 'new layer is this
        Dim LH_old
        LH_old = LH
        ' If this was the only layer, the map is empty now, and BM is worked out again through
        ' Background_Map.
        AxMap1.RemoveLayer(LH_old)
        If AxMap1.NumLayers = 0 Then
            BM = Background_Map(BM, False, AxMap1, Label5)
        End If

        shp.Close()
        LayerList(False)
        MapSaveFlag = 1
        ' OpenShapeFile does not return the new handle, so the loop below finds the layer by
        ' comparing file names.
        OpenShapeFile(newfile, True, True, False)

        'set the colours
        Dim i
        i = -1
        ' Walks layer positions 0 to NumLayers-1 and gives the saved style to each layer whose
        ' file is newfile. When the loop ends, LH holds the handle at the last position, and the
        ' category steps below use it as the new layer's handle.
        Do While 1 = 1
            i = i + 1

            LH = AxMap1.LayerHandle(i)
            shp = AxMap1.Shapefile(LH)
            If shp.Filename = newfile Then
                AxMap1.ShapeLayerFillTransparency(LH) = alpha
                ' The colours were read as System.Drawing.Color values. ToWin32 packs each one
                ' into the Win32 integer colour form that is assigned back to the map.
                Dim temp As System.Drawing.Color = Fill_col
                Dim win_col As Object = System.Drawing.ColorTranslator.ToWin32(temp)
                AxMap1.ShapeLayerFillColor(LH) = win_col


                Dim templ As System.Drawing.Color = line_col
                win_col = System.Drawing.ColorTranslator.ToWin32(templ)
                AxMap1.ShapeLayerLineColor(LH) = win_col

                AxMap1.ShapeLayerLineWidth(LH) = lw
            End If

            If i = AxMap1.NumLayers - 1 Then
                Exit Do
            End If
        Loop


        LayerList(False)
        save_map()
        Dim new_LH As Object
        ' A memory layer's settings are copied from its old handle to the new one, and then its
        ' row in the memory grid is deleted. Every other case loads the settings by newCat, which
        ' is -1 when no project was open.
        If ltype = 1 Then
            new_LH = LH

            cat_load_CatSettingsGrid_Memory_Layer(memory_LH, new_LH)

            delete_memlayer_from_CatSettingsGrid_Memory_Layer(memory_LH)


        Else
            new_LH = LH
            cat_load_CatSettingsGrid(LH, newCat)
        End If

        'find the DBID of the new layer
        Dim r = -1
        ' Finds the LayerGrid row of the new handle and takes its DBID. If no row matches, newCat
        ' keeps its earlier value. The loop reads row 0 before it checks the count, so LayerGrid
        ' needs at least one row.
        Do While 1 = 1
            r = r + 1

            If LayerGrid.Rows(r).Cells("LH").Value = new_LH Then
                newCat = LayerGrid.Rows(r).Cells("DBID").Value
                Exit Do
            End If
            If r = LayerGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        cat_save(newCat)

        layer_changed(True, True)
        reset_shapefile_selectable()
        colours_set_ColourGrid()
        status_text()
        Exit Sub
    End Sub


    ''' <summary>
    ''' Removes only the first MemCatSettingsGrid row whose LH cell equals LH, so later duplicates
    ''' stay. The grid must have at least one row, because row 0 is read before the count is tested.
    ''' </summary>
    Public Sub delete_memlayer_from_CatSettingsGrid_Memory_Layer(ByVal LH)

        Dim r = -1
        Do While 1 = 1
            r = r + 1

            If MemCatSettingsGrid.Rows(r).Cells("LH").Value = LH Then
                If MemCatSettingsGrid.Rows.Count = 1 Then
                    MemCatSettingsGrid.Rows.Clear()
                Else
                    MemCatSettingsGrid.Rows.RemoveAt(r)
                End If
                Exit Do
            End If
            If r = MemCatSettingsGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub


    ''' <summary>
    ''' Searches LayerGrid for the first layer whose shapefile name equals sfile. It removes that
    ''' layer from the map and returns the layer's name, or "" when no layer matches.
    ''' LayerList(True) runs in both cases, and the loop needs at least one row, which the caller
    ''' checks.
    ''' </summary>
    Private Function check_layers_being_overwritten(ByVal sfile) As Object
        Dim removed_layer As Object = ""
        Dim i = -1
        Do While 1 = 1
            i = i + 1
            Dim LH = LayerGrid.Rows(i).Cells("LH").Value
            Dim shpf As Shapefile
            shpf = AxMap1.Shapefile(LH)
            Dim shf As Object = shpf.Filename
            If sfile = shf Then
                removed_layer = AxMap1.LayerName(LH)
                AxMap1.RemoveLayer(LH)
                AxMap1.Redraw()
                Exit Do
            End If
            If i = LayerGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        LayerList(True)
        Return removed_layer
    End Function

    ''' <summary>
    ''' Runs in this order: check pending edits, ask for a path, remove and delete any open layer
    ''' that uses that path, create and save the file, and reopen it as a new layer. The new layer
    ''' becomes the current layer, and its attribute fields are then added according to datatype.
    ''' </summary>
    Private Sub NewShapeFile(ByVal tp As Integer, ByVal datatype As Integer)
        '1 is polygon 2 is line
        'datatype is 1 for land cover, 2 for biodiversity
        If EditMode = True Then
            Dim temp_save
            temp_save = save_layer_edits_check()
            ' Cancel stops creating the layer.
            If temp_save = MsgBoxResult.Cancel Then
                Exit Sub
            End If

        End If

        Dim x = save_shp_dialog(SaveFileDialog1, 1, "", True)
        If x = "" Then
            Exit Sub
        End If
        If LayerGrid.Rows.Count > 0 Then
            Dim removed_layer As Object = check_layers_being_overwritten(x)
            ' A non-empty name means the layer was taken off the map, so its files at x can be
            ' deleted before a new shapefile is created at the same path.
            If removed_layer <> "" Then
                delete_shapefile_files(x)
            End If
        End If
        Dim shp As New Shapefile
        ' The projection is set before CreateNewWithShapeID, so the new file is created with
        ' mapProj.
        shp.Projection = mapProj


        If tp = 1 Then
            shp.CreateNewWithShapeID(x, ShpfileType.SHP_POLYGON)
        Else
            shp.CreateNewWithShapeID(x, ShpfileType.SHP_POLYLINE)
        End If

        ' Drops field 0, the ID field created with the shapefile, inside a table edit session that
        ' is committed by passing True.
        shp.StartEditingTable()
        shp.EditDeleteField(0)
        shp.StopEditingTable(True)

        shp.Save()


        ' Runs after Save, so the files at x already exist on disk when the projection file is
        ' rewritten.
        Call rewrite_projection_file_3857(x)

        Application.DoEvents()
        ' Closing and reopening from x means the layer added to the map is the file as saved,
        ' including the rewritten projection file.
        shp.Close()
        shp.Open(x)

        AxMap1.AddLayer(shp, True)

        Dim layer_position
        ' The new layer is taken to be at the last position. Its handle becomes current_layer,
        ' which the Add_Field_to_DBF calls below use.
        layer_position = AxMap1.NumLayers - 1 'new layer is this
        Dim LH
        LH = AxMap1.LayerHandle(layer_position)
        current_layer = LH

        reset_shapefile_selectable()

        ' A datatype other than 1 or 2 leaves the table with no fields after field 0 is dropped.
        If datatype = 1 Then
            'LC layer
            Call modGISCore.Add_Field_to_DBF("LID", 1, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("Land name", 3, current_layer, AxMap1)
        ElseIf datatype = 2 Then
            'biodiv layer
            Call modGISCore.Add_Field_to_DBF("BID", 1, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("Species", 3, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("Com name", 3, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("IUCN", 3, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("nubKey", 3, current_layer, AxMap1)
            Call modGISCore.Add_Field_to_DBF("Year", 3, current_layer, AxMap1)
        End If


        LayerList(True)


        colours_set_ColourGrid()
        MapSaveFlag = 1


    End Sub

    ''' <summary>
    ''' Asks for an .efa path and copies cfile there, returning the new path. It returns "" on
    ''' cancel or an empty name. The dialog is declared locally, so the form's SaveFileDialog1 is
    ''' neither used nor changed here.
    ''' </summary>
    Private Function saveasdialog(ByVal cfile, ByVal tp) As String
        Dim sf As String = ""
        Dim SaveFileDialog1 = New SaveFileDialog()

        SaveFileDialog1.Filter = "FEAST Data File (*.efa)|*.efa"
        SaveFileDialog1.Title = "Save FEAST Data File"

        Dim d
        If lastpath_efa = "" Then
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            SaveFileDialog1.InitialDirectory = lastpath_efa
        End If

        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            sf = ""
        Else
            If SaveFileDialog1.FileName <> "" Then
                d = SaveFileDialog1.FileName
            Else
                Return sf
            End If


            ' Choosing cfile itself copies nothing. With tp 0 the result is "", and with any other
            ' tp the result is cfile unchanged. For example, a tp of 1 and the same path returns
            ' that path.
            If tp = 0 Then
                'saving current database. If choose to save current as existing current, then
                'skip this, so dont save
                If d = cfile Then
                    sf = ""
                    Return sf
                End If
            Else
                If d = cfile Then
                    sf = d
                    Return sf

                End If

            End If

            If System.IO.File.Exists(d) = True Then
                ' File.Copy without its overwrite argument fails when the target already exists,
                ' so an existing file is deleted first.
                System.IO.File.Delete(d)
            End If

            System.IO.File.Copy(cfile, d)

            'the directory to the .efa is the default directory
            lastpath_efa = System.IO.Path.GetDirectoryName(d)
            ' The folder is kept in lastpath_efa for the next dialog and also stored with
            ' SaveSetting under the application name.
            SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)
            sf = d
        End If

        Return sf
    End Function

    ''' <summary>
    ''' Delegates to the Find location menu handler.
    ''' </summary>
    Private Sub ToolStripButton36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton36.Click
        FindLocationToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Each cursor button sets a code from set_map_cursor's table and applies it. The True argument
    ''' only matters for the drawing codes 7 and 11.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        current_cursor = 4
        set_map_cursor(True)
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        current_cursor = 5
        set_map_cursor(True)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        current_cursor = 1
        set_map_cursor(True)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        NewMapToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        OpenMapToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton37.Click
        SaveMapToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        current_cursor = 6
        set_map_cursor(True)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        current_cursor = 2
        set_map_cursor(True)
    End Sub

    ''' <summary>
    ''' reset_shapefile_selectable runs before selection-box mode (10) is entered.
    ''' </summary>
    Private Sub ToolStripButton48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton48.Click
        reset_shapefile_selectable()
        current_cursor = 10
        set_map_cursor(True)
    End Sub

    ''' <summary>
    ''' Turns current_cursor into the map's cursor mode and the drawing flags: 0 none, 1 pan, 2
    ''' select polygon, 3 identify, 4 zoom in, 5 zoom out, 6 measure, 7 add polygon, 8 edit points,
    ''' 9 move polygon, 10 selection box, 11 add line. ID_Select, Selection_Box_Started,
    ''' Add_Shape_Dynamic and Move_Shape are cleared on every call, so only the mode chosen turns
    ''' its own flag on. In the drawing modes (7 and 11) the palette and the group list are shown,
    ''' and the list of groups is read again from the data file when refresh_land_groups_list is
    ''' True.
    ''' </summary>
    Public Sub set_map_cursor(ByVal refresh_land_groups_list As Boolean)
        Selection_Box_Started = False
        ID_Select = False
        Add_Shape_Dynamic = False
        Move_Shape = False
        If current_cursor = 0 Then
            AxMap1.CursorMode = tkCursorMode.cmNone
        ElseIf current_cursor = 1 Then
            AxMap1.CursorMode = tkCursorMode.cmPan
        ElseIf current_cursor = 2 Then
            'select polygon: a click toggles the shape's selection
            ID_Select = True
            AxMap1.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap1.CursorMode = tkCursorMode.cmIdentify
        ElseIf current_cursor = 3 Then
            'identify: a click loads the shape's data
            AxMap1.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap1.CursorMode = tkCursorMode.cmIdentify
        ElseIf current_cursor = 4 Then
            AxMap1.CursorMode = tkCursorMode.cmZoomIn
        ElseIf current_cursor = 5 Then
            AxMap1.CursorMode = tkCursorMode.cmZoomOut
        ElseIf current_cursor = 6 Then
            AxMap1.CursorMode = tkCursorMode.cmMeasure
        ElseIf current_cursor = 7 Or current_cursor = 11 Then
            'add polygon (7) or line (11): each click on the map adds a vertex (AxMap1 MouseDown)
            Add_Shape_Dynamic = True
            If current_cursor = 11 Then Draw_Line = True
            AxMap1.CursorMode = tkCursorMode.cmNone
            If current_fmdb <> "" Then
                ' New shapes become features of the open data file: the palette gives their type
                ' and the list their group. The scale is kept while the tool strips appear.
                AMCS = AxMap1.CurrentScale
                LandscapeFeaturePaletteToolStripMenuItem.Enabled = True
                ToolStripButton33.Enabled = True
                ToolStrip14.Visible = LandscapeFeaturePaletteToolStripMenuItem.Checked
                ToolStripLabel6.Visible = True
                ToolStripComboBox1.Visible = True
                ToolStripButton32.Visible = True
                ToolStripLabel8.Visible = True
                AxMap1.CurrentScale = AMCS
                If refresh_land_groups_list = True Then
                    ' The group chosen before stays chosen when it is still in the file.
                    Dim GID As Object = 0
                    If Not IsNothing(ToolStripComboBox1.SelectedItem) Then GID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
                    land_groups_toolstripcombo(ToolStripComboBox1, False, GID)
                End If
            End If
        ElseIf current_cursor = 8 Then
            'edit points: the vertices of the shapes being edited are moved on the map itself
            AxMap1.CursorMode = tkCursorMode.cmNone
        ElseIf current_cursor = 9 Then
            'move polygon: a drag moves the current shape (AxMap1 MouseDown, MouseMove and MouseUp)
            ID_Select = True
            Move_Shape = True
            AxMap1.Identifier.IdentifierMode = MapWinGIS.tkIdentifierMode.imAllLayers
            AxMap1.CursorMode = tkCursorMode.cmMoveShapes
        ElseIf current_cursor = 10 Then
            Selection_Box_Started = True
            ' cmNone is set first, so assigning cmSelection is always a change of mode.
            AxMap1.CursorMode = tkCursorMode.cmNone
            AxMap1.CursorMode = tkCursorMode.cmSelection
        End If
    End Sub

    ''' <summary>
    ''' Deselects shapes in every LayerGrid layer when AllLayerSelect is True, and otherwise only in
    ''' current_layer. It then clears current_shape, reports the change with CallOrigin and redraws.
    ''' With no rows nothing happens, not even the MapSelectionChanged call.
    ''' </summary>
    Public Sub clear_selection(ByVal CallOrigin)
        'deselect everything
        If LayerGrid.Rows.Count = 0 Then
        Else
            Dim i = -1
            Do While 1 = 1
                i = i + 1

                Dim LH = LayerGrid.Rows(i).Cells("LH").Value

                Dim shpf As Shapefile = AxMap1.Shapefile(LH)

                If AllLayerSelect = True Then
                    shpf.SelectNone()
                ElseIf LH = current_layer Then
                    shpf.SelectNone()

                End If

                If i = LayerGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            current_shape = -1
            MapSelectionChanged(CallOrigin)

            AxMap1.Redraw()
        End If
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click

        clear_selection(1)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        current_cursor = 3
        set_map_cursor(True)
    End Sub

    'The map's right-click menu (ContextMenuStrip1) offers the same tools as the tool bar

    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        ToolStripButton3_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
        ToolStripButton4_Click(sender, New System.EventArgs)
    End Sub

    Private Sub PanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanToolStripMenuItem.Click
        ToolStripButton5_Click(sender, New System.EventArgs)
    End Sub

    Private Sub MeasureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasureToolStripMenuItem.Click
        ToolStripButton6_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SelectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripMenuItem.Click
        ToolStripButton7_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SelectionBoxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectionBoxToolStripMenuItem.Click
        ToolStripButton48_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ClearSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearSelectionToolStripMenuItem.Click
        ToolStripButton8_Click(sender, New System.EventArgs)
    End Sub

    Private Sub IdentifyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdentifyToolStripMenuItem.Click
        ToolStripButton9_Click(sender, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Both paste controls are disabled first. They are enabled again only when onoff is True and
    ''' both copy_layer_handle and copy_shape_index differ from -1, so passing False always leaves
    ''' them disabled.
    ''' </summary>
    Private Sub paste_switch(ByVal onoff As Boolean)
        ToolStripButton68.Enabled = False
        PasteToolStripMenuItem1.Enabled = False
        If onoff = True Then
            If copy_layer_handle = -1 Then
            Else
                If copy_shape_index = -1 Then
                Else
                    ToolStripButton68.Enabled = True
                    PasteToolStripMenuItem1.Enabled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops with a message when the map has no layers. Otherwise it edits only current_layer.
    ''' LayerGrid is disabled so that the current layer cannot change while editing, and EditMode is
    ''' set last, which NewShapeFile checks.
    ''' </summary>
    Private Sub start_editing()
        If AxMap1.NumLayers = 0 Then
            MsgBox("No layers to edit.", MsgBoxStyle.Critical, "Cannot edit")
            Exit Sub
        End If
        LayerGrid.Enabled = False
        ToolStripButton58.Visible = True

        CancelEditToolStripMenuItem.Visible = True
        ToolStripButton56.Visible = False


        paste_switch(True)

        Dim i
        i = -1
        'put the current layer into editing mode

        Dim shpf As Shapefile = AxMap1.Shapefile(current_layer)
        ' True also opens the attribute table for editing. With snapping off and
        ' InteractiveEditing on, shapes are edited directly on the map.
        shpf.StartEditingShapes(True)

        shpf.Snappable = False

        shpf.InteractiveEditing = True

        ToolStripButton57.Enabled = True
        ToolStripButton59.Enabled = True
        ToolStripButton61.Enabled = True
        ToolStripButton62.Enabled = True
        ToolStripButton64.Enabled = True
        ToolStripButton63.Enabled = True
        ToolStripButton65.Enabled = True
        ToolStripButton66.Enabled = True


        'check whether any shape is selected
        Dim t = False
        ' The scan stops at the first selected shape. Buttons 39 and 40 are enabled only when one
        ' exists, and they are not disabled here otherwise.
        If shpf.NumShapes > 0 Then
            i = -1
            Do While 1 = 1
                i = i + 1

                If shpf.ShapeSelected(i) Then
                    t = True
                    Exit Do
                ElseIf i = shpf.NumShapes - 1 Then
                    Exit Do
                End If
            Loop
        End If

        If t = True Then
            ToolStripButton39.Enabled = True
            ToolStripButton40.Enabled = True
        End If
        SaveEditsToolStripMenuItem.Enabled = True
        AddShapeToolStripMenuItem.Enabled = True
        AddLineToolStripMenuItem.Enabled = True
        EditPointsToolStripMenuItem.Enabled = True
        MoveShapeToolStripMenuItem.Enabled = True
        DeleteShapeToolStripMenuItem.Enabled = True
        EditMode = True
    End Sub
End Class
