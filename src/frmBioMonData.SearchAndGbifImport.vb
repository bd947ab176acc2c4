Imports System.IO

Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form

    '   Search page reporting on Biomonitoring data
    Public Sub biomon_search_results_report(ByVal page As Integer)
        '
        'Write a temporary file biomon_search.htm in the LAD folder
        '
        Cursor.Current = Cursors.WaitCursor

        ' The same file name is overwritten on each call.
        Dim fname As String = LAD_path & "\biomon_search.htm"
        Dim writer As New StreamWriter(fname)

        Dim i As Object
        Dim startrow As Object
        Dim endrow As Object

        Using writer
            '
            'First the header for the report file
            '
            General_header(writer, "report")
            writer.WriteLine("<div class=nonPrintable><div id=main>")
            writer.WriteLine("</div></div>")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">")

            i = BMDB_DataGrid.Rows.Count

            ' Above 1000 rows the report shows a single page, with navigation links at the top and
            ' bottom. Otherwise every row goes out in one page.
            If i > 1000 Then

                html_grid_page_nav(writer, NavLinksGrid)
                startrow = get_rows_for_page(page, 1)
                endrow = get_rows_for_page(page, 2)
            Else
                startrow = 0
                endrow = i
            End If

            writer.WriteLine("<p>")
            If BMDB_DataGrid.Rows.Count > 0 Then
                html_grid_specific_rows(writer, BMDB_DataGrid, startrow, endrow)
            Else
                writer.WriteLine("No results")
            End If
            writer.WriteLine("</p>")

            '   List navigation at bottom of page
            If i > 1000 Then
                html_grid_page_nav(writer, NavLinksGrid)
            End If

            writer.WriteLine("</div>")
            '
            '   The footer for the page
            '
            Endrep(writer)
        End Using
        Cursor.Current = Cursors.Default
        ' This runs after the Using block closes the writer, so the browser loads the finished
        ' file.
        WebBrowser1.Navigate(fname)
    End Sub

    Private Function OpenBMDBFile_Dialog()
        '
        'Request from user to input browse for BMD file 
        '
        OpenBMDBFile_Dialog = ""
        Dim dlgOpen As New OpenFileDialog With {.Filter =
            "FEAST Biodiversity Monitoring Database (*.bmd)|*.bmd",
                .Title = "Open FEAST BMD File"}
        ' With no remembered folder, the dialog opens on the desktop.
        If lastpath_bmd = "" Then
            dlgOpen.InitialDirectory = System.Environment.GetFolderPath(
                                Environment.SpecialFolder.Desktop)
        Else
            dlgOpen.InitialDirectory = lastpath_bmd
        End If

        dlgOpen.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so the function returns "" and the saved
        ' folder is unchanged.
        If Not dlgOpen.FileName = "" Then
            Dim xpath = dlgOpen.FileName
            lastpath_bmd = Path.GetDirectoryName(xpath)
            ' The folder is stored in the registry under the product name, so it persists between
            ' sessions.
            SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
            OpenBMDBFile_Dialog = xpath
        End If

    End Function

    Private Function OpenExcelFile_Dialog()
        '
        'Request from user to input browse for Excel file 
        '
        OpenExcelFile_Dialog = ""
        Dim dlgOpen As New OpenFileDialog With {.Filter =
            "Excel workbook (*.xlsx)|*.xlsx",
                .Title = "Import Biomonitoring Data File"}
        If lastpath_xlsx = "" Then
            dlgOpen.InitialDirectory = System.Environment.GetFolderPath(
                                Environment.SpecialFolder.Desktop)
        Else
            dlgOpen.InitialDirectory = lastpath_xlsx
        End If

        dlgOpen.ShowDialog()
        If Not dlgOpen.FileName = "" Then
            Dim xpath = dlgOpen.FileName
            lastpath_xlsx = Path.GetDirectoryName(xpath)
            SaveSetting(Application.ProductName, "Settings", "lastpath_xlsx", lastpath_xlsx)
            OpenExcelFile_Dialog = xpath
        End If

    End Function
    '
    'Import file into matrix for gridview
    '
    Private Function OpenCSVFile_Dialog()
        '
        'Request from user to input browse for CSV file 
        '
        OpenCSVFile_Dialog = ""
        Dim dlgOpen As New OpenFileDialog With {.Filter =
            "Data File (*.csv)|*.csv|Data File (*.txt)|*.txt|Data File (*.tsv)|*.tsv",
                                                .Title = "Import Biomonitoring Data File"}
        If lastpath_csv = "" Then
            dlgOpen.InitialDirectory = System.Environment.GetFolderPath(
                                Environment.SpecialFolder.Desktop)
        Else
            dlgOpen.InitialDirectory = lastpath_csv
        End If

        dlgOpen.ShowDialog()
        If Not dlgOpen.FileName = "" Then
            Dim xpath = dlgOpen.FileName
            lastpath_csv = Path.GetDirectoryName(xpath)
            SaveSetting(Application.ProductName, "Settings", "lastpath_csv", lastpath_csv)
            OpenCSVFile_Dialog = xpath
        End If

    End Function
    '
    'sfile is the source file for the GBIF data
    '
    Private Sub setup_import_split(ByVal sfile)
        Dim startrow As Object
        Dim pagen As Object
        Dim newrow As Object
        Dim pg As Object
        Dim first_row As Object
        Dim filesize As Object
        Dim ct As Object
        '
        'Step 1 - divide the CSV file into pages of 50,000 lines
        '
        filesize = File.ReadAllLines(sfile).Length
        ImportSplitGrid.Rows.Clear()
        ImportSplitGrid.Columns.Clear()
        ImportSplitGrid.Columns.Add("Page", "Page")
        ImportSplitGrid.Columns.Add("Rowstart", "Rowstart")
        ImportSplitGrid.Columns.Add("Rowend", "Rowend")

        pagen = 0
        startrow = -1

        Do
            ImportSplitGrid.Rows.Add()
            newrow = ImportSplitGrid.Rows.Count - 1
            pagen += 1
            ImportSplitGrid.Rows(newrow).Cells("Page").Value = pagen
            ImportSplitGrid.Rows(newrow).Cells("Rowstart").Value = startrow + 1
            ' Worked example: a 120,000-line file gives pages 0-50000, 50001-100000 and
            ' 100001-120000. Line counts include the header line.
            If filesize < 50000 Then
                ImportSplitGrid.Rows(newrow).Cells("Rowend").Value = ((pagen - 1) * 50000) + filesize
                Exit Do
            End If
            ImportSplitGrid.Rows(newrow).Cells("Rowend").Value = pagen * 50000
            filesize = filesize - 50000
            startrow = pagen * 50000
        Loop

        ToolStripComboBox6.Items.Clear()
        ct = -1

        Do
            ct += 1
            pg = ImportSplitGrid.Rows(ct).Cells("Page").Value
            first_row = ImportSplitGrid.Rows(ct).Cells("Rowstart").Value
            filesize = ImportSplitGrid.Rows(ct).Cells("Rowend").Value
            ' The text shows the line range, and ItemData holds the page number, which the change
            ' handler turns back into row pg - 1 of ImportSplitGrid.
            ToolStripComboBox6.Items.Add(New clsItemData(first_row & " - " & filesize, pg))
            If ct = ImportSplitGrid.Rows.Count - 1 Then Exit Do
        Loop
        ' The flag stops the change handler from loading page 1 when the index is set here. The
        ' GBIF menu handler loads page 1 itself right after this call.
        skipflag = 1
        ToolStripComboBox6.SelectedIndex = 0
        skipflag = 0
    End Sub
    Private Sub ToolStripComboBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox6.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Dim pg As Object
        pg = CInt(DirectCast(ToolStripComboBox6.Items(ToolStripComboBox6.SelectedIndex), clsItemData).ItemData)
        import_GBIF_data_from_CSV(current_csv_file, pg)
    End Sub
    '
    'pg is the row in the ImportSplit.rows grid containing the Rowstart and Rowend values to import from the CSV file
    '
    Private Sub import_GBIF_data_from_CSV(ByVal sfile, ByVal pg)
        Dim a() As String
        Dim separator As Char
        Dim z As Integer
        Dim filesize As Integer
        Dim rowindex As Object
        Dim ix As Object
        Dim rowstart As Object
        Dim rowend As Object
        Dim rowpercent As Object
        'clear the grid using the row no for the grid index
        'Import the CSV using just the section indicated by the rows identified by the ix_rowstart and ix_rowend indexes 
        '
        rowstart = ImportSplitGrid.Rows(pg - 1).Cells("Rowstart").Value
        rowend = ImportSplitGrid.Rows(pg - 1).Cells("Rowend").Value
        filesize = File.ReadAllLines(sfile).Length
        ImportGrid.Visible = False
        ToolStripStatusLabel5.Text = "Loading data from file..."
        ToolStripStatusLabel5.Visible = True
        ToolStripProgressBar1.Visible = True
        ' The maximum is one more than the in-range line count, so rowpercent never goes past it.
        ToolStripProgressBar1.Maximum = rowend - rowstart + 1
        ' This lets the status label and progress bar repaint before the long read starts.
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        ImportGrid.Rows.Clear()
        ImportGrid.Columns.Clear()
        rowindex = 0 ' keeps track of the position of the current line within the csv file/grid
        ix = 0
        rowpercent = 0
        separator = vbTab

        For Each line As String In File.ReadAllLines(sfile)
            rowindex = rowindex + 1
            If rowindex > 1 Then
                If rowindex >= rowstart And rowindex <= rowend Then
                    ImportGrid.Rows.Add()
                    ix = ImportGrid.Rows.Count - 1
                End If
            End If
            '
            'Parse the values from the current csv line and add to grid columns. Cells row coordinate ix is defined above
            '
            a = line.Split(separator)
            ' The loop runs to the upper bound, so every tab-separated field of every line,
            ' header included, reaches the grid. Headers and values stay matched
            ' by index z.
            For z = 0 To a.GetUpperBound(0)
                If rowindex = 1 Then
                    '
                    'Add the column in the grid
                    '
                    ImportGrid.Columns.Add(a(z), a(z))
                Else
                    ' Lines outside the page are still split but not stored. Every line is read,
                    ' whatever page is chosen.
                    If rowindex >= rowstart And rowindex <= rowend Then
                        ImportGrid.Rows(ix).Cells(z).Value = a(z)
                    End If
                End If
            Next
            If rowindex >= rowstart And rowindex <= rowend Then
                rowpercent = rowpercent + 1
            End If
            ToolStripProgressBar1.Value = rowpercent
            Application.DoEvents()
        Next

        ImportGrid.Visible = True
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel5.Visible = False
        ' The grid holds only the data rows of this page, without the header line.
        ToolStripStatusLabel4.Text = "No. of records: " & ImportGrid.Rows.Count
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        '
        'User can close the input file
        '
        Me.Close()
    End Sub
    '
    'Enable import and decode
    '
    Private Sub GBIFDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GBIFDataToolStripMenuItem.Click
        '
        ' Check for file location
        '
        Dim response As Object
        response = OpenCSVFile_Dialog()
        If response = "" Then
            Exit Sub
        End If
        ' This is set before the combo box is filled, so a later page choice can reload the same
        ' file.
        current_csv_file = response
        import_source = "GBIF"
        setup_ImportProcessGrid()
        ToolStripStatusLabel3.Text = IO.Path.GetFileName(response)
        ' The split grid must be built before the import, because import_GBIF_data_from_CSV reads
        ' its Rowstart and Rowend values.
        setup_import_split(response)
        import_GBIF_data_from_CSV(response, 1)
        setup_ImportProcessGrid()
        enable_gbif_google_buttons()
    End Sub
    '
    'User has doubleclicked in a DataGridView import grid.
    'Code to provide buttons with multiple actions
    '
    Private Sub ImportGrid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportGrid.DoubleClick
        '
        'hack to have more stuff happen on double-click
        '
        Dim currentMouseOverColumn As Object

        If ImportGrid.CurrentCell Is Nothing Then Exit Sub
        currentMouseOverColumn = ImportGrid.CurrentCell.ColumnIndex
        '
        'Hack for GBIF
        '
        If ImportGrid.Columns.Item(currentMouseOverColumn).Name = "decimalLatitude" Or ImportGrid.Columns.Item(currentMouseOverColumn).Name = "decimalLongitude" Then
            ToolStripButton2_Click(sender, New System.EventArgs)
        Else
            ToolStripButton1_Click(sender, New System.EventArgs)
        End If
    End Sub
