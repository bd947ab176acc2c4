' Scores each feature of the current map layer for one connectivity indicator and writes the score
' into an attribute field named after the indicator. Indicator settings are first loaded into
' shared module flags, and the layer is reprojected. When indirect connections are on, features
' are grouped into connected clusters by a recursive selection. Each included feature is then
' passed to conn_02_calc_NEW along with the results grid, and the grid is handed to
' SM_calc_HSI_base_score_NEW for that feature's score. The shared dictionaries hold cluster ids
' and inclusion flags for the called routines. conn_STOP is checked between features, and the run
' time is logged against an estimated combination count.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports MapWinGIS
Partial Module modGISMetrics
    ''' <summary>
    ''' Runs one scoring pass for indicator IID over current_layer. When SelectedOnly is True,
    ''' unselected shapes are skipped and their attribute values are left untouched. Every exit,
    ''' whether normal, cancelled or stopped, goes through end_now so the progress controls are
    ''' hidden again.
    ''' </summary>
    Public Sub conn_01_hub_NEW(ByVal IID As Integer, ByVal CalcDataGrid As DataGridView, ByVal ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel,
                               ByVal ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar, ByVal ToolStripProgressBar2 As System.Windows.Forms.ToolStripProgressBar, ByVal AxMap1 As AxMapWinGIS.AxMap, IndirectStrings As DataGridView, RouteGrid As DataGridView, RouteGridRev As DataGridView, IndirectGrid As DataGridView, wb As WebBrowser, ByVal SelectedOnly As Boolean)
        Dim ShapefileX1 As MapWinGIS.Shapefile
        ShapefileX1 = AxMap1.Shapefile(current_layer)
        ' A layer with no shapes has nothing to score; the shape loops below would never reach their
        ' exit test.
        If ShapefileX1.NumShapes = 0 Then Exit Sub
        ' A positive value here while the loops yield through Application.DoEvents brings up the
        ' stop prompt. Resetting it keeps a request from an earlier run from stopping this one.
        conn_STOP = 0 ' setting that can be used to stop processing
        conn_MergeID_data_dictionary.Clear()
        conn_Merge_DataVal_data_dictionary.Clear()
        ' Seeds cluster id -1 for every shape index from 0 to NumShapes-1. For example, three
        ' shapes give keys 0, 1 and 2, all set to -1. The clustering pass only starts a new group
        ' from a shape still at -1, so this reset must come before it.
        Dim n As Object = -1
        Do
            n += 1
            conn_MergeID_data_dictionary(n) = -1
            If n = ShapefileX1.NumShapes - 1 Then Exit Do
        Loop

        ' setup parameters
        conn_set_calc_con = False
        conn_set_calc_area_weight = False
        conn_set_calc_indirect_distances = False
        conn_set_calc_HSI_trans = False
        conn_set_calc_use_target_prop = False
        conn_set_calc_account_for_indirect_connections = False
        SM_must_be_connected = False
        conn_set_calc_con = True
        conn_set_calc_area_weight = False

        ' Settings 4 to 8 are text flags. Only the exact value "Y" turns an option on, and any
        ' other value leaves it off.
        Dim set_must_be_connected_val As Object = get_spatial_metric_setting(IID, 4)
        If set_must_be_connected_val = "Y" Then SM_must_be_connected = True

        Dim set_calc_indirect_distances_val As Object = get_spatial_metric_setting(IID, 5)
        If set_calc_indirect_distances_val = "Y" Then conn_set_calc_indirect_distances = True

        ' A user override value of 2 switches HSI transformation off whatever setting 6 says. Any
        ' other override value defers to the setting.
        If US_conn_override_HSI_trans = 2 Then
            conn_set_calc_HSI_trans = False
        Else
            Dim set_calc_HSI_trans_val As Object = get_spatial_metric_setting(IID, 6)
            If set_calc_HSI_trans_val = "Y" Then conn_set_calc_HSI_trans = True
        End If

        Dim set_calc_use_target_prop As Object
        set_calc_use_target_prop = get_spatial_metric_setting(IID, 7)
        If set_calc_use_target_prop = "Y" Then conn_set_calc_use_target_prop = True


        ' The same override pattern applies here: a value of 2 disables indirect connections, and
        ' otherwise setting 8 decides.
        If US_conn_override_connections = 2 Then
            conn_set_calc_account_for_indirect_connections = False
        Else

            Dim set_calc_account_for_indirect_connections_val As Object = get_spatial_metric_setting(IID, 8)
            If set_calc_account_for_indirect_connections_val = "Y" Then
                conn_set_calc_account_for_indirect_connections = True
                ' The coefficient in setting 9 is read only when indirect connections are enabled.
                ' Otherwise conn_set_indirect_conn_coeff keeps whatever value it already held.
                conn_set_indirect_conn_coeff = get_spatial_metric_setting(IID, 9)
            End If
        End If
        ' The second progress bar is shown only with HSI transformation, is passed to
        ' conn_02_calc_NEW, and is hidden at end_now under the same test.
        If conn_set_calc_HSI_trans = True Then
            ToolStripProgressBar2.Visible = True
            Application.DoEvents()
        End If
        ' Settings 1 to 3 give the maximum direct distance, the maximum indirect distance and the
        ' HSI threshold. They go into shared fields read by the called routines.
        conn_maxDirectDistance = get_spatial_metric_setting(IID, 1)
        conn_maxIndirectDistance = get_spatial_metric_setting(IID, 2)
        conn_set_calc_HSI_threshold = get_spatial_metric_setting(IID, 3)

        Dim indicator_name_val As Object = get_indicator_details(IID, 5)

        IDP_cancel = False ' IDP current processing flag - if set to zero then routine stops
        ' This is the last shape index of ShapefileX1 and serves as the exit test for the loops
        ' over it.
        Dim shapenum As Object = ShapefileX1.NumShapes - 1
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel6.Visible = True
        ToolStripStatusLabel6.Text = "Calculating " & get_indicator_details(IID, 1) & "..."

        Dim iid_name As Object = IID_Name_data_dictionary.Item(IID)

        Dim pt_shpfil As Shapefile

        ' Distances are worked out on a copy reprojected from 3857 to 3035. Both layers are
        ' addressed by the same shape index throughout, for selections, geometry and cell values
        ' alike.
        Dim in_layer_proj_id As Object = reproject_3857_to_3035(current_layer, "3035", False, AxMap1)
        pt_shpfil = AxMap1.Shapefile(in_layer_proj_id)
        ' Copies the user's selection onto the reprojected layer, so routines that take
        ' in_layer_proj_id see the same subset of shapes.
        If SelectedOnly = True Then
            Dim sn As Object = -1
            Do
                sn += 1
                If ShapefileX1.ShapeSelected(sn) = True Then pt_shpfil.ShapeSelected(sn) = True
                If sn = ShapefileX1.NumShapes - 1 Then Exit Do
            Loop
        End If
        setup_dindex(IID, ShapefileX1)

        ' *****************
        ' setup results grid
        CalcDataGrid.Rows.Clear()
        CalcDataGrid.Columns.Clear()
        ' add common fields
        CalcDataGrid.Columns.Add("SID1", "SID1")
        CalcDataGrid.Columns.Add("SID1_Shape", "SID1_Shape")
        CalcDataGrid.Columns.Add("SID1_Area", "SID1_Area")
        CalcDataGrid.Columns.Add("SID1_Max_Area", "SID1_Max_Area")
        CalcDataGrid.Columns.Add("SID2_Intersect_Area", "SID2_Intersect_Area")

        ' Adds one SID1_ column for each conn_DBFNames entry from 1 to conn_dataCount. The loop
        ' always adds entry 1 before its exit test, so it relies on conn_dataCount being at least
        ' 1.
        Dim n2 As Object = 0
        Do
            n2 += 1
            CalcDataGrid.Columns.Add("SID1_" & conn_DBFNames(n2), "SID1_" & conn_DBFNames(n2))
            If n2 = conn_dataCount Then Exit Do
        Loop
        CalcDataGrid.Columns.Add("SID2", "SID2")
        CalcDataGrid.Columns.Add("SID2_Shape", "SID2_Shape")
        CalcDataGrid.Columns.Add("SID2_Area", "SID2_Area")
        CalcDataGrid.Columns.Add("SID2_Max_Area", "SID2_Max_Area")
        CalcDataGrid.Columns.Add("SID1_Intersect_Area", "SID1_Intersect_Area")

        n2 = 0
        Do
            n2 += 1
            CalcDataGrid.Columns.Add("SID2_" & conn_DBFNames(n2), "SID2_" & conn_DBFNames(n2))
            If n2 = conn_dataCount Then Exit Do
        Loop
        CalcDataGrid.Columns.Add("HSI area", "HSI area")
        CalcDataGrid.Columns.Add("SID1_HSI area", "SID1_HSI area")
        CalcDataGrid.Columns.Add("SID2_HSI area", "SID2_HSI area")
        CalcDataGrid.Columns.Add("Distance", "Distance")
        CalcDataGrid.Columns.Add("Barrier", "Barrier")
        CalcDataGrid.Columns.Add("Distance Index", "Distance Index")
        CalcDataGrid.Columns.Add("Line count", "Line count")
        CalcDataGrid.Columns.Add("Direct count", "Direct count")
        CalcDataGrid.Columns.Add("HSI trans", "HSI trans")
        CalcDataGrid.Columns.Add("Indirect", "Indirect")
        CalcDataGrid.Columns.Add("Indirect Distance", "Indirect Distance")
        CalcDataGrid.Columns.Add("Index", "Index")
        CalcDataGrid.Columns.Add("Notes", "Notes")
        Dim cn As Integer = 0
        Dim included_count As Object
        included_count = 0
        n2 = -1
        Do
            n2 += 1
            If SelectedOnly = True Then
                If ShapefileX1.ShapeSelected(n2) = False Then GoTo end_loop
            End If
            Dim is_included As Object = conn_14_is_feature_included_based_on_HSI(ShapefileX1, n2, IID)
            If is_included = True Then included_count += 1
