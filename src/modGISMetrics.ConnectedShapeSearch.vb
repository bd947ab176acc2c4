' Fills a grid row with one shape's field values, selects groups of shapes that touch within a
' tolerance, and measures an indirect distance between two shapes on a reprojected connections
' layer. The three recursive routines share one pattern. Each scans every shape other than cs, and
' any unselected shape that passes its filter and lies within US_ConnDirectConTol of cs is
' selected and then scanned from in turn. The selection flags are both the result and the visited
' marks, so a shape already selected before the first call is never reached through.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports System.Windows.Forms
Imports AxMapWinGIS
Imports Microsoft.VisualBasic.FileIO

Partial Module modGISMetrics


    ''' <summary>
    ''' Copies conn_dataCount fields, from position 1 of conn_DBFNames and conn_DataIndex, into row
    ''' rc. For example, prefix "S1_" and field "AREA" write column "S1_AREA".
    ''' </summary>
    Private Sub SM_add_Feature_value_To_CalcGrid_NEW(ByVal sf As Shapefile, _
                                             ByVal sindex As Integer, _
                                             ByVal dgv As DataGridView, _
                                             ByVal rc As Integer, _
                                             ByVal SIDprefix As String)

        Dim fldindex As Object
        Dim fldname As Object
        Dim i As Object
        i = 0
        Do
            i = i + 1

            fldname = conn_DBFNames(i)
            fldindex = conn_DataIndex(i)

            ' The column must already exist under the combined name, while the value is read by
            ' field index rather than by name.
            dgv.Rows(rc).Cells.Item(SIDprefix & fldname).Value = sf.CellValue(fldindex, sindex)

            If i = conn_dataCount Then
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Depth-first fill over shapes that have a nonzero first field and that
    ''' conn_14_is_feature_included_based_on_HSI accepts for IID.
    ''' </summary>
    Public Sub conn_XX_select_shapes_connected_recursive(ByVal sf As Shapefile, _
                                                     ByVal cs As Integer, _
                                                          ByVal IID As Integer)
        Dim sshape As Object
        Dim dist, fsid As Object
        Dim eshape, iValue, is_included As Object
        sshape = sf.Shape(cs)

        is_included = 0
        Dim i As Object
        i = -1
        Do
            i = i + 1

            iValue = sf.CellValue(0, i)
            ' A shape whose first field is 0 is never selected here, so it also breaks a chain.
            If iValue = 0 Then GoTo skip
            fsid = Land_Feature_data_dictionary(iValue)

            is_included = conn_14_is_feature_included_based_on_HSI(sf, i, IID)
            If is_included = False Then GoTo skip

            If i <> cs Then

                eshape = sf.Shape(i)

                dist = sshape.Distance(eshape)
                If sf.ShapeSelected(i) = False Then
                    If dist <= US_ConnDirectConTol Then
                        sf.ShapeSelected(i) = True
                        ' If A touches B and B touches C while A is far from C, a call on A
                        ' selects B and the nested call on B selects C.
                        conn_XX_select_shapes_connected_recursive(sf, i, IID)
                    End If
                End If

            End If
skip:
            ' The test sits at the bottom of the loop, so indexes 0 through NumShapes - 1 are
            ' visited.
            If i = sf.NumShapes - 1 Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Same fill, but a neighbour qualifies only when its value in field findex equals fval,
    ''' compared late-bound because Option Strict is off.
    ''' </summary>
    Public Sub merge_XX_select_shapes_connected_recursive(ByVal sf As Shapefile, _
                                                     ByVal cs As Integer, _
                                                     ByVal findex As Integer, _
                                                     ByVal fval As String)
        Dim sshape As Object
        Dim dist, field_val As Object
        Dim eshape As Object
        sshape = sf.Shape(cs)

        Dim i As Object
        i = -1
        Do
            i = i + 1

            If i <> cs Then

                eshape = sf.Shape(i)

                field_val = sf.CellValue(findex, i)
                If field_val <> fval Then GoTo skip

                dist = sshape.Distance(eshape)
                If sf.ShapeSelected(i) = False Then
                    If dist <= US_ConnDirectConTol Then
                        sf.ShapeSelected(i) = True
                        merge_XX_select_shapes_connected_recursive(sf, i, findex, fval)
                    End If
                End If

            End If
