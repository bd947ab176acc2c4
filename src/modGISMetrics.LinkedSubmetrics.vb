' Computes connectivity route lengths and prepares linked sub-metric data for a map layer. Route
' drawing walks shape indices held in a grid column "R". It draws geodesic line legs between each
' consecutive pair of shapes and sums their lengths, and a companion routine writes that grid in
' reverse order. Sub-metric support reads the links for a metric IID from the spatial-metrics
' database. setup_dindex stores the layer field indices of the linked sub-metrics in module state,
' which the HSI test reads, so it must run first. The link check confirms those fields exist, and
' can add them and fill them with impact values from the frame database.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports Microsoft.VisualBasic
Imports System
Imports System.IO


Partial Module modGISMetrics

    '***************************************************************************************************************
    '   Connectivity Metrics
    '***************************************************************************************************************

    Function conn_11_draw_indirect_lines(ByVal sf As MapWinGIS.Shapefile, ByVal Con3035 As MapWinGIS.Shapefile, _
                                         ByVal dgv As System.Windows.Forms.DataGridView, ByVal AxMap1 As AxMapWinGIS.AxMap) As Object

        Dim Shape_A, Shape_B As MapWinGIS.Shape
        Dim Shape_C, SC1, SC2, Dist1X, Dist2X, Dist3X, Dist1Y, Dist2Y, Dist3Y, Dist1, Dist2, Dist3, xo, yo, DistFlag, MP As Object
        Dim index, total_dist As Object

        ' index starts at -1 so the first pass raises it to 0, the first grid row.
        index = -1
        total_dist = 0

        ' DistFlag is set True here and again on each pass, so the first leg is drawn on every
        ' iteration.
        DistFlag = True

        Do

            index = index + 1

            ' Each pass takes a consecutive pair of rows, and the R cells are shape indices into
            ' sf, so the grid needs at least two rows.
            SC1 = dgv.Rows(index).Cells("R").Value
            SC2 = dgv.Rows(index + 1).Cells("R").Value

            Shape_A = sf.Shape(SC1)
            Dim sCenX = Shape_A.Centroid.x
            Dim sCenY = Shape_A.Centroid.y
            Shape_B = sf.Shape(SC2)

            ' SC1 is reused here: it now holds the ClosestPoints result, whose first point is the
            ' default end of the first leg.
            SC1 = Shape_A.ClosestPoints(Shape_B)

            Dist1X = SC1.point(0).x
            Dist1Y = SC1.point(0).y

            xo = Dist1X
            yo = Dist1Y

            MP = Shape_B.ClosestPoints(Shape_A)

            Dist2X = MP.point(0).x
            Dist2Y = MP.point(0).y

            ' The first leg runs from A's centroid to whichever of the two closest points is
            ' nearer to that centroid, and xo, yo record where it ends.
            If DistFlag = True Then

                Dist1 = AxMap1.GeodesicDistance(sCenX, sCenY, Dist1X, Dist1Y)
                Dist2 = AxMap1.GeodesicDistance(sCenX, sCenY, Dist2X, Dist2Y)

                If Dist1 < Dist2 Then
                    DrawLine(sCenX, sCenY, Dist1X, Dist1Y, Con3035, AxMap1)
                    Dist3 = AxMap1.GeodesicDistance(sCenX, sCenY, Dist1X, Dist1Y)
                    xo = Dist1X
                    yo = Dist1Y
                Else
                    DrawLine(sCenX, sCenY, Dist2X, Dist2Y, Con3035, AxMap1)
                    Dist3 = AxMap1.GeodesicDistance(sCenX, sCenY, Dist2X, Dist2Y)
                    xo = Dist2X
                    yo = Dist2Y
                End If

                'count distance
                total_dist = total_dist + Dist3

            End If


            ' The second leg's target defaults to B's centroid. It stays there when there is no
            ' look-ahead shape, or when no candidate is a strict minimum, because the three tests
            ' below use strict less-than.
            Dim sCenX2 = Shape_B.Centroid.x
            Dim sCenY2 = Shape_B.Centroid.y

            DistFlag = True


            ' The look-ahead runs only when a row index+2 exists; for example, with 3 rows Count-3
            ' is 0, so only the pass with index 0 sees a third shape.
            If index <= (dgv.Rows.Count - 3) Then
                SC1 = dgv.Rows(index + 2).Cells("R").Value
                Shape_C = sf.Shape(SC1)

                MP = Shape_B.ClosestPoints(Shape_C)
                Dist2X = MP.point(0).x
                Dist2Y = MP.point(0).y

                SC1 = Shape_C.ClosestPoints(Shape_B)

                Dist3X = SC1.point(0).x
                Dist3Y = SC1.point(0).y

                ' All three distances are measured from the end of the first leg, to B's centroid,
                ' B's closest point toward C, and C's closest point toward B.
                Dist1 = AxMap1.GeodesicDistance(xo, yo, sCenX2, sCenY2)
                Dist2 = AxMap1.GeodesicDistance(xo, yo, Dist2X, Dist2Y)
                Dist3 = AxMap1.GeodesicDistance(xo, yo, Dist3X, Dist3Y)

                'go to the shortest distance
                If Dist1 < Dist2 And Dist1 < Dist3 Then
                    sCenX2 = Shape_B.Centroid.x
                    sCenY2 = Shape_B.Centroid.y
                End If

                If Dist2 < Dist1 And Dist2 < Dist3 Then
                    sCenX2 = Dist2X
                    sCenY2 = Dist2Y
                End If


                If Dist3 < Dist1 And Dist3 < Dist2 Then
                    sCenX2 = Dist3X
                    sCenY2 = Dist3Y
                End If

            End If

            ' The second leg is drawn and added for every pair, and the next pass starts again
            ' from the next shape's centroid, not from this leg's end.
            DrawLine(xo, yo, sCenX2, sCenY2, Con3035, AxMap1)
            Dist3 = AxMap1.GeodesicDistance(xo, yo, sCenX2, sCenY2)
            total_dist = total_dist + Dist3

            ' The loop exits after the pass whose pair ends at the last row; for example, with 3
            ' rows the passes with index 0 and 1 run.
            If index >= (dgv.Rows.Count - 2) Then
                Exit Do
            End If

        Loop


        ' The sum holds both legs of every pair, in the units returned by GeodesicDistance.
        Return total_dist

    End Function
    ''' <summary>
    ''' Copies the R column of RouteGrid into RouteGridRev in reverse order; for example, 3 source
    ''' rows are read as rows 2, 1, then 0.
    ''' </summary>
    Public Sub conn_12_reverse_route(ByVal RouteGrid As System.Windows.Forms.DataGridView, ByVal RouteGridRev As System.Windows.Forms.DataGridView)

        RouteGridRev.Rows.Clear()
        RouteGridRev.Columns.Add("R", "R")
        ' index2 starts at the row count and is decremented before use, so the first read is the
        ' last row and the loop ends after row 0.
        Dim index2 As Object = RouteGrid.Rows.Count

        Do

            index2 -= 1
            RouteGridRev.Rows.Add()
            Dim c As Object = RouteGridRev.Rows.Count - 1
            RouteGridRev.Rows(c).Cells("R").Value = RouteGrid.Rows(index2).Cells("R").Value

            If index2 = 0 Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Returns True when any linked sub-metric field of shape sindex holds a value at or above
    ''' conn_set_calc_HSI_threshold. It reads conn_DataIndex and conn_dataCount, so setup_dindex
    ''' must already have run for the metric.
    ''' </summary>
    Function conn_14_is_feature_included_based_on_HSI(ByVal sf As MapWinGIS.Shapefile, ByVal sindex As Integer, ByVal IID As Integer) As Object

        Dim value As Object
        Dim b As Object = 0

        Dim Included_based_on_HSI = False

        Do

            ' b is incremented before use because the index arrays are filled from slot 1, and the
            ' scan stops at the first qualifying value.
            b = b + 1
            value = sf.CellValue(conn_DataIndex(b), sindex)
            If value >= conn_set_calc_HSI_threshold Then
                Included_based_on_HSI = True
                Exit Do
            End If
            'If we are at the last item with no value > HSI threshold then introduction was not included based on HSI
            If b = conn_dataCount Then
                Exit Do
            End If

        Loop

        Return Included_based_on_HSI
    End Function

    ''' <summary>
    ''' Reads the links for IID and stores the layer field index and name of each linked sub-metric
    ''' in slots 1..Cnt of the module arrays used by the HSI test.
    ''' </summary>
    Public Sub setup_dindex(ByVal IID As Integer, ByVal sf As MapWinGIS.Shapefile)

        Dim iarray() As Integer
        Dim sarray() As String
        Dim field_index

        Dim sqlStr As String
        Dim db_path As String
        Dim fmdb As DAO.Database
        Dim fmrs As DAO.Recordset

        'Spatial Metric Data Links
        db_path = modMain.efadb
        Dim DBE_SM As DAO.DBEngine = New DAO.DBEngine
        fmdb = DBE_SM.OpenDatabase(db_path, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sqlStr = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        fmrs = fmdb.OpenRecordset(sqlStr)
        ' MoveLast comes before reading RecordCount because DAO counts only the records already
        ' visited.
        fmrs.MoveLast()
        Dim Cnt As Object = fmrs.RecordCount
        fmrs.MoveFirst()

        ' ReDim (Cnt) gives Cnt+1 slots; slot 0 stays unused so that each position matches the
        ' 1-based counter q.
        ReDim iarray(Cnt)
        ReDim sarray(Cnt)

        Dim q As Object = 0
        Dim linked_IID As Object

        Do

            q = q + 1
            linked_IID = fmrs.Fields("Linked IID").Value
            Dim ind = get_indicator_details(linked_IID, 5)

            field_index = get_field_index_from_name(sf, ind)

            iarray(q) = field_index
            sarray(q) = ind

            'if this is the last record then exit
            If q = Cnt Then
                Exit Do
            End If
            fmrs.MoveNext()

        Loop

        fmrs.Close()
        fmrs = Nothing
        fmdb.Close()
        fmdb = Nothing

        ' The module state is replaced only after the recordset and database are closed, and
        ' conn_dataCount bounds the scan in the HSI test.
        conn_DataIndex = iarray
        conn_DBFNames = sarray
        conn_dataCount = Cnt

    End Sub
    'Function to determine if conectivity metric has sub metrics
    'present as data sets within the DBF
    Public Function SM_does_DBF_contain_linked_metrics(ByVal IID As Integer, ByVal sf As MapWinGIS.Shapefile, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal propmt_to_add_submetrics As Boolean, ByVal writer As System.IO.StreamWriter) As Object

        Dim sqlStr As String
        Dim db_path As String
        Dim fmdb As DAO.Database
        Dim fmrs As DAO.Recordset
        Dim x, b, index, linked_IID, spatial_metric_name As Object
        Dim result As Object = False

        'Spatial Metric Data Links
        db_path = modMain.efadb
        Dim DBE_SM As DAO.DBEngine = New DAO.DBEngine
        fmdb = DBE_SM.OpenDatabase(db_path, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sqlStr = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        fmrs = fmdb.OpenRecordset(sqlStr)


        ' When IID has no links, the function returns False without prompting.
        If fmrs.EOF = True Then
            GoTo exit_and_false
        End If

        fmrs.MoveLast()
        Dim Cnt As Object = fmrs.RecordCount
        fmrs.MoveFirst()

        index = 0
        Do

            index = index + 1
            linked_IID = fmrs.Fields("Linked IID").Value

            spatial_metric_name = get_indicator_details(linked_IID, 5)

            b = get_field_index_from_name(sf, spatial_metric_name)

            ' A result of -1 from the field lookup marks a sub-metric that is not in the layer's
            ' table, and the first such field decides the outcome.
            If b = -1 Then

                If propmt_to_add_submetrics = True Then
                    x = MsgBox("The data required for this spatial metric are not in the map layer. Would you like to add them?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Missing data in map layer")
                Else
                    ' Without a prompt, Cancel is assumed. An HTML list of every linked metric
                    ' is written, with a link formed from IID plus ".add".
                    x = MsgBoxResult.Cancel
                    writer.WriteLine("<p>Please add the required sub-metrics to the map to calculate this spatial metric.</p>")
                    writer.WriteLine("<ul>")
                    ' The list text comes from indicator detail 1, while the field lookup above
                    ' uses detail 5.
                    fmrs.MoveFirst()
                    index = 0
                    Do

                        index = index + 1
                        linked_IID = fmrs.Fields("Linked IID").Value
                        writer.WriteLine("<li>" & get_indicator_details(linked_IID, 1) & "</li>")
                        If index = Cnt Then
                            Exit Do
                        End If
                        fmrs.MoveNext()

                    Loop
                    writer.WriteLine("</ul>")
                    writer.WriteLine("<p><a href=""" & IID & ".add"">Click here to add these metrics to the map.</a></p>")

                End If


                ' Yes jumps to Add_FIELD, which falls through to next_part, so the result becomes
                ' True; No or Cancel go straight to cleanup with the result still False.
                If x = MsgBoxResult.Cancel Or x = MsgBoxResult.No Then
                    GoTo exit_and_false
                Else
                    'Add Field To DBF Routine
                    GoTo Add_FIELD
                End If

            End If

            'if this is the last record then exit
            If index = Cnt Then
                Exit Do
            End If
            fmrs.MoveNext()

        Loop

        ' This point is reached only when every linked field exists, so the result is True and
        ' nothing is added.
        GoTo next_part

Add_FIELD:

        add_submetrics(IID, sf, AxMap1)

next_part:

        result = True

' Every path, including the early False exit, ends here, so both DAO objects are closed.
exit_and_false:

        fmrs.Close()
        fmrs = Nothing
        fmdb.Close()
        fmdb = Nothing

        SM_does_DBF_contain_linked_metrics = result

    End Function
    ''' <summary>
    ''' For each linked sub-metric of IID, creates the field if it is missing and then loads impact
    ''' values into it. The value load runs for every link, whether or not the field already
    ''' existed.
    ''' </summary>
    Public Sub add_submetrics(ByVal IID As Integer, ByVal sf As MapWinGIS.Shapefile, ByVal AxMap1 As AxMapWinGIS.AxMap)

        Dim sqlStr As String
        Dim db_path As String
        Dim fmdb As DAO.Database
        Dim fmrs As DAO.Recordset
        Dim linked_IID, spatial_metric_name, b, index, cnt As Object
        'Spatial Metric Data Links
        db_path = modMain.efadb
        Dim DBE_SM As DAO.DBEngine = New DAO.DBEngine
        fmdb = DBE_SM.OpenDatabase(db_path, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sqlStr = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        fmrs = fmdb.OpenRecordset(sqlStr)
        fmrs.MoveLast()
        cnt = fmrs.RecordCount
        fmrs.MoveFirst()

        index = 0
        Do

            index = index + 1
            linked_IID = fmrs.Fields("Linked IID").Value

            spatial_metric_name = get_indicator_details(linked_IID, 5)

            b = get_field_index_from_name(sf, spatial_metric_name)

            If b = -1 Then
                'Add Field To DBF Routine
                Add_Field_to_DBF(spatial_metric_name, 2, current_layer, AxMap1)
            End If

            'Add Impact Data to sub-metric map layer.
            add_impact_data_to_map_layer_NEW(linked_IID, sf)
            'If this is the last record then exit
            If index = cnt Then
                Exit Do
            End If
            fmrs.MoveNext()

        Loop

        fmrs.Close()
        fmrs = Nothing
        fmdb.Close()
        fmdb = Nothing

    End Sub

    Public Sub add_impact_data_to_map_layer_NEW(ByVal IID As Integer, ByVal sf As MapWinGIS.Shapefile)
        'Impact data is stored in their own data format.
        'This function obtains the data from the stored format
        'int he FMDB database and writes it to the sub-metric field
        'in the map layer.

        Dim current_Shapefile As Object = sf.Filename

        Dim index, cnt, sname, imp_value, id As Object
        'connect to Frame File and get Data
        Dim sqlStr As String
        Dim db_path As String
        Dim fmdb As DAO.Database
        Dim fmrs As DAO.Recordset

        'Frame Metrics Table, stores all of the subportions in the table
        db_path = current_fmdb
        Dim DBE_fm As DAO.DBEngine = New DAO.DBEngine
        ' The frame database is opened without a connect string, unlike the spatial-metrics
        ' database.
        fmdb = DBE_fm.OpenDatabase(db_path, False, False)
        sqlStr = "SELECT * from [Impact] where [IID] = " & IID
        fmrs = fmdb.OpenRecordset(sqlStr)

        'Works out how many matching layernames there are in the database
        If fmrs.EOF = False Then


            fmrs.MoveLast()
            cnt = fmrs.RecordCount
            fmrs.MoveFirst()

            index = 0
            Do

                index = index + 1

                ' Each Impact row's LID and Value go to add_impact_data_to_map_layer together with
                ' the field name and the shapefile's file name, one call per row.
                id = fmrs.Fields("LID").Value
                ' The name lookup repeats on every row but always uses the same IID, so it yields
                ' the same field name each time.
                sname = get_indicator_details(IID, 5)
                imp_value = fmrs.Fields("Value").Value

                add_impact_data_to_map_layer(id, sname, imp_value, current_Shapefile)

                If index = cnt Then
                    Exit Do
                End If
                fmrs.MoveNext()


            Loop

        End If

        ' Cleanup runs whether or not any Impact rows matched.
        fmrs.Close()
        fmrs = Nothing
        fmdb.Close()
        fmdb = Nothing

    End Sub

End Module
