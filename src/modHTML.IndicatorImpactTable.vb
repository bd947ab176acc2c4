' Fills a DataGridView with one row per Impact record for a given indicator, and builds HTML
' anchors that point text at a definition. The grid routine opens the current database, walks the
' Impact rows for the indicator, and for each one calls lookup helpers for indicator details, land
' details and min/max impacts across features. Which bound a value is normalised against depends
' on the indicator type and on user settings. The link function is independent of the grid
' routine.
Partial Module modHTML
    Public Sub IID_Impact_report_data_table(ByVal EGrid As DataGridView, ByVal IID As Integer, ByVal lst As ListBox)

        ' Cells are later filled by these column names, so renaming a column here means renaming
        ' every later Cells(...) lookup too.
        EGrid.Columns.Add("LID", "LID")
        EGrid.Columns.Add("Land name", "Land name")
        EGrid.Columns.Add("Value", "Impact (per hectare)")
        EGrid.Columns.Add("Value2", "Impact (per m adjacent to crop)")
        EGrid.Columns.Add("Unit", "Unit")
        EGrid.Columns.Add("Normalised", "Normalised impact")
        EGrid.Columns.Add("Area", "Area (ha)")
        EGrid.Columns.Add("Scaled", "Scaled impact")

        Dim dbe As New DAO.DBEngine
        Dim dbs As DAO.Database
        Dim rst As DAO.Recordset
        Dim SQL As String
        Dim LID As Object
        Dim value As Object
        Dim type As Object
        Dim area As Object
        Dim r As Object
        Dim param As Object
        Dim indicator_active As Object
        Dim Max_feature_impact_value As Object
        Dim Min_feature_impact_value As Object
        Dim lndcap As Object
        Dim lndcap1 As Object
        Dim lndcap2 As Object
        Dim RowNum As Object
        Dim i As Object
        Dim adj As Object

        ' DAO OpenDatabase with Exclusive=False and ReadOnly=False opens the file shared and
        ' writable.
        dbs = dbe.OpenDatabase(current_fmdb, False, False)
        Try
        SQL = "SELECT * from [Impact] where [IID] = " & IID
        rst = dbs.OpenRecordset(SQL)

        ' An empty recordset jumps straight to CleanUp, which leaves the grid with headers only;
        ' the Finally block still closes both objects.
        If rst.EOF Then
            GoTo CleanUp
        End If

        ' DAO RecordCount only counts rows already visited, so MoveLast forces the full count
        ' before returning to the first row.
        rst.MoveLast()
        RowNum = rst.RecordCount
        rst.MoveFirst()

        'params are stored as impact attributes rather than table fields as different for LPs and HIs

        i = 0
        ' The loop ends when the counter reaches RowNum rather than by testing EOF, so RowNum must
        ' be the true row count.
        Do While 1
            i = i + 1
            adj = 0
            value = 0

            LID = rst.Fields("LID").Value
            EGrid.Rows.Add()
            ' The row is added before the active check, so an inactive indicator still gets an
            ' empty row for each record.
            r = EGrid.Rows.Count - 1

            value = rst.Fields("Value").Value
            ' A null Value becomes 0, so later arithmetic and rounding never see DBNull.
            If IsDBNull(rst.Fields("Value").Value) = False Then
                value = rst.Fields("Value").Value
            Else
                value = 0
            End If
            type = IID_Type_data_dictionary(IID)
            ' For type S, -999 is treated as 0 before display and normalisation.
            If type = "S" Then
                If value = -999 Then
                    value = 0
                End If
            End If

            Dim mgc As Object

            ' Turns US_UseMgCoeff into a 1/0 flag that is passed to the min/max lookup.
            If US_UseMgCoeff = 1 Then
                mgc = 1
            Else
                mgc = 0
            End If

            ' Detail 11 of the indicator decides activity; "N" leaves the row's cells unset.
            indicator_active = get_indicator_details(IID, 11)

            If indicator_active = "N" Then
            Else

                param = 0
                type = get_indicator_details(IID, 4)

                ' Dividing by 10000 turns 10000 into 1, matching the "Area (ha)" header.
                area = get_land_details(LID, -4) / 10000

                lndcap1 = get_land_details(LID, -10)
                lndcap2 = get_land_details(LID, -12)
                ' The sum of the two land details is the divisor for the per-metre value of
                ' indicator 135.
                lndcap = CDbl(lndcap1) + CDbl(lndcap2)

                Min_feature_impact_value = 0
                Max_feature_impact_value = 0
                ' Type S uses the cross-feature maximum for settings 1 to 3 and a fixed 100
                ' otherwise. Type P sets only the minimum, so its non-negative values normalise to
                ' 0 because the maximum stays 0.
                If type = "S" Then
                    If US_SHSI_Index_Calc_Type = 1 Then
                        Max_feature_impact_value = get_max_value_for_impact_across_all_features(IID)
                    ElseIf US_SHSI_Index_Calc_Type = 2 Then
                        Max_feature_impact_value = get_max_value_for_impact_across_all_features(IID)
                    ElseIf US_SHSI_Index_Calc_Type = 3 Then
                        Max_feature_impact_value = get_max_value_for_impact_across_all_features(IID)
                    Else
                        Max_feature_impact_value = 100
                    End If
                ElseIf type = "P" Then
                    Min_feature_impact_value = modGetDataUser.get_min_value_for_impact_across_all_features((IID))
                Else
                    If US_IndiNormType = 1 Then
                        Min_feature_impact_value = get_impact_maxmin_for_feature_impact(param, IID, 1, US_WorstBestCase, TeltaFen_SE_Baseline, mgc)
                        Max_feature_impact_value = get_impact_maxmin_for_feature_impact(param, IID, 2, US_WorstBestCase, TeltaFen_SE_Baseline, mgc)

                        ' For indicator 135 the maximum is divided by 20000, and adj is value over
                        ' lndcap. For example, value 50 with lndcap 25 gives adj 2.
                        If (IID = 135) Then
                            'extract value/ha
                            Max_feature_impact_value = Max_feature_impact_value / (20000)
                            If (lndcap <> 0) Then
                                adj = value / lndcap
                            Else
                                adj = 0
                            End If
                        End If

                    Else
                        Max_feature_impact_value = get_max_value_for_impact_across_all_features(IID)
                        Min_feature_impact_value = get_min_value_for_impact_across_all_features((IID))

                    End If
                End If

                EGrid.Rows(r).Cells("LID").Value = LID
                EGrid.Rows(r).Cells("Land name").Value = get_land_name(LID)
                EGrid.Rows(r).Cells("Value").Value = Math.Round(value, 4)

                If (IID = 135) Then
                    If (lndcap <> 0) Then
                        EGrid.Rows(r).Cells("Value2").Value = Math.Round(adj, 4)
                    Else
                        EGrid.Rows(r).Cells("Value2").Value = 0
                    End If

                Else
                    EGrid.Rows(r).Cells("Value2").Value = "NA"
                End If

                EGrid.Rows(r).Cells("Unit").Value = get_indicator_details(IID, 6)

                ' Negative values scale against the minimum's magnitude. For example, -5 against a
                ' minimum of -20 gives -25. Non-negative values scale against the maximum, so 30
                ' against 60 gives 50. A zero bound yields 0 instead of dividing.
                If (value < 0) Then
                    If Min_feature_impact_value = 0 Then
                        EGrid.Rows(r).Cells("Normalised").Value = 0
                    Else
                        EGrid.Rows(r).Cells("Normalised").Value = Math.Round(0 - (Math.Abs(value) / Math.Abs(Min_feature_impact_value)) * 100, 2)
                    End If
                Else
                    If Max_feature_impact_value = 0 Then
                        EGrid.Rows(r).Cells("Normalised").Value = 0
                    Else
                        If (IID = 135) Then
                            EGrid.Rows(r).Cells("Normalised").Value = Math.Round((adj / Max_feature_impact_value) * 100, 2)
                        Else
                            EGrid.Rows(r).Cells("Normalised").Value = Math.Round((value / Max_feature_impact_value) * 100, 2)
                        End If
                    End If
                End If
                EGrid.Rows(r).Cells("Area").Value = area

                ' A null Scaled field shows 0; otherwise it is rounded to two places.
                If IsDBNull(rst.Fields("Scaled").Value) = False Then
                    EGrid.Rows(r).Cells("Scaled").Value = Math.Round(rst.Fields("Scaled").Value, 2)
                Else
                    EGrid.Rows(r).Cells("Scaled").Value = 0
                End If

            End If

            If i = RowNum Then
                Exit Do
            End If
            rst.MoveNext()

        Loop

CleanUp:
        Finally
        ' Every path reaches here, including the empty-recordset one, and rst is closed here.
        If rst IsNot Nothing Then rst.Close()
        ' Setting these to Nothing after Close drops the DAO references once the method is done.
        rst = Nothing

        dbs.Close()
        dbs = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds an anchor whose href is DID followed by ".def" (DID 7 gives "7.def"), with a dotted
    ''' underline in place of the default one. The text is inserted as given, so any markup it
    ''' contains reaches the output unchanged.
    ''' </summary>
    Public Function definition_link(ByVal text, ByVal DID)
        Dim link As Object = ""

        link = "<a href=" & Chr(34) & DID & ".def" & Chr(34) & " " & "title=" & Chr(34) & "click for definition" & Chr(34) & " style=" & Chr(34) & "text-decoration:none; border-bottom: 1px dotted" & Chr(34) & ">" & text & "</a>"
        Return link

    End Function

End Module
