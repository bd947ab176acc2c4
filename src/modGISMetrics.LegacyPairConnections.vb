' Builds or updates rows of pairwise metrics between the current shape and each other shape of the
' LH3035 layer, writing them into CalcDataGrid. For each candidate index it first looks for an
' existing row for the pair in either order, and there it only refreshes the area shared with the
' boundary shape. Otherwise it applies the selection filter, the maximum-distance filter and the
' HSI inclusion check before adding a new row. Optional steps driven by module-level conn_
' settings add transect and barrier values through temporary connection layers, mark indirect
' links through a merged buffer of recursively connected shapes, and take an indirect distance
' from the routes written to IndirectStrings. Shared values such as current_shape,
' conn_Barrier_Index, dc_count and IDP_cancel are read or reset around the calls that use them,
' and temporary map layers are removed before the next index.
Partial Module modGISMetrics

    Public Sub conn_02_calc_OLD(ByVal LH3035 As Integer, ByVal BLH3035 As Integer, ByVal IID As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal CalcDataGrid As DataGridView, ByVal IndirectStrings As DataGridView, ByVal RouteGrid As DataGridView, ByVal RouteGridRev As DataGridView, ByVal IndirectGrid As DataGridView, ByVal SelectedOnly As Boolean)
        'This subroutine calculates various things and returns a datagridview with the results of these calculations

        Dim shpfile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        Dim shpfile_3035 As MapWinGIS.Shapefile = AxMap1.Shapefile(LH3035)
        ' The same index is used in both layers, so shape n of the displayed layer is taken to be
        ' shape n of this layer.
        Dim shp1a As Object = shpfile_3035.Shape(current_shape)


        Dim shpfile_B_3035 As MapWinGIS.Shapefile = AxMap1.Shapefile(BLH3035)
        ' Only the first shape of the BLH3035 layer serves as the boundary: its full area fills
        ' the MAx_Area columns, and each candidate is clipped against it.
        Dim shpB As MapWinGIS.Shape = shpfile_B_3035.Shape(0)
        Dim shpB_MAx_Area = shpB.Area


        ' These values are passed unchanged to the transect routine.
        Dim ID_array As Array = conn_DataIndex
        Dim ID_array_length As Integer = conn_dataCount

        Dim merged_sf As MapWinGIS.Shapefile = Nothing
        Dim shpC As MapWinGIS.Shape = Nothing

        ' Starting at -1 makes the first increment visit index 0; the loop exits after the last
        ' shape index.
        Dim shp2aIndex As Object = -1
        Do
            shp2aIndex += 1

            Dim indirect_count As Integer = 0
            Dim shape1ID As Object = current_shape
            Dim shape2ID As Object = shp2aIndex

            ' Before any filtering, an existing row for this pair is looked for so that each pair
            ' is computed only once.
            If CalcDataGrid.Rows.Count > 0 Then
                Dim rowIndex As Object = -1
                Do
                    rowIndex += 1
                    ' Same order as stored: only the SID2 intersect area (candidate clipped to the
                    ' boundary) is refreshed, and the rest of the row is kept.
                    If CalcDataGrid.Rows(rowIndex).Cells("SID1").Value = shape1ID And CalcDataGrid.Rows(rowIndex).Cells("SID2").Value = shape2ID Then
                        Dim shp2a As Object = shpfile_3035.Shape(shape2ID)
                        If shpB.Intersects(shp2a) Then
                            Dim tempz As Object = shp2a.Clip(shpB, MapWinGIS.tkClipOperation.clAnd)
                            If Not IsNothing(tempz) Then
                                Dim tempArea As Object = tempz.area
                                CalcDataGrid.Rows(rowIndex).Cells("SID2_Intersect_Area").Value = tempArea
                            End If
                        End If
                        GoTo NextRecord
                    ElseIf CalcDataGrid.Rows(rowIndex).Cells("SID1").Value = shape2ID And CalcDataGrid.Rows(rowIndex).Cells("SID2").Value = shape1ID Then
                        Dim shp2a As Object = shpfile_3035.Shape(shape2ID)
                        If shpB.Intersects(shp2a) Then

                            Dim tempz As Object = shp2a.Clip(shpB, MapWinGIS.tkClipOperation.clAnd)
                            If Not IsNothing(tempz) Then
                                Dim tempArea As Object = tempz.area
                                CalcDataGrid.Rows(rowIndex).Cells("SID1_Intersect_Area").Value = tempArea
                            End If
                        End If
                        CalcDataGrid.Rows(rowIndex).Cells("SID2_MAx_Area").Value = shpB_MAx_Area

                        GoTo NextRecord
                    End If
                    ' Stops after the last existing row when no match was found.
                    If rowIndex = CalcDataGrid.Rows.Count - 1 Then Exit Do
                Loop
            End If

            ' The shape paired with itself passes these filters, but the block further down adds
            ' no row for it.
            If shp2aIndex <> current_shape Then
                If SelectedOnly = True Then
                    ' When SelectedOnly is set, shapes not selected on the displayed layer get no
                    ' row.
                    If shpfile.ShapeSelected(shp2aIndex) = False Then GoTo NextRecord
                End If

                Dim shp2a As Object = shpfile_3035.Shape(shp2aIndex)

                Dim dist As Object
                dist = shp1a.Distance(shp2a)

                ' Candidates farther away than conn_maxDirectDistance get no row at all.
                If dist > conn_maxDirectDistance Then GoTo NextRecord
            End If

            If conn_set_calc_account_for_indirect_connections = True Then
                ' The recursive routine leaves the shapes connected to current_shape selected in
                ' shpfile_3035; counting that selection gives indirect_count.
                conn_XX_select_shapes_connected_recursive(shpfile_3035, current_shape, IID)
                Dim bufferIndex As Object = -1
                Do
                    bufferIndex += 1
                    If shpfile_3035.ShapeSelected(bufferIndex) Then
                        indirect_count += 1
                    End If
                    If bufferIndex = shpfile_3035.NumShapes - 1 Then Exit Do
                Loop
                If indirect_count > 0 Then
                    ' Buffers only the selected shapes by US_ConnDirectConTol with 30 segments and
                    ' merges the results, so shape 0 is one connected area; the layer is removed
                    ' again at NextRecord.
                    merged_sf = shpfile_3035.BufferByDistance(US_ConnDirectConTol, 30, True, True)
                    AxMap1.AddLayer(merged_sf, False)
                    Dim merged_handle As Object = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
                    AxMap1.LayerName(merged_handle) = "3035 Merged"

                    shpC = merged_sf.Shape(0)
                End If

                ' Clears the selection so that later selection tests start from none.
                shpfile_3035.SelectNone()
            End If

