' The form is the application's home screen, shown in WebBrowser1 as an HTML page of the open file
' or a welcome page. Every way of opening a file ends in open_file, which dispatches on the file
' extension to feature data (.efa), biodiversity monitoring (.bmd) or project loading. Most state
' is shared in modMain: current_project, current_fmdb, current_BMDB, the last-used folders,
' recent_files and file_already_opened_flag. Callers reset that flag when a file must really be
' reloaded rather than only redrawn. After a child screen closes, AfterOtherScreens or
' AfterSettings rebuilds the page and menus from that shared state. Folder choices and the window
' position are persisted through SaveSetting under the product name.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security
Imports System.Security.Permissions
Imports System.Threading
Imports System.IO
Imports System.Diagnostics
Imports System.Drawing.Text
Imports System.Data
Imports System.Web
Imports System.Security.Policy
Imports System.Windows.Forms
Imports System.Math
Imports System.EventArgs
Imports MapWinGIS
Imports Ionic
Imports Ionic.Zip
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports an exception thrown on the UI thread that no code caught. It is wired in
    ''' frmMain_Load only when HQ_flag is 0.
    ''' </summary>
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim error_n As Object = 0
        Dim error_details As Object = ""
        Dim errorInt As Integer
        Dim errorProp As System.Reflection.FieldInfo
        ' The error number is read by reflection from Exception's non-public _HResult field. If
        ' the field is not found on the running framework, the number falls back to 0.
        errorProp = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' GetValue returns an Object, which is narrowed to Integer by late-bound conversion.
        errorInt = If(errorProp IsNot Nothing, errorProp.GetValue(e.Exception), 0)
        error_n = errorInt
        Dim error_description As Object = "Form level: Exception: " & e.Exception.Message
        ' Passing True asks for file names and line numbers in the trace, where symbol files make
        ' them available.
        Dim trace As New StackTrace(e.Exception, True)
        Dim traceInfo As Object = trace.ToString()

        error_details = "Exception:" & vbCrLf & traceInfo

        ' Both global handlers report under the same screen name, "Home screen", so their reports
        ' differ only in the description and details text.
        unhandled_error_reporting(error_description, "Home screen", error_n, error_details, True)
    End Sub

    ''' <summary>
    ''' Receives exceptions from any thread of the application domain, which the UI-thread handler
    ''' above does not see.
    ''' </summary>
    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim excep As Exception = DirectCast(e.ExceptionObject, Exception)

        Dim errorInt As Integer
        Dim errorProp As System.Reflection.FieldInfo
        errorProp = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        errorInt = If(errorProp IsNot Nothing, errorProp.GetValue(excep), 0)

        ' Unlike the UI-thread handler, this one takes the exception's own stack text without file
        ' and line info. It appends the inner exception's trace and message when there is one, and
        ' an empty string otherwise.
        Dim trace0 As Object = excep.StackTrace.ToString()
        Dim trace1 As Object = If(excep.InnerException IsNot Nothing, excep.InnerException.StackTrace, "")
        Dim error_details As Object = "Exception:" & vbCrLf & trace0 & vbCrLf & vbCrLf & "Inner exception:" & vbCrLf & trace1
        Dim error_n As Object = errorInt
        Dim error_description As Object = "Form level: Exception: " & excep.Message & "; Inner exception: " & If(excep.InnerException IsNot Nothing, excep.InnerException.Message, "")
        unhandled_error_reporting(error_description, "Home screen", error_n, error_details, True)
    End Sub
    ''' <summary>
    ''' Stores the monitor the form is on and its top-left corner as "X,Y" text, for example
    ''' "120,80".
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim currentScreen As Screen = System.Windows.Forms.Screen.FromControl(Me)
        SaveSetting(Application.ProductName, "Settings", "screen_name", currentScreen.DeviceName)
        Dim last_location As String = Me.Location.X.ToString & "," & Me.Location.Y.ToString
        SaveSetting(Application.ProductName, "Settings", "screen_LastLocation", last_location)
    End Sub

    ''' <summary>
    ''' Hooks the error handlers, sets the title and opens the file named at startup. A project
    ''' takes precedence over a feature data file, which takes precedence over a monitoring file;
    ''' with none, only the welcome page is shown.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' set error handling event
        If modMain.HQ_flag = 0 Then
            ' Only outside HQ mode are unhandled exceptions routed to unhandled_error_reporting;
            ' in HQ mode they get the default handling.
            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
        End If

        ' The title joins the application title, dev_version and the assembly version, in that
        ' order.
        Me.Text = My.Application.Info.Title & " - " & dev_version & " Version: " & My.Application.Info.Version.ToString

        If modMain.HQ_flag = 1 Then
            DevelopmentToolStripMenuItem.Visible = True
        Else
            DevelopmentToolStripMenuItem.Visible = False
        End If

        WebBrowser1.WebBrowserShortcutsEnabled = False


        ' In each branch the welcome page is drawn first, so the browser still has a page if
        ' open_file returns early on an invalid file.
        If current_project <> "" Then
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
            open_file(current_project)

        ElseIf current_fmdb <> "" Then

            ' The flag is cleared so open_file loads the data file instead of only redrawing its
            ' page. The project branch needs no reset because open_project_file_local always
            ' loads.
            modMain.file_already_opened_flag = False
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
            open_file(current_fmdb)

        ElseIf current_BMDB <> "" Then
            modMain.file_already_opened_flag = False
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
            open_file(current_BMDB)
        Else
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
        End If

100:
        ' Runs on every path, including the welcome-only one where open_file never rebuilds the
        ' menu.
        recent_files_menu()

        If modMain.HQ_flag = 0 Then
            'welcome page works in development mode only for the time being
            ToolStripButton5.Visible = False
            ToolStripSeparator3.Visible = False
        End If

        ' US_ShowSplash is cleared before the splash is shown, so it appears at most once per run.
        ' Any exception from the splash is swallowed so it cannot stop the home screen loading.
        If modMain.HQ_flag = 0 Then
            If US_ShowSplash = True Then
                Try
                    US_ShowSplash = False
                    Dim SplashForm As New frmSplash()
                    SplashForm.Location = Me.Location
                    SplashForm.Timer1.Enabled = True
                    SplashForm.ShowDialog()
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Setting ReturnValue to False cancels the browser's own right-click menu for the event this
    ''' handler is attached to.
    ''' </summary>
    Private Sub WebContextMenuShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False

    End Sub
    ''' <summary>
    ''' Extracts a zipped project in four steps: choose the zip, check it with
    ''' find_project_file_in_zip, choose a target folder, then call project_unzip. The user can then
    ''' open the extracted project. Each chosen folder is saved as the next starting folder.
    ''' </summary>
    Public Sub unzip_project()
        Dim FolderBrowser1 As System.Windows.Forms.FolderBrowserDialog
        Dim zip_file As Object = Nothing
        Dim extracted_project As Object = Nothing
        Dim odloc As New OpenFileDialog
        odloc.Filter = "Zip file (*.zip)|*.zip"
        odloc.Title = "Open Zip file"
        Dim open_project_q As Object
        Dim nPath As String
        If lastpath_zip_open = "" Then
            odloc.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            odloc.InitialDirectory = modMain.lastpath_zip_open
        End If

        odloc.ShowDialog()

        ' A cancelled open dialog leaves FileName empty, so nothing further happens.
        If odloc.FileName <> "" Then
            zip_file = odloc.FileName
            lastpath_zip_open = System.IO.Path.GetDirectoryName(zip_file)
            SaveSetting(Application.ProductName, "Settings", "lastpath_zip_open", lastpath_zip_open)

            Dim IsProject_file As Object = find_project_file_in_zip(zip_file)

            ' A zip without a project file ends the procedure before any folder is asked for.
            If IsProject_file = False Then
                Exit Sub
            End If

            FolderBrowser1 = New System.Windows.Forms.FolderBrowserDialog
            With FolderBrowser1
                .Description = "Extract project files to folder:"
                ' The dialog starts at the last extraction folder.
                .SelectedPath = lastpath_zip_folder

                ' Cancelling the folder dialog ends the procedure; nothing has been extracted at
                ' that point.
                If Windows.Forms.DialogResult.OK = .ShowDialog() Then
                    nPath = .SelectedPath
                    lastpath_zip_folder = nPath
                    SaveSetting(Application.ProductName, "Settings", "lastpath_zip_folder", lastpath_zip_folder)
                Else
                    Exit Sub
                End If
            End With

            ' project_unzip returns the extracted project's path, or Nothing, in which case no
            ' prompt follows.
            extracted_project = project_unzip(zip_file, nPath)

            If Not IsNothing(extracted_project) Then
                open_project_q = MsgBox("Open project file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Open extracted project")

                If open_project_q = MsgBoxResult.Yes Then
                    ' current_project is set before open_file. A path without a .efa or .bmd
                    ' extension is sent by open_file to open_project_file_local, which validates
                    ' and loads it.
                    current_project = extracted_project
                    lastpath_project = System.IO.Path.GetDirectoryName(extracted_project)
                    SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)

                    open_file(current_project)

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Zips the open project. project_zip is given only the target zip path, so what goes into the
    ''' archive comes from the shared project state.
    ''' </summary>
    Public Sub zip_project()
        If current_project = "" Then
            MsgBox("No project file is open.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cannot zip files")
        Else
            Dim save_project As Object = Nothing
            Dim odloc As New SaveFileDialog
            odloc.Filter = "Zip file (*.zip)|*.zip"
            odloc.Title = "Save Zip file"
            If lastpath_zip_open = "" Then
                odloc.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Else
                odloc.InitialDirectory = modMain.lastpath_zip_open
            End If

            ' Cancel ends here; the FileName check below also covers an OK with no name.
            If odloc.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If

            If odloc.FileName <> "" Then
                save_project = odloc.FileName


                ' The zip's folder becomes the starting folder for both the save and open zip
                ' dialogs, since they share lastpath_zip_open.
                lastpath_zip_open = System.IO.Path.GetDirectoryName(save_project)
                SaveSetting(Application.ProductName, "Settings", "lastpath_zip_open", modMain.lastpath_zip_open)
                project_zip(save_project)


            Else
                Exit Sub
            End If

        End If
    End Sub


    ''' <summary>
    ''' AddDirectory adds the folder's contents recursively, and Save writes the archive. Using
    ''' disposes the ZipFile afterwards.
    ''' </summary>
    Public Sub zipppy()

        Dim save_file As Object = "C:\Users\Jane Doe\Desktop\jdziptest.zip"

        Using zip As ZipFile = New ZipFile
            zip.AddDirectory("C:\Users\Jane Doe\Desktop\FEAST GIS Files\Ranscombe, England, UK")
            zip.Save(save_file)
        End Using
    End Sub
    ''' <summary>
    ''' Writes a full HTML page (header, body, Endrep footer) to a file under LAD_path, then shows
    ''' it. The two procedures below follow the same pattern with other bodies and file names.
    ''' </summary>
    Public Sub welcome_report()
        Cursor.Current = Cursors.WaitCursor
        Dim location As String = LAD_path & "\welcome.htm"
        ' The Using block closes and flushes the file before Navigate, so the browser never reads
        ' a half-written page.
        Using sw As StreamWriter = New StreamWriter(location)
            General_header(sw, "core")
            welcome_html(sw)
            Endrep(sw)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(location)
    End Sub

    Public Sub getting_started_report()
        Cursor.Current = Cursors.WaitCursor
        Dim location As String = LAD_path & "\getting_started.htm"
        Using sw As StreamWriter = New StreamWriter(location)
            General_header(sw, "core")
            getting_started_hub(sw)
            Endrep(sw)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(location)
    End Sub
    Public Sub recent_files_report()
        Cursor.Current = Cursors.WaitCursor
        ' Each call overwrites rep.htm.
        Dim location As String = LAD_path & "\rep.htm"
        Using sw As StreamWriter = New StreamWriter(location)
            General_header(sw, "core")
            recent_files_html(sw)
            Endrep(sw)
        End Using
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(location)
    End Sub

    ''' <summary>
    ''' Shows the splash form as an About box with Timer1 disabled and Label3 hidden, unlike its
    ''' appearance at startup.
    ''' </summary>
    Private Sub AboutEFACalculatorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutEFACalculatorToolStripMenuItem.Click
        Try
            Dim SplashForm As New frmSplash()
            SplashForm.Location = Me.Location
            SplashForm.Timer1.Enabled = False
            SplashForm.Label3.Visible = False
            ' The width is the screen width less 560, raised to 720 when below 700. For example, a
            ' 1920-pixel screen gives 1360, while 1024 gives 464 and so 720.
            Dim width_splash As Object = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 560
            If width_splash < 700 Then
                width_splash = 720
            End If
            SplashForm.Width = width_splash
            Dim pos_h As Object = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - width_splash) / 2

            ' The height is the screen height less 300, kept between 440 and 468. For example,
            ' 1080 gives 780, capped to 468; 600 gives 300, raised to 440.
            Dim height_splash As Object = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 300
            If height_splash < 400 Then
                height_splash = 440
            End If
            If height_splash > 468 Then
                height_splash = 468
            End If
            Dim pos_v As Object = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - height_splash) / 2
            SplashForm.Height = height_splash
            SplashForm.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' End stops the process at once without raising FormClosing, so the window position is not
    ''' saved on this path.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        SettingsAndOptionsToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Asks for a project file name and returns it, or "" when cancelled. With tp = 1 an existing
    ''' file at that name is deleted so the caller can create a new one. Any other tp copies the
    ''' open project to the new name.
    ''' </summary>
    Private Function project_dialog(ByVal tp As Object) As Object
        Dim ret_func As Object = ""
        Dim save_project As Object = Nothing
        Dim odloc As New SaveFileDialog

        odloc.Filter = "FEAST Project file (*.feast)|*.feast"
        If tp = 1 Then
            odloc.Title = "Save FEAST Project file"
        Else
            odloc.Title = "Save FEAST Project file as..."
        End If
        If lastpath_project = "" Then
            odloc.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            odloc.InitialDirectory = lastpath_project
        End If
        odloc.ShowDialog()

        If False Then
        ElseIf odloc.FileName <> "" Then

            save_project = odloc.FileName
            If tp = 1 Then
                If System.IO.File.Exists(save_project) Then
                    System.IO.File.Delete(save_project)
                End If
            Else
                ' When the chosen name equals the open project's path, no copy is made and the
                ' name is still returned.
                If save_project <> modMain.current_project Then
                    If System.IO.File.Exists(save_project) Then
                        System.IO.File.Delete(save_project)
                    End If
                    ' File.Copy is called without overwrite, so the delete just above is what
                    ' allows replacing an existing file.
                    System.IO.File.Copy(modMain.current_project, save_project)
                End If
            End If

            ' The chosen folder is remembered only when a name was given.
            lastpath_project = System.IO.Path.GetDirectoryName(save_project)
            SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)
            ret_func = save_project


        Else
            GoTo outahere
        End If
