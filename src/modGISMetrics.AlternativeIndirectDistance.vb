' Estimates a travel distance between the centroids of two features that stays inside the first
' polygon of sfmerged. When the straight centroid line lies wholly inside, the geodesic direct
' distance is returned. Otherwise the route runs from the start centroid to a pivot boundary
' vertex, then either straight to the end or along the boundary in either direction until a vertex
' has an inside line to the end centroid; the shorter walk wins. Each candidate segment is drawn
' into Con3035 and read back as its last shape for the test. Failed segments are deleted, while
' accepted legs and walked edges stay. The chosen vertex is kept in the module-level
' conn_alt_ind_* variables, so a later call with tp other than 1 starts from it.
Option Strict Off
Option Explicit On

Imports MapWinGIS

Partial Module modGISMetrics

    ''' <summary>
    ''' s_start and s_end index features in sf3035features. tp = 1 searches for a new pivot vertex,
    ''' and any other value reuses the one stored by an earlier call.
    ''' </summary>
    Public Function conn_XX_alternative_indirect_distance(ByVal sfmerged As MapWinGIS.Shapefile, ByVal Con3035 As MapWinGIS.Shapefile, ByVal sf3035features As MapWinGIS.Shapefile, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal s_start As Integer, ByVal s_end As Integer, ByVal tp As Integer)
        Dim o, forward_distance, backward_distance, ip
        Dim L, LX, LXTOT, LYTOT
        Dim iX1, iY1
        Dim cX1, cY1, cX2, cY2
        Dim iX1P, iY1P, iX2P, iY2P
        Dim inside_length, direct_distance
        Dim feature_shape

        conn_XX_alternative_indirect_distance = 0

        feature_shape = sf3035features.Shape(s_start)
        cX1 = feature_shape.Centroid.x
        cY1 = feature_shape.Centroid.y

        feature_shape = sf3035features.Shape(s_end)
        cX2 = feature_shape.Centroid.x
        cY2 = feature_shape.Centroid.y

        direct_distance = AxMap1.GeodesicDistance(cX1, cY1, cX2, cY2)

        o = sfmerged.Shape(0)

        DrawLine(cX1, cY1, cX2, cY2, Con3035, AxMap1)
        Dim ic As Shape
        ' The line that DrawLine just added is read back as the last shape of Con3035. The later
        ' tests rely on the same pattern.
        ic = Con3035.Shape(Con3035.NumShapes - 1)
        If ic.Intersects(o) = True Then
            Dim IC1 As MapWinGIS.Shape
            IC1 = ic.Clip(o, tkClipOperation.clIntersection)
            If Not IsNothing(IC1) Then
                inside_length = IC1.Length
                ' The line stays inside the polygon only when its clipped part is at least as long
                ' as the whole line. MsgBox blocks until the user dismisses it.
                If ic.Length <= inside_length Then
                    MsgBox("Direct connection")
                    conn_XX_alternative_indirect_distance = direct_distance
                    Exit Function
                End If
            End If
        End If

        ' This is reached only when the direct line leaves the polygon or misses it, so the line
        ' is removed.
        Con3035.EditDeleteShape(Con3035.NumShapes - 1)

        Dim nearest_dist As Object = Nothing
        Dim nearest_index As Object = Nothing
        Dim nearest_x As Object = Nothing
        Dim nearest_y As Object = Nothing

        ' With tp = 1, every boundary vertex is checked to find the one nearest the start
        ' centroid. nearest_dist holds that distance and nearest_index holds its index.
        If tp = 1 Then

            ip = -1

            Do

                ip = ip + 1

                iX1 = o.Point(ip).x
                iY1 = o.Point(ip).y


                LX = AxMap1.GeodesicDistance(cX1, cY1, iX1, iY1)

                If IsNothing(nearest_dist) Then
                    nearest_dist = LX
                    nearest_index = ip
                    nearest_x = iX1 : nearest_y = iY1
                Else
                    If LX < nearest_dist Then
                        nearest_dist = LX
                        nearest_index = ip
                        nearest_x = iX1 : nearest_y = iY1
                    End If
                End If


                If ip = o.numPoints - 1 Then Exit Do

            Loop

        Else
            ' The stored vertex comes from an earlier call, but nearest_dist is measured again
            ' from the current start centroid.
            nearest_index = conn_alt_ind_perim_point
            nearest_x = conn_alt_ind_distance_perim_X
            nearest_y = conn_alt_ind_distance_perim_Y
            nearest_dist = AxMap1.GeodesicDistance(cX1, cY1, nearest_x, nearest_y)
        End If

        ' The start-to-pivot leg is drawn and never deleted, even when the later walks are used.
        DrawLine(cX1, cY1, nearest_x, nearest_y, Con3035, AxMap1)
        L = AxMap1.GeodesicDistance(nearest_x, nearest_y, cX2, cY2)
        DrawLine(nearest_x, nearest_y, cX2, cY2, Con3035, AxMap1)

        Dim b2 As Shape
        b2 = Con3035.Shape(Con3035.NumShapes - 1)
        If b2.Intersects(o) = True Then
            Dim IC1 As MapWinGIS.Shape
            IC1 = b2.Clip(o, tkClipOperation.clIntersection)

            If Not IsNothing(IC1) Then
                LXTOT = IC1.Length
                ' L is a geodesic length, and it is compared against the clipped length that
                ' MapWinGIS reports for the drawn line.
                If L <= LXTOT Then
                    conn_XX_alternative_indirect_distance = nearest_dist + L

                    ' Storing the pivot lets the next call with tp other than 1 resume from this
                    ' vertex.
                    conn_alt_ind_perim_point = nearest_index
                    conn_alt_ind_distance_perim_X = nearest_x
                    conn_alt_ind_distance_perim_Y = nearest_y
                    Exit Function
                End If
            End If
        End If

        ' Only the pivot-to-end line is removed here.
        Con3035.EditDeleteShape(Con3035.NumShapes - 1)

        Dim forward_index As Object = Nothing
        Dim forward_x As Object = Nothing
        Dim forward_y As Object = Nothing
        Dim backward_index As Object = Nothing
        Dim backward_x As Object = Nothing
        Dim backward_y As Object = Nothing
        Dim ip3X, ip3Y

        forward_distance = -1
        backward_distance = -1

        ' The forward walk adds up edge lengths and tests a line from each vertex to the end.
        ' Example: nearest_dist = 120, edges 50 and 30, last leg 40 gives forward_distance = 240.
        LXTOT = 0
        ' In this loop, iX2P counts steps and limits the walk to numPoints - 1 edges.
        iX2P = 0
        ip = nearest_index - 1
        Do

            ip = ip + 1
            iX2P = iX2P + 1

            iX1P = o.Point(ip).x
            iY1P = o.Point(ip).y

            ' The last vertex is joined back to vertex 0, which closes the ring.
            If ip = o.numPoints - 1 Then
                ip3X = o.Point(0).x
                ip3Y = o.Point(0).y
            Else
                ip3X = o.Point(ip + 1).x
                ip3Y = o.Point(ip + 1).y
            End If


            DrawLine(iX1P, iY1P, ip3X, ip3Y, Con3035, AxMap1)


            LX = AxMap1.GeodesicDistance(iX1P, iY1P, ip3X, ip3Y)
            LXTOT = LXTOT + LX

            L = AxMap1.GeodesicDistance(iX1P, iY1P, cX2, cY2)
            DrawLine(iX1P, iY1P, cX2, cY2, Con3035, AxMap1)

            Dim bt As Shape
            bt = Con3035.Shape(Con3035.NumShapes - 1)
            If bt.Intersects(o) = True Then
                Dim IC2 As MapWinGIS.Shape
                IC2 = bt.Clip(o, tkClipOperation.clIntersection)

                If Not IsNothing(IC2) Then
                    LYTOT = IC2.Length

                    If L <= LYTOT Then
                        ' LX is subtracted because the edge leaving vertex ip was already added
                        ' before ip was tested, and that edge has not been travelled.
                        forward_distance = nearest_dist + LXTOT - LX + L
                        forward_index = ip : forward_x = iX1P : forward_y = iY1P
                        Exit Do
                    End If
                End If
            End If

            ' Only the sightline to the end is deleted. The walked edge lines remain in Con3035.
            Con3035.EditDeleteShape(Con3035.NumShapes - 1)

            ' Setting ip to -1 makes the next increment land on vertex 0.
            If ip = o.numPoints - 1 Then ip = -1
            If iX2P = o.numPoints - 1 Then Exit Do

        Loop
        ' The backward walk runs from nearest_index toward vertex 0. It does not wrap, and it stops once
        ' vertex 0 has been used.
        LXTOT = 0

        ' Starting one above nearest_index makes the first decrement land on it. When
        ' nearest_index is 0, ip is 1 and the loop body never runs.
        ip = nearest_index + 1
        Do While ip > 1
            ip = ip - 1

            iX1P = o.Point(ip).x
            iY1P = o.Point(ip).y

            iX2P = o.Point(ip - 1).x
            iY2P = o.Point(ip - 1).y

            DrawLine(iX2P, iY2P, iX1P, iY1P, Con3035, AxMap1)

            LX = AxMap1.GeodesicDistance(iX2P, iY2P, iX1P, iY1P)
            LXTOT = LXTOT + LX
            L = AxMap1.GeodesicDistance(iX2P, iY2P, cX2, cY2)
            DrawLine(iX2P, iY2P, cX2, cY2, Con3035, AxMap1)

            Dim bt As Shape
            bt = Con3035.Shape(Con3035.NumShapes - 1)
            If bt.Intersects(o) = True Then
                Dim IC2 As MapWinGIS.Shape
                IC2 = bt.Clip(o, tkClipOperation.clIntersection)

                If Not IsNothing(IC2) Then
                    LYTOT = IC2.Length

                    If L <= LYTOT Then
                        ' Unlike the forward walk, LX is kept, because the tested vertex ip - 1
                        ' lies at the far end of the edge just added.
                        backward_distance = nearest_dist + LXTOT + L
                        backward_index = ip : backward_x = iX2P : backward_y = iY2P
                        Exit Do
                    End If
                End If
            End If

            Con3035.EditDeleteShape(Con3035.NumShapes - 1)

            If ip = 1 Then Exit Do

        Loop

        ' If both walks fail, the result stays 0 from the start of the function and the stored
        ' pivot is left unchanged.
        If forward_distance = -1 And backward_distance = -1 Then
            Exit Function
        ElseIf forward_distance = -1 Or backward_distance = -1 Then
            If forward_distance = -1 Then
                conn_XX_alternative_indirect_distance = backward_distance
                conn_alt_ind_perim_point = backward_index : conn_alt_ind_distance_perim_X = backward_x : conn_alt_ind_distance_perim_Y = backward_y
            End If
            If backward_distance = -1 Then
                conn_XX_alternative_indirect_distance = forward_distance
                conn_alt_ind_perim_point = forward_index : conn_alt_ind_distance_perim_X = forward_x : conn_alt_ind_distance_perim_Y = forward_y
            End If
        Else
            ' A tie goes to the backward walk. The stored pivot becomes the winning walk's vertex,
            ' which is not nearest_index.
            If forward_distance < backward_distance Then
                conn_XX_alternative_indirect_distance = forward_distance
                conn_alt_ind_perim_point = forward_index : conn_alt_ind_distance_perim_X = forward_x : conn_alt_ind_distance_perim_Y = forward_y
            Else
                conn_XX_alternative_indirect_distance = backward_distance
                conn_alt_ind_perim_point = backward_index : conn_alt_ind_distance_perim_X = backward_x : conn_alt_ind_distance_perim_Y = backward_y
            End If
        End If

    End Function

End Module
