' Computes impact inputs for a land feature: a weighted factor score built from per-parameter
' class scores, a stored impact value for an indicator, and a keep-or-saved status for an
' indicator group. Score, weight and indicator-group link tables are read from the efadb database,
' while per-LID Data and Impact rows live in current_fmdb. Every procedure opens its own DAO
' connections and closes them before returning. Writing an impact value also sets the indicator's
' recalculation status to "Saved", which the status lookups below then read back from the Data
' table.
Imports DAO
Partial Module modImpact
    '************************************************************************************************
    '* This module contains functions and subroutines for the Calculation of Impact score           *
    '*                                                                                              *
    '************************************************************************************************
    Public Function get_RF_factor_value(ByVal LID, ByVal FID, ByVal IID, ByVal FactorID, ByVal BestCaseDir, ByVal BestorWorst, ByVal baseline, ByVal bPID, ByVal bCID, ByVal MultiSelectOption)
        ' Returns 0 when the I08 table has no rows for the FID, IID and factor, and that row's
        ' Score when there is exactly one. Otherwise it loops over the I07 parameter rows and adds
        ' up class score times proportion weight for each parameter.
        Dim MeasureSQL As String
        Dim PFMsql As String
        Dim accessdb, fmdb As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rst As Recordset
        Dim RFvalue, RFvalue2 As Object
        get_RF_factor_value = 0
        RFvalue = 0

        ' The score and weight tables come from efadb and the per-LID Data rows come from
        ' current_fmdb; both connections stay open until the end of the function.
        accessdb = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        fmdb = dbEngine.OpenDatabase(current_fmdb)

        MeasureSQL = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & FID & _
           " and [IID] = " & IID & _
           " and [Factor ID] = " & FactorID
        rst = accessdb.OpenRecordset(MeasureSQL)
        If rst.EOF Then
            rst.Close()
        Else
            Dim WeightedScoreSum As Object
            Dim PID, PropWeight, ScoreMax, vPID, vCID, ScoreMin As Object
            Dim i, RFCount, ParamCount As Object
            Dim RFscore As Object
            Dim RFscoreSum, RFscoreMax, RFscoreMin, RFscoreCount, ICM_Rcount As Object
            Dim MultiSelectAllowed As Object
            Dim Factor_ICM_Sql As String
            Dim ScoreSql As String
            Dim rst5 As Recordset
            Dim rst4 As Recordset
            Dim bok As Boolean
            ' DAO only counts the records it has visited, so MoveLast is needed before RecordCount
            ' gives the full total; MoveFirst then returns to the start.
            rst.MoveLast()
            RFCount = rst.RecordCount
            rst.MoveFirst()
            ' With a single scoring row the Score is used unweighted, and no Data rows for the LID
            ' are read.
            If RFCount = 1 Then
                RFvalue = rst.Fields("Score").Value
                rst.Close()
            Else
                rst.Close()
                PFMsql = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = " & FID & _
                   " and [IID] = " & IID & _
                   " and [Factor ID] = " & FactorID
                rst4 = accessdb.OpenRecordset(PFMsql)
                If rst4.EOF Then
                    rst4.Close()
                Else
                    ' ParamCount ends the label loop at the exit test; the EOF check above ensures
                    ' at least one parameter row exists.
                    rst4.MoveLast()
                    ParamCount = rst4.RecordCount
                    rst4.MoveFirst()

                    WeightedScoreSum = 0
                    i = 0
