Option Strict Off
Imports System.Math
Imports MapWinGIS
Imports System.Windows
Imports System
Imports System.Data.OleDb
Imports System.Reflection
Imports Ionic.Zip
Partial Module modGISMetrics
    Private IDP_path As New System.Collections.Generic.List(Of Integer)
    Public Sub conn_07_IDP(ByVal sf As MapWinGIS.Shapefile, ByVal cs As Integer, ByVal ps As Integer, _
                           ByVal ts As Integer, ByVal IID As Integer, ByVal IndirectGrid As DataGridView)

        'Go from the target shape to each source that is close enough and see if the source is reached
        'this one doesn't allow for shapes which are "open" a few shapes away in both directions.. for which it would have to rotate.. just a straight line from the one point.. so only ones which said "yes" to the intial list of shapes/tols to check

        IDP_counter = IDP_counter + 1
        ' Nothing in this sub resets the counter, so the limit of 1000 counts every call since it
        ' was last zeroed, across all branches of the search.
        If IDP_counter > 1000 Then
            If IDP_cancel = False Then
            End If
            IDP_cancel = True
            Exit Sub
        End If

        Dim ShpCurr As Object
        ShpCurr = sf.Shape(cs)
        IDP_path.Add(cs)

        Dim count As Object
        count = 0 '# of connections
        Dim firstrow As Object = -1

        Dim i As Object = -1
        Do
            i = i + 1

            Dim LID_val As Object = sf.CellValue(0, i)
            ' A value of 0 in field 0 means the shape has no feature, so it is skipped.
            If LID_val = 0 Then GoTo nxti

            Dim feature_ID As Object = Land_Feature_data_dictionary(LID_val) 'feature ID
            Dim is_included As Object
            is_included = conn_14_is_feature_included_based_on_HSI(sf, i, IID)
            If is_included = False Then
                GoTo nxti
            End If

            ' Shapes already on the route to cs are excluded, so a route does not come back to a
            ' shape seen earlier on it.
            If i <> cs And i <> ps And Not IDP_path.Contains(CInt(i)) Then '1) dont go over the one you came from and dont go back to source point 

                '2) distance under max
                Dim ShpOther As Object
                ShpOther = sf.Shape(i)

                Dim ds As Object
                ds = ShpCurr.Distance(ShpOther)

                ' The limit is inclusive, so a distance equal to the tolerance still counts as a
                ' connection.
                If ds <= US_ConnDirectConTol Then 'IDP straight line, otherwise it needs to be crank function which isnt set up yet

                    count = count + 1

                    ' The row is added before the recursive call, so rows are in depth-first
                    ' order: each hop is followed by the rows found beyond it.
                    ' conn_09_rationalise_routes depends on this order.
                    IndirectGrid.Rows.Add()

                    Dim currentrow As Object
                    currentrow = IndirectGrid.Rows.Count - 1
                    If firstrow = -1 Then firstrow = currentrow

                    IndirectGrid.Rows(currentrow).Cells("Source shape").Value = cs 'the startidng point always ends up as the source
                    IndirectGrid.Rows(currentrow).Cells("Destiny shape").Value = i 'the i point is the destiny
                    IndirectGrid.Rows(currentrow).Cells("Source name").Value = sf.CellValue(1, cs)
                    IndirectGrid.Rows(currentrow).Cells("Destiny name").Value = sf.CellValue(1, i)

                    ' Reaching the target ends this branch only. The loop goes on to check the
                    ' other neighbours of cs.
                    If i = ts Then 'target reached along this route
                        IndirectGrid.Rows(currentrow).Cells("Target reached").Value = "Yes"
                        conn_IndirectTargetReached = True
                    Else 'dig one level further..

                        conn_07_IDP(sf, i, cs, ts, IID, IndirectGrid)

                    End If

                    ' This writes the running count to the first row this call added for
                    ' source cs. It is rewritten on every match, so after the last neighbour it
                    ' holds the final count. The other rows for that source keep an empty cell.
                    Dim k As Object
                    k = firstrow - 1
                    Do
                        k = k + 1
                        ' The row added above is always present, so k stays within the grid.
                        If IndirectGrid.Rows(k).Cells("Source shape").Value = cs Then
                            IndirectGrid.Rows(k).Cells("Source connections").Value = count 'the number of connections listed under the source
                            Exit Do
                        End If
                        If k = IndirectGrid.Rows.Count - 1 Then Exit Do
                    Loop
                End If
            End If