#Region "SEARCH"

    ''' <summary>
    ''' The simple search: the name typed in the search box, within the species group chosen in the
    ''' tree ("All" for every group).
    ''' </summary>
    Private Sub treeview_search()
        set_simple_search_filters(SimpleSearchFiltersGrid, ToolStripTextBox1.Text, TreeView1)
        biomon_search(1)
    End Sub

    ''' <summary>
    ''' Runs the simple (mode 1) or the advanced search (mode 2) on the open file and shows the
    ''' records found in the grid and on the report page. search_mode keeps the mode so the search
    ''' can be run again after records change.
    ''' </summary>
    Private Sub biomon_search(ByVal mode As Integer)
        search_mode = mode
        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True
        reset_biomon_results_grid(BMDB_DataGrid, True)
        If mode = 1 Then
            biomon_data_search_using_grid(SimpleSearchFiltersGrid, BMDB_DataGrid, ToolStripStatusLabel5, ToolStripProgressBar1, True)
        Else
            biomon_data_search_using_grid(SearchFiltersGrid, BMDB_DataGrid, ToolStripStatusLabel5, ToolStripProgressBar1, True)
        End If
        ToolStripStatusLabel2.Text = "No. of records: " & CStr(BMDB_DataGrid.Rows.Count) 'update status label with number of records returned
        create_NavLinksGrid(BMDB_DataGrid.Rows.Count)
        biomon_search_results_report(1)
        UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub


    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click
        treeview_search()
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The Load selects the root node while the form is being set up; no search is run then.
        If skipflag = 1 Then Exit Sub
        treeview_search()
    End Sub

    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        ' A right-click does not move the selection by itself, so the node under the pointer is
        ' selected here.
        Dim node As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
        If Not IsNothing(node) Then TreeView1.SelectedNode = node
    End Sub

    Private Sub TreeView2_DoubleClick(sender As Object, e As EventArgs) Handles TreeView2.DoubleClick
        add_filter(SearchFiltersGrid, YearFilterGrid, CheckedListBox1, CheckedListBox2, ComboBox2, ComboBox3, TextBox1, TreeView2, TabControl4, WebBrowser2)
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' 13 is the Enter key: the name typed is added as a filter.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            add_filter(SearchFiltersGrid, YearFilterGrid, CheckedListBox1, CheckedListBox2, ComboBox2, ComboBox3, TextBox1, TreeView2, TabControl4, WebBrowser2)
        End If
    End Sub

    Private Sub ToolStripButton22_Click(sender As Object, e As EventArgs) Handles ToolStripButton22.Click
        add_filter(SearchFiltersGrid, YearFilterGrid, CheckedListBox1, CheckedListBox2, ComboBox2, ComboBox3, TextBox1, TreeView2, TabControl4, WebBrowser2)
    End Sub

    Private Sub ToolStripButton27_Click(sender As Object, e As EventArgs) Handles ToolStripButton27.Click
        SearchFiltersGrid.Rows.Clear()
        SearchFiltersGrid.Columns.Clear()
        display_search_filters_report(SearchFiltersGrid, WebBrowser2)
    End Sub

    Private Sub ToolStripButton21_Click(sender As Object, e As EventArgs) Handles ToolStripButton21.Click
        biomon_search(2)
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' The values held in the file for the taxonomic rank chosen.
        If current_BMDB = "" Then Exit Sub
        FEAST_species_search_filters_from_BMD_ComboBox(ComboBox3, ComboBox2.SelectedItem.ToString)
    End Sub

    Private Sub YearFilterGrid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles YearFilterGrid.CellBeginEdit
        ' The years are picked from those the records of the file span, from the first to the last.
        If TypeOf YearFilterGrid.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewComboBoxCell Then Exit Sub
        Dim first_year = biomon_data_get_min_max_year("All", "All", "", 1)
        Dim last_year = biomon_data_get_min_max_year("All", "All", "", 2)
        If IsNothing(first_year) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim cbo As New DataGridViewComboBoxCell
        Dim y As Integer
        For y = first_year To last_year
            cbo.Items.Add(y)
        Next
        If IsNumeric(YearFilterGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then cbo.Value = CInt(YearFilterGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        YearFilterGrid.Rows(e.RowIndex).Cells(e.ColumnIndex) = cbo
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        AddHandler WebBrowser1.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        AddHandler WebBrowser2.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    ''' <summary>
    ''' Links of the records page: web pages (GBIF species, maps) open outside, and "n.nav" shows
    ''' page n of the records found.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim s As String = e.Url.ToString
        If s.Substring(0, 4) = "http" Then
            e.Cancel = True
            Open_File_Generic(s)
        ElseIf s.Substring(s.Length - 3) = "nav" Then
            e.Cancel = True
            biomon_search_results_report(CInt(Path.GetFileNameWithoutExtension(s)))
        End If
    End Sub

    ''' <summary>
    ''' "filter.rem" on the filters page removes that filter; the year range takes both year
    ''' columns with it.
    ''' </summary>
    Private Sub WebBrowser2_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser2.Navigating
        Dim s As String = e.Url.ToString
        If s.Substring(s.Length - 3) <> "rem" Then Exit Sub
        e.Cancel = True
        Dim filter As String = Uri.UnescapeDataString(Path.GetFileNameWithoutExtension(s))
        If filter = "Year range" Then
            SearchFiltersGrid.Columns.Remove("Year (start)")
            SearchFiltersGrid.Columns.Remove("Year (end)")
        ElseIf SearchFiltersGrid.Columns.Contains(filter) Then
            SearchFiltersGrid.Columns.Remove(filter)
        End If
        If SearchFiltersGrid.Columns.Count = 0 Then SearchFiltersGrid.Rows.Clear()
        display_search_filters_report(SearchFiltersGrid, WebBrowser2)
    End Sub

