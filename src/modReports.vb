' Builds the application's HTML pages. Each routine opens a StreamWriter on a fixed file under
' LAD_path and writes the shared head with General_header. It then adds its own body from shared
' settings, grids, map layers or DAO queries on efadb or the current project, ends with Endrep,
' and the Using block closes the file. Some routines then load the page into the WebBrowser they
' receive or open it through Open_File_Generic or the shell; the rest only write the file and
' leave showing it to the caller. Links in the pages put an id and an action suffix such as .set,
' .run, .rem or .fnd in their target.
Imports System.IO

Module modReports

    ''' <summary>
    ''' Writes SM_settings_report.htm for metric IID and shows it in wb. The page has a table of the
    ''' active "Mapping calculations" options with their current values, a run link, and the number
    ''' of feature combinations with an estimated run time and ways to shorten it. The count comes
    ''' from a temporary reprojected copy of current_layer, which is removed before the page is
    ''' finished. The function returns that combination count.
    ''' </summary>
    Public Function Spatial_Metric_Settings_report(ByVal IID As Integer, ByVal wb As WebBrowser, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal SelectedOnly As Boolean)

        ' Refreshes the shared threshold from setting 3 of this metric every time the page is
        ' built, although the page does not print it.
        conn_set_calc_HSI_threshold = get_spatial_metric_setting(IID, 3)

        Dim lfile As String = LAD_path & "\SM_settings_report.htm"   ' name of file
        Dim result_combos As Object
        ' The Using block flushes and closes the file before wb.Navigate runs, so the browser
        ' loads the whole page.
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")

            indi_explore_header(REPfile, IID, False, True)

            REPfile.WriteLine("<h2>Settings</h2>")

            REPfile.WriteLine("<table class=table1>")   ' start table

            REPfile.WriteLine("<tbody>")
            REPfile.WriteLine("<thead>")
            REPfile.WriteLine("<tr>")
            REPfile.WriteLine("<th>Title</th>")
            REPfile.WriteLine("<th>Setting</th>")
            REPfile.WriteLine("</tr>")
            REPfile.WriteLine("</thead>")

            Dim option_value As Object = Nothing

            ' now get data from the database and fill in the table with the calculation settings
            Dim sss As String
            Dim DBaseX As DAO.Database
            Dim RSetX As DAO.Recordset
            Dim DbeX As DAO.DBEngine
            Dim Number_of_settings As Object
            Dim X, opid, OV As Object

            DbeX = New DAO.DBEngine
            ' The options database is opened once for the whole settings loop and is closed in the
            ' Finally below, even when a row fails.
            DBaseX = DbeX.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

            ' get the active settings in the mapping calculations category
            Dim OptionCategory As String = "Mapping calculations"

            ' Only rows marked Active = 'Y' in the fixed category become table rows, in the order
            ' the recordset returns them.
            sss = "SELECT * from [O1 Options and settings] where [Category] = '" & OptionCategory & "'" & " and [Active] = 'Y'"

            RSetX = Nothing
            Try
            RSetX = DBaseX.OpenRecordset(sss)
            If RSetX.EOF = False Then
                ' A DAO recordset's RecordCount is complete only after the cursor has reached the
                ' end. So it moves last to count and back to first, and the loop below stops on
                ' that count instead of testing EOF.
                RSetX.MoveLast()
                Number_of_settings = RSetX.RecordCount
                RSetX.MoveFirst()

                ' X counts the rows written so far. When it equals Number_of_settings the loop
                ' exits before MoveNext, so the cursor never runs past the last record.
                X = 0

                Do
                    X = X + 1

                    opid = RSetX.Fields("OPID").Value
                    ' OV is the key into Options_dictionary. The row's "Data type" field then
                    ' decides how the stored value is converted and shown.
                    OV = RSetX.Fields("Software variable name").Value   ' name of variable in software for use with Options_dictionary

                    REPfile.WriteLine("<tr>")
                    REPfile.WriteLine("<td class=s1 style=""text-align: left;"">" & RSetX.Fields("Option title").Value & "</td>")

                    Dim StoredValue As Object = Nothing
                    Dim DisplayString As Object = Nothing

                    ' When the software variable is not in Options_dictionary, DisplayString stays
                    ' Nothing and the cell shows only the change link.
                    If Options_dictionary.TryGetValue(OV, option_value) Then
                        ' get setting for each to determine what to display
                        If RSetX.Fields("Data type").Value = "Boolean" Then
                            ' A Boolean option shows as "Yes" or "No" instead of True/False.
                            StoredValue = CType(option_value, Boolean)
                            If StoredValue = True Then
                                DisplayString = "Yes"
                            Else
                                DisplayString = "No"
                            End If
                        ElseIf RSetX.Fields("Data type").Value = "Integer" Then
                            StoredValue = CType(option_value, Integer)
                            ' An Integer option shows the name of its matching item in [O2 Option
                            ' items]. For example, a stored 3 shows the item whose conversion
                            ' value is 3, or shows 3 itself when no item has that value.
                            DisplayString = get_setting_conversion(opid, StoredValue)
                        ElseIf RSetX.Fields("Data type").Value = "Double" Then
                            StoredValue = CType(option_value, Double)
                            ' For options 25, 26 and 27 a stored -1000 is shown as the word
                            ' "Europe". Any other number, such as 52.5, is printed as it stands,
                            ' as for every other Double option.
                            If opid = 25 Or opid = 26 Or opid = 27 Then
                                If StoredValue = -1000 Then
                                    DisplayString = "Europe"
                                Else
                                    DisplayString = StoredValue
                                End If
                            Else
                                DisplayString = StoredValue
                            End If
                        ElseIf RSetX.Fields("Data type").Value = "String" Then
                            StoredValue = CType(option_value, String)
                            ' Options 12 and 13 hold colour strings. They are parsed and rewritten
                            ' by ColorTranslator, so the cell shows the form ToHtml produces. A
                            ' string FromHtml cannot parse raises an exception, and the Finally
                            ' still closes the recordset and database. sss is reused here because
                            ' the query text is no longer needed.
                            If opid = 12 Or opid = 13 Then
                                sss = StoredValue
                                DisplayString = ColorTranslator.ToHtml(ColorTranslator.FromHtml(sss))
                            Else
                                DisplayString = StoredValue
                            End If
                        End If
                    End If

                    ' Every row gets a change link whose target is the option id followed by .set,
                    ' for example "14.set", even when DisplayString stayed Nothing.
                    REPfile.WriteLine("<td class=s1 style=""text-align: left;"">" & DisplayString & " (<a href=" & """" & opid & ".set" & """" & ">Change setting</a>).</td>")
                    REPfile.WriteLine("</tr>")

                    If X = Number_of_settings Then
                        Exit Do
                    End If

                    RSetX.MoveNext()
                Loop
            End If
            Finally
            ' RSetX is tested because OpenRecordset can fail before it is assigned. The Finally
            ' then closes only what was opened.
            If RSetX IsNot Nothing Then RSetX.Close()
            RSetX = Nothing

            DBaseX.Close()
            DBaseX = Nothing
            End Try

            REPfile.WriteLine("</tbody>")
            REPfile.WriteLine("</table>")

            REPfile.WriteLine("<h2>Calculate</h2>")
            ' The run link target is the metric id followed by .run, for example "7.run".
            REPfile.WriteLine("<p><a href=""" & IID & ".run" & """><img title=""Run calculation for spatial metric"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/calculator48.png""></a></p>")
            ' The index-type link carries no id, only the .soi suffix.
            REPfile.WriteLine("<p>Spatial habitat suitability index type: " & shsi_index_description(US_SHSI_Index_Calc_Type) & " (<a href="".soi"">Change setting</a>)</p>")   'NOTE!!! this needs to match the shsi type in the spindicator settings

            '
            ' now get details of number of combinations to be processed and an estimate of how long this will take
            ' first we need to reproject the shapefile
            '

            ' set-up calculations for other connectivity metrics
            conn_maxDirectDistance = get_spatial_metric_setting(IID, 1)
            ' ShapeFile1 is the layer as displayed and supplies the user's selection. ShapeFile2
            ' is the reprojected copy that setup_dindex and the counting routines work on.
            Dim ShapeFile1 As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
            ' The reprojection adds a temporary map layer named "3035_TEMP" and returns its
            ' handle. The same handle is passed to RemoveLayer near the end of this page.
            Dim layer_3035_int As Object = reproject_3857_to_3035(current_layer, "3035_TEMP", False, AxMap1)   ' returns open int for new layer
            Dim ShapeFile2 As MapWinGIS.Shapefile = AxMap1.Shapefile(layer_3035_int)

            ' set up dindex - actually we need this later but put it here as it only needs recalculating here
            setup_dindex(IID, ShapeFile2)

            If SelectedOnly = True Then
                ' get selected shapes and select only them (as we selected the shapes for the calculation)
                Dim I As Object
                I = -1
                Do
                    I = I + 1
                    If ShapeFile1.ShapeSelected(I) Then ShapeFile2.ShapeSelected(I) = True
                    If I = ShapeFile1.NumShapes - 1 Then Exit Do
                Loop
            End If

            Dim NumRelFeatures, MaxDist As Object

            ' Both counts honour SelectedOnly, so with a selection only the selected relevant
            ' features are measured.
            NumRelFeatures = conn_0X_number_of_relevant_features(layer_3035_int, AxMap1, IID, SelectedOnly)
            MaxDist = conn_0X_max_distance_between_relevant_features(layer_3035_int, AxMap1, IID, SelectedOnly)

            ' n(n-1)/2) * maxdist
            Dim FlyingDistance As Object = NumRelFeatures * ((NumRelFeatures - 1) / 2) * MaxDist

            Dim Num_Pairs As Object

            ' FlyingDistance is n(n-1)/2 times MaxDist. For example, 3 features with MaxDist 100
            ' give 3 × 100 = 300, which is under 1000, so the exact combinations are counted. 12
            ' features with MaxDist 20 give 66 × 20 = 1320, so that product itself becomes
            ' Num_Pairs.
            If FlyingDistance < 1000 Then
                ' The exact count is run only when the quick product is small.
                Num_Pairs = conn_0X_number_of_combinations(layer_3035_int, AxMap1, IID, SelectedOnly)
            Else
                ' CLng rounds to the nearest integer, with halves going to the even neighbour. It
                ' holds products well above 2,147,483,647.
                Num_Pairs = CLng(FlyingDistance)
            End If


            ' The same figure feeds the time estimate below, the printed line and the function's
            ' return value.
            Dim Combos_To_Process As Object = Num_Pairs
            ' result_combos carries the count out of the Using block for the return value.
            result_combos = Combos_To_Process

            ' estimate processing time
            Dim ptime, ConnectionsOn, HSITransOn, strTime As Object

            ' An override value of 1 or 3 counts as on, and any other value as off. For example,
            ' connections override 3 with HSI override 2 gives ConnectionsOn True and HSITransOn
            ' False, which selects mode 3 below.
            If US_conn_override_connections = 1 Or US_conn_override_connections = 3 Then
                ConnectionsOn = True
            Else
                ConnectionsOn = False
            End If
            If US_conn_override_HSI_trans = 1 Or US_conn_override_HSI_trans = 3 Then
                HSITransOn = True
            Else
                HSITransOn = False
            End If

            ' The four estimation modes are: 1 for both on, 2 for transects only, 3 for
            ' connections only, and 4 for neither.
            If ConnectionsOn = True And HSITransOn = True Then
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 1)
            ElseIf ConnectionsOn = False And HSITransOn = True Then
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 2)
            ElseIf ConnectionsOn = True And HSITransOn = False Then
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 3)
            Else
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 4)
            End If


            ' The estimate is formatted first. A zero or negative estimate is then replaced by
            ' "unknown", so such values never appear as a time.
            strTime = ConvertSecondsToMinutesAndSeconds(ptime)
            If ptime <= 0 Then
                strTime = "unknown"
            End If

            REPfile.WriteLine("<p>Number of feature combinations to process: " & Combos_To_Process & ". Estimated calculation time: " & strTime & ".</p>")
            REPfile.WriteLine("<p>Options to speed up processing time:</p>")
            ' SuggestionCount counts the list items written, and at most three can appear: one for
            ' connections and two for habitat suitability between features.
            Dim SuggestionCount As Object = 0
            REPfile.WriteLine("<ul>")
            ' The connections suggestion needs both an override other than 2 and metric setting 8
            ' equal to "Y".
            If US_conn_override_connections <> 2 Then
                Dim CalcConnX As Object
                CalcConnX = get_spatial_metric_setting(IID, 8)  ' calculate off
                If CalcConnX = "Y" Then
                    SuggestionCount = SuggestionCount + 1
                    REPfile.WriteLine("<li>Set override connections calculation to Override Off</li>")
                End If
            End If

            ' Under an override other than 2, the two habitat suggestions are independent. One
            ' needs setting 6 equal to "Y"; the other needs US_ConnPointsSampledMAX above 1, for
            ' example 5.
            If US_conn_override_HSI_trans <> 2 Then
                Dim CalcHSITransX As Object
                CalcHSITransX = get_spatial_metric_setting(IID, 6)  ' calculate off
                If CalcHSITransX = "Y" Then
                    SuggestionCount = SuggestionCount + 1
                    REPfile.WriteLine("<li>Habitat suitability between features calculation: Set to Override Off</li>")
                End If
                If US_ConnPointsSampledMAX > 1 Then
                    SuggestionCount = SuggestionCount + 1
                    REPfile.WriteLine("<li>Habitat suitability between features calculation: Lower the maximum number of points sampled</li>")
                End If
            End If
            ' SuggestionCount is the number of suggestions. At zero the list says "None available", and
            ' the accuracy caveat appears only when at least one suggestion was listed.
            If SuggestionCount = 0 Then
                REPfile.WriteLine("<li>None available</li>")
            End If
            REPfile.WriteLine("</ul>")
            If SuggestionCount > 0 Then
                REPfile.WriteLine("<p>Note: the above options will decrease the processing time, but at the expense of calculation accuracy.</p>")
            End If

            ' The temporary reprojected layer is removed once the counts and the estimate are
            ' done, leaving the map's layers as they were before the page was built.
            AxMap1.RemoveLayer(layer_3035_int)

            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using

        ' This runs after the Using block has closed the file, so the page is complete on disk
        ' when it loads.
        wb.Navigate(lfile)

        ' The return is the exact combination count, or the rounded product when that product was
        ' 1000 or more.
        Return result_combos

    End Function

    ''' <summary>
    ''' The name of the item an integer option is set to, found by its conversion value in the
    ''' option's items, e.g. a background map's name for its number. A value with no item is shown
    ''' as it is.
    ''' </summary>
    Public Function get_setting_conversion(ByVal OPID As Object, ByVal value As Object) As Object
        ' The input value is the default result, so when no item matches, the caller shows the raw
        ' number.
        get_setting_conversion = value

        Dim DBE As New DAO.DBEngine
        Dim DBase As DAO.Database = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        ' The declared parameter types make the comparison numeric. An Integer option value of 2
        ' is passed as 2.0 and matches a conversion value of 2.
        Dim qdf As DAO.QueryDef = DBase.CreateQueryDef("", "PARAMETERS [opid] Long, [cvalue] Double; SELECT * from [O2 Option items] where [OPID] = [opid] and [Conversion value] = [cvalue]")
        qdf.Parameters("opid").Value = CLng(OPID)
        qdf.Parameters("cvalue").Value = CDbl(value)
        Dim RSet As DAO.Recordset = qdf.OpenRecordset()
        ' When several items share the conversion value, the first row the query returns supplies
        ' the name.
        If RSet.EOF = False Then get_setting_conversion = RSet.Fields("Item name").Value
        RSet.Close()
        qdf.Close()
        DBase.Close()

    End Function

    ''' <summary>
    ''' The name of a spatial habitat suitability index type (US_SHSI_Index_Calc_Type), as the map
    ''' editor's metric report writes it.
    ''' </summary>
    Public Function shsi_index_description(ByVal calc_type As Object) As String
        ' Only 1, 2 and 3 are tested. Any other value, such as 0 or 4, gets the last description.
        If calc_type = 1 Then
            Return "HSI feature total area weighted"
        ElseIf calc_type = 2 Then
            Return "HSI feature total area normalised"
        ElseIf calc_type = 3 Then
            Return "HSI habitat max total"
        Else
            Return "HSI habitat max total normalised"
        End If
    End Function

    ''' <summary>
    ''' Writes the same SM_settings_report.htm page for metric IID, so whichever of the two settings
    ''' routines runs last decides what the file holds. Its settings table has two fixed on/off
    ''' toggles instead of database options, and it has no speed-up list. The count and estimate
    ''' steps match the routine above, except that here overrides of -1 and 0 choose the estimate
    ''' mode. It navigates wb to the page and returns the combination count.
    ''' </summary>
    Public Function Spatial_Metric_Settings_report_OLD(ByVal IID As Integer, ByVal wb As WebBrowser, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal SelectedOnly As Boolean)

        conn_set_calc_HSI_threshold = get_spatial_metric_setting(IID, 3)

        Dim lfile As String = LAD_path & "\SM_settings_report.htm"   ' name of file
        Dim result_combos As Object
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")

            indi_explore_header(REPfile, IID, False, True)

            REPfile.WriteLine("<h2>Settings</h2>")

            ' The table is built from the two shared override values alone; the database is not
            ' read here.
            REPfile.WriteLine("<p>The settings below can be changed by toggling them on/off. They will only apply to the current session and will revert to default when you close the application. They will be applied to all spatial metrics in the current session.</p>")

            REPfile.WriteLine("<table class=table1>")   ' start table

            REPfile.WriteLine("<tbody>")
            REPfile.WriteLine("<thead>")
            REPfile.WriteLine("<tr>")
            REPfile.WriteLine("<th>Setting</th>")
            REPfile.WriteLine("<th style=""text-align: center;"">Status</th>")
            REPfile.WriteLine("<th>Notes</th>")
            REPfile.WriteLine("</tr>")
            REPfile.WriteLine("</thead>")

            ' now fill in the table with the calculation settings and status
            Dim Switchval, Codeval, Imageex As Object

            REPfile.WriteLine("<tr>")
            REPfile.WriteLine("<td class=s1 style=""text-align: left;"">Account for indirect connections</td>")
            ' Only -1 shows as on, with a link ending .tof. Any other value shows as off, with a
            ' link ending .ton.
            If US_conn_override_connections = -1 Then
                Codeval = ".tof"
                Switchval = "On (click to switch off)"
                Imageex = "graphics/on_32.png"
            Else
                Codeval = ".ton"
                Switchval = "Off (click to switch on)"
                Imageex = "graphics/off_32.png"
            End If

            ' The link target joins the row id (1 for connections, 2 for habitat suitability) to
            ' the action, giving for example "1.tof".
            REPfile.WriteLine("<td class=s1 style=""text-align: center;""><a href=""" & 1 & Codeval & """" & "><img title=""" & Switchval & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px" & """" & " src=" & """" & Imageex & """" & "></a></td>")
            REPfile.WriteLine("<td class=s1 style=""text-align: left;"">This setting determines if a feature is connected (via other suitable habitats) to another feature. Having this setting on results in a more comprehensive spatial habitat suitability assessment. Switching it off can speed up processing time, but with potentially less useful or reliable outputs. <a href=""https://help.example/videos/help_Connectivity_V1.mp4#t=394"">Click here for a video describing this further</a>.</td>")
            REPfile.WriteLine("</tr>")

            REPfile.WriteLine("<tr>")
            REPfile.WriteLine("<td class=s1 style=""text-align: left;"">Account for habitat suitability between features</td>")
            ' Same test as the connections row, using the HSI transect override and row id 2.
            If US_conn_override_HSI_trans = -1 Then
                Codeval = ".tof"
                Switchval = "On (click to switch off)"
                Imageex = "graphics/on_32.png"
            Else
                Codeval = ".ton"
                Switchval = "Off (click to switch on)"
                Imageex = "graphics/off_32.png"
            End If

            REPfile.WriteLine("<td class=s1 style=""text-align: center;""><a href=""" & 2 & Codeval & """" & "><img title=""" & Switchval & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px" & """" & " src=" & """" & Imageex & """" & "></a></td>")
            REPfile.WriteLine("<td class=s1 style=""text-align: left;"">This setting uses transects between two features to (1) determine the suitability of habitats between features and thus the likelihood of the species moving between the two features (e.g. stepping stone habitats); and (2) to determine if there are any barriers that would limit the movement of a species between the two features. The accuracy of this assessment can be increased by increasing the number of points sampled (in the settings) thus the number of transect lines between two features. Switching it off can speed up processing time, but with potentially less useful or reliable outputs. <a href=""https://help.example/videos/help_Connectivity_V1.mp4#t=184"">Click here for a video describing this further</a>.</td>")
            REPfile.WriteLine("</tr>")

            REPfile.WriteLine("</tbody>")
            REPfile.WriteLine("</table>")


            REPfile.WriteLine("<h2>Calculate</h2>")
            REPfile.WriteLine("<p><a href=""" & IID & ".run" & """><img title=""Run calculation for spatial metric"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/calculator48.png""></a></p>")
            REPfile.WriteLine("<p>Spatial habitat suitability index type: " & shsi_index_description(US_SHSI_Index_Calc_Type) & " (<a href="".soi"">Change setting</a>)</p>")   'NOTE!!! this needs to match the shsi type in the spindicator settings

            '
            ' now get details of number of combinations to be processed and an estimate of how long this will take
            ' first we need to reproject the shapefile
            '

            ' set-up calculations for other connectivity metrics
            conn_maxDirectDistance = get_spatial_metric_setting(IID, 1)
            Dim ShapeFile1 As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
            Dim layer_3035_int As Object = reproject_3857_to_3035(current_layer, "3035_TEMP", False, AxMap1)   ' returns open int for new layer
            Dim ShapeFile2 As MapWinGIS.Shapefile = AxMap1.Shapefile(layer_3035_int)

            ' set up dindex - actually we need this later but put it here as it only needs recalculating here
            setup_dindex(IID, ShapeFile2)

            If SelectedOnly = True Then
                ' get selected shapes and select only them (as we selected the shapes for the calculation)
                Dim I As Object
                I = -1
                Do
                    I = I + 1
                    If ShapeFile1.ShapeSelected(I) Then ShapeFile2.ShapeSelected(I) = True
                    If I = ShapeFile1.NumShapes - 1 Then Exit Do
                Loop
            End If

            ' number of relevant additional habitat features
            ' 3 features = 1 + 2
            ' 4 features = 1 + 2 + 3
            ' 5 features = 1 +2 + 3 +4

            ' pattern = a(a-1)/2 followed by b(b-1)/2, etc......
            ' therefore = n(n-1)/2
            ' therefore 12 features in total = 66 combinations for each edge point (= number of conns)

            '
            ' use the maxdistance to quickly determine number of pairs and therefore save some time
            ' and use it to "fly" the distance first before running the connectivity routine as this is slow!
            '
            Dim NumRelFeatures, MaxDist As Object

            NumRelFeatures = conn_0X_number_of_relevant_features(layer_3035_int, AxMap1, IID, SelectedOnly)
            MaxDist = conn_0X_max_distance_between_relevant_features(layer_3035_int, AxMap1, IID, SelectedOnly)

            ' n(n-1)/2) * maxdist
            Dim FlyingDistance As Object = NumRelFeatures * ((NumRelFeatures - 1) / 2) * MaxDist

            Dim Num_Pairs As Object

            ' Same threshold as the other settings page: below 1000 the exact combinations are
            ' counted, otherwise the rounded product is used.
            If FlyingDistance < 1000 Then
                Num_Pairs = conn_0X_number_of_combinations(layer_3035_int, AxMap1, IID, SelectedOnly)
            Else
                Num_Pairs = CLng(FlyingDistance)
            End If


            Dim Combos_To_Process As Object = Num_Pairs
            result_combos = Combos_To_Process

            ' estimate processing time
            Dim ptime, strTime As Object

            ' Here -1 counts as on and 0 as off. Any pair outside those four combinations falls to
            ' mode 4; for example, connections 1 with HSI -1 gives mode 4.
            If US_conn_override_connections = -1 And US_conn_override_HSI_trans = -1 Then
                ' connections and trans on
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 1)
            ElseIf US_conn_override_connections = 0 And US_conn_override_HSI_trans = -1 Then
                ' connections off trans on
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 2)
            ElseIf US_conn_override_connections = -1 And US_conn_override_HSI_trans = 0 Then
                ' connections on trans off
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 3)
            Else
                ' otherwise assume both off
                ptime = processing_time_estimation_using_evolving_equation_from_settings(Combos_To_Process, 4)
            End If


            strTime = ConvertSecondsToMinutesAndSeconds(ptime)
            If ptime <= 0 Then
                strTime = "unknown"
            End If

            REPfile.WriteLine("<p>Number of feature combinations to process: " & Combos_To_Process & ". Estimated calculation time: " & strTime & ".</p>")
            ' The temporary layer is removed before the page is closed, so the map is left without
            ' it.
            AxMap1.RemoveLayer(layer_3035_int)

            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using

        wb.Navigate(lfile)

        Return result_combos

    End Function
    ''' <summary>
    ''' Writes a notice that spatial metrics cannot be calculated for the chosen layer and shows it
    ''' in wb. It writes system_working.htm, the same file as system_working_report, so each
    ''' overwrites the other's page.
    ''' </summary>
    Public Sub report_for_invalid_layers(ByVal wb As WebBrowser, ByVal LH As Integer)

        Dim lfile As String = LAD_path & "\system_working.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            REPfile.WriteLine("<h1>Calculating spatial metrics is not valid for the layer selected.</h1>")

            ' An LH of -1 leaves out the remove link. Any other value becomes the link target with
            ' .rem appended, for example "4.rem".
            If LH <> -1 Then
                REPfile.WriteLine("<a href=" & LH & ".rem><img title=""Remove map layer"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/action_delete_48.png""></a></p>")
            End If
            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes the habitat complementation page to the caller's path sfile and does not navigate. It
    ''' lists the missing essential habitats with their ranges, offers the analysis buttons for a
    ''' single metric, adds a colour key when hc_type is 1, and offers save and remove links for
    ''' layer LH.
    ''' </summary>
    Public Sub habitat_complementation_report(ByVal sfile As String, ByVal IID As Integer, ByVal IID_All As Boolean, ByVal Linked_IID As Integer, ByVal KeyGrid As DataGridView, ByVal gtext As String, ByVal hc_type As Integer, ByVal LH As Integer)

        Using REPfile = New StreamWriter(sfile)
            General_header(REPfile, "report")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")

            indi_explore_header(REPfile, IID, False, True)

            REPfile.WriteLine("<h2>Habitat complementation</h2>")

            ' The return link is relative, so it works only when SM_results.htm sits in the same
            ' folder as sfile.
            REPfile.WriteLine("<p><a href=""SM_results.htm"">Return to spatial metric report</a></p>")
            REPfile.WriteLine("<p>" & gtext & "</p>")

            ' The table and its loop run only when the shared MissingEssentialHabitatsList has
            ' items. The guard is what keeps Z within 0 to Count - 1.
            If MissingEssentialHabitatsList.Items.Count > 0 Then

                REPfile.WriteLine("<p>Missing habitats and ranges</p>")
                REPfile.WriteLine("<table class=table1>")
                REPfile.WriteLine("<tbody>")
                REPfile.WriteLine("<thead>")
                REPfile.WriteLine("<tr>")
                REPfile.WriteLine("<th>Indicator</th>")
                REPfile.WriteLine("<th style=""text-align: center;"">Range (m)</th>")
                REPfile.WriteLine("</tr>")
                REPfile.WriteLine("</thead>")

                Dim Z, label As Object
                Z = -1
                Dim V
                Do
                    Z = Z + 1

                    REPfile.WriteLine("<tr>")
                    label = MissingEssentialHabitatsList.Items(Z).ToString
                    ' Each list item must be a clsItemData, because DirectCast throws otherwise.
                    ' Linked_IID is passed ByVal, so overwriting it here does not change the
                    ' caller's value.
                    Linked_IID = DirectCast(MissingEssentialHabitatsList.Items(Z), clsItemData).ItemData
                    V = get_spatial_indicator_submetric_details(Linked_IID, 5)


                    ' A missing range falls back to setting 1 of the main metric. For example, a
                    ' linked metric whose detail 5 is empty shows the main metric's setting 1
                    ' instead of a blank cell.
                    If IsNothing(V) Or IsDBNull(V) Then
                        V = get_spatial_metric_setting(IID, 1)
                    End If

                    REPfile.WriteLine("<td class=s1>" & label & "</td>")
                    REPfile.WriteLine("<td class=s1>" & V & "</td>")
                    REPfile.WriteLine("</tr>")

                    If Z = MissingEssentialHabitatsList.Items.Count - 1 Then Exit Do
                Loop

                REPfile.WriteLine("</tbody>")
                REPfile.WriteLine("</table>")

            End If


            ' The optimal-zone (.hc4) and analysis (.hc2) buttons need a single metric (IID_All
            ' False) and at least two missing habitats. With one missing habitat, only the table
            ' appears.
            If IID_All = False Then
                If MissingEssentialHabitatsList.Items.Count > 1 Then

                    REPfile.WriteLine("<p><a href=""" & IID & ".hc4" & """><img title=""Identify optimal zone for habitat complementation for spatial metric"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/habitat_complementation_optimal_48.png""></a>")
                    REPfile.WriteLine("<a href=""" & IID & ".hc2" & """><img title=""Run habitat complementation analysis for spatial metric"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/habitat_complementation_48.png""></a></p>")

                End If
            End If

            '
            ' fill in classes if using reclassification
            '
            If hc_type = 1 Then
                If KeyGrid.Rows.Count > 0 Then

                    REPfile.WriteLine("<h2>Number of habitats</h2>")

                    REPfile.WriteLine("<p><table style=""width: 100%; border-collapse: collapse"" cellpadding=""4"" cellspacing=""2"">")

                    Dim I, ColorString As Object
                    I = -1
                    Do
                        I = I + 1
                        REPfile.WriteLine("<tr>")
                        ' Each key row takes its swatch from the back colour of cell 0 and its
                        ' label from the value of cell 1.
                        ColorString = ColorTranslator.ToHtml(KeyGrid.Rows(I).Cells(0).Style.BackColor)
                        REPfile.WriteLine("<td style=""background-color: " & ColorString & "; width: 20px; border: 1px solid black;""" & ">" & "</td>")
                        REPfile.WriteLine("<td>" & KeyGrid.Rows(I).Cells(1).Value & "</td>")
                        REPfile.WriteLine("</tr>")
                        If I = KeyGrid.Rows.Count - 1 Then Exit Do
                    Loop

                    REPfile.WriteLine("</tbody>")
                    REPfile.WriteLine("</table></p>")

                End If
            End If


            ' As on the invalid-layer page, -1 means no save or remove links.
            If LH <> -1 Then
                REPfile.WriteLine("<p><a href=" & LH & ".sav><img title=""Save map layer"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/action_save_48.png""></a>")
                REPfile.WriteLine("<a href=" & LH & ".rem><img title=""Remove map layer"" style=""border: 0px; width: 48px; height: 48px"" src=""graphics/action_delete_48.png""></a></p>")
            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using

    End Sub

    ''' <summary>
    ''' Rebuilds ImpactLIDGrid for GIDorLID and writes two pages from it, impact_icons.htm and
    ''' impact_data.htm, neither of which it navigates to. When disp_impacts is False it writes only
    ''' lfm_impacts_off.htm, with a link to switch the display on.
    ''' </summary>
    Public Sub impact_report(ByVal title As String, ByVal GIDorLID As Integer, ByVal ImpactLIDGrid As DataGridView, ByVal ListBox4 As ListBox, ByVal disp_impacts As Boolean, ByVal hyperlink As Boolean)
        '
        ' sub to get the impacts assigned to the LID and insert db header line and impact scores
        '
        If disp_impacts = False Then
            Cursor.Current = Cursors.WaitCursor

            ' This page replaces both impact pages while the display is off.
            Dim lfileOff As String = LAD_path & "\lfm_impacts_off.htm"   ' name of file
            Using REPfile = New StreamWriter(lfileOff)
                General_header(REPfile, "core")
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

                REPfile.WriteLine("<h1 style=""text-align: left;"">Impacts</h1>")
                REPfile.WriteLine("<p>Displaying impacts function is currently switched off.</p>")
                REPfile.WriteLine("<p>To switch on the impacts display <a href=impact_display.ion>click here</a> or select it on the options menu.<p>")

                REPfile.WriteLine("</div>")
                Endrep(REPfile)
            End Using
            ' Returning here leaves ImpactLIDGrid and both impact pages as they were.
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ' Rows are cleared and then columns, so LID_impact_report_data_table rebuilds the whole
        ' grid shape for this feature.
        ImpactLIDGrid.Rows.Clear()
        ImpactLIDGrid.Columns.Clear()
        LID_impact_report_data_table(ImpactLIDGrid, GIDorLID, ListBox4)

        ' The sort needs the fill above to have created a column named "Impact". Both pages then
        ' list impacts in ascending order.
        ImpactLIDGrid.Sort(ImpactLIDGrid.Columns("Impact"), System.ComponentModel.ListSortDirection.Ascending)

        ' if some impacts found then produce impact icons table report
        Dim lfile As String = LAD_path & "\impact_icons.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)
            General_header(REPfile, "core")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            ' A ReturnCode of 1 from icon_report_FEAST forces the recalculation note on this page,
            ' whatever the save statuses say.
            Dim ReturnCode As Object = icon_report_FEAST(REPfile, ImpactLIDGrid, GIDorLID, title, hyperlink, True)


            If ImpactLIDGrid.Rows.Count > 0 Then
                Dim I As Object
                I = -1
                Dim todisp2 As Object
                Dim message As Object
                Do
                    I = I + 1

                    ' get restore statuses
                    Dim ImpactsRecalc As Object = get_LID_save_status(GIDorLID, 2, "Recalc")
                    Dim ImpactsSaved As Object = get_LID_save_status(GIDorLID, 2, "Saved")
                    Dim ImpactsRest As Object
                    ' When both statuses are 0, the impacts count as needing a restore; otherwise
                    ' the Recalc status decides. For example, Recalc 0 with Saved 1 gives 0 and no
                    ' note unless ReturnCode is 1, while Recalc 1 with Saved 1 gives 1.
                    If ImpactsRecalc = 0 And ImpactsSaved = 0 Then
                        ImpactsRest = 1
                    Else
                        ImpactsRest = ImpactsRecalc
                    End If
                    ' The statuses depend only on GIDorLID, so the note is written at most once.
                    ' Exit Do stops the loop after writing it, and the row count bounds it
                    ' otherwise.
                    If ImpactsRest = 1 Or ReturnCode = 1 Then

                        REPfile.WriteLine("<hr>")
                        todisp2 = "graphics/location_32.png"
                        message = "The impact scores for the spatial HSI metrics need to be recalculated using the Map Editor"

                        REPfile.WriteLine("<img alt=""" & message & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & todisp2 & """" & "></a></td>")
                        REPfile.WriteLine("<p><b>Note:</b> The impact scores for the spatial HSI metrics need to be recalculated using the Map Editor.</p>")
                        ' An extra line is added when the feature sits in no map layer of the
                        ' project.
                        Dim result As Object = is_LID_in_any_map_layers(GIDorLID)
                        If result = False Then
                            REPfile.WriteLine("<p>This feature is not included within any map layers in this project.</p>")
                        End If
                        Exit Do
                    End If

                    If I = ImpactLIDGrid.Rows.Count - 1 Then
                        Exit Do
                    End If

                Loop
            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        ' now create impact data report
        Dim lfile1 As String = LAD_path & "\impact_data.htm"   ' name of file
        ' The data page lists the same sorted grid with a heading and the status flags, and it is
        ' also not navigated to here.
        Using REPfile = New StreamWriter(lfile1)

            General_header(REPfile, "core")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            REPfile.WriteLine("<h1>" & title & "</h1>")

            ' Status group 1 with "Recalc" equal to 1 adds a red flag and a link whose target is
            ' save.sss.
            Dim RestoreImpacts As Object = get_LID_save_status(GIDorLID, 1, "Recalc")
            If RestoreImpacts = 1 Then
                Dim todisp2, message As Object
                todisp2 = "graphics/redflag32.png"
                message = "Impacts need to be recalculated for this feature by saving the data"     ' set condition font colour depending on value

                REPfile.WriteLine("<p><img alt=""" & message & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & todisp2 & """" & "></a>")
                REPfile.WriteLine("Impacts need to be recalculated for this feature by saving the data. <a href=save.sss>Click here to save the data</a>.</p>")
            End If

            ' html_grid writes the grid in its current sorted order.
            html_grid(REPfile, ImpactLIDGrid)

            If ImpactLIDGrid.Rows.Count > 0 Then
                Dim I As Object
                I = -1
                Dim todisp2, message As Object
                Dim ImpactsRecalc, ImpactsSaved, ImpactsRest As Object
                Do
                    I = I + 1

                    ' get restore statuses for impacts
                    ImpactsRecalc = get_LID_save_status(GIDorLID, 2, "Recalc")
                    ImpactsSaved = get_LID_save_status(GIDorLID, 2, "Saved")
                    ' Same rule as on the icons page, but only the save statuses decide here;
                    ' ReturnCode is not used.
                    If ImpactsRecalc = 0 And ImpactsSaved = 0 Then
                        ImpactsRest = 1
                    Else
                        ImpactsRest = ImpactsRecalc
                    End If

                    If ImpactsRest = 1 Then
                        REPfile.WriteLine("<hr>")
                        todisp2 = "graphics/location_32.png"
                        message = "The impact scores for the spatial HSI metrics need to be recalculated using the Map Editor"

                        REPfile.WriteLine("<img alt=""" & message & """" & " style=" & """" & "border: 0px; width: 32px; height: 32px;" & """" & " src=" & """" & todisp2 & """" & "></a></td>")
                        REPfile.WriteLine("<p><b>Note:</b> The impact scores for the spatial HSI metrics need to be recalculated using the Map Editor.</p>")
                        Dim result As Object = is_LID_in_any_map_layers(GIDorLID)
                        If result = False Then
                            REPfile.WriteLine("<p>This feature is not included within any map layers in this project.</p>")
                        End If
                        Exit Do
                    End If

                    If I = ImpactLIDGrid.Rows.Count - 1 Then
                        Exit Do
                    End If

                Loop

            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using

    End Sub

    ''' <summary>
    ''' Writes feature_parameters_report.htm with the title and the grid's parameters, and leaves
    ''' opening it to the caller.
    ''' </summary>
    Public Sub feature_parameters_report(ByVal FeatureParamGrid As DataGridView, ByVal title As String)

        Dim lfile As String = LAD_path & "\feature_parameters_report.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)
            General_header(REPfile, "report2")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            REPfile.WriteLine("<h1>" & title & "</h1>")
            html_grid_feature_parameters(REPfile, FeatureParamGrid)

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

    End Sub
    ''' <summary>
    ''' Writes a bare "Calculating..." page and shows it in wb. It shares system_working.htm with
    ''' the invalid-layer notice.
    ''' </summary>
    Public Sub system_working_report(ByVal wb As WebBrowser)

        Dim lfile As String = LAD_path & "\system_working.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>Calculating...</h1>")
            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using
        wb.Navigate(lfile)

    End Sub
    ''' <summary>
    ''' Writes map_properties_viewer.htm for current_user_map and shows it in wb. Properties 1, 2
    ''' and 3 give the heading and the created and modified lines, and the layer list is added only
    ''' when LayerGrid has rows.
    ''' </summary>
    Public Sub user_map_properties_report_for_viewer(ByVal LayerGrid As DataGridView, ByVal KeyGrid As DataGridView, ByVal wb As WebBrowser)
        '
        ' update save properties form
        '
        Dim lfile As String = LAD_path & "\map_properties_viewer.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report2")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            Dim uname As Object = get_current_user_map_properties(current_user_map, 1)
            REPfile.WriteLine("<h1>" & uname & "</h1>")

            If LayerGrid.Rows.Count > 0 Then
                map_print_layers(REPfile, LayerGrid)
            End If

            REPfile.WriteLine("<p>Date created: " & get_current_user_map_properties(current_user_map, 2) & "<br>")
            REPfile.WriteLine("Date modified: " & get_current_user_map_properties(current_user_map, 3) & "</p>")
            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        wb.Navigate(lfile)

    End Sub
    ''' <summary>
    ''' Writes map_print.htm with the map image, the layer list and the colour category keys, and
    ''' returns the page's path without showing it.
    ''' </summary>
    Public Function map_print(ByVal LayerGrid As DataGridView, ByVal KeyGrid As DataGridView, ByVal ChartData As DataGridView, ByVal CatTempGrid As DataGridView, ByVal ToolStripProgressBar1 As ToolStripProgressBar, ByVal ToolStripStatusLabel6 As ToolStripStatusLabel, ByVal AxMap1 As AxMapWinGIS.AxMap)

        Dim lfile As String = LAD_path & "\map_print.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report2")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            REPfile.WriteLine("<h1>Map</h1>")
            ' The image source is relative, so map_print.jpg must sit beside the page in LAD_path.
            REPfile.WriteLine("<p><img style=""border: 0px; width: 100%;"" src=""map_print.jpg""></p>")
            If LayerGrid.Rows.Count > 0 Then
                map_print_layers(REPfile, LayerGrid)
            End If
            '
            ' now create colour category keys
            '
            Dim KeyHtml As Object = cat_generate_keys(LayerGrid, KeyGrid, ChartData, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6, AxMap1)

            ' A non-empty reply holds the category keys to write
            If KeyHtml <> "" Then
                '
                ' we still have some categories so display
                '
                REPfile.WriteLine(KeyHtml)

            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        Return lfile

    End Function

    ''' <summary>
    ''' Writes welcome_new.htm with the banner and one section chosen by tp, then shows it in wb. tp
    ''' 1 to 6 each add a section; any other value gives only the header, banner and end.
    ''' </summary>
    Public Sub welcome_report_new(ByVal wb As WebBrowser, ByVal tp As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim lfile As String = LAD_path & "\welcome_new.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "core")
            welcome_new_html_banner(REPfile)

            ' now see what page we want
            If tp = 1 Then
                ' contents page

                REPfile.WriteLine("<div id=""maincontent50L"" style=""top: 114px; width: 48%; background: #E8EBEE;"">")
                ' recent files
                recent_files_html(REPfile)
                ' tp 1 splits the page into left and right halves: recent files and updates on the
                ' left, the key on the right.
                updates_html(REPfile)
                REPfile.WriteLine("</div>")


                REPfile.WriteLine("<div id=""maincontent50R"" style=""top: 114px; width: 48%; background: #E8EBEE;"">")
                welcome_1_key(REPfile)
                REPfile.WriteLine("</div>")

            End If

            ' The overview section is written without a wrapping div here, unlike tp 3 to 6.
            If tp = 2 Then
                ' overview
                welcome_2_overview(REPfile)
            End If

            If tp = 3 Then
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 114px; background: #E8EBEE;"">")
                welcome_3_biomon(REPfile)
                REPfile.WriteLine("</div>")
            End If

            If tp = 4 Then
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 114px; background: #E8EBEE;"">")
                welcome_4_performance(REPfile)
                REPfile.WriteLine("</div>")
            End If

            If tp = 5 Then
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 114px; background: #E8EBEE;"">")
                welcome_5_mapping(REPfile)
                REPfile.WriteLine("</div>")
            End If

            If tp = 6 Then
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 114px; background: #E8EBEE;"">")
                welcome_6_planning(REPfile)
                REPfile.WriteLine("</div>")
            End If

            Endrep(REPfile)

        End Using

        ' The cursor is reset before navigation, so it is back to normal while the page loads.
        Cursor.Current = Cursors.Default
        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes bmsfilters.htm from the first row of dgv, one entry per column, and shows it in wb.
    ''' Only row 0 is read, so dgv must have at least one row whenever it has columns.
    ''' </summary>
    Public Sub display_search_filters_report(ByVal dgv As DataGridView, ByVal wb As WebBrowser)
        Dim lfile As String = LAD_path & "\bmsfilters.htm"   ' name of file
        Dim I As Object
        Using REPfile = New StreamWriter(lfile)
            General_header(REPfile, "core")

            REPfile.WriteLine("<div class=nonPrintable><div id=main>")
            REPfile.WriteLine("</div></div>")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h2>Filters</h2>")

            Dim SY1Done As Boolean = False
            If dgv.Columns.Count > 0 Then

                I = -1
                Do
                    I = I + 1
                    ' A species group is stored as an id. It is converted to Integer and its name
                    ' is looked up with get_species_group_info(..., 1).
                    If dgv.Columns.Item(I).name = "Species group" Then
                        filter_html_table(REPfile, dgv.Columns.Item(I).name, get_species_group_info(CInt(dgv.Rows(0).Cells.Item(I).value), 1))
                    Else
                        If dgv.Columns.Item(I).name = "Species" Then
                            ' Species and classification entries are written only when the cell
                            ' holds text.
                            If dgv.Rows(0).Cells.Item(I).value <> "" Then
                                filter_html_table(REPfile, dgv.Columns.Item(I).name, dgv.Rows(0).Cells.Item(I).value)
                            End If
                        Else
                            If dgv.Columns.Item(I).name = "Classification" Then
                                If dgv.Rows(0).Cells.Item(I).value <> "" Then
                                    filter_html_table(REPfile, dgv.Columns.Item(I).name, dgv.Rows(0).Cells.Item(I).value)
                                End If
                            Else
                                ' The start and end year columns produce one "Year range" entry.
                                ' Whichever of the two comes first writes it, and SY1Done stops
                                ' the second from writing it again.
                                If dgv.Columns.Item(I).name = "Year (start)" Or dgv.Columns.Item(I).name = "Year (end)" Then
                                    If SY1Done = False Then

                                        Dim syear, eyear As Object
                                        syear = Nothing
                                        eyear = Nothing

                                        ' Both cells are read by column name, so both year columns
                                        ' must exist once either one is present.
                                        syear = dgv.Rows(0).Cells.Item("Year (start)").Value
                                        eyear = dgv.Rows(0).Cells.Item("Year (end)").Value
                                        ' With no start year, SY1Done stays False, so the second
                                        ' year column reads the same cells and also writes
                                        ' nothing.
                                        If Not IsNothing(syear) Then
                                            filter_html_table(REPfile, "Year range", syear & " to " & eyear)
                                            SY1Done = True
                                        End If

                                    End If
                                Else
                                    ' Every other column is written under its own name, with the
                                    ' cell's value as it stands.
                                    filter_html_table(REPfile, dgv.Columns.Item(I).name, dgv.Rows(0).Cells.Item(I).value)
                                End If
                            End If
                        End If
                    End If
                    If I = dgv.Columns.Count - 1 Then
                        Exit Do
                    End If
                Loop

            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        wb.Navigate(lfile)

    End Sub


    ''' <summary>
    ''' Writes parameter_rep.htm describing parameter or data item PID and does not navigate. It
    ''' enables tsb when a lookup map exists but never disables it, so the caller must reset the
    ''' button.
    ''' </summary>
    Public Sub parameter_report(ByVal PID As Integer, ByVal FID As Integer, ByVal tsb As ToolStripButton, ByVal lst As ListBox)

        Dim lfile As String = LAD_path & "\parameter_rep.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "core")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")

            ' A positive PID is a parameter. Negative PIDs other than -100 are data items, and 0
            ' and -100 give an empty page body.
            If PID > 0 Then
                Dim Cloneref As Object = is_parameter_a_clone(PID)
                ' A cloned parameter is described by the parameter it refers to, so clones show
                ' the same text as their source.
                If Cloneref <> 0 Then
                    ' this is a cloned LP
                    parameter_desc_html(REPfile, Cloneref)

                Else
                    ' this is a base LP
                    parameter_desc_html(REPfile, PID)

                End If
                Dim geo_data_ref As Object = get_geo_data_for_PID(PID)

                ' The lookup link target is the geo data reference with .map appended.
                If Not IsNothing(geo_data_ref) Then
                    REPfile.WriteLine("<p>If you do not know the data for this parameter you can use the following to look up data:</p>")
                    REPfile.WriteLine("<ul>")
                    REPfile.WriteLine("<li><a href=" & """" & geo_data_ref & ".map" & """" & ">A clickable map to select data</a></li>")
                    REPfile.WriteLine("</ul>")
                    If Not IsNothing(tsb) Then
                        tsb.Enabled = True
                    End If
                End If
                REPfile.WriteLine("<p><b>Note</b>: You do not have to complete all the data fields, some can be left blank (or to clear any selections, select the cell and press the 'Delete' button on your keyboard). However, the more you complete the more accurate the impact assessment will be.</p>")

            Else
                If PID = -100 Then
                    ' nothing to display
                ElseIf PID = 0 Then
                    ' nothing to display
                Else

                    Dim desc, item_name As Object
                    ' Details 1 and 2 give the data item's heading and description.
                    item_name = get_data_item_details(PID, 1)
                    desc = get_data_item_details(PID, 2)

                    REPfile.WriteLine("<h2>" & item_name & "</h2>")
                    REPfile.WriteLine("<p>" & desc & "</p>")


                    ' -3 lists the habitat types after feature_list_listbox fills lst; with no
                    ' features the list is empty.
                    If PID = -3 Then
                        ' display any habitat types as list
                        REPfile.WriteLine("<p>Options available:</p>")
                        REPfile.WriteLine("<ul>")
                        ' lst serves only to collect the names the page lists. Its items are
                        ' written in the order the list box holds them.
                        Call feature_list_listbox(lst, False)
                        Dim r As Object
                        For r = 0 To lst.Items.Count - 1
                            REPfile.WriteLine("<li>" & lst.Items(r).ToString & "</li>")
                        Next
                        REPfile.WriteLine("</ul>")
                    End If

                    Dim geo_data_ref = get_geo_data_for_PID(PID)
                    If Not IsNothing(geo_data_ref) Then
                        REPfile.WriteLine("<p>If you do not know the data for this parameter you can use the following to look up data:</p>")
                        REPfile.WriteLine("<ul>")
                        REPfile.WriteLine("<li><a href=" & """" & geo_data_ref & ".map" & """" & ">A clickable map to select data</a></li>")
                        REPfile.WriteLine("</ul>")
                        If Not IsNothing(tsb) Then
                            tsb.Enabled = True
                        End If
                    End If

                    REPfile.WriteLine("<p><b>Note</b>: You do not have to complete all the data fields, some can be left blank. However, the more you complete the more accurate the impact assessment will be.</p>")

                End If

            End If


            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

    End Sub

    ''' <summary>
    ''' Writes project_file.htm through current_project_file_html, passing the three display flags
    ''' straight through, and shows it in wb.
    ''' </summary>
    Public Sub project_file_report(ByVal wb As WebBrowser, ByVal display_navkey As Boolean, ByVal display_close As Boolean, ByVal display_indi_select_link As Boolean)
        '
        ' sub to update project file report
        '

        Cursor.Current = Cursors.WaitCursor
        Dim lfile As String = LAD_path & "\project_file.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)

            ' set up remaining bit of report script as this is the same for all layouts
            General_header(REPfile, "report")

            ' call routine to output current project file details inc commands if required
            current_project_file_html(REPfile, display_navkey, display_close, display_indi_select_link)

            ' add end of report
            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes file.htm with the current file's details through current_file_html and shows it in
    ''' wb.
    ''' </summary>
    Public Sub efafile_report(ByVal wb As WebBrowser, ByVal display_navkey As Boolean, ByVal display_close As Boolean, ByVal display_indi_select_link As Boolean)
        '
        ' sub to update efa file report
        '
        Cursor.Current = Cursors.WaitCursor
        Dim lfile As String = LAD_path & "\file.htm"   ' name of file
        Using REPfile = New StreamWriter(lfile)

            ' set up remaining bit of file contents script
            General_header(REPfile, "report")

            ' call routine to output current file details inc commands if required
            current_file_html(REPfile, True, display_navkey, display_close, display_indi_select_link)

            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default
        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes bmdfile.htm through current_bmdfile_html and shows it in wb.
    ''' </summary>
    Public Sub bmdfile_report(ByVal wb As WebBrowser, ByVal display_close As Boolean)
        '
        ' sub to update bmd file report
        '
        Cursor.Current = Cursors.WaitCursor

        Dim lfile As String = LAD_path & "\bmdfile.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)
            ' set up remaining bit of file contents script
            General_header(REPfile, "report")

            ' call routine to output current file details inc commands if required
            current_bmdfile_html(REPfile, True, display_close)
            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes maplayers.htm with each layer file in the project, whether it exists on disk and a
    ''' view or find link, and shows it in wb.
    ''' </summary>
    Public Sub maplayers_report(ByVal wb As WebBrowser)
        '
        ' sub to list map layers and present status to user
        '
        Cursor.Current = Cursors.WaitCursor
        Dim lfile As String = LAD_path & "\maplayers.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)
            ' set up first bit of file contents script
            General_header(REPfile, "report")

            ' now get data from the database
            Dim DBaseX As DAO.Database
            Dim RSetX As DAO.Recordset
            Dim DbeX As DAO.DBEngine
            Dim SSS As String
            Dim NoM, todisp As Object
            Dim Z, Filename, FileID, FileExists, ActionClick As Object

            DbeX = New DAO.DBEngine
            ' The current project database is opened with no connect string, unlike the options
            ' database.
            DBaseX = DbeX.OpenDatabase(current_project, False, False, Type.Missing)

            SSS = "SELECT * from [A01 Project files]"
            RSetX = DBaseX.OpenRecordset(SSS)
            ' The first query only checks whether the project lists any files. The table head is
            ' written only when it does.
            If RSetX.EOF = True Then
                REPfile.WriteLine("<p>None added</p>")
                RSetX.Close()
            Else
                RSetX.Close()
                REPfile.WriteLine("<table class=table1>")   ' start table

                REPfile.WriteLine("<tbody>")
                REPfile.WriteLine("<thead>")
                REPfile.WriteLine("<tr>")
                REPfile.WriteLine("<th>File</th>")
                REPfile.WriteLine("<th>Status</th>")
                REPfile.WriteLine("<th>Action</th>")
                REPfile.WriteLine("</tr>")
                REPfile.WriteLine("</thead>")

                ' Only rows whose Type is 'Layer' are listed.
                SSS = "SELECT * from [A01 Project files] where Type = 'Layer'"
                RSetX = DBaseX.OpenRecordset(SSS)
                If RSetX.EOF = False Then
                    ' As in the settings loop, MoveLast makes RecordCount complete, and Z stops
                    ' the loop on that count.
                    RSetX.MoveLast()
                    NoM = RSetX.RecordCount
                    RSetX.MoveFirst()

                    Z = 0

                    Do
                        Z = Z + 1

                        Filename = RSetX.Fields("File name").Value
                        FileID = RSetX.Fields("FileID").Value

                        ' File.Exists returns False for a path that is missing or cannot be
                        ' checked, and such files get the find link below.
                        FileExists = File.Exists(Filename)

                        REPfile.WriteLine("<tr>")
                        REPfile.WriteLine("<td class=s1>" & RSetX.Fields("File name").Value & "</td>")

                        If FileExists = True Then

                            If RSetX.Fields("Type").Value = "Data" Or RSetX.Fields("Type").Value = "BioMonData" Then
                                ' grid based data file, cannot view, only delete
                                todisp = "Exists"
                                ActionClick = ""
                            Else
                                ActionClick = "Open"
                                todisp = "Exists"
                            End If

                            REPfile.WriteLine("<td class=s1>" & todisp & "</td>")

                            If RSetX.Fields("Type").Value = "Data" Or RSetX.Fields("Type").Value = "BioMonData" Then
                                If ActionClick = "" Then
                                    REPfile.WriteLine("<td class=s1>" & ActionClick & "</td>")
                                Else
                                    If ActionClick = "Delete" Then
                                        REPfile.WriteLine("<td class=s1><a href=""del"">" & ActionClick & "</a></td>")
                                    End If
                                End If
                            Else
                                ' The view link target is the file id with .lmv appended, for
                                ' example "12.lmv".
                                REPfile.WriteLine("<td class=s1><a href=""" & FileID & ".lmv" & """" & ">View</a></td>")

                            End If

                        Else
                            REPfile.WriteLine("<td class=s1>File not found</td>")
                            ' The find link target is the file id with .fnd appended, the same
                            ' form the missing-file page uses.
                            REPfile.WriteLine("<td class=s1><a href=""" & FileID & ".fnd" & """" & ">" & "Find file" & "</a></td>")


                        End If

                        REPfile.WriteLine("</tr>")

                        If Z = NoM Then
                            Exit Do
                        End If

                        RSetX.MoveNext()
                    Loop

                    RSetX.Close()

                End If
            End If

            RSetX = Nothing
            DBaseX.Close()
            DBaseX = Nothing

            REPfile.WriteLine("</tbody>")
            REPfile.WriteLine("</table>")
            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes missing_file.htm naming fname with a find link for FileID, and shows it in wb. The
    ''' body is written straight after the header, with no maincontent div.
    ''' </summary>
    Public Sub missingfile_report(ByVal wb As WebBrowser, ByVal fname As String, ByVal FileID As Integer)
        '
        ' sub to report a missing file
        '
        Cursor.Current = Cursors.WaitCursor

        Dim lfile As String = LAD_path & "\missing_file.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)
            ' set up first bit of file contents script
            General_header(REPfile, "report")

            REPfile.WriteLine("<h2>File missing</h2>")
            REPfile.WriteLine("<p>The following file cannot be found:</p>")
            REPfile.WriteLine("<p>" & fname & "</p>")
            REPfile.WriteLine("<p><a href=""" & FileID & ".fnd" & """" & ">Find file</a></p>")


            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub
    ''' <summary>
    ''' Writes options_rep.htm describing option OPID and the item names it can take, and shows it
    ''' in wb.
    ''' </summary>
    Public Sub options_report(ByVal OPID As Integer, ByVal wb As WebBrowser)
        '
        ' sub to display the details of an option and its available settings
        '
        Dim DBase As DAO.Database
        Dim RSet, RSet2 As DAO.Recordset
        Dim DBE As DAO.DBEngine
        Dim SSS, SS2 As String
        Dim VAL As Object

        DBE = New DAO.DBEngine
        DBase = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        SSS = "SELECT * from [O1 Options and settings] where [OPID] = " & OPID

        RSet = DBase.OpenRecordset(SSS)
        ' The page is written and shown only when the option exists. Otherwise wb keeps its
        ' previous page, and the recordset and database are still closed below.
        If RSet.EOF = False Then
            Cursor.Current = Cursors.WaitCursor

            Dim lfile As String = LAD_path & "\options_rep.htm"   ' name of file

            Using REPfile = New StreamWriter(lfile)

                ' now add header
                General_header(REPfile, "core")
                REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
                REPfile.WriteLine("<h1>Options and settings</h1>")
                REPfile.WriteLine("<h2>" & RSet.Fields("Option title").Value & "</h2>")
                REPfile.WriteLine("<p>" & RSet.Fields("Description").Value & "</p>")

                ' now list items if any
                SS2 = "SELECT * from [O2 Option items] where [OPID] = " & OPID

                RSet2 = DBase.OpenRecordset(SS2)
                If RSet2.EOF = False Then

                    REPfile.WriteLine("<p>Settings available:</p>")

                    RSet2.MoveLast()
                    Dim NoM As Object = RSet2.RecordCount
                    RSet2.MoveFirst()

                    ' A ListBox that is never shown holds the item names because Sorted puts them
                    ' in alphabetical order. For example, "Beta" then "Alpha" are written as
                    ' Alpha, Beta.
                    Dim ListBox1 As ListBox = New ListBox

                    ListBox1.Sorted = True

                    VAL = 0
                    Do
                        ' The count-bounded loop adds each item row once and never moves past the
                        ' last record.
                        VAL = VAL + 1
                        ListBox1.Items.Add(RSet2.Fields("Item name").Value)
                        If VAL = NoM Then Exit Do
                        RSet2.MoveNext()

                    Loop

                    REPfile.WriteLine("<ul>")
                    Dim r As Object
                    r = -1
                    ' This loop runs only after at least one item was added, so r stays within the
                    ' list.
                    Do
                        r = r + 1
                        REPfile.WriteLine("<li>" & ListBox1.Items(r).ToString & "</li>")
                        If r = ListBox1.Items.Count - 1 Then Exit Do
                    Loop
                    REPfile.WriteLine("</ul>")
                End If
                RSet2.Close()

                ' Options 25 to 27 get a link to the clickable map, with target "0.map".
                If OPID = 25 Or OPID = 26 Or OPID = 27 Then
                    REPfile.WriteLine("<p>Please use the <a href=""0.map"">clickable map</a> to select a location</p>")
                End If
                REPfile.WriteLine("</div>")

                ' Endrep function in modhtml writes end of file script
                Endrep(REPfile)
            End Using

            Cursor.Current = Cursors.Default

            wb.Navigate(lfile)

        End If
        RSet.Close()
        RSet = Nothing

        DBase.Close()
        DBase = Nothing

    End Sub

    ''' <summary>
    ''' Writes mapreport.htm with the properties and details of user map MapID, and shows it in wb.
    ''' </summary>
    Public Sub user_map_report(ByVal wb As WebBrowser, ByVal MapID As Integer)
        '
        ' sub to display the user map report
        '

        Cursor.Current = Cursors.WaitCursor

        Dim lfile As String = LAD_path & "\mapreport.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            user_map_properties_report(REPfile, True, False, MapID)
            user_map_details_report(REPfile, MapID)
            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes maplayerfile.htm for layerfile of type layertype through maplayer_file_html, and
    ''' shows it in wb.
    ''' </summary>
    Public Sub maplayerfile_report(ByVal wb As WebBrowser, ByVal layerfile As String, ByVal layertype As Integer)
        '
        ' sub to update current layer file report
        '
        Cursor.Current = Cursors.WaitCursor

        Dim lfile As String = LAD_path & "\maplayerfile.htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")
            maplayer_file_html(REPfile, True, False, layerfile, layertype)
            Endrep(REPfile)

        End Using

        Cursor.Current = Cursors.Default

        wb.Navigate(lfile)

    End Sub

    ''' <summary>
    ''' Writes a grid to an .htm file in the report folder, named after fname, and opens it with the
    ''' generic file opener. fname is both the file name and the heading.
    ''' </summary>
    Public Sub PrintGrid(ByVal fname As String, ByVal dgv As DataGridView)

        Cursor.Current = Cursors.WaitCursor

        ' For example, an fname of "Results" writes LAD_path\Results.htm, and the page heading is
        ' "Results".
        Dim lfile As String = LAD_path & "\" & fname & ".htm"   ' name of file

        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report2")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>" & fname & "</h1>")

            html_grid(REPfile, dgv)

            REPfile.WriteLine("</div>")
            Endrep(REPfile)

        End Using

        Cursor.Current = Cursors.Default
        Open_File_Generic(lfile)
    End Sub

    ''' <summary>
    ''' Writes indicator-factors.htm listing each indicator and feature type that uses the factor
    ''' selected in lst, then opens it through the shell.
    ''' </summary>
    Public Sub html_factor_use(ByVal lst As ListBox)
        '
        ' list the indicators in which the selected factor is used
        '
        Cursor.Current = Cursors.WaitCursor

        Dim DBaseX As DAO.Database
        Dim RSetX As DAO.Recordset
        Dim DbeX As DAO.DBEngine
        Dim SS As String
        Dim Today As DateTime = Microsoft.VisualBasic.Today
        ' The selected item must be a clsItemData; its ItemData is the factor id used in the
        ' query.
        Dim Factor As Object = CType(lst.SelectedItem, clsItemData).ItemData

        DbeX = New DAO.DBEngine
        DBaseX = DbeX.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        SS = "SELECT * from [I04 Impact Equation Factors Allocated] where [Factor ID] = " & CLng(Factor)
        RSetX = DBaseX.OpenRecordset(SS)

        ' open file for html report writing
        Dim lfile As String = LAD_path & "\indicator-factors.htm"
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>Indicators in which " & lst.SelectedItem.ToString & " is used</h1>")
            REPfile.WriteLine("<p class=s1>Date created:" & Today & "</p>")

            If RSetX.EOF = False Then
                REPfile.WriteLine("<ul>")
                ' As in the other count-bounded loops, MoveLast completes RecordCount before the
                ' walk.
                RSetX.MoveLast()
                Dim NoR As Object = RSetX.RecordCount
                RSetX.MoveFirst()
                Dim I As Object = 0
                Dim IID As Integer
                Dim FID As Integer
                Do
                    I = I + 1

                    IID = RSetX.Fields("IID").Value
                    FID = RSetX.Fields("FID").Value

                    ' Each allocation row is one list item, with names from the two data
                    ' dictionaries. An indicator that uses the factor for several feature types
                    ' appears once for each.
                    REPfile.WriteLine("<li>" & IID_Name_data_dictionary(IID) & ": " & Feature_Type_Name_data_dictionary(FID) & "</li>")
                    If I = NoR Then
                        Exit Do
                    End If
                    RSetX.MoveNext()
                Loop

                REPfile.WriteLine("</ul>")
            End If

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        Cursor.Current = Cursors.Default

        Dim myProcess As New Process()
        Dim myProcessStartInfo As New ProcessStartInfo(lfile)
        ' UseShellExecute opens the page in whatever program is registered for .htm files.
        myProcessStartInfo.UseShellExecute = True
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = myProcessStartInfo

        myProcess.Start()

        RSetX = Nothing

        DBaseX.Close()
        DBaseX = Nothing

    End Sub

    ''' <summary>
    ''' Writes a reference page for the parameters listed in lst: each one's name, description,
    ''' web page and classes, in list order. The page is then opened in the default shell handler,
    ''' as the factor use page is.
    ''' </summary>
    Public Sub html_reference_guide(ByVal lst As ListBox)

        Cursor.Current = Cursors.WaitCursor

        Dim DbeX As New DAO.DBEngine
        Dim DBaseX As DAO.Database = DbeX.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        Dim qdf As DAO.QueryDef
        Dim RSetX As DAO.Recordset
        Dim PID As Object
        Dim url As Object

        Dim lfile As String = LAD_path & "\parameter-reference-guide.htm"
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>Parameter reference guide</h1>")
            REPfile.WriteLine("<p class=s1>Date created:" & Microsoft.VisualBasic.Today & "</p>")

            For Each item In lst.Items
                PID = CType(item, clsItemData).ItemData
                REPfile.WriteLine("<h2>" & item.ToString & "</h2>")
                REPfile.WriteLine("<p>" & get_parameter_desc(PID) & "</p>")
                url = get_parameter_url(PID)
                ' A web link is added only when the parameter has a URL.
                If url <> "" Then REPfile.WriteLine("<p><a href=""" & url & """>" & url & "</a></p>")

                ' [pPID] is not a field of the table, so DAO treats it as the parameter set on the
                ' next line. A new QueryDef is created for each parameter in the list.
                qdf = DBaseX.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID]")
                qdf.Parameters("pPID").Value = PID
                RSetX = qdf.OpenRecordset()
                If RSetX.EOF = False Then
                    REPfile.WriteLine("<ul>")
                    Do While Not RSetX.EOF
                        REPfile.WriteLine("<li>" & RSetX.Fields("Class name").Value & "</li>")
                        RSetX.MoveNext()
                    Loop
                    REPfile.WriteLine("</ul>")
                End If
                ' Each pass closes its recordset before the next QueryDef opens a new one.
                RSetX.Close()
            Next

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        RSetX = Nothing
        DBaseX.Close()
        DBaseX = Nothing

        Cursor.Current = Cursors.Default
        Open_File_Generic(lfile)

    End Sub

    ''' <summary>
    ''' Lists, for every active indicator, the parameters it uses, as [A02 Indicator-Parameters]
    ''' holds them (the admin panel rebuilds that table), then opens the page in the default shell
    ''' handler.
    ''' </summary>
    Public Sub html_indicator_use()

        Cursor.Current = Cursors.WaitCursor

        Dim DbeX As New DAO.DBEngine
        Dim DBaseX As DAO.Database = DbeX.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        Dim qdf As DAO.QueryDef
        Dim RSetX As DAO.Recordset
        Dim RSetP As DAO.Recordset
        Dim IID As Object
        Dim PID As Object
        Dim listed As List(Of Object)

        Dim lfile As String = LAD_path & "\indicator-parameters.htm"
        Using REPfile = New StreamWriter(lfile)

            General_header(REPfile, "report")

            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>Parameters used by each indicator</h1>")
            REPfile.WriteLine("<p class=s1>Date created:" & Microsoft.VisualBasic.Today & "</p>")

            ' The active flag is passed as a parameter, so only indicators whose Active field
            ' equals "Y" get a section.
            qdf = DBaseX.CreateQueryDef("", "SELECT * from [A01 Indicator List] where [Active] = [pActive]")
            qdf.Parameters("pActive").Value = "Y"
            RSetX = qdf.OpenRecordset()
            Do While Not RSetX.EOF
                IID = RSetX.Fields("IID").Value
                REPfile.WriteLine("<h2>" & RSetX.Fields("Indicator name").Value & "</h2>")

                ' A parameter used for several features is listed once. Negative PIDs are the data
                ' items of [P03 Data Items] the rebuild also records, not parameters.
                listed = New List(Of Object)
                qdf = DBaseX.CreateQueryDef("", "SELECT * from [A02 Indicator-Parameters] where [IID] = [pIID]")
                qdf.Parameters("pIID").Value = IID
                RSetP = qdf.OpenRecordset()
                Do While Not RSetP.EOF
                    PID = RSetP.Fields("PID").Value
                    ' Only positive PIDs are kept, each once, in first-seen order. For example,
                    ' rows with PIDs 7, -2, 7, 3 list 7 then 3.
                    If PID > 0 And Not listed.Contains(PID) Then listed.Add(PID)
                    RSetP.MoveNext()
                Loop
                RSetP.Close()

                ' An indicator with no positive PIDs shows "None" instead of an empty list.
                If listed.Count = 0 Then
                    REPfile.WriteLine("<p>None</p>")
                Else
                    REPfile.WriteLine("<ul>")
                    For Each PID In listed
                        ' Names come from get_parameter_name_fromID, so the list shows names
                        ' rather than ids.
                        REPfile.WriteLine("<li>" & get_parameter_name_fromID(PID) & "</li>")
                    Next
                    REPfile.WriteLine("</ul>")
                End If

                RSetX.MoveNext()
            Loop
            RSetX.Close()

            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using

        RSetX = Nothing
        RSetP = Nothing
        DBaseX.Close()
        DBaseX = Nothing

        Cursor.Current = Cursors.Default
        Open_File_Generic(lfile)

    End Sub

End Module
