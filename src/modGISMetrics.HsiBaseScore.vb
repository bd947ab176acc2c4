Imports MapWinGIS

Partial Module modGISMetrics

#Region "SM Calculations"

    ''' <summary>
    ''' Returns zero unless every 'E' link finds enough qualifying habitats. The first pass writes
    ''' the grid's HSI area columns, which the scoring pass then reads.
    ''' </summary>
    Private Function SM_calc_HSI_base_score_NEW(ByVal LID As Integer, ByVal IID As Integer, ByVal sf As MapWinGIS.Shapefile, ByVal sindex As Integer, ByVal CalcDataGrid As DataGridView)
        Dim Ihab, cell_HSI, tR, t_SID, c_IID, min_Area As Object
        Dim score As Object = 0
        Dim sql As String

        'We are going to have to iterate through the base grid for this IID 
        'We should return a single value as the layer score
        'NOTE - There are a few ways in which this calc can be done
        'Barriers may also need to interrupt the process

        Dim dbe As New DAO.DBEngine
        Dim db As DAO.Database = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")                 'FEAST data
        Try

        'we need to check for the number of habs in the conditional matrix which also need to be within the area of interest

        'count number of potenial habitats in the conditional
        sql = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID & " and [Setting] = 'E'"
        Dim rs As DAO.Recordset = db.OpenRecordset(sql)
        ' DAO reports an exact RecordCount only after MoveLast. With no matching rows MoveLast
        ' raises an error, so every IID needs at least one 'E' link.
        rs.MoveLast()
        Dim n_hab = rs.RecordCount
        rs.MoveFirst()

        Dim n_hab_required As Object = 0
        Dim cp As Object = 0
        ' Exits on the counter rather than EOF; n_hab_required is the total number of habitats that all 'E'
        ' links require.
        Do
            cp = cp + 1
            n_hab_required = n_hab_required + rs.Fields("Number habs required").Value

            If cp = n_hab Then
                Exit Do
            End If

            rs.MoveNext()
        Loop

        rs.Close()

        'First we test that this is possible - ie that we have the required number of habitats to meet the 
        'conditional for the proposed indicator. If not, we return a score of zero.
        sql = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        ' This count covers links of every setting and drives both later loops, while only 'E'
        ' links add to n_hab_found.
        rs = db.OpenRecordset(sql)
        rs.MoveLast()
        n_hab = rs.RecordCount
        rs.MoveFirst()

        Dim n_hab_available As Object = 0
        Dim own_area As Object = 0
        ' Min Area must be in m2, since it is compared with this value.
        Dim t_Area As Object = get_land_size(LID, -4)       'in m2
        Dim p As Object = 0
        Dim hsi_met As New Dictionary(Of String, Boolean)

        Do
            p = p + 1

            'get cond iid indicator details
            c_IID = rs.Fields("Linked IID").Value
            Dim c_Ind As Object = get_indicator_details(c_IID, 5)
            min_Area = rs.Fields("Min Area").Value
            Dim cond_prop As Object = rs.Fields("Target proportion").Value
            Dim nhab_req As Object = rs.Fields("Number habs required").Value

            Dim d_dist As Object
            Dim id_dist As Object

            ' A missing distance falls back to the global maximum for that connection type.
            If Not IsDBNull(rs.Fields("Direct distance").Value) Then
                d_dist = rs.Fields("Direct distance").Value
            Else
                d_dist = conn_maxDirectDistance
            End If

            If Not IsDBNull(rs.Fields("Indirect distance").Value) Then
                id_dist = rs.Fields("Indirect distance").Value
            Else
                id_dist = conn_maxIndirectDistance
            End If

            Dim t_Area_CondMet As Object = 0
            Dim n_hab_found As Object = 0

            'Find suitable HSI areas which meet the conditional in terms of distance and patch size
            If CalcDataGrid.Rows.Count > 0 Then
                tR = -1
                Do
                    tR = tR + 1
                    If CalcDataGrid.Rows(tR).Cells("SID1").Value <> sindex And CalcDataGrid.Rows(tR).Cells("SID2").Value <> sindex Then GoTo SkipRecord
                    t_SID = ""
                    ' Each row joins two cells; the prefix selects the columns of the other cell.
                    ' When both IDs equal sindex, "SID1_" wins.
                    If CalcDataGrid.Rows(tR).Cells("SID1").Value = sindex Then t_SID = "SID2_"
                    If CalcDataGrid.Rows(tR).Cells("SID2").Value = sindex Then t_SID = "SID1_"

                    If t_SID = "" Then GoTo SkipRecord  'for debugging only

                    If SM_must_be_connected = True Then

                        ' In connected mode a row is direct when Distance is within
                        ' US_ConnDirectConTol. Otherwise it counts only through the indirect path
                        ' within id_dist. The Barrier column is not read in this mode.
                        If CalcDataGrid.Rows(tR).Cells("Distance").Value <= US_ConnDirectConTol Then

                            If CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value >= conn_set_calc_HSI_threshold Then           'ok this SID is suitable
                                If CalcDataGrid.Rows(tR).Cells(t_SID & "Area").Value >= min_Area Then               'it meets the min area criterion
                                    If rs.Fields("Setting").Value = "E" Then
                                        n_hab_found = n_hab_found + 1
                                    End If
                                    ' Records the neighbour's intersect area for the scoring pass;
                                    ' this happens for links of any setting.
                                    CalcDataGrid.Rows(tR).Cells(t_SID & "HSI area").Value = CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value
                                    hsi_met(p & "_" & tR) = True
                                End If
                            End If

                        ElseIf CalcDataGrid.Rows(tR).Cells("Indirect").Value = "Y" Then

                            If CDbl(CalcDataGrid.Rows(tR).Cells("Indirect distance").Value) <= id_dist Then           'within range of distance        

                                If CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value >= conn_set_calc_HSI_threshold Then           'ok this SID is suitable

                                    If CalcDataGrid.Rows(tR).Cells(t_SID & "Area").Value >= min_Area Then               'it meets the min area criterion

                                        If rs.Fields("Setting").Value = "E" Then
                                            n_hab_found = n_hab_found + 1
                                        End If

                                        CalcDataGrid.Rows(tR).Cells(t_SID & "HSI area").Value = CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value
                                        hsi_met(p & "_" & tR) = True
                                    End If
                                End If
                            End If
                        End If

                    Else        'must not be connected
                        If CalcDataGrid.Rows(tR).Cells("Distance").Value <= d_dist Then           'within range of distance      

                            ' A Barrier value of 1 excludes the neighbour in unconnected mode.
                            If CalcDataGrid.Rows(tR).Cells("Barrier").Value <> 1 Then

                                If CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value >= conn_set_calc_HSI_threshold Then           'ok this SID is suitable

                                    If CalcDataGrid.Rows(tR).Cells(t_SID & "Area").Value >= min_Area Then               'it meets the min area criterion

                                        If rs.Fields("Setting").Value = "E" Then
                                            n_hab_found = n_hab_found + 1
                                        End If

                                        CalcDataGrid.Rows(tR).Cells(t_SID & "HSI area").Value = CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value
                                        hsi_met(p & "_" & tR) = True

                                    End If

                                End If
                            End If

                        End If

                    End If

