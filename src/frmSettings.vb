Imports System.IO

''' <summary>
''' Options and settings. Three tabs: the options of [O1 Options and settings] with their current
''' settings, each changed through the input box (type 5); the indicators selected for the open
''' data file (or, with no file open, for new files); and the software and database versions with
''' the update. The registry value LastSettingsTab picks the tab it opens on: 1 = indicators,
''' 6 = updates, anything else the options. Asking for the update sets InstallerDownloadTrigger,
''' which the caller acts on once the screen has closed.
''' </summary>
Public Class frmSettings

    Dim skipflag As Integer
    ' Set when an indicator is switched on or off, so the selection is saved on closing.
    Dim indicators_changed As Boolean

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        indicators_changed = False

        Select Case CStr(GetSetting(Application.ProductName, "Settings", "LastSettingsTab", "0"))
            Case "1"
                TabControl1.SelectedTab = TabPage2
            Case "6"
                TabControl1.SelectedTab = TabPage3
            Case Else
                TabControl1.SelectedTab = TabPage1
        End Select

        load_OptionsGrid()
        load_IndGrid()
        updates_page()
        skipflag = 0
    End Sub

    Private Sub frmSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim tabno As Integer = 0
        If TabControl1.SelectedTab Is TabPage2 Then tabno = 1
        If TabControl1.SelectedTab Is TabPage3 Then tabno = 6
        SaveSetting(Application.ProductName, "Settings", "LastSettingsTab", CStr(tabno))

        If indicators_changed = True Then
            Cursor.Current = Cursors.WaitCursor
            If current_fmdb <> "" Then
                ' Features whose impacts depend on an indicator switched on or off are logged for
                ' recalculation before the new selection is stored in the file.
                If has_user_indicator_selection_changed(IndGrid) = True Then
                    log_features_impacted_by_user_indicator_selection_changed(IndGrid, ToolStripProgressBar1)
                End If
                save_indicator_selection_user_file(IndGrid)
            Else
                save_indicator_selection(IndGrid)
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#Region "Options"

    Private Sub load_OptionsGrid()
        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim j As Object

        OptionsGrid.Rows.Clear()
        OptionsGrid.Columns.Clear()
        OptionsGrid.Columns.Add("OPID", "OPID")
        OptionsGrid.Columns.Add("Category", "Category")
        OptionsGrid.Columns.Add("Option title", "Option")
        OptionsGrid.Columns.Add("Setting", "Setting")
        OptionsGrid.Columns("OPID").Visible = False

        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        rs = db.OpenRecordset("SELECT * from [O1 Options and settings] where [Active] = 'Y'")
        Do While Not rs.EOF
            j = OptionsGrid.Rows.Add()
            OptionsGrid.Rows(j).Cells("OPID").Value = rs.Fields("OPID").Value
            OptionsGrid.Rows(j).Cells("Category").Value = rs.Fields("Category").Value
            OptionsGrid.Rows(j).Cells("Option title").Value = rs.Fields("Option title").Value
            OptionsGrid.Rows(j).Cells("Setting").Value = option_setting_text(db, rs.Fields("OPID").Value, rs.Fields("Software variable name").Value & "", rs.Fields("Data type").Value & "")
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        db = Nothing

        OptionsGrid.Columns("Category").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        OptionsGrid.Columns("Option title").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        OptionsGrid.Columns("Setting").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        OptionsGrid.Sort(OptionsGrid.Columns("Category"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' The setting of one option as the user knows it: the name of the chosen item where the
    ''' option has items (e.g. "OpenStreetMap" for background map 14), Yes or No, or the value.
    ''' </summary>
    Private Function option_setting_text(ByVal db As DAO.Database, ByVal OPID As Object, ByVal varname As String, ByVal dtype As String) As Object
        Dim stored As Object = ""
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim result As Object
        Dim from_items As Boolean = False

        If Options_dictionary.ContainsKey(varname) Then stored = Options_dictionary(varname)
        stored = GetSetting(Application.ProductName, "Settings", varname, stored & "")
        result = stored

        qdf = db.CreateQueryDef("", "PARAMETERS [which_OPID] Long; SELECT * from [O2 Option items] where [OPID] = [which_OPID]")
        qdf.Parameters("which_OPID").Value = CLng(OPID)
        rs = qdf.OpenRecordset()
        Do While Not rs.EOF
            If IsNumeric(stored) And IsNumeric(rs.Fields("Conversion value").Value) Then
                If CDbl(stored) = CDbl(rs.Fields("Conversion value").Value) Then
                    result = rs.Fields("Item name").Value
                    from_items = True
                End If
            ElseIf stored & "" = rs.Fields("Conversion value").Value & "" Then
                result = rs.Fields("Item name").Value
                from_items = True
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        If dtype = "Boolean" And from_items = False And stored & "" <> "" Then
            If CBool(stored) = True Then
                result = "Yes"
            Else
                result = "No"
            End If
        End If
        Return result
    End Function

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If IsNothing(OptionsGrid.CurrentRow) Then Exit Sub
        change_option(OptionsGrid.CurrentRow.Index)
    End Sub

    Private Sub OptionsGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OptionsGrid.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        change_option(e.RowIndex)
    End Sub

    Private Sub change_option(ByVal rowindex As Integer)
        current_OPID = OptionsGrid.Rows(rowindex).Cells("OPID").Value
        myinputbox_Type = 5
        Dim myinputbox_form As New frmMyInputBox
        myinputbox_form.Location = Me.Location
        myinputbox_form.ShowDialog()
        If myinputbox_Cancel = False Then load_OptionsGrid()
    End Sub

#End Region

#Region "Indicators"

    Private Sub load_IndGrid()
        ' With a data file open the grid shows the file's selection; otherwise the selection new
        ' files start with.
        setup_indicator_grid(IndGrid, 2)
        If current_fmdb <> "" Then
            Label1.Text = "Indicators selected for " & Path.GetFileName(current_fmdb) & ". Click an indicator to select or deselect it."
            load_indicator_grid("", IndGrid, 2, True)
        Else
            Label1.Text = "No data file is open: these are the indicators selected for new data files. Click an indicator to select or deselect it."
            load_indicator_grid("", IndGrid, 2, False)
        End If
        IndGrid.Columns("Indicator name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub IndGrid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles IndGrid.CellClick
        If e.RowIndex < 0 Or skipflag = 1 Then Exit Sub
        Dim row As DataGridViewRow = IndGrid.Rows(e.RowIndex)
        Dim newvalue As String = "X"
        If row.Cells("Selected").Value & "" = "X" Then newvalue = ""
        row.Cells("Selected").Value = newvalue
        ' A group row stands for the indicators of its group, which are hidden in the grid: they
        ' are all switched with it.
        If row.Cells("Type").Value & "" = "G" Then
            Dim r As DataGridViewRow
            For Each r In IndGrid.Rows
                If r.Cells("Type").Value & "" <> "G" Then
                    If r.Cells("Group").Value & "" = row.Cells("IGID").Value & "" Then r.Cells("Selected").Value = newvalue
                End If
            Next
        End If
        indicators_changed = True
    End Sub

#End Region

#Region "Updates"

    Private Sub updates_page()
        Dim lfile As String = LAD_path & "\updates_rep.htm"
        Using sw As StreamWriter = New StreamWriter(lfile)
            General_header(sw, "core")
            sw.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            updates_html(sw)
            sw.WriteLine("</div>")
            Endrep(sw)
        End Using
        WebBrowser1.Navigate(lfile)
        Button2.Enabled = (modMain.tordelia_updates = 1)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The download itself starts once the settings screen has closed.
        InstallerDownloadTrigger = True
        Me.Close()
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim s As String = e.Url.ToString
        If s.EndsWith("sup") Then
            e.Cancel = True
            Button2_Click(sender, New System.EventArgs)
        End If
    End Sub

#End Region

End Class