nxti:
        Loop While i <> sf.NumShapes - 1
        IDP_path.RemoveAt(IDP_path.Count - 1)

        ' If this call added no rows, the last row is the one the caller added to reach cs, so
        ' that hop is marked as leading nowhere. A row already marked Yes keeps its mark.
        If IndirectGrid.Rows.Count > 0 Then
            If IndirectGrid.Rows(IndirectGrid.Rows.Count - 1).Cells("Target reached").Value <> "Yes" Then IndirectGrid.Rows(IndirectGrid.Rows.Count - 1).Cells("Target reached").Value = "Dead end"
        End If

    End Sub
    Private Sub conn_08_AddRoute(ByVal rep As String, ByVal IndirectStrings As DataGridView)

        'Adds 1-2-3-4-5 routes to the tbl route list if it doesnt already exist

        If IndirectStrings.Rows.Count > 0 Then

            Dim i As Object
            i = -1
            Do
                i += 1
                ' Exact string match, so a route is stored only once.
                If IndirectStrings.Rows(i).Cells("Route").Value = rep Then Exit Sub 'exists already

                If i = IndirectStrings.Rows.Count - 1 Then Exit Do
            Loop

        End If

        'else..
        IndirectStrings.Rows.Add()

        Dim additem As Object
        additem = IndirectStrings.Rows.Count - 1

        IndirectStrings.Rows(additem).Cells("Route").Value = rep

    End Sub
    Public Sub conn_09_rationalise_routes(ByVal loopstop As Integer, ByVal rstart As Integer, ByVal currentroute As String, _
                                          ByVal IndirectGrid As DataGridView, ByVal IndirectStrings As DataGridView)

        'doesn't change the IndirectGrid.

        Dim rep As Object
        rep = currentroute

        If IndirectGrid.Rows.Count = 0 Then Exit Sub

        ' When rstart is the last row, only that row's outcome is appended.
        If rstart = IndirectGrid.Rows.Count - 1 Then

            If CStr(IndirectGrid.Rows(rstart).Cells("Target reached").Value) = "Yes" Then
                If rep <> "" Then rep = rep & "-"
                rep = rep & IndirectGrid.Rows(rstart).Cells("Destiny shape").Value
                Call conn_08_AddRoute(rep, IndirectStrings)
                Exit Sub
            ElseIf CStr(IndirectGrid.Rows(rstart).Cells("Target reached").Value) = "Dead end" Then
                If rep <> "" Then rep = rep & "-"
                rep = rep & IndirectGrid.Rows(rstart).Cells("Destiny shape").Value
                If rep <> "" Then rep = rep & "-"
                rep = rep & "Dead end"
                Call conn_08_AddRoute(rep, IndirectStrings)
                Exit Sub
            End If

        End If

        Dim i As Object 'now dig deeper
        i = rstart
        Do
            i += 1

            Dim count As Object 'number of repeats
            ' Only the first row for each source holds a count. The other rows are empty, so they
            ' take the single-path branch.
            count = IndirectGrid.Rows(i).Cells("Source connections").Value
            Dim tmp As Object
            tmp = rep

            If count > 1 Then 'need to loop through this connection in a special way

                Dim w As Object
                w = 0
                Do
                    rep = tmp
                    w = w + 1 'sub-routes counter

                    'rstart needs to be advanced by # of repeats
                    Dim q As Object
                    q = 0 '# repeats
                    Dim ii As Object
                    ii = i - 1
                    Do
                        ii = ii + 1
                        ' Finds the w-th row with this row's source shape, counting from this row,
                        ' so a shape reached again by another branch uses its own rows, and moves
                        ' rstart there.
                        ' Each pass then follows one branch. For example, with count 3, w = 2
                        ' picks the second such row.
                        If IndirectGrid.Rows(ii).Cells("Source shape").Value = IndirectGrid.Rows(i).Cells("Source shape").Value Then
                            q = q + 1
                        End If
                        If q = w Then
                            rstart = ii
                            Exit Do
                        End If
                        If ii = IndirectGrid.Rows.Count - 1 Then Exit Do 'should never happen
                    Loop

                    If rep <> "" Then rep = rep & "-"
                    rep = rep & IndirectGrid.Rows(rstart).Cells("Source shape").Value

                    If CStr(IndirectGrid.Rows(rstart).Cells("Target reached").Value) = "Yes" Then
                        If rep <> "" Then rep = rep & "-"
                        rep = rep & IndirectGrid.Rows(rstart).Cells("Destiny shape").Value
                        Call conn_08_AddRoute(rep, IndirectStrings)
                        If q = count Then
                            Exit Sub
                        Else
                            rep = tmp 'start new loop
                        End If
                    End If
                    If CStr(IndirectGrid.Rows(rstart).Cells("Target reached").Value) = "Dead end" Then
                        If rep <> "" Then rep = rep & "-"
                        rep = rep & IndirectGrid.Rows(rstart).Cells("Destiny shape").Value
                        If rep <> "" Then rep = rep & "-"
                        rep = rep & "Dead end"
                        Call conn_08_AddRoute(rep, IndirectStrings)
                        If q = count Then Exit Sub
                        rep = Replace(rep, "-Dead end", "")
                        rep = tmp
                    End If

                    ' Continues the route from the branch row just chosen.
                    Call conn_09_rationalise_routes(loopstop, rstart, rep, IndirectGrid, IndirectStrings)
                    If w = count Then Exit Do

                Loop

            Else 'no repeats.. straight loop along

                Dim g As Object
                g = InStr("-" & rep & "-", "-" & IndirectGrid.Rows(i).Cells("Source shape").Value & "-")
                If g = 0 Then
                    If rep <> "" Then rep = rep & "-"
                    rep = rep & IndirectGrid.Rows(i).Cells("Source shape").Value
                End If
                If CStr(IndirectGrid.Rows(i).Cells("Target reached").Value) = "Yes" Then
                    If rep <> "" Then rep = rep & "-"
                    rep = rep & IndirectGrid.Rows(i).Cells("Destiny shape").Value
                    Exit Do
                ElseIf CStr(IndirectGrid.Rows(i).Cells("Target reached").Value) = "Dead end" Then
                    If rep <> "" Then rep = rep & "-"
                    rep = rep & IndirectGrid.Rows(i).Cells("Destiny shape").Value
                    If rep <> "" Then rep = rep & "-"
                    rep = rep & "Dead end"
                    Exit Do
                End If

            End If

            ' loopstop is the last row index to scan.
            If i = loopstop Then Exit Do

        Loop

        Call conn_08_AddRoute(rep, IndirectStrings)

    End Sub
    Private Function conn_10_draw_indirect_lines_hub(ByVal sf As MapWinGIS.Shapefile, _
        ByVal Con3035 As MapWinGIS.Shapefile, ByVal RouteGrid As DataGridView, ByVal IndirectStrings As DataGridView, _
        ByVal RouteGridRev As DataGridView, ByVal AxMap1 As AxMapWinGIS.AxMap)

        conn_10_draw_indirect_lines_hub = 0

        RouteGrid.Rows.Clear()
        RouteGrid.Columns.Clear()
        RouteGrid.Columns.Add("R", "R")

        If IndirectStrings.Rows.Count = 0 Then Exit Function

        Dim i As Object
        Dim rep As Object
        Dim dead_end_pos As Object
        Dim dash As Object
        Dim subs As Object
        Dim tmp As Object
        Dim t1 As Object
        Dim t2 As Object
        i = -1
        Do
            i = i + 1
            ' The grid is cleared for each route, so it holds one route at a time.
            RouteGrid.Rows.Clear()

            rep = IndirectStrings.Rows(i).Cells("Route").Value

            ' Dead-end routes are skipped, so they get no distance.
            dead_end_pos = InStr(rep, "Dead end")
            If dead_end_pos <> 0 Then GoTo nxti
