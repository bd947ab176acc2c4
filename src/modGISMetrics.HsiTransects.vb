Option Strict Off
Option Explicit On

Imports System.Math
Imports MapWinGIS
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO

''' <summary>
''' Results are passed back through the public fields below, so each caller must read them right
''' after the call that sets them.
''' </summary>
Module modGISMetrics

    Public dc_count As Integer
    Public IDP_counter As Integer
    Public IDP_cancel As Boolean
    Public conn_maxDirectDistance As Double
    Public conn_IndirectTargetReached As Boolean
    ''' <summary>
    ''' This module only ever sets this to True, so it stays True across calls unless a caller
    ''' clears it.
    ''' </summary>
    Public conn_Barrier As Boolean
    Public conn_Barrier_Index As Double
    ''' <summary>
    ''' Feature index excluded from scoring along with modGISCore.current_shape.
    ''' </summary>
    Public current_shape2_trans As Integer

#Region "03 Create connections shapefile"
    Public Function conn_03_Create_Connections_Shapefile(ByVal shpfile_visible As Boolean, ByVal AxMap1 As AxMapWinGIS.AxMap) As Object

        Dim shp_links As New MapWinGIS.Shapefile
        shp_links.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYLINE)
        AxMap1.AddLayer(shp_links, shpfile_visible)
        Dim layerHandle As Object
        ' Takes the handle at the last layer position, so this must run directly after AddLayer.
        layerHandle = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
        AxMap1.LayerName(layerHandle) = "3587 Connections"
        ' Return the output connections shapefile layer
        conn_03_Create_Connections_Shapefile = layerHandle

    End Function
#End Region

#Region "04 Draw lines between shapes"
    ''' <summary>
    ''' Draws the centroid line plus lines between sampled vertices of both shapes, and returns how
    ''' many lines were drawn.
    ''' </summary>
    Public Function conn_04_draw_lines_between_shapes(ByVal shp1 As Shape, ByVal shp2 As Shape, ByVal sf_links As MapWinGIS.Shapefile, ByVal AxMap1 As AxMapWinGIS.AxMap) As Object

        Dim k As Object
        Dim A As Object = 0
        Dim B As Object
        Dim j As Object
        Dim p_int As Object
        Dim sample_frac As Object = modMain.US_ConnPointsSampled
        Dim q_int As Object = 1
        ' US_ConnPointsSampled is a percentage. With 10 and a 200-vertex shape, p_int = 20 and
        ' every 10th vertex is used. If the cap is 15, q_int = CInt(200 / 15) = 13 instead.
        sample_frac = sample_frac / 100
        ' Divide both shapes into pieces depending on the number of 100 pieces of the physically biggest shape
        p_int = sample_frac * shp1.numPoints
        ' To reduce division effect
        If p_int > modMain.US_ConnPointsSampledMAX Then
            p_int = modMain.US_ConnPointsSampledMAX
            q_int = CInt(shp1.numPoints / p_int)
        Else
            q_int = CInt(shp1.numPoints / (sample_frac * shp1.numPoints))
        End If
        ' A sampling percentage above 100 makes CInt(1 / i) round to 0, so the step is floored at
        ' 1; a zero step would never advance B and the loop would not end.
        If q_int < 1 Then q_int = 1
        A = 0
        Dim x1 As Object = shp1.Center.x
        Dim y1 As Object = shp1.Center.y
        Dim x2 As Object = shp2.Center.x
        Dim y2 As Object = shp2.Center.y
        ' draw a line between the centroids of the two shapes of interest
        DrawLine(x1, y1, x2, y2, sf_links, AxMap1)
        A = A + 1
        ' Loop over the major shape and compute the piece coordinates
        B = -1
        Do
            B = B + q_int
            If B >= shp1.numPoints - 1 Then Exit Do
            Dim x3 As Object = shp1.Point(B).x
            Dim y3 As Object = shp1.Point(B).y
            k = CInt(shp2.numPoints / (sample_frac * shp2.numPoints))
            If k < 1 Then k = 1
            ' Loop over the minor shape and compute the piece coordinates
            j = -1
            Do
                j = j + k
                If j >= shp2.numPoints - 1 Then Exit Do
                Dim x4 As Object = shp2.Point(j).x
                Dim y4 As Object = shp2.Point(j).y
                DrawLine(x3, y3, x4, y4, sf_links, AxMap1)
                A = A + 1
                If j >= shp2.numPoints - 1 Then Exit Do
            Loop
            If B >= shp1.numPoints - 1 Then Exit Do
        Loop
        conn_04_draw_lines_between_shapes = A
    End Function
#End Region

#Region "05 Get HSI transect index - backup"
    ''' <summary>
    ''' Scores the straight links in sf_links against crossed features, giving 0..100 rounded to 2
    ''' decimals. dcount must be at least 1, since the column scan exits only when its counter
    ''' equals dcount. dataIndex(0) is never read.
    ''' </summary>
    Public Function conn_05_get_HSI_transect_index_NEW(ByVal sf_links As MapWinGIS.Shapefile, ByVal sf_features As MapWinGIS.Shapefile, ByVal line_count As Integer, ByVal IID As Integer, _
                                               ByVal dataIndex As Array, ByVal dcount As Integer, ByVal ToolStripProgressBar2 As ToolStripProgressBar) As Object

        ' ###########################################
        ' ### Accounts for direct connections on road crossings
        ' ###########################################

        Dim classifierVal As Object
        Dim clip_length As Object
        Dim max_val As Object
        Dim count_distance As Object = 0
        Dim count_index As Object
        Dim counter As Integer
        Dim classifierValN As Object
        Dim rcl_val As Object
        Dim feat_size As Object
        Dim i As Integer
        Dim hsi_transect As Object
        Dim ltl_bar As Object = 0
        Dim prnt_dist As Object = 0
        Dim value_dist As Object = 0
        Dim sum_connections As Object = 0
        Dim sum_distance As Object = 0
        Dim hsi_index As Object = 0

        ' Counts links whose remaining length is within US_ConnDirectConTol.
        dc_count = 0

        ' The spatial index is built before SelectByShapefile queries this shapefile once per
        ' link.
        sf_features.CreateSpatialIndex(True)

        ToolStripProgressBar2.Maximum = sf_links.NumShapes
        ToolStripProgressBar2.Value = 0

        ' Loop over links shapefile and determine HSI of transect
        For i = 0 To sf_links.NumShapes - 1
            ToolStripProgressBar2.Value = ToolStripProgressBar2.Value + 1
            Dim links_shape As Shape = sf_links.Shape(i)
            hsi_transect = links_shape.Length
            prnt_dist = 0
            ltl_bar = 0
            value_dist = 0
            ' line_count is ByVal, so dropping out-of-range links changes only the local divisor
            ' used for the barrier index.
            If hsi_transect > conn_maxDirectDistance Then
                ' Move to next shape if the distance is too large
                line_count = line_count - 1
            Else
                Dim pOIDList As Object = Nothing
                ' Clip on smaller shapes
                Dim clip_shapes As Boolean
                ' SelectByShapefile takes a shapefile, so the single link is wrapped in a
                ' temporary one.
                Dim temp_file1 As New MapWinGIS.Shapefile
                temp_file1.CreateNew("", ShpfileType.SHP_POLYLINE)
                temp_file1.EditInsertShape(links_shape, 0)
                clip_shapes = sf_features.SelectByShapefile(temp_file1, MapWinGIS.tkSpatialRelation.srIntersects, False, pOIDList)
                temp_file1.Close()
                ' With no intersections, the link adds its full length with zero weight, lowering
                ' the ratio.
                If clip_shapes AndAlso Not pOIDList Is Nothing Then
                    Dim oid_array As Integer() = CType(pOIDList, Integer())
                    For Each counter In oid_array
                        Dim current_shape As Shape ' get current shape
                        Dim clip_shape As Shape
                        current_shape = sf_features.Shape(counter)
                        clip_shape = links_shape.Clip(current_shape, MapWinGIS.tkClipOperation.clIntersection)
                        If Not IsNothing(clip_shape) Then

                            clip_length = clip_shape.Length

                            ' If clip shape is still not the same as forest or transport shapes
                            If counter <> modGISCore.current_shape And counter <> current_shape2_trans Then

                                ' First find the biggest value  on this RCL path
                                classifierVal = 0
                                max_val = 0
                                classifierValN = -1
                                count_index = 0
                                Do
                                    count_index = count_index + 1
                                    feat_size = sf_features.CellValue(dataIndex(count_index), counter)
                                    ' Starting from 0, the maximum ignores negatives. A feature
                                    ' with only negative values gets weight 0.
                                    If feat_size > max_val Then max_val = feat_size
                                    ' A negative value in any sampled column marks the feature as
                                    ' a barrier. classifierValN keeps the last such column, or
                                    ' stays -1 if there is none.
                                    If feat_size < 0 Then classifierValN = dataIndex(count_index)
                                    If feat_size < classifierVal Then classifierVal = feat_size
                                    If count_index = dcount Then Exit Do
                                Loop
                                feat_size = max_val ' take the greatest RCL distance on this path and put it in the equation

                                ' Find smallest negative value exists
                                If classifierValN = -1 Then
                                    ' Weight is overlap length times the largest value. For
                                    ' example, a 100 overlap with value 0.8 adds 80.
                                    prnt_dist = prnt_dist + clip_length * feat_size
                                Else
                                    rcl_val = sf_features.CellValue(classifierValN, counter)
                                    If rcl_val < 0 Then
                                        conn_Barrier = True ' return true if a barrier is encountered
                                        sum_connections = sum_connections + Abs(rcl_val)
                                    Else
                                        ' Sum up all other values based on proportional connectivity
                                        prnt_dist = prnt_dist + clip_length * feat_size
                                    End If
                                End If

                                value_dist = value_dist + 1

                            Else

                                ltl_bar = ltl_bar + clip_length

                            End If
                        End If
                    Next counter
                End If

                ' Remove buffer interected features and their distances from total length
                hsi_transect = hsi_transect - ltl_bar

                ' If first shape is too close to second then value is 0
                If hsi_transect <= 0 Then
                    prnt_dist = 0
                Else
                    If hsi_transect <= US_ConnDirectConTol Then dc_count = dc_count + 1

                    ' Sum up all values for this shape for subsequent averaging and division
                    sum_distance = sum_distance + prnt_dist
                    ' sum_distance collects weighted overlap and count_distance collects effective
                    ' link length. Their ratio is the score.
                    count_distance = count_distance + hsi_transect
                End If
            End If
        Next i

        If line_count > 0 Then
            ' Barrier index is the sum of barrier magnitudes over the links within range. For
            ' example, 4 links with barriers summing to 1 give 0.25, so the score is later scaled
            ' by 0.75. The index is capped at 1 so the score stays in 0..100.
            conn_Barrier_Index = sum_connections / line_count
            If conn_Barrier_Index > 1 Then conn_Barrier_Index = 1
        Else
            conn_Barrier_Index = 0
        End If

        If sum_distance < 0 Then sum_distance = 0

        ' Now convert the summed distance to proportional connectivity
        If sum_distance = 0 Then
            hsi_index = 0
        Else
            ' If the length of overlapping line segments is greater than total distance b/w features then set distance_travelled
            ' equal to 100 (maximum proportional connectivity)
            If sum_distance > count_distance Then
                hsi_index = 100
            Else
                ' Worked example: weighted overlap 120 over an effective length of 400 gives 30.
                ' Weights above 1 can push the ratio past 1, so the score is capped at 100.
                hsi_index = (sum_distance / count_distance) * 100
            End If
        End If

        ' Take into account the barrier index
        hsi_index = hsi_index * (1 - conn_Barrier_Index)

        ' Return the HSI index
        conn_05_get_HSI_transect_index_NEW = Math.Round(hsi_index, 2)
    End Function

    ''' <summary>
    ''' Same scoring, but every feature is tested against every link. Both Do loops run their body
    ''' before checking for exit, so each shapefile needs at least one shape.
    ''' </summary>
    Public Function conn_05_get_HSI_transect_index(ByVal sf_links As MapWinGIS.Shapefile, ByVal sf_features As MapWinGIS.Shapefile, ByVal line_count As Integer, ByVal IID As Integer, _
                                                   ByVal dataIndex As Array, ByVal dcount As Integer) As Object

        Dim A As Object = 0
        Dim B As Object = 0
        Dim classifierVal As Object
        Dim clip_length As Object
        ' Index of the last link, used as the loop's exit condition.
        Dim last_link As Object = sf_links.NumShapes - 1
        Dim count_array As Object = 0
        Dim count_distance As Object = 0
        Dim rcl_val As Object
        Dim clip_shape As Shape
        Dim feat_size As Object
        Dim dShape As Object = -1
        Dim hsi_transect As Object
        Dim ltl_bar As Object
        Dim prnt_dist As Object
        Dim value_dist As Object = 0
        Dim sum_connections As Object = 0
        Dim sum_distance As Object = 0
        Dim hsi_index As Object = 0

        dc_count = 0

        ' Loop over links shapefile and determine HSI of transect
        Do
            dShape = dShape + 1
            Dim links_shape As Shape = sf_links.Shape(dShape)
            hsi_transect = links_shape.Length
            prnt_dist = 0
            ltl_bar = 0
            value_dist = 0
            If hsi_transect > conn_maxDirectDistance Then
                line_count = line_count - 1 'Move to next shape if the distance is too large
            Else

                ' Loop over intersecting shapes and determine area
                Dim k As Object = -1
                Do
                    k = k + 1
                    Dim feat_shape As Shape = sf_features.Shape(k)
                    A = 0
                    B = 0
                    classifierVal = -1
                    count_array = 0
                    ' Attributes are read for every feature, including those the link does not
                    ' cross.
                    Do ' Sample all values along straight line path of length
                        count_array = count_array + 1
                        feat_size = sf_features.CellValue(dataIndex(count_array), k)
                        If feat_size > B Then B = feat_size
                        If feat_size < 0 Then classifierVal = dataIndex(count_array)
                        If feat_size < A Then A = feat_size
                        If count_array = dcount Then Exit Do
                    Loop

                    feat_size = B ' Take the greatest RCL distance on this path and put it in the equation

                    ' Only compute area and sum if feature intersects
                    If links_shape.Intersects(feat_shape) Then
                        clip_shape = links_shape.Clip(feat_shape, MapWinGIS.tkClipOperation.clIntersection)
                        If Not IsNothing(clip_shape) Then
                            clip_length = clip_shape.Length

                            ' If clip shape is still not the same as forest or transport shapes
                            If k <> modGISCore.current_shape And k <> current_shape2_trans Then

                                ' Determine if a non-permeable feature has greater value than permeable feature and use this instead
                                If classifierVal = -1 Then

                                    ' No negative values on this path
                                    prnt_dist = prnt_dist + clip_length * feat_size

                                Else

                                    ' Sum up all other values based on connectivity
                                    rcl_val = sf_features.CellValue(classifierVal, k)
                                    ' If a barrier is encountered make it a total block (set connectivity = 0)
                                    If rcl_val < 0 Then
                                        conn_Barrier = True
                                        sum_connections = sum_connections + Abs(rcl_val)
                                    Else
                                        prnt_dist = prnt_dist + clip_length * feat_size
                                    End If

                                End If
                            Else
                                ltl_bar = ltl_bar + clip_length ' total value of small bits on link
                            End If
                            value_dist = value_dist + 1
                        End If
                    End If
                    If k = sf_features.NumShapes - 1 Then Exit Do
                Loop

                hsi_transect = hsi_transect - ltl_bar ' remove buffer interected features and their distances from total length of linear feature

                If hsi_transect <= 0 Then ' if first shape is too close to second then value is 0
                    prnt_dist = 0
                Else
                    If hsi_transect <= US_ConnDirectConTol Then dc_count = dc_count + 1

                    ' Sum up all values for this shape for subsequent averaging and division
                    sum_distance = sum_distance + prnt_dist
                    count_distance = count_distance + hsi_transect
                End If
            End If
            If dShape = last_link Then Exit Do
        Loop

        If line_count > 0 Then
            conn_Barrier_Index = sum_connections / line_count
        Else
            conn_Barrier_Index = 0
        End If

        If sum_distance < 0 Then sum_distance = 0

        ' Now convert the summed distance to proportional connectivity
        If sum_distance = 0 Then
            hsi_index = 0
        Else
            ' If the length of overlapping line segments is greater than total distance b/w features then set distance_travelled
            ' equal to 100 (maximum proportional connectivity)
            If sum_distance > count_distance Then
                hsi_index = 100
            Else
                hsi_index = (sum_distance / count_distance) * 100
            End If
        End If

        ' Take into account the barrier index
        hsi_index = hsi_index * (1 - conn_Barrier_Index)

        ' Return the HSI index
        conn_05_get_HSI_transect_index = Math.Round(hsi_index, 2)

    End Function
