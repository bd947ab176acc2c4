' Turns clicks on links in the application's own HTML pages into application commands, for all
' three embedded browsers. A URL whose first four characters are "http" navigates normally; any
' other URL is dispatched on its last three characters, and many branches also read a numeric or
' text id from the file-name part of the URL. Most branches cancel the browser navigation, set
' shared form-level state (current_group, current_feature, current_user_map, map viewer fields and
' so on), and then call an existing menu or toolbar click handler, open a modal form, or redraw
' the page in WebBrowser1. When HQ_flag is 1, the screen-opening branches run without a Try, so
' their exceptions reach the caller. Otherwise a Catch swallows the exception and still runs
' AfterOtherScreens.
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves WebBrowser1, WebBrowser2 and WebBrowser3, but every page redraw below
    ''' writes to WebBrowser1, whichever browser raised the event. The sender is passed on unchanged
    ''' to the click handlers it calls.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating, WebBrowser2.Navigating, WebBrowser3.Navigating

        Dim main_url As String = ""
        main_url = e.Url.ToString
        ' "https" also starts with "http", so both secure and plain web links fall into the first
        ' case and are not cancelled.
        Select Case main_url.Substring(0, 4)

            Case "http"
            'do nothing - let it navigate

            Case Else
                Select Case main_url.Substring(main_url.Length - 3)

                    Case "wel"
                        'this is a link to a welcome screen
                        Dim screen_no As String = Path.GetFileNameWithoutExtension(main_url)
                        ' Implicit String to Integer conversion: "3" becomes 3, while a
                        ' non-numeric file name throws InvalidCastException before Cancel is set.
                        Dim screen As Integer = screen_no
                        e.Cancel = True
                        ' The page number is remembered so that the "ccc" branch can redraw this
                        ' same welcome page after closing the file.
                        current_welcome_page = screen
                        welcome_report_new(Me.WebBrowser1, screen)

                    ' "sw1" and "sw2" differ only in the display mode value, 1 or 2. With a data
                    ' file open, its report is redrawn in that mode; with none open, welcome page
                    ' 1 is shown instead.
                    Case "sw1"
                        e.Cancel = True
                        US_CurrentFileDisplayMode = 1
                        If current_fmdb <> "" Then
                            efafile_report(WebBrowser1, True, True, True)
                        Else
                            welcome_report_new(Me.WebBrowser1, 1)
                        End If

                    Case "sw2"
                        e.Cancel = True
                        US_CurrentFileDisplayMode = 2
                        If current_fmdb <> "" Then
                            efafile_report(WebBrowser1, True, True, True)
                        Else
                            welcome_report_new(Me.WebBrowser1, 1)
                        End If


                    ' Reuses the help menu handler, so the link behaves exactly like the menu
                    ' item.
                    Case "sme"
                        e.Cancel = True
                        ShowMeHelpCentreToolStripMenuItem_Click(sender, New System.EventArgs)

                    ' Opens the input box prefilled with arable_area at the main form's top-left
                    ' corner. After the dialog closes, the settings for current_fmdb are stored
                    ' and AfterOtherScreens runs.
                    Case "fms"

                        e.Cancel = True
                        ' The HQ_flag = 1 path repeats the Try body without error handling, so
                        ' exceptions surface there, while other users get only the
                        ' AfterOtherScreens call from the Catch.
                        If HQ_flag = 1 Then
                            ' myinputbox_Type is set before the form is created and shown.
                            myinputbox_Type = 1
                            Dim myinputbox_form As New frmMyInputBox
                            myinputbox_form.TextBox1.Text = arable_area
                            Dim location As Point
                            location.X = Me.Location.X
                            location.Y = Me.Location.Y
                            myinputbox_form.Location = location
                            myinputbox_form.ShowDialog()
                            store_file_settings(current_fmdb)
                            AfterOtherScreens()
                        Else
                            Try
                                myinputbox_Type = 1
                                Dim myinputbox_form As New frmMyInputBox
                                myinputbox_form.TextBox1.Text = arable_area
                                Dim location As Point
                                location.X = Me.Location.X
                                location.Y = Me.Location.Y
                                myinputbox_form.Location = location
                                myinputbox_form.ShowDialog()
                                store_file_settings(current_fmdb)
                                AfterOtherScreens()
                            Catch ex As Exception
                                AfterOtherScreens()
                            End Try
                        End If

                    ' Opens the land manager for one feature. Clearing current_group leaves only
                    ' the feature selected. A link "12.fea" sets current_feature to "L12".
                    Case "fea"
                        If HQ_flag = 1 Then
                            current_group = Nothing
                            Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                            Dim feature_id As Integer = id_text
                            current_feature = "L" & feature_id
                            Dim lma As New frmLandManager
                            Dim location As Point
                            location.X = Me.Location.X
                            location.Y = Me.Location.Y
                            lma.Location = location
                            ' The main form is hidden while the modal land manager is open.
                            ' AfterOtherScreens is called once the dialog returns.
                            Me.Hide()
                            lma.ShowDialog()
                            ' Cancel is set only once the screen has closed. In the Try branch, an
                            ' exception from an earlier step sets it in the Catch.
                            e.Cancel = True
                            AfterOtherScreens()
                        Else
                            Try
                                current_group = Nothing
                                Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                                Dim feature_id As Integer = id_text
                                current_feature = "L" & feature_id
                                Dim lma As New frmLandManager
                                Dim location As Point
                                location.X = Me.Location.X
                                location.Y = Me.Location.Y
                                lma.Location = location
                                Me.Hide()
                                lma.ShowDialog()
                                e.Cancel = True
                                AfterOtherScreens()
                            Catch ex As Exception
                                e.Cancel = True
                                AfterOtherScreens()
                            End Try
                        End If

                    ' Runs for every user, with no HQ_flag check and no Try. The id is converted
                    ' before Cancel is set, so a non-numeric id throws first.
                    Case "def"
                        current_group = Nothing
                        Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                        Dim definition_id As Integer = id_text
                        e.Cancel = True
                        ' The path is fixed and does not depend on the id. definition_html is
                        ' called with the id before the shell opens that path.
                        Dim doc_path As String = LAD_path & "\definition.htm"
                        definition_html(definition_id)
                        Dim wbPop As Process
                        wbPop = New Process
                        Dim wbPopstartinfo As ProcessStartInfo
                        wbPopstartinfo = New ProcessStartInfo(doc_path)
                        ' UseShellExecute lets the operating system open the .htm file with its
                        ' associated program, outside the embedded browsers.
                        wbPopstartinfo.UseShellExecute = True
                        wbPopstartinfo.WindowStyle = ProcessWindowStyle.Normal
                        wbPop.StartInfo = wbPopstartinfo
                        wbPop.Start()

                    ' Mirrors "fea" but for a group. current_feature is cleared, a link "7.grp"
                    ' sets current_group to "G7", and the landscape handler used by "lll" is
                    ' opened.
                    Case "grp"
                        'this is a link to a group
                        If HQ_flag = 1 Then
                            current_feature = Nothing
                            Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                            Dim group_id As Integer = id_text
                            current_group = "G" & group_id
                            ToolStripButton4_Click(sender, New System.EventArgs)
                            e.Cancel = True
                            AfterOtherScreens()
                        Else
                            Try
                                current_feature = Nothing
                                Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                                Dim group_id As Integer = id_text
                                current_group = "G" & group_id
                                ToolStripButton4_Click(sender, New System.EventArgs)
                                e.Cancel = True
                                AfterOtherScreens()
                            Catch ex As Exception
                                e.Cancel = True
                                AfterOtherScreens()
                            End Try
                        End If


                    ' Opens an entry of recent_files chosen by the link: "2.fff" opens
                    ' recent_files(2). An index outside the array throws before Cancel is set.
                    Case "fff"
                        'this is a link to a recent file (starts ff)

                        file_already_opened_flag = False
                        Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                        Dim file_index As Integer = id_text
                        open_recent_file(recent_files(file_index))
                        e.Cancel = True

                    ' Closes the current data file and project in the UI only. File and project
                    ' names are blanked, layer and shape go to -1, the status text is reset, and
                    ' file-dependent menu items and buttons are disabled. The welcome page last
                    ' recorded by "wel" is then redrawn.
                    Case "ccc"
                        'this is to clear the top line (ccc)
                        current_fmdb = ""
                        current_project = ""
                        current_BMDB = ""
                        current_layer = -1
                        current_shape = -1
                        ToolStripStatusLabel1.Text = "No file open"
                        PrintToolStripMenuItem.Enabled = False
                        PageSetupToolStripMenuItem.Enabled = False
                        PrintPreviewToolStripMenuItem.Enabled = False
                        EFASaveFileAsToolStripMenuItem.Enabled = False
                        BMDSaveFileAsToolStripMenuItem.Enabled = False
                        OpenFileLocationToolStripMenuItem.Enabled = False
                        ' Disabling ToolStripButton14 matters beyond looks: the "syn" branch
                        ' treats its Enabled state as the test for an open project.
                        ToolStripButton12.Enabled = False
                        ToolStripButton14.Enabled = False
                        ZipUpProjectFilesToolStripMenuItem.Enabled = False
                        SaveFEASTProjectAsToolStripMenuItem.Enabled = False
                        welcome_report_new(WebBrowser1, current_welcome_page)
                        e.Cancel = True

                    ' The id picks the project file entry to update, and the project file report
                    ' is then redrawn in WebBrowser1 so the change shows at once.
                    Case "fnd"
                        'this is to set the file name in the project files options (fnd)
                        e.Cancel = True
                        Dim id_text As String = Path.GetFileNameWithoutExtension(main_url)
                        Dim file_id As Integer = id_text
                        update_project_files(file_id)
                        project_file_report(WebBrowser1, True, True, True)

                    Case "del"
                        'this is to delete a file from the project (del)
                        e.Cancel = True
                        ' No id is read from the URL for this command.
                        delete_data_file_in_project_file()

                    Case "sup"
                        'this is to see if there are any updates for the software
                        e.Cancel = True
                        software_update()

                    Case "uuu"
                        'this is to update one's user settings
                        e.Cancel = True
                        ' The settings dialog is opened right after this value is written to the
                        ' VB application settings store under the product name, so the dialog can
                        ' read the stored tab number. "uuu" stores 6, "ins" stores 1, and "sss"
                        ' writes nothing, leaving whatever value was stored last.
                        SaveSetting(Application.ProductName, "Settings", "LastSettingsTab", 6)
                        SettingsAndOptionsToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "ins"
                        'this is to inspect one's external files
                        e.Cancel = True
                        SaveSetting(Application.ProductName, "Settings", "LastSettingsTab", 1)
                        SettingsAndOptionsToolStripMenuItem_Click(sender, New System.EventArgs)

                    ' Only cancels navigation, so the link stays on the current page and nothing
                    ' else happens.
                    Case "ooo"
                        e.Cancel = True

                    Case "ofp"
                        'This one opens a feast project
                        e.Cancel = True
                        ' The project and data file commands from here down to "obd" cancel
                        ' navigation and then call the matching menu handler, so they behave
                        ' exactly like the menus.
                        OpenFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "nfp"
                        'This one creates a new feast project
                        e.Cancel = True
                        NewFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "nfd"
                        'This one creates a new data file
                        e.Cancel = True
                        NewFileToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "ofd"
                        'This one opens an existing data file
                        e.Cancel = True
                        OpenFileToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "nbd"
                        'This one is for a new database
                        e.Cancel = True
                        NewFileToolStripMenuItem1_Click(sender, New System.EventArgs)

                    Case "obd"
                        'This one is for an old database
                        e.Cancel = True
                        OpenFileToolStripMenuItem1_Click(sender, New System.EventArgs)

                    Case "zip"
                        'This one is to zip up the project files
                        e.Cancel = True
                        ' An empty current_project means no project is open; a message box is
                        ' shown instead of calling the zip handler.
                        If current_project <> "" Then
                            ZipUpProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)
                        Else
                            MsgBox("A project must be open to zip it.", MsgBoxStyle.Information, "Cannot zip project")
                        End If

                    Case "uzp"
                        'This one is to unzip the project files
                        e.Cancel = True
                        ExtractZippedProjectFilesToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "pex"
                        'this one opens the EFA policy explorer
                        e.Cancel = True
                        ToolStripButton19_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                    Case "lll"
                        'this one opens the main landscape map if there is one - navigating is done there
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ' Same landscape handler that the "grp" branch uses after setting a group.
                        ToolStripButton4_Click(sender, New System.EventArgs)
                        Cursor.Current = Cursors.Default

                    Case "gis"
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        'this one opens the GIS module
                        ToolStripButton6_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "mmn"
                        'this one opens the member state manager if there is one - navigating is done there
                        e.Cancel = True
                        ToolStripButton8_Click(sender, New System.EventArgs)

                    Case "spm"
                        'this one opens the payment scheme manager
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ToolStripButton11_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "mvw"
                        'this one opens the MS viewer
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ToolStripButton18_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    ' A project counts as open here only if ToolStripButton14 is enabled; the
                    ' "ccc" branch disables it when the file is closed.
                    Case "syn"
                        'this one synchronises the project files
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        If ToolStripButton14.Enabled = True Then
                            ToolStripButton14_Click(sender, New System.EventArgs)
                        Else
                            MsgBox("Please open a FEAST project to access this tool", MsgBoxStyle.Information, "Open FEAST project")
                        End If

                        Cursor.Current = Cursors.Default

                    ' Opens the map viewer in mode 2 on one layer of current_user_map, the map
                    ' last chosen through a "map" link. The layer id stays a string and is not
                    ' converted to a number.
                    Case "lmv"
                        'this one opens the landcover map viewer
                        e.Cancel = True
                        If HQ_flag = 1 Then
                            Dim layer_id As String = Path.GetFileNameWithoutExtension(main_url)
                            ' The third argument, 1, is passed as shown to
                            ' get_layer_details_from_db. The returned name goes into layertoview.
                            Dim layer_name As String = get_layer_details_from_db(current_user_map, layer_id, 1)
                            layertoview = layer_name
                            layertoviewID = layer_id
                            MapViewer_Mode = 2
                            MapViewer_Source = 1
                            Dim gisgen_form As New frmGISGen
                            Dim location As Point
                            location.X = Me.Location.X
                            location.Y = Me.Location.Y
                            gisgen_form.Location = location
                            Me.Hide()
                            gisgen_form.ShowDialog()
                            AfterOtherScreens()
                            ' layertoview is cleared only after the viewer closes normally. When
                            ' an exception skips this line, the Catch branch leaves it set.
                            layertoview = ""
                        Else
                            Try
                                Dim layer_id As String = Path.GetFileNameWithoutExtension(main_url)
                                Dim layer_name As String = get_layer_details_from_db(current_user_map, layer_id, 1)
                                layertoview = layer_name
                                layertoviewID = layer_id
                                MapViewer_Mode = 2
                                MapViewer_Source = 1
                                Dim gisgen_form As New frmGISGen
                                Dim location As Point
                                location.X = Me.Location.X
                                location.Y = Me.Location.Y
                                gisgen_form.Location = location
                                Me.Hide()
                                gisgen_form.ShowDialog()
                                AfterOtherScreens()
                                layertoview = ""
                            Catch ex As Exception
                                AfterOtherScreens()
                            End Try

                        End If

                    ' Opens the map viewer in mode 5 for the user map named by the link, and
                    ' stores that id in current_user_map. Later "lmv" links then look up layers in
                    ' this map.
                    Case "map"

                        'this one opens the user map
                        e.Cancel = True
                        If HQ_flag = 1 Then
                            Dim map_id As String = Path.GetFileNameWithoutExtension(main_url)
                            MapViewer_Mode = 5
                            MapViewer_Source = 1
                            current_user_map = map_id
                            Dim gisgen_form As New frmGISGen
                            Dim location As Point
                            location.X = Me.Location.X
                            location.Y = Me.Location.Y
                            gisgen_form.Location = location
                            Me.Hide()
                            gisgen_form.ShowDialog()
                            AfterOtherScreens()

                        Else
                            Try
                                Dim map_id As String = Path.GetFileNameWithoutExtension(main_url)
                                MapViewer_Mode = 5
                                MapViewer_Source = 1
                                current_user_map = map_id
                                Dim gisgen_form As New frmGISGen
                                Dim location As Point
                                location.X = Me.Location.X
                                location.Y = Me.Location.Y
                                gisgen_form.Location = location
                                Me.Hide()
                                gisgen_form.ShowDialog()
                                AfterOtherScreens()
                            Catch ex As Exception
                                AfterOtherScreens()
                            End Try
                        End If

                    Case "bmt"
                        'this one opens the bio-physical module toolkit
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ' The toolkit, model builder, "gbs", and model runner links each delegate
                        ' to their toolbar button handler under a wait cursor, with no Try around
                        ' the call.
                        ToolStripButton16_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "bmm"
                        'this one opens the bio-physical model builder
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ToolStripButton15_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "gbs"
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ToolStripButton20_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "rrr"
                        'this one opens the model runner been
                        Cursor.Current = Cursors.WaitCursor
                        e.Cancel = True
                        ToolStripButton9_Click(sender, New System.EventArgs)
                        'useful and has its own screen so the navigate stuff is done there
                        Cursor.Current = Cursors.Default

                    Case "sss"
                        e.Cancel = True
                        SettingsAndOptionsToolStripMenuItem_Click(sender, New System.EventArgs)

                    Case "eee"
                        ' US_default_MSID is stored as local_MSID in the settings store before
                        ' ToolStripButton7_Click runs.
                        SaveSetting(Application.ProductName, "Settings", "local_MSID", CStr(US_default_MSID))
                        e.Cancel = True
                        ToolStripButton7_Click(sender, New System.EventArgs)

                    ' Lets the user pick a Member State from a list dialog and then reloads the
                    ' open file. Any exception in this sequence is swallowed with no further
                    ' action.
                    Case "msx"
                        'this one is to change generic Member State
                        e.Cancel = True
                        Try
                            Dim myinputbox_form As New frmListDialog
                            ' Label2 is set to "2" before the list is filled and the dialog is
                            ' shown.
                            myinputbox_form.Label2.Text = "2"
                            myinputbox_form.Label1.Text = "Please select the Member State that you want to apply to this file:"
                            myinputbox_form.Text = "Change Member State (currently: " & get_MS_name(current_MSID, 1) & ")"
                            ' The list is filled with current_MSID passed as the selected entry.
                            ' The window title also shows that entry's name.
                            MS_list_listbox(myinputbox_form.ListBox1, current_MSID)
                            myinputbox_form.ShowDialog()
                            ' The flag is reset before reloading, as in "fff". The project is
                            ' reloaded when one is open; otherwise current_fmdb is.
                            file_already_opened_flag = False
                            If current_project <> "" Then
                                open_file(current_project)
                            Else
                                open_file(current_fmdb)
                            End If
                        Catch ex As Exception

                        End Try


                    ' "qqq", "few" and "frm" each cancel in-page navigation and open a fixed web
                    ' address in the system's default browser through shell execute, not in the
                    ' embedded browsers.
                    Case "qqq"

                        e.Cancel = True
                        Dim proc As Process
                        proc = New Process
                        Dim procstartinfo As ProcessStartInfo
                        procstartinfo = New ProcessStartInfo("http://www.projectone.example/")
                        procstartinfo.UseShellExecute = True
                        procstartinfo.WindowStyle = ProcessWindowStyle.Normal
                        proc.StartInfo = procstartinfo
                        proc.Start()


                    Case "few"
                        e.Cancel = True
                        Dim proc As Process
                        proc = New Process
                        Dim procstartinfo As ProcessStartInfo
                        procstartinfo = New ProcessStartInfo("http://www.toolhome.example/")
                        procstartinfo.UseShellExecute = True
                        procstartinfo.WindowStyle = ProcessWindowStyle.Normal
                        proc.StartInfo = procstartinfo
                        proc.Start()


                    Case "frm"
                        e.Cancel = True
                        Dim proc As Process
                        proc = New Process
                        Dim procstartinfo As ProcessStartInfo
                        procstartinfo = New ProcessStartInfo("https://www.projecttwo.example/")
                        procstartinfo.UseShellExecute = True
                        procstartinfo.WindowStyle = ProcessWindowStyle.Normal
                        proc.StartInfo = procstartinfo
                        proc.Start()


                    ' An unrecognised code leaves e.Cancel False, so the browser goes on and
                    ' navigates to the URL itself.
                    Case Else
                End Select

        End Select

    End Sub
End Class