end_loop:
            If n2 = shapenum Then Exit Do
        Loop
        ' The product below is a rough cost estimate. For example, 20 relevant features with a
        ' distance score of 5 give 20*(19/2*5) = 950, so the exact count is computed. 50 features
        ' with a score of 2 give 2450, which is used directly as the count. The exact and possibly
        ' slow count is therefore only worked out when the estimate is small.
        Dim relevant_count As Object = conn_0X_number_of_relevant_features(in_layer_proj_id, AxMap1, IID, SelectedOnly)
        Dim distance_score As Object = conn_0X_max_distance_between_relevant_features(in_layer_proj_id, AxMap1, IID, SelectedOnly)
        Dim work_estimate As Object
        work_estimate = relevant_count * ((relevant_count - 1) / 2 * distance_score)
        Dim combination_count As Object
        If work_estimate < 1000 Then
            combination_count = conn_0X_number_of_combinations(in_layer_proj_id, AxMap1, IID, SelectedOnly)
        Else
            combination_count = CInt(work_estimate)
        End If

        ' Answering No or Cancel jumps to end_now, which skips all scoring and the run-time log.
        If combination_count > 1000 Then
            Dim result As Object = MsgBox("There are over 1000 combinations of features to process for this species. The spatial habitat suitability assessment may take a long time to run. Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Spatial habitat suitability assessment")
            If result = MsgBoxResult.Cancel Or result = MsgBoxResult.No Then
                GoTo end_now
            End If
        End If
        ' The timer starts after the prompt, so the user's answer time is not counted in the
        ' logged duration.
        Dim startDBFRead As Date = System.DateTime.Now
        ' assign features that are connected a 1 and otherwise assign 0
        If conn_set_calc_account_for_indirect_connections = True Then
            ' Each shape is flagged 1 if it passes the HSI inclusion test and 0 if not. The
            ' dictionary was cleared at the top, so Add does not meet duplicate keys on a repeat
            ' run.
            n = -1
            Do
                n += 1
                Dim is_included As Object = conn_14_is_feature_included_based_on_HSI(ShapefileX1, n, IID)

                If is_included = True Then
                    conn_Merge_DataVal_data_dictionary.Add(n, 1)
                Else
                    conn_Merge_DataVal_data_dictionary.Add(n, 0)
                End If
                If n = pt_shpfil.NumShapes - 1 Then Exit Do
            Loop
            ToolStripStatusLabel6.Text = iid_name & ": Calculating landscape connections..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = pt_shpfil.NumShapes
            Application.DoEvents()

            Dim start_link_num As Object = 0
            Dim merge_link_num As Object = 0
            Dim start_merge_ss As Object = -1

            ' For each included shape still at -1, the recursive routine selects every shape on
            ' pt_shpfil reachable from it. The whole selection is then stamped with a new group
            ' number, so later members of that group are skipped. For example, if shapes 0 and 2
            ' are linked and shape 1 stands alone, shape 0 starts group 1 covering 0 and 2, and
            ' shape 1 gets group 2 if its selection is not empty.
            Do
                Application.DoEvents()
                If conn_STOP > 0 Then
                    Dim result As Object = MsgBox("You have pressed the stop processing button. This will halt the current calculation. Do you want to proceed?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Stop processing")
                    If result = MsgBoxResult.Yes Then
                        GoTo end_now
                    Else
                        conn_STOP = 0
                    End If
                End If
                start_merge_ss = start_merge_ss + 1
                Dim SID1 As Object = start_merge_ss
                ' Clearing the selection keeps the stamping loop to the current group only. It
                ' also wipes the user's selection, which is why that selection is copied back
                ' after this pass.
                pt_shpfil.SelectNone()
                ToolStripProgressBar1.Value = start_merge_ss + 1
                If SelectedOnly = True Then
                    If ShapefileX1.ShapeSelected(start_merge_ss) = False Then GoTo end_loop2
                End If

                If conn_MergeID_data_dictionary(SID1) = -1 Then
                    ' check that feature is included based on HSI etc
                    If conn_Merge_DataVal_data_dictionary(SID1) = 1 Then

                        Dim pr As Object = 1

                        merge_XX_select_shapes_connected_recursive_data_dictionary(pt_shpfil, SID1, pr)

                        ' A stop request raised during the recursive selection ends the run at
                        ' once, without the confirmation prompt.
                        If conn_STOP > 0 Then GoTo end_now
                        If pt_shpfil.NumSelected > 0 Then
                            start_link_num += 1
                            merge_link_num += 1
                            n = -1
                            Do
                                n += 1
                                If pt_shpfil.ShapeSelected(n) = True Then conn_MergeID_data_dictionary(n) = start_link_num
                                If n = pt_shpfil.NumShapes - 1 Then Exit Do
                            Loop
                        End If
                    End If
                End If
