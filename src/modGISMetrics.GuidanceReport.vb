Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MapWinGIS 'import the MapWinGIS namespace
Imports System.Type
Imports System.Activator
Imports System.Runtime.InteropServices

Partial Module modGISMetrics

    ''' <summary>
    ''' Writes one table row per linked sub-indicator of IID, skipping links whose Setting is 'B'.
    ''' With no such links nothing is written and both counters stay zero, so the function returns
    ''' True.
    ''' </summary>
    Function spatial_HSI_pre_assessment_max_guidance_OLD(ByVal IID As Integer, ByVal display_fulltext As Boolean, ByVal opennewwindow As Boolean, ByVal ShowAreas As Boolean, ByVal writer As System.IO.StreamWriter, ByVal BiblioList As ListBox)
        'Version for displaying max. guidance available available for summing up distinct values for prepopulating other indicators.
        'Displays spatial HSI info in HTML. Dependent on displays using layout XL02.

        'note that ShowAreas was added to prevent showing areas if suitable habitat has been mapped rather than assumed

        Dim total_area, area_suitable_for_species, spatialHSI As Object
        spatialHSI = False
        Dim writeline_open As String
        Dim writeline_closehyper As String
        Dim writeline_close As String
        Dim objFile As System.IO.StreamWriter

        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim rs4 As DAO.Recordset
        Dim sql As String

        Dim dbengine As DAO.DBEngine  'use this to workaround MS Jet engine limitations
        ' The database opened below comes from this DAO engine instance.
        dbengine = New DAO.DBEngine

        Dim strings_multiple As Object
        strings_multiple = 0
        Dim strings_suitable_multiple As Object
        strings_suitable_multiple = 0

        Dim sql_count As String
        Dim rs_count As DAO.Recordset

        Dim FID As Object
        Dim field_name As Object
        Dim setting As Object
        Dim SubIID As Object
        Dim FT_guidance As Object
        Dim paragraph_start As Object
        Dim numStrings As Object

        Dim strings_essential As Object

        Dim Setting_name As String
        Dim arrString
        Dim guidance As String
        Dim numFieldStrings As Object
        Dim FTsummary As String

        Dim found As Object
        Dim hit_count As Object
        Dim layer_index As Object
        Dim Metric_name As Object
        Dim area_for_metric As Object
        Dim area_for_metric_HSI As Object
        Dim metric_shape_index As Object
        Dim strMatchingShapes() As Object
        Dim nMatchingShapes As Integer

        Dim sql_SMU As String
        Dim rs_SMU As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim sql_fulltext As String
        Dim short_text As Object
        Dim fulltext As Object
        Dim Linked_IID As Object
        Dim Linked_IID_Type As Object
        Dim link_IID As Object
        Dim metric_Linked_IID_type As String
        Dim numLinked_IID_types As Object
        Dim setting_type_print As String
        Dim metrics_summary As String
        Dim links_sql As String
        Dim shape_index As Object
        Dim Setting_type As Object
        Dim area_for_layer_for_indicator As Object
        Dim area_for_metric_for_indicator_HSI As Object
        Dim area_for_metric_for_indicator As Object
        Dim index As Object
        Dim sql_feature As String
        Dim rs_feature As DAO.Recordset
        Dim sql_maxguidance As String
        Dim rs2_maxguidance As DAO.Recordset
        Dim num_metrics As Object
        Dim number_printed As Object
        Dim num_guidance As Object
        Dim number_printed_guidance As Object
        Dim guidance_required As Boolean
        Dim num_features As Object
        Dim feature_name As Object
        Dim Feature_Type_Name As Object
        Dim metrics_summary_part As String
        Dim cut_length As Object
        Dim short_tex_part As Object
        Dim last_space As Object
        Dim max_guidance As Object
        Dim num_linked_IIDs As Object
        Dim num_spatialmetrics_IIDs As Object

        'areas
        Dim area_for_layer_for_feature As Object
        Dim area_for_layer_for_feature_HSI As Object
        Dim total_area_suitable_for_species As Object
        Dim percent_cover_domain As Object
        Dim percent_area_suitable_for_species As Object
        Dim suitability_weighted_area_for_metric As Object
        Dim percent_cover_domain_WA As Object
        Dim total_area_suitable_suitability_weighted As Object
        Dim percent_cover_species_WA As Object


        db = dbengine.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        strings_essential = 0
        number_printed = 0
        number_printed_guidance = 0

        area_for_metric_HSI = 0
        area_for_metric = 0

        layer_index = 0

        guidance_required = False

        total_area = get_area_data_for_spatialhsi_indicator(IID)

        sql_SMU = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID & " and [Setting] <> 'B'"
        rs_SMU = db.OpenRecordset(sql_SMU)

        If Not rs_SMU.EOF Then
            ' Populate recordset
            rs_SMU.MoveLast()

            num_linked_IIDs = rs_SMU.RecordCount
            rs_SMU.MoveFirst()


            'write out to file
            writeline_open = "<td class=s1>"
            writeline_close = "</td>"

            objFile = writer

            'start writing file here
            objFile.WriteLine("<table class=table1>") 'start table         
            objFile.WriteLine("<tbody>")
            objFile.WriteLine("<thead>")
            objFile.WriteLine("<tr>")
            objFile.WriteLine("<th>Indicator</th>")
            'XL02 Version
            If ShowAreas = True Then '(XL02)
                objFile.WriteLine("<th style=""text-align: center;"">Area*</th>")
            End If '(XL02)

            objFile.WriteLine("<th style=""text-align: center;"">Features and attributes</th>")
            objFile.WriteLine("</tr>")
            objFile.WriteLine("</thead>")

            Dim strings_essential_line As String
            Dim num_linked_IIDs_actual As Object

            Dim num_linked_IIDs_print = 0

            Dim All_Miss_LinkedIIDCollection As String
            Dim All_Under_LinkedIIDCollection As String
            Dim LinkedIIDCollection As String

            'loop through the spatial metric links for the indicator
            Dim i As Object = 0
            ' The loop stops by count, not by EOF. The EOF check above guarantees at least one
            ' row, so the body always runs once.
            While True

                i = i + 1
                strings_essential_line = ""

                link_IID = rs_SMU.Fields("Linked IID").Value

                ' Only 'D' and 'E' get a label. Each 'E' link also adds to strings_essential,
                ' which decides the return value.
                If rs_SMU.Fields("Setting").Value = "D" Then strings_essential_line = "Desirable"
                If rs_SMU.Fields("Setting").Value = "E" Then
                    strings_essential_line = "Essential"

                    strings_essential = strings_essential + 1
                End If


                objFile.WriteLine("<tr>")
                objFile.WriteLine(writeline_open & get_indicator_details(link_IID, 1) & writeline_close)

                'XL02 Version
                If ShowAreas = True Then
                    ' The last argument picks the plain mapped area (False) or the
                    ' suitability-weighted area (True) for this sub-indicator.
                    area_for_layer_for_feature = get_area_data_for_indicator(IID, True, link_IID, False)
                    area_for_layer_for_feature_HSI = get_area_data_for_indicator(IID, True, link_IID, True) 'returns weighted area

                    ' The zero guard avoids dividing by a zero total. For example, 12.5 ha out of
                    ' 50 ha gives 25.0%; both percentages are rounded to one decimal.
                    If total_area > 0 Then
                        percent_cover_domain = (area_for_layer_for_feature / total_area) * 100
                        percent_cover_domain = Math.Round(percent_cover_domain, 1)

                        percent_cover_domain_WA = (area_for_layer_for_feature_HSI / total_area) * 100
                        percent_cover_domain_WA = Math.Round(percent_cover_domain_WA, 1)
                    Else
                        percent_cover_domain_WA = 0
                        percent_cover_domain = 0
                    End If

                    ' The areas are written as returned, unrounded; only the percentages are
                    ' rounded.
                    objFile.WriteLine("<td class=s1>Area: " & area_for_layer_for_feature & "ha (" & percent_cover_domain & "%)<br>HSI weighted area: " & area_for_layer_for_feature_HSI & "ha (" & percent_cover_domain_WA & "%)</td>")


                End If 'XL02 Version

                objFile.WriteLine("<td class=s1>")

                'get feature-impact info per linked indicator
                sql_feature = "SELECT * from [I01 Feature-Impact] where [IID] = " & link_IID
                rs_feature = db.OpenRecordset(sql_feature)

                ' A sub-indicator with no feature-impact rows gets a single "NA" in its features
                ' cell.
                If rs_feature.EOF Then
                    objFile.WriteLine("NA")
                Else


                    ' This uses the same MoveLast step as above so that num_features holds the
                    ' full count of rows.
                    rs_feature.MoveLast()
                    num_features = rs_feature.RecordCount
                    rs_feature.MoveFirst()

                    'while recordset for this feature
                    objFile.WriteLine("<ul>")
                    ' The counter resets for each linked sub-indicator, because it is compared
                    ' with that sub-indicator's own feature count.
                    number_printed = 0

                    While True
                        number_printed = number_printed + 1
                        objFile.WriteLine("<li>")
                        'get the feature name from FeatureTypes recordset on FID
                        feature_name = Feature_Type_Name_data_dictionary(rs_feature.Fields("FID").Value)
                        feature_name = insert_guidance_hyperlinks(feature_name, feature_name, opennewwindow, BiblioList)

                        objFile.WriteLine(feature_name)

                        'get the max guidance
                        max_guidance = get_max_guidance(rs_feature.Fields("FID").Value, link_IID)

                        ' Only guidance that is not Nothing, not DBNull and not empty adds a line
                        ' break and text under the feature name.
                        If Not IsNothing(max_guidance) Then
                            If Not IsDBNull(max_guidance) Then

                                If max_guidance <> "" Then
                                    ' An Essential link is counted once, at the first guidance
                                    ' printed for it.
                                    If strings_essential_line = "Essential" Then
                                        number_printed_guidance = number_printed_guidance + 1
                                        strings_essential_line = ""
                                    End If
                                    'write out depending on user option whether to display full text
                                    objFile.WriteLine("<br>")
                                    ' Sentence and clause breaks become HTML line breaks, and the
                                    ' ":~" marker becomes a colon followed by a break. This
                                    ' happens before the length test, so each ". " (2 characters)
                                    ' turned into "<br>" (4 characters) counts toward the
                                    ' 100-character limit.
                                    max_guidance = Replace(max_guidance, ". ", "<br>")
                                    max_guidance = Replace(max_guidance, "; ", "<br>")
                                    max_guidance = Replace(max_guidance, ":~", ":<br>")

                                    If display_fulltext = True Then
                                        max_guidance = insert_guidance_hyperlinks(max_guidance, max_guidance, opennewwindow, BiblioList)
                                        objFile.WriteLine(max_guidance)
                                    Else
                                        ' In short mode, text of up to 100 characters is shown
                                        ' whole. Longer text is cut at the last space within the
                                        ' first 100 characters and followed by a link.
                                        If max_guidance.length <= 100 Then
                                            max_guidance = insert_guidance_hyperlinks(max_guidance, max_guidance, opennewwindow, BiblioList)
                                            objFile.WriteLine(max_guidance)
                                        Else
                                            short_tex_part = max_guidance.substring(0, 100)
                                            last_space = short_tex_part.LastIndexOf(" ")
                                            If last_space < 0 Then last_space = short_tex_part.length
                                            cut_length = last_space
                                            short_tex_part = short_tex_part.substring(0, cut_length)
                                            max_guidance = insert_guidance_hyperlinks(short_tex_part, max_guidance, opennewwindow, BiblioList)
                                            objFile.WriteLine(max_guidance & "... <a href=" & """" & "new.nbw" & """" & ">Click to view full details in a new browser window</a>")


                                        End If

                                    End If
                                End If

                            End If
                        End If

                        objFile.WriteLine("</li>")

                        ' Features stop by count, matching the outer loop's pattern.
                        If number_printed = num_features Then
                            Exit While
                        Else
                            rs_feature.MoveNext()
                        End If

                    End While

                    objFile.WriteLine("</ul>")

                End If
                rs_feature.Close()

                objFile.WriteLine("</td>")

                If i = num_linked_IIDs Then
                    Exit While
                Else
                    rs_SMU.MoveNext()
                End If

            End While
            objFile.WriteLine("</tbody>")
            objFile.WriteLine("</table>")

            objFile.WriteLine("<p><small>* The area of habitat that has been assessed as suitable for the species for the respective sub-indicator. Percent value is this area expressed as a proportion of the total area of suitable habitat (across all the relevant indicators).</small></p>")
        End If 'end of check for no records

        rs_SMU.Close()

        ' The result is True when guidance was printed for every Essential link.
        If number_printed_guidance = strings_essential Then spatialHSI = True

        'close recordsets
        rs_feature = Nothing
        rs_SMU = Nothing

        db.Close()
        db = Nothing

        Return spatialHSI


    End Function

    ''' <summary>
    ''' Returns True if any shape in the current layer has a value above zero in the field named
    ''' after the indicator. Zero or negative values count as absent.
    ''' </summary>
    Public Function SM_post_assessment_analysis(ByVal IID As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap) As Object

        'to do post-assessment analysis for SM, we need the guidance options per feature-impact.
        'assign the HSI to the mapped features
        'find the presence of the mapped features
        'get the highest HSI, but need to rank the guidance options, as different SM indicator HSIs are not additive?
        'just look at all the possible guidance options per feature and present highest for each, then look at the combinations? Complex!

        Dim cv, i, field_index_for_Indicator As Object
        Dim sf_current As MapWinGIS.Shapefile

        ' current_layer is module state; this function reads whichever layer it points to when
        ' called.
        sf_current = AxMap1.Shapefile(current_layer)

        Dim Indicator_Name = get_indicator_details(IID, 5)
        'get field index for Indicator_Name
        field_index_for_Indicator = get_field_index_from_name(sf_current, Indicator_Name)


        'step 1: check which suitable (score = 2) Indicator_Name shapes the feature (1) overlaps (there could be more than one per indicator, especially if HSI doesn't start at 2 for all)
        'need a while loop to get shapes in the feature for shapes in the indicator - do by cellvalue

        Dim fid_present As Object = False

        ' The counter starts at -1 so the first pass reads shape 0.
        i = -1

        While True
            i = i + 1
            cv = sf_current.CellValue(field_index_for_Indicator, i)

            ' The first positive value is enough to decide the result, so the scan stops there.
            If cv > 0 Then
                fid_present = True
                Exit While
            Else
                ' The loop ends after the last shape index, NumShapes - 1.
                If i >= (sf_current.NumShapes - 1) Then
                    Exit While
                End If
            End If
        End While

        SM_post_assessment_analysis = fid_present


    End Function


End Module