#End Region

#Region "06 Determine indirect routes"
    Public Sub conn_06_determine_indirect_routes(ByVal sf As MapWinGIS.Shapefile, ByVal source_shape As Integer, ByVal target_shape As Integer, _
                                                 ByVal showlines As Boolean, ByVal IID As Integer, ByVal IndirectGrid As DataGridView, _
                                                 ByVal IndirectStrings As DataGridView, ByVal AxMap1 As AxMapWinGIS.AxMap, _
                                                 ByVal RouteGrid As DataGridView, ByVal RouteGridRev As DataGridView)

        '### Run an IDP to look for all possible connections for this grid
        ' Load IDP Connections into a datagrid
        IndirectGrid.Rows.Clear()
        IndirectGrid.Columns.Clear()
        IndirectGrid.Columns.Add("Source shape", "Source shape")
        IndirectGrid.Columns.Add("Source name", "Source name")
        IndirectGrid.Columns.Add("Source connections", "Source connections")
        IndirectGrid.Columns.Add("Destiny shape", "Destiny shape")
        IndirectGrid.Columns.Add("Destiny name", "Destiny name")
        IndirectGrid.Columns.Add("Target reached", "Target reached")

        ' Both fields accumulate across searches, so they are reset before conn_07_IDP runs.
        conn_IndirectTargetReached = False
        IDP_counter = 0
        conn_07_IDP(sf, source_shape, -1, target_shape, IID, IndirectGrid)

        ' If cancel is pressed and the target is not reached by the IDP then stop
        If IDP_cancel = True Then If conn_IndirectTargetReached = False Then Exit Sub

        ' Clear array second time again
        IndirectStrings.Rows.Clear()
        IndirectStrings.Columns.Clear()
        IndirectStrings.Columns.Add("Route", "Route")
        IndirectStrings.Columns.Add("Distance", "Distance")

        ' ### Determine all possible string combinations from this IDP table output
        conn_09_rationalise_routes(IndirectGrid.Rows.Count - 1, -1, "", IndirectGrid, IndirectStrings)

        '### Now draw each indirect connection route using the table ###
        ' Create temporary links shapefile
        Dim temp_layerHandle4 As Object = conn_03_Create_Connections_Shapefile(False, AxMap1)
        Dim temp_layerHandle1 As Object
        temp_layerHandle1 = modGISprojection.reproject_3857_to_3035(temp_layerHandle4, "3035 Connections", True, AxMap1)
        AxMap1.RemoveLayer(temp_layerHandle4)
        Dim sf_connections As Object = AxMap1.Shapefile(temp_layerHandle1)
        Dim total_lines As Object = conn_10_draw_indirect_lines_hub(sf, sf_connections, RouteGrid, IndirectStrings, RouteGridRev, AxMap1)
        ' Draw lines in proper projection if required
        If showlines = True Then
            temp_layerHandle4 = modGISprojection.reproject_3035_to_3857(temp_layerHandle1, "3857 Connections", True, AxMap1)
        End If
        ' Removed only after the optional reprojection back, which reads from it. When showlines
        ' is False, no connections layer is left on the map.
        AxMap1.RemoveLayer(temp_layerHandle1)
        AxMap1.Redraw()

    End Sub
#End Region

End Module