end_loop2:
                If start_merge_ss = pt_shpfil.NumShapes - 1 Then Exit Do
            Loop
        End If

        If SelectedOnly = True Then
            Dim sn As Object = -1
            Do
                sn += 1
                If ShapefileX1.ShapeSelected(sn) = True Then pt_shpfil.ShapeSelected(sn) = True

                If sn = ShapefileX1.NumShapes - 1 Then Exit Do
            Loop
        End If
        ' *****************

        Dim included_shapes As New ListBox

        ToolStripProgressBar1.Maximum = ShapefileX1.NumShapes
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel6.Text = iid_name & ": Calculating habitat suitability scores..."
        Application.DoEvents()

        Dim LID_val As Object
        Dim SID1_HSI_val As Object
        Dim shapefield_index As Object
        Dim shape1 As Object

        n2 = -1
        Do
            Application.DoEvents()
            If conn_STOP > 0 Then
                Dim result As Object = MsgBox("You have pressed the stop processing button. This will halt the current calculation. Do you want to proceed?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Stop processing")
                If result = MsgBoxResult.Yes Then
                    GoTo end_now
                Else
                    conn_STOP = 0
                End If
            End If
            n2 += 1
            ToolStripProgressBar1.Value = n2 + 1

            shape1 = pt_shpfil.Shape(n2)
            current_shape = n2
            ' Field 0 of the reprojected layer supplies the key that
            ' save_spatial_metric_impact_data stores the score under.
            LID_val = pt_shpfil.CellValue(0, n2)

            SID1_HSI_val = (0)
            If SelectedOnly = True Then
                If ShapefileX1.ShapeSelected(n2) = False Then GoTo loop2_end
            End If

            ' A feature that fails the inclusion test gets a score of 0 in the indicator field.
            ' The field is created on current_layer if missing, and its index is looked up again
            ' because the first lookup returned -1.
            Dim is_included As Object = conn_14_is_feature_included_based_on_HSI(ShapefileX1, n2, IID)
            If is_included = False Then
                ' copy HSI score to habitat suitability field
                Dim field1_value As Object
                field1_value = ShapefileX1.CellValue(1, current_shape)

                Dim HSI_field_index As Object
                HSI_field_index = get_field_index_from_name(ShapefileX1, indicator_name_val)

                If HSI_field_index = -1 Then
                    Add_Field_to_DBF(indicator_name_val, 2, current_layer, AxMap1)
                End If
                ShapefileX1.StartEditingTable()
                shapefield_index = get_field_index_from_name(ShapefileX1, indicator_name_val)
                ShapefileX1.EditCellValue(shapefield_index, current_shape, SID1_HSI_val)
                ShapefileX1.StopEditingTable()
                save_spatial_metric_impact_data(LID_val, IID, SID1_HSI_val)
                ShapefileX1.StopEditingTable()
            Else
                ' The shape index is kept as a list item and parsed back with ToString and CInt in
                ' the second pass.
                included_shapes.Items.Add(n2)
                cn += 1

                ' *******
                Dim shpFeat_lyr As Object
                ' With calc type 2, the selection is saved and narrowed to the focal shape for the
                ' add_poly_buffer call. It is then restored, and the focal shape is finally
                ' deselected.
                If US_SHSI_Index_Calc_Type = 2 Then
                    Dim prev_sel As New System.Collections.Generic.List(Of Integer)
                    Dim ps As Integer
                    For ps = 0 To pt_shpfil.NumShapes - 1
                        If pt_shpfil.ShapeSelected(ps) = True Then prev_sel.Add(ps)
                    Next
                    pt_shpfil.SelectNone()

                    pt_shpfil.ShapeSelected(n2) = True

                    shpFeat_lyr = add_poly_buffer(in_layer_proj_id, conn_maxDirectDistance, "Focal shape buffered 3035", False, 3035, AxMap1)

                    For Each ps In prev_sel
                        pt_shpfil.ShapeSelected(ps) = True
                    Next
                    pt_shpfil.ShapeSelected(n2) = False
                Else
                    shpFeat_lyr = Nothing
                End If
                conn_02_calc_NEW(in_layer_proj_id, shpFeat_lyr, IID, AxMap1, CalcDataGrid, IndirectStrings, RouteGrid, RouteGridRev, IndirectGrid, SelectedOnly, ToolStripProgressBar2)
                ' The buffer layer is removed by name after each feature, so the next feature
                ' builds its own buffer under the same name.
                If US_SHSI_Index_Calc_Type = 2 Then remove_layer_by_name("Focal shape buffered 3035", AxMap1)
            End If