Check_Next_Parameter:
                    i = i + 1
                    ' Reset for each parameter, so a parameter that has no I08 row adds 0 to the
                    ' sum.
                    RFvalue2 = 0
                    PID = rst4.Fields("PID").Value
                    PropWeight = get_Parameter_Proportion_ALL(FID, IID, FactorID, PID)
                    bok = False
                    ' Cleared for each parameter so the previous parameter's vPID and vCID do not
                    ' carry over.
                    vPID = Nothing
                    vCID = Nothing
                    ScoreSql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & FID & _
                       " and [IID] = " & IID & _
                       " and [Factor ID] = " & FactorID & _
                       " and [PID] = " & PID
                    rst = accessdb.OpenRecordset(ScoreSql)

                    If rst.EOF Then
                        rst.Close()
                    Else
                        rst.MoveFirst()
                        ' Only the first I08 row for this PID is read. bok is True only when vPID
                        ' is not null and get_parameter_valueID returns a value; bok, vPID and
                        ' vCID are passed to every score lookup for this parameter.
                        If IsDBNull(rst.Fields("vPID").Value) Then
                            bok = False
                        Else
                            bok = True
                            vPID = rst.Fields("vPID").Value
                            vCID = get_parameter_valueID(LID, vPID)
                            If IsNothing(vCID) Then
                                bok = False
                            End If
                        End If
                        rst.Close()
                        Dim bNoRFvalue As Boolean
                        Dim CID As Object
                        bNoRFvalue = False
                        CID = Nothing
                        ' In baseline mode the parameter matching bPID is scored with bCID
                        ' directly, which skips the Data lookup and the missing-value fallback.
                        If baseline = True Then
                            If PID = bPID Then
                                CID = bCID
                                RFscore = get_RF_Class_Score_ALL(FID, IID, FactorID, PID, CID, bok, vPID, vCID)
                                GoTo no_ICM_RF_Score
                            End If
                            Factor_ICM_Sql = "SELECT * from [Data] where [LID] = " & LID & _
                                " and [PID] = " & rst4.Fields("PID").Value

                            rst5 = fmdb.OpenRecordset(Factor_ICM_Sql)
                            If rst5.EOF Then
                                bNoRFvalue = True
                                rst5.Close()
                                GoTo no_record
                            End If
                        Else
                            Factor_ICM_Sql = "SELECT * from [Data] where [LID] = " & LID & _
                               " and [PID] = " & rst4.Fields("PID").Value

                            rst5 = fmdb.OpenRecordset(Factor_ICM_Sql)
                            If rst5.EOF Then
                                bNoRFvalue = True
                                rst5.Close()
                                GoTo no_record
                            End If
                        End If

                        ' A Data row whose Value ID is null is handled the same way as having no
                        ' row at all.
                        If IsDBNull(rst5.Fields("Value ID").Value) Then
                            bNoRFvalue = True
                        Else
                            CID = rst5.Fields("Value ID").Value
                        End If
                        rst5.Close()
no_record:
                        ' With no value, the score comes from the parameter's score range. When
                        ' BestCaseDir is 1, code 1 gives ScoreMin and code 2 gives ScoreMax;
                        ' otherwise the codes swap. US_WorstBestCase 0 picks the min and 1 picks
                        ' the max; any other value picks the min when BestorWorst is 1 and the
                        ' midpoint otherwise, for example (2 + 8) / 2 = 5.
                        If bNoRFvalue = True Then
                            If BestCaseDir = 1 Then
                                ScoreMin = get_RF_Class_Score_MaxMin_ALL(FID, IID, FactorID, PID, 1, bok, vPID, vCID)
                                ScoreMax = get_RF_Class_Score_MaxMin_ALL(FID, IID, FactorID, PID, 2, bok, vPID, vCID)
                            Else
                                ScoreMin = get_RF_Class_Score_MaxMin_ALL(FID, IID, FactorID, PID, 2, bok, vPID, vCID)
                                ScoreMax = get_RF_Class_Score_MaxMin_ALL(FID, IID, FactorID, PID, 1, bok, vPID, vCID)
                            End If

                            If US_WorstBestCase = 0 Then
                                RFvalue = ScoreMin
                            ElseIf US_WorstBestCase = 1 Then
                                RFvalue = ScoreMax
                            Else

                                If BestorWorst = 1 Then
                                    RFvalue = ScoreMin
                                Else
                                    RFvalue = (ScoreMin + ScoreMax) / 2
                                End If
                            End If

                            ' RFvalue only holds this value for a moment here; the function result
                            ' is taken from WeightedScoreSum after the loop.
                            RFscore = RFvalue
                        Else
                            ' Each Data row for a multi-select parameter is scored, and the
                            ' results are combined according to MultiSelectOption.
                            MultiSelectAllowed = get_parameter_MultiSelect(PID)
                            If MultiSelectAllowed = 1 Then ' multi select allowed
                                Factor_ICM_Sql = "SELECT * from [Data] where [LID] = " & LID & _
                                   " and [PID] = " & rst4.Fields("PID").Value

                                rst5 = fmdb.OpenRecordset(Factor_ICM_Sql)
                                ' The recordset is counted again so the loop can stop once
                                ' RFscoreCount reaches ICM_Rcount.
                                rst5.MoveLast()
                                ICM_Rcount = rst5.RecordCount
                                rst5.MoveFirst()
                                RFscoreSum = 0
                                RFscoreMax = 0
                                RFscoreMin = 0
                                RFscoreCount = 0
