Imports System.IO
Imports MapWinGIS
Imports System.Math
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    'Memory layer must be accessible from all functions...
    'Main dataset index id for currently selected shape
    'clicking on map selects grid cells
    Function save_map_data_type_and_source(dbid, mapdata, sourceFileID, baselineFileID)
        save_map_data_type_and_source = True
        Dim sqlstring As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        db = New DAO.DBEngine().OpenDatabase(current_project, False, False)
        Dim exists As Object
        exists = False
        sqlstring = "SELECT * from [M02 Map details] where [FileID] = " & Val(dbid)
        rs = db.OpenRecordset(sqlstring)
        If Not rs.EOF Then
            ' DAO does not report the full RecordCount until the last record has been visited, so
            ' the recordset is moved to the end first and then back to the start before the count
            ' is used.
            rs.MoveLast()
            Dim count As Object
            Dim recordcount As Object
            recordcount = rs.RecordCount
            rs.MoveFirst()
            count = 0
            ' Another map counts as using this layer only if it has the same FileID, a different
            ' MapID and non-null map data that differs from the value being saved.
            Do
                count = count + 1
                If Not IsDBNull(rs.Fields("Map data").Value) Then
                    If rs.Fields("MapID").Value <> current_user_map Then
                        If rs.Fields("Map data").Value <> mapdata Then
                            exists = True
                            Exit Do
                        End If
                    End If
                End If
                ' The loop does not test EOF, so it relies on this count to stop after the last
                ' record.
                If count = recordcount Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        If exists = True Then
            Dim ans As Object
            ans = MsgBox("The map layer you are editing is used in one or more other maps. Changing the data will affect those maps as well. Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Map layer used in other maps")
            ' Only a No or Cancel answer stops the save and makes the function return False; any
            ' other answer carries on with the save.
            If ans = vbNo Or ans = vbCancel Then
                save_map_data_type_and_source = False
                GoTo exiting
            End If
        End If
        ' This is an update-or-insert keyed on MapID plus FileID, so each map holds at most one
        ' row written here per layer.
        sqlstring = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map & " and [FileID] = " & Val(dbid)
        rs = db.OpenRecordset(sqlstring)
        If Not rs.EOF Then
            rs.Edit()
        Else
            rs.AddNew()
        End If
        rs.Fields("MapID").Value = current_user_map
        rs.Fields("FileID").Value = dbid
        rs.Fields("Map data").Value = mapdata
        rs.Fields("Source FileID").Value = sourceFileID
        rs.Fields("Baseline FileID").Value = baselineFileID
        rs.Update()
        rs.Close()