loop2_end:
            If n2 = shapenum Then Exit Do
        Loop

        ' The second pass runs only over the shapes that passed the inclusion test, after
        ' conn_02_calc_NEW has been run for all of them.
        ToolStripProgressBar1.Maximum = included_shapes.Items.Count
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel6.Text = iid_name & ": Processing habitat suitability scores..."
        Application.DoEvents()

        Dim shape_index As Object
        If included_shapes.Items.Count > 0 Then
            n2 = -1
            Do
                n2 += 1
                shape_index = CInt(included_shapes.Items(n2).ToString)
                ToolStripProgressBar1.Value = n2 + 1

                shape1 = pt_shpfil.Shape(shape_index)
                current_shape = n2
                LID_val = pt_shpfil.CellValue(0, shape_index)

                SID1_HSI_val = (0)
                ' Positive scores are rounded to two decimals, so 0.4567 becomes 0.46. Zero or
                ' negative results are written exactly as returned.
                SID1_HSI_val = SM_calc_HSI_base_score_NEW(LID_val, IID, ShapefileX1, shape_index, CalcDataGrid)
                If SID1_HSI_val > 0 Then
                    SID1_HSI_val = Math.Round(SID1_HSI_val, 2)
                End If
                ' copy HSI score to habitat suitability field
                Dim field1_value As Object
                field1_value = ShapefileX1.CellValue(1, current_shape)

                Dim HSI_field_index As Object
                HSI_field_index = get_field_index_from_name(ShapefileX1, indicator_name_val)
                If HSI_field_index = -1 Then
                    Add_Field_to_DBF(indicator_name_val, 2, current_layer, AxMap1)
                End If
                ShapefileX1.StartEditingTable()
                shapefield_index = get_field_index_from_name(ShapefileX1, indicator_name_val)
                ' The write uses shape_index rather than the list position n2, so the score lands
                ' on the right feature.
                ShapefileX1.EditCellValue(shapefield_index, shape_index, SID1_HSI_val)
                ShapefileX1.StopEditingTable()
                save_spatial_metric_impact_data(LID_val, IID, SID1_HSI_val)
                ShapefileX1.StopEditingTable()
                If n2 = included_shapes.Items.Count - 1 Then Exit Do
            Loop
        End If
        ' note only include next lines for species which have a patch based distance threhold - ie VMP in Austraia
        If IID = 527 And included_shapes.Items.Count > 0 Then
            Dim result As Object = False
            n2 = -1
            Do
                n2 += 1
                shape_index = CInt(included_shapes.Items(n2).ToString)
                shapefield_index = get_field_index_from_name(ShapefileX1, "FGCNewtA")
                Dim value1 As Object = ShapefileX1.CellValue(shapefield_index, shape_index)
                If value1 > 0 Then
                    Dim shapefield_index5 As Object = get_field_index_from_name(ShapefileX1, indicator_name_val)
                    Dim HSIScore As Object = ShapefileX1.CellValue(shapefield_index5, shape_index)
                    If HSIScore > 0 Then
                        result = True
                        ' The first qualifying shape ends the search, and result being True skips
                        ' the reset below.
                        GoTo skip_next
                    End If
                End If
                If n2 = included_shapes.Items.Count - 1 Then Exit Do
            Loop
