' Writes HTML summary fragments about the currently open data files to a caller-supplied writer.
' The two summary routines follow the same pattern. They build a display name from the file name
' plus any project status. They can write a heading block that opens a maincontent div. They then
' write body paragraphs of counts and links, and close that div only when the heading was written.
' The indicator routine opens the current_fmdb database itself. It reduces the selected indicator
' settings to a deduplicated, alphabetically sorted list of group and indicator names. Links use
' short href codes such as ccc, lll, msx and ins as their targets.
Partial Module modHTML

    ''' <summary>
    ''' The parameters are untyped, so writer is late bound and the flags are compared to True as
    ''' Objects. The summary describes the file named by current_BMDB.
    ''' </summary>
    Public Sub current_bmdfile_html(writer, display_header, display_close)
        Dim mod_date, file_status, current_file_no_ext

        ' The status is appended with no separator. A file "site.mdb" with status text S becomes
        ' the heading "siteS - Data summary".
        current_file_no_ext = System.IO.Path.GetFileNameWithoutExtension(current_BMDB)
        ' The status lookup runs only inside a project. A Nothing result leaves the bare file name
        ' unchanged.
        If current_project <> "" Then
            file_status = modGetDataUser.get_data_file_status_using_filename(current_BMDB)
            If Not IsNothing(file_status) Then
                current_file_no_ext = current_file_no_ext & file_status
            End If
        End If

        ' The maincontent div opened here stays open for the body paragraphs and is closed by the
        ' matching check at the end, so both checks must use the same flag.
        If display_header = True Then
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & current_file_no_ext & " - " & "Data summary</th>")

            ' This routine always writes a second heading cell: the close link when display_close
            ' is set, otherwise a static icon.
            If display_close = True Then
                writer.WriteLine("<th class=close><div class=nonPrintable><a href=""ccc""><img alt=""Close file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/close.png""></a></div></th>")
            Else
                writer.WriteLine("<th class=close><div class=nonPrintable><img title=""Biodiversity monitoring data file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/bio_mon_128.png""></div></th>")

            End If

            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("<hr>")
            writer.WriteLine("<div class=nonPrintable><p></p></div>")
        End If

        writer.WriteLine("<p>Number of records: " & modGetDataUser.get_biomon_num_records & "</p>")
        ' FileDateTime reads the file's last-modified time from the file system. Concatenation
        ' formats it using the current culture's default date format.
        mod_date = FileDateTime(current_BMDB)
        writer.WriteLine("<p>Date last modified: " & mod_date & "</p>")

        ' Each of the three counts comes from its own query call, keyed by a field label. The
        ' three lines share one paragraph, separated by br tags.
        writer.WriteLine("<p>Number of records missing common name: " & modGetDataUser.get_biomon_records_missing_data("Common name") & "<br>")
        writer.WriteLine("Number of records missing species group: " & modGetDataUser.get_biomon_records_missing_data("Species group") & "<br>")
        writer.WriteLine("Number of records missing IUCN status: " & modGetDataUser.get_biomon_records_missing_data("IUCN status") & "</p>")

        If display_header = True Then
            writer.WriteLine("</div>")
        End If

    End Sub

    ''' <summary>
    ''' Writes the summary for the file named by current_fmdb. Unlike the routine above, no second
    ''' heading cell is written when display_close is False.
    ''' </summary>
    Public Sub current_file_html(writer As IO.StreamWriter, display_header As Boolean, display_navkey As Boolean, display_close As Boolean, display_indi_select_link As Boolean)
        Dim current_file_no_ext, recalc_required, alt_title, icon_file_name, recalc_time, num_features
        ' write the top information of the HTML file that relates to the current file
        current_file_no_ext = System.IO.Path.GetFileNameWithoutExtension(current_fmdb)
        If current_project <> "" Then
            ' if in a project, get the current status which will be index no followed by text, so write it
            Dim file_status = modGetDataUser.get_data_file_status_using_filename(current_fmdb)
            If Not IsNothing(file_status) Then
                current_file_no_ext = current_file_no_ext & file_status
            End If
        End If
        If display_header = True Then
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & current_file_no_ext & " - " & "Data summary</th>")
            If display_close = True Then
                writer.WriteLine("<th class=close><div class=nonPrintable><a href=""ccc""><img alt=""Close file"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/close.png""></a></div></th>")
            End If
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            writer.WriteLine("<hr>")
            writer.WriteLine("<div class=nonPrintable><p></p></div>")
        End If

        ' check for anything that needs to be recalculated

        writer.WriteLine("<h2>Data</h2>")
        ' recalculation estimates
        recalc_required = modGetDataUser.do_any_features_need_recalculating(1)
        ' The paragraph opened here with the flag image is closed at the end of the note written
        ' after the time estimate.
        If recalc_required = True Then
            icon_file_name = "graphics/redflag32.png"
            alt_title = "Impacts need to be recalculated for this feature by saving the data"
            writer.WriteLine("<p>" & "<img alt=""" & alt_title & _
                             """" & " style=" & _
                             """" & "border: 0px; width: 32px; height: 32px;" & """" & _
                             " src=" & """" & icon_file_name & _
                             """" & "></a>")

            recalc_time = modGetDataUser.estimation_features_recalculation_time(False, True, Nothing)
            writer.WriteLine("<b>Note:</b> The impact for one or more features needs to be recalculated. Estimated calculation time: " & recalc_time & _
                             " (based on recent calculations). Open the <a href=" & """" & "lll" & """" & ">land and feature manager</a> to do this.</p>")

        End If

        ' The country name is looked up from current_MSID and wrapped in the msx link.
        writer.WriteLine("<p>Country: <a href=""msx"" title=""Click to change the Member State"">" & modGetDataCore.get_MS_name(current_MSID, 1) & "</a></p>")


        ' Only display mode 1 gets the feature-count sentence. Every other mode gets the full land
        ' table further down instead.
        If modMain.US_CurrentFileDisplayMode = 1 Then
            num_features = modGetDataUser.get_number_of_features()
            ' With no features, the page prompts the user to create them. Otherwise it states the
            ' count, so 3 features gives "The farm has 3 features or areas of land."
            If num_features = 0 Then
                writer.WriteLine("<p>No land or features have been created yet. Open the <a href=""lll"">land and feature manager</a> to create them.</p>")
            Else
                writer.WriteLine("<p>The farm has " & num_features & " features or areas of land. Open the <a href=" & """" & "lll" & """" & ">land and feature manager</a> to edit them or create more.</p>")
            End If

        End If

        ' Mode 1 writes nothing here. Any other mode writes a Land and features heading with an
        ' lll icon link, the land table, and a link labelled as switching to simple view.
        If modMain.US_CurrentFileDisplayMode = 1 Then

        Else
            writer.WriteLine("<table class=heading>")
            writer.WriteLine("<tbody>")
            writer.WriteLine("<thead>")
            writer.WriteLine("<tr>")
            writer.WriteLine("<th>" & "Land and features" & "</th>")
            writer.WriteLine("<th class=close><div class=nonPrintable><a href=""lll""><img alt=""Open the land/feature manager"" style=""border: 0px; width: 48px; height: 48px;"" src=""graphics/LandMan48.png""></a></div></th>")
            writer.WriteLine("</tr>")
            writer.WriteLine("</thead>")
            writer.WriteLine("</tbody>")
            writer.WriteLine("</table>")
            land_table_html(writer, 0, 0)
            writer.WriteLine("<p><div class=nonPrintable><a href=""sw1"">(Switch to simple view)</a></div></p>")
        End If

        writer.WriteLine("<h2>Indicators selected</h2>")
        ' The indicator list is written regardless of display_indi_select_link; that flag only
        ' adds the ins link after it.
        user_indicators_groups_selected_html(writer)
        If display_indi_select_link = True Then
            writer.WriteLine("<a href=""ins"">Click here to select indicators</a>")
        End If

        If display_header = True Then
            writer.WriteLine("</div>")
        End If

    End Sub

    ''' <summary>
    ''' Selected indicators are Settings rows named "IIDS-&lt;id&gt;" whose Value is 1. Each id is
    ''' looked up in IID_IGID_data_dictionary. An id with a group contributes its group's name, and
    ''' an id without one contributes its own indicator details. Each list is deduplicated by id,
    ''' then both are merged, sorted by text and written as a bullet list, or as "None" when empty.
    ''' </summary>
    Public Sub user_indicators_groups_selected_html(writer As IO.StreamWriter)
        Dim sql As String
        Dim dbe As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim myind, setting_name, iid_text, whilst_counter, iid, igids, recordcount, ix, itid As Object
        ' Both names get their own new ListBox. They serve only as in-memory lists of clsItemData
        ' and are never displayed.
        Dim itemdata_list, itemdata_list_indis As New ListBox

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(current_fmdb)

        ' first put all the group values in a listbox, then all the indicator ids in another, excluding
        ' any in the groups, THEN mix

        ' then convert the indicator ids in to their names, then put the items back into groups

        sql = "SELECT * from [Settings] where [Setting] like 'IIDS-*' and [Value] = 1"
        rs = db.OpenRecordset(sql)
        ' An empty result skips the loop entirely and leads straight to the "None" output.
        If Not rs.EOF Then
            ' A DAO RecordCount reflects only the records visited so far, so the recordset moves
            ' to the last record to get the full count. The loop then stops by counting rather
            ' than by testing EOF.
            rs.MoveLast()
            recordcount = rs.RecordCount()
            rs.MoveFirst()
            whilst_counter = 0
            Do
                whilst_counter = whilst_counter + 1
                setting_name = rs.Fields("Setting").Value
                ' The setting "IIDS-12" becomes "12" and then the integer 12. CInt throws if the
                ' suffix is not numeric.
                iid_text = Replace(setting_name, "IIDS-", "")
                iid = CInt(iid_text)
                ' An id missing from the dictionary gets Nothing, which routes it to the ungrouped
                ' indicator list.
                If IID_IGID_data_dictionary.ContainsKey(iid) Then
                    igids = IID_IGID_data_dictionary(iid)
                Else
                    igids = Nothing
                End If

                ' add indicators to the listbox
                If IsNothing(igids) Then
                    ' The first entry is added directly because the scan below reads Items(0) and
                    ' assumes the list is not empty.
                    If itemdata_list_indis.Items.Count = 0 Then
                        myind = modGetDataCore.get_indicator_details(iid, 1)
                        itemdata_list_indis.Items.Add(New clsItemData(myind, iid))
                    Else
                        ' A linear scan compares ids. A match jumps to skipper_indis and skips the
                        ' add; reaching the last item without a match exits the loop and adds the
                        ' indicator.
                        ix = -1
                        Do
                            ix = ix + 1
                            itid = CInt(CType(itemdata_list_indis.Items(ix), clsItemData).ItemData)
                            If itid = iid Then
                                GoTo skipper_indis
                            End If
                            If ix = itemdata_list_indis.Items.Count - 1 Then
                                Exit Do
                            End If

                        Loop
                        myind = modGetDataCore.get_indicator_details(iid, 1)
                        itemdata_list_indis.Items.Add(New clsItemData(myind, iid))
skipper_indis:
                    End If

                Else
                    ' Groups are deduplicated by group id the same way. If ids 5 and 7 both map to
                    ' group 2, only one entry is added, named from IGID_Names_data_dictionary(2).
                    If itemdata_list.Items.Count = 0 Then
                        myind = modMain.IGID_Names_data_dictionary(igids)
                        itemdata_list.Items.Add(New clsItemData(myind, igids))
                    Else
                        ix = -1
                        Do
                            ix = ix + 1
                            itid = CInt(CType(itemdata_list.Items(ix), clsItemData).ItemData)
                            If itid = igids Then
                                GoTo skipper
                            End If
                            If ix = itemdata_list.Items.Count - 1 Then
                                Exit Do
                            End If

                        Loop
                        myind = IGID_Names_data_dictionary(igids)
                        itemdata_list.Items.Add(New clsItemData(myind, igids))
skipper:
                    End If
                End If

                ' The loop ends after the row numbered recordcount, so MoveNext is never called
                ' past the last row.
                If recordcount = whilst_counter Then
                    Exit Do
                End If

                rs.MoveNext()

            Loop

        End If

        ' Groups go first and indicators second, each copied as text plus id. The order does not
        ' matter because the merged list is sorted before output.
        Dim itemdata_list_all As New ListBox

        ' get groups
        If itemdata_list.Items.Count > 0 Then
            ix = -1
            Do
                ix = ix + 1
                itid = CInt(CType(itemdata_list.Items(ix), clsItemData).ItemData)
                itemdata_list_all.Items.Add(New clsItemData(itemdata_list.Items(ix).ToString, itid))
                If ix = itemdata_list.Items.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If
        ' now get indicators
        If itemdata_list_indis.Items.Count > 0 Then
            ix = -1
            Do
                ix = ix + 1
                itid = CInt(CType(itemdata_list_indis.Items(ix), clsItemData).ItemData)
                itemdata_list_all.Items.Add(New clsItemData(itemdata_list_indis.Items(ix).ToString, itid))
                If ix = itemdata_list_indis.Items.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If

        If itemdata_list_all.Items.Count > 0 Then
            ' Sorted orders the merged entries by their display text, so groups and indicators are
            ' interleaved alphabetically. The text is written into the li elements without HTML
            ' encoding.
            itemdata_list_all.Sorted = True
            writer.WriteLine("<ul>")
            ix = -1
            Do
                ix = ix + 1
                writer.WriteLine("<li>" & itemdata_list_all.Items(ix).ToString() & "</li>")
                If ix = itemdata_list_all.Items.Count - 1 Then
                    Exit Do
                End If
            Loop
            writer.WriteLine("</ul>")
        Else
            writer.WriteLine("<p>None</p>")
        End If
        ' The recordset and database opened at the start are closed here, on both the empty and
        ' the non-empty paths.
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

End Module
