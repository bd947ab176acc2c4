Partial Module modGISMetrics

    Function conn_XX_draw_perimeter_lines(ByVal sfmerged As MapWinGIS.Shapefile, ByVal Con3035 As MapWinGIS.Shapefile, ByVal sf3035features As MapWinGIS.Shapefile, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal s_start As Integer, ByVal s_end As Integer)
        conn_XX_draw_perimeter_lines = 0

        Dim dist_test_line As Object, dist_saved As Object

        Dim line_XP_dist_desired As Object
        Dim line_dist As Object
        Dim pt_A_len1 As Object, pt_B_len2 As Object

        Dim line_dist_min As Object

        Dim dist_temp As Object
        Dim iii As Object, ii As Object

        Dim X_dt_1 As Object, Y_dt_1 As Object
        Dim X_pS1 As Object, Y_pS1 As Object

        Dim X_ip_line_temp As MapWinGIS.Shape

        'inline feature to test
        Dim shpTemp As Object
        shpTemp = sf3035features.Shape(s_start)
        Dim X_start, Y_start

        X_start = shpTemp.Centroid.x
        Y_start = shpTemp.Centroid.y

        'test feature
        Dim shpTemp2 As Object
        shpTemp2 = sf3035features.Shape(s_end)

        Dim X_end, Y_end
        X_end = shpTemp2.Centroid.x
        Y_end = shpTemp2.Centroid.y

        'has to be stupidly simple for perimeter length

        'need extra step to fix the no-intersects and
        ' the errors of intrusion and bad error drawing

        Dim pt_line_ip_a As Object, pt_line_ip_b As Object

        'the baseline body to shorten
        Dim pp0 As Object = sfmerged.Shape(0) 'we only have 1!

        'the length should be direct using this initial segment
        line_XP_dist_desired = AxMap1.GeodesicDistance(X_start, Y_start, X_end, Y_end)
        DrawLine(X_start, Y_start, X_end, Y_end, Con3035, AxMap1)
        Dim p_test As MapWinGIS.Shape

        ' Con3035 must be empty on entry, because the direct line just drawn is read back as shape
        ' 0.
        p_test = Con3035.Shape(0)


        If p_test.Intersects(pp0) Then
            Dim shp_tempClip As MapWinGIS.Shape
            shp_tempClip = p_test.Clip(pp0, MapWinGIS.tkClipOperation.clIntersection)
            If Not IsNothing(shp_tempClip) Then
                dist_test_line = shp_tempClip.Length 'way easier
                ' An exact match means the whole direct line lies inside the merged area, so its
                ' length is returned and the outline search is skipped.
                If p_test.Length = dist_test_line Then

                    conn_XX_draw_perimeter_lines = line_XP_dist_desired
                    Exit Function 'simpler
                End If
            End If
        End If


        'we shouldn't practically need to condense it back but maybe useful for more general scenarios
        Con3035.EditDeleteShape(Con3035.NumShapes - 1)

        line_dist_min = -1
        dist_saved = 0

        'get all the midpoints
        'run through the line based on the perimeter of the feature and break it into segments of nodes - O(n)?
        iii = -1
        Do
            iii = iii + 1

            X_dt_1 = pp0.Point(iii).x
            Y_dt_1 = pp0.Point(iii).y


            'At this point, the distance of the test to the outside point of the pp0 plus the 'on-line-distance' equals the prospect that started it all
            pt_A_len1 = AxMap1.GeodesicDistance(X_start, Y_start, X_dt_1, Y_dt_1)
            DrawLine(X_start, Y_start, X_dt_1, Y_dt_1, Con3035, AxMap1)

            ' This sum restarts at zero for each start vertex and runs from that vertex up to
            ' point ii. For example, A=3, outline so far=5 and B=4 give line_dist=12.
            dist_temp = 0
            ii = iii - 1
            Do
                ii = ii + 1

                X_pS1 = pp0.Point(ii).x
                Y_pS1 = pp0.Point(ii).y

                pt_B_len2 = AxMap1.GeodesicDistance(X_pS1, Y_pS1, X_end, Y_end)

                DrawLine(X_pS1, Y_pS1, X_end, Y_end, Con3035, AxMap1)


                'For this we really just need the final line  segment to be clipped. But this is just slow method of peek a boo
                'the other segments should already determine if we can even just use that value

                'check if the Con3035 has atleast passed one side of the pp0 line
                p_test = Con3035.Shape(Con3035.NumShapes - 1)

                If p_test.Intersects(pp0) Then

                    X_ip_line_temp = p_test.Clip(pp0, MapWinGIS.tkClipOperation.clIntersection)

                    If Not IsNothing(X_ip_line_temp) Then


                        dist_test_line = X_ip_line_temp.Length  '= length above needs to be less than test_line

                        ' A candidate counts only when the clipped part of the end line is at
                        ' least as long as the direct distance.
                        If line_XP_dist_desired <= dist_test_line Then
                            'need to form the distance line then
                            ' (take the length of the longest line as id est "etc..."? 
                            line_dist = pt_A_len1 + dist_temp + pt_B_len2
                            ' -1 marks that no candidate has been found yet, so the first one is
                            ' taken as it is.
                            If line_dist_min = -1 Then
                                line_dist_min = line_dist
                            ElseIf line_dist < line_dist_min Then
                                line_dist_min = line_dist
                            End If
                        Else
                            'do nothing -- the test failed!
                            'already have established that the test final point doesn't 
                            'fall on the body - the above clip finds the overlap with the end separator
                        End If

                    End If
                End If
                ' The end line is removed whether or not it passed. The start lines and outline
                ' segments stay drawn on the map.
                Con3035.EditDeleteShape(Con3035.NumShapes - 1) 'lets delete the last feature then -- simplicity always wins out

                ' The exit below stops ii at numPoints-2, so ii+1 stays a valid index. The outline
                ' needs at least two points.
                pt_line_ip_a = pp0.Point(ii + 1).x
                pt_line_ip_b = pp0.Point(ii + 1).y
                DrawLine(X_pS1, Y_pS1, pt_line_ip_a, pt_line_ip_b, Con3035, AxMap1)
                Dim dist_line_ip_test As Object
                dist_line_ip_test = AxMap1.GeodesicDistance(X_pS1, Y_pS1, pt_line_ip_a, pt_line_ip_b)

                dist_temp = dist_temp + dist_line_ip_test

                'now we have another point and it gets tricky but manageable
                'that point is just not included in the output

                If ii = pp0.numPoints - 2 Then
                    Exit Do
                End If


            Loop

            If iii = pp0.numPoints - 2 Then
                'condition for exiting iii?
                Exit Do
            End If

        Loop

        ' Still -1 means no candidate passed, and the function keeps its default return of 0.
        If line_dist_min = -1 Then
            MsgBox("path not found")
        Else
            conn_XX_draw_perimeter_lines = line_dist_min
        End If

    End Function

End Module
