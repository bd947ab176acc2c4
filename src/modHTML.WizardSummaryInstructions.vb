' Writes HTML fragments for a new-file wizard: a feature table with impact icons, a
' summary-and-check page built from four grids, and fixed help text for the wizard pages. Each
' routine writes markup to a writer it is given and never opens or closes it, so the caller owns
' the stream and the surrounding document. The table routines walk DataGridView rows by index,
' using labelled jumps or Do loops that leave after the last row. Cell values are joined straight
' into the HTML, and styling relies on the class names table1, s1 and s2.
Partial Module modHTML

    ''' <summary>
    ''' Writes a two-column table with one row per dgv row. The first cell links to that row's first
    ''' cell value plus ".xxx" and shows its second cell as text. The second cell holds icons drawn
    ''' from igrid, and pname becomes the first column header. Each igrid row needs a "&lt;name&gt;
    ''' Neg" and a "&lt;name&gt; Pos" column for every name in column 0 of dgv.
    ''' </summary>
    Sub html_featurewiz_classes_icons(writer As System.IO.StreamWriter, dgv As DataGridView, pname As String, igrid As DataGridView)

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        'table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & pname & "</th>")
        writer.WriteLine("<th>Impact</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")
        'now loop through grid rows and create rows

        Dim ti As Integer = dgv.Rows.Count - 1

        'if the grid is empty exit the sub here
        If ti = -1 Then
            GoTo endofsub
        End If
        'declare the variables
        Dim l0, cl_n, in_n, l1, l2, l4, wantit As Object


        Dim l3, l3_n, l3_p As Object
        Dim l7 As Object


        cl_n = 0
        l2 = -1
' Outer loop: l2 is the index of the dgv row being written, and the loop ends when it reaches ti.
lab2:

        l2 = l2 + 1
        writer.WriteLine("<tr>")
        l0 = dgv.Rows(l2).Cells(0).Value
        l7 = dgv.Rows(l2).Cells(1).Value
        writer.WriteLine("<td class=s1><a href=" & l0 & ".xxx>" & l7 & "</a></td>")

        writer.WriteLine("<td class=s1>")
        l4 = -1
' Middle loop over the igrid rows. It reads row 0 before testing the count, so igrid needs at
' least one row.
lab4:

        'loop through the rows of icons  (the inner loop)


        l4 = l4 + 1

        cl_n = igrid.Rows(l4).Cells(0).Value
        in_n = igrid.Rows(l4).Cells(1).Value

        l3_n = 0
        l3_p = 0
        wantit = False
        l1 = -1 'the internal loop that goes through each row of the data file
' Inner loop: l1 walks every dgv row, reading that row's name and the matching Neg and Pos columns
' of the current igrid row.
lab1:

        l1 = l1 + 1
        l3 = dgv.Rows(l1).Cells(0).Value 'get the variable name

        ' Row 0 sets the reference pair, and each later row sets wantit when its Neg or Pos value
        ' differs from that pair. For example, with names A and B where A Neg=1, A Pos=2, B Neg=1
        ' and B Pos=3, the Pos values 2 and 3 differ, so wantit becomes True.
        If l1 = 0 Then

            l3_n = igrid.Rows(l4).Cells(l3 & " Neg").Value
            l3_p = igrid.Rows(l4).Cells(l3 & " Pos").Value
        Else
            'compare the values in the grid with the current values.
            If l3_n <> igrid.Rows(l4).Cells(l3 & " Neg").Value Then
                wantit = True
            End If
            If l3_p <> igrid.Rows(l4).Cells(l3 & " Pos").Value Then
                wantit = True
            End If
        End If

        If l1 <> dgv.Rows.Count - 1 Then GoTo lab1

        ' An icon is drawn only for igrid rows whose values vary between names; rows that are
        ' identical for every name are left out. The pair passed on is re-read for the outer row's
        ' name l0, so in the example above row A gets 1 and 2 and row B gets 1 and 3. wantit does
        ' not depend on l2, so every outer row shows the same set of icons, each with its own
        ' values.
        If wantit = True Then
            l3_n = igrid.Rows(l4).Cells(l0 & " Neg").Value
            l3_p = igrid.Rows(l4).Cells(l0 & " Pos").Value
            html_icon_with_bars(writer, cl_n, in_n, l3_n, l3_p, 100, 1, True, False)
        End If


        'escape from the lab4 loop
        If l4 = igrid.Rows.Count - 1 Then GoTo lab3


        GoTo lab4
lab3:

        ' After the last dgv row the table is closed; otherwise the next dgv row is written.
        If l2 = ti Then GoTo endofsub
        GoTo lab2