skip_next:
            If result = False Then
                n2 = -1
                Do
                    n2 += 1
                    shape_index = CInt(included_shapes.Items(n2).ToString)
                    LID_val = pt_shpfil.CellValue(0, shape_index)
                    SID1_HSI_val = 0
                    ShapefileX1.StartEditingTable()
                    shapefield_index = get_field_index_from_name(ShapefileX1, indicator_name_val)
                    ShapefileX1.EditCellValue(shapefield_index, shape_index, SID1_HSI_val)
                    ShapefileX1.StopEditingTable()
                    save_spatial_metric_impact_data(LID_val, IID, SID1_HSI_val)
                    ShapefileX1.StopEditingTable()
                    If n2 = included_shapes.Items.Count - 1 Then Exit Do
                Loop
            End If
        End If
        If CalcDataGrid.Rows.Count > 0 Then
            If Display_Diagnostics = True Then PrintGrid("All", CalcDataGrid)
        End If
        Dim endDBFRead As Object = System.DateTime.Now
        ' The elapsed time covers clustering, both scoring passes and the IID 527 check, all
        ' measured in seconds.
        Dim timediff As Object = endDBFRead.Subtract(startDBFRead).TotalSeconds
        ' Run times are recorded against combination_count in four buckets: 1 for both options on, 2 for HSI
        ' transformation only, 3 for indirect connections only, 4 for neither.
        If conn_set_calc_account_for_indirect_connections = True And conn_set_calc_HSI_trans = True Then
            add_to_processing_times(combination_count, timediff, 1)
        ElseIf conn_set_calc_account_for_indirect_connections = False And conn_set_calc_HSI_trans = True Then
            add_to_processing_times(combination_count, timediff, 2)
        ElseIf conn_set_calc_account_for_indirect_connections = True And conn_set_calc_HSI_trans = False Then
            add_to_processing_times(combination_count, timediff, 3)
        Else
            add_to_processing_times(combination_count, timediff, 4)

        End If
' This label is reached on a normal finish, on a cancel at the prompt and on a stop. It only
' resets the progress controls and does not undo any score written earlier.
end_now:
        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel6.Visible = False
        If conn_set_calc_HSI_trans = True Then ToolStripProgressBar2.Visible = False

    End Sub
End Module