skip:
            If i = sf.NumShapes - 1 Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Same fill, using each shape's entry in conn_Merge_DataVal_data_dictionary instead of a field
    ''' read.
    ''' </summary>
    Public Sub merge_XX_select_shapes_connected_recursive_data_dictionary(ByVal sf As Shapefile, _
                                                     ByVal cs As Integer, _
                                                    ByVal fval As String)
        Dim sshape As Object
        Dim dist, data_val As Object
        Dim eshape As Object
        Dim reply As Object

        ' A value of 2 marks a confirmed halt, and every later call returns at once. Frames
        ' already running still finish their loops and select their direct neighbours.
        If conn_STOP = 2 Then Exit Sub

        If conn_STOP > 0 Then
            reply = MsgBox("You have pressed the stop processing button. This will halt the current calculation. Do you want to proceed?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Stop processing")
            ' No clears the stop request and the walk goes on.
            If reply = MsgBoxResult.Yes Then
                conn_STOP = 2
                Exit Sub
            Else
                conn_STOP = 0
            End If
        End If

        sshape = sf.Shape(cs)

        Dim i As Object
        i = -1
        Do
            i = i + 1

            If i <> cs Then

                eshape = sf.Shape(i)

                data_val = conn_Merge_DataVal_data_dictionary(i)
                If data_val <> fval Then GoTo skip

                dist = sshape.Distance(eshape)
                If sf.ShapeSelected(i) = False Then
                    If dist <= US_ConnDirectConTol Then
                        sf.ShapeSelected(i) = True
                        merge_XX_select_shapes_connected_recursive_data_dictionary(sf, i, fval)
                    End If
                End If

            End If
skip:
            If i = sf.NumShapes - 1 Then Exit Do
        Loop

    End Sub

    ''' <summary>
    ''' Returns only the end-to-start result (mode 2), with the perimeter globals reset to 0 before
    ''' the mode 1 call runs.
    ''' </summary>
    Public Function conn_XX_alternative_indirect_distance_hub(ByVal sfmerged As Shapefile, _
                                                ByVal sf3035features As Shapefile, _
                                                ByVal AxMap1 As AxMap, _
                                                ByVal s_start As Integer, _
                                                ByVal s_end As Integer, _
                                                ByVal showlines As Boolean) As Object

        Dim ind_distance As Object
        Dim ind_sfi, sfi_3035 As Object
        Dim Shape3035 As Shapefile
        ind_distance = 0
        conn_alt_ind_distance_perim_X = 0
        conn_alt_ind_distance_perim_Y = 0

        ' The layer is built in 3857 and reprojected to 3035 for measuring, and the 3857 copy is
        ' removed. The 3035 layer is removed before returning.
        ind_sfi = conn_03_Create_Connections_Shapefile(False, AxMap1)
        sfi_3035 = reproject_3857_to_3035(ind_sfi, "3035 Connections", True, AxMap1)
        AxMap1.RemoveLayer(ind_sfi)
        Shape3035 = AxMap1.Shapefile(sfi_3035)

        Dim dist As Object
        dist = conn_XX_alternative_indirect_distance(sfmerged, Shape3035, sf3035features, AxMap1, s_start, s_end, 1)

        Dim dist2 As Object
        dist2 = conn_XX_alternative_indirect_distance(sfmerged, Shape3035, sf3035features, AxMap1, s_end, s_start, 2)
        If showlines = True Then
            If dist2 > 0 Then
                ' When lines are shown, the 3035 layer is reprojected back to 3857, and that new
                ' layer stays on the map.
                ind_sfi = reproject_3035_to_3857(sfi_3035, "3857 Connections", True, AxMap1)
            End If
        End If
        ind_distance = dist2

        AxMap1.RemoveLayer(sfi_3035)

        conn_XX_alternative_indirect_distance_hub = ind_distance

    End Function

End Module
