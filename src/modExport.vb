''' <summary>
''' Fills WinForms DataGridView controls with report tables read from the DAO database at
''' current_fmdb: impacts for one indicator or one land feature, a land feature's measurements and
''' parameters, whole-farm parameters, and a grouped list of land features. Each export opens its
''' own DBEngine and database. It walks a recordset by taking RecordCount after MoveLast and
''' stopping when a counter reaches that count. It adds grid rows as it goes, then closes the
''' recordset and the database. Only Export_QuESSA_impact_LID clears the grid first; the others
''' append columns (or, with tp other than 1, only rows) to whatever the grid already holds. Names,
''' units, land details and worst-case references come from shared helpers such as
''' get_indicator_details, get_land_details and get_impact_maxmin_for_feature_impact, and from
''' global settings such as farm_area, US_UseMgCoeff and US_WorstBestCase.
''' </summary>
Module modExport
    'Exports a data table containing all impacts for one indicator
    Public Sub Export_IID_Impact_report_data_table(ByVal EGrid As DataGridView, ByVal IID As Integer, ByVal lst As ListBox)

        ' Columns are appended, not reset. Their names are the keys used by every Cells(...) write
        ' below, so the grid passed in needs exactly these names.
        EGrid.Columns.Add("LID", "LID")
        EGrid.Columns.Add("Land name", "Land name")
        EGrid.Columns.Add("Value", "Impact (per hectare)")
        EGrid.Columns.Add("Value2", "Impact (per m adjacent to crop)")
        EGrid.Columns.Add("Unit", "Unit")
        EGrid.Columns.Add("Normalised", "Normalised impact")
        EGrid.Columns.Add("Area", "Area (ha)")
        EGrid.Columns.Add("Scaled", "Scaled impact")

        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        ' All working values are Object, so the arithmetic and comparisons below are late-bound
        ' and act on whatever types the recordset fields and helper functions return.
        Dim land_area, LID, unit_conv_type As Object
        Dim value2, IID_worstcase, IID_worstcase2 As Object
        Dim init_count, feature_impact_norm As Object
        Dim unit_type, NumRec, row_index As Object
        Dim ownland_val, pubrail_val, LinearSum, NLTOwnLand As Object

        work_DBEngine = New DAO.DBEngine
        ' The path comes from the global current_fmdb; the database is opened non-exclusive and
        ' writable and is closed at the end of the method.
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)

        ' Returns one record per land feature that has an impact for this indicator; the integer
        ' IID is concatenated straight into the SQL text.
        sql = "SELECT * from [Impact] where [IID] = " & IID
        work_Rowset = work_db.OpenRecordset(sql)
        ' An empty result closes the recordset and adds no rows, so the grid shows only the
        ' headers.
        If work_Rowset.EOF = True Then
            work_Rowset.Close()

        Else

            'Get number of records
            work_Rowset.MoveLast()
            ' The MoveLast just before this is needed because a DAO recordset's RecordCount counts
            ' only the records visited so far; the loop depends on NumRec being the full count.
            NumRec = work_Rowset.RecordCount
            work_Rowset.MoveFirst()
            init_count = 0
            ' The loop is driven by a counter: init_count counts processed records, and the loop
            ' ends when it equals NumRec, so MoveNext is never called past the last record.
            Do


                init_count = init_count + 1

                ' Per-record values are reset so that a record taking a shorter path does not
                ' inherit the previous record's NLTOwnLand or value2.
                NLTOwnLand = 0
                value2 = 0

                'Get LID

                LID = work_Rowset.Fields("LID").Value

                ''''''''''''''''''''
                EGrid.Rows.Add()
                ' The new row is the last row in the grid. Its index is captured so that every
                ' cell write for this record targets it.
                row_index = EGrid.Rows.Count - 1

                '''''''''''''''

                'Collect Value
                value2 = 0
                ' A null Value is treated as 0 for the display, normalisation and scaling below.
                If IsDBNull(work_Rowset.Fields("Value").Value) = False Then
                    value2 = work_Rowset.Fields("Value").Value
                End If

                'Convert Land cover to (1) Metres from edge of crop
                If US_UseMgCoeff = 1 Then
                    ' unit_conv_type is passed to get_impact_maxmin_for_feature_impact. It is 1
                    ' only when the global US_UseMgCoeff is 1, and 0 otherwise.
                    unit_conv_type = 1
                Else
                    unit_conv_type = 0 '(Not available for IID 135)
                End If
                '''''''''''''''''''''''
                'Check the impact can be converted using this metric ie worst case scenario possible (otherwise move on to next impact)

                unit_type = get_indicator_details(IID, 11)
                'Uses Distance Factors - Can not be scaled
                If unit_type = "N" Then

                    ' Indicators whose detail 11 is "N" skip every calculation. The row already
                    ' added above stays in the grid with empty cells, and control jumps to the
                    ' record-advance step.
                    GoTo next_IID_A

                End If
                ''''''''''''''
                feature_impact_norm = 0

                'Normalise data within each SNH/impact intersection
                unit_type = get_indicator_details(IID, 4)


                'Get total land area of land class
                land_area = get_land_details(LID, -4) / 10000 'Get land class total area


                'Collect Natural Land suface type coverage
                ownland_val = get_land_details(LID, -10)
                ' The -10 and -12 land details are summed into LinearSum, the divisor that turns
                ' indicator 135's value into a per-metre figure. -10 is the PID that
                ' Export_feature_details labels as edge length adjacent to arable land.
                pubrail_val = get_land_details(LID, -12)


                ' CDbl forces numeric addition; with late-bound operands holding strings, + would
                ' otherwise concatenate.
                LinearSum = CDbl(ownland_val) + CDbl(pubrail_val)

                ' IID_worstcase is read only when value2 is negative, and IID_worstcase2 only when
                ' value2 is zero or positive. Both start at 0, so a branch that sets neither of
                ' them produces a normalised value of 0.
                IID_worstcase = 0
                IID_worstcase2 = 0

                'Impacts are measured in different units
                'Uses Area Value - Convert to m2
                If unit_type = "S" Then
                    ' For area-based ("S") indicators the reference depends only on farm_area:
                    ' farm_area × 10000 × 4 × 0.4. For example, farm_area 2 gives 20000, then
                    ' 80000, then 32000. IID_worstcase stays 0 here, so a negative value2
                    ' normalises to 0.
                    IID_worstcase2 = farm_area * 10000 'convert farm area to m2
                    IID_worstcase2 = IID_worstcase2 * 4
                    IID_worstcase2 = IID_worstcase2 * 0.4
                Else
                    'Measured as averages
                    'Find maximum/minimum value (Either IID max or (if negative), IID min)
                    IID_worstcase = get_impact_maxmin_for_feature_impact(feature_impact_norm, IID, 1, US_WorstBestCase, QuESSA_SE_Baseline, unit_conv_type)
                    'find overall worst value (IID max or min value * area of land class)
                    IID_worstcase2 = get_impact_maxmin_for_feature_impact(feature_impact_norm, IID, 2, US_WorstBestCase, QuESSA_SE_Baseline, unit_conv_type)

                    'Convert value for IID 135 - Floristic diversity - to m adjacent to crop
                    If IID = 135 Then
                        ' For indicator 135 the mode-2 reference is divided by 20000 and value2 is
                        ' divided by LinearSum, putting both sides on a per-metre basis. Example:
                        ' value2 10 with LinearSum 400 gives NLTOwnLand 0.025, a reference of 1000
                        ' becomes 0.05, and the Normalised cell later shows 50.
                        IID_worstcase2 = IID_worstcase2 / 20000
                        ' A zero LinearSum sets NLTOwnLand to 0 instead of dividing by it.
                        If LinearSum <> 0 Then
                            NLTOwnLand = value2 / LinearSum
                        Else
                            NLTOwnLand = 0
                        End If
                    End If
                End If


                EGrid.Rows.Item(row_index).Cells("LID").Value = LID
                ' The land name is looked up by LID, and the raw value is shown rounded to 4
                ' decimal places.
                EGrid.Rows.Item(row_index).Cells("Land name").Value = get_land_name(LID)
                EGrid.Rows.Item(row_index).Cells("Value").Value = Math.Round(value2, 4)

                'we also want to record impacts relative to metres from edge of arable crop for woodland
                If IID = 135 Then
                    ' Only indicator 135 gets a per-metre figure; every other indicator shows the
                    ' text "NA" in this column.
                    If LinearSum <> 0 Then
                        EGrid.Rows.Item(row_index).Cells("Value2").Value = Math.Round(NLTOwnLand, 4)
                    Else
                        EGrid.Rows.Item(row_index).Cells("Value2").Value = 0
                    End If
                Else
                    EGrid.Rows.Item(row_index).Cells("Value2").Value = "NA"
                End If

                ' Indicator detail 6 supplies the unit label.
                EGrid.Rows.Item(row_index).Cells("Unit").Value = get_indicator_details(IID, 6)

                ' Negative values are measured against IID_worstcase, and zero or positive values
                ' against IID_worstcase2. Each result is a percentage rounded to 2 places, and a
                ' zero reference writes 0 instead of dividing.
                If value2 < 0 Then

                    If IID_worstcase = 0 Then
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = 0
                    Else
                        ' The sign is kept by negating the ratio of absolute values. value2 -3
                        ' with a reference of -12 gives -(3/12)×100 = -25, and a reference of +12
                        ' gives the same -25.
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round(0 - (Math.Abs(value2) / Math.Abs(IID_worstcase)) * 100, 2)
                    End If
                Else
                    If IID_worstcase2 = 0 Then
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = 0
                    Else
                        If IID = 135 Then

                            ' Indicator 135 is normalised on its per-metre value, matching the
                            ' per-metre reference built above.
                            EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round((NLTOwnLand / IID_worstcase2) * 100, 2)

                        Else

                            ' Example: value2 50 against a reference of 200 gives 25.
                            EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round((value2 / IID_worstcase2) * 100, 2)
                        End If
                    End If

                End If
                ' Area is the -4 land detail divided by 10000, so 25000 becomes 2.5. Scaled is
                ' value2 × that area rounded to 2 places, so value2 4 gives 10.
                EGrid.Rows.Item(row_index).Cells("Area").Value = land_area
                EGrid.Rows.Item(row_index).Cells("Scaled").Value = Math.Round(value2 * land_area, 2)
                '''''''''''



next_IID_A:
                ' Both the normal path and the "N" skip arrive here, so skipped records still
                ' count toward NumRec and the loop stops on the last record.
                If init_count = NumRec Then

                    Exit Do
                Else
                    work_Rowset.MoveNext()

                End If
            Loop
            work_Rowset.Close()

        End If
        ' This runs on both the empty and non-empty paths, so the database opened above is closed
        ' whether or not any impact matched.
        work_Rowset = Nothing
        work_db.Close()
        work_db = Nothing


        ''''''''''''''''''''''
    End Sub

    'Here is a module that exports a data table for the FEAST (BAP) outputs

    Public Sub Export_icon_report_table_view_ALL_impacts(ByVal EGrid As DataGridView, ByVal LID As Integer, ByVal lst As ListBox)


        ' Same calculation as the per-indicator export, but rows are the indicators of one land
        ' feature. IID, category (detail 7) and indicator name (detail 1) replace the land
        ' columns.
        EGrid.Columns.Add("IID", "IID")
        EGrid.Columns.Add("Cat01", "Cat01")
        EGrid.Columns.Add("Impact", "Impact category")
        EGrid.Columns.Add("Value", "Impact (per hectare)")
        EGrid.Columns.Add("Value2", "Impact (per m adjacent to crop)")
        EGrid.Columns.Add("Unit", "Unit")
        EGrid.Columns.Add("Normalised", "Normalised impact")
        EGrid.Columns.Add("Area", "Area (ha)")
        EGrid.Columns.Add("Scaled", "Scaled impact")
        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        Dim land_area, SNH_Type, unit_conv_type As Object
        Dim value2, IID, IID_worstcase, IID_worstcase2 As Object
        Dim init_count, feature_impact_norm As Object
        Dim unit_type, NumRec, row_index As Object
        Dim ownland_val, pubrail_val, LinearSum, NLTOwnLand As Object

        work_DBEngine = New DAO.DBEngine
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)

        ' Every impact record for one land feature; each record may belong to a different
        ' indicator.
        sql = "SELECT * from [Impact] where [LID] = " & LID
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = True Then
            work_Rowset.Close()

        Else

            'Get number of records
            work_Rowset.MoveLast()
            ' Full count after MoveLast, used by the counter-driven loop below as in the
            ' per-indicator export.
            NumRec = work_Rowset.RecordCount
            work_Rowset.MoveFirst()
            init_count = 0
            Do


                init_count = init_count + 1

                NLTOwnLand = 0
                value2 = 0

                'Get SNH type

                SNH_Type = work_Rowset.Fields("IType").Value
                

                ''''''''''''''''''''
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1

                '''''''''''''''
                'Get IID

                IID = work_Rowset.Fields("IID").Value
                'Collect Value
                If IsDBNull(work_Rowset.Fields("Value").Value) = False Then
                    ' IID changes from record to record here, so every indicator lookup below is
                    ' repeated for each row. A null Value leaves value2 at 0.
                    value2 = work_Rowset.Fields("Value").Value
                End If

                'Convert Land cover to (1) Metres from edge of crop
                If US_UseMgCoeff = 1 Then
                    unit_conv_type = 1
                Else
                    unit_conv_type = 0 '(Not available for IID 135)
                End If

                '''''''''''''''''''''''
                'Check the impact can be converted using this metric ie worst case scenario possible (otherwise move on to next impact)

                unit_type = get_indicator_details(IID, 11)

                'Uses Distance Factors - Can not be scaled
                If unit_type = "N" Then

                    ' A skipped indicator leaves its newly added row fully empty, including the
                    ' IID cell, because the cell writes come after the skip.
                    GoTo next_feature_validB

                End If
                ''''''''''''''

                feature_impact_norm = 0

                'Normalise data within each SNH_Type/impact intersection
                unit_type = get_indicator_details(IID, 4)
                

                'Get total land area of land class
                land_area = get_land_details(LID, -4) / 10000 'Get land class total area


                'Collect Natural Land suface type coverage
                ownland_val = get_land_details(LID, -10)


                ' The land area and edge lengths depend only on LID, which is fixed for the whole
                ' call, so each record fetches the same values again.
                pubrail_val = get_land_details(LID, -12)

                ' LinearSum is used only in the per-metre conversion for indicator 135.
                LinearSum = CDbl(ownland_val) + CDbl(pubrail_val)

                IID_worstcase = 0
                IID_worstcase2 = 0

                'Impacts are measured in different units
                'Uses Area Value - Convert to m2
                If unit_type = "S" Then
                    ' The area-based reference is identical to the per-indicator export: farm_area
                    ' × 16000 in total.
                    IID_worstcase2 = farm_area * 10000 'convert farm area to m2
                    IID_worstcase2 = IID_worstcase2 * 4
                    IID_worstcase2 = IID_worstcase2 * 0.4
                Else
                    'Measured as averages
                    'Find maximum/minimum value (Either IID max or (if negative), IID min)
                    IID_worstcase = get_impact_maxmin_for_feature_impact(feature_impact_norm, IID, 1, US_WorstBestCase, QuESSA_SE_Baseline, unit_conv_type)
                    'find overall worst value (IID max or min value * area of land class)
                    IID_worstcase2 = get_impact_maxmin_for_feature_impact(feature_impact_norm, IID, 2, US_WorstBestCase, QuESSA_SE_Baseline, unit_conv_type)

                    'Convert value for IID 135 - Floristic diversity - to m adjacent to crop
                    If IID = 135 Then
                        ' Same per-metre conversion for indicator 135 as in the per-indicator
                        ' export, with the zero-LinearSum guard.
                        IID_worstcase2 = IID_worstcase2 / 20000
                        If LinearSum <> 0 Then
                            NLTOwnLand = value2 / LinearSum
                        Else
                            NLTOwnLand = 0
                        End If
                    End If

                End If


                EGrid.Rows.Item(row_index).Cells("IID").Value = IID
                ' The category and display name come from indicator details 7 and 1.
                EGrid.Rows.Item(row_index).Cells("Cat01").Value = get_indicator_details(IID, 7)
                EGrid.Rows.Item(row_index).Cells("Impact").Value = get_indicator_details(IID, 1)
                EGrid.Rows.Item(row_index).Cells("Value").Value = Math.Round(value2, 4)

                'we also want to record impacts relative to metres from edge of arable crop for woodland
                If IID = 135 Then
                    If LinearSum <> 0 Then
                        EGrid.Rows.Item(row_index).Cells("Value2").Value = Math.Round(NLTOwnLand, 4)
                    Else
                        EGrid.Rows.Item(row_index).Cells("Value2").Value = 0
                    End If
                Else
                    EGrid.Rows.Item(row_index).Cells("Value2").Value = "NA"
                End If

                EGrid.Rows.Item(row_index).Cells("Unit").Value = get_indicator_details(IID, 6)

                ' Normalisation follows the same sign-dependent rules and zero-reference guards as
                ' the per-indicator export.
                If value2 < 0 Then

                    If IID_worstcase = 0 Then
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = 0
                    Else
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round(0 - (Math.Abs(value2) / Math.Abs(IID_worstcase)) * 100, 2)
                    End If
                Else
                    If IID_worstcase2 = 0 Then
                        EGrid.Rows.Item(row_index).Cells("Normalised").Value = 0
                    Else
                        If IID = 135 Then

                            EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round((NLTOwnLand / IID_worstcase2) * 100, 2)

                        Else
                            EGrid.Rows.Item(row_index).Cells("Normalised").Value = Math.Round((value2 / IID_worstcase2) * 100, 2)

                        End If

                       
                    End If

                End If
                EGrid.Rows.Item(row_index).Cells("Area").Value = land_area
                ' The scaled impact is value2 × the hectare area, rounded to 2 places.
                EGrid.Rows.Item(row_index).Cells("Scaled").Value = Math.Round(value2 * land_area, 2)
                '''''''''''

next_feature_validB:
                ' Skipped records also reach this point, keeping init_count in step with the
                ' recordset position.
                If init_count = NumRec Then

                    Exit Do
                Else
                    work_Rowset.MoveNext()

                End If
            Loop
            work_Rowset.Close()

        End If
        work_Rowset = Nothing
        ' Closed on both the empty and non-empty paths.
        work_db.Close()
        work_db = Nothing


        ''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Copies five named columns from LIDGrid into EGrid, replacing whatever EGrid held.
    ''' impact_unit supplies the last two headers, so "kg" gives "kg" and "kg/ha".
    ''' </summary>
    Public Sub Export_QuESSA_impact_LID(ByVal EGrid As DataGridView, ByVal LIDGrid As DataGridView, ByVal impact_unit As String)
        'Clear Tab table
        EGrid.Rows.Clear()
        ' Rows are cleared before columns, and both are cleared before the new columns are added,
        ' so EGrid starts empty.
        EGrid.Columns.Clear()

        'Set up table

        ''''''''''''''''''''
        EGrid.Columns.Add("LIDName", "Feature")
        EGrid.Columns.Add("Ftype", "Type of SNH")
        EGrid.Columns.Add("USize", "Size")
        EGrid.Columns.Add("Impact", impact_unit)
        ' LIDGrid must have columns with these same five names, because the cells are read from it
        ' by name.
        EGrid.Columns.Add("Impactha", impact_unit & "/ha")

        Dim i, x, j As Object
        ' i walks LIDGrid rows from 0, adding one EGrid row per step and exiting after row
        ' LIDGrid.Rows.Count - 1. The body runs at least once, so LIDGrid needs at least one row.
        i = -1
        Do
            i = i + 1
            EGrid.Rows.Add()
            ' x holds the new row's index, but the writes below address row i. The two match
            ' because EGrid was emptied above.
            x = EGrid.Rows.Count - 1
            j = -1
            ' The inner loop runs once per LIDGrid column, and each pass writes the same five
            ' cells of row i.
            Do
                j = j + 1

                EGrid.Rows.Item(i).Cells("LIDName").Value = LIDGrid.Rows.Item(i).Cells("LIDName").Value

                EGrid.Rows.Item(i).Cells("Ftype").Value = LIDGrid.Rows.Item(i).Cells("Ftype").Value

                EGrid.Rows.Item(i).Cells("USize").Value = LIDGrid.Rows.Item(i).Cells("USize").Value

                EGrid.Rows.Item(i).Cells("Impact").Value = LIDGrid.Rows.Item(i).Cells("Impact").Value

                EGrid.Rows.Item(i).Cells("Impactha").Value = LIDGrid.Rows.Item(i).Cells("Impactha").Value

                If j = LIDGrid.Columns.Count - 1 Then
                    Exit Do
                End If
            Loop
            If i = LIDGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop


    End Sub

    'Here is a module that exports a data table for the FEAST (BAP) outputs

    Public Sub Export_icon_report_table_view_NEW(ByVal EGrid As DataGridView, ByVal GIDorLID As Integer, ByVal tp2 As Integer, ByVal lst As ListBox)


        ' Four columns: category name, raw value, area in square metres and score.
        EGrid.Columns.Add("Impact", "Impact category")
        EGrid.Columns.Add("Value", "Impact (raw data)")
        EGrid.Columns.Add("Area", "Area (m" & "²" & ")")

        EGrid.Columns.Add("Score", "Impact Score")

        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        Dim LID, land_area As Object
        Dim value2 As Object
        Dim init_count, area_factor As Object
        Dim NumRec, row_index As Object


        ' GIDorLID is used only as a land ID here.
        LID = GIDorLID

        ' The area is the raw -4 land detail, kept in square metres rather than converted to
        ' hectares as in the other impact exports. It is fetched once, before the database is
        ' opened, because it does not change per record.
        land_area = 0

        'Collect Land class area from sewn table**
        'This should be the total habitat area
        land_area = get_land_details(LID, -4)


        work_DBEngine = New DAO.DBEngine
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)

        ' Every impact record for the feature; filtering by type happens inside the loop.
        sql = "SELECT * from [Impact] where [LID] = " & LID
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = True Then
            work_Rowset.Close()

        Else

            'Get number of records
            work_Rowset.MoveLast()
            NumRec = work_Rowset.RecordCount
            work_Rowset.MoveFirst()
            init_count = 0
            Do


                init_count = init_count + 1

                ' value2 first holds IType to filter records: only types 1 and 2 produce a row. It
                ' is then reused for the impact value.
                value2 = work_Rowset.Fields("IType").Value
                'If the type (IType) is 1 or 2, then look at the impacts. If not move to the next record.

                If value2 = 1 Or value2 = 2 Then

                    ''''''''''''''''''''
                    EGrid.Rows.Add()
                    ' Rows are added only for records that pass the IType filter, so the row index
                    ' comes from the grid, not from init_count.
                    row_index = EGrid.Rows.Count - 1

                    '''''''''''''''
                    'Get IID

                    EGrid.Rows.Item(row_index).Cells("Impact").Value = get_indicator_details(work_Rowset.Fields("IID").Value, 1)

                    ' Score = value2 / (land_area × 100) × 100, which equals value2 per square
                    ' metre. land_area 500 and value2 20 give area_factor 50000 and a score of
                    ' 0.04.
                    area_factor = land_area * 100
                    ' A null Value counts as 0. Unlike the other impact exports, the raw value and
                    ' the score are written unrounded.
                    value2 = 0
                    If IsDBNull(work_Rowset.Fields("Value").Value) = False Then
                        value2 = work_Rowset.Fields("Value").Value
                    End If
                    EGrid.Rows.Item(row_index).Cells("Value").Value = value2


                    EGrid.Rows.Item(row_index).Cells("Area").Value = land_area
                    ''''''''''''''''''''''
                    'Calculate Score
                    If area_factor = 0 Then
                        EGrid.Rows.Item(row_index).Cells("Score").Value = 0
                    ElseIf value2 < 0 Then

                        EGrid.Rows.Item(row_index).Cells("Score").Value = 0 - ((Math.Abs(value2) / area_factor) * 100)

                    Else
                        EGrid.Rows.Item(row_index).Cells("Score").Value = (value2 / area_factor) * 100
                    End If

                   

                End If

                ' The counter advances for filtered-out records too, so the loop still stops at
                ' the last record.
                If init_count = NumRec Then

                    Exit Do
                Else
                    work_Rowset.MoveNext()

                End If
            Loop
            work_Rowset.Close()

        End If
        work_Rowset = Nothing
        work_db.Close()
        work_db = Nothing


        ''''''''''''''''''''''

    End Sub

    'Here is a module that exports a data table for the FEAST (BAP) outputs

    Public Sub Export_feature_details(ByVal EGrid As DataGridView, ByVal LID As Integer, ByVal tp As Integer)
        ' Columns are added only when tp is 1. Otherwise rows are appended to a grid that must
        ' already have Parameter and Value columns.
        If tp = 1 Then
            EGrid.Columns.Add("Parameter", "Parameter")
            EGrid.Columns.Add("Value", "Value")
        End If
        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        Dim FTypeName As Object
        Dim row_index As Object

        work_DBEngine = New DAO.DBEngine
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)


        '''''''''''''''''''''''''''''''''''''''''''''''

        ''''''''''''SNH TYPE
        'Add in Feature Type
        EGrid.Rows.Add()
        row_index = EGrid.Rows.Count - 1
        EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Feature type"
        ' Each block queries the Data table for one PID of this LID. Under PID -3, the Value ID is
        ' a key into Feature_Type_Name_data_dictionary.
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -3"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = True Then
            ' A missing record still produces a row, showing "Unknown".
            FTypeName = "Unknown"
        Else
            FTypeName = Feature_Type_Name_data_dictionary(work_Rowset.Fields("Value ID").Value)
        End If

        EGrid.Rows.Item(row_index).Cells("Value").Value = FTypeName

        ' Each recordset is closed before the variable is reused for the next query on the same
        ' database.
        work_Rowset.Close()
        '''''''''''NEW OR EXISTING (if existing woodland)

        EGrid.Rows.Add()
        row_index = EGrid.Rows.Count - 1
        EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Existing or New"
        ' Under PID -2, Value ID 1 means Existing and any other value means New. If no record
        ' exists, the row shows Unknown.
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -2"
        work_Rowset = work_db.OpenRecordset(sql)
        'Get the existing/new impact (might be a red herring)
        If work_Rowset.EOF = True Then
            FTypeName = "Unknown"
        Else

            If work_Rowset.Fields("Value ID").Value = 1 Then
                FTypeName = "Existing"
            Else
                FTypeName = "New"
            End If

        End If
        EGrid.Rows.Item(row_index).Cells("Value").Value = FTypeName
        work_Rowset.Close()

        '''''''''''AREA
        'Add in area
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -4"
        ' From here on, each measurement (area, width, length, number, height, distance, edge
        ' length) gets a row only when its record exists and Value is non-zero. An absent or zero
        ' measurement leaves no row, unlike the two rows above.
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If work_Rowset.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Area (m" & "²" & ")"

                EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

            End If
        End If
        work_Rowset.Close()
        '''''''''''Width
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -5"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If work_Rowset.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Width (m)"

                EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

            End If
        End If
        work_Rowset.Close()
        '''''''''''Length
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -6"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If work_Rowset.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Length (m)"

                EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

            End If
        End If
        work_Rowset.Close()
        '''''''''''Number
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -7"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If work_Rowset.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Number"

                EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

            End If
        End If
        work_Rowset.Close()
        '''''''''''HEIGHT
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -8"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If work_Rowset.Fields("Value").Value <> 0 Then
                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Height (m)"

                EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

            End If
        End If
        work_Rowset.Close()

        '''''''''''DISTANCE TO SNH
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -9"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            ' The last two measurements also skip a null Value before the zero test.
            If IsDBNull(work_Rowset.Fields("Value").Value) = False Then
                If work_Rowset.Fields("Value").Value <> 0 Then
                    EGrid.Rows.Add()
                    row_index = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Distance to SNH (m)"

                    EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

                End If
            End If
        End If
        work_Rowset.Close()

        '''''''''''Length of edge adjacent to arable land
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -10"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = False Then
            If IsDBNull(work_Rowset.Fields("Value").Value) = False Then
                If work_Rowset.Fields("Value").Value <> 0 Then
                    EGrid.Rows.Add()
                    row_index = EGrid.Rows.Count - 1
                    EGrid.Rows.Item(row_index).Cells("Parameter").Value = "Length of edge adjacent to arable land (m)"

                    EGrid.Rows.Item(row_index).Cells("Value").Value = work_Rowset.Fields("Value").Value

                End If
            End If
        End If
        work_Rowset.Close()
        work_Rowset = Nothing
        ' One database connection serves all eight queries and is closed here.
        work_db.Close()
        work_db = Nothing



    End Sub


    'Here is a module that exports a data table for the FEAST (BAP) outputs

    Public Sub Export_whole_farm_parameters(ByVal EGrid As DataGridView)
        ' Two-column listing with one row per record of the Whole Farm Parameters table.
        EGrid.Columns.Add("Parameter", "Parameter")
        EGrid.Columns.Add("Value", "Value")

        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        Dim init_count, PID, CID, name_wf, NumRec, row_index As Object
        work_DBEngine = New DAO.DBEngine
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)

        ' The query has no filter, so every stored whole-farm parameter is listed in recordset
        ' order.
        sql = "SELECT * from [Whole Farm Parameters]"
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = True Then
            work_Rowset.Close()

        Else
            work_Rowset.MoveLast()

            NumRec = work_Rowset.RecordCount
            work_Rowset.MoveFirst()

            init_count = 0
            Do
                init_count = init_count + 1

                EGrid.Rows.Add()
                row_index = EGrid.Rows.Count - 1

                'Adds whole farm parameters values to BAP
                PID = work_Rowset.Fields("PID").Value
                CID = work_Rowset.Fields("CID").Value
                ' The parameter name comes from PID; how the value cell is filled depends on PID's
                ' sign.
                name_wf = get_parameter_name_fromID(PID)
                EGrid.Rows.Item(row_index).Cells("Parameter").Value = name_wf

                'find the parameter v alue or classification
                If PID > 0 Then
                    ' Positive PIDs are classified parameters: parameter_class_from_ID in mode 1
                    ' turns the CID into a class label.
                    name_wf = parameter_class_from_ID(PID, CID, 1)
                Else
                    ' PID -2 maps CID 1 to Existing and CID 2 to New. For any other CID, name_wf
                    ' keeps the parameter name set above, and that name fills the Value cell.
                    If PID = -2 Then
                        If work_Rowset.Fields("CID").Value = 1 Then
                            name_wf = "Existing"
                        End If
                        If work_Rowset.Fields("CID").Value = 2 Then
                            name_wf = "New"
                        End If
                    Else
                        ' Other non-positive PIDs show the stored Value as it is.
                        name_wf = work_Rowset.Fields("Value").Value
                    End If

                End If
                EGrid.Rows.Item(row_index).Cells("Value").Value = name_wf

                ' Counter-driven exit, as in the impact exports.
                If init_count = NumRec Then

                    Exit Do
                Else
                    work_Rowset.MoveNext()

                End If
            Loop
            work_Rowset.Close()

        End If
        work_Rowset = Nothing
        work_db.Close()
        work_db = Nothing

    End Sub
    ''' <summary>
    ''' Lists land features by group. sGID 0 means every group plus a leading Group column; any
    ''' other value means that one group with no Group column.
    ''' </summary>
    Public Sub Export_land_table(ByVal sGID As Integer, ByVal EGrid As DataGridView)
        Dim sql, sql2 As String
        Dim db As DAO.Database
        Dim DBEngine As DAO.DBEngine
        Dim Rowset, Rowset2 As DAO.Recordset
        Dim GID, GName, LID, NumRec, row_index, size_text, FTName As Object
        Dim PTFeatureID, Widthm, Heightm, Lengthm, Distancem, AdjHabm As Object
        Dim Aream, Numberofim, GID_init, NumRec3, LID_init As Object

        DBEngine = New DAO.DBEngine
        db =
            DBEngine.OpenDatabase(current_fmdb, False, False)

        If sGID = 0 Then
            sql = "SELECT * from [Groups]"
        Else
            sql = "SELECT * from [Groups] where [GID] = " & sGID
        End If


        Rowset = db.OpenRecordset(sql)
        ' With no matching group, the database is closed here and no columns are added.
        If Rowset.EOF = True Then
            Rowset.Close()
            db.Close()
            Rowset = Nothing
            db = Nothing

        Else
            'GetGroupName
            If sGID = 0 Then
                EGrid.Columns.Add("Group", "Group")
            End If
            EGrid.Columns.Add("Name", "Name")
            EGrid.Columns.Add("Type of feature", "Type of feature")
            EGrid.Columns.Add("Size", "Size")
            ' The outer loop runs over groups and the inner loop over each group's Land records;
            ' both take their counts after MoveLast.
            Rowset.MoveLast()
            NumRec3 = Rowset.RecordCount
            Rowset.MoveFirst()
            GID_init = 0
            Do
                GID_init = GID_init + 1
                'Get the Group ID and name of the group
                GID = Rowset.Fields("GID").Value
                GName = Rowset.Fields("Group name").Value
                'Get details of features in the group
                sql2 = "SELECT * from [Land] where [GID] = " & GID
                ' A group with no land records adds no rows.
                Rowset2 = db.OpenRecordset(sql2)
                If Rowset2.EOF = True Then
                    Rowset2.Close()

                Else
                    Rowset2.MoveLast()
                    NumRec = Rowset2.RecordCount
                    Rowset2.MoveFirst()
                    LID_init = 0
                    Do
                        LID_init = LID_init + 1

                        LID = Rowset2.Fields("LID").Value
                        'Adds in LIDs/LIDnames/PTFeatureIDs & PTFeatureTypes
                        EGrid.Rows.Add()
                        row_index = EGrid.Rows.Count - 1
                        If sGID = 0 Then
                            EGrid.Rows.Item(row_index).Cells("Group").Value = GName
                        End If

                        EGrid.Rows.Item(row_index).Cells("Name").Value = Rowset2.Fields("Land Name").Value

                        ' The feature-type name is looked up only when the dictionary holds the
                        ' ID; otherwise the cell is blank.
                        PTFeatureID = get_land_feature_ID(LID)
                        If Feature_Type_Name_data_dictionary.ContainsKey(PTFeatureID) Then FTName = Feature_Type_Name_data_dictionary(PTFeatureID) Else FTName = ""
                        EGrid.Rows.Item(row_index).Cells("Type of feature").Value = FTName


                        ' The seven size values are reset before each feature so that none carries
                        ' over from the previous feature.
                        Aream = Nothing

                        Widthm = Nothing

                        Lengthm = Nothing

                        Numberofim = Nothing

                        Heightm = Nothing

                        Distancem = Nothing

                        AdjHabm = Nothing

                        ' The size codes are the PIDs labelled in Export_feature_details, from -4
                        ' (area) to -10 (edge length adjacent to arable land).
                        Aream = get_land_size(Rowset2.Fields("LID").Value, -4)

                        Widthm = get_land_size(Rowset2.Fields("LID").Value, -5)


                        Lengthm = get_land_size(Rowset2.Fields("LID").Value, -6)


                        Numberofim = get_land_size(Rowset2.Fields("LID").Value, -7)


                        Heightm = get_land_size(Rowset2.Fields("LID").Value, -8)


                        Distancem = get_land_size(Rowset2.Fields("LID").Value, -9)


                        AdjHabm = get_land_size(Rowset2.Fields("LID").Value, -10)



                        ' size_text is built in a fixed order: length, area, trees, width, height,
                        ' distance, edge length. Parts are joined by "; ", and each part appears
                        ' only if its value is set and non-zero. Example: length 120 and width 3
                        ' give "Length: 120m; Width: 3m".
                        size_text = ""

                        If Not IsNothing(Lengthm) And Lengthm <> 0 Then
                            size_text = size_text & "Length: " & Lengthm & "m"
                        End If

                        If Not IsNothing(Aream) And Aream <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If

                            size_text = size_text & "Area: " & Aream & "m" & "²"

                        End If

                       
                        If Not IsNothing(Numberofim) And Numberofim <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If
                            size_text = size_text & "Trees: " & Numberofim

                        End If

                        If Not IsNothing(Widthm) And Widthm <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If


                            size_text = size_text & "Width: " & Widthm & "m"

                        End If
                        If Not IsNothing(Heightm) And Heightm <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If


                            size_text = size_text & "Height: " & Heightm & "m"

                        End If 'Heightm

                        If Not IsNothing(Distancem) And Distancem <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If


                            size_text = size_text & "Distance to SNH: " & Distancem & "m"

                        End If

                        If Not IsNothing(AdjHabm) And AdjHabm <> 0 Then

                            If size_text <> "" Then
                                size_text = size_text & "; "
                            End If


                            size_text = size_text & "Length of edge adjacent to arable land: " & AdjHabm & "m"

                        End If
                        If size_text = "" Then
                            ' With no size data, the cell gets an HTML anchor whose target is the
                            ' LID followed by ".fea". LID 7 gives href=7.fea with the text Enter
                            ' data.
                            size_text = "<a href=" & LID & ".fea>Enter data</a>"
                        End If
                        EGrid.Rows.Item(row_index).Cells("Size").Value = size_text

                        ' Here MoveNext runs before the count test, unlike the other loops. After
                        ' the last record it moves to EOF, and the loop then exits without reading
                        ' further.
                        Rowset2.MoveNext()

                        If LID_init = NumRec Then

                            Exit Do

                        Else
                        End If

                    Loop
                    Rowset2.Close()

                End If

                ' Groups advance in the same order: move first, then compare GID_init with
                ' NumRec3.
                Rowset.MoveNext()

                If GID_init = NumRec3 Then
                    Exit Do
                Else
                End If


            Loop
            ' The database is closed inside this branch; the empty-result branch above closes it
            ' separately.
            Rowset.Close()
            Rowset = Nothing
            db.Close()
            db = Nothing

        End If
    End Sub
    'Here is a module that exports a data table
    Public Sub Export_feature_parameters(ByVal LID As Integer, ByVal EGrid As DataGridView, ByVal tp As Integer)
        Dim PName As Object
        ' As in Export_feature_details, tp 1 adds the columns and other values append to columns
        ' already present.
        If tp = 1 Then
            EGrid.Columns.Add("Parameter", "Parameter")
            EGrid.Columns.Add("Value", "Value")
        End If
        'Working Variables

        Dim sql As String
        Dim work_db As DAO.Database
        Dim work_DBEngine As DAO.DBEngine
        Dim work_Rowset As DAO.Recordset
        Dim PID, cid As Object
        Dim x, NumRec, init_count As Object
        'Open the database
        work_DBEngine = New DAO.DBEngine
        work_db =
            work_DBEngine.OpenDatabase(current_fmdb, False, False)

        'open up the line in the table.
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] > 0"

        ' Only positive PIDs are selected, i.e. classified parameters; the negative measurement
        ' PIDs are shown by Export_feature_details.
        work_Rowset = work_db.OpenRecordset(sql)
        If work_Rowset.EOF = True Then
            work_Rowset.Close()
        Else
            work_Rowset.MoveLast()

            NumRec = work_Rowset.RecordCount
            work_Rowset.MoveFirst()

            init_count = 0
            Do
                init_count = init_count + 1

                ' A null Value ID jumps to the loop end before any row is added, so that parameter
                ' is left out but still counted toward NumRec.
                If Not IsDBNull(work_Rowset.Fields("Value ID").Value) Then
                    cid = work_Rowset.Fields("Value ID").Value
                Else
                    GoTo nextparam
                End If
                PID = work_Rowset.Fields("PID").Value
                'find the parameter name
                PName = get_parameter_name_fromID(PID)


                EGrid.Rows.Add()
                x = EGrid.Rows.Count - 1
                ' PName is reused: first it holds the parameter name, then the class label for
                ' this PID and Value ID from parameter_class_from_ID in mode 1.
                EGrid.Rows.Item(x).Cells("Parameter").Value = PName

                'find the parameter value or classification
                PName = parameter_class_from_ID(PID, cid, 1)


                EGrid.Rows.Item(x).Cells("Value").Value = PName

nextparam:

                ' Reached after skipped parameters too, so the loop still ends on the last record.
                If init_count = NumRec Then

                    Exit Do
                    'exit loop when last entry reached
                Else
                    work_Rowset.MoveNext()

                End If
            Loop
            work_Rowset.Close()

        End If
        work_Rowset = Nothing
        ' Closes the database on both the empty and non-empty paths.
        work_db.Close()
        work_db = Nothing


        ''''''''''''''''''''''
    End Sub

End Module