SkipRecord:

                    If tR = CalcDataGrid.Rows.Count - 1 Then Exit Do

                Loop
            End If

            'If we have enough hhabitats then calc the score for this layer
            Ihab = get_field_index_from_name(sf, c_Ind)
            cell_HSI = sf.CellValue(Ihab, sindex)

            ' own_area ends up holding the land area in m2, not a count. Later it serves as
            ' the cell's own area share and is also added to the proportion total.
            t_Area_CondMet = t_Area

            ' The cell itself counts as one habitat when its own suitability meets the threshold
            ' and the land area meets the minimum.
            If cell_HSI >= conn_set_calc_HSI_threshold Then
                If t_Area_CondMet >= min_Area Then
                    If rs.Fields("Setting").Value = "E" Then
                        n_hab_found = n_hab_found + 1
                    End If
                    own_area = t_Area_CondMet
                End If
            End If

            ' Each satisfied link adds its own requirement, not the number found, so the sum
            ' reaches n_hab_required only when every 'E' link is met. Example: requirements 2 and 1 give
            ' n_hab_required 3; finding 5 and 0 gives 2, and the score is zero.
            If n_hab_found > nhab_req - 1 Then              'in case we need to satisfy more than 1
                n_hab_available = n_hab_available + nhab_req
            End If

            If p = n_hab Then
                Exit Do
            End If

            rs.MoveNext()

        Loop

        'Total Active AOI area, calculate conditional and restrict analysis to cell
        Dim layers_w_scores As New Dictionary(Of Integer, Double)
        Dim Max_Cell_total As Object = 0

        If n_hab_available = n_hab_required Then             'All the required habitats are met

            'run the analysis here
            Dim Cell_total As Object = 0
            Dim Cell_total_cellS As Object = 0
            Dim Cell_total_max As Object = 0
            Dim hsi_dist_Total As Object = 0

            If CalcDataGrid.Rows.Count > 0 Then
                tR = -1
                Do
                    tR = tR + 1

                    t_SID = ""
                    If CalcDataGrid.Rows(tR).Cells("SID1").Value = sindex Then t_SID = "SID2_"
                    If CalcDataGrid.Rows(tR).Cells("SID2").Value = sindex Then t_SID = "SID1_"

                    If t_SID = "" Then GoTo SkipRecord2  'for debugging only

                    hsi_dist_Total = hsi_dist_Total + CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value

