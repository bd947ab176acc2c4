''' <summary>
''' The report builder: lists the reports of the central database ([R01 Reports]) and the contents
''' of the one chosen ([R02 Reports content]), writes the contents ticked for the group, feature or
''' indicator chosen into report_builder.htm, and saves the table of a content as a CSV file or an
''' Excel workbook, from the report's export links ("4-12.csv": content 4 for feature 12) or from
''' the Save buttons (the content selected in the list). With no data file open it offers nothing.
''' </summary>
Public Class frmReportBuilder

    Dim skipflag As Integer

    Private Sub frmReportBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        If current_fmdb = "" Then
            Label1.Visible = True
            ToolStrip1.Visible = False
            SplitContainer1.Visible = False
            Exit Sub
        End If
        skipflag = 1
        reports_list_listbox(ListBox1)
        land_groups_toolstripcombo(ToolStripComboBox1, False, current_group_ID)
        FEAST_indicator_list_toolstrip_combobox(ToolStripComboBox2, "", 1, True)
        farm_features_list(ListBox3, "")
        skipflag = 0
        load_contents()
    End Sub

    ''' <summary>
    ''' The contents of the report chosen, ticked as [Selected] says. The data files are EFA files
    ''' (.efa), so a content only for QuESSA files is left out (and one only for EFA files from any
    ''' other file).
    ''' </summary>
    Private Sub load_contents()
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        reports_contents_list_checkbox(CheckedListBox1, CType(ListBox1.SelectedItem, clsItemData).ItemData)
        Dim efa_file As Boolean = LCase(IO.Path.GetExtension(current_fmdb)) = ".efa"
        Dim ContID As Object
        For i = CheckedListBox1.Items.Count - 1 To 0 Step -1
            ContID = CType(CheckedListBox1.Items(i), clsItemData).ItemData
            If (efa_file And is_report_content_quessa(ContID) = "Y") Or (Not efa_file And is_report_content_efa(ContID) = "Y") Then
                CheckedListBox1.Items.RemoveAt(i)
            End If
        Next
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        load_contents()
    End Sub

    ''' <summary>
    ''' What a content takes, by its Content ID in [R03 Reports contents list]: the group chosen (1
    ''' and 2), the feature chosen (3, 4, 5, 7 and 8), the indicator chosen (9) or nothing (6, 0).
    ''' -1 when the file has none to choose.
    ''' </summary>
    Private Function chosen_ID(ByVal ContID As Integer) As Integer
        Dim lst As Object
        Select Case ContID
            Case 1, 2 : lst = ToolStripComboBox1
            Case 3, 4, 5, 7, 8 : lst = ListBox3
            Case 9 : lst = ToolStripComboBox2
            Case Else : Return 0
        End Select
        If lst.SelectedIndex = -1 Then Return -1
        Return CType(lst.SelectedItem, clsItemData).ItemData
    End Function

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        'write the report: the contents ticked, in the list's order
        Cursor.Current = Cursors.WaitCursor
        Dim lfile As String = LAD_path & "\report_builder.htm"   ' name of file
        Using REPfile = New IO.StreamWriter(lfile)
            General_header(REPfile, "report2")
            REPfile.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            REPfile.WriteLine("<h1>" & ListBox1.Text & "</h1>")
            For Each item As clsItemData In CheckedListBox1.CheckedItems
                ' a content whose group, feature or indicator the file hasn't got is left out
                If chosen_ID(item.ItemData) <> -1 Then write_content(REPfile, item.ItemData, chosen_ID(item.ItemData))
            Next
            REPfile.WriteLine("</div>")
            Endrep(REPfile)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(lfile)
    End Sub

    ''' <summary>
    ''' Writes one content for the group, feature or indicator ID; the group name (1) and the
    ''' feature description (3) are headings, the others tables under their description, each
    ''' followed by its export links.
    ''' </summary>
    Private Sub write_content(ByVal writer As IO.StreamWriter, ByVal ContID As Integer, ByVal ID As Integer)
        If ContID = 1 Then
            group_desc_html(writer, ID)
            Exit Sub
        End If
        If ContID = 3 Then
            land_desc_html(writer, ID)
            Exit Sub
        End If
        writer.WriteLine("<h2>" & get_report_content_desc(ContID) & "</h2>")
        EGrid.Rows.Clear()
        EGrid.Columns.Clear()
        Select Case ContID
            Case 2
                land_table_html(writer, ID, 1)
            Case 4
                feature_details_table(writer, ID)
            Case 5
                feature_parameters_table(writer, ID)
            Case 6
                whole_farm_parameters_table(writer)
            Case 7
                LID_impact_report_data_table(EGrid, ID, ListBox2)
                html_grid_sortable(writer, EGrid, False, False)
            Case 8
                icon_report_from_db_NEW(writer, ID, 1, "", False, False)
            Case 9
                IID_Impact_report_data_table(EGrid, ID, ListBox2)
                html_grid_sortable(writer, EGrid, False, False)
        End Select
        export_options_html(writer, ContID & "-" & ID)
    End Sub

    ''' <summary>
    ''' Fills EGrid with the export of a content for the group, feature or indicator ID and saves
    ''' it where the user chooses, as a CSV file or an Excel workbook.
    ''' </summary>
    Private Sub export_content(ByVal ContID As Integer, ByVal ID As Integer, ByVal as_excel As Boolean)
        EGrid.Rows.Clear()
        EGrid.Columns.Clear()
        Select Case ContID
            Case 2 : Export_land_table(ID, EGrid)
            Case 4 : Export_feature_details(EGrid, ID, 1)
            Case 5 : Export_feature_parameters(ID, EGrid, 1)
            Case 6 : Export_whole_farm_parameters(EGrid)
            Case 7 : Export_icon_report_table_view_ALL_impacts(EGrid, ID, ListBox2)
            Case 8 : Export_icon_report_table_view_NEW(EGrid, ID, 1, ListBox2)
            Case 9 : Export_IID_Impact_report_data_table(EGrid, ID, ListBox2)
            Case Else : Exit Sub
        End Select

        Dim sf As New SaveFileDialog
        Dim sFile As String
        Dim lastpath As String = If(as_excel, lastpath_xlsx, lastpath_csv)
        If as_excel Then
            sf.Filter = "Excel Workbook|*.xlsx"
            sf.Title = "Save Excel Workbook"
        Else
            sf.Filter = "CSV File|*.csv"
            sf.Title = "Save CSV File"
        End If
        If lastpath = "" Then
            sf.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            sf.InitialDirectory = lastpath
        End If
        sf.FileName = get_report_content_desc(ContID)
        If sf.ShowDialog() <> DialogResult.OK Then Exit Sub
        If sf.FileName = "" Then Exit Sub
        sFile = sf.FileName

        If as_excel Then
            lastpath_xlsx = IO.Path.GetDirectoryName(sFile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_xlsx", lastpath_xlsx)
            Dim xlApp As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")
            Dim xlBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Add
            Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Worksheets(1)
            ' headers in row 1, grid row r in row r + 2
            For c = 0 To EGrid.Columns.Count - 1
                xlSheet.Cells(1, c + 1) = EGrid.Columns(c).HeaderText
            Next
            For r = 0 To EGrid.Rows.Count - 1
                For c = 0 To EGrid.Columns.Count - 1
                    xlSheet.Cells(r + 2, c + 1) = EGrid.Rows(r).Cells(c).Value
                Next
            Next
            xlApp.DisplayAlerts = False
            xlSheet.SaveAs(sFile)
            xlApp.Quit()
        Else
            lastpath_csv = IO.Path.GetDirectoryName(sFile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_csv", lastpath_csv)
            ' every field quoted, quotes in it doubled
            Dim field = Function(v As Object) """" & Replace(Convert.ToString(v), """", """""") & """"
            Using sw As IO.StreamWriter = New IO.StreamWriter(sFile)
                sw.WriteLine(String.Join(",", EGrid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) field(c.HeaderText))))
                For Each r As DataGridViewRow In EGrid.Rows
                    sw.WriteLine(String.Join(",", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) field(c.Value))))
                Next
            End Using
        End If
    End Sub

    Private Sub save_selected(ByVal as_excel As Boolean)
        If CheckedListBox1.SelectedIndex = -1 Then Exit Sub
        Dim ContID As Integer = CType(CheckedListBox1.SelectedItem, clsItemData).ItemData
        If chosen_ID(ContID) <> -1 Then export_content(ContID, chosen_ID(ContID), as_excel)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        save_selected(False)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        save_selected(True)
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim s As String = e.Url.ToString
        If s.Length < 4 Then Exit Sub
        Dim ending As String = s.Substring(s.Length - 3)
        ' the export links of export_options_html, e.g. ".../2-1.xls" saves the land table of group 1
        ' as an Excel workbook
        If ending = "csv" Or ending = "xls" Then
            e.Cancel = True
            Dim tp() As String = IO.Path.GetFileNameWithoutExtension(s).Split("-"c)
            export_content(CInt(tp(0)), CInt(tp(1)), ending = "xls")
        End If
    End Sub

End Class
