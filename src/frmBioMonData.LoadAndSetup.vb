' Sets up the biodiversity monitoring data screen when it loads, and reports errors raised while
' it is open. On load the form hooks the application's UI-thread and app-domain exception events,
' which report the error and close the form, and it unhooks them on close. It then fills the
' recent files menu, shows the open monitoring database (current_BMDB) if one is set, and builds
' the species group trees, rank list, year range, filter lists and the import steps for
' import_source. skipflag is held at 1 while these controls are filled. NavLinksGrid splits a
' record count into pages of 1000 rows, and get_rows_for_page looks those pages up.
Imports MapWinGIS
Imports System.IO
Imports System.Xml.XPath
Imports System.Threading

Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles exceptions raised on the UI thread once the load has hooked
    ''' Application.ThreadException. It passes a message, the HRESULT and the stack trace to
    ''' unhandled_error_reporting, then closes the form.
    ''' </summary>
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim err_num, err_msg, err_detail As Object
        err_num = 0
        err_detail = ""
        Dim hresult As Integer = Nothing
        ' Reads the private _HResult field of Exception by reflection. If the field is not found,
        ' hresult keeps the value 0 it got from Nothing.
        Dim hresult_field As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)

        If hresult_field IsNot Nothing Then
            hresult = CInt(hresult_field.GetValue(e.Exception))
        End If
        err_num = hresult
        err_msg = "Form level: Exception: " + e.Exception.Message

        Dim err_stack As Object
        ' Passing True asks for file names and line numbers in the trace wherever symbol
        ' information is available.
        Dim st As New System.Diagnostics.StackTrace(e.Exception, True)
        err_stack = st.ToString()
        err_detail = "Exception:" & vbCrLf & err_stack

        unhandled_error_reporting(err_msg, "Bidoversity monitoring data manager", err_num, err_detail, False)
        ' Closing the form after the report means an unhandled UI error ends this screen rather
        ' than leaving it in an unknown state.
        Me.Close()
    End Sub

    ' Event handler for Current Domain Unhandled Exceptions
    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = DirectCast(e.ExceptionObject, Exception)
        Dim hresult As Integer = Nothing
        ' Uses the same reflection lookup as the UI-thread handler, so both report the error
        ' number in the same way.
        Dim hresult_field As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        If hresult_field IsNot Nothing Then
            hresult = CInt(hresult_field.GetValue(ex))
        End If
        Dim err_num As Integer = hresult
        Dim err_msg As String
        Dim err_detail As String
        Dim stack As String = ex.StackTrace.ToString
        Dim inner As String = ""
        Dim inner_msg As String = ""
        ' Only one level of inner exception is reported. With none, the inner stack and message
        ' stay blank, but the "Inner exception" labels still appear in the text.
        If ex.InnerException IsNot Nothing Then
            inner = ex.InnerException.StackTrace
            inner_msg = ex.InnerException.Message
        End If
        err_detail = "Exception:" & vbCrLf & stack & vbCrLf & vbCrLf & "Inner exception:" & vbCrLf & inner
        err_num = err_num
        err_msg = "Form level: Exception: " & ex.Message & "; Inner exception: " & inner_msg
        unhandled_error_reporting(err_msg, "Bidoversity monitoring data manager", err_num, err_detail, False)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Setting ReturnValue to False cancels the HTML document's own context menu.
    ''' </summary>
    Private Sub WebContextMenuShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False
    End Sub
    ''' <summary>
    ''' The error handlers the load added go with the form, so errors after it has closed are not
    ''' reported as errors of this screen.
    ''' </summary>
    Private Sub frmBioMonData_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub
    Private Sub frmBioMonData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each load adds these handlers and FormClosed removes them, so opening the form again
        ' does not stack up duplicate handlers.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        ' Add non-UI thread exception event handler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
        Me.Text = My.Application.Info.Title & " - " & dev_version & " Version: " _
                        & My.Application.Info.Version.ToString & ": Biodiversity Monitoring Data Manager"
        skipflag = 1
        ' Both statements after Then belong to the single-line If, so both menus are hidden only
        ' when HQ_flag is 0.
        If HQ_flag = 0 Then DevelopmentToolStripMenuItem.Visible = False : TempToolStripMenuItem.Visible = False

        Cursor.Current = Cursors.WaitCursor
        recent_files_menu()
        ' With no database open, the buttons that need one are disabled and the status bar says
        ' so.
        If current_BMDB <> "" Then
            ToolStripStatusLabel1.Text = Path.GetFileName(current_BMDB)
            bmdfile_report(WebBrowser1, False)
            ToolStripButton4.Enabled = True
            ToolStripButton5.Enabled = True
        Else
            ToolStripButton4.Enabled = False
            ToolStripButton5.Enabled = False
            ToolStripStatusLabel1.Text = "No BMD database open"
        End If
        ToolStripStatusLabel3.Text = "No import file open"
        SpGH_treeview(TreeView1, "All", "All", True)
        ' Selecting Nodes(0) needs SpGH_treeview to have added at least one node.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        SpGH_treeview(TreeView2, "All", "All", True)
        TreeView2.SelectedNode = TreeView2.Nodes(0)
        ComboBox2.Items.Clear()
        ' Each rank is paired with its level number, from 1 for Kingdom to 6 for Genus. Index 0
        ' preselects Kingdom.
        ComboBox2.Items.Add(New clsItemData("Kingdom", 1))
        ComboBox2.Items.Add(New clsItemData("Phylum", 2))
        ComboBox2.Items.Add(New clsItemData("Class", 3))
        ComboBox2.Items.Add(New clsItemData("Order", 4))
        ComboBox2.Items.Add(New clsItemData("Family", 5))
        ComboBox2.Items.Add(New clsItemData("Genus", 6))
        ComboBox2.SelectedIndex = 0
        YearFilterGrid.Rows.Clear()
        YearFilterGrid.Columns.Clear()
        YearFilterGrid.Columns.Add("Year (start)", "Year (start)")
        YearFilterGrid.Columns.Add("Year (end)", "Year (end)")

        ' The year grid gets one row only when a database is open. Argument 1 fills the start year
        ' and 2 fills the end year, over all groups.
        If current_BMDB <> "" Then
            Dim rc As Object
            YearFilterGrid.Rows.Add()
            rc = YearFilterGrid.Rows.Count - 1
            YearFilterGrid.Rows.Item(rc).Cells("Year (start)").Value = biomon_data_get_min_max_year("All", "All", "", 1)
            YearFilterGrid.Rows.Item(rc).Cells("Year (end)").Value = biomon_data_get_min_max_year("All", "All", "", 2)
            FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox1, "Institution")
            FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox2, "IUCN status")
        End If
        setup_ImportProcessGrid()
        ' This runs after setup_ImportProcessGrid has auto-sized the columns to their contents.
        ' For example, widths of 120 and 80 give a splitter distance of 200 × 1.4 = 280.
        SplitContainer6.SplitterDistance = (ImportProcessGrid.Columns(0).Width + ImportProcessGrid.Columns(1).Width) * 1.4
        ' skipflag returns to 0 only after every control above has been filled.
        skipflag = 0
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub setup_ImportProcessGrid()
        ImportProcessGrid.Rows.Clear()
        ImportProcessGrid.Columns.Clear()
        ImportProcessGrid.Columns.Add("Process", "Process")
        ImportProcessGrid.Columns.Add("Status", "Status")
        ImportProcessGrid.Columns(0).ReadOnly = True
        ImportProcessGrid.Columns(1).ReadOnly = True
        ' The step list and its order depend on import_source. Framework sources look up GBIF IDs
        ' and taxonomy before "Import data", which comes last. GBIF and NBNA sources import first
        ' and have no taxonomy step. Any other value leaves the grid with columns but no rows.
        If import_source = "Framework_poll" Or import_source = "Framework_pantrap" Or import_source = "Framework_generic" Then
            Dim rc As Object
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add GBIF ID"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add GBIF taxonomy"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add common names"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add IUCN status"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Allocate to species groups"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Import data"
        ElseIf import_source = "GBIF" Or import_source = "NBNA" Then
            Dim rc As Object
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Import data"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add GBIF ID"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add common names"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Add IUCN status"
            ImportProcessGrid.Rows.Add() : rc = ImportProcessGrid.Rows.Count - 1 : ImportProcessGrid.Rows.Item(rc).Cells("Process").Value = "Allocate to species groups"
        End If
        ImportProcessGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

    End Sub

    ''' <summary>
    ''' Lists the recently opened biodiversity monitoring files (.bmd) in the recent files menu.
    ''' Other recent files stay hidden, and "None" shows when the list is empty.
    ''' </summary>
    Private Sub recent_files_menu()
        Dim items() As ToolStripMenuItem = {File1ToolStripMenuItem, File2ToolStripMenuItem, File3ToolStripMenuItem, File4ToolStripMenuItem, File5ToolStripMenuItem, File6ToolStripMenuItem, File7ToolStripMenuItem, File8ToolStripMenuItem, File9ToolStripMenuItem, File10ToolStripMenuItem}
        Dim i As Integer
        ' recent_files is read from index 1 to 10, so entry i goes to menu item i - 1. Empty
        ' entries and files that are not .bmd are hidden.
        For i = 1 To 10
            items(i - 1).Text = recent_files(i)
            items(i - 1).Visible = recent_files(i) <> "" AndAlso LCase(Path.GetExtension(recent_files(i))) = ".bmd"
        Next
        ' Only the first entry is checked, so "None" appears only when the whole list starts
        ' empty.
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If
    End Sub

    ''' <summary>
    ''' Shows the biodiversity monitoring file just opened (current_BMDB): its name, its summary
    ''' page, the years of its records and its filter lists. Records found in the file shown before
    ''' are cleared.
    ''' </summary>
    Private Sub bmd_file_display()
        recent_files_menu()
        ' The recent files menu is refreshed even when no database is open.
        If current_BMDB = "" Then Exit Sub
        ToolStripStatusLabel1.Text = Path.GetFileName(current_BMDB)
        bmdfile_report(WebBrowser1, False)
        ToolStripButton4.Enabled = True
        ToolStripButton5.Enabled = True
        ' Clearing the rows first leaves exactly one row at index 0. The "Year (start)" and "Year
        ' (end)" columns must already exist from the load.
        YearFilterGrid.Rows.Clear()
        YearFilterGrid.Rows.Add()
        YearFilterGrid.Rows.Item(0).Cells("Year (start)").Value = biomon_data_get_min_max_year("All", "All", "", 1)
        YearFilterGrid.Rows.Item(0).Cells("Year (end)").Value = biomon_data_get_min_max_year("All", "All", "", 2)
        FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox1, "Institution")
        FEAST_species_search_filters_from_BMD_checkedlistbox(CheckedListBox2, "IUCN status")
        BMDB_DataGrid.Rows.Clear()
        ToolStripStatusLabel2.Text = "No. of records"
    End Sub

    ''' <summary>
    ''' Builds one row per page of 1000 records. For example, rcount 2500 gives page 1 with rows 0
    ''' to 1000, page 2 with rows 1001 to 2000, and page 3 with rows 2001 to 2500. A count of 0
    ''' still gives one page, with rows 0 to 0.
    ''' </summary>
    Public Sub create_NavLinksGrid(ByVal rcount)
        NavLinksGrid.Rows.Clear()
        NavLinksGrid.Columns.Clear()
        NavLinksGrid.Columns.Add("Page", "Page")
        NavLinksGrid.Columns.Add("Rowstart", "Rowstart")
        NavLinksGrid.Columns.Add("Rowend", "Rowend")
        Dim page, rc As Object
        page = 0
        Dim rows As Object
        rows = rcount
        Dim rs As Object
        rs = -1
        Do
            NavLinksGrid.Rows.Add()
            rc = NavLinksGrid.Rows.Count - 1
            page = page + 1
            NavLinksGrid.Rows.Item(rc).Cells("Page").Value = page
            NavLinksGrid.Rows.Item(rc).Cells("Rowstart").Value = rs + 1
            ' The remaining row count decides whether this is the last page. Its end is then the
            ' rows before it, (page - 1) × 1000, plus what is left.
            If rows <= 1000 Then
                NavLinksGrid.Rows.Item(rc).Cells("Rowend").Value = ((page - 1) * 1000) + rows
                Exit Do
            Else
                NavLinksGrid.Rows.Item(rc).Cells("Rowend").Value = page * 1000
                rows = rows - 1000
                rs = page * 1000
            End If
        Loop
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scans every NavLinksGrid row for the given page number. tp 1 returns Rowstart and tp 2
    ''' returns Rowend. Any other tp, or a page that is not listed, returns 0. If a page number
    ''' appears twice, the last matching row wins.
    ''' </summary>
    Private Function get_rows_for_page(ByVal page, ByVal tp) As Object
        Dim row_limit As Object
        row_limit = 0
        Dim c As Object
        c = -1
        Do
            c = c + 1
            If NavLinksGrid.Rows.Item(c).Cells("Page").Value = page Then
                If tp = 1 Then row_limit = NavLinksGrid.Rows.Item(c).Cells("Rowstart").Value
                If tp = 2 Then row_limit = NavLinksGrid.Rows.Item(c).Cells("Rowend").Value
            End If
            If c = NavLinksGrid.Rows.Count - 1 Then Exit Do
        Loop
        Return row_limit
    End Function


End Class