#End Region

#Region "GBIF AND GOOGLE LINKS"

    ''' <summary>
    ''' The GBIF species page and the map location can be opened for an import row when the grid
    ''' holds GBIF's species key and coordinates.
    ''' </summary>
    Private Sub enable_gbif_google_buttons()
        ToolStripButton1.Enabled = ImportGrid.Columns.Contains("speciesKey")
        ToolStripButton2.Enabled = ImportGrid.Columns.Contains("decimalLatitude") And ImportGrid.Columns.Contains("decimalLongitude")
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If IsNothing(ImportGrid.CurrentRow) Or Not ImportGrid.Columns.Contains("speciesKey") Then Exit Sub
        Dim nubkey As Object = ImportGrid.CurrentRow.Cells("speciesKey").Value
        If nubkey & "" = "" Then Exit Sub
        Open_File_Generic("https://www.gbif.org/species/" & nubkey)
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If IsNothing(ImportGrid.CurrentRow) Or Not ImportGrid.Columns.Contains("decimalLatitude") Then Exit Sub
        Open_File_Generic("https://maps.google.com/?q=" & ImportGrid.CurrentRow.Cells("decimalLatitude").Value & "," & ImportGrid.CurrentRow.Cells("decimalLongitude").Value)
    End Sub

#End Region
End Class
