' Collects shapefile geometry helpers and two routines that fill a DataGridView with attribute
' values for a chosen location. The helpers walk the shapes of one shapefile by index and compare
' one shape with the others: they sum intersection areas, mark intersecting shapes as selected, or
' look for multipart shapes. Area and coverage are measured on copies made by
' reproject_3857_to_3035. Each copy is added as a named temporary layer that remove_layer_by_name
' deletes afterwards. The data routines read map records from [G01 GeoData Maps] and turn each
' MapID into a layer handle. For each map, the matching [G02 GeoData list] records name the DBF
' field to show and the conversion passed to convert_geodata.
Imports MapWinGIS

Partial Module modGISCore
#Region "Global variables"

#End Region

#Region "Shapefile processing"

    ''' <summary>
    ''' Adds up the area of the overlap between shape sindex and every other shape it intersects,
    ''' e.g. overlaps of 10 and 5 give 15. The index starts at -1 and is raised before each use, so
    ''' the loop covers indices 0 to NumShapes-1.
    ''' </summary>
    Public Function area_of_intersecting_shapes(ByVal sf As Shapefile, ByVal sindex As Integer)
        area_of_intersecting_shapes = 0

        Dim sh As Shape = sf.Shape(sindex)
        Dim f

        Dim clipped_area As Object = 0

        Dim shape_area

        Dim sh3

        Dim index2 As Object = -1

        Do

            index2 = index2 + 1

            If index2 <> sindex Then

                f = sf.Shape(index2)

                ' A shape that fully contains the target adds nothing, because this branch is
                ' empty and only the Else side clips.
                If f.contains(sh) = True Then

                Else

                    If sh.Intersects(f) = True Then

                        ' A clip can return Nothing, so the area is added only when a clipped
                        ' shape exists.
                        sh3 = sh.Clip(f, MapWinGIS.tkClipOperation.clIntersection)

                        If IsNothing(sh3) = False Then

                            shape_area = sh3.Area

                            clipped_area = clipped_area + shape_area

                        End If

                    End If

                End If

            End If


        Loop Until index2 = sf.NumShapes - 1

        area_of_intersecting_shapes = clipped_area

    End Function

    ''' <summary>
    ''' Returns True as soon as one shape has more than one part; the remaining shapes are not
    ''' checked.
    ''' </summary>
    Public Function does_shapefile_contain_multipart_polygones(ByVal sf As Shapefile)
        does_shapefile_contain_multipart_polygones = False

        Dim sh As Shape

        Dim index2 As Object = -1

        Do
            index2 = index2 + 1
            sh = sf.Shape(index2)
            If sh.NumParts > 1 Then
                does_shapefile_contain_multipart_polygones = True
                Exit Do

            End If
        Loop Until index2 = sf.NumShapes - 1


    End Function

    ''' <summary>
    ''' Only sets ShapeSelected to True and never clears it, so shapes selected before the call stay
    ''' selected. The return value counts only the shapes marked by this call, and shape sindex
    ''' itself is skipped.
    ''' </summary>
    Public Function select_intersecting_shapes(ByVal sf As Shapefile, ByVal sindex As Integer)
        select_intersecting_shapes = 0

        Dim sh As Shape = sf.Shape(sindex)

        Dim index2 As Object = -1
        Dim sh2
        Dim selected_count As Object = 0
        Do

            index2 = index2 + 1

            If index2 <> sindex Then

                sh2 = sf.Shape(index2)

                If sh.Intersects(sh2) = True Then

                    sf.ShapeSelected(index2) = True

                    selected_count = selected_count + 1

                End If

            End If

        Loop Until index2 = sf.NumShapes - 1

        select_intersecting_shapes = selected_count

    End Function

    ''' <summary>
    ''' Scans layer positions 0 to NumLayers-1, turns each position into a handle, and removes only
    ''' the first layer whose name matches.
    ''' </summary>
    Public Sub remove_layer_by_name(ByVal lname As String, ByVal Amap As AxMapWinGIS.AxMap)

        Dim lh

        Dim idx As Object = -1

        Do

            idx = idx + 1

            lh = Amap.LayerHandle(idx)

            If Amap.LayerName(lh) = lname Then

                Amap.RemoveLayer(lh)

                Exit Do

            End If

        Loop Until idx = Amap.NumLayers - 1

    End Sub


    Public Function convert_units(val_to_convert As Double, tp As Integer)

        convert_units = Nothing

        Dim converter As Object = New MapWinGIS.UtilsClass

        Dim converted

        ' A tp of 1 converts decimal degrees to meters; any other value converts meters to decimal
        ' degrees.
        If tp = 1 Then
            converted = converter.ConvertDistance(tkUnitsOfMeasure.umDecimalDegrees, tkUnitsOfMeasure.umMeters, val_to_convert)
        Else
            converted = converter.ConvertDistance(tkUnitsOfMeasure.umMeters, tkUnitsOfMeasure.umDecimalDegrees, val_to_convert)
        End If

        convert_units = val_to_convert

    End Function

    ''' <summary>
    ''' Uses the module-level current_shape and current_layer. A value of -1 means no shape is
    ''' chosen, so the user sees a message and the function returns Nothing.
    ''' </summary>
    Public Function get_shape_Area(ByVal Amap As AxMapWinGIS.AxMap)
        get_shape_Area = Nothing

        If current_shape = -1 Then

            MsgBox("No polygon selected", MsgBoxStyle.Critical, "Calculate area")

        Else

            ' Area is read from a reprojected copy, using the same shape index as in the original
            ' layer.
            Dim new_layer_handle As Object = reproject_3857_to_3035(current_layer, "3035", False, Amap)

            Dim current_sf As Shapefile = Amap.Shapefile(new_layer_handle)

            Dim sh As Object = current_sf.Shape(current_shape)

            Dim shape_area As Double = sh.Area

            ' Math.Round uses banker's rounding by default, so 1234.6 becomes 1235 but 1234.5
            ' becomes 1234.
            shape_area = Math.Round(shape_area, 0)

            get_shape_Area = shape_area

            ' Deletes the temporary copy by its name so later calls don't pile up layers called
            ' "3035".
            remove_layer_by_name("3035", Amap)

        End If

    End Function

