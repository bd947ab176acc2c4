' Tracks and queries per-land-unit recalculation status for indicators. The status is kept as rows
' in the [Data] table with PID -1000: Value holds a status string such as "Recalc" or "Keep", and
' Value ID holds the IID. Every routine opens its own DAO connection to current_fmdb and closes it
' before returning. Most routines split indicators into two groups with IID_Type_data_dictionary:
' tp = 1 selects types other than "S", and any other tp selects "S". Writers mark status rows, and
' readers check them or turn the pending count into a time estimate using saved processing
' history.
Option Strict Off
Option Explicit On

Partial Module modGetDataUser

    ''' <summary>
    ''' Estimates how long pending indicator recalculation will take. It counts pending non-"S"
    ''' status rows and the land units involved, then compares these with up to ten saved history
    ''' slots to get a time per row. That time is multiplied by the pending count. Returns numeric 0
    ''' when nothing is pending, otherwise a display string.
    ''' </summary>
    Function estimation_features_recalculation_time(ByVal doAll As Boolean, ByVal AllLand As Boolean, ByVal LIDList As ListBox) As Object
        'LIDlist only applies to non allLand and info on particular land units
        Dim cmd_text As String
        Dim estimation_time As Object
        Dim nf_count As Object
        Dim IID As Object
        Dim recent_av_features_per_active_indicators As Object
        Dim res As Object
        Dim I As Object
        Dim dbs1 As DAO.Database
        Dim rs1 As DAO.Recordset
        Dim dbe As New DAO.DBEngine


        Dim IID_type As Object
        Dim recent_av_indicator_processing_time_seconds As Object
        Dim recent_av_indicator_processing_calculated As Object
        Dim recent_av_indicator_processing_selected As Object
        Dim av_ind_avail As Object
        Dim av_ind_area As Object
        Dim av_features As Object
        Dim av_features_per_active_indicator As Object
        Dim av_selected_areas_per_active_indicator As Object

        'generate list of all active indicators that need recalculation
        Dim number_active_indicators As Object
        Dim status_row_count As Object
        Dim needs_recalculation_count As Object
        Dim n, list_index, listed_LID As Object
        Dim av_avail_per_ind, av_avail_per_recent_ind, avail_diff_avg_sim, avail_diff As Object
        Dim feature_diff, gtff, feature_scaled, area_diff, gtt, area_diff_scaled, sim_score, avg_feature_diff As Object



        Dim estimation_ind_av, s_estimation_total_time As Object
        Dim estimation_total_time As Object = 0


        dbs1 = dbe.OpenDatabase(current_fmdb)

        ' With doAll False only rows marked "Recalc" are read; with doAll True every status row is
        ' read, but rows marked "Keep" are still left out of the count below.
        If doAll = False Then
            cmd_text = "SELECT * from [Data] where [PID] = -1000 and [Value] = " & Chr(39) & "Recalc" & Chr(39)
        Else
            cmd_text = "SELECT * from [Data] where [PID] = -1000"
        End If
        rs1 = dbs1.OpenRecordset(cmd_text)

        needs_recalculation_count = 0
        If rs1.EOF = False Then
            rs1.MoveLast()
            status_row_count = rs1.RecordCount()
            rs1.MoveFirst()
            'this does avaiable data.
            I = 0
            Do
                I = I + 1
                IID = rs1.Fields("Value ID").Value
                If AllLand = False Then
                    'need to determine if LID is in list here
                    n = 0
                    list_index = -1
                    Do
                        list_index = list_index + 1
                        listed_LID = CInt(CType(LIDList.Items(list_index), clsItemData).ItemData)
                        If listed_LID = rs1.Fields("LID").Value Then
                            n = 1
                            Exit Do
                        End If
                        If list_index = LIDList.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                    If n <> 1 Then
                        GoTo nextI
                    End If
                End If
                IID_type = IID_Type_data_dictionary(IID)
                'number to process here is the same for doAll as not doall
                'things have already been recalculated and are not worth it
                If rs1.Fields("Value").Value <> "Keep" Then
                    If IID_type <> "S" Then
                        needs_recalculation_count = needs_recalculation_count + 1
                    End If
                Else
                    'do not calculate for now
                End If