outahere:
        Return ret_func
    End Function

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        NewFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        OpenFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Opens the land manager the same way as show_other_screen with the home screen hidden,
    ''' written inline.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If modMain.HQ_flag = 1 Then
            Dim frmLand_manager As New frmLandManager()
            frmLand_manager.Location = Me.Location
            Me.Hide()
            frmLand_manager.ShowDialog()
            AfterOtherScreens()
        Else
            Try
                Dim frmLand_manager As New frmLandManager()
                frmLand_manager.Location = Me.Location
                Me.Hide()
                frmLand_manager.ShowDialog()
                AfterOtherScreens()

            Catch ex As Exception
                AfterOtherScreens()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Writes 6 to the LastSettingsTab setting before opening the settings screen through the
    ''' settings button's handler.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        SaveSetting(Application.ProductName, "Settings", "LastSettingsTab", CStr(6))
        SettingsAndOptionsToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SettingsAndOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsAndOptionsToolStripMenuItem.Click
        ' Cleared before the settings screen opens, so only a request made during this visit makes
        ' AfterSettings start the update.
        InstallerDownloadTrigger = False
        If modMain.HQ_flag = 1 Then
            Dim frmSettings As New frmSettings()
            frmSettings.Location = Me.Location
            frmSettings.ShowDialog()
            AfterSettings()
        Else
            Try
                Dim frmSettings As New frmSettings()
                frmSettings.Location = Me.Location
                frmSettings.ShowDialog()
                AfterSettings()
            Catch ex As Exception
                AfterSettings()
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Redraws the home page after settings. Both a project and a data file give the project page,
    ''' and a data file alone gives its own page. Otherwise the welcome page is shown, including
    ''' when only a monitoring file is open.
    ''' </summary>
    Private Sub AfterSettings()
        Me.TopMost = False
        If current_fmdb <> "" Then
            If current_project <> "" Then
                project_file_report(WebBrowser1, True, True, True)
            Else
                efafile_report(WebBrowser1, True, True, True)
            End If

        Else
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
        End If

        If InstallerDownloadTrigger = True Then
            software_update()
        End If
    End Sub
    Private Sub software_update()
        ' Only Yes starts the download.
        Dim m_q As Object = MsgBox("The software will now download the update, close the FEAST software, and then run the installer. Do you want to proceed?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Install update")
        ' Cancel and No both end without downloading.
        If m_q = MsgBoxResult.Cancel Or m_q = MsgBoxResult.No Then

        Else
            installer_download()
        End If
    End Sub
    ''' <summary>
    ''' Shows the home screen again and reloads the open file from the shared state. Precedence is
    ''' project, then data file, then monitoring file.
    ''' </summary>
    Private Sub AfterOtherScreens()
        Me.Show()
        If current_fmdb <> "" Or current_project <> "" Or current_BMDB <> "" Then
            ' Cleared so open_file loads the file from disk again rather than only redrawing its
            ' page.
            file_already_opened_flag = False
            If current_project <> "" Then
                open_project_file_local(current_project)
            ElseIf current_fmdb <> "" Then
                open_file(current_fmdb)
            ElseIf current_BMDB <> "" Then
                open_file(current_BMDB)
            End If
        Else
            welcome_report_new(WebBrowser1, modMain.current_welcome_page)
        End If
        recent_files_menu()

    End Sub

    ''' <summary>
    ''' Forwards to the coordinate transformation test.
    ''' </summary>
    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        TransformCoordinatesToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        ExportEFADatatoExcelToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens a project (.feast), feature data (.efa) or biodiversity monitoring (.bmd) file on the
    ''' home screen and shows its page. A feature data or monitoring file is loaded only while
    ''' file_already_opened_flag is False; once loaded the flag is set, and a further call only shows
    ''' its page again. A project is always loaded through open_project_file_local.
    ''' </summary>
    Public Sub open_file(ByVal sfile As Object)
        If sfile = "" Then Exit Sub
        ' The extension is lower-cased, so ".EFA" and ".efa" both match.
        Dim ext As Object = LCase(System.IO.Path.GetExtension(sfile))
        If ext = ".efa" Then
            If file_already_opened_flag = False Then
                ' An invalid data file ends the procedure before anything is loaded, and the page,
                ' status bar and menus stay as they were.
                If is_EFA_file_valid(sfile, False) = False Then Exit Sub
                load_EFA_file_central(sfile)
                ' Only a data file opened without a project is added to the recent files here.
                If current_project = "" Then add_to_recent_files(sfile)
                file_already_opened_flag = True
            End If
            ' The page is drawn whether the file was just loaded or was already loaded.
            efafile_report(WebBrowser1, True, True, True)
        ElseIf ext = ".bmd" Then
            If file_already_opened_flag = False Then
                ' The monitoring path is stored before update_bmd_dbstructure runs on the file.
                current_BMDB = sfile
                lastpath_bmd = System.IO.Path.GetDirectoryName(sfile)
                SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
                update_bmd_dbstructure(sfile)
                If current_project = "" Then add_to_recent_files(sfile)
                file_already_opened_flag = True
            End If
            bmdfile_report(WebBrowser1, True)
        Else
            ' Any other extension, including none, is treated as a project.
            ' open_project_file_local updates the status bar and menus itself, hence the early
            ' exit.
            open_project_file_local(sfile)
            Exit Sub
        End If
        ToolStripStatusLabel1.Text = sfile
        file_menus()
        recent_files_menu()
    End Sub

    ''' <summary>
    ''' Opens a project on the home screen: open_project_file finds its current feature data and
    ''' biodiversity monitoring files, which are then loaded, and the project page is shown.
    ''' </summary>
    Public Sub open_project_file_local(ByVal sfile As Object)
        ' An invalid project leaves current_project and the page unchanged.
        If is_project_file_valid(sfile, False) = False Then Exit Sub
        current_project = sfile
        open_project_file(current_project)
        ' Each file the project names is loaded only when open_project_file set its path.
        If current_fmdb <> "" Then load_EFA_file_central(current_fmdb)
        If current_BMDB <> "" Then load_BMD_file_central()
        ' Setting the flag makes a later open_file on a data file only redraw instead of reloading
        ' it.
        file_already_opened_flag = True
        project_file_report(WebBrowser1, True, True, True)
        ToolStripStatusLabel1.Text = current_project
        file_menus()
        recent_files_menu()
    End Sub

    ''' <summary>
    ''' Enables the menu items and buttons that need an open file, the ones the close link ("ccc")
    ''' disables again: the project items only with a project open, the Save File As items only
    ''' with that kind of file open.
    ''' </summary>
    Private Sub file_menus()
        PrintToolStripMenuItem.Enabled = True
        PageSetupToolStripMenuItem.Enabled = True
        PrintPreviewToolStripMenuItem.Enabled = True
        OpenFileLocationToolStripMenuItem.Enabled = True
        ' Each Enabled value is the comparison result itself, so the items turn off again when no
        ' file of that kind is open.
        EFASaveFileAsToolStripMenuItem.Enabled = (current_fmdb <> "")
        BMDSaveFileAsToolStripMenuItem.Enabled = (current_BMDB <> "")
        ToolStripButton12.Enabled = (current_project <> "")
        ToolStripButton14.Enabled = (current_project <> "")
        ZipUpProjectFilesToolStripMenuItem.Enabled = (current_project <> "")
        SaveFEASTProjectAsToolStripMenuItem.Enabled = (current_project <> "")
    End Sub

    ''' <summary>
    ''' Shows up to ten recent files of every type (projects, data and monitoring files). With no
    ''' recent files a single "None" entry is shown.
    ''' </summary>
    Private Sub recent_files_menu()
        ' recent_files is read from index 1 to 10 while the menu array is 0-based, hence i - 1.
        ' Empty entries are hidden.
        Dim items() As ToolStripMenuItem = {File1ToolStripMenuItem, File2ToolStripMenuItem, File3ToolStripMenuItem, File4ToolStripMenuItem, File5ToolStripMenuItem, _
                                            File6ToolStripMenuItem, File7ToolStripMenuItem, File8ToolStripMenuItem, File9ToolStripMenuItem, File10ToolStripMenuItem}
        Dim i As Integer
        For i = 1 To 10
            items(i - 1).Text = recent_files(i)
            items(i - 1).Visible = (recent_files(i) <> "")
        Next
        ' With an empty first entry, for example a fresh list, only File1 is shown and its text is
        ' "None".
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If
    End Sub

    ''' <summary>
    ''' Reopens a recent file. The folder of its type is remembered, as the file dialogs do; a data or
    ''' monitoring file goes through open_file_in_project_decision first, as a file opened from the
    ''' File menu does.
    ''' </summary>
    Private Sub open_recent_file(ByVal sfile As Object)
        If sfile = "" Then Exit Sub
        Dim ext As Object = LCase(System.IO.Path.GetExtension(sfile))
        ' Cleared so open_file, called at the end, really loads the file.
        file_already_opened_flag = False
        If ext = ".efa" Then
            lastpath_efa = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)
            ' Only data files are validated here; monitoring files are not, and projects are
            ' validated later by open_project_file_local.
            If is_EFA_file_valid(sfile, False) = False Then Exit Sub
            ' Type codes follow open_data_file: 1 is feature data and 2 is monitoring data.
            open_file_in_project_decision(sfile, 1)
        ElseIf ext = ".bmd" Then
            lastpath_bmd = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
            open_file_in_project_decision(sfile, 2)
        Else
            ' For a project only the folder is remembered; open_file then loads it.
            lastpath_project = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)
        End If
        open_file(sfile)
    End Sub

    Private Sub File1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click
        ' "None" marks an empty recent files list.
        If File1ToolStripMenuItem.Text = "None" Then Exit Sub
        open_recent_file(recent_files(1))
    End Sub

    ''' <summary>
    ''' Entries 2 to 10 are hidden when empty, so they need no "None" check, and open_recent_file
    ''' also returns on an empty name.
    ''' </summary>
    Private Sub File2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File2ToolStripMenuItem.Click
        open_recent_file(recent_files(2))
    End Sub

    Private Sub File3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File3ToolStripMenuItem.Click
        open_recent_file(recent_files(3))
    End Sub

    Private Sub File4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File4ToolStripMenuItem.Click
        open_recent_file(recent_files(4))
    End Sub

    Private Sub File5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File5ToolStripMenuItem.Click
        open_recent_file(recent_files(5))
    End Sub

    Private Sub File6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File6ToolStripMenuItem.Click
        open_recent_file(recent_files(6))
    End Sub

    Private Sub File7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File7ToolStripMenuItem.Click
        open_recent_file(recent_files(7))
    End Sub

    Private Sub File8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File8ToolStripMenuItem.Click
        open_recent_file(recent_files(8))
    End Sub

    Private Sub File9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File9ToolStripMenuItem.Click
        open_recent_file(recent_files(9))
    End Sub

    Private Sub File10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File10ToolStripMenuItem.Click
        open_recent_file(recent_files(10))
    End Sub