#End Region

#Region "Data calculations and presentations"

    ''' <summary>
    ''' For each map record, finds the first selected shape in that map's layer and adds one row per
    ''' G02 item, holding the raw DBF value and its converted value. The Percent column stays empty
    ''' here. Layers with no selected shape add no rows.
    ''' </summary>
    Public Sub get_data_for_location_selected_central_by_selected_shapes(ByVal Amap As AxMapWinGIS.AxMap, dgv As DataGridView, pgr As ToolStripProgressBar)

        dgv.Rows.Clear()

        dgv.Columns.Clear()

        'create columns with headers in data grid view for item and value

        dgv.Columns.Add("GeoDataID", "GeoDataID")

        dgv.Columns.Add("Item", "Item")

        dgv.Columns.Add("Value", "Value")

        dgv.Columns.Add("Interp", "Interp")

        dgv.Columns.Add("Percent", "Percent")

        Dim strSQL As String = "SELECT * from [G01 GeoData Maps]"

        Dim db As DAO.Database
        Dim re As DAO.Recordset

        Dim re2 As DAO.Recordset

        Dim ws As DAO.DBEngine
        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Try

        re = db.OpenRecordset(strSQL)

        ' DAO gives a full RecordCount only after moving to the last record. The count matters
        ' because the loops end by comparing against it rather than by testing EOF.
        re.MoveLast()
        Dim rec_count As Object = re.RecordCount
        re.MoveFirst()

        Dim initial_layer_handle As Object

        Dim dbf_column_number As Object

        Dim idx As Object = 0

        Dim idx2 As Object

        Dim current_sh As Shape

        Dim current_sh_index As Object

        Dim selected_sh_index As Object

        Dim shape_is_slected As Boolean

        Dim sql2 As String

        Dim gd_name As Object

        Dim GD_ID As Object

        Dim conversion_type As Object

        Dim rec_count2 As Object

        Dim rowa As Object

        Do

            idx = idx + 1

            ' The layer handle is MapID minus 1, so MapID 3 reads layer handle 2.
            initial_layer_handle = re.Fields("MapID").Value - 1

            Dim sfil As Shapefile = Amap.Shapefile(initial_layer_handle)

            selected_sh_index = 0

            current_sh_index = -1

            Do

                current_sh_index = current_sh_index + 1

                current_sh = sfil.Shape(current_sh_index)

                shape_is_slected = sfil.ShapeSelected(current_sh_index)

                ' Only the first selected shape is used, because the Exit Do after the item loop
                ' leaves the shape scan.
                If shape_is_slected = True Then

                    selected_sh_index = current_sh_index

                    sql2 = "SELECT * from [G02 GeoData list] where [MapID] = " & CLng(re.Fields("MapID").Value)

                    re2 = db.OpenRecordset(sql2)

                    re2.MoveLast()

                    rec_count2 = re2.RecordCount

                    re2.MoveFirst()

                    idx2 = 0

                    Do

                        idx2 = idx2 + 1

                        ' Resolves the field name stored in DBFName to a column index in this
                        ' layer's table.
                        dbf_column_number = get_field_index_from_name(sfil, re2.Fields("DBFName").Value)

                        gd_name = re2.Fields("GD Name").Value

                        GD_ID = re2.Fields("GeoDataID").Value

                        conversion_type = re2.Fields("GD Conversion type").Value

                        dgv.Rows.Add()

                        rowa = dgv.Rows.Count() - 1

                        dgv.Rows(rowa).Cells("GeoDataID").Value = GD_ID

                        dgv.Rows(rowa).Cells("Item").Value = gd_name

                        dgv.Rows(rowa).Cells("Value").Value = sfil.CellValue(dbf_column_number, selected_sh_index)

                        ' convert_geodata gets the item ID, its conversion type and the raw cell
                        ' value, and its result goes in the Interp column.
                        dgv.Rows(rowa).Cells("Interp").Value = convert_geodata(GD_ID, conversion_type, sfil.CellValue(dbf_column_number, selected_sh_index))

                        If idx2 = rec_count2 Then

                            Exit Do

                        End If

                        re2.MoveNext()

                    Loop

                    re2.Close()

                    Exit Do

                End If

            Loop Until current_sh_index = sfil.NumShapes - 1

            If idx = rec_count Then

                Exit Do

            End If

            re.MoveNext()

        Loop

        Finally

        ' Runs even when an exception occurs, so the recordset and database are closed. re2 is
        ' closed inside the loop after each map.
        If re IsNot Nothing Then re.Close()
        re = Nothing
        re2 = Nothing
        db.Close()
        db = Nothing

        End Try

        ' Rows are added map by map, then sorted by item name once all maps are done.
        dgv.Sort(dgv.Columns("Item"), System.ComponentModel.ListSortDirection.Ascending)


    End Sub

    ''' <summary>
    ''' For every map layer, lists the attributes of each shape that intersects shape_selected. It
    ''' also gives the share of the selected shape that the overlap covers. Data layer handles are
    ''' offset by LH_data_start, and LH_selected names the layer that holds the selection.
    ''' </summary>
    Public Sub get_data_for_location_selected_central(ByVal Amap As AxMapWinGIS.AxMap, dgv As DataGridView, pgr As ToolStripProgressBar, LH_data_start As Integer, LH_selected As Integer, shape_selected As Integer)

        dgv.Rows.Clear()

        dgv.Columns.Clear()


        'create columns with headers in data grid view for item and value

        dgv.Columns.Add("GeoDataID", "GeoDataID")

        dgv.Columns.Add("Item", "Item")

        dgv.Columns.Add("Value", "Value")

        dgv.Columns.Add("Interp", "Interp")

        dgv.Columns.Add("Percent", "Percent")

        Dim strSQL As String = "SELECT * from [G01 GeoData Maps]"


        Dim db As DAO.Database
        Dim re As DAO.Recordset

        Dim re2 As DAO.Recordset

        Dim ws As DAO.DBEngine
        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Try

        re = db.OpenRecordset(strSQL)

        'read the number of shapefiels

        re.MoveLast()
        Dim rec_count As Object = re.RecordCount
        re.MoveFirst()

        Dim new_selection_layer_handle
        Dim new_selection_shapefile As Shapefile
        Dim current_sf As Shapefile

        current_sf = Amap.Shapefile(LH_selected)
        ' The selection layer is reprojected once, outside the map loop. Its temporary copy "3035
        ' selected" stays on the map until the Finally block.
        new_selection_layer_handle = reproject_3857_to_3035(LH_selected, "3035 selected", False, Amap)
        new_selection_shapefile = Amap.Shapefile(new_selection_layer_handle)

        Dim initial_layer_handle As Object

        Dim dbf_column_number As Object

        Dim idx As Object = 0
        Dim idx2 As Object

        Dim current_sh As Shape

        Dim current_sh_index As Object

        Dim sql2 As String

        Dim gd_name As Object

        Dim GD_ID As Object

        Dim conversion_type As Object

        Dim rec_count2 As Object

        Dim rowa As Object

        Dim ar As Object
        Dim new_layer_handle
        Dim new_sf As Shapefile
        Dim new_sh As Shape

        Dim percent_covered As Object


        Do

            'get LH of next shapefile

            idx = idx + 1

            ' The handle is offset from the first data layer, so LH_data_start 5 and MapID 2 give
            ' handle 6.
            initial_layer_handle = LH_data_start + re.Fields("MapID").Value - 1
            Dim sfil As Shapefile = Amap.Shapefile(initial_layer_handle)

            ' Each data layer gets its own temporary copy, "3035 data", which is removed at the
            ' end of each pass.
            new_layer_handle = reproject_3857_to_3035(initial_layer_handle, "3035 data", False, Amap)

            new_sf = Amap.Shapefile(new_layer_handle)
            new_sh = new_selection_shapefile.Shape(shape_selected)

            dbf_column_number = 0
            gd_name = ""
            GD_ID = 0
            conversion_type = 0

            current_sh_index = -1

            Do

                current_sh_index = current_sh_index + 1

                current_sh = new_sf.Shape(current_sh_index)

                If new_sh.Intersects(current_sh) = True Then

                    Dim clipped As Object = new_sh.Clip(current_sh, tkClipOperation.clIntersection)

                    ' Reset to 0 for each intersecting shape, so a clip that returns Nothing
                    ' leaves a Percent of 0.
                    percent_covered = 0

                    If IsNothing(clipped) = False Then
                        ar = clipped.area
                        ' The overlap is divided by the selected shape's own area. With a selected
                        ' area of 2000 and an overlap of 500, this gives 25, and rounding to one
                        ' decimal gives 25.0.
                        percent_covered = ar / new_sh.Area * 100

                        percent_covered = Math.Round(percent_covered, 1)


                    End If

                    sql2 = "SELECT * from [G02 GeoData list] where [MapID] = " & CLng(re.Fields("MapID").Value)

                    re2 = db.OpenRecordset(sql2)

                    re2.MoveLast()

                    rec_count2 = re2.RecordCount

                    re2.MoveFirst()

                    idx2 = 0

                    Do

                        idx2 = idx2 + 1

                        dbf_column_number = get_field_index_from_name(sfil, re2.Fields("DBFName").Value)

                        gd_name = re2.Fields("GD Name").Value

                        GD_ID = re2.Fields("GeoDataID").Value

                        conversion_type = re2.Fields("GD Conversion type").Value

                        dgv.Rows.Add()

                        rowa = dgv.Rows.Count() - 1

                        dgv.Rows(rowa).Cells("GeoDataID").Value = GD_ID

                        dgv.Rows(rowa).Cells("Item").Value = gd_name

                        ' Values come from the original layer sfil at the index used in the
                        ' reprojected copy. This depends on both layers keeping the same shape
                        ' order.
                        dgv.Rows(rowa).Cells("Value").Value = sfil.CellValue(dbf_column_number, current_sh_index)

                        dgv.Rows(rowa).Cells("Interp").Value = convert_geodata(GD_ID, conversion_type, sfil.CellValue(dbf_column_number, current_sh_index))

                        dgv.Rows(rowa).Cells("Percent").Value = percent_covered

                        If idx2 = rec_count2 Then

                            Exit Do

                        End If

                        re2.MoveNext()

                    Loop

                    re2.Close()

                End If

                ' The loop bound is the shape count of the original layer, while the index also
                ' walks new_sf.
                If current_sh_index = sfil.NumShapes - 1 Then

                    Exit Do

                End If

            Loop

            ' The copy must be removed before the next pass, because remove_layer_by_name deletes
            ' only the first layer with a matching name.
            remove_layer_by_name("3035 data", Amap)


            ' The progress bar moves one step per map record. Setting Value above the bar's
            ' Maximum throws, so Maximum must be at least the number of map records.
            pgr.Value = idx

            If idx = rec_count Then

                Exit Do

            End If

            re.MoveNext()

        Loop

        Finally

        ' Removes both temporary layers again in case an exception left either one on the map.
        remove_layer_by_name("3035 data", Amap)
        remove_layer_by_name("3035 selected", Amap)

        If re IsNot Nothing Then re.Close()
        re = Nothing
        re2 = Nothing
        db.Close()
        db = Nothing

        End Try

        dgv.Sort(dgv.Columns("Item"), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

#End Region


End Module