' Both paths reach this point. On the early exit the recordset has already been closed.
exiting:
        rs = Nothing
        db.Close()
        db = Nothing
    End Function
    Sub cat_save(ByVal dbid)
        'Prepare categorisation record
        If current_project = "" Then
            MsgBox("Please create or open a project to save categorisation settings.", MsgBoxStyle.Critical, "Cannot save categorisation settings")
            Exit Sub
        End If
        'If the user has not saved the map data first, make them do it, and key the settings to the
        'layer's saved FileID
        If dbid = -1 Then
            save_map()
            dbid = get_layer_dbid_from_filename(AxMap1.LayerFilename(current_layer))
        End If
        Dim sf As Shapefile
        sf = AxMap1.Shapefile(current_layer)
        Dim datafilename As Object
        datafilename = sf.Filename
        Dim Cexclude_NA As Object
        Dim Ccolour As Object
        Dim Cfield_ID As Object
        Dim Cnumber As Object
        Dim Crange_type As Object
        If Cat_clear = True Then
            Cexclude_NA = Nothing
            Ccolour = Nothing
            Cfield_ID = Nothing
            Cnumber = Nothing
            Crange_type = Nothing
        Else
            ' The settings grid rows have fixed meanings: 0 field, 1 range type, 2 exclude NA, 3
            ' colour, 4 number, 5 min, 6 max. Reordering the rows breaks both save paths.
            Cexclude_NA = CatSettingsGrid.Rows(2).Cells("Value hidden").Value
            Ccolour = CatSettingsGrid.Rows(3).Cells("Value hidden").Value
            Cfield_ID = CatSettingsGrid.Rows(0).Cells("Value hidden").Value
            If IsNothing(Cfield_ID) Then
                Dim attname As Object
                attname = CatSettingsGrid.Rows(0).Cells("Value").Value
                Dim n As Object
                n = get_field_index_from_name(sf, attname)
                ' With no hidden value, the field index is stored negated, so field 3 is stored as
                ' -3.
                Cfield_ID = 0 - n
            End If
            Cnumber = CatSettingsGrid.Rows(4).Cells("Value").Value
            Crange_type = CatSettingsGrid.Rows(1).Cells("Value hidden").Value
        End If
        ' An empty filename means the categorisation belongs to a memory layer, so it is kept in
        ' the in-memory grid instead of the database.
        If datafilename = "" Then
            'If this test is true, the classification has been applied to a memory later.
            'Save settings in memory table
            Dim layer_row As Object
            layer_row = -1
            'this bit of code sets layer_row to the row of the current layer, or to the last row if there is none
            Do
                layer_row = layer_row + 1
                If MemCatSettingsGrid.Rows(layer_row).Cells("LH").Value = current_layer Then
                    Exit Do
                End If
                If layer_row = MemCatSettingsGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            MemCatSettingsGrid.Rows(layer_row).Cells("Cat Field ID").Value = Cfield_ID
            MemCatSettingsGrid.Rows(layer_row).Cells("Cat Colour").Value = Ccolour
            MemCatSettingsGrid.Rows(layer_row).Cells("LH").Value = current_layer
            MemCatSettingsGrid.Rows(layer_row).Cells("Cat Number").Value = Cnumber
            MemCatSettingsGrid.Rows(layer_row).Cells("Cat Exclude NA").Value = Cexclude_NA
            ' When the settings are being cleared, Crange_type is Nothing, and CInt turns that
            ' into 0.
            MemCatSettingsGrid.Rows(layer_row).Cells("Cat Range Type").Value = CInt(Crange_type)
            ' Min and max are written only when they are numeric. Otherwise the row keeps whatever
            ' value it had before.
            If IsNumeric(CatSettingsGrid.Rows(5).Cells("Value").Value) Then MemCatSettingsGrid.Rows(layer_row).Cells("Cat Range Min").Value = CDbl(CatSettingsGrid.Rows(5).Cells("Value").Value)
            If IsNumeric(CatSettingsGrid.Rows(6).Cells("Value").Value) Then MemCatSettingsGrid.Rows(layer_row).Cells("Cat Range Max").Value = CDbl(CatSettingsGrid.Rows(6).Cells("Value").Value)
        Else
            'the map has already been saved so save the categorisation settings to the database
            Dim db As DAO.Database
            db = New DAO.DBEngine().OpenDatabase(current_project, False, False)
            Dim sqlstring As String
            Dim rs As DAO.Recordset
            sqlstring = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map & " and [FileID] = " & Val(dbid)
            rs = db.OpenRecordset(sqlstring)
            If Not rs.EOF Then
                rs.Edit()
            Else
                rs.AddNew()
            End If
            rs.Fields("MapID").Value = current_user_map
            rs.Fields("FileID").Value = dbid
            rs.Fields("IID").Value = Cfield_ID
            rs.Fields("Cat Colour").Value = Ccolour
            rs.Fields("Cat Number").Value = Cnumber
            rs.Fields("Cat Exclude NA").Value = Cexclude_NA
            rs.Fields("Cat Range Type").Value = CInt(Crange_type)
            If IsNumeric(CatSettingsGrid.Rows(5).Cells("Value").Value) Then rs.Fields("Cat Range Min").Value = CDbl(CatSettingsGrid.Rows(5).Cells("Value").Value)
            If IsNumeric(CatSettingsGrid.Rows(6).Cells("Value").Value) Then rs.Fields("Cat Range Max").Value = CDbl(CatSettingsGrid.Rows(6).Cells("Value").Value)
            rs.Update()
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
        End If
    End Sub
    'sets coherence of a shape for a given indicator
    Private Function spatial_data_coherence_check(ByVal FID As Integer, ByVal IID As Integer)
        ' Returns the number of shapes whose land feature maps to FID within 1000 of the current
        ' shape, per km² of the buffer ring. For example, a 5,000,000 m² buffer around a 1,000,000
        ' m² shape gives a 4 km² ring, and 8 matches give 2.
        spatial_data_coherence_check = 0
        Dim ClipRadius As Object
        ClipRadius = 1000
        If IsNumeric(ClipRadius) = False Then
            Exit Function
        End If
        Dim sf As Shapefile
        sf = AxMap1.Shapefile(current_layer)
        Dim check_radius As Object
        check_radius = ClipRadius
        Dim newlayer, area3035, matchcount, shape1, buffer3035, LID_index, shape_FID, dbf_name, density, Z, focal_shape As Object
        Dim sf3 As Shapefile
        newlayer = reproject_3857_to_3035(current_layer, "3035", False, AxMap1)
        sf3 = AxMap1.Shapefile(CInt(newlayer))
        dbf_name = get_indicator_details(IID, 5)
        Z = get_field_index_from_name(sf, dbf_name)
        LID_index = get_field_index_from_name(sf, "LID")
        matchcount = 0
        focal_shape = sf3.Shape(current_shape)
        area3035 = focal_shape.Area
        'select current shape
        sf3.ShapeSelected(current_shape) = True
        buffer3035 = add_poly_buffer(newlayer, check_radius, "Focal shape buffered 3035", False, 3035, AxMap1)
        'unselect current shape in shapefile
        sf3.ShapeSelected(current_shape) = False
        Dim buffer_sf As Shapefile
        buffer_sf = AxMap1.Shapefile(buffer3035)
        Dim buffer As Object
        buffer = buffer_sf.Shape(0)
        Dim newarea As Object
        newarea = buffer.Area
        Dim newarea_diff As Object
        ' The shape's own area is subtracted so the density refers only to the ring around it.
        newarea_diff = newarea - area3035
        shape1 = sf3.Shape(current_shape)
        Dim counter, shape2, distance, num_shapes, shape_LID As Object
        num_shapes = sf3.NumShapes - 1
        counter = -1
        With sf3
            Do
                counter = counter + 1
                If counter <> current_shape Then
                    ' The attribute is read from the original layer using an index into the
                    ' reprojected copy, so both layers must keep the same shape order.
                    shape_LID = sf.CellValue(CInt(LID_index), CInt(counter))
                    shape_FID = Land_Feature_data_dictionary(CInt(shape_LID))
                    If shape_FID = FID Then
                        shape2 = sf3.Shape(counter)
                        'distance between core area and target shape
                        distance = shape1.Distance(shape2)
                        ' A shape exactly on the radius counts here. select_by_distance uses a
                        ' strict less-than instead.
                        If distance <= check_radius Then
                            matchcount = matchcount + 1
                        End If
                    End If
                End If
                If counter = num_shapes Then Exit Do
            Loop
        End With
        ' This conversion to km² assumes the 3035 layer measures in metres. The distances compared
        ' against the 1000 radius use the same units.
        newarea_diff = newarea_diff / 1000000
        density = matchcount / newarea_diff
        ' Both temporary layers are removed by name so repeated checks do not pile up layers on
        ' the map.
        modGISCore.remove_layer_by_name("Focal shape buffered 3035", AxMap1)
        modGISCore.remove_layer_by_name("3035", AxMap1)
        spatial_data_coherence_check = density
    End Function
    Private Sub select_by_distance()
        'Select other shapes within a given distance of the current shape
        Dim ans As Object
        ans = InputBox("Enter distance (m):", "Select shapes within distance", "")
        ' A cancelled or empty input is not numeric, so nothing is selected.
        If IsNumeric(ans) = False Then Exit Sub
        Dim sf As Shapefile
        sf = AxMap1.Shapefile(current_layer) 'get original layer
        Dim check_distance As Object
        check_distance = ans
        Dim newlayer, shape1, counter, shape2, distance, num_shapes As Object
        newlayer = reproject_3857_to_3035(current_layer, "3035", False, AxMap1)
        Dim sf2 As Shapefile
        sf2 = AxMap1.Shapefile(CInt(newlayer)) 'get reprojected layer
        shape1 = sf2.Shape(current_shape) 'current GIS cursor shape
        ' The copy's selection is cleared first so that only shapes within the distance end up
        ' selected.
        sf2.SelectNone()
        num_shapes = sf2.NumShapes - 1
        counter = -1
        With sf2
            Do
                counter = counter + 1
                If counter <> current_shape Then
                    shape2 = sf2.Shape(counter)
                    'Get the distance between the cursor and target shape
                    distance = shape1.Distance(shape2)
                    If distance < check_distance Then sf2.ShapeSelected(counter) = True
                End If
                If counter = num_shapes Then Exit Do
            Loop
        End With
        ' The original selection is replaced, not added to.
        sf.SelectNone()
        counter = -1
        With sf2
            Do
                counter = counter + 1
                ' Selection is copied back by shape index, which assumes the reprojected copy
                ' keeps the original shape order.
                If sf2.ShapeSelected(counter) Then sf.ShapeSelected(counter) = True
                If counter = sf2.NumShapes - 1 Then Exit Do
            Loop
        End With
        ' The reprojected copy is only needed for measuring, so it is removed before the redraw.
        remove_layer_by_name("3035", AxMap1)
        AxMap1.Redraw()
    End Sub
    Private Sub MapSelectionChanged(CallOrigin)
        'Disable buttons relying on selected shapes
        ToolStripButton39.Enabled = False
        ToolStripButton40.Enabled = False
        ToolStripButton67.Enabled = False 'Clear selected features
        CopyToolStripMenuItem1.Enabled = False
        ToolStripButton68.Enabled = False 'Paste
        PasteToolStripMenuItem1.Enabled = False
        Dim S As Shapefile
        S = AxMap1.Shapefile(current_layer)
        Dim selected_shape_state As Object
        selected_shape_state = False
        ' With no shapes, every selection-dependent button stays disabled.
        If S.NumShapes = 0 Then Exit Sub
        Dim i As Object
        i = -1
        ' The lowest-index selected shape becomes current_shape.
        Do
            i = i + 1
            If S.ShapeSelected(CInt(i)) = True Then
                selected_shape_state = True
                current_shape = i
                Exit Do
            End If
            If i = S.NumShapes - 1 Then Exit Do
        Loop
        If selected_shape_state = True Then
            'Enable the buttons after a shape has been selected
            If EditMode Then
                ToolStripButton39.Enabled = True 'Remove shape button enable
                ' Removing a single polygon is offered only for shapes with more than one part.
                If S.Shape(current_shape).NumParts > 1 Then ToolStripButton40.Enabled = True 'Remove polygon button enable
            End If
            ToolStripButton67.Enabled = True
            CopyToolStripMenuItem1.Enabled = True ' enable the copy shape menu item
            If EditMode Then paste_switch(True)
        End If
        ' An origin of 1 is used for map clicks. Only that path runs the metrics update.
        If CallOrigin = 1 Then
            If MetricsPanelToolStripMenuItem.Checked = True Then
                If SelectedFeaturesOnlyforSM = True Then
                    If ShowCloseMetricsPanelTip = True Then
                        Dim ans As Object
                        ans = MsgBox("Tip: Closing the metrics panel will speed up polygon selection. Do you want to close the panel?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Shape selection")
                        If ans = vbYes Then
                            view_metrics_panel()
                            Exit Sub 'the act of closing metric panel recalls this procedure
                        Else
                            ' Once declined, the tip is not shown again while this flag stays
                            ' False.
                            ShowCloseMetricsPanelTip = False
                        End If
                    End If
                    Dim indicator As Object
                    indicator = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                    SMA_00_Spatial_Metric_Assessment_Hub(CInt(indicator), False, False)
                End If
            End If
        End If
    End Sub
    Private Sub single_layer_report()
        'Creates a layer report based on information in the MapDataGrid gridview and shows it in the browser.

        Dim report_file_name As String
        report_file_name = LAD_path & "\layer_report.htm"
        ' The Using block closes the writer before the browser opens the file. Each call
        ' overwrites the same report file.
        Using output_file As StreamWriter = New StreamWriter(report_file_name)
            Call General_header(output_file, "report2")
            output_file.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            output_file.WriteLine("<h1>Layers</h1>")
            output_file.WriteLine("<h2>" & AxMap1.LayerName(current_layer) & "</h2>")
            Call html_grid_species(output_file, MapDataGrid)
            output_file.WriteLine("</div>")
            Call Endrep(output_file)
        End Using
        WebBrowser1.Navigate(report_file_name)
    End Sub
    Private Sub Axmap_Select_Only(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_ShapeIdentifiedEvent)
        'This subroutine identifies and selects the shape under the mouse coordinates (used when clicking on the map to select a shape)
        'This version sets the current shape to be the shape that has been selected
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim S As Shapefile
        Dim g As DataGridView
        Dim ID As Object
        Dim SelectedShapes As MapWinGIS.SelectionList
        SelectedShapes = AxMap1.IdentifiedShapes
        If SelectedShapes.Count > 0 Then
            Dim hdl As Object
            hdl = False
            Dim j As Object
            j = AxMap1.NumLayers
            ' Layers are walked from the highest position down to 0. SelectedShapes is non-empty,
            ' so there is at least one layer.
            Do
                j = j - 1
                hdl = AxMap1.LayerHandle(CInt(j))
                If hdl = current_layer Then ' current layer
                    g = MapDataGrid
                Else 'not the current layer
                    g = MapDataHidden
                End If
                For i As Integer = 0 To SelectedShapes.Count - 1
                    ID = SelectedShapes.LayerHandle(i)
                    If ID = hdl Then
                        Dim idx
                        idx = SelectedShapes.ShapeIndex(i)
                        'get spatial data
                        'Get the current shapefile and handle
                        Dim fn As Object
                        Dim Shapetyp As Object
                        fn = AxMap1.LayerFilename(CInt(hdl))
                        'is it a shapefile_feast?
                        'get file type without opening
                        Shapetyp = 0
                        ' A layer without a filename is held in memory, so its type is read from
                        ' the shapefile object.
                        If fn <> "" Then
                            Shapetyp = get_shapefile_type_without_opening_file(fn)
                        Else
                            S = AxMap1.Shapefile(CInt(ID))
                            Shapetyp = get_shapefile_feast_type(S)
                        End If
                        ' Only type 1 layers respond to clicks.
                        If Shapetyp <> 1 Then Continue For 'if not shapefile_feast then do not try to select: user should only be interested in selecting shapefile_feasts by left mouse click
                        If Not AllLayerSelect Then
                            If ID <> current_layer Then Continue For
                        End If
                        ' Each click toggles the shape's selection. current_LID is taken from
                        ' field 0 only when a shape becomes selected.
                        If ID_Select Then
                            S = AxMap1.Shapefile(CInt(ID))
                            'Alternative method that deals with single clicks on single shapes only
                            If S.ShapeSelected(CInt(idx)) Then
                                S.ShapeSelected(CInt(idx)) = False
                            Else
                                S.ShapeSelected(CInt(idx)) = True
                                current_LID = S.CellValue(0, CInt(idx))
                            End If
                            ' The toolbar and metrics are refreshed after every toggled shape, not
                            ' once per click.
                            Call MapSelectionChanged(1)
                            AxMap1.Redraw()
                        End If
                    End If
                Next i
                If j = 0 Then Exit Do
            Loop
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Private Sub Axmap_Identify(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_ShapeIdentifiedEvent)
        'This subroutine identifies the shape under the mouse coordinates and loads its data (used by the identify tool and by the selection tool when it is set to load data)
        'As Axmap_Select_Only, the selection tool toggles the shape's selection; the shape identified on the current layer also becomes the current shape,
        'and its map data, feature data and impacts are shown
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim S As Shapefile
        Dim ID As Object
        Dim idx As Object
        Dim lid_index As Object
        Dim LID As Object
        Dim SelectedShapes As MapWinGIS.SelectionList
        SelectedShapes = AxMap1.IdentifiedShapes
        If SelectedShapes.Count > 0 Then
            Dim hdl As Object
            Dim j As Object
            j = AxMap1.NumLayers
            ' Layers are walked from the highest position down to 0, as in Axmap_Select_Only.
            Do
                j = j - 1
                hdl = AxMap1.LayerHandle(CInt(j))
                For i As Integer = 0 To SelectedShapes.Count - 1
                    ID = SelectedShapes.LayerHandle(i)
                    If ID = hdl Then
                        idx = SelectedShapes.ShapeIndex(i)
                        Dim fn As Object
                        Dim Shapetyp As Object
                        fn = AxMap1.LayerFilename(CInt(hdl))
                        Shapetyp = 0
                        If fn <> "" Then
                            Shapetyp = get_shapefile_type_without_opening_file(fn)
                        Else
                            S = AxMap1.Shapefile(CInt(ID))
                            Shapetyp = get_shapefile_feast_type(S)
                        End If
                        ' Only type 1 layers respond to clicks.
                        If Shapetyp <> 1 Then Continue For
                        If Not AllLayerSelect Then
                            If ID <> current_layer Then Continue For
                        End If
                        S = AxMap1.Shapefile(CInt(ID))
                        If ID_Select Then
                            If S.ShapeSelected(CInt(idx)) Then
                                S.ShapeSelected(CInt(idx)) = False
                            Else
                                S.ShapeSelected(CInt(idx)) = True
                            End If
                            Call MapSelectionChanged(1)
                            AxMap1.Redraw()
                        End If
                        ' The data shown is that of the shape identified on the current layer; a
                        ' shape the click has just deselected is not loaded.
                        If ID = current_layer And (ID_Select = False Or S.ShapeSelected(CInt(idx)) = True) Then
                            current_shape = idx
                            lid_index = get_field_index_from_name(S, "LID")
                            LID = S.CellValue(lid_index, CInt(idx))
                            current_LID = LID
                            ' skipflag stays 1 while the grids are filled, so their selection
                            ' events do not load the shape a second time.
                            skipflag = 1
                            display_data_for_selected_polygon()
                            select_shape(LID)
                            ' A shape with LID 0 is not yet linked to a feature of the data file.
                            If current_fmdb <> "" And LID <> 0 Then
                                sycn_ToolStripComboBox3(LID)
                                load_feature_data_local(LID)
                                FeatureDataGrid.Visible = True
                                WebBrowser5.Visible = True
                                ToolStrip16.Visible = True
                            End If
                            skipflag = 0
                        End If
                    End If
                Next i
                If j = 0 Then Exit Do
            Loop
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub


End Class
