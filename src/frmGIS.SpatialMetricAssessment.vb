' Builds the HTML report for one spatial metric (IID) and, when asked, runs its calculation first.
' The hub scores the current feature layer through conn_01_hub_NEW only when that layer has FEAST
' type 1. It then always hands over to Spatial_Metric_Assessment, which writes the report to a
' file under LAD_path and shows it in WebBrowser4 unless the full-text version was requested. The
' report estimates calculation time on a temporary 3035 copy of the layer, lists features whose
' impacts are flagged for recalculation, offers categorisation on the map, and ends with
' diagnostics and a bibliography. A wait cursor and the Label3 message cover the browser until the
' endreport label, which both early exits and the normal path reach.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MapWinGIS
Imports System.Security.Permissions
Imports System.IO

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The spatial metric calculator for IID. With run_assess True the metric is first calculated
    ''' for the features of the current layer (conn_01_hub_NEW scores each feature and writes the
    ''' score to the layer's field for the metric); the report is then written, and shown in the
    ''' metrics panel unless display_fulltext asks for the full-text file.
    ''' </summary>
    Private Sub SMA_00_Spatial_Metric_Assessment_Hub(ByVal IID As Integer, ByVal display_fulltext As Boolean, ByVal run_assess As Boolean)

        ' A calculation needs a feature layer (FEAST type 1) to write to; without one only the
        ' report runs, and it says so.
        If run_assess = True And current_layer <> -1 Then
            If get_shapefile_feast_type(AxMap1.get_Shapefile(current_layer)) = 1 Then
                Application.UseWaitCursor = True
                ' The wait cursor is set only around this call; the report below sets its own wait
                ' state, so the cursor is switched on again almost at once.
                conn_01_hub_NEW(IID, CalcDataGrid, ToolStripStatusLabel6, ToolStripProgressBar1, ToolStripProgressBar2, AxMap1, IndirectStrings, RouteGrid, RouteGridRev, IndirectGrid, WebBrowser4, SelectedFeaturesOnlyforSM)
                Application.UseWaitCursor = False
            End If
        End If

        ' Runs whether or not a calculation happened, and run_assess is passed on so the report
        ' also does the post-assessment, categorisation prompt and 3035 layer cleanup that only
        ' follow a run.
        Spatial_Metric_Assessment(IID, display_fulltext, run_assess)

    End Sub

    ''' <summary>
    ''' Writes the report in a fixed order: settings summary, layer checks, prerequisites, flagged
    ''' impacts, calculate or optimal-zone actions, species observations, diagnostics and
    ''' bibliography. Invalid-layer cases jump to endreport and skip everything after the header,
    ''' while a failed prerequisite check jumps to endpre and still writes the species, diagnostic
    ''' and bibliography sections.
    ''' </summary>
    Private Sub Spatial_Metric_Assessment(ByVal IID As Integer, ByVal display_fulltext As Boolean, ByVal run_assess As Boolean)

        ' Most locals are untyped, so with Option Strict Off comparisons such as "= True", "= 1"
        ' or "= \"Y\"" are resolved late at run time.
        Dim s As Object, V As Object, shpfile As MapWinGIS.Shapefile, shpfile_proj As MapWinGIS.Shapefile
        Dim habitat_column_index As Object
        Dim everything_ready As Object
        Dim feature_combinations As Object, m, LID_value_for_RS As Object
        Dim interface_image, interface_image_tooltip As String
        Dim processing_time, estimated_processing_time

        shpfile = AxMap1.get_Shapefile(current_layer)

        mycounter = 0

        ' The returned count of feature combinations is used later both in the printed text and as
        ' the input to the processing time estimate.
        feature_combinations = Spatial_Metric_Settings_report(IID, WebBrowser6, AxMap1, SelectedFeaturesOnlyforSM)

        If run_assess = True Then
            Label3.Text = "Calculating..."
        Else
            Label3.Text = "Loading..."
        End If
        WebBrowser4.Visible = False
        Label3.Visible = True
        Application.UseWaitCursor = True

        ' The map cursor is saved in s so it can be restored at endreport, whichever path leads
        ' there.
        s = AxMap1.MapCursor
        AxMap1.MapCursor = MapWinGIS.tkCursor.crsrWait

        Dim OutFile As String
        Dim report_shown As Boolean = False

        ' Two separate files keep the panel report and the full-text report apart; only
        ' SM_results.htm is navigated to in WebBrowser4 by this method.
        If display_fulltext = False Then
            OutFile = LAD_path & "\SM_results.htm"
        Else
            OutFile = LAD_path & "\SM_results_browser.htm"
        End If

        Dim feature_included
        feature_included = False

        ' Leaving the Using block, including through GoTo endreport, disposes the writer, so the
        ' file is flushed and closed before WebBrowser4 navigates to it.
        Using f1 As New IO.StreamWriter(OutFile)
            General_header(f1, "report")
            f1.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")

            indi_explore_header(f1, IID, False, True)

            If LayerGrid.Rows.Count = 0 Then
                f1.WriteLine("<p>A valid map layer must be open and selected.</p>")
                GoTo endreport
            End If

            If current_layer = -1 Then
                f1.WriteLine("<p>A valid map layer must be open and selected.</p>")
                GoTo endreport
            End If

            ' Stored in the form-level current_layer_SFT, so the FEAST type of the checked layer
            ' is also left available after this call.
            current_layer_SFT = get_shapefile_feast_type(shpfile)

            If current_layer_SFT <> 1 Then
                f1.WriteLine("<p>Please select a valid feature map layer.</p>")
                GoTo endreport
            End If

            ' Disabled only after the layer checks pass; every path from here reaches the
            ' re-enable in the run_assess block after the Using, because endpre lies inside the
            ' Using.
            If run_assess = True Then
                ToolStripComboBox15.Enabled = False
            End If

            Dim ready1
            ' The check is given the report writer, so any explanation of a failure is written
            ' into the report before the jump to endpre.
            ready1 = SM_prerequisites_check(IID, AxMap1, False, f1)
            If ready1 = False Then
                GoTo endpre
            End If

            Dim LID_index, land_name_index, feature_LID, habitat_column_name

            ' Detail 5 of the indicator gives the name of the layer field that holds this metric's
            ' score; its index is -1 when the field does not exist yet.
            habitat_column_name = get_indicator_details(IID, 5)
            LID_index = get_field_index_from_name(shpfile, "LID")
            land_name_index = get_field_index_from_name(shpfile, "Land name")
            habitat_column_index = get_field_index_from_name(shpfile, habitat_column_name)

            'Check whether there are any flagged impacts

            Dim impact_recalc, counter
            impact_recalc = False

            ' Starts at -1 so the first pass tests shape 0; with no shapes the While condition (-1
            ' < -1) fails and nothing is tested.
            counter = -1
            Do While counter < shpfile.NumShapes - 1
                counter = counter + 1

                ' Only features that pass the HSI-based inclusion test are checked, and the loop
                ' stops at the first one whose LID is flagged "Recalc", since one is enough to
                ' show the recalculation section.
                feature_included = conn_14_is_feature_included_based_on_HSI(shpfile, counter, IID)
                If feature_included = True Then

                    feature_LID = shpfile.Cellvalue(LID_index, counter) 'LID of impacted feature

                    LID_value_for_RS = get_LID_save_status(feature_LID, 1, "Recalc")

                    If LID_value_for_RS = 1 Then
                        impact_recalc = True
                        Exit Do
                    End If
                End If
                If counter = shpfile.NumShapes - 1 Then
                    Exit Do
                End If
            Loop

            Dim spatial_HSI_test, ShapeSelectedcount
            ' A False result means an essential habitat is missing, so no feature can score above
            ' zero; the calculate section is replaced by an explanation and the optimal-zone
            ' actions.
            spatial_HSI_test = spatial_HSI_pre_assessment(IID, display_fulltext, AxMap1, f1, SelectedFeaturesOnlyforSM)
            If spatial_HSI_test = False Then
                f1.WriteLine("<p>One or more essential habitats are missing, thus the spatial HSI will be zero for all features.</p>")
                If SelectedFeaturesOnlyforSM = True Then
                    ' Counts selected shapes only to word the message: 0 asks for a selection, 1
                    ' gives the singular "only 1 is selected", and 3 gives "only 3 are selected".
                    ShapeSelectedcount = 0
                    counter = -1
                    Do While counter < shpfile.NumShapes - 1
                        counter = counter + 1
                        If shpfile.Shapeselected(counter) Then
                            ShapeSelectedcount = ShapeSelectedcount + 1
                        End If
                        If counter = shpfile.NumShapes - 1 Then Exit Do
                    Loop
                    f1.WriteLine("<p>The spatial metric calculation is setup to assess selected features only")
                    If ShapeSelectedcount = 0 Then
                        f1.WriteLine(" but none are selected. Please select features on the map to be assessed.")
                    ElseIf ShapeSelectedcount = 1 Then
                        f1.WriteLine(" but only " & ShapeSelectedcount & " is selected. Please select more features on the map to be assessed.")
                    Else
                        f1.WriteLine(" but only " & ShapeSelectedcount & " are selected. Please select more features on the map to be assessed.")
                    End If
                    f1.WriteLine(" Alternatively <a href=""All.sma"">click here to assess all features on the map</a>.</p>")
                End If
                If display_fulltext = False Then
                    f1.WriteLine("<h2>Identify optimal zones</h2>")
                    interface_image_tooltip = "Identify optimal zone for habitat complementation for spatial metric"
                    ' Action links use the IID plus an extension as their target, so for IID 7
                    ' this icon links to "7.hc4" and the next to "7.hc2".
                    f1.WriteLine("<p><a href=""" & IID & ".hc4""><img title=""" & interface_image_tooltip & """ style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/habitat_complementation_optimal_48.png" & """></a>")
                    interface_image_tooltip = "Run habitat complementation analysis for spatial metric"
                    f1.WriteLine("<a href=""" & IID & ".hc2""><img title=""" & interface_image_tooltip & """ style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/habitat_complementation_48.png" & """></a></p>")
                End If

            Else

                If display_fulltext = False Then
                    f1.WriteLine("<h2>Calculate</h2>")
                    interface_image_tooltip = "Run calculation for spatial metric"
                    f1.WriteLine("<p><a href=""" & IID & ".run""><img title=""" & interface_image_tooltip & """ style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/calculator48.png" & """></a>")

                    'Does new column in shapefile need to be created? Is so then recalc
                    Dim met
                    V = get_field_index_from_name(shpfile, habitat_column_name)

                    ' A missing score field always counts as "Recalc"; otherwise the saved status
                    ' for this IID and this shapefile's file name decides.
                    If V = -1 Then
                        met = "Recalc"
                    Else
                        Dim current_shapefile_filename
                        current_shapefile_filename = shpfile.Filename
                        met = get_save_status_for_IID(IID, 0, current_shapefile_filename)
                    End If
                    ' Row 0 of CatSettingsGrid holds in "Value hidden" the IID currently
                    ' categorised on the map; the categorise icon is offered only for a different
                    ' IID whose results do not need recalculating.
                    If CatSettingsGrid.Rows(0).Cells("Value hidden").Value <> IID Then
                        If met = "Recalc" Then
                            f1.WriteLine("</p>")
                        Else
                            f1.WriteLine("<a href=""" & IID & ".cat""><img title=""Display the results of the spatial metric categorised on the map"" style=""border: 0px; width: 48px; height: 48px"" " & _
                                         "src=""" & "graphics/action_categorise_48.png" & """></a></p>")
                        End If
                    Else
                        f1.WriteLine("</p>")
                    End If

                    ' Type 1, 2 and 3 have their own labels, and any other value falls through to
                    ' "habitat max total normalised".
                    If US_SHSI_Index_Calc_Type = 1 Then
                        f1.WriteLine("<p>Spatial habitat suitability index type: HSI feature total area weighted")

                    ElseIf US_SHSI_Index_Calc_Type = 2 Then
                        f1.WriteLine("<p>Spatial habitat suitability index type: HSI feature total area normalised")

                    ElseIf US_SHSI_Index_Calc_Type = 3 Then
                        f1.WriteLine("<p>Spatial habitat suitability index type: HSI habitat max total")

                    Else
                        f1.WriteLine("<p>Spatial habitat suitability index type: HSI habitat max total normalised")
                    End If
                    f1.WriteLine(" (<a href=""" & 32 & ".set"">Change setting</a>)</p>")

                    conn_maxDirectDistance = get_spatial_metric_setting(IID, 1)

                    Dim MapID_proj, ShapeIDTemp
                    ' A temporary 3035 copy of the layer is added to the map for setup_dindex and
                    ' removed again after the recalculation note below.
                    MapID_proj = reproject_3857_to_3035(current_layer, "3035_TEMP", False, AxMap1)
                    shpfile_proj = AxMap1.get_Shapefile(MapID_proj)
                    setup_dindex(IID, shpfile_proj)

                    If SelectedFeaturesOnlyforSM = True Then
                        'Set shape selected true for those which are selected in the original/3857 layer
                        ShapeIDTemp = -1
                        ' Selection is copied by shape index, so shape i of the reprojected layer
                        ' is taken to be shape i of the original layer.
                        Do While ShapeIDTemp < shpfile.NumShapes - 1
                            ShapeIDTemp = ShapeIDTemp + 1
                            If shpfile.Shapeselected(ShapeIDTemp) Then shpfile_proj.ShapeSelected(ShapeIDTemp) = True
                            If ShapeIDTemp = shpfile.NumShapes - 1 Then Exit Do
                        Loop
                    End If

                    Dim override_connections, override_HSI_trans
                    ' Override values 1 and 3 both count as switched on; any other value counts as
                    ' off.
                    If US_conn_override_connections = 1 Or US_conn_override_connections = 3 Then
                        override_connections = True
                    Else
                        override_connections = False
                    End If

                    If US_conn_override_HSI_trans = 1 Or US_conn_override_HSI_trans = 3 Then
                        override_HSI_trans = True
                    Else
                        override_HSI_trans = False
                    End If

                    ' The two switches pick the estimation mode. Both on gives 1, HSI transfer
                    ' only gives 2, connections only gives 3, and neither gives 4; for example
                    ' connections = 3 and HSI transfer = 2 gives mode 3.
                    If override_connections = True And override_HSI_trans = True Then
                        processing_time = processing_time_estimation_using_evolving_equation_from_settings(feature_combinations, 1)
                    ElseIf override_connections = False And override_HSI_trans = True Then
                        processing_time = processing_time_estimation_using_evolving_equation_from_settings(feature_combinations, 2)
                    ElseIf override_connections = True And override_HSI_trans = False Then
                        processing_time = processing_time_estimation_using_evolving_equation_from_settings(feature_combinations, 3)
                    Else
                        processing_time = processing_time_estimation_using_evolving_equation_from_settings(feature_combinations, 4)
                    End If

                    ' A zero or negative estimate is reported as "unknown" rather than converted
                    ' to minutes and seconds.
                    If processing_time <= 0 Then
                        estimated_processing_time = "unknown"
                    Else
                        estimated_processing_time = ConvertSecondsToMinutesAndSeconds(processing_time)
                    End If
                    f1.WriteLine("<p>Number of feature combinations to process: " & feature_combinations & ". " & "Estimated calculation time: " & estimated_processing_time & ".</p>")


                    ' The note is written only when an override is 2 and the metric's own setting
                    ' (8 for connections, 6 for HSI transfer) is "Y". Each list item needs both
                    ' conditions for its own setting.
                    If US_conn_override_connections = 2 Or US_conn_override_HSI_trans = 2 Then
                        Dim conn_14_metric, HSI_trans_14_metric
                        conn_14_metric = get_spatial_metric_setting(IID, 8)
                        HSI_trans_14_metric = get_spatial_metric_setting(IID, 6)
                        If conn_14_metric = "Y" Or HSI_trans_14_metric = "Y" Then
                            f1.WriteLine("<p><b>Note</b>: The following settings are currently switched off:</p>")
                            f1.WriteLine("<ul>")
                            If conn_14_metric = "Y" Then
                                If US_conn_override_connections = 2 Then f1.WriteLine("<li>Account for connections</li>")
                            End If
                            If HSI_trans_14_metric = "Y" Then
                                If US_conn_override_HSI_trans = 2 Then f1.WriteLine("<li>Account for habitat suitability between features</li>")
                            End If
                            f1.WriteLine("</ul>")
                            f1.WriteLine("<p>View the settings tab to change switch them on.</p>")
                        End If
                    End If

                    ' shpfile is read again from current_layer after the temporary layer has been
                    ' added, before the flagged-feature list below reads LID and land name cells
                    ' from it.
                    shpfile = AxMap1.get_Shapefile(current_layer)

                    If met = "Recalc" Then
                        If impact_recalc = False Then
                            ' The rule is written here only when no flagged-impact section
                            ' follows, because that section starts with its own rule.
                            f1.WriteLine("<hr>")
                        End If
                        interface_image = "graphics/location_32.png"
                        interface_image_tooltip = "The score for this spatial HSI metric needs to be recalculated"
                        f1.WriteLine("<img alt=""" + interface_image_tooltip + """ style=""border: 0px; width: 32px; height: 32px;"" src=""" + interface_image + """></a></td>")
                        f1.WriteLine("<p><b>Note:</b> The score for this spatial HSI metric needs to be recalculated.</p>")
                    End If
                    AxMap1.RemoveLayer(MapID_proj)

                    f1.WriteLine("<h2>Identify optimal zones</h2>")
                    interface_image_tooltip = "Identify optimal zone for habitat complementation for spatial metric"
                    f1.WriteLine("<p><a href=""" & IID & ".hc4""><img title=""" & interface_image_tooltip & """ style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/habitat_complementation_optimal_48.png" & """></a>")
                    interface_image_tooltip = "Run habitat complementation analysis for spatial metric"
                    f1.WriteLine("<a href=""" & IID & ".hc2""><img title=""" & interface_image_tooltip & """ style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/habitat_complementation_48.png" & """></a></p>")
                End If

                ' LIDList is refilled with every flagged feature's LID, unlike the earlier scan
                ' that stopped at the first one. It feeds the time estimate, and the report lists
                ' each flagged feature by land name.
                If impact_recalc = True Then ' Impacts need to be recalculated
                    ''Get list of features to display
                    LIDList.Items.Clear()
                    f1.WriteLine("<hr>")
                    interface_image = "graphics/redflag32.png"
                    interface_image_tooltip = "Impacts need to be recalculated"
                    f1.WriteLine("<p><img alt=""" + interface_image_tooltip + """ style=""border: 0px; width: 32px; height: 32px;"" src=""" + interface_image + """></a>")
                    f1.WriteLine("Impacts need to be recalculated for the following features by saving the data:</p>")
                    f1.WriteLine("<ul>")
                    counter = -1
                    Do
                        counter = counter + 1

                        feature_LID = shpfile.Cellvalue(LID_index, counter) 'LID of impacted feature
                        LID_value_for_RS = get_LID_save_status(feature_LID, 1, "Recalc")

                        If LID_value_for_RS = 1 Then
                            LIDList.Items.Add(New clsItemData(feature_LID, feature_LID))
                            f1.WriteLine("<li>" & shpfile.Cellvalue(land_name_index, counter) & "</li>")
                        End If
                        If counter = shpfile.NumShapes - 1 Then Exit Do
                    Loop
                    f1.WriteLine("</ul>")

                    ' The estimate and the recalculate-flagged link (action.rcf) appear only when
                    ' at least one LID was added to LIDList.
                    If LIDList.Items.Count > 0 Then
                        Dim time_estimate_message_flagged
                        time_estimate_message_flagged = estimation_features_recalculation_time(False, True, LIDList)
                        f1.WriteLine("<p>Estimated calculation time: " & time_estimate_message_flagged & " (based on recent calculations).</p>")
                        f1.WriteLine("<p><a href=action.rcf><img alt=""Click here to recalculate flagged features"" style=""border: 0px; width: 32px; height: 32px;"" " & _
                                     "src=""" & "graphics/action_recalculate_flagged_32.png" & """></a></p>")
                    End If
                End If

                If run_assess = True Then
                    ' A False result means all essential habitats exist but no feature scored,
                    ' because they are out of range of each other.
                    everything_ready = SM_post_assessment_analysis(IID, AxMap1)
                    If everything_ready = False Then
                        f1.WriteLine("<p>The spatial HSI is zero for all features. All essential habitats are present but are not within range of each other.</p>")
                    End If
                    ' Auto-categorise sets m to Yes so that it takes the same path as a Yes answer.
                    AddtoMap = False
                    ' When this IID is not the one already categorised, the US_AutoCatsHSIResults
                    ' setting of 1 skips the question. Otherwise the user is asked, and only a Yes
                    ' records the IID in the grid and calls cat_button.
                    If CatSettingsGrid.Rows(0).Cells("Value hidden").Value <> IID Then
                        If US_AutoCatsHSIResults = 1 Then
                            AddtoMap = True
                            m = MsgBoxResult.Yes
                        Else
                            m = MsgBox("Do you want to display the results of the spatial metric categorised on the map?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Display results on map")
                        End If
                        If m = MsgBoxResult.Yes Then
                            ' The grid stores the metric's display name from ToolStripComboBox15
                            ' and its IID, which the "Value hidden" checks above compare against.
                            CatSettingsGrid.Rows(0).Cells("Value").Value = ToolStripComboBox15.SelectedItem.ToString
                            CatSettingsGrid.Rows(0).Cells("Value hidden").Value = IID
                            cat_button(False)
                            AddtoMap = True
                        End If
                    Else ' Already categorised
                        AddtoMap = True
                    End If
                End If
            End If

' Reached either by falling through or after a failed prerequisite check; in the latter case
' spatial_HSI_test was never assigned.
endpre:
            If display_fulltext = False Then
                'Check whether indicator species (is so then add observations to map)
                Dim indicator_species
                indicator_species = are_there_observations_for_indicator_species(IID)
                If indicator_species = True Then
                    f1.WriteLine("<hr>")
                    f1.WriteLine("<h2>Species observations</h2>")
                    f1.WriteLine("<p>This species is amongst the observations logged in the current biodiversity monitoring database. Click on the icon below to display them on the map.</p>")
                    f1.WriteLine("<p><a href=""" & IID & ".btm""><img title=""Add observations for this species to the map"" style=""border: 0px; width: 48px; height: 48px"" " & _
                                 "src=""" & "graphics/map_add_48.png" & """></a></p>")
                End If
            End If

            f1.WriteLine("<hr>")
            f1.WriteLine("<h2>Diagnostic information</h2>")
            ' When spatial_HSI_test was never assigned (after endpre), it is Nothing, which
            ' compares as not True, so the range diagnosis is skipped.
            If spatial_HSI_test = True Then

                shpfile = AxMap1.get_Shapefile(current_layer)

                habitat_column_name = get_indicator_details(IID, 5)
                habitat_column_index = get_field_index_from_name(shpfile, habitat_column_name)

                Dim feature_s As Object
                everything_ready = False
                counter = -1
                ' Looks for any feature with a score above zero; the first one found ends the
                ' search and means at least one feature is in range.
                Do While counter < shpfile.NumShapes - 1
                    counter = counter + 1
                    feature_s = shpfile.CellValue(habitat_column_index, counter)

                    If feature_s > 0 Then
                        everything_ready = True
                        Exit Do
                    End If

                    If counter = shpfile.NumShapes - 1 Then Exit Do
                Loop

                ' The range message needs a score field to exist, so a layer without the field
                ' gives no diagnosis rather than a false claim that every score is zero.
                If everything_ready = False And habitat_column_index <> -1 Then
                    f1.WriteLine("<h3>Range</h3>")
                    f1.WriteLine("<p>The spatial HSI is zero for all features. All essential habitats are present, but one or more are out of range of the others.</p>")
                End If
            End If

            spatial_metric_relevant_features_report(IID, f1)

            ' BiblioList is cleared first so that the guidance call and biblio_for_indicator
            ' together decide the references printed for this metric alone.
            BiblioList.Items.Clear()
            Dim browser_spatial_metric As Object
            If display_fulltext = True Then
                browser_spatial_metric = True
            Else
                browser_spatial_metric = False
            End If

            ' The guidance is given the same writer and BiblioList, so any references it adds
            ' appear in the bibliography below.
            Dim result = spatial_HSI_pre_assessment_max_guidance(IID, display_fulltext, browser_spatial_metric, spatial_HSI_test, f1, BiblioList)

            f1.WriteLine("<hr>")
            biblio_for_indicator(BiblioList, IID, 0)
            f1.WriteLine("<h2>Bibliography</h2>")
            If BiblioList.Items.Count > 0 Then
                html_biblio_list(f1, BiblioList, False)
            Else
                f1.WriteLine("<p>None</p>")
            End If

            f1.WriteLine("</div>")
            Endrep(f1)

        End Using

        ' report_shown stops the navigation at endreport from loading the same file a second time.
        If display_fulltext = False Then
            WebBrowser4.Navigate(OutFile)
            report_shown = True
        End If

        If run_assess = True Then
            ' The layer list is rebuilt first so that LayerGrid shows every layer now on the map
            ' before the rows named "3035" are found and removed by their LH handle.
            LayerList(True)
            Dim temp_LH
            Dim counter2
            counter2 = -1
            Do
                counter2 = counter2 + 1
                If LayerGrid.Rows(counter2).Cells("Layer").Value = "3035" Then
                    temp_LH = LayerGrid.Rows(counter2).Cells("LH").Value
                    AxMap1.RemoveLayer(temp_LH)
                End If
                If counter2 = LayerGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            ' The list is rebuilt again after the removals, and layer_changed refreshes the form
            ' for the current layer.
            LayerList(True)
            layer_changed(True, True)
            ToolStripComboBox15.Enabled = True
        End If

' The invalid-layer exits jump here past the run cleanup; since ToolStripComboBox15 is only
' disabled after those checks pass, it does not need re-enabling on these paths.
endreport:
        If display_fulltext = False And report_shown = False Then WebBrowser4.Navigate(OutFile)
        WebBrowser4.Visible = True
        Label3.Visible = False
        AxMap1.MapCursor = s
        Application.UseWaitCursor = False

    End Sub

End Class