SkipRecord2:

                    If tR = CalcDataGrid.Rows.Count - 1 Then Exit Do

                Loop

            End If

            ' This is added whether or not the grid has rows.
            hsi_dist_Total = hsi_dist_Total + own_area  'This is the area of the CELL RASTER

            rs.MoveFirst()

            Dim tp As Object = 0
            Do
                tp = tp + 1
                Dim t_cell_sum As Object = 0
                Dim t_score_perHab As Object = 0             'area * suitability

                Dim t_hsi_dist_Total As Object = 0
                Dim t_cell_sum_bestCell As Object = 0         'used for index 3 calc
                c_IID = rs.Fields("Linked IID").Value           'this is the connecting iid
                min_Area = rs.Fields("Min Area").Value
                Dim c_Ind As Object = get_indicator_details(c_IID, 5)       'this is the layer to look up to get the score
                ' Target proportion is entered as a percentage.
                Dim cond_target = rs.Fields("Target proportion").Value / 100       'proportion of the total area as input by the user
                Dim c_maxdd As Object

                ' A zero or missing distance falls back to the global maximum, which also keeps
                ' the distance division from hitting zero. The first pass instead takes a zero
                ' Direct distance literally.
                If Not IsDBNull(rs.Fields("Direct distance").Value) Then
                    If rs.Fields("Direct distance").Value <> 0 Then
                        c_maxdd = rs.Fields("Direct distance").Value
                    Else
                        c_maxdd = conn_maxDirectDistance
                    End If
                Else
                    c_maxdd = conn_maxDirectDistance
                End If

                'for index 2, 3 need to find maximum cell value
                If CalcDataGrid.Rows.Count > 0 Then
                    tR = -1
                    Do
                        tR = tR + 1

                        If CalcDataGrid.Rows(tR).Cells("SID1").Value <> sindex And CalcDataGrid.Rows(tR).Cells("SID2").Value <> sindex Then GoTo SkipRecord3
                        t_SID = ""
                        If CalcDataGrid.Rows(tR).Cells("SID1").Value = sindex Then
                            t_SID = "SID2_"
                            ' Max_Cell_total keeps the value from the last matching row of the
                            ' last link; it is then multiplied by the number of links to give the
                            ' type 2 denominator.
                            Max_Cell_total = CalcDataGrid.Rows(tR).Cells("SID1_Max_Area").Value
                        End If
                        If CalcDataGrid.Rows(tR).Cells("SID2").Value = sindex Then
                            t_SID = "SID1_"
                            Max_Cell_total = CalcDataGrid.Rows(tR).Cells("SID2_Max_Area").Value
                        End If

                        If t_SID = "" Then GoTo SkipRecord3  'for debugging only

                        'ok we have a suitable cell of a suitable habitat

                        If CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value >= conn_set_calc_HSI_threshold Then              'This is the HSI score
                            Dim cell_score = CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value
                            ' HSI area is written in the first pass only for neighbours that
                            ' passed the distance, barrier and size tests; the score is that area
                            ' times suitability.
                            If hsi_met.ContainsKey(tp & "_" & tR) Then
                                cell_score = CalcDataGrid.Rows(tR).Cells(t_SID & "HSI area").Value
                            Else
                                cell_score = 0
                            End If
                            ' The full intersect area counts toward this habitat's proportion even
                            ' when the neighbour is then dropped as out of range.
                            t_hsi_dist_Total = t_hsi_dist_Total + CalcDataGrid.Rows(tR).Cells(t_SID & "Intersect_Area").Value
                            cell_score = cell_score * CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value

                            ' This holds the neighbour's suitability value, so
                            ' t_score_perHab and the best-cell value are weighted suitabilities,
                            ' not areas.
                            Dim cell_suitability = CalcDataGrid.Rows(tR).Cells(t_SID & c_Ind).Value
                            Dim cdistance = CalcDataGrid.Rows(tR).Cells("Distance").Value

                            Dim d_trans As Object
                            If conn_set_calc_HSI_trans = True Then
                                ' HSI trans is stored as a percentage.
                                d_trans = CalcDataGrid.Rows(tR).Cells("HSI trans").Value / 100
                            Else
                                d_trans = 1
                            End If

                            'Ok now we need to apply the transform, if it exists. We also possibly have to apply the indirect connection score
                            Dim acct_indirect As Object = False
                            If conn_set_calc_account_for_indirect_connections = True Then
                                If CalcDataGrid.Rows(tR).Cells("Indirect").Value = "Y" Then acct_indirect = True
                            Else
                                acct_indirect = False
                            End If

                            'Apply the distance transform and indirect coefficient for the proportion of edge per habitat
                            If cdistance <= c_maxdd Then

                                Dim prev_edge As Object = 1 - cdistance / c_maxdd
                                Dim non_prev_edge As Object = 1 - prev_edge
                                Dim addScore As Object

                                ' With indirect accounting the remaining share is split by
                                ' conn_set_indirect_conn_coeff. With a coefficient of 0.5, the
                                ' example above adds 0.05 plus 0.125, for a weight of 0.925.
                                If acct_indirect = True Then
                                    addScore = (non_prev_edge * (1 - conn_set_indirect_conn_coeff) * d_trans)
                                    Dim indirectScore = (non_prev_edge * conn_set_indirect_conn_coeff)
                                    prev_edge = prev_edge + addScore + indirectScore
                                Else
                                    addScore = (non_prev_edge * d_trans)
                                    prev_edge = prev_edge + addScore
                                End If

                                cell_score = cell_score * prev_edge
                                cell_suitability = cell_suitability * prev_edge

                                If cell_suitability > t_cell_sum_bestCell Then t_cell_sum_bestCell = cell_suitability             'best cell for each habitat that we will sum up
                            Else
                                'not within max dis
                                cell_score = cell_score * 0
                                cell_suitability = cell_suitability * 0
                            End If

                            t_cell_sum = t_cell_sum + cell_score
                            t_score_perHab = t_score_perHab + cell_suitability

                        End If

