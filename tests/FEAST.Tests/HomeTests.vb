Imports FEAST

' The home screen as a new user drives it: the start, the File menu's projects,
' feature data and monitoring files, the recent files, zipping and extracting a project, and the
' toolbar's screens. Each test starts the program afresh in its own data folder; a timer answers
' the dialogs the home screen opens.
Public Class HomeTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-home-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly dir As String = Path.Combine(data_home, "files")
    Private home As frmMain
    Private ReadOnly seen As New List(Of String)

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        Directory.CreateDirectory(dir)
    End Sub

    Public Overrides Sub Dispose()
        If home IsNot Nothing Then home.Dispose()
        MyBase.Dispose()
    End Sub

    ' The program's start and its home screen, with no file open and without the splash. The
    ' central database holds a landscape feature, as an administrator leaves it: opening a data
    ' file counts the habitat features.
    Private Sub start_home()
        modMain.start_up()
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim rs = db.OpenRecordset("SELECT * from [F01 Features]")
        rs.AddNew()
        rs.Fields("Feature name").Value = "Hedgerow"
        rs.Fields("Include HabCon").Value = True
        rs.Update()
        db.Close()
        current_project = "" : current_fmdb = "" : current_BMDB = ""
        US_ShowSplash = False
        home = New frmMain
        home.Show()
        Application.DoEvents()
    End Sub

    ' Runs act while a timer answers each dialog it opens, in turn: a file dialog gets the path
    ' typed and its Open or Save button pressed, "close" closes the dialog or screen, any other
    ' answer presses the button of that name. Dialogs beyond the answers are closed. The type of
    ' each dialog answered is kept in seen.
    Private Shadows Sub answering(ByVal act As Action, ParamArray answers() As String)
        Dim queue As New Queue(Of String)(answers)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                               If dlg Is Nothing Then Return
                               Dim answer = If(queue.Count = 0, "close", queue.Dequeue())
                               seen.Add(dlg.GetType().Name)
                               If answer = "close" Then dlg.Close() : Return
                               Dim all = descendants(dlg)
                               Dim name_box = all.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                               If answer.Contains("/") Then name_box.Text = answer : answer = If(all.Any(Function(c) c.Text = "Save"), "Save", "Open")
                               all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
        Assert.Empty(queue)
    End Sub

    Private Shared Function descendants(ByVal c As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In c.Controls
            all.Add(child)
            all.AddRange(descendants(child))
        Next
        Return all
    End Function

    ' Follows a link of a screen's page (its WebBrowser1; the home page unless another screen is
    ' given), as a click on it in the page does, and returns the navigation's arguments.
    Private Function follow(ByVal link As String, Optional ByVal screen As Form = Nothing) As WebBrowserNavigatingEventArgs
        If screen Is Nothing Then screen = home
        Dim e As New WebBrowserNavigatingEventArgs(New Uri("file:///" & link), "")
        screen.GetType().GetMethod("WebBrowser1_Navigating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(screen, {screen.Controls.Find("WebBrowser1", True).Single(), e})
        Return e
    End Function

    Private Function page(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(data_home, "FEAST", name))
    End Function

    <Fact>
    Public Sub Home_screen_starts_with_its_title()
        modMain.start_up()
        home = New frmMain
        home.Show()
        Application.DoEvents()
        Assert.Matches("^FEAST - Release Version: \d+\.\d+\.\d+\.\d+$", home.Text)
        Assert.Contains("Recent files", page("welcome_new.htm"))
        home.Close()
        Assert.False(home.Visible)
    End Sub

    <Fact>
    Public Sub New_project_is_created_saved_and_opened_again()
        start_home()
        Dim project = dir & "/farm.feast"
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), project)
        Assert.Equal(project, current_project)
        Assert.True(File.Exists(dir & "/farm.efa") And File.Exists(dir & "/farm.bmd"))
        Assert.Equal(current_fmdb, get_EFA_file_from_project())
        Assert.Equal(current_BMDB, get_biomon_file_from_project())

        follow("ccc")
        Assert.Equal("", current_project)
        Assert.False(home.ZipUpProjectFilesToolStripMenuItem.Enabled)
        answering(Sub() home.ToolStripButton3.PerformClick(), project)
        Assert.Equal(project, current_project)
        Assert.Equal(project, home.ToolStripStatusLabel1.Text)
        Assert.EndsWith("farm.efa", current_fmdb)
        Assert.True(home.ToolStripButton12.Enabled And home.ToolStripButton14.Enabled)
        Assert.Contains("Project file: farm", page("project_file.htm"))
    End Sub

    <Fact>
    Public Sub New_feature_data_file_is_created_and_shown()
        start_home()
        Dim efa = dir & "/field.efa"
        answering(Sub() home.NewFileToolStripMenuItem.PerformClick(), efa)
        Assert.Equal(efa, current_fmdb)
        Assert.True(is_EFA_file_valid(efa, True))
        Assert.Equal(US_default_MSID, current_MSID)
        Assert.True(home.EFASaveFileAsToolStripMenuItem.Enabled)
        Assert.Contains("field - Data summary", page("file.htm"))
    End Sub

    <Fact>
    Public Sub Biodiversity_monitoring_file_is_created_and_opened()
        start_home()
        Dim bmd = dir & "/survey.bmd"
        answering(Sub() home.NewFileToolStripMenuItem1.PerformClick(), bmd)
        Assert.Equal(bmd, current_BMDB)
        follow("ccc")
        Assert.Equal("", current_BMDB)
        answering(Sub() home.OpenFileToolStripMenuItem1.PerformClick(), bmd)
        Assert.Equal(bmd, current_BMDB)
        Assert.True(home.BMDSaveFileAsToolStripMenuItem.Enabled)
        Assert.Contains("survey - Data summary", page("bmdfile.htm"))
        Assert.Contains("Number of records: 0", page("bmdfile.htm"))
    End Sub

    <Fact>
    Public Sub Recent_files_list_and_reopen_them()
        start_home()
        Dim efa = dir & "/field.efa", bmd = dir & "/survey.bmd"
        answering(Sub() home.NewFileToolStripMenuItem.PerformClick(), efa)
        answering(Sub() home.NewFileToolStripMenuItem1.PerformClick(), bmd)
        Assert.Equal({bmd, efa}, {home.File1ToolStripMenuItem.Text, home.File2ToolStripMenuItem.Text})
        ' The list is kept where the start reads it back.
        modMain.start_up()
        Assert.Equal({bmd, efa}, {recent_files(1), recent_files(2)})

        follow("ccc")
        home.File2ToolStripMenuItem.PerformClick()
        Assert.Equal(efa, current_fmdb)
        Assert.Equal({efa, bmd}, {recent_files(1), recent_files(2)})
        Assert.Contains("2.fff", page("welcome_new.htm"))
        follow("ccc")
        follow("2.fff")
        Assert.Equal(bmd, current_BMDB)
    End Sub

    <Fact>
    Public Sub Project_is_zipped_and_extracted()
        start_home()
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), dir & "/farm.feast")
        Dim zip = dir & "/farm.zip", target = Path.Combine(data_home, "extracted")
        answering(Sub() home.ToolStripButton12.PerformClick(), zip)
        Using z = Ionic.Zip.ZipFile.Read(zip)
            Assert.Equal({"farm/BioMonData/farm.bmd", "farm/Data/farm.efa", "farm/farm.feast"}, z.EntryFileNames.OrderBy(Function(n) n))
        End Using

        follow("ccc")
        Directory.CreateDirectory(target)
        lastpath_zip_folder = target
        answering(Sub() home.ToolStripButton13.PerformClick(), zip, "OK", "Yes")
        Assert.Equal(target & "/farm/farm.feast", current_project.Replace("\", "/"))
        Assert.Equal(target & "/farm/Data/farm.efa", current_fmdb.Replace("\", "/"))
        Assert.True(File.Exists(target & "/farm/BioMonData/farm.bmd"))
    End Sub

    <Fact>
    Public Sub Toolbar_buttons_open_their_screens()
        start_home()
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), dir & "/farm.feast")
        Dim screens = {home.ToolStripButton19, home.ToolStripButton16, home.ToolStripButton20, home.ToolStripButton15, home.ToolStripButton7, home.ToolStripButton4,
                       home.ToolStripButton14, home.ToolStripButton18, home.ToolStripButton11, home.ToolStripButton6, home.ToolStripButton8, home.ToolStripButton1}
        For Each b In screens
            answering(Sub() b.PerformClick(), "close")
        Next
        Assert.Equal({"frmProjectExp", "frmBioMonData", "frmGISGen", "frmGISBioMon", "frmIndExp", "frmLandManager",
                      "frmDataSync", "frmGISGen", "frmGIS", "frmGIS", "frmMapsDialog", "frmSettings"}, seen.Where(Function(n) n.StartsWith("frm")))
        ' the one message is the map viewer's request for a map name: no screen reports an error on
        ' a fresh install
        Assert.Single(seen.Where(Function(n) n = "MessageBoxForm"))
        Assert.True(home.Visible)

        ' The admin control panel shows in development (HQ) mode only.
        Assert.False(home.ToolStripButton5.Visible)
        HQ_flag = 1
        answering(Sub() home.ToolStripButton5.PerformClick(), "close")
        Assert.Equal("frmAdminCentral", seen.Last())
        HQ_flag = 0
    End Sub

    <Fact>
    Public Sub Feature_type_added_after_the_start_is_known_once_the_admin_panel_closes()
        ' start_home adds Hedgerow to the central database after the start has read its lookups
        start_home()
        HQ_flag = 1
        answering(Sub() home.ToolStripButton5.PerformClick(), "close")
        HQ_flag = 0
        answering(Sub() home.NewFileToolStripMenuItem.PerformClick(), dir & "/farm.efa")
        US_AutoSave = True
        Dim lm As New frmLandManager
        lm.Show()
        lm.ToolStripButton1.PerformClick()
        lm.ToolStripButton2.PerformClick()

        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -3).Cells(2)
        lm.DGV_Single.BeginEdit(False)
        Application.DoEvents()
        CType(lm.DGV_Single.EditingControl, ComboBox).SelectedIndex = 0
        lm.DGV_Single.EndEdit()
        Assert.Equal("Hedgerow", row_of(lm.DGV_Single, -3).Cells(2).Value)
        Assert.True(row_of(lm.DGV_Single, -4).Visible)
    End Sub

    <Fact>
    Public Sub Cancelled_or_unusable_file_names_change_nothing()
        start_home()
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), "Cancel")
        answering(Sub() home.NewFileToolStripMenuItem.PerformClick(), "Cancel")
        answering(Sub() home.OpenFileToolStripMenuItem1.PerformClick(), "Cancel")
        answering(Sub() home.ExtractZippedProjectFilesToolStripMenuItem.PerformClick(), "Cancel")
        Assert.Equal({"", "", ""}, {current_project, current_fmdb, current_BMDB})
        Assert.Empty(Directory.GetFiles(dir))
        Assert.Equal("No file open", home.ToolStripStatusLabel1.Text)

        ' Zipping needs an open project.
        answering(Sub() follow("zip"), "OK")
        Assert.False(home.ZipUpProjectFilesToolStripMenuItem.Enabled Or home.ToolStripButton12.Enabled)
    End Sub

    <Fact>
    Public Sub File_made_with_a_project_open_joins_it_or_closes_it()
        start_home()
        Dim project = dir & "/farm.feast", bmd = dir & "/survey.bmd"
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), project)
        answering(Sub() home.NewFileToolStripMenuItem1.PerformClick(), bmd, "Yes")
        Assert.Equal(project, current_project)
        Assert.Equal(bmd, get_biomon_file_from_project())
        Assert.Equal(bmd, current_BMDB)

        answering(Sub() home.NewFileToolStripMenuItem.PerformClick(), dir & "/field.efa", "No")
        Assert.Equal({"", dir & "/field.efa", ""}, {current_project, current_fmdb, current_BMDB})
    End Sub

    <Fact>
    Public Sub New_project_made_in_the_explorer_shows_none_of_the_open_project_files()
        start_home()
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), dir & "/farm.feast")
        Dim explorer As New frmProjectExp
        explorer.Show()
        Dim feature_data = Function() explorer.TreeView1.Nodes.Find("D~0", True).Single().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)
        Assert.Equal({"farm"}, feature_data())
        answering(Sub() explorer.NewFEASTProjectToolStripMenuItem.PerformClick(), dir & "/wood.feast")
        Assert.Equal(dir & "/wood.feast", explorer.ToolStripStatusLabel1.Text)
        Assert.Empty(feature_data())
    End Sub

    <Fact>
    Public Sub Project_layer_link_of_the_explorer_report_opens_the_land_manager_in_place_of_the_page()
        start_home()
        answering(Sub() home.NewFEASTProjectToolStripMenuItem.PerformClick(), dir & "/farm.feast")
        Dim explorer As New frmProjectExp
        explorer.Show()
        Dim e As WebBrowserNavigatingEventArgs = Nothing
        answering(Sub() e = follow("farm.lll", explorer), "close")
        Assert.Equal("frmLandManager", seen.Last())
        Assert.True(e.Cancel)
    End Sub

End Class