#Disable Warning BC42016 ' Conversion from 'Object' to 'String' is implicit.
            If shp2aIndex <> current_shape Then
                Dim LID_val As Object
                LID_val = shpfile_3035.CellValue(0, shp2aIndex)

                Dim check_feature_inclusion_id_Result As Object
                ' The HSI-based check decides whether the candidate is kept; a False result adds
                ' no row.
                check_feature_inclusion_id_Result = conn_14_is_feature_included_based_on_HSI(shpfile_3035, shp2aIndex, IID)


                If check_feature_inclusion_id_Result = False Then
                    Dim excluded_feature As Object
                    excluded_feature = -1
                Else
                    Dim shp2a As Object = shpfile_3035.Shape(shp2aIndex)

                    ' Module-level record of the candidate index while its row is computed.
                    current_shape2_trans = shp2aIndex

                    Dim dist As Object
                    dist = shp1a.Distance(shp2a)

                    Dim new_row_checked As Object

                    new_row_checked = False

                    Dim row_index As Object
                    row_index = 0

                    new_row_checked = True
                    ' The new row is always the last one, and the SID1 columns come from
                    ' current_shape.
                    CalcDataGrid.Rows.Add()
                    row_index = CalcDataGrid.Rows.Count - 1
                    CalcDataGrid.Rows(row_index).Cells("SID1").Value = current_shape
                    CalcDataGrid.Rows(row_index).Cells("SID1_Shape").Value = shpfile_3035.CellValue(1, current_shape)
                    CalcDataGrid.Rows(row_index).Cells("SID1_Area").Value = shp1a.Area
                    CalcDataGrid.Rows(row_index).Cells("SID1_MAx_Area").Value = shpB_MAx_Area

                    If shpB.Intersects(shp2a) Then
                        Dim tempz As Object = shp2a.Clip(shpB, MapWinGIS.tkClipOperation.clAnd)
                        If Not IsNothing(tempz) Then
                            Dim tempArea As Object = tempz.area
                            CalcDataGrid.Rows(row_index).Cells("SID2_Intersect_Area").Value = tempArea
                        End If
                    End If

                    CalcDataGrid.Rows(row_index).Cells("SID2").Value = shp2aIndex
                    CalcDataGrid.Rows(row_index).Cells("SID2_Shape").Value = shpfile_3035.CellValue(1, shp2aIndex)
                    CalcDataGrid.Rows(row_index).Cells("Distance").Value = dist

                    If dist <= conn_maxDirectDistance Then
                        ' Example: with conn_maxDirectDistance 1000 and dist 250 the index is (1 -
                        ' 0.25) * 100 = 75; touching shapes (dist 0) score 100.
                        CalcDataGrid.Rows(row_index).Cells("Distance Index").Value = (1 - dist / conn_maxDirectDistance) * 100
                    Else
                        CalcDataGrid.Rows(row_index).Cells("Distance Index").Value = 0
                    End If


                    CalcDataGrid.Rows(row_index).Cells("SID2_Area").Value = shp2a.Area


                    If conn_set_calc_HSI_trans = True Then
                        ' The connections layer is reprojected into a new layer named "3035
                        ' Connections" and the source layer is removed, so the lines are drawn
                        ' into the reprojected layer.
                        Dim tempLayerHandleA As Object = conn_03_Create_Connections_Shapefile(False, AxMap1)
                        Dim tempLayerHandle As Object
                        tempLayerHandle = reproject_3857_to_3035(tempLayerHandleA, "3035 Connections", False, AxMap1)
                        AxMap1.RemoveLayer(tempLayerHandleA)

                        Dim shpfile3 As Object = AxMap1.Shapefile(tempLayerHandle)

                        Dim linecount As Object
                        linecount = conn_04_draw_lines_between_shapes(shp1a, shp2a, shpfile3, AxMap1)
                        CalcDataGrid.Rows(row_index).Cells("Line count").Value = linecount

                        ' Reset so that the Barrier column, read from this global after the
                        ' transect call, reflects only this pair.
                        conn_Barrier_Index = 0

                        Dim transectInd As Object
                        transectInd = conn_05_get_HSI_transect_index_NEW(shpfile3, shpfile_3035, linecount, IID, ID_array, ID_array_length, Nothing)

                        CalcDataGrid.Rows(row_index).Cells("Barrier").Value = conn_Barrier_Index
                        CalcDataGrid.Rows(row_index).Cells("HSI trans").Value = transectInd
                        ' dc_count is a module-level value read once the transect call returns.
                        CalcDataGrid.Rows(row_index).Cells("Direct count").Value = dc_count

                        ' Drops the temporary connections layer so that the next pair starts with
                        ' a fresh one.
                        AxMap1.RemoveLayer(tempLayerHandle)

                    End If


                    ' The prefix selects which set of columns receives each shape's feature
                    ' values.
                    SM_add_Feature_value_To_CalcGrid_NEW(shpfile_3035, current_shape, CalcDataGrid, row_index, "SID1_")

                    SM_add_Feature_value_To_CalcGrid_NEW(shpfile_3035, shp2aIndex, CalcDataGrid, row_index, "SID2_")

                    If conn_set_calc_account_for_indirect_connections = True Then
                        Dim distanceBetweenB As Object
                        Dim shp1b = shpfile_3035.Shape(current_shape)
                        Dim shp2b = shpfile_3035.Shape(shp2aIndex)
                        distanceBetweenB = shp1b.Distance(shp2b)
                        ' Shapes within the direct-connection tolerance count as directly
                        ' connected, so they are not marked indirect.
                        If distanceBetweenB <= US_ConnDirectConTol Then
                            CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                        Else
                            If new_row_checked = False Then
                                new_row_checked = True
                                CalcDataGrid.Rows.Add()
                                row_index = CalcDataGrid.Rows.Count - 1
                                CalcDataGrid.Rows(row_index).Cells("SID2").Value = shp2aIndex
                                CalcDataGrid.Rows(row_index).Cells("SID2_Shape").Value = shpfile_3035.CellValue(1, shp2aIndex)
                                CalcDataGrid.Rows(row_index).Cells("Distance").Value = dist
                                CalcDataGrid.Rows(row_index).Cells("SID2_Area").Value = shp2a.Area
                            End If

                            If indirect_count = 0 Then
                                CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                                CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = 0
                            Else
                                ' Y when the candidate touches the merged buffer of shapes
                                ' connected to current_shape.
                                If shp2b.Intersects(shpC) = True Then
                                    CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "Y"
                                Else
                                    CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                                End If
                            End If

                        End If

                    End If

                    If conn_set_calc_indirect_distances = True Then

                        Dim show_lines As Object
                        show_lines = False
                        Dim distanceBetweenB As Object
                        Dim shp1b = shpfile_3035.Shape(current_shape)
                        Dim shp2b = shpfile_3035.Shape(shp2aIndex)
                        distanceBetweenB = shp1b.Distance(shp2b)

                        ' Same direct test as above; within the tolerance the indirect distance is
                        ' 0.
                        If distanceBetweenB <= US_ConnDirectConTol Then
                            CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                            CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = 0
                        Else
                            If new_row_checked = False Then
                                new_row_checked = True
                                CalcDataGrid.Rows.Add()
                                row_index = CalcDataGrid.Rows.Count - 1
                                CalcDataGrid.Rows(row_index).Cells("SID2").Value = shp2aIndex
                                CalcDataGrid.Rows(row_index).Cells("SID2_Shape").Value = shpfile_3035.CellValue(1, shp2aIndex)
                                CalcDataGrid.Rows(row_index).Cells("Distance").Value = dist
                                CalcDataGrid.Rows(row_index).Cells("SID2_Area").Value = shp2a.Area
                            End If

                            If indirect_count = 0 Then
                                CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                                CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = 0
                            Else
                                If shp2b.Intersects(shpC) = True Then
                                    CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "Y"
                                Else
                                    CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                                    CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = 0
                                    ' A candidate outside the merged buffer gets no route search.
                                    GoTo NextRecord
                                End If


                                ' Reset before the route search, because it is read afterwards to
                                ' detect a cancelled search.
                                IDP_cancel = False


                                ' Fills IndirectStrings with candidate routes; their Distance
                                ' column is scanned below.
                                conn_06_determine_indirect_routes(shpfile_3035, current_shape, shp2aIndex, show_lines, IID, IndirectGrid, IndirectStrings, AxMap1, RouteGrid, RouteGridRev)

                                Dim final_indirect_distance
                                final_indirect_distance = 0

                                ' A cancelled search that did not reach the target uses the
                                ' hub-based alternative distance instead, and the minimum scan is
                                ' skipped.
                                If IDP_cancel = True Then
                                    If conn_IndirectTargetReached = False Then

                                        final_indirect_distance = conn_XX_alternative_indirect_distance_hub(merged_sf, shpfile_3035, AxMap1, current_shape, shp2aIndex, False)

                                        CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = final_indirect_distance
                                        CalcDataGrid.Rows(row_index).Cells("Notes").Value = "Alternative indirect distance used"

                                        GoTo OtherClolumns2
                                    End If
                                End If

                                If IndirectStrings.Rows.Count > 0 Then
                                    Dim strings_index As Object = -1
                                    Do
                                        strings_index += 1
                                        If Not IsNothing(IndirectStrings.Rows(strings_index).Cells("Distance").Value) Then
                                            ' Keeps the smallest non-empty Distance, and a running
                                            ' value of 0 counts as unset; for example 500, 300,
                                            ' 800 gives 300.
                                            If final_indirect_distance = 0 Then
                                                final_indirect_distance = IndirectStrings.Rows(strings_index).Cells("Distance").Value
                                            ElseIf IndirectStrings.Rows(strings_index).Cells("Distance").Value < final_indirect_distance Then
                                                final_indirect_distance = IndirectStrings.Rows(strings_index).Cells("Distance").Value
                                            End If
                                        End If

                                        If strings_index = IndirectStrings.Rows.Count - 1 Then Exit Do
                                    Loop
                                    CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = final_indirect_distance
                                Else
                                    ' No routes leaves the distance at 0, which is marked N below.
                                    CalcDataGrid.Rows(row_index).Cells("Indirect Distance").Value = 0
                                End If
OtherClolumns2:

                                ' A result of exactly -1000 is marked "?", any other value of 0 or
                                ' less "N", and positive distances "Y".
                                If final_indirect_distance <= 0 Then
                                    If final_indirect_distance = -1000 Then
                                        CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "?"
                                    Else
                                        CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                                    End If
                                Else
                                    CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "Y"
                                End If
                            End If

                        End If
                    End If
                End If
            End If
NextRecord:

            ' Removes the merged layer built in this pass; each pass with connected shapes builds
            ' its own.
            If indirect_count > 0 Then remove_layer_by_name("3035 Merged", AxMap1)

            ' The last shape index ends the scan for current_shape.
            If shp2aIndex = shpfile_3035.NumShapes - 1 Then Exit Do
        Loop
    End Sub

End Module