ICM_Check_Next:
                                RFscoreCount = RFscoreCount + 1
                                CID = rst5.Fields("Value ID").Value
                                RFscore = get_RF_Class_Score_ALL(FID, IID, FactorID, PID, CID, bok, vPID, vCID)
                                ' The first score sets both the max and the min, so later
                                ' comparisons start from a real score and not from 0.
                                If RFscoreCount = 1 Then
                                    RFscoreMax = RFscore
                                    RFscoreMin = RFscore
                                End If
                                ' Option 1 keeps the highest score in RFscoreMax and option 2
                                ' keeps the lowest in RFscoreMin. Other options add up the
                                ' scores. For scores 2, 4 and 6 this gives 6, 2, or an average of
                                ' 4 under option 3.
                                If MultiSelectOption = 1 Then ' 1 = max
                                    If RFscore > RFscoreMax Then RFscoreMax = RFscore
                                ElseIf MultiSelectOption = 2 Then ' 2= min
                                    If RFscore < RFscoreMin Then RFscoreMin = RFscore
                                Else
                                    RFscoreSum = RFscoreSum + RFscore
                                End If

                                If RFscoreCount = ICM_Rcount Then
                                    GoTo ICM_Exit_Next
                                Else
                                    rst5.MoveNext()
                                    GoTo ICM_Check_Next
                                End If
ICM_Exit_Next:
                                rst5.Close()
                                ' Option 3 divides the summed scores by the number of Data rows,
                                ' for example 12 / 3 = 4.
                                If MultiSelectOption = 1 Then ' 1 = max
                                    RFscore = RFscoreMax
                                ElseIf MultiSelectOption = 2 Then ' 2= min
                                    RFscore = RFscoreMin
                                ElseIf MultiSelectOption = 3 Then ' 3= avg
                                    RFscore = RFscoreSum / ICM_Rcount

                                End If
                            Else
                                ' A single-select parameter uses the CID taken from the first Data
                                ' row above.
                                RFscore = get_RF_Class_Score_ALL(FID, IID, FactorID, PID, CID, bok, vPID, vCID)
                            End If
                        End If

' The baseline shortcut jumps here with RFscore already worked out from bCID.
no_ICM_RF_Score:
                        RFvalue2 = RFscore * PropWeight
                    End If

                    WeightedScoreSum = WeightedScoreSum + RFvalue2
                    ' The loop stops after ParamCount parameter rows; each pass before that moves
                    ' on to the next I07 row.
                    If i = ParamCount Then GoTo Exit_next
                    rst4.MoveNext()
                    GoTo Check_Next_Parameter

