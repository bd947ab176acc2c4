' Fills the calculation grid with one row per connection from the current shape of the LH3035
' layer to each other shape in that layer. For each candidate it applies the stop request, an
' optional selection filter, a maximum-distance cut and an HSI inclusion test, then records the
' pair's distance, areas and distance index. In boundary mode (US_SHSI_Index_Calc_Type = 2) it
' clips shapes against the study boundary, and pairs that already have a row from an earlier pass
' only get their intersection areas filled in. Optional stages add transect lines, barrier and HSI
' values, attribute columns and an indirect-connection flag.
Imports System.Math
Imports System.Data.SqlClient
Imports MapWinGIS


Partial Module modGISMetrics

    ''************************************************************


    ''*******************************************************************
    Public Sub conn_02_calc_NEW(ByVal LH3035 As Integer, ByVal BLH3035 As Integer, ByVal IID As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal CalcDataGrid As DataGridView,
                                ByVal IndirectStrings As DataGridView, ByVal RouteGrid As DataGridView, ByVal RouteGridRev As DataGridView, ByVal IndirectGrid As DataGridView, ByVal SelectedOnly As Boolean,
                                ByVal ToolStripProgressBar2 As ToolStripProgressBar)

        Dim sf1 As Shapefile = Nothing
        Dim sf2Intersect As Shapefile
        Dim c1 As Object
        Dim x As Object
        Dim y As Object

        Dim i As Object
        Dim shp2 As Object
        Dim IniID As Integer
        Dim FinID As Integer


        Dim Indicies As Array

        Dim dataCount As Object
        Dim LID_val As Object
        Dim HSI_Trans_Index As Object
        Dim ans As Object
        Dim sf3 As Shapefile

        Dim boundary_area As Object
        Dim row_index As Object
        Dim RCount As Object


        Dim feat1 As Object
        Dim poly1 As Shape
        Dim intersect_poly1 As Object


        Dim intersectarea As Object

        ' sf1 supplies only the selection state used by the SelectedOnly filter; all geometry and
        ' attributes come from sf3.
        sf1 = AxMap1.Shapefile(current_layer)
        sf3 = AxMap1.Shapefile(LH3035)

        feat1 = sf3.Shape(current_shape)
        poly1 = Nothing

        ' boundary_area is written into the SID1_MAx_Area and SID2_MAx_Area cells, so those cells
        ' hold 0 unless boundary mode is on.
        boundary_area = 0
        If US_SHSI_Index_Calc_Type = 2 Then
            sf2Intersect = AxMap1.Shapefile(BLH3035)
            ' The study boundary is shape 0 of the BLH3035 layer. Outside this mode poly1 stays
            ' Nothing and boundary_area stays 0, so poly1 may only be touched under the same type-2
            ' test.
            poly1 = sf2Intersect.Shape(0)
            boundary_area = poly1.Area
        End If

        ' These module-level values are passed unchanged to the transect index call for every
        ' pair.
        Indicies = conn_DataIndex
        dataCount = conn_dataCount
        ' i starts at -1 and is incremented at the top, so each Continue Do below still advances
        ' it. The loop ends after the pass with i = sf3.NumShapes - 1.
        i = -1
        Do
            i += 1
            ans = 0

            ' The stop flag is checked once per candidate. Answering No clears the flag so
            ' processing continues without asking again.
            If conn_STOP > 0 Then
                ans = MsgBox("You have pressed the stop processing button. This will halt the current calculation. Do you want to proceed?", _
                       Microsoft.VisualBasic.MsgBoxStyle.Critical + Microsoft.VisualBasic.MsgBoxStyle.YesNo, "Stop processing")

                If ans = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    Exit Do
                Else
                    conn_STOP = 0
                End If

            End If

            ' The pair (current shape, candidate) is used to look for rows written when the
            ' candidate was itself the current shape.
            IniID = current_shape
            FinID = i


            If US_SHSI_Index_Calc_Type = 2 Then

                If CalcDataGrid.Rows.Count > 0 Then

                    ' Scans the grid from its first row. A matching row in either order completes
                    ' the pair, and nothing further is done for this candidate.
                    c1 = -1
                    While True
                        c1 += 1
                        If CalcDataGrid.Rows(c1).Cells("SID1").Value = IniID And CalcDataGrid.Rows(c1).Cells("SID2").Value = FinID Then

                            ''+++++++ Intersection AREA +++++++
                            shp2 = sf3.Shape(FinID)

                            ' Same direction as the current pass: the candidate is SID2, so its
                            ' clipped area against the boundary is stored as SID2_Intersect_Area.
                            If poly1.Intersects(shp2) Then
                                intersect_poly1 = shp2.Clip(poly1, MapWinGIS.tkClipOperation.clINTERSECTION)

                                If Not IsNothing(intersect_poly1) Then

                                    intersectarea = intersect_poly1.area
                                    CalcDataGrid.Rows(c1).Cells("SID2_Intersect_Area").Value = intersectarea
                                End If

                            End If
                            ''------------------------------------

                            Continue Do

                        ElseIf CalcDataGrid.Rows(c1).Cells("SID1").Value = FinID And CalcDataGrid.Rows(c1).Cells("SID2").Value = IniID Then

                            ''+++++++ Intersection AREA +++++++
                            shp2 = sf3.Shape(FinID)

                            ' Reverse direction: the candidate was SID1 of the earlier row, so its
                            ' clipped area is stored as SID1_Intersect_Area. The current shape's
                            ' side gets the boundary area as its maximum.
                            If poly1.Intersects(shp2) Then
                                intersect_poly1 = shp2.Clip(poly1, MapWinGIS.tkClipOperation.clINTERSECTION)

                                If Not IsNothing(intersect_poly1) Then

                                    intersectarea = intersect_poly1.area
                                    CalcDataGrid.Rows(c1).Cells("SID1_Intersect_Area").Value = intersectarea
                                End If

                            End If
                            ''------------------------------------

                            CalcDataGrid.Rows(c1).Cells("SID2_MAx_Area").Value = boundary_area
                            ' Skipping here keeps a pair that is already in the grid from being
                            ' added a second time in the other direction.
                            Continue Do

                        ElseIf c1 = CalcDataGrid.Rows.Count - 1 Then
                            ' Reaching the last row without a match lets the candidate fall
                            ' through to normal processing.
                            Exit While
                        End If
                    End While
                End If
            End If


            ''++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If (i <> current_shape) Then


                ' The selection filter reads the current_layer layer at index i, so it assumes
                ' that layer's shape order matches sf3.
                If (SelectedOnly = True) Then
                    If (sf1.ShapeSelected(i) = False) Then
                        Continue Do
                    End If
                End If


                shp2 = sf3.Shape(i)
                x = feat1.Distance(shp2)

                ' Candidates farther than the maximum direct distance get no row. The current
                ' shape itself is excluded by both i tests, so no self-pair is recorded.
                If x > conn_maxDirectDistance Then
                    Continue Do
                End If

            End If

            If (i <> current_shape) Then

                LID_val = sf3.CellValue(0, i)

                ' c1 is reused here to hold the inclusion result. Excluded features produce no
                ' row.
                c1 = conn_14_is_feature_included_based_on_HSI(sf3, i, IID)

                If c1 = False Then
                    RCount = -1

                Else
                    shp2 = sf3.Shape(i)

                    ' The candidate index is kept in module state before the transect helpers
                    ' below run.
                    current_shape2_trans = i

                    x = feat1.Distance(shp2)
                    row_index = 0
                    ' The new row is appended at the end, so its index is Count - 1.
                    CalcDataGrid.Rows.Add()
                    ' row_index is the index of the row just added.
                    row_index = CalcDataGrid.Rows.Count - 1

                    CalcDataGrid.Rows(row_index).Cells("SID1").Value = current_shape
                    CalcDataGrid.Rows(row_index).Cells("SID1_Shape").Value = sf3.CellValue(1, current_shape)
                    CalcDataGrid.Rows(row_index).Cells("SID1_Area").Value = feat1.Area
                    CalcDataGrid.Rows(row_index).Cells("SID1_MAx_Area").Value = boundary_area

                    If US_SHSI_Index_Calc_Type = 2 Then

                        If poly1.Intersects(shp2) Then

                            intersect_poly1 = shp2.Clip(poly1, MapWinGIS.tkClipOperation.clINTERSECTION)

                            If Not IsNothing(intersect_poly1) Then

                                intersectarea = intersect_poly1.area
                                CalcDataGrid.Rows(row_index).Cells("SID2_Intersect_Area").Value = intersectarea
                            End If

                        End If
                    End If


                    CalcDataGrid.Rows(row_index).Cells("SID2").Value = i
                    CalcDataGrid.Rows(row_index).Cells("SID2_Shape").Value = sf3.CellValue(1, i)

                    CalcDataGrid.Rows(row_index).Cells("Distance").Value = x

                    If x <= conn_maxDirectDistance Then

                        ' The index falls linearly from 100 at zero distance to 0 at the limit.
                        ' For example, x = 250 with a maximum of 1000 gives (1 - 0.25) * 100 = 75.
                        CalcDataGrid.Rows(row_index).Cells("Distance Index").Value = (1 - (x / conn_maxDirectDistance)) * 100
                    Else
                        CalcDataGrid.Rows(row_index).Cells("Distance Index").Value = 0
                    End If


                    CalcDataGrid.Rows(row_index).Cells("SID2_Area").Value = shp2.Area

                    If conn_set_calc_HSI_trans = True Then

                        ' A connections layer is created, a reprojected copy is built from it, and
                        ' the original is removed at once. Only the copy is used for line drawing,
                        ' and it is removed after the values are stored.
                        Dim conn_handle = conn_03_Create_Connections_Shapefile(False, AxMap1)
                        'build the reprojected copy
                        Dim copy_handle = modGISprojection.reproject_3857_to_3035(conn_handle, "3035 Connections", False, AxMap1)
                        'then remove the newly projected shapefile.
                        AxMap1.RemoveLayer(conn_handle)
                        sf2Intersect = AxMap1.Shapefile(copy_handle)

                        y = conn_04_draw_lines_between_shapes(feat1, shp2, sf2Intersect, AxMap1)
                        CalcDataGrid.Rows(row_index).Cells("Line count").Value = y
                        ' The shared barrier index is zeroed before the transect call and read
                        ' back after it, so the Barrier cell does not carry over the previous
                        ' pair's value.
                        conn_Barrier_Index = 0.0
                        HSI_Trans_Index = conn_05_get_HSI_transect_index_NEW(sf2Intersect, sf3, y, IID, Indicies, dataCount, ToolStripProgressBar2)

                        CalcDataGrid.Rows(row_index).Cells("Barrier").Value = conn_Barrier_Index
                        CalcDataGrid.Rows(row_index).Cells("HSI trans").Value = HSI_Trans_Index
                        CalcDataGrid.Rows(row_index).Cells("Direct count").Value = dc_count
                        AxMap1.RemoveLayer(copy_handle)
                    End If


                    ' Attribute values of both features are copied into the row, with column
                    ' prefixes marking which end of the pair they describe.
                    SM_add_Feature_value_To_CalcGrid_NEW(sf3, current_shape, CalcDataGrid, row_index, "SID1_")
                    SM_add_Feature_value_To_CalcGrid_NEW(sf3, i, CalcDataGrid, row_index, "SID2_")

                    If conn_set_calc_account_for_indirect_connections = True Then

                        Dim feature1 = sf3.Shape(current_shape)
                        Dim feature2 = sf3.Shape(i)

                        y = feature1.Distance(feature2)
                        ' Shapes within the direct-connection tolerance are always flagged Y.
                        ' Otherwise the flag depends on merge IDs: a current-shape merge ID of -1
                        ' means N, a merge ID shared with the candidate means Y, and anything else
                        ' means N.
                        If y <= US_ConnDirectConTol Then
                            CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "Y"
                        Else
                            If conn_MergeID_data_dictionary.Item(current_shape) = -1 Then
                                CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"

                            ElseIf conn_MergeID_data_dictionary.Item(current_shape) = conn_MergeID_data_dictionary.Item(i) Then
                                CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "Y"

                            Else
                                CalcDataGrid.Rows(row_index).Cells("Indirect").Value = "N"
                            End If
                        End If

                    End If

                End If

            End If

        Loop Until i = sf3.NumShapes - 1

    End Sub

End Module
