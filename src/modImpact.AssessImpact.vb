' Scores each selected, non-spatial impact indicator for one land feature and writes the scores
' into an impact grid. It reads the feature's stored parameters from the farm database at
' current_fmdb, using US_WorstBestCase defaults where values are missing. It then takes each
' indicator row for the FID from [I01 Feature-Impact] and builds that indicator's equation text by
' replacing named tokens and factor handles with numbers. Next it resolves the SUB{...}, MAXOF and
' MINOF sections and evaluates the remaining text with DataTable.Compute. Module-level
' dictionaries and globals supply equations, directions, scaling and areas, and the helper calls
' update each indicator's recalculation status. GetKeysByValue supplies the list of selected
' indicator IDs that limits the query.
Partial Module modImpact
    ''' <summary>
    ''' LID selects the feature's rows in the farm database and FID selects its feature type in the
    ''' reference tables. uwsize replaces the FeatureArea token and also scales the "Scaled" column.
    ''' When Recalc_only is True, indicators that does_indicator_need_recalculating reports as up to
    ''' date are skipped: they get no grid write and no status change.
    ''' </summary>
    Public Sub assess_impact_ALL(ByVal LID As Integer, ByVal FID As Integer, ByVal uwsize As Double, ByVal dgv_impact_quessa As DataGridView, ByVal Recalc_only As Boolean)

        '***************************************************************************************************************
        'Subroutine to 1. calculate level of impact (scores for indicators)
        '              2. recalculate affected indicator scores
        '              3. write the results into the impact datagridview
        '***************************************************************************************************************

        Dim SQL As String                       'internal
        Dim SQL_Alt As String                   'internal
        Dim ap As DAO.DBEngine 'for holding DAO database calls
        Dim table As DAO.Recordset
        Dim table2 As DAO.Recordset 'for holding other data pulled from database
        Dim DB As DAO.Database
        Dim DB2 As DAO.Database 'for holding the farm database
        Dim start As Date
        ' finished and Duration, like most locals here, are Object, so calls and arithmetic on
        ' them bind at run time; finished.Subtract works because it is assigned a Date.
        Dim finished As Object
        Dim Duration As Object
        Dim dgv_select_ii As Integer            'internal
        Dim IID_selection_list As List(Of Integer)
        Dim SQL_Indi_list As Object             'internal
        Dim SQL_result As Object                'internal
        Dim i As Object
        Dim J As Object
        Dim Counting As Object
        Dim Counting2 As Object
        Dim loop_count As Object
        Dim Ave_Dist As Object 'distance used to weight connectivity
        Dim ConnectivityWeight1 As Object 'weighted value for connectivity (1-3)
        Dim ConnectivityWeight2 As Object 'weighted value for connectivity (1-3)
        Dim ConnectivityWeight3 As Object 'weighted value for connectivity (1-3)
        Dim ArableDistanceNB As Object 'MID value distance from edge of feature as none buffer
        Dim ArableDistanceWB As Object 'MID value distance from edge of feature as with buffer
        Dim ArableDistanceNBUsed As Object 'distance from edge of feature as none buffer used in equation
        Dim ArableDistanceWBUsed As Object 'distance from edge of feature as with buffer used in equation
        Dim EdgeLengthNB As Object 'MID value edge length as none buffer
        Dim EdgeLengthWB As Object 'MID value  edge length as with buffer
        Dim Slope As Object 'slope value
        Dim SlopeBase As Object 'slope value before modification
        Dim SlopeLength As Object 'slope length
        Dim SlopeExponent As Object 'exponent applied to slope length
        Dim Slope_modifier_ID As Object
        Dim LSFactor As Object 'MID value impact factor based on distance and connectivity
        Dim LSBaseFactor As Object 'MID value base impact factor
        Dim RFactor As Object
        Dim CGC As Object 'crop group coefficient
        Dim ArableNLeachBase As Object 'MID impact factor
        Dim Field_Activity_ID As Object
        Dim Pesticide_ID As Object
        Dim IID_raw_value As Object
        Dim Type_result As Object
        Dim indicator_recalculation_status As Object
        Dim spatial_IGID_result As Object
        Dim spatial_IID As Object
        Dim Direction_result As Object
        Dim Scaling_Neut As Object
        Dim impact_equation As Object
        Dim position_found As Object
        Dim macro_text As Object
        Dim macro_total_value As Object
        Dim impact_factor_ID As Object
        Dim impact_coeffs_codes As Object       'internal
        Dim impact_coeffs_values As Object      'internal
        Dim f_type As Object
        Dim F_handle As Object
        Dim F3 As Object 'source of factor
        Dim Multi_Min_Max_Av As Object
        Dim impact_factor_value As Object 'holds impact factor value
        Dim F1 As Object
        Dim index_found As Object
        Dim index_mSubstart As Object
        Dim index_mSubend As Object
        Dim sub_string As Object
        Dim sub_result As Object
        Dim index_Minmax_array As Array
        Dim index_Minof_array As Array
        Dim index_Minmax_array_len As Object
        Dim Row_count As Object
        Dim DataGridRow As Object
        Dim rows_written As Object
        Dim processing_current As Object 'this becomes text string in registry 'impact processing time indi count'
        Dim processing_total As Object

        'Determine whether call is to recalculate existing data
        If FID = 0 Then
            ' FID 0 leaves before any database is opened, so nothing is read, written or counted
            ' in the registry.
            Exit Sub
        End If

        'Set up connections to data tables via DAO

        ap = New DAO.DBEngine
        Try
        ' DB is the database at efadb, which supplies the I01 and I04 tables; DB2 is the database
        ' at current_fmdb, which supplies this LID's [Data] rows. Both are closed in the Finally
        ' block, even when an exception is thrown.
        DB = ap.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        DB2 = ap.OpenDatabase(current_fmdb, False, False)

        ' Nothing means "not supplied" in the code below and selects a US_WorstBestCase default.
        ' These resets must stay ahead of the read loop, which only assigns values that are
        ' present.
        Ave_Dist = Nothing
        ConnectivityWeight1 = Nothing
        ConnectivityWeight2 = Nothing
        ConnectivityWeight3 = Nothing
        ArableDistanceNB = Nothing 'MID value distance from edge of feature as none buffer
        ArableDistanceWB = Nothing 'MID value distance from edge of feature as with buffer
        ArableDistanceNBUsed = Nothing
        ArableDistanceWBUsed = Nothing
        EdgeLengthNB = Nothing 'MID value edge length as none buffer
        EdgeLengthWB = Nothing 'MID value  edge length as with buffer
        Slope = Nothing
        SlopeBase = Nothing
        SlopeLength = Nothing
        LSFactor = Nothing 'MID value impact factor based on distance and connectivity
        RFactor = Nothing

        'get time taken to process for copying of values into datagrids
        start = Date.Now

        'get connectivity and slope parameters held for the LID
        SQL = "SELECT * from [Data] where [LID] = " & LID & " and [PID] <=-9 and [PID] >=-16"
        table = DB2.OpenRecordset(SQL)
        If Not table.EOF Then
            ' A DAO RecordCount is only complete after moving to the last record, so MoveLast
            ' comes before the count is read and MoveFirst restores the position.
            table.MoveLast(0)
            Counting = table.RecordCount
            table.MoveFirst()
            loop_count = 0
            Do
                loop_count = loop_count + 1

                ' An empty string or a database null leaves the parameter as Nothing, and so does
                ' its absence. If two rows share a PID, the later row read wins.
                If table.Fields("PID").Value = -9 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            Ave_Dist = CDbl(table.Fields("Value").Value)
                        Else
                            Ave_Dist = Nothing
                        End If
                    Else
                        Ave_Dist = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -10 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            EdgeLengthNB = CDbl(table.Fields("Value").Value)
                        Else
                            EdgeLengthNB = Nothing
                        End If
                    Else
                        EdgeLengthNB = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -11 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            ArableDistanceNB = CDbl(table.Fields("Value").Value)
                        Else
                            ArableDistanceNB = Nothing
                        End If
                    Else
                        ArableDistanceNB = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -12 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            EdgeLengthWB = CDbl(table.Fields("Value").Value)
                        Else
                            EdgeLengthWB = Nothing
                        End If
                    Else
                        EdgeLengthWB = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -13 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            ArableDistanceWB = CDbl(table.Fields("Value").Value)
                        Else
                            ArableDistanceWB = Nothing
                        End If
                    Else
                        ArableDistanceWB = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -14 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            Slope = CDbl(table.Fields("Value").Value)
                        Else
                            Slope = Nothing
                        End If
                    Else
                        Slope = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -15 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            SlopeLength = CDbl(table.Fields("Value").Value)
                        Else
                            SlopeLength = Nothing
                        End If
                    Else
                        SlopeLength = Nothing
                    End If
                End If

                If table.Fields("PID").Value = -16 Then
                    If Not IsDBNull(table.Fields("Value").Value) Then
                        If table.Fields("Value").Value <> "" Then
                            RFactor = CDbl(table.Fields("Value").Value)
                        Else
                            RFactor = Nothing
                        End If
                    Else
                        RFactor = Nothing
                    End If
                End If

                ' The loop stops after Counting records instead of testing EOF, so MoveNext is
                ' never called on the last record.
                If loop_count = Counting Then Exit Do
                table.MoveNext()
            Loop
        End If
        table.Close()

        ' A missing slope becomes 60 when US_WorstBestCase is 0, 0 when it is 1, and 30 for any
        ' other setting.
        If IsNothing(Slope) Then
            If US_WorstBestCase = 0 Then
                Slope = 60
            ElseIf US_WorstBestCase = 1 Then
                Slope = 0
            Else
                Slope = 30
            End If
        End If

        ' SlopeBase keeps the slope from before the FID 2 modifier, so LSBaseFactor can be
        ' computed from the unmodified value.
        SlopeBase = Slope

        If FID = 2 Then
            ' Parameter 148 supplies the modifier for FID 2 features. When it is missing, the
            ' default is 764 (slope unchanged) for US_WorstBestCase 0 and any setting other than
            ' 1, and 763 for setting 1.
            Slope_modifier_ID = get_parameter_valueID(LID, 148)
            If IsNothing(Slope_modifier_ID) Then
                If US_WorstBestCase = 0 Then
                    Slope_modifier_ID = 764
                ElseIf US_WorstBestCase = 1 Then
                    Slope_modifier_ID = 763
                Else
                    Slope_modifier_ID = 764
                End If
            End If

            ' For example, a slope of 30 with modifier 763 becomes 15 while SlopeBase stays 30.
            ' Modifier 762 sets the slope to 0, and any other ID leaves it as read.
            If Slope_modifier_ID = 762 Then
                Slope = 0
            ElseIf Slope_modifier_ID = 763 Then
                Slope = Slope / 2
            ElseIf Slope_modifier_ID = 764 Then
                Slope = Slope
            End If
        End If

        ' Each weight is a forage range divided by Ave_Dist, capped at 1. For example, a range of
        ' 500 and a distance of 1000 give 0.5, while a distance of 250 gives 2, which is capped to
        ' 1. Without a distance the weights default to 0.3, 1 or 0.7 depending on
        ' US_WorstBestCase.
        ConnectivityWeight1 = 0
        If IsNothing(Ave_Dist) Then
            If US_WorstBestCase = 0 Then
                ConnectivityWeight1 = 0.3
            ElseIf US_WorstBestCase = 1 Then
                ConnectivityWeight1 = 1
            Else
                ConnectivityWeight1 = 0.7
            End If
        Else
            ConnectivityWeight1 = US_ForageRangePoll / Ave_Dist
        End If
        If ConnectivityWeight1 > 1 Then ConnectivityWeight1 = 1

        ' Same rule as ConnectivityWeight1, but based on US_ForageRangePCAerial.
        ConnectivityWeight2 = 0
        If IsNothing(Ave_Dist) Then
            If US_WorstBestCase = 0 Then
                ConnectivityWeight2 = 0.3
            ElseIf US_WorstBestCase = 1 Then
                ConnectivityWeight2 = 1
            Else
                ConnectivityWeight2 = 0.7
            End If
        Else
            ConnectivityWeight2 = US_ForageRangePCAerial / Ave_Dist
        End If
        If ConnectivityWeight2 > 1 Then ConnectivityWeight2 = 1

        ' Same rule again, based on US_ForageRangePCGround.
        ConnectivityWeight3 = 0
        If IsNothing(Ave_Dist) Then
            If US_WorstBestCase = 0 Then
                ConnectivityWeight3 = 0.3
            ElseIf US_WorstBestCase = 1 Then
                ConnectivityWeight3 = 1
            Else
                ConnectivityWeight3 = 0.7
            End If
        Else
            ConnectivityWeight3 = US_ForageRangePCGround / Ave_Dist
        End If
        If ConnectivityWeight3 > 1 Then ConnectivityWeight3 = 1

        ' Missing edge lengths become 0 so that the EdgeLength tokens always receive a number.
        If IsNothing(EdgeLengthNB) Then EdgeLengthNB = 0
        If IsNothing(EdgeLengthWB) Then EdgeLengthWB = 0

        Field_Activity_ID = Nothing
        ' Only the first [Data] row with PID 206 is read. Field_Activity_ID stays Nothing when
        ' that row or its "Value ID" is missing, which later forces F1 to 0 and factor 147 to 1.
        SQL_Alt = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = 206"
        table2 = DB2.OpenRecordset(SQL_Alt)
        If Not table2.EOF Then
            If Not IsDBNull(table2.Fields("Value ID").Value) Then Field_Activity_ID = table2.Fields("Value ID").Value
        End If
        table2.Close()

        Pesticide_ID = Nothing
        ' A pesticide ID is only looked up for FID 27. Factor 147 needs it, together with the
        ' field activity, before it can use the toxicity value.
        If FID = 27 Then
            SQL_Alt = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = 146"
            table2 = DB2.OpenRecordset(SQL_Alt)
            If Not table2.EOF Then
                If Not IsDBNull(table2.Fields("Value ID").Value) Then Pesticide_ID = table2.Fields("Value ID").Value
            End If
            table2.Close()
        End If

        rows_written = 0

        ' The user's selection holds "X" against each chosen indicator ID, so the keys carrying
        ' "X" are the indicators to score.
        IID_selection_list = GetKeysByValue(User_IID_Selection_data_dictionary, "X")

        SQL_Indi_list = ""
        SQL_result = ""

        For Each dgv_select_ii In IID_selection_list
            'this method works as true values are held as X

            If SQL_Indi_list <> "" Then SQL_Indi_list = SQL_Indi_list & " or "
            SQL_Indi_list = SQL_Indi_list & "[IID] = " & dgv_select_ii

            ' SQL_result becomes a comma-separated ID list for the IN clause, for example "3, 17,
            ' 42".
            If SQL_result <> "" Then SQL_result = SQL_result & ", "
            SQL_result = SQL_result & dgv_select_ii

        Next dgv_select_ii


        ' With nothing selected the whole scoring block is skipped. rows_written then stays 0 and
        ' the registry counters are left alone.
        If SQL_result <> "" Then

            ' Each returned row is one indicator that applies to this FID among the selected ones.
            SQL = "SELECT * FROM [I01 Feature-Impact] WHERE([FID] = " & FID & ") AND [IID] IN (" & SQL_result & ")"

            table = DB.OpenRecordset(SQL)

            If table.EOF Then
                table.Close()

            Else
                'create loop to process all IIDs for this LID, FID

                table.MoveLast(0)
                ' Counting and i work as in the parameter loop: the loop ends after the counted
                ' number of rows.
                Counting = table.RecordCount
                table.MoveFirst()
                i = 0
                Do

                    i = i + 1

                    IID_raw_value = table.Fields("IID").Value

                    Type_result = IID_Type_data_dictionary(IID_raw_value)

                    ' Spatial ("S") indicators are passed over here; they are not scored, written
                    ' or counted.
                    If Type_result = "S" Then 'spatial indicators are not dealt with here
                    Else

                        If Recalc_only = True Then
                            ' When no recalculation is needed, control jumps to SKIP_INDI, so the
                            ' existing grid row and status stay as they were.
                            indicator_recalculation_status = does_indicator_need_recalculating(LID, IID_raw_value)
                            If indicator_recalculation_status = False Then
                                GoTo SKIP_INDI
                            End If

                        End If

                        ' An indicator without a group entry is treated as group 0, which means
                        ' there is no related spatial indicator to flag.
                        If IID_IGID_data_dictionary.ContainsKey(CInt(IID_raw_value)) Then
                            spatial_IGID_result = IID_IGID_data_dictionary(CInt(IID_raw_value))
                        Else
                            spatial_IGID_result = 0
                        End If

                        If spatial_IGID_result <> 0 Then
                            If IGID_Spatial_IID_data_dictionary.ContainsKey(CInt(spatial_IGID_result)) Then
                                spatial_IID = IGID_Spatial_IID_data_dictionary(CInt(spatial_IGID_result))
                            Else
                                spatial_IID = 0
                            End If

                            'use spatial IGID to find spatial indicator then save its recalculation status
                            If spatial_IID <> 0 Then
                                ' The spatial indicator in the same group is marked "Recalc"
                                ' before this indicator is evaluated, so it gets flagged even if
                                ' evaluation later throws.
                                Call set_indicator_recalculation_status_spatial_IID(spatial_IID, "Recalc")
                            End If

                        End If

                        Direction_result = IID_direction_data_dictionary(CInt(IID_raw_value))
                        Scaling_Neut = IID_scaling_data_dictionary(CInt(IID_raw_value))

                        ' The equation key joins FID and IID with a hyphen; for example, FID 27
                        ' and IID 80 give "27-80".
                        impact_equation = IID_FID_impact_equation_data_dictionary(FID & "-" & IID_raw_value)

                        ' These assignments change the shared globals: a missing farm_area or
                        ' arable_area becomes 0 for later callers too, and QuESSA_arable_area is
                        ' refreshed on every indicator.
                        If IsNothing(farm_area) Then farm_area = 0
                        If IsNothing(arable_area) Then arable_area = 0
                        QuESSA_arable_area = arable_area

                        If farm_area = 0 Then
                            ' The match ignores case. An equation that needs a zero farm area
                            ' scores 0 and jumps past all substitution, evaluation and negation,
                            ' but the 0 is still written, marked "Saved" and counted.
                            position_found = InStr(1, impact_equation, "FarmArea", CompareMethod.Text)
                            If position_found > 0 Then
                                macro_total_value = 0
                                GoTo ARABLE_Q_or_M
                            End If
                        End If

                        If arable_area = 0 Then
                            ' Same shortcut for equations that refer to a zero arable area.
                            position_found = InStr(1, impact_equation, "ArableArea", CompareMethod.Text)
                            If position_found > 0 Then
                                macro_total_value = 0
                                GoTo ARABLE_Q_or_M
                            End If
                        End If

                        macro_text = impact_equation

                        'replace connectivity terms with actual values based on the indicator and FID. These are not cell size dependent

                        If IID_raw_value = 135 Then 'need to pick up connectivity values if not present in user data
                            ArableDistanceNBUsed = ArableDistanceNB
                            If IsNothing(ArableDistanceNB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceNBUsed = US_ForageRangePoll
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceNBUsed = 0
                                Else
                                    ArableDistanceNBUsed = US_ForageRangePoll / 2
                                End If

                            End If

                            ArableDistanceWBUsed = ArableDistanceWB
                            If IsNothing(ArableDistanceWB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceWBUsed = US_ForageRangePoll
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceWBUsed = 0
                                Else
                                    ArableDistanceWBUsed = US_ForageRangePoll / 2
                                End If

                            End If

                            ' The distance used never exceeds the forage range; for example, with
                            ' a range of 300 a stored distance of 450 becomes 300.
                            If US_ForageRangePoll <= ArableDistanceNBUsed Then ArableDistanceNBUsed = US_ForageRangePoll
                            If US_ForageRangePoll <= ArableDistanceWBUsed Then ArableDistanceWBUsed = US_ForageRangePoll

                        End If

                        ' Same defaults and cap as IID 135, based on the aerial forage range.
                        If IID_raw_value = 132 Then 'need to pick up connectivity values if not present in user data
                            ArableDistanceNBUsed = ArableDistanceNB
                            If IsNothing(ArableDistanceNB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceNBUsed = US_ForageRangePCAerial
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceNBUsed = 0
                                Else
                                    ArableDistanceNBUsed = US_ForageRangePCAerial / 2
                                End If

                            End If

                            ArableDistanceWBUsed = ArableDistanceWB
                            If IsNothing(ArableDistanceWB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceWBUsed = US_ForageRangePCAerial
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceWBUsed = 0
                                Else
                                    ArableDistanceWBUsed = US_ForageRangePCAerial / 2
                                End If

                            End If

                            If US_ForageRangePCAerial <= ArableDistanceNBUsed Then ArableDistanceNBUsed = US_ForageRangePCAerial
                            If US_ForageRangePCAerial <= ArableDistanceWBUsed Then ArableDistanceWBUsed = US_ForageRangePCAerial

                        End If

                        ' Same defaults and cap again, based on the ground forage range.
                        If IID_raw_value = 133 Then 'need to pick up connectivity values if not present in user data
                            ArableDistanceNBUsed = ArableDistanceNB
                            If IsNothing(ArableDistanceNB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceNBUsed = US_ForageRangePCGround
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceNBUsed = 0
                                Else
                                    ArableDistanceNBUsed = US_ForageRangePCGround / 2
                                End If

                            End If

                            ArableDistanceWBUsed = ArableDistanceWB
                            If IsNothing(ArableDistanceWB) Then
                                If US_WorstBestCase = 0 Then
                                    ArableDistanceWBUsed = US_ForageRangePCGround
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    ArableDistanceWBUsed = 0
                                Else
                                    ArableDistanceWBUsed = US_ForageRangePCGround / 2
                                End If

                            End If

                            If US_ForageRangePCGround <= ArableDistanceNBUsed Then ArableDistanceNBUsed = US_ForageRangePCGround
                            If US_ForageRangePCGround <= ArableDistanceWBUsed Then ArableDistanceWBUsed = US_ForageRangePCGround

                        End If

                        ' farm_area is multiplied by 10000 before it replaces FarmArea, while
                        ' ArableArea and FeatureArea are inserted as given. Every value passes
                        ' through LocaleRep before it enters the text that DataTable.Compute later
                        ' evaluates.
                        macro_text = Replace(macro_text, "FarmArea", LocaleRep(farm_area * 10000))
                        macro_text = Replace(macro_text, "FeatureArea", LocaleRep(uwsize))
                        macro_text = Replace(macro_text, "ArableArea", LocaleRep(arable_area))
                        macro_text = Replace(macro_text, "ForageRangePoll", LocaleRep(US_ForageRangePoll))
                        macro_text = Replace(macro_text, "ForageRangeAerial", LocaleRep(US_ForageRangePCAerial))
                        macro_text = Replace(macro_text, "ForageRangeGround", LocaleRep(US_ForageRangePCGround))

                        ' For IIDs other than 132, 133 and 135, ArableDistanceNBUsed and ArableDistanceWBUsed
                        ' hold whatever an earlier pass set, or Nothing.
                        macro_text = Replace(macro_text, "ArableDistanceNB", LocaleRep(ArableDistanceNBUsed))
                        macro_text = Replace(macro_text, "ArableDistanceWB", LocaleRep(ArableDistanceWBUsed))
                        macro_text = Replace(macro_text, "EdgeLengthNB", LocaleRep(EdgeLengthNB))
                        macro_text = Replace(macro_text, "EdgeLengthWB", LocaleRep(EdgeLengthWB))

                        ' IIDs 136 and 81 also need the slope-length (LS), rainfall (R) and crop
                        ' group (CGC) terms.
                        If IID_raw_value = 136 Or IID_raw_value = 81 Then
                            'add factors to replace L and S and C

                            If IsNothing(SlopeLength) Then
                                ' SlopeLength is a shared local, so once a default is assigned it
                                ' stays for later indicators in this call: 300 for
                                ' US_WorstBestCase 0, 0 for setting 1, and 150 otherwise.
                                If US_WorstBestCase = 0 Then
                                    'best case
                                    SlopeLength = 300
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    SlopeLength = 0
                                Else
                                    SlopeLength = 150
                                End If
                            End If

                            ' The exponent rises in steps with slope: 0.2 below 1, 0.3 from 1 to
                            ' below 3, 0.4 from 3 to below 5, and 0.5 at 5 or more.
                            If Slope < 1 Then
                                SlopeExponent = 0.2
                            ElseIf Slope >= 1 And Slope < 3 Then
                                SlopeExponent = 0.3
                            ElseIf Slope >= 3 And Slope < 5 Then
                                SlopeExponent = 0.4
                            Else
                                SlopeExponent = 0.5
                            End If

                            ' For example, a slope of 4 and a length of 44.2 give (0.065 + 0.1824
                            ' + 0.10466) * 2^0.4, which is about 0.352 * 1.3195, or about 0.465.
                            LSFactor = (0.065 + (0.0456 * Slope) + (0.006541 * Slope ^ 2)) * ((SlopeLength / 22.1) ^ SlopeExponent)
                            ' Only LSFactor is capped at 25; LSBaseFactor has no cap.
                            If LSFactor > 25 Then LSFactor = 25

                            ' The exponent for the base factor comes from the unmodified slope, so
                            ' it can differ from the one used for LSFactor when the FID 2 modifier
                            ' changed the slope.
                            If SlopeBase < 1 Then
                                SlopeExponent = 0.2
                            ElseIf SlopeBase >= 1 And SlopeBase < 3 Then
                                SlopeExponent = 0.3
                            ElseIf SlopeBase >= 3 And SlopeBase < 5 Then
                                SlopeExponent = 0.4
                            Else
                                SlopeExponent = 0.5
                            End If

                            LSBaseFactor = (0.065 + (0.0456 * SlopeBase) + (0.006541 * SlopeBase ^ 2)) * ((SlopeLength / 22.1) ^ SlopeExponent)

                            'to stop divide by zero
                            If LSFactor = 0 Then LSFactor = 0.05
                            ' A slope length of 0, as in the US_WorstBestCase 1 default, makes
                            ' both factors 0, because 0 raised to any of these exponents is 0.
                            ' Both are then set to 0.05 so that equations dividing by them stay
                            ' finite.
                            If LSBaseFactor = 0 Then LSBaseFactor = 0.05

                            ' LSFactor is replaced before LSBaseFactor. Neither name contains the
                            ' other, so the two replacements do not interfere.
                            macro_text = Replace(macro_text, "LSFactor", LocaleRep(LSFactor))

                            macro_text = Replace(macro_text, "LSBaseFactor", LocaleRep(LSBaseFactor))

                            ' RFactor, like SlopeLength, keeps its default for the rest of the
                            ' call: 1301 for setting 0, 340 for setting 1, and 820 otherwise.
                            If IsNothing(RFactor) Then
                                If US_WorstBestCase = 0 Then
                                    'best case
                                    RFactor = 1301
                                ElseIf US_WorstBestCase = 1 Then
                                    'worst case
                                    RFactor = 340
                                Else
                                    RFactor = 820
                                End If

                            End If

                            macro_text = Replace(macro_text, "RFactor", LocaleRep(RFactor))

                            ' The crop group coefficient is obtained from
                            ' get_Crop_Group_Coefficient with the arguments 106 and 59.
                            CGC = get_Crop_Group_Coefficient(LID, 106, 59)
                            macro_text = Replace(macro_text, "CGC", LocaleRep(CGC))

                        End If

                        macro_text = Replace(macro_text, "ConnectivityWeight1", LocaleRep(ConnectivityWeight1))
                        macro_text = Replace(macro_text, "ConnectivityWeight2", LocaleRep(ConnectivityWeight2))
                        macro_text = Replace(macro_text, "ConnectivityWeight3", LocaleRep(ConnectivityWeight3))

                        ' IID 80 on FID 27 takes its leaching base from lookup factor 17, using
                        ' that factor's BCD codes and BWO values from the attributes dictionary.
                        If IID_raw_value = 80 And FID = 27 Then
                            impact_factor_ID = 17
                            impact_coeffs_codes = Impact_Factor_Attributes_dictionary(impact_factor_ID & "BCD")
                            impact_coeffs_values = Impact_Factor_Attributes_dictionary(impact_factor_ID & "BWO")
                            ArableNLeachBase = get_lookup_factor_value(LID, FID, IID_raw_value, impact_factor_ID, impact_coeffs_codes, impact_coeffs_values, False, 0, 0)

                            CGC = get_Crop_Group_Coefficient(LID, 106, 59)
                            macro_text = Replace(macro_text, "ArableNLeachBase", LocaleRep(ArableNLeachBase))
                            macro_text = Replace(macro_text, "CGC", LocaleRep(CGC))

                        End If

                        ' Indicators 484 to 512 take F1 from the field activity; F1 is 0 when no
                        ' activity is recorded.
                        If IID_raw_value >= 484 And IID_raw_value <= 512 Then
                            If Not IsNothing(Field_Activity_ID) Then
                                F1 = get_field_activity_impact(Field_Activity_ID, IID_raw_value)
                            Else
                                F1 = 0
                            End If
                            macro_text = replace_handle(macro_text, "F1", LocaleRep(F1))
                        End If

                        ' Every factor allocated to this FID and IID in I04 has its handle
                        ' replaced in the equation text, in the order the records come back.
                        SQL_Alt = "SELECT * from [I04 Impact Equation Factors Allocated] where [FID] = " & FID & " and [IID] = " & IID_raw_value

                        table2 = DB.OpenRecordset(SQL_Alt)

                        If Not table2.EOF Then
                            table2.MoveLast(0)
                            Counting2 = table2.RecordCount
                            table2.MoveFirst()
                            'this bit cycles through all factors allocated to the indicator dealt with here
                            J = 0
                            Do

                                J = J + 1

                                f_type = table2.Fields("Factor type").Value
                                F_handle = table2.Fields("Factor handle").Value

                                ' Rows without a handle are passed over, because no token exists
                                ' to replace.
                                If Not IsDBNull(F_handle) Then

                                    impact_factor_ID = table2.Fields("Factor ID").Value
                                    F3 = table2.Fields("Source").Value
                                    If Not IsDBNull(table2.Fields("MultiMinMaxAv").Value) Then
                                        Multi_Min_Max_Av = table2.Fields("MultiMinMaxAv").Value
                                    Else
                                        Multi_Min_Max_Av = 0 'set to zero in case field is empty
                                    End If

                                    impact_coeffs_codes = Impact_Factor_Attributes_dictionary(impact_factor_ID & "BCD")
                                    impact_coeffs_values = Impact_Factor_Attributes_dictionary(impact_factor_ID & "BWO")

                                    ' With US_UseMgCoeff set to 1, factor 147 is one minus the
                                    ' highest toxicity for the activity and pesticide. Without
                                    ' both IDs, or with the setting off, it is 1.
                                    If impact_factor_ID = 147 Then
                                        If US_UseMgCoeff = 1 Then
                                            If Not IsNothing(Field_Activity_ID) Then
                                                If Not IsNothing(Pesticide_ID) Then
                                                    impact_factor_value = 1 - get_field_activity_max_tox(Field_Activity_ID, IID_raw_value, Pesticide_ID, "P10 PPDB Data Gaps", 2)
                                                Else
                                                    impact_factor_value = 1
                                                End If
                                            Else
                                                impact_factor_value = 1
                                            End If
                                        Else
                                            impact_factor_value = 1
                                        End If
                                    Else
                                        ' With US_UseMgCoeff set to 1, every other factor is
                                        ' computed. Source 1 uses get_RF_factor_value, which
                                        ' receives the MultiMinMaxAv mode, and any other source
                                        ' uses get_lookup_factor_value.
                                        If US_UseMgCoeff = 1 Then
                                            If F3 = 1 Then
                                                impact_factor_value = get_RF_factor_value(LID, FID, IID_raw_value, impact_factor_ID, impact_coeffs_codes, impact_coeffs_values, False, 0, 0, Multi_Min_Max_Av)
                                            Else
                                                impact_factor_value = get_lookup_factor_value(LID, FID, IID_raw_value, impact_factor_ID, impact_coeffs_codes, impact_coeffs_values, False, 0, 0)
                                            End If
                                        Else
                                            ' Without management coefficients, only factors of
                                            ' type 1 are computed; all other types are replaced by
                                            ' 1.
                                            If f_type = 1 Then
                                                If F3 = 1 Then
                                                    impact_factor_value = get_RF_factor_value(LID, FID, IID_raw_value, impact_factor_ID, impact_coeffs_codes, impact_coeffs_values, False, 0, 0, Multi_Min_Max_Av)
                                                Else
                                                    impact_factor_value = get_lookup_factor_value(LID, FID, IID_raw_value, impact_factor_ID, impact_coeffs_codes, impact_coeffs_values, False, 0, 0)
                                                End If
                                            Else
                                                impact_factor_value = 1
                                            End If
                                        End If

                                    End If

                                    'replace the factor handle in the macro
                                    macro_text = replace_handle(macro_text, F_handle, LocaleRep(impact_factor_value))

                                End If

                                If J = Counting2 Then Exit Do
                                table2.MoveNext()
                            Loop

                        End If
                        table2.Close()

                        'Macro system is based on substitution and sequential looping

                        'evaluate each SUB{...} section and place its result in the macro
                        Do
                            ' Each pass takes the first "{" and the first "}" in the text,
                            ' evaluates what lies between them and puts the result in place of the
                            ' whole SUB{...} section. Passes repeat until no "SUB" remains, so
                            ' sections must not be nested.
                            index_found = InStr(macro_text, "SUB")
                            If index_found <> 0 Then
                                index_found = InStr(macro_text, "SUB")
                                index_mSubstart = InStr(macro_text, "{")
                                index_mSubend = InStr(macro_text, "}")
                                sub_string = macro_text.substring(index_mSubstart, (index_mSubend - index_mSubstart) - 1)
                                ' DataTable.Compute evaluates the string as a DataColumn
                                ' expression with no row filter. Text it cannot parse raises an
                                ' exception, and the Finally block then closes both databases.
                                sub_result = New DataTable().Compute(sub_string, Nothing)
                                macro_text = Replace(macro_text, "SUB{" & sub_string & "}", LocaleRep(sub_result))
                            Else
                                Exit Do
                            End If
                        Loop

                        'check for next case of MAXOF
                        Do
                            ' Splitting on "MAXOF" gives one more piece than there are
                            ' occurrences, so get_MAXOF is called once per occurrence counted. For
                            ' example, "MAXOF(a,b)+MAXOF(c,d)" gives 3 pieces and 2 calls. The
                            ' outer loop checks again and only ends once no "MAXOF" remains.
                            index_found = InStr(macro_text, "MAXOF")
                            If index_found <> 0 Then
                                index_Minmax_array = Split(macro_text, "MAXOF")
                                index_Minmax_array_len = index_Minmax_array.Length - 1
                                loop_count = 0
                                Do

                                    loop_count = loop_count + 1
                                    macro_text = get_MAXOF(macro_text)
                                    If loop_count = index_Minmax_array_len Then Exit Do

                                Loop
                            Else
                                Exit Do
                            End If
                        Loop

                        'check for next case of MINOF
                        Do
                            ' MINOF sections are resolved the same way, after all MAXOF sections,
                            ' so the result depends on this order when the two are combined.
                            index_found = InStr(macro_text, "MINOF")
                            If index_found <> 0 Then
                                index_Minof_array = Split(macro_text, "MINOF")
                                index_Minmax_array_len = index_Minof_array.Length - 1
                                loop_count = 0
                                Do

                                    loop_count = loop_count + 1
                                    macro_text = get_MINOF(macro_text)
                                    If loop_count = index_Minmax_array_len Then Exit Do

                                Loop
                            Else
                                Exit Do
                            End If
                        Loop

                        ' What remains after all substitutions must be a single arithmetic
                        ' expression; its result is the indicator's raw score.
                        macro_total_value = New DataTable().Compute(macro_text, Nothing)

                        ' For negative-direction indicators a positive score is flipped, for
                        ' example 12 becomes -12. Scores already zero or below stay as they are.
                        If Direction_result = "N" Then
                            'negative indicator
                            If macro_total_value > 0 Then macro_total_value = 0 - macro_total_value
                        End If

' Both zero-area shortcuts arrive here with a score of 0 and skip the negation above.
ARABLE_Q_or_M:

                        'constrain value to 100 for pest control indicators
                        If US_CAPPestControl = 1 Then
                            ' When US_CAPPestControl is 1, indicators 132 and 133 are capped at
                            ' 100.
                            If IID_raw_value = 132 Or IID_raw_value = 133 Then
                                If macro_total_value > 100 Then macro_total_value = 100
                            End If
                        End If

                        DataGridRow = 0

                        ' The grid is searched from row 0 for an existing row for this indicator.
                        ' A match is overwritten; otherwise a new row is appended at the end.
                        If dgv_impact_quessa.Rows.Count > 0 Then
                            'search for row already present for this indicator
                            Row_count = -1
                            Do
                                Row_count = Row_count + 1

                                ' Rows are matched on IID alone, so a later call for another LID
                                ' or FID writes over the same row.
                                If dgv_impact_quessa.Rows(Row_count).Cells("IID").Value = table.Fields("IID").Value Then

                                    DataGridRow = Row_count
                                    GoTo WRITE_DATA

                                Else
                                    If Row_count = dgv_impact_quessa.Rows.Count - 1 Then

                                        Exit Do

                                    End If
                                End If
                            Loop
                        End If

                        'not found line in dgv - add new row
                        dgv_impact_quessa.Rows.Add()

                        'new row needs to be the highest row number
                        DataGridRow = dgv_impact_quessa.Rows.Count - 1

' DataGridRow now points either to the matched row or to the newly added last row.
WRITE_DATA:

                        dgv_impact_quessa.Rows(DataGridRow).Cells("LID").Value = LID
                        dgv_impact_quessa.Rows(DataGridRow).Cells("FID").Value = FID
                        dgv_impact_quessa.Rows(DataGridRow).Cells("Itype").Value = Type_result
                        dgv_impact_quessa.Rows(DataGridRow).Cells("IID").Value = table.Fields("IID").Value

                        ' "Value" holds the raw score, and "Scaled" holds either that same score
                        ' or the score adjusted by feature size.
                        dgv_impact_quessa.Rows(DataGridRow).Cells("Value").Value = macro_total_value

                        ' Indicators flagged "N" are copied unscaled. All others are multiplied by
                        ' uwsize / 10000; for example, a score of 5 with uwsize 2500 gives 1.25.
                        If Scaling_Neut = "N" Then
                            dgv_impact_quessa.Rows(DataGridRow).Cells("Scaled").Value = macro_total_value
                        Else
                            dgv_impact_quessa.Rows(DataGridRow).Cells("Scaled").Value = macro_total_value * (uwsize / 10000)
                        End If

                        ' Marking the indicator "Saved" is what lets a later Recalc_only call skip
                        ' it, depending on what does_indicator_need_recalculating reports.
                        Call set_indicator_recalculation_status(LID, IID_raw_value, "Saved")

                        ' rows_written counts the rows written in this call, including zero-area rows.
                        rows_written = rows_written + 1

                    End If

SKIP_INDI:

                    ' The SKIP_INDI jumps also reach this check, so skipped rows still count
                    ' toward Counting and the loop ends on time.
                    If i = Counting Then Exit Do

                    table.MoveNext()
                Loop

                ' This recordset is only closed on the non-empty path; on the EOF path it was
                ' closed right after opening.
                table.Close()

            End If

        End If 'deal only with results IIDs

        table = Nothing
        table2 = Nothing

        Finally
        ' Closing a database also closes any of its recordsets still open.
        If Not IsNothing(DB) Then DB.Close()
        DB = Nothing
        ' DB2 is closed after DB, so the farm database stays open until the reference database has
        ' been released.
        If Not IsNothing(DB2) Then DB2.Close()
        DB2 = Nothing
        End Try

        finished = Date.Now

        ' The elapsed time runs from just before the parameter query to the end of the call,
        ' including the time spent closing the databases.
        Duration = finished.Subtract(start).TotalSeconds
        ' The counters only change when at least one grid row was written, zero-area rows
        ' included.
        If rows_written > 0 Then
            'A row has been written - record counts
            processing_current = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", CStr(0))
            ' GetSetting returns a String, and late binding converts it to a number before adding;
            ' for example, "40" plus 3 rows stores "43".
            processing_current = processing_current + rows_written
            SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", CStr(processing_current))

            'get number of processed impacts
            processing_total = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", CStr(0))
            ' The feature total grows by one for each call that wrote any rows, however many
            ' indicators it wrote.
            processing_total = processing_total + 1
            SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", CStr(processing_total))

        End If

    End Sub

    ''' <summary>
    ''' The keys whose value is the one given, in the dictionary's order, e.g. the IIDs of the
    ''' indicators marked "X" in the user's selection.
    ''' </summary>
    Public Function GetKeysByValue(Of TKey, TValue)(ByVal dict As Dictionary(Of TKey, TValue), ByVal val As TValue) As List(Of TKey)
        ' Every pair is scanned and compared with the type's default equality comparer. When
        ' nothing matches, an empty list is returned, which leaves SQL_result empty in
        ' assess_impact_ALL.
        Return (From pair In dict Where EqualityComparer(Of TValue).Default.Equals(pair.Value, val) Select pair.Key).ToList()
    End Function

End Module