Exit_next:
                    rst4.Close()

                    ' For example, weights 0.6 and 0.4 with scores 5 and 10 give 3 + 4 = 7.
                    RFvalue = WeightedScoreSum
                End If
            End If

        End If
        rst = Nothing
        get_RF_factor_value = RFvalue

        ' Both connections are closed after the result is assigned, whichever branch was taken.
        accessdb.Close()
        accessdb = Nothing
        fmdb.Close()
        fmdb = Nothing
    End Function

    ''' <summary>
    ''' Inserts or updates the Impact row for the LID and IID with the given score, then marks that
    ''' indicator's recalculation status as "Saved".
    ''' </summary>
    Public Sub save_spatial_metric_impact_data(ByVal LID As Integer, ByVal IID As Integer, ByVal IID_score As Double)
        Dim FID As Object
        Dim IrecSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rst As Recordset

        FID = get_land_feature_ID(LID)

        db = dbEngine.OpenDatabase(current_fmdb)
        IrecSQL = "SELECT * from [Impact] where [LID] = " & LID & _
        " and [IID] = " & IID
        rst = db.OpenRecordset(IrecSQL)

        ' If no row exists a new one is added; otherwise the first matching row is edited, so this
        ' acts as an upsert keyed on LID and IID.
        If rst.EOF Then

            rst.AddNew()
        Else
            rst.Edit()
        End If

        rst.Fields("LID").Value = LID
        rst.Fields("FID").Value = FID
        rst.Fields("IType").Value = 2
        rst.Fields("IID").Value = IID
        ' Range1, Range2 and Scaled are cleared on every save, so values left from an earlier
        ' write do not remain next to the new score.
        rst.Fields("Range1").Value = Nothing
        rst.Fields("Value").Value = IID_score
        rst.Fields("Range2").Value = Nothing
        rst.Fields("Scaled").Value = Nothing
        rst.Update(UpdateTypeEnum.dbUpdateRegular, False)
        rst.Close()
        ' The status is set only after Update succeeds; keep_spatial_HSI_for_LID_IID later treats
        ' "Saved" as a kept status.
        set_indicator_recalculation_status(LID, IID, "Saved")
        rst = Nothing
        db.Close()
        db = Nothing
    End Sub
    ''' <summary>
    ''' Returns the first status equal to "Keep" or "Saved" among the IIDs linked to IGID, checked
    ''' in recordset order. It returns Nothing when none match or the group has no links.
    ''' </summary>
    Public Function keep_spatial_HSI_for_LID_IID(ByVal LID, ByVal IGID)
        Dim IID As Object
        Dim tstatus, bok As Object
        Dim IrecSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rst As Recordset
        Dim i As Object
        Dim IIDstatus_Count As Object

        keep_spatial_HSI_for_LID_IID = Nothing

        ' The link table is read from efadb, while keep_data_for_LID_IID opens current_fmdb again
        ' for each IID it checks.
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        IrecSQL = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IGID] = " & IGID
        rst = db.OpenRecordset(IrecSQL)

        If rst.EOF = False Then
            rst.MoveLast()
            IIDstatus_Count = rst.RecordCount
            rst.MoveFirst()
            i = 0
Check_IIDstatus_Next:
            i = i + 1
            IID = rst.Fields("IID").Value
            tstatus = keep_data_for_LID_IID(LID, IID)
            ' In VB the first = assigns and the others compare, so bok is True when tstatus is
            ' either status.
            bok = tstatus = "Keep" Or tstatus = "Saved"
            ' The loop exits on the first match and the return value holds that status string.
            If bok = True Then keep_spatial_HSI_for_LID_IID = tstatus : GoTo Exit_True
            If i = IIDstatus_Count Then
                GoTo Exit_false
            Else
                rst.MoveNext()
                GoTo Check_IIDstatus_Next
            End If

' Both exit paths fall through to the same cleanup, and rst is also closed when the group has no
' links.
Exit_True:
Exit_false:
        End If
        rst.Close()
        db.Close()
        db = Nothing

    End Function
    ''' <summary>
    ''' Returns the Value field of the LID's Data row that has PID -1000 and Value ID equal to IID,
    ''' or Nothing when no such row exists.
    ''' </summary>
    Public Function keep_data_for_LID_IID(ByVal LID, ByVal IID)
        Dim IrecSQL As String
        Dim db As DAO.Database
        Dim dbEngine As New DAO.DBEngine
        Dim rst As Recordset
        keep_data_for_LID_IID = Nothing

        db = dbEngine.OpenDatabase(current_fmdb)

        ' Only the first matching row is read; its Value is the status text compared by
        ' keep_spatial_HSI_for_LID_IID.
        IrecSQL = "SELECT * from [Data] where [PID] = -1000 and [LID] = " & LID & _
                       " and [Value ID] = " & IID
        rst = db.OpenRecordset(IrecSQL)
        If rst.EOF = False Then
            keep_data_for_LID_IID = rst.Fields("Value").Value
        End If
        rst.Close()
        rst = Nothing
        db.Close()
        db = Nothing
    End Function

End Module