endofsub:
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub


    ''' <summary>
    ''' Writes the summary page: a heading and guidance, then the Options, Landscape features, Whole
    ''' farm parameters and Indicators sections in that order. Each section after Options first
    ''' scans its grid for at least one row worth showing. When it finds none, it writes a short
    ''' message instead of an empty table.
    ''' </summary>
    Sub wiz_summary_html(ByVal writer As System.IO.StreamWriter, dgvO As DataGridView, dgvEFA As DataGridView, dgvWF As DataGridView, dgvInd As DataGridView)


        Dim l2 As Object
        writer.WriteLine("<h1>Summary and check</h1>")
        writer.WriteLine("<p class=s1>Please check the details you have selected below. If you would like to proceed click on the 'Finish' button and the file will be created. Click on the 'Previous' button to go back and amend and items.</p>")

        'first do the options
        writer.WriteLine("<h2>Options</h2>")
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        'table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Option</th>")
        writer.WriteLine("<th>Value</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'create rows with option and values
        l2 = -1
        ' Every dgvO row is written with its first two cells. The loop reads row 0 before checking
        ' the count, so dgvO needs at least one row.
        Do
            l2 = l2 + 1
            writer.WriteLine("<tr>")
            writer.WriteLine("<td class=s1>" & dgvO.Rows(l2).Cells(0).Value & "</td>")
            writer.WriteLine("<td class=s1>" & dgvO.Rows(l2).Cells(1).Value & "</td>")
            writer.WriteLine("</tr>")
            If l2 = dgvO.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        'Now do the features
        writer.WriteLine("<h2>Landscape features</h2>")
        l2 = -1
        ' Pre-scan: stops at the first row whose count in column 2 is set and not zero. Reaching
        ' the last row without one jumps to nofeats. For example, counts of Nothing, 0 and 3 stop
        ' the scan at row 2, and the table is written.
        Do
            l2 = l2 + 1
            If Not IsNothing(dgvEFA.Rows(l2).Cells(2).Value) Then
                If dgvEFA.Rows(l2).Cells(2).Value <> 0 Then Exit Do
            End If

            If l2 = dgvEFA.Rows.Count - 1 Then GoTo nofeats
        Loop


        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        'table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Feature</th>")
        writer.WriteLine("<th>Number</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'create rows with feature and number
        l2 = -1
        ' Uses the same test as the pre-scan, so only features with a nonzero count get a row,
        ' with the name from column 1 and the count from column 2.
        Do
            l2 = l2 + 1
            If Not IsNothing(dgvEFA.Rows(l2).Cells(2).Value) Then
                If dgvEFA.Rows(l2).Cells(2).Value <> 0 Then
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>" & dgvEFA.Rows(l2).Cells(1).Value & "</td>")
                    writer.WriteLine("<td class=s1>" & dgvEFA.Rows(l2).Cells(2).Value & "</td>")
                    writer.WriteLine("</tr>")
                End If
            End If

            If l2 = dgvEFA.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        ' Skips the "No features selected" message once a table has been written.
        GoTo wfparams
nofeats:
        writer.WriteLine("<p class=s1>No features selected.</p>")
wfparams:
        'Whole farm parameters
        If dgvWF.Rows.Count = 0 Then GoTo line0

        writer.WriteLine("<h2>Whole farm parameters</h2>")
        l2 = -1
        ' A parameter counts only if its row is visible and its "Value" cell is set and not empty,
        ' so hidden rows are ignored even when they hold a value.
        Do
            l2 = l2 + 1
            If dgvWF.Rows(l2).Visible Then
                If Not IsNothing(dgvWF.Rows(l2).Cells("Value").Value) Then
                    If dgvWF.Rows(l2).Cells("Value").Value <> "" Then
                        Exit Do
                    End If
                End If
            End If
            If l2 = dgvWF.Rows.Count - 1 Then GoTo nowf
        Loop

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        'table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Parameter</th>")
        writer.WriteLine("<th>Value</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'create rows with parameter and value
        l2 = -1
        Do
            l2 = l2 + 1
            If dgvWF.Rows(l2).Visible Then
                If Not IsNothing(dgvWF.Rows(l2).Cells("Value").Value) Then
                    If dgvWF.Rows(l2).Cells("Value").Value <> "" Then
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & dgvWF.Rows(l2).Cells("Item").Value & "</td>")
                        writer.WriteLine("<td class=s1>" & dgvWF.Rows(l2).Cells("Value").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
            End If

            If l2 = dgvWF.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
        GoTo line0
' Reached only from the pre-scan, after the heading has been written, so the heading is followed
' by this message instead of a table.
nowf:
        writer.WriteLine("<p class=s1>No parameters set.</p>")
        'Indicators

line0:

        writer.WriteLine("<h2>Indicators</h2>")
        l2 = -1
        ' Pre-scan for any row whose "Selected" cell equals "X". Finding one jumps to line1, which
        ' builds the table.
        Do
            l2 = l2 + 1
            If dgvInd.Rows(l2).Cells("Selected").Value = "X" Then GoTo line1
            If l2 = dgvInd.Rows.Count - 1 Then


                Exit Do
            End If
        Loop
        ' With no "X" found, the message is written and the sub returns, so the table code is
        ' never reached.
        writer.WriteLine("<p class=s1>No indicators selected.</p>")
        Exit Sub
line1:

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        'table header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Indicator</th>")
        writer.WriteLine("<th>Selected</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'create rows with indicator and selection
        l2 = -1
        ' A row is written when it is visible and its "Selected" cell is not empty, and that
        ' cell's text is shown as it stands in the second column.
        Do
            l2 = l2 + 1
            If dgvInd.Rows(l2).Visible Then
                If Not IsNothing(dgvInd.Rows(l2).Cells("Selected").Value) Then
                    If dgvInd.Rows(l2).Cells("Selected").Value <> "" Then
                        writer.WriteLine("<tr>")
                        writer.WriteLine("<td class=s1>" & dgvInd.Rows(l2).Cells("Indicator name").Value & "</td>")
                        writer.WriteLine("<td class=s1>" & dgvInd.Rows(l2).Cells("Selected").Value & "</td>")
                        writer.WriteLine("</tr>")
                    End If
                End If
            End If

            If l2 = dgvInd.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub
    ''' <summary>
    ''' Writes the indicators page heading and one paragraph of help. writer is untyped, so
    ''' WriteLine is resolved at run time.
    ''' </summary>
    Sub wiz_indi_instructions_html(writer)
        writer.WriteLine("<h1>Indicators</h1>")
        Dim s As Object
        ' The sentences are joined into s, each ending in a space, and written as one paragraph.
        s = ""
        s = s & "The grid above lists all the indicators (metrics) that are available to assess farmland features. "
        s = s & "You can scroll through the grid or search for specific indicators using the controls at the top in the toolbar. "
        s = s & "To select (or deselect) an indicator, click on relevant row in the 'Selected' column. "
        s = s & "You can also use the select or de-select all buttons in the toolbar at the top. "
        writer.WriteLine("<p>" & s & "</p>")
    End Sub
    ''' <summary>
    ''' Writes the whole farm parameters heading and one paragraph on how to set or clear values,
    ''' built the same way as the indicators text.
    ''' </summary>
    Sub wiz_wf_instructions_html(writer)
        writer.WriteLine("<h1>Whole farm parameters</h1>")
        Dim s As Object
        s = ""
        s = s & "Some of the parameters listed in the table above may be applicable to the whole farm. "
        s = s & "If so, please select a value for the parameter. "
        s = s & "To do this, either double click or type in the 'Value' columns, and then select an option from the drop down list. "
        s = s & "If the parameter does not apply to the whole farm, then leave it blank. "
        s = s & "To clear any selections, select the cell and press the 'Delete' button on your keyboard. "
        writer.WriteLine("<p>" & s & "</p>")
    End Sub
    ''' <summary>
    ''' Writes the opening wizard page: a heading, an introduction, a numbered list of the four
    ''' steps in the same order as the summary sections, and a closing paragraph about the summary
    ''' and the Finish button.
    ''' </summary>
    Sub wiz_instructions_html(writer)
        writer.WriteLine("<h1>Create new file wizard instructions</h1>")
        writer.WriteLine("<p class=s1>This tool will guide you through the process of creating a FEAST file. It involves the following steps which are accessed by either clicking on tabs (at the top) or the Next and Previous buttons (at the bottom):")
        writer.WriteLine("<ol class=s2>")
        writer.WriteLine("<li>File settings and options: This section sets the FEAST Data file (essential to proceed) and Project file (optional). It also sets some basic settings for the data file (which can be changed later).</li>")
        writer.WriteLine("<li>Features: This section sets up some features for the farm. You enter the number of each type of feature you want to create. This section is optional as you can create, edit and delete all features within the land and feature manager later.</li>")
        writer.WriteLine("<li>Whole farm parameters: There may be some parameters (used to define features) that are common for all features on a farm (e.g. some climatic parameters). To save data entry time, you can set the values for these parameters in this section, and each feature created will have these values as default. You can edit whole farm parameters later, if needed, within the land and feature manager.</li>")
        writer.WriteLine("<li>Indicators: This section allows you to search for and select indicators (metrics) that you want to use to assess the potential impact of features. These can be adjusted later within the settings and options interface.</li>")
        writer.WriteLine("</ol>")
        writer.WriteLine("<p class=s1>At the end of the new file creation wizard, you will be presented with a summary of the options that have been selected. If you wish to change any options, click on the 'Previous' button (or select a tab) to navigate to the option you wish to change. If you are happy with these, click on the 'Finish' button and the file(s) will be created and then opened.")
    End Sub

End Module
