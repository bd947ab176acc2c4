' Menu and grid handlers for the map form, working through the shared fields current_layer and
' current_shape. One handler connects the first two selected shapes with lines, and another
' measures how much each other feature overlaps a buffer zone. The grid handlers keep MapDataGrid,
' ShapeGrid and the map selection in step and save edited land names. The zones-of-influence path
' runs in a fixed order: rebuild the CalcDataGrid columns, reproject the layers, fill rows through
' influence_zones_test, convert areas to percentages, then remove the temporary layers.
Imports System.Math
Imports MapWinGIS


Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Sub DirectPathsBetweenShapesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DirectPathsBetweenShapesToolStripMenuItem.Click

        Dim current_sf As Shapefile
        Dim mindex As Object
        Dim path_sf As Object
        Dim pathlayer_index As Object


        Dim f_shape As Object
        Dim t_shape As Object

        current_sf = AxMap1.Shapefile(current_layer)
        mindex = AxMap1.LayerHandle(current_layer)

        Dim first_shape As Object = -1, second_shape As Object = -1, n As Object = -1

        ' Scans the shapes in index order and stops at the second selected one, so only the first
        ' two selected shapes are used and any further selections are ignored. With shapes 3, 7
        ' and 9 selected, first_shape is 3 and second_shape is 7.
        Do
            n += 1

            If current_sf.ShapeSelected(n) = True Then
                If first_shape = -1 Then
                    first_shape = n
                Else
                    second_shape = n
                    Exit Do
                End If
            End If

            If n >= current_sf.NumShapes - 1 Then Exit Do
        Loop

        ' If no shape or only one shape is selected, one of the two indices is still -1.
        If first_shape = -1 Or second_shape = -1 Then
            MsgBox("At two shapes must be selected", vbCritical, "Cannot proceed")
            Exit Sub
        End If

        f_shape = current_sf.Shape(first_shape)
        t_shape = current_sf.Shape(second_shape)
        ' A connections layer is created first, and the lines between the two shapes are then
        ' drawn into it.
        pathlayer_index = conn_03_Create_Connections_Shapefile(True, AxMap1)
        path_sf = AxMap1.Shapefile(pathlayer_index)

        Dim oo As Object
        oo = conn_04_draw_lines_between_shapes(f_shape, t_shape, path_sf, AxMap1)

        LayerList(True)

    End Sub

    Private Sub ZonesOfInfluenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZonesOfInfluenceToolStripMenuItem.Click

        Dim features_shapefile As Shapefile
        features_shapefile = AxMap1.Shapefile(current_layer)

        Dim o As Object
        Dim buffer_sf_index As Object
        Dim sf_buffer As Shapefile
        Dim sf_features As Shapefile

        Dim feature_label_index As Object
        Dim hsi_index As Object

        Dim n As Object = 0
        Dim k As Object

        'implement the zones of influence Algorithm

        'zones of influence is believed to have no meaning in the frame of FEAST so instead we had the HSI to it

        k = -1
        ' Takes the first LayerGrid row whose layer name contains "buffer", ignoring case, so
        ' "Site Buffer" matches. The LH cell of that row is the layer handle. If no row matches, n
        ' stays 0 and layer handle 0 is used as the buffer.
        Do
            k += 1
            o = InStr(LayerGrid.Rows(k).Cells("Layer").Value, "buffer", CompareMethod.Text)
            If o <> 0 Then
                n = LayerGrid.Rows(k).Cells("LH").Value 'n is the layerhandle of the polygon buffer from which you want to derive a Zone of influence
                Exit Do
            End If
            If k = LayerGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        buffer_sf_index = n
        sf_buffer = AxMap1.Shapefile(buffer_sf_index) 'sets the buffer layer
        sf_features = features_shapefile

        ' Clearing the grid and re-adding these four columns has to happen before
        ' influence_zones_test runs, because that method writes its rows by these column names.
        CalcDataGrid.Rows.Clear()
        CalcDataGrid.Columns.Clear()

        CalcDataGrid.Columns.Add("Feature", "Feature")
        CalcDataGrid.Columns.Add("Intersect area", "Intersect area (m²)")
        CalcDataGrid.Columns.Add("%", "Percent of zone")
        CalcDataGrid.Columns.Add("HSI", "HSI")

        feature_label_index = 0
        hsi_index = 0

        ' These field indices are read from the unprojected layer but are later used on the
        ' reprojected copy.
        feature_label_index = get_field_index_from_name(sf_features, "Land name")
        hsi_index = get_field_index_from_name(sf_features, "B Birds")

        Dim template_index As Object
        Dim templ_sf As Shapefile

        Dim S_index As Object
        ' Area work is done on the copies named "Feature 3035" and "Buffer 3035". These copies are
        ' removed by name only after the percentages are computed, because zone_area reads shapes
        ' from them.
        S_index = reproject_3857_to_3035(current_layer, "Feature 3035", True, AxMap1)
        template_index = reproject_3857_to_3035(buffer_sf_index, "Buffer 3035", True, AxMap1)

        LayerList(True)

        templ_sf = AxMap1.Shapefile(template_index)
        sf_features = AxMap1.Shapefile(S_index)

        Dim a As Object
        a = influence_zones_test(templ_sf, sf_features, feature_label_index, hsi_index)

        Dim feature_shape As Object
        Dim buffer_shape As Object
        Dim zone_area As Object

        ' current_shape indexes the reprojected feature copy. Only the first buffer shape is used
        ' for the zone area, even though influence_zones_test loops over every buffer shape.
        feature_shape = sf_features.Shape(current_shape)
        buffer_shape = templ_sf.Shape(0)
        ' The zone is the buffer minus the selected feature itself. Example: buffer 12,000 and
        ' feature 2,000 give zone_area = 10,000, so an intersect area of 2,500 shows as 25 percent.
        zone_area = buffer_shape.area - feature_shape.area

        Dim current_feature

        current_feature = sf_features.CellValue(feature_label_index, current_shape)

        If CalcDataGrid.Rows.Count > 0 Then
            k = -1

            Do
                k += 1

                ' Each stored intersect area becomes a share of zone_area, rounded to 2 decimals.
                ' For example, 1,234 of 10,000 gives 12.34.
                CalcDataGrid.Rows(k).Cells("%").Value = CalcDataGrid.Rows(k).Cells("Intersect area").Value / zone_area * 100
                CalcDataGrid.Rows(k).Cells("%").Value = Math.Round(CalcDataGrid.Rows(k).Cells("%").Value, 2)

                If k = CalcDataGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If

        remove_layer_by_name("Feature 3035", AxMap1)
        remove_layer_by_name("Buffer 3035", AxMap1)

        LayerList(True)

    End Sub

    ''' <summary>
    ''' For every buffer shape and every feature except current_shape, clips the intersection and
    ''' adds one CalcDataGrid row holding the feature's label, its area rounded to whole units and
    ''' its HSI rounded to 1 decimal. A feature that overlaps two buffer shapes gets two rows. The
    ''' return value is 0 in every case.
    ''' </summary>
    Public Function influence_zones_test(sf_buffer As Shapefile, sf_features As Shapefile, findex As Integer, hindex As Integer)

        Dim s_length, c, i_area, new_row As Object

        Dim n As Object = 0

        Dim sp_as_shape As MapWinGIS.Shape, f_as_shape As MapWinGIS.Shape
        Dim cshp As Object
        Dim i As Object

        i = -1
        Dim n2 As Object

        n2 = sf_buffer.NumShapes - 1

        Do
            i += 1
            sp_as_shape = sf_buffer.Shape(i)
            s_length = sp_as_shape.Length

            c = -1
            Do
                c += 1

                ' The selected feature is skipped, which matches zone_area having that feature's
                ' own area subtracted.
                If c = current_shape Then
                Else
                    f_as_shape = sf_features.Shape(c)

                    If sp_as_shape.Intersects(f_as_shape) Then

                        cshp = (sp_as_shape.Clip(f_as_shape, MapWinGIS.tkClipOperation.clIntersection))

                        ' Clip can return Nothing even after Intersects is true; in that case no
                        ' row is added.
                        If Not IsNothing(cshp) Then

                            i_area = cshp.area
                            CalcDataGrid.Rows.Add()
                            new_row = CalcDataGrid.Rows.Count - 1

                            CalcDataGrid.Rows(new_row).Cells("Feature").Value = sf_features.CellValue(findex, c)
                            CalcDataGrid.Rows(new_row).Cells("Intersect area").Value = Math.Round(i_area, 0)
                            CalcDataGrid.Rows(new_row).Cells("HSI").Value = Math.Round(sf_features.CellValue(hindex, c), 1)
                        End If
                    End If
                End If

                If c = sf_features.NumShapes - 1 Then
                    Exit Do
                End If
            Loop

            If i = n2 Then
                Exit Do
            End If
        Loop

        n = 0
        Return n

    End Function

    ''' <summary>
    ''' Runs only when skipflag is not 1 and the grid row has changed. For type-1 shapefiles, it
    ''' finds the shape by the LID value of the row. When current_cursor is 2, it also selects that
    ''' shape on the map. It then moves ShapeGrid to the same LID and loads that feature's data.
    ''' </summary>
    Private Sub MapDataGrid_SelectionChanged(sender As Object, e As EventArgs) Handles MapDataGrid.SelectionChanged

        'Linked to SELECTION TOOL NOT NORMAL SELECTION

        'edit mode is you are in edit mode
        '1 circle mode
        '2 select mode
        '3 vertice mode

        'new item when clicking or selecting selection menu

        Dim thisshape As MapWinGIS.Shape
        Dim thisshapefile As MapWinGIS.Shapefile

        Dim current_type As Object
        Dim rown As Object
        Dim lid As Object
        Dim keyfi As Object
        Dim n As Object
        Dim k As Object

        If skipflag = 1 Then Exit Sub
        rown = MapDataGrid.CurrentCell.RowIndex

        ' Changing the selection within the same row, such as moving across columns, returns here
        ' and does no repeated work.
        If lastrow = rown Then Exit Sub

        thisshapefile = AxMap1.Shapefile(current_layer)
        current_type = get_shapefile_feast_type(thisshapefile)

        If current_type = 1 Then

            rown = MapDataGrid.CurrentCell.RowIndex
            lid = MapDataGrid.Rows(rown).Cells("LID").Value
            keyfi = 0
            keyfi = get_field_index_from_name(thisshapefile, "LID")

            If current_cursor = 2 Then
                ' The loop does not exit early, so if several shapes share the LID, the last one
                ' wins. If none match, current_shape keeps its previous value.
                n = -1
                Do
                    n += 1
                    If thisshapefile.CellValue(keyfi, n) = lid Then
                        current_shape = n
                    End If

                    If n = thisshapefile.NumShapes - 1 Then
                        Exit Do
                    End If
                Loop

                thisshape = thisshapefile.Shape(current_shape)

                thisshapefile.ShapeSelected(current_shape) = True
                Call MapSelectionChanged(1)
                AxMap1.Redraw()

            End If

            Call sycn_ToolStripComboBox3(lid)

            ' current_shape is overwritten here with the SID of the first ShapeGrid row that has
            ' this LID. This happens even in cursor mode 2, after the map scan has set it.
            k = -1
            Do
                k += 1
                If ShapeGrid.Rows(k).Cells("LID").Value = lid Then
                    ShapeGrid.CurrentCell = ShapeGrid.Rows(k).Cells("Land name")
                    current_shape = ShapeGrid.Rows(k).Cells("SID").Value
                    Exit Do
                End If
                If k = ShapeGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            load_feature_data_local(lid)

        End If

        ' lastrow is updated even when the shapefile type is not 1.
        lastrow = rown

    End Sub

    Private Sub ZoomInboostToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomInboostToolStripMenuItem.Click
        AxMap1.ZoomToTileLevel(20)
        set_map_cursor(True)
    End Sub

    Private Sub TempToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TempToolStripMenuItem1.Click
        temp_hole1()
    End Sub

    ''' <summary>
    ''' Subtracts the shapefile at layer position 1 from the one at position 0 and adds the result
    ''' as a new layer. The handle at the last layer position is then taken as the new layer's
    ''' handle to set its name.
    ''' </summary>
    Private Sub temp_hole1()

        Dim n As Object

        Dim shapefile1 As MapWinGIS.Shapefile
        Dim shapefile2 As MapWinGIS.Shapefile
        Dim hole_sf As MapWinGIS.Shapefile

        shapefile1 = AxMap1.Shapefile(0)
        shapefile2 = AxMap1.Shapefile(1)

        hole_sf = shapefile1.Difference(False, shapefile2, False)
        AxMap1.AddLayer(hole_sf, True)

        n = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.LayerName(n) = "Shape with hole"
        AxMap1.Redraw()

        LayerList(True)

    End Sub

    Private Sub CopyToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem1.Click
        ' Only the layer handle and shape index are recorded here, in the shared copy fields, and
        ' not the geometry itself.
        copy_layer_handle = current_layer
        copy_shape_index = current_shape
    End Sub

    Private Sub PasteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem1.Click

        Dim newshape_index As Object

        newshape_index = paste_shape(AxMap1)

    End Sub

    Private Sub ZoomToCoordinatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomToCoordinatesToolStripMenuItem.Click

        'only 2 feilds lont and lat enter in degrees (if fractions use a dat base)
        'afer enetering data press enter (return)
        'zoom to tile level 20


        Dim lat As Object
        Dim lon As Object

        lat = InputBox("Latitude", "Latitude", "")
        lon = InputBox("Longitude", "Longitude", "")
        ' A cancelled prompt returns an empty string, which IsNumeric rejects, so nothing moves.
        If Not IsNumeric(lat) Or Not IsNumeric(lon) Then Exit Sub

        AxMap1.Latitude = lat
        AxMap1.Longitude = lon

        AxMap1.ZoomToTileLevel(20)

    End Sub

    ''' <summary>
    ''' Converts degrees to screen pixels and then to map projection coordinates. It then adds a
    ''' circle of size 0.1 at that point on the layer in the last position.
    ''' </summary>
    Public Sub temp_create_circle_on_layer(maplong, maplat)

        Dim x_proj As Object
        Dim y_proj As Object
        Dim layer1 As Object
        Dim pointx As Object
        Dim pointy As Object

        pointx = Nothing
        pointy = Nothing
        y_proj = Nothing
        x_proj = Nothing

        AxMap1.DegreesToPixel(maplong, maplat, pointx, pointy)

        AxMap1.PixelToProj(pointx, pointy, x_proj, y_proj)

        'get the layer handle

        'draw a circle

        layer1 = AxMap1.LayerHandle(AxMap1.NumLayers - 1)

        add_poly_circle(x_proj, y_proj, layer1, 0.1, AxMap1)

        AxMap1.Redraw()

        Exit Sub

    End Sub

    Private Sub temp_create_circle_at_coord()

        'create circle at a given coordinate

        Dim lat As Object, lon As Object

        ' Circles can only be added while EditMode is on. After the check, both coordinates must
        ' be numeric before create_circle_hub is called with 50.
        If EditMode = False Then
            MsgBox("Map needs to be in edit mode", vbCritical, "Cannot proceed")
            Exit Sub
        End If

        lat = InputBox("Latitude", "Latitude", "")
        lon = InputBox("Longitude", "Longitude", "")
        If Not IsNumeric(lat) Or Not IsNumeric(lon) Then Exit Sub
        create_circle_hub(lon, lat, AxMap1, 50)

    End Sub

    Private Sub AddCicleAtCoordinatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddCicleAtCoordinatesToolStripMenuItem.Click
        temp_create_circle_at_coord()
    End Sub

    Private Sub MapDataGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles MapDataGrid.CellEndEdit

        'Use GIS to modify data.
        'In reality only the name can be edited so that
        'Note: this procedure also triggers setting the landname of drawn shape and this is because the map datagrid is overlaid on the drawn shape
        'different cases arise

        Dim mapdatavalue As Object
        Dim row_index As Object
        Dim keyvalue As Object
        Dim lid As Object, i As Object
        Dim n As Object
        Dim old_name As Object, name_result As Object

        Dim thisshapefile As MapWinGIS.Shapefile

        n = MapDataGrid.CurrentCell.ColumnIndex
        row_index = MapDataGrid.CurrentCell.RowIndex

        mapdatavalue = MapDataGrid.Rows(row_index).Cells.Item(n).value
        lid = MapDataGrid.Rows(row_index).Cells("LID").Value

        ' When the row has a nonzero LID and current_fmdb is set, the Land name cell is checked
        ' and saved through check_and_save_landname_local. The Land name cell is used whichever
        ' column was edited. A result of -1 puts the old name back into the edited cell.
        If lid <> 0 And current_fmdb <> "" Then
            'first get the current column name

            n = MapDataGrid.CurrentCell.ColumnIndex
            row_index = MapDataGrid.CurrentCell.RowIndex

            i = MapDataGrid.Rows(row_index).Cells("Land name").Value
            old_name = get_land_name(lid)

            name_result = check_and_save_landname_local(lid, i, old_name)

            If name_result = -1 Then
                MapDataGrid.Rows(row_index).Cells.Item(n).value = old_name
                MapDataGrid.Rows(row_index).Cells.Item(n).Selected = True

            Else
                Call refresh_ShapeList_Grid(lid)
            End If

        Else

            'now do the standard process

            Dim targ_field_index

            ' Otherwise the name is written into the shapefile row given by the SID of ShapeGrid's
            ' current row, not by the MapDataGrid row.
            n = ShapeGrid.CurrentCell.RowIndex

            keyvalue = ShapeGrid.Rows(n).Cells("SID").Value

            i = MapDataGrid.Rows(row_index).Cells("Land name").Value

            thisshapefile = AxMap1.Shapefile(current_layer)
            targ_field_index = get_field_index_from_name(thisshapefile, "Land name")

            ' The attribute table has to be in editing mode for EditCellValue.
            ' StopEditingTable(True) keeps the change, and ShapeGrid is then updated to match.
            thisshapefile.StartEditingTable()
            thisshapefile.EditCellValue(targ_field_index, keyvalue, (i))
            thisshapefile.StopEditingTable(True)

            ShapeGrid.Rows(n).Cells.Item("Land name").Value = i

        End If

    End Sub

    Private Sub MapDataGrid_DoubleClick(sender As Object, e As EventArgs) Handles MapDataGrid.DoubleClick
        'when the Map grid field is a species open its GBIF page in a browser
        Dim searchstring
        Dim row_index As Object, n As Object, taxon As Object, url As Object

        n = MapDataGrid.CurrentCell.ColumnIndex
        row_index = MapDataGrid.CurrentCell.RowIndex

        searchstring = MapDataGrid.Rows(row_index).Cells.Item(n).value

        ' Only Species cells react. A numeric lookup result opens the GBIF species page, and any
        ' other result opens the taxon page.
        If MapDataGrid.Columns(n).Name = "Species" Then
            taxon = get_species_common_name_GBIF_nubKey(searchstring)
            If IsNumeric(taxon) Then
                url = "https://www.gbif.org/species/" & taxon
            Else
                url = "https://www.gbif.org/taxon/" & taxon
            End If
            Open_File_Generic(url)
        End If
    End Sub

End Class