nextI:
                If I = status_row_count Then
                    Exit Do
                Else
                    rs1.MoveNext()
                End If
            Loop
        End If
        rs1.Close()
        ' The number of land units involved: distinct LIDs that have status rows, or the number of
        ' listed items when AllLand is False.
        If AllLand = True Then
            'this will overestimate lids as long as some data does not have indicators.
            If doAll = False Then
                cmd_text = "SELECT DISTINCT LID from [Data] where [PID] = -1000 and [Value] = " & Chr(39) & "Recalc" & Chr(39)
            Else
                cmd_text = "SELECT DISTINCT LID from [Data] where [PID] = -1000"
            End If
            rs1 = dbs1.OpenRecordset(cmd_text)
            av_selected_areas_per_active_indicator = 0
            If rs1.EOF = False Then
                rs1.MoveLast()
                av_selected_areas_per_active_indicator = rs1.RecordCount()
            End If
            rs1.Close()
        Else
            av_selected_areas_per_active_indicator = LIDList.Items.Count
        End If
        If needs_recalculation_count > 0 Then
            number_active_indicators = number_of_indicators_on()
            number_active_indicators = number_of_indicators_on()
            av_features_per_active_indicator = get_number_active_indicators()
            nf_count = 0
            estimation_time = 0
            n = 0
            av_features = 0
            estimation_ind_av = False
            I = 0
            ' Walks history slots 1 to 10. Slots whose saved time is 0 or less are skipped, and n
            ' counts the usable ones.
            Do
                I = I + 1
                recent_av_indicator_processing_time_seconds = recent_indicator_processing_time_seconds(I) 'These are previously saved once actually calculated
                recent_av_indicator_processing_calculated = recent_indicator_processing_calculated(I) 'These are previously saved once actually calculated
                recent_av_indicator_processing_selected = recent_indicator_processing_selected(I)
                recent_av_features_per_active_indicators = recent_indicator_processing_features(I)
                If recent_av_indicator_processing_time_seconds > 0 Then
                    'these are previous similar indicators
                    n = n + 1 'this counts the number of similar indicators
                    av_features = av_features + recent_av_indicator_processing_calculated
                    ' A slot is a close match when both the active indicator count and the pending
                    ' count lie within 10% of the slot's saved values. Example: 20 active against
                    ' 19 saved (tolerance 1.9) and 100 pending against 95 saved (tolerance 9.5) is
                    ' a match.
                    av_ind_avail = recent_av_indicator_processing_selected * 0.1
                    av_ind_area = recent_av_indicator_processing_calculated * 0.1
                    If (Math.Abs(number_active_indicators - recent_av_indicator_processing_selected) <= av_ind_avail) AndAlso (Math.Abs(needs_recalculation_count - recent_av_indicator_processing_calculated) <= av_ind_area) Then
                        'if this is true then calculate using avg features instead the per indicator avg
                        estimation_time = recent_av_indicator_processing_time_seconds / recent_av_indicator_processing_calculated
                        nf_count = 1
                        estimation_ind_av = True
                        Exit Do
                    Else 'everything else is calculated for single average indicator calc time
                        ' Otherwise the slot gets a similarity score, the mean of three terms that
                        ' each equal 1 for identical figures. The availability term is 1 minus the
                        ' gap between the two indicator counts, each divided by
                        ' av_features_per_active_indicator. It drops below 0 when that gap exceeds
                        ' 1.
                        av_avail_per_ind = recent_av_indicator_processing_selected / av_features_per_active_indicator
                        av_avail_per_recent_ind = number_active_indicators / av_features_per_active_indicator
                        avail_diff_avg_sim = Math.Abs(av_avail_per_ind - av_avail_per_recent_ind)
                        avail_diff = 1 - avail_diff_avg_sim
                        ' Relative gap in pending rows, divided by the larger of the two values.
                        ' Example: 100 pending against 50 saved gives 50/100, so feature_scaled is
                        ' 0.5.
                        feature_diff = Math.Abs(recent_av_indicator_processing_calculated - needs_recalculation_count)
                        If needs_recalculation_count > recent_av_indicator_processing_calculated Then
                            gtff = needs_recalculation_count
                        Else
                            gtff = recent_av_indicator_processing_calculated
                        End If
                        feature_diff = feature_diff / gtff
                        feature_scaled = 1 - feature_diff
                        ' Same scaling for the land-unit count against the slot's saved features
                        ' value: 10 against 5 gives area_diff_scaled 0.5.
                        area_diff = Math.Abs(recent_av_features_per_active_indicators - av_selected_areas_per_active_indicator)
                        If av_selected_areas_per_active_indicator > recent_av_features_per_active_indicators Then
                            gtt = av_selected_areas_per_active_indicator
                        Else
                            gtt = recent_av_features_per_active_indicators
                        End If
                        area_diff = area_diff / gtt
                        area_diff_scaled = 1 - area_diff
                        sim_score = (avail_diff + feature_scaled + area_diff_scaled) / 3
                        ' Adds the slot's time per row, weighted by sim_score, while nf_count sums
                        ' the weights. This makes estimation_time / nf_count below a
                        ' similarity-weighted mean.
                        nf_count = nf_count + sim_score
                        res = recent_av_indicator_processing_time_seconds / recent_av_indicator_processing_calculated
                        res = res * sim_score
                        estimation_time = estimation_time + res
                    End If
                End If
                If I = 10 Then
                    Exit Do
                End If
            Loop
            ' avg_feature_diff is 1 minus the mean weight over the usable slots. A value below
            ' 0.05 means the history agrees closely enough to show an exact time.
            avg_feature_diff = nf_count / n
            avg_feature_diff = 1 - avg_feature_diff
            If estimation_time > 0 Then
                ' Weighted seconds per row times pending rows. Example: a close match at 190 s for
                ' 95 rows gives 2 s per row, so 100 pending rows give 200 seconds.
                estimation_time = (estimation_time / nf_count) * needs_recalculation_count
            Else
                estimation_time = 0
            End If

            ' With no usable history, estimation_time stays 0 and is reported as "Unknown". Exact
            ' minutes and seconds are shown for a close match or when avg_feature_diff is below
            ' 0.05; otherwise a rounded phrase is shown.
            If estimation_time = 0 Then
                s_estimation_total_time = "Unknown"
            Else
                If estimation_ind_av = True Then
                    s_estimation_total_time = ConvertSecondsToMinutesAndSeconds(estimation_time)
                ElseIf avg_feature_diff < 0.05 Then
                    s_estimation_total_time = ConvertSecondsToMinutesAndSeconds(estimation_time)
                ElseIf (estimation_time > 60) And (estimation_time <= 120) Then
                    s_estimation_total_time = "one or two minutes"
                ElseIf (estimation_time > 120) Then
                    s_estimation_total_time = "a few minutes"
                Else
                    s_estimation_total_time = "less than a minute"
                End If
            End If
            ' The result is a string only when something is pending; otherwise the initial numeric
            ' 0 is returned, so callers get either type.
            estimation_total_time = s_estimation_total_time
        End If
        rs1 = Nothing
        dbs1.Close()
        dbs1 = Nothing
        Return estimation_total_time
    End Function
    ''' <summary>
    ''' Writes status into the Value of every status row for this IID across all land units, without
    ''' checking the IID type. The IID is passed as a Long query parameter, and nothing is added
    ''' when no rows exist.
    ''' </summary>
    Sub set_indicator_recalculation_status_spatial_IID(ByVal IID As Object, ByVal status As Object)

        Dim cmd_text As String
        Dim d_feature_count As Object
        Dim revised_no_records As Object
        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim qdf As DAO.QueryDef

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)

        cmd_text = "PARAMETERS pIID Long; SELECT * from [Data] where [PID] = -1000 and [Value ID] = pIID"
        qdf = dbs1.CreateQueryDef("", cmd_text)
        qdf.Parameters("pIID").Value = IID
        rs0 = qdf.OpenRecordset()
        If rs0.EOF = False Then
            rs0.MoveLast()
            revised_no_records = rs0.RecordCount()
            rs0.MoveFirst()
            d_feature_count = 0
            Do
                d_feature_count = d_feature_count + 1
                rs0.Edit()
                rs0.Fields("Value").Value = status
                rs0.Update()
                If d_feature_count = revised_no_records Then
                    Exit Do
                Else
                    rs0.MoveNext()
                End If
            Loop
        End If
        rs0.Close()
        qdf.Close()
        rs0 = Nothing
        dbs1.Close()
        dbs1 = Nothing
    End Sub
    ''' <summary>
    ''' Marks every status row in the chosen group as "Recalc": tp = 1 picks IID types other than
    ''' "S", and any other value picks type "S". Rows in the other group keep their status.
    ''' </summary>
    Sub reset_indicator_save_status(ByVal tp As Object)

        Dim cmd_text As String
        Dim current_tp, IID As Object
        Dim no_records_d, count_d As Object
        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)

        cmd_text = "SELECT * from [Data] where [PID] = -1000"
        rs0 = dbs1.OpenRecordset(cmd_text)
        If rs0.EOF = False Then
            rs0.MoveLast()
            no_records_d = rs0.RecordCount()
            rs0.MoveFirst()
            count_d = 0
            Do
                count_d = count_d + 1
                IID = rs0.Fields("Value ID").Value
                current_tp = IID_Type_data_dictionary(IID)
                If tp = 1 Then
                    If current_tp <> "S" Then
                        rs0.Edit()
                        rs0.Fields("Value").Value = "Recalc"
                        rs0.Update()
                    End If
                Else
                    If current_tp = "S" Then
                        rs0.Edit()
                        rs0.Fields("Value").Value = "Recalc"
                        rs0.Update()
                    End If
                End If

                If count_d = no_records_d Then
                    Exit Do
                Else
                    rs0.MoveNext()
                End If
            Loop
        End If
        rs0.Close()
        rs0 = Nothing
        dbs1.Close()
        dbs1 = Nothing
    End Sub
    ''' <summary>
    ''' Zeroes Value, Scaled, Range1 and Range2 of every [Impact] row whose IID falls in the group
    ''' picked by tp, using the same tp rule as reset_indicator_save_status. [Data] status rows are
    ''' not touched here.
    ''' </summary>
    Sub reset_indicator_data_to_zero(ByVal tp As Object)

        Dim cmd_text As String
        Dim current_tp, IID As Object
        Dim count_d, no_records_d As Object
        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)

        cmd_text = "SELECT * from [Impact]"
        rs0 = dbs1.OpenRecordset(cmd_text)
        If rs0.EOF = False Then
            rs0.MoveLast()
            no_records_d = rs0.RecordCount()
            rs0.MoveFirst()
            count_d = 0
            Do
                count_d = count_d + 1
                IID = rs0.Fields("IID").Value
                current_tp = IID_Type_data_dictionary(IID)
                If tp = 1 Then
                    If current_tp <> "S" Then
                        rs0.Edit()
                        rs0.Fields("Value").Value = 0
                        rs0.Fields("Scaled").Value = 0
                        rs0.Fields("Range1").Value = 0
                        rs0.Fields("Range2").Value = 0
                        rs0.Update()
                    End If
                Else
                    If current_tp = "S" Then
                        rs0.Edit()
                        rs0.Fields("Value").Value = 0
                        rs0.Fields("Scaled").Value = 0
                        rs0.Fields("Range1").Value = 0
                        rs0.Fields("Range2").Value = 0
                        rs0.Update()
                    End If
                End If

                If count_d = no_records_d Then
                    Exit Do
                Else
                    rs0.MoveNext()
                End If
            Loop
        End If
        rs0.Close()
        rs0 = Nothing
        dbs1.Close()
        dbs1 = Nothing
    End Sub
    ''' <summary>
    ''' Adds a status row for the LID/IID pair when none exists, otherwise edits the first match. In
    ''' both cases all key fields are rewritten, with "Save status" as the parameter name, so
    ''' repeated calls add no further rows.
    ''' </summary>
    Sub set_indicator_recalculation_status(ByVal LID As Object, ByVal IID As Object, ByVal status As Object)

        Dim cmd_text As String

        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim qdf As DAO.QueryDef

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)

        'check if existing entry
        cmd_text = "PARAMETERS pLID Long, pIID Long; SELECT * from [Data] where [LID] = pLID and [PID] = -1000 and [Value ID] = pIID"
        qdf = dbs1.CreateQueryDef("", cmd_text)
        qdf.Parameters("pLID").Value = LID
        qdf.Parameters("pIID").Value = IID
        rs0 = qdf.OpenRecordset()
        If rs0.EOF = True Then 'add new record
            rs0.AddNew()
        Else
            rs0.Edit()
        End If
        rs0.Fields("LID").Value = LID
        rs0.Fields("PID").Value = -1000
        rs0.Fields("Parameter name").Value = "Save status"
        rs0.Fields("Value ID").Value = IID
        rs0.Fields("Value").Value = status
        rs0.Update()
        rs0.Close()
        qdf.Close()
        rs0 = Nothing
        dbs1.Close()
        dbs1 = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when the LID/IID pair is marked "Recalc" or has no status row at all, so an
    ''' indicator never saved counts as needing work. Any other status, such as "Keep", gives False.
    ''' </summary>
    Function does_indicator_need_recalculating(ByVal LID As Object, ByVal IID As Object) As Object

        Dim cmd_text As String

        Dim output_bool As Object = False
        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim qdf As DAO.QueryDef

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)
        cmd_text = "PARAMETERS pLID Long, pIID Long; SELECT * from [Data] where [LID] = pLID and [PID] = -1000 and [Value ID] = pIID"
        qdf = dbs1.CreateQueryDef("", cmd_text)
        qdf.Parameters("pLID").Value = LID
        qdf.Parameters("pIID").Value = IID
        rs0 = qdf.OpenRecordset()
        If rs0.EOF = False Then
            If rs0.Fields("Value").Value = "Recalc" Then
                output_bool = True
            End If
        Else
            output_bool = True
        End If
        rs0.Close()
        qdf.Close()
        rs0 = Nothing

        dbs1.Close()
        dbs1 = Nothing
        Return output_bool
    End Function
    ''' <summary>
    ''' Returns True at the first "Recalc" row whose IID type is in the group chosen by tp (1 for
    ''' non-"S", otherwise "S"). Returns False when no such row is found or no rows are marked.
    ''' </summary>
    Function do_any_features_need_recalculating(ByVal tp As Object) As Object

        Dim cmd_text As String
        Dim IID, current_tp, no_records_d, count_d As Object
        Dim output_bool As Object = False

        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)
        cmd_text = "SELECT * from [Data] where [PID] = -1000 and [Value] = " & Chr(39) & "Recalc" & Chr(39)
        rs0 = dbs1.OpenRecordset(cmd_text)
        If rs0.EOF = False Then
            rs0.MoveLast()
            no_records_d = rs0.RecordCount()
            rs0.MoveFirst()
            count_d = 0
            Do
                count_d = count_d + 1
                IID = rs0.Fields("Value ID").Value
                current_tp = IID_Type_data_dictionary(IID)
                If tp = 1 Then
                    If current_tp <> "S" Then
                        output_bool = True
                        Exit Do
                    End If
                Else
                    If current_tp = "S" Then
                        output_bool = True
                        Exit Do
                    End If
                End If


                If count_d = no_records_d Then
                    Exit Do
                Else
                    rs0.MoveNext()
                End If
            Loop
        End If
        rs0.Close()
        rs0 = Nothing

        dbs1.Close()
        dbs1 = Nothing
        Return output_bool
    End Function
    ''' <summary>
    ''' Returns 1 when the LID has a row with the given status in the group chosen by tp, else 0.
    ''' The query already limits rows to that status, so the later Value checks hold for every row
    ''' returned.
    ''' </summary>
    Function get_LID_save_status(ByVal LID As Object, ByVal tp As Object, ByVal status As Object) As Object

        Dim cmd_text As String
        Dim IID As Object
        Dim current_tp, no_records_d, count_d As Object
        Dim output As Object = 0
        Dim mbool As Object
        Dim dbs1 As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim qdf As DAO.QueryDef

        Dim rs0 As DAO.Recordset

        dbs1 = dbe.OpenDatabase(current_fmdb)
        cmd_text = "PARAMETERS pLID Long, pStatus Text; SELECT * from [Data] where [LID] = pLID and [PID] = -1000 and [Value] = pStatus"
        qdf = dbs1.CreateQueryDef("", cmd_text)
        qdf.Parameters("pLID").Value = LID
        qdf.Parameters("pStatus").Value = status
        rs0 = qdf.OpenRecordset()
        If rs0.EOF = False Then
            rs0.MoveLast()
            no_records_d = rs0.RecordCount()
            rs0.MoveFirst()
            count_d = 0
            Do
                count_d = count_d + 1
                IID = rs0.Fields("Value ID").Value
                current_tp = IID_Type_data_dictionary(IID)
                If tp = 1 Then
                    If current_tp <> "S" Then
                        If rs0.Fields("Value").Value = status Then
                            output = 1
                            Exit Do
                        End If
                    End If
                Else
                    ' For tp other than 1, "S" rows are considered only when current_project is
                    ' not empty; otherwise they are passed over and output stays as it was.
                    If current_tp = "S" Then
                        If Not (current_project = "") Then
                            mbool = is_LID_in_any_map_layers(LID)
                            If mbool = False Then
                                output = 0
                            Else
                                If rs0.Fields("Value").Value = status Then
                                    output = 1
                                    Exit Do
                                End If

                            End If
                        End If
                    Else
                        ' Rows outside type "S" also count when tp is not 1, but only if the LID
                        ' is in some map layer. A miss sets output to 0, and the loop moves on to
                        ' the next row.
                        mbool = is_LID_in_any_map_layers(LID)
                        If mbool = False Then
                            output = 0
                        Else
                            If rs0.Fields("Value").Value = status Then
                                output = 1
                                Exit Do
                            End If

                        End If
                    End If
                End If


                If count_d = no_records_d Then
                    Exit Do
                Else
                    rs0.MoveNext()
                End If
            Loop
        End If
        rs0.Close()
        qdf.Close()
        rs0 = Nothing

        dbs1.Close()
        dbs1 = Nothing
        Return output
    End Function

End Module