L0:
            dash = InStr(rep, "-")
            ' InStr is 1-based and Substring is 0-based. For "3-7-12", dash = 2, so subs = "3" and
            ' tmp = "7-12".
            subs = rep.substring(0, dash - 1)
            tmp = rep.substring(dash)

            Dim currentrow As Object

            Dim route_shape As Object
            route_shape = CInt(subs)
            RouteGrid.Rows.Add()
            currentrow = RouteGrid.Rows.Count - 1
            RouteGrid.Rows(currentrow).Cells("R").Value = route_shape

            rep = tmp
            dash = InStr(rep, "-")
            If dash <> 0 Then GoTo L0
            ' This adds the last shape, the one after the final dash.
            If tmp <> "Dead end" Then
                RouteGrid.Rows.Add()
                currentrow = RouteGrid.Rows.Count - 1
                RouteGrid.Rows(currentrow).Cells("R").Value = CInt(tmp)
            End If

            conn_12_reverse_route(RouteGrid, RouteGridRev)

            t1 = conn_11_draw_indirect_lines(sf, Con3035, RouteGrid, AxMap1)
            t2 = conn_11_draw_indirect_lines(sf, Con3035, RouteGridRev, AxMap1)
            ' Distance keeps the shorter of the two directions. On a tie, t2 is stored.
            If t1 < t2 Then
                IndirectStrings.Rows(i).Cells("Distance").Value = t1
            Else
                IndirectStrings.Rows(i).Cells("Distance").Value = t2
            End If

nxti:
            If i = IndirectStrings.Rows.Count - 1 Then Exit Do
        Loop

    End Function
End Module