#Region "File menu"

    Private Sub NewFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFEASTProjectToolStripMenuItem.Click
        ' create_new_FEAST_project makes the project with its data and monitoring files; a cancelled
        ' or empty file name leaves current_project as it was, and nothing more is done.
        Dim hold As Object = current_project
        ' Comparing with the held value detects whether a new project was really made.
        create_new_FEAST_project(SaveFileDialog1)
        If current_project = hold Then Exit Sub
        open_file(current_project)
    End Sub

    Private Sub OpenFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFEASTProjectToolStripMenuItem.Click
        ' open_FEAST_project changes current_project only when a project was chosen, so an
        ' unchanged value ends here.
        Dim hold As Object = current_project
        open_FEAST_project(OpenFileDialog1)
        If current_project = hold Then Exit Sub
        open_file(current_project)
    End Sub

    Private Sub SaveFEASTProjectAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFEASTProjectAsToolStripMenuItem.Click
        ' project_dialog copies the open project to the new name; the copy is then opened.
        Dim sfile As Object = project_dialog(2)
        ' "" means the dialog was cancelled.
        If sfile = "" Then Exit Sub
        current_project = sfile
        open_file(current_project)
    End Sub

    Private Sub ZipUpProjectFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZipUpProjectFilesToolStripMenuItem.Click
        zip_project()
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        ZipUpProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ExtractZippedProjectFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtractZippedProjectFilesToolStripMenuItem.Click
        unzip_project()
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        ExtractZippedProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub NewFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFileToolStripMenuItem.Click
        'new feature data file
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 1, False, True)
        If sfile = "" Then Exit Sub
        ' CreateNewMDB adds the default indicators to current_fmdb, so it names the new file while
        ' the file is made and its settings reset to the defaults and stored.
        Dim hold As Object = current_fmdb
        current_fmdb = sfile
        ' CreateNewMDB is given the new file's path and dbVersion40.
        CreateNewMDB(sfile, dbVersion40, 2)
        harmonise_decimal_sym()
        ' These defaults are set in the shared state before store_file_settings writes them into
        ' the new file.
        current_MSID = US_default_MSID
        arable_area = 0
        QuESSA_arable_area = 0
        farm_area = 0
        QuESSA_SE_Baseline = US_defaultQuESSASEBaseline
        store_file_settings(sfile)
        ' Restored so that until open_data_file runs, the shared state still describes the
        ' previously open data file.
        current_fmdb = hold
        open_data_file(sfile, 1)
    End Sub

    Private Sub OpenFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        'open a feature data file
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 1)
        If sfile = "" Then Exit Sub
        ' Invalid files are refused before open_file_in_project_decision can attach them to a
        ' project.
        If is_EFA_file_valid(sfile, False) = False Then Exit Sub
        open_data_file(sfile, 1)
    End Sub

    Private Sub EFASaveFileAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EFASaveFileAsToolStripMenuItem.Click
        ' save_User_file_dialog copies the open data file to the new name; the copy is then opened.
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 1, True, False)
        If sfile = "" Then Exit Sub
        open_data_file(sfile, 1)
    End Sub

    Private Sub NewFileToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFileToolStripMenuItem1.Click
        'new biodiversity monitoring data file
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 3, False, True)
        If sfile = "" Then Exit Sub
        ' The new monitoring file is created with dbVersion40 before it is opened.
        CreateNewMDB_BMDB(sfile, dbVersion40, 4)
        open_data_file(sfile, 2)
    End Sub

    Private Sub OpenFileToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem1.Click
        'open a biodiversity monitoring data file
        Dim sfile As Object = open_User_file_dialog(OpenFileDialog1, 2)
        If sfile = "" Then Exit Sub
        open_data_file(sfile, 2)
    End Sub

    Private Sub BMDSaveFileAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BMDSaveFileAsToolStripMenuItem.Click
        Dim sfile As Object = save_User_file_dialog(SaveFileDialog1, 3, True, False)
        If sfile = "" Then Exit Sub
        open_data_file(sfile, 2)
    End Sub

    ''' <summary>
    ''' Opens a feature data file (tp = 1) or biodiversity monitoring file (tp = 2) chosen or made from
    ''' the File menu. open_file_in_project_decision settles it with the open project first; a file
    ''' that joins the project is shown on the project page.
    ''' </summary>
    Private Sub open_data_file(ByVal sfile As Object, ByVal tp As Integer)
        ' The decision runs before the flag reset, so the reset is what makes the following
        ' open_file reload.
        open_file_in_project_decision(sfile, tp)
        file_already_opened_flag = False
        ' With a project open, the project is reloaded, which also loads the files it now names.
        ' With no project, the chosen file is opened directly.
        If current_project <> "" Then
            open_file(current_project)
        Else
            open_file(sfile)
        End If
    End Sub

    Private Sub OpenFileLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileLocationToolStripMenuItem.Click
        ' The folder of the open project, else of the open data file, else of the monitoring file,
        ' is opened through the shell.
        Dim fldr As Object
        ' file_menus enables this item, so a file of some kind is open when it runs.
        If current_project <> "" Then
            fldr = System.IO.Path.GetDirectoryName(current_project)
        ElseIf current_fmdb <> "" Then
            fldr = System.IO.Path.GetDirectoryName(current_fmdb)
        Else
            fldr = System.IO.Path.GetDirectoryName(current_BMDB)
        End If
        Open_File_Generic(fldr)
    End Sub

    ' The page on the home screen (the open file's page or the welcome page) is printed.
    Private Sub PageSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
        ' The dialogs act on the HTML page currently shown in WebBrowser1.
        WebBrowser1.ShowPageSetupDialog()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        WebBrowser1.ShowPrintDialog()
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

#End Region

#Region "Other screens"

    ''' <summary>
    ''' Opens another screen the way the land and feature manager button does: the home screen is
    ''' hidden while a full screen is open (hide_home), and AfterOtherScreens shows it again with the
    ''' open file reloaded. In HQ mode errors reach the error handlers; otherwise they are swallowed
    ''' and the home screen is still restored.
    ''' </summary>
    Private Sub show_other_screen(ByVal new_screen As Func(Of Form), ByVal hide_home As Boolean)
        ' The form factory is called inside the Try when not in HQ mode, so a failure while
        ' constructing the form is caught as well. The child form opens at the home screen's
        ' position.
        If modMain.HQ_flag = 1 Then
            Dim other_form As Form = new_screen()
            other_form.Location = Me.Location
            ' Screens opened with hide_home False leave the home screen visible behind the modal
            ' dialog.
            If hide_home = True Then Me.Hide()
            other_form.ShowDialog()
            AfterOtherScreens()
        Else
            Try
                Dim other_form As Form = new_screen()
                other_form.Location = Me.Location
                If hide_home = True Then Me.Hide()
                other_form.ShowDialog()
                AfterOtherScreens()
            Catch ex As Exception
                ' The home screen is shown again even when the child screen failed, so it cannot
                ' stay hidden.
                AfterOtherScreens()
            End Try
        End If
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        'Project explorer
        show_other_screen(Function() New frmProjectExp, True)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        'Biodiversity monitoring data manager
        show_other_screen(Function() New frmBioMonData, True)
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        'Biodiversity Monitoring Mapping
        show_other_screen(Function() New frmGISBioMon, True)
    End Sub

    ''' <summary>
    ''' The button ToolStripButton20 ("Open GBIF map search tool") calls this: it opens the map viewer
    ''' for adding monitoring records from the map, as the same button of the biodiversity monitoring
    ''' data manager does.
    ''' </summary>
    Private Sub ExportEFADatatoExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both shared values are set before show_other_screen constructs the viewer form.
        MapViewer_Mode = MapViewerMode.BioMonEditor
        MapViewer_Source = MapViewerDataLocationOf.Biomonitoring
        show_other_screen(Function() New frmGISGen, True)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        'Indicator Explorer
        show_other_screen(Function() New frmIndExp, False)
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        'Data import and synchronisation tool
        show_other_screen(Function() New frmDataSync, True)
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' Map Viewer: the viewer of the user maps, as the home page's map links open it
        MapViewer_Mode = 5
        ' Numeric values are used here, where the handler above uses the named MapViewerMode and
        ' MapViewerDataLocationOf members.
        MapViewer_Source = 1
        show_other_screen(Function() New frmGISGen, True)
    End Sub

    Private Sub MapViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapViewerToolStripMenuItem.Click
        ToolStripButton18_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        ' Spatial Metrics Calculator: the map editor opened with its metrics panel showing (the
        ' setting holds the panel's collapsed state).
        SaveSetting(Application.ProductName, "Settings", "GISMetricsPanelShow", CStr(False))
        ' The setting is written before the editor form is constructed.
        show_other_screen(Function() New frmGIS, True)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        'Map Editor
        show_other_screen(Function() New frmGIS, True)
    End Sub

    Private Sub MapWinGISToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapWinGISToolStripMenuItem.Click
        ToolStripButton6_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' Maps manager: its own buttons open the chosen map in the map editor or the map viewer.
        show_other_screen(Function() New frmMapsDialog, False)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        'Report builder
        show_other_screen(Function() New frmReportBuilder, True)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        ' FEAST Admin Control Panel; the button shows in development (HQ) mode only.
        show_other_screen(Function() New frmAdminCentral, True)
        'the lookups again, as the admin screens may have changed the central tables they are read from
        load_central_lookups()
    End Sub

    Private Sub TransformCoordinatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransformCoordinatesToolStripMenuItem.Click
        ' Development test; ToolStripButton17 ("Farm and field activity record", which has no
        ' screen in this version) calls it too. A point is asked for, one entry a box, and shown
        ' as the coordinate web service transforms it; an empty or cancelled entry ends it
        ' without a lookup.
        Dim prompts() As String = {"Easting / X:", "Northing / Y:", "UTM zone:", "Source coordinate system (EPSG code, e.g. 3035):", "Target coordinate system (EPSG code, e.g. 4326):"}
        ' Five answers are collected in prompt order: easting, northing, UTM zone, source code and
        ' target code. They are passed to get_transformed_coordinates in that same order.
        Dim entries(4) As String
        For i = 0 To 4
            ' The input form's type and its results are shared module values: the type is set
            ' before each box is shown, and myinputbox_Cancel and myinputbox_Text are read after
            ' it closes.
            myinputbox_Type = 4
            Dim myinputbox_form As New frmMyInputBox
            myinputbox_form.Text = "Transform coordinates"
            myinputbox_form.Label1.Text = prompts(i)
            myinputbox_form.ShowDialog()
            If myinputbox_Cancel = True Or myinputbox_Text = "" Then Exit Sub
            entries(i) = myinputbox_Text
        Next
        get_transformed_coordinates(entries(0), entries(1), entries(2), entries(3), entries(4))
        ' The routine leaves 0, 0 where the lookup found nothing.
        If transformed_coordinates.Latitude = 0 And transformed_coordinates.Longitude = 0 Then
            ' A point that really transforms to latitude 0, longitude 0 is also reported as "Not
            ' found".
            MsgBox("Not found", MsgBoxStyle.Information, "Transform coordinates")
        Else
            MsgBox("Latitude: " & transformed_coordinates.Latitude & vbNewLine & "Longitude: " & transformed_coordinates.Longitude, MsgBoxStyle.Information, "Transform coordinates")
        End If
    End Sub

    Private Sub GetIPAddressToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetIPAddressToolStripMenuItem.Click
        ' Development test: the addresses of this computer.
        Dim addresses As Object = ""
        ' GetHostAddresses can return both IPv4 and IPv6 addresses; each is put on its own line.
        For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
            addresses = addresses & ip.ToString & vbNewLine
        Next
        MsgBox(addresses, MsgBoxStyle.Information, "IP address")
    End Sub

    Private Sub ShowMeHelpCentreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMeHelpCentreToolStripMenuItem.Click
        ' opens the online help pages
        Open_File_Generic("http://support.example/help/support.htm")
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        ' The help button forwards to the Help menu item.
        ShowMeHelpCentreToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub EFACalculatorWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EFACalculatorWebsiteToolStripMenuItem.Click
        ' The website the home page's "few" link opens.
        Open_File_Generic("http://www.toolhome.example/")
    End Sub

#End Region

End Class
