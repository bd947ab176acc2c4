' Builds HTML report sections for a spatial habitat indicator. The indicator's linked indicators
' are read from the Access table of spatial metric links, skipping links whose Setting is B.
' spatial_HSI_pre_assessment checks each link against the shapes of the current map layer using
' the shared HSI threshold, writes a presence table and fills MissingEssentialHabitatsList.
' spatial_HSI_pre_assessment_max_guidance writes an area table and a feature guidance table for
' the same links. Both write to a StreamWriter the caller has already opened, and both return
' whether their essential totals match; SM_prerequisites_check passes the linked-metric check on
' to another routine.
Option Strict Off
Option Explicit On
Imports MapWinGIS
Imports System.IO

Partial Module modGISMetrics

    Public Display_Diagnostics As Boolean

    'CONNECTIVITY herein

    Public conn_MergeID_data_dictionary As New Dictionary(Of Integer, Integer)
    Public conn_Merge_DataVal_data_dictionary As New Dictionary(Of Integer, Integer)
    Public conn_maxIndirectDistance As Double
    ''' <summary>
    ''' The minimum cell value a shape must reach in spatial_HSI_pre_assessment to count as having
    ''' the linked habitat. A value equal to the threshold counts.
    ''' </summary>
    Public conn_set_calc_HSI_threshold As Double
    Public conn_set_calc_con, conn_set_calc_area_weight, conn_set_calc_indirect_distances, conn_set_calc_HSI_trans, conn_set_calc_use_target_prop, conn_set_calc_account_for_indirect_connections As Boolean
    Public conn_set_indirect_conn_coeff As Double
    Public conn_alt_ind_perim_point As Integer 'the values here will presumably me loops - is it ok to jsut flag second iterator as 0 if loop not needed, or should that be a loop too?
    Public conn_alt_ind_distance_perim_X As Double
    Public conn_alt_ind_distance_perim_Y As Double
    Public conn_dataCount As Integer
    Public conn_DataIndex As Array 'I thought that use of Array was a simpler way to do this than the listbox...so lastIndex just has to be the count# of the listbox
    Public conn_DBFNames As Array
    Public conn_STOP As Integer 'stop request: above 0 asks running calculations to stop, 2 once confirmed
    Public SM_must_be_connected As Boolean

    ''' <summary>
    ''' Reads the map's shapefile at the shared current_layer index and returns whatever
    ''' SM_does_DBF_contain_linked_metrics reports for it, passing the prompt flag and writer
    ''' through. The initial True is always replaced by that result.
    ''' </summary>
    Public Function SM_prerequisites_check(ByVal IID As Integer, AxMap1 As AxMapWinGIS.AxMap, ByVal propmt_to_add_submetrics As Boolean, ByVal writer As StreamWriter) As Object
        Dim hsi_layer As Shapefile
        Dim test_result As Object
        test_result = True
        hsi_layer = AxMap1.Shapefile(current_layer)
        'What if caller is Indirect and the submetric is Direct linked? That situation should be precluded by checks at point of load.
        test_result = SM_does_DBF_contain_linked_metrics(IID, hsi_layer, AxMap1, propmt_to_add_submetrics, writer)
        SM_prerequisites_check = test_result
    End Function

    ''' <summary>
    ''' Returns True when the sum of required counts over essential links equals the sum over the
    ''' essential links found present. With no non-B links, both sums stay 0 and the result is True.
    ''' It also writes one HTML table row per link and lists the essential links that are missing.
    ''' </summary>
    Public Function spatial_HSI_pre_assessment(ByVal IID As Integer, ByVal display_fulltext As Boolean, AxMap1 As AxMapWinGIS.AxMap, ByVal writer As StreamWriter, ByVal SelectedOnly As Boolean) As Object
        'This checks if the spatial satisfy threshold numbers of the essential nonspatial and spatial indicator habitats weres present anywhere in the study area

        Dim sql_nebs As String
        Dim db_TEL As DAO.Database
        Dim dbeng_TEL As New DAO.DBEngine
        Dim recset_nebs As DAO.Recordset
        Dim assessment_complete, total_count As Object
        assessment_complete = False
        Dim hsi_layer As Shapefile
        hsi_layer = AxMap1.Shapefile(current_layer)
        ' A new connection is opened on each call and closed before returning, after the recordset
        ' has been closed.
        db_TEL = dbeng_TEL.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim link_ID As Object
        Dim habitat_field_name As Object
        Dim habs_found As Object
        Dim present2 As Object

        Dim essential_total As Object
        Dim link_type_string As Object
        Dim link_name As Object
        Dim cell_value As Object
        Dim essential_habs_present_count As Object
        Dim i As Object

        essential_total = 0

        Dim shape_index As Object
        essential_habs_present_count = 0
        ' Cleared here so the list holds only the missing essential links from this call.
        MissingEssentialHabitatsList.Items.Clear()

        Dim flag_for_at_least_two_habitats As Object
        flag_for_at_least_two_habitats = False

        ' D rows are labelled Desirable and E rows Essential. Any other Setting gets an empty
        ' label and adds nothing to either total.
        sql_nebs = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & CStr(IID) & " and [Setting] <> 'B'"
        recset_nebs = db_TEL.OpenRecordset(sql_nebs)

        If Not recset_nebs.EOF() Then
            ' Moving to the last record makes the DAO RecordCount cover all rows rather than only
            ' the rows visited so far. The row loop below stops on this count instead of testing
            ' EOF.
            recset_nebs.MoveLast(0)
            total_count = recset_nebs.RecordCount()
            recset_nebs.MoveFirst()

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            ' Beginning of the table
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Indicator</th>")
            If Not display_fulltext Then
            End If

            writer.WriteLine("<th style=""text-align: center;"">Importance</th>")
            writer.WriteLine("<th style=""text-align: center;"">Present</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            Dim gridrow_gone_thru_1
            gridrow_gone_thru_1 = 0
            Do
                gridrow_gone_thru_1 = gridrow_gone_thru_1 + 1

                link_type_string = ""
                link_ID = recset_nebs.Fields("Linked IID").Value

                If recset_nebs.Fields("Setting").Value = "D" Then
                    link_type_string = "Desirable"
                End If
                If recset_nebs.Fields("Setting").Value = "E" Then
                    link_type_string = "Essential"
                    ' essential_total sums required counts, not links. An essential link that
                    ' needs 2 features adds 2 here, and adds 2 to essential_habs_present_count
                    ' only if it is found.
                    essential_total = essential_total + recset_nebs.Fields("Number habs required").Value
                End If

                writer.WriteLine("<tr>")
                link_name = get_indicator_details(link_ID, 1)

                ' Links that need more than one feature get an asterisk in their name and trigger
                ' the footnote written after the table.
                If recset_nebs.Fields("Number habs required").Value > 1 Then
                    link_name = link_name & "*"
                    flag_for_at_least_two_habitats = True
                End If


                writer.WriteLine("<td class=s1>" & link_name)


                writer.WriteLine("<td class=s1 style=""text-align: center;"">" & link_type_string & "</td>")

                ' Selector 5 gives the layer field that holds this habitat's value, and selector 1
                ' above gives the display name.
                habitat_field_name = get_indicator_details(link_ID, 5)

                i = get_field_index_from_name(hsi_layer, habitat_field_name)
                present2 = False
                habs_found = 0
                shape_index = -1
                ' shape_index starts at -1 so the first pass reads shape 0. The scan stops at the
                ' last shape, or as soon as the required number of qualifying features has been
                ' counted.
                Do
                    shape_index = shape_index + 1

                    ' An unselected shape is skipped but has already advanced the index, so the
                    ' end test at next_shape still runs for it.
                    If SelectedOnly Then
                        If hsi_layer.ShapeSelected(shape_index) = False Then
                            GoTo next_shape
                        End If
                    End If

                    cell_value = hsi_layer.CellValue(i, shape_index)

                    ' With a threshold of 0.5 and 2 habitats required, cells of 0.3, 0.6 and 0.8
                    ' make habs_found 1 at the second shape and 2 at the third, where the scan
                    ' stops with present2 True.
                    If cell_value >= conn_set_calc_HSI_threshold Then
                        habs_found = habs_found + 1
                        If habs_found = recset_nebs.Fields("Number habs required").Value Then
                            present2 = True
                            Exit Do
                        End If
                    End If
next_shape:
                    If shape_index >= hsi_layer.NumShapes - 1 Then

                        Exit Do
                    End If
                Loop
                If present2 = True Then
                    'print to tick to habs_present_count
                    writer.WriteLine("<td class=s1 style=""text-align: center;""><img title=""Yes"" style=""border: 0px; width: 32px; height: 32px"" src=""graphics/tickbox_yes_32.png""></td>")
                    If recset_nebs.Fields("Setting").Value = "E" Then
                        essential_habs_present_count = essential_habs_present_count + recset_nebs.Fields("Number habs required").Value
                    End If
                Else
                    'print to notick to habs_ MISSING _count
                    writer.WriteLine("<td class=s1 style=""text-align: center;""><img title=""No"" style=""border: 0px; width: 32px; height: 32px"" src=""graphics/tickbox_no_32.png""></td>")
                    If recset_nebs.Fields("Setting").Value = "E" Then
                        ' The list item carries the displayed name, including any asterisk,
                        ' together with the linked IID.
                        MissingEssentialHabitatsList.Items.Add(New clsItemData(link_name, link_ID))
                    End If
                End If

                writer.WriteLine("</tr>")

                ' Stops after the row whose number equals the record count, so MoveNext is never
                ' called past the last row.
                If gridrow_gone_thru_1 = total_count Then
                    Exit Do
                End If
                recset_nebs.MoveNext()


            Loop

            'end of table
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If
        recset_nebs.Close()

        ' Written only when at least one listed link has an asterisk, even if the table itself was
        ' skipped.
        If flag_for_at_least_two_habitats = True Then writer.WriteLine("<p><small>* Note: At least two features must have this habitat.</small></p>")

        If essential_habs_present_count = essential_total Then
            assessment_complete = True
        End If


        link_ID = Nothing
        recset_nebs = Nothing
        db_TEL.Close()
        db_TEL = Nothing

        spatial_HSI_pre_assessment = assessment_complete
    End Function

    ''' <summary>
    ''' Writes two HTML sections for the indicator's non-B links: an Areas table with percentages,
    ''' and a table of features with guidance text for each link. Both sections are written on two
    ''' passes over the same recordset.
    ''' </summary>
    Public Function spatial_HSI_pre_assessment_max_guidance(ByVal IID As Integer, _
    ByVal display_fulltext As Boolean, _
    ByVal opennewwindow As Boolean, _
    ByVal ShowAreas As Boolean, _
    ByVal writer As StreamWriter, _
    ByVal BiblioList As ListBox) As Object
        'creates the HTML page for the spatial metric that indicates if the threshold number of essential nonspatial and spatial indicator habitats were present
        'new habitat based script

        Dim sql_nebs As String
        Dim db_TEL As DAO.Database
        Dim dbeng_TEL As New DAO.DBEngine
        Dim recset_nebs As DAO.Recordset
        Dim assessment_complete As Object
        Dim essential_total As Object
        Dim sql_actions As String
        Dim recset_actions As DAO.Recordset

        Dim cut_length As Object
        Dim actions_total As Object

        Dim link_ID, link_type_string As Object
        Dim last_space As Object
        Dim link_count As Object
        Dim actions_total_result As Object
        Dim text_temp_short As Object

        assessment_complete = False

        db_TEL = dbeng_TEL.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        essential_total = 0
        actions_total = 0

        Dim HSI_area_total, min_max_HSI_guidance, feature_name As Object
        sql_nebs = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & CStr(IID) & " and [Setting] <> 'B'"
        recset_nebs = db_TEL.OpenRecordset(sql_nebs)

        If Not recset_nebs.EOF() Then
            recset_nebs.MoveLast(0)
            ' link_count counts every non-B link, and both loops below stop on it.
            link_count = recset_nebs.RecordCount()

            writer.WriteLine("<h3>Areas</h3>")
            writer.WriteLine("<p>")

            writer.WriteLine("<table class=""sortable"">")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Indicator</th>")
            writer.WriteLine("<th style=""text-align: center;"">HSI weighted area</th>")
            writer.WriteLine("<th style=""text-align: center;"">% of total area</th>")
            writer.WriteLine("<th style=""text-align: center;"">% of arable area</th>")
            writer.WriteLine("<th style=""text-align: center;"">% of habitat area</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("<tbody>")

            Dim land_area_total As Object
            ' The land totals for selectors 0 and 27 are both divided by 10000 and used as
            ' denominators. arable_area is not a local variable, so this call also updates the
            ' value other code reads.
            land_area_total = get_land_area_total(0) / 10000
            arable_area = get_land_area_total(27) / 10000
            HSI_area_total = get_area_data_for_spatialhsi_indicator(IID)
            recset_nebs.MoveFirst()

            Dim gridrow_gone_thru
            gridrow_gone_thru = 0
            Do
                gridrow_gone_thru = gridrow_gone_thru + 1
                link_ID = recset_nebs.Fields("Linked IID").Value

                writer.WriteLine("<tr>")
                'column #1 indicator name
                writer.WriteLine("<td class=s1>" & get_indicator_details(link_ID, 1) & "</td>")
                'column #2 hsi weighted area
                Dim HSI_area, HSI_area_percent_total, HSI_area_percent_arable, HSI_area_percent_pot_hab
                HSI_area = get_area_data_for_indicator(IID, False, link_ID, True)
                ' Each percentage is rounded to one decimal place. For example, an HSI_area of
                ' 12.5 against a land total of 250 gives 5.
                HSI_area_percent_total = Math.Round((HSI_area / land_area_total) * 100, 1)
                HSI_area_percent_arable = Math.Round((HSI_area / arable_area) * 100, 1)
                HSI_area_percent_pot_hab = Math.Round((HSI_area / HSI_area_total) * 100, 1)

                writer.WriteLine("<td class=s1>" & HSI_area & "</td>")
                writer.WriteLine("<td class=s1>" & HSI_area_percent_total & "</td>")
                writer.WriteLine("<td class=s1>" & HSI_area_percent_arable & "</td>")
                writer.WriteLine("<td class=s1>" & HSI_area_percent_pot_hab & "</td>")

                ' link_count holds the count of all non-B links, not only essential ones, so
                ' both loops visit every link row.
                If gridrow_gone_thru = link_count Then
                    Exit Do
                End If
                recset_nebs.MoveNext()

            Loop

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("</p>")

            'now showing the areas and suggested feautures and attributes
            writer.WriteLine("<h3>Suggested features and attributes</h3>")
            ' Rewinds the recordset so the second table visits the same links in the same order.
            recset_nebs.MoveFirst()

            writer.WriteLine("<table class=table1>")
            writer.WriteLine("<tbody>")
            ' Beginning of the table
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>Indicator</th>")
            writer.WriteLine("<th style=""text-align: center;"">Features and attributes</th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")

            gridrow_gone_thru = 0
            Do
                gridrow_gone_thru = gridrow_gone_thru + 1
                link_type_string = ""
                link_ID = recset_nebs.Fields("Linked IID").Value

                If recset_nebs.Fields("Setting").Value = "D" Then
                    link_type_string = "Desirable"

                End If
                If recset_nebs.Fields("Setting").Value = "E" Then
                    link_type_string = "Essential"
                    ' Here essential_total counts essential links one each, unlike the sum of
                    ' required counts in spatial_HSI_pre_assessment.
                    essential_total = essential_total + 1
                End If

                writer.WriteLine("<tr>")

                writer.WriteLine("<td class=s1>" & get_indicator_details(link_ID, 1) & "</td>")
                writer.WriteLine("<td class=s1>")

                ' Each feature row linked to this indicator becomes one list item. With no rows,
                ' the cell shows NA.
                sql_actions = "SELECT * from [I01 Feature-Impact] where [IID] = " & link_ID
                recset_actions = db_TEL.OpenRecordset(sql_actions)
                If recset_actions.EOF Then
                    writer.WriteLine("NA")
                Else
                    recset_actions.MoveLast(0)
                    actions_total_result = recset_actions.RecordCount()
                    recset_actions.MoveFirst()

                    writer.WriteLine("<ul>")
                    Dim gridrow_gone_thru_2
                    gridrow_gone_thru_2 = 0
                    Do
                        gridrow_gone_thru_2 = gridrow_gone_thru_2 + 1

                        writer.WriteLine("<li>")
                        ' FID is looked up in the shared feature name dictionary. The name is then
                        ' passed through insert_guidance_hyperlinks, given as both the text and
                        ' the source.
                        feature_name = Feature_Type_Name_data_dictionary(recset_actions.Fields("FID").Value)
                        feature_name = insert_guidance_hyperlinks(CStr(feature_name), CStr(feature_name), opennewwindow, BiblioList)
                        writer.WriteLine(feature_name)

                        min_max_HSI_guidance = get_max_guidance(recset_actions.Fields("FID").Value, link_ID)

                        ' Guidance is written only when it is not Nothing, not DBNull and not
                        ' empty. The nesting runs each test only after the one before it has
                        ' passed.
                        If Not IsNothing(min_max_HSI_guidance) Then
                            If Not IsDBNull(min_max_HSI_guidance) Then
                                If min_max_HSI_guidance <> "" Then

                                    writer.WriteLine("<br>")
                                    ' Separators become line breaks, so "Keep short. Cut late"
                                    ' becomes "Keep short<br>Cut late". ":~" keeps its colon and
                                    ' drops the tilde.
                                    min_max_HSI_guidance = Replace(min_max_HSI_guidance, ". ", "<br>")
                                    min_max_HSI_guidance = Replace(min_max_HSI_guidance, "; ", "<br>")
                                    min_max_HSI_guidance = Replace(min_max_HSI_guidance, ":~", ":<br>")

                                    If display_fulltext = True Then
                                        min_max_HSI_guidance = insert_guidance_hyperlinks(CStr(min_max_HSI_guidance), CStr(min_max_HSI_guidance), opennewwindow, BiblioList)
                                        writer.WriteLine(min_max_HSI_guidance)
                                    Else
                                        ' Text of up to 100 characters is shown whole. Longer text
                                        ' is cut below, and the full text is still passed as the
                                        ' second argument to insert_guidance_hyperlinks.
                                        If min_max_HSI_guidance.length <= 100 Then
                                            min_max_HSI_guidance = insert_guidance_hyperlinks(CStr(min_max_HSI_guidance), CStr(min_max_HSI_guidance), opennewwindow, BiblioList)
                                            writer.WriteLine(min_max_HSI_guidance)
                                        Else

                                            text_temp_short = min_max_HSI_guidance.substring(0, 100)
                                            ' The cut falls at the last space within the first 100
                                            ' characters so no word is split. For example, a last
                                            ' space at index 94 keeps 94 characters. With no
                                            ' space, all 100 characters are kept.
                                            last_space = text_temp_short.LastIndexOf(" ")
                                            If last_space < 0 Then last_space = text_temp_short.Length
                                            cut_length = last_space
                                            text_temp_short = text_temp_short.substring(0, cut_length)
                                            min_max_HSI_guidance = insert_guidance_hyperlinks(CStr(text_temp_short), CStr(min_max_HSI_guidance), opennewwindow, BiblioList)
                                            ' The shortened text ends with an ellipsis and a link
                                            ' whose target is new.nbw.
                                            writer.WriteLine(min_max_HSI_guidance & "... <a href=" & """" & "new.nbw" & """" & ">Click to view full details in a new browser window</a>")
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        writer.WriteLine("</li>")

                        If gridrow_gone_thru_2 = actions_total_result Then
                            Exit Do
                        End If
                        recset_actions.MoveNext()

                    Loop

                    writer.WriteLine("</ul>")

                End If

                ' A new feature recordset is opened for each link and closed here before the next
                ' link is read.
                recset_actions.Close()
                writer.WriteLine("</td>")

                If gridrow_gone_thru = link_count Then
                    Exit Do
                End If
                recset_nebs.MoveNext()

            Loop

            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")

        End If

        recset_nebs.Close()


        ' actions_total stays 0 in this function, so the result is True only when no link with
        ' Setting E was counted.
        If actions_total = essential_total Then
            assessment_complete = True
        End If

        recset_actions = Nothing
        recset_nebs = Nothing
        db_TEL.Close()
        db_TEL = Nothing

        spatial_HSI_pre_assessment_max_guidance = assessment_complete
    End Function

End Module