SkipRecord3:

                        If tR = CalcDataGrid.Rows.Count - 1 Then Exit Do

                    Loop
                End If

                Ihab = get_field_index_from_name(sf, c_Ind)
                cell_HSI = sf.CellValue(Ihab, sindex)

                If cell_HSI >= conn_set_calc_HSI_threshold Then
                    If own_area >= min_Area Then
                        t_cell_sum = t_cell_sum + (own_area * cell_HSI)
                        t_hsi_dist_Total = t_hsi_dist_Total + own_area
                        t_score_perHab = t_score_perHab + cell_HSI
                        If cell_HSI > t_cell_sum_bestCell Then t_cell_sum_bestCell = cell_HSI
                    End If
                End If

                ' Share of the total area held by this habitat, compared with its target. Example:
                ' 300 of 1000 is 0.3; against a 40% target the stored deviation is 0.1. A zero
                ' total gives a non-finite result.
                Dim total_area_score = t_hsi_dist_Total / hsi_dist_Total
                ' Linked IIDs must be unique within one IID; a repeat makes Dictionary.Add throw.
                layers_w_scores.Add(c_IID, Math.Abs(total_area_score - cond_target))

                Cell_total = Cell_total + t_cell_sum
                Cell_total_cellS = Cell_total_cellS + t_score_perHab
                Cell_total_max = Cell_total_max + t_cell_sum_bestCell

                If tp = n_hab Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop

            ' The number of links here counts every setting, not just 'E'.
            Max_Cell_total = Max_Cell_total * n_hab

            If conn_set_calc_use_target_prop = True Then

                'Ok here we have to adjust the scores from the above according to their proximity to the target proportion score
                'First we find out which is closest to the target 
                'NOTE - this is not as simples as it seems - as we have to find the score for each layer and then adjust the whole index
                'according to the differene between the score and the target proportion score
                rs.MoveFirst()

                Dim total_lprops As Object = 0
                tp = 0
                Do
                    tp = tp + 1

                    'Ok what is the proprtional score for this habitat
                    c_IID = rs.Fields("Linked IID").Value           'this is the connecting iid
                    total_lprops = total_lprops + layers_w_scores(c_IID)

                    If tp = n_hab Then
                        Exit Do
                    End If

                    rs.MoveNext()
                Loop

                ' Mean deviation turned into a factor. Example: deviations 0.1 and 0.3 average
                ' 0.2, so all three totals are scaled by 0.8.
                Dim conprop As Object = total_lprops / n_hab
                conprop = 1 - conprop

                Cell_total = Cell_total * conprop
                Cell_total_cellS = Cell_total_cellS * conprop
                Cell_total_max = Cell_total_max * conprop

            End If

            ' Type 1 is the raw weighted total and type 2 a percentage of Max_Cell_total. Type 3
            ' is the sum of each habitat's best weighted suitability. Any other value gives that
            ' sum per required habitat as a percentage.
            If US_SHSI_Index_Calc_Type = 1 Then
                score = Cell_total
            ElseIf US_SHSI_Index_Calc_Type = 2 Then
                score = (Cell_total / Max_Cell_total) * 100
            ElseIf US_SHSI_Index_Calc_Type = 3 Then
                score = Cell_total_max
            Else
                score = (Cell_total_max / n_hab_required) * 100
            End If

        Else
            'Not all required habitats met - score zero
            score = 0
        End If

        rs.Close()
        rs = Nothing

        Finally
        'finally
        db.Close()
        db = Nothing
        End Try

        Return score

    End Function

#End Region

End Module
