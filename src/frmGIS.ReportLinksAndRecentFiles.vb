' Runs the form's HTML report panes, the recent-files menu and a few report and geometry helpers.
' Links in report pages act as commands. The navigation handlers cancel the browser's own
' navigation and turn the URL (an "http" prefix, a three-letter suffix or a numeric file name)
' into a call on the form's spatial-metric, habitat-complementation, layer and recalculation
' routines. Reports are written as HTML files under LAD_path and opened with Open_File_Generic.
' Each database lookup opens its own DAO database and closes it before returning. The recent-file
' handlers all go through open_recent_file, and IntersectShapes builds the intersections of a list
' of shapefiles recursively.
Imports MapWinGIS
Imports DAO
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Ionic.Zip
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "Spatial metric assessment"

    ''' <summary>
    ''' Writes a "Relevant features" heading and bulleted list for impact IID, with one item per
    ''' [I01 Feature-Impact] row whose feature type is not hidden, showing the type name and how
    ''' many features of that type are on the map. Nothing is written when the impact has no rows.
    ''' It then counts the current layer's shapes that pass the HSI inclusion test for this impact.
    ''' </summary>
    Private Sub spatial_metric_relevant_features_report(ByVal IID As Integer, ByVal writer As StreamWriter)
        Dim rsg As Recordset
        Dim sqlg As String
        Dim MyDBg As Database
        Dim myWSg As DBEngine
        Dim feature_FID, totalnumber, include, ishidden, NN, included, postoutput As Object
        Dim list_html As Object
        Dim i As Object
        Dim sf As MapWinGIS.Shapefile
        sf = AxMap1.Shapefile(current_layer)
        myWSg = New DAO.DBEngine
        ' The Feature-Impact rows come from the efadb database, not from the open feature file
        ' that number_of_features_on_map reads.
        MyDBg = myWSg.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        sqlg = "SELECT * from [I01 Feature-Impact] where [IID] = " & IID
        rsg = MyDBg.OpenRecordset(sqlg)
        If rsg.EOF Then
        Else
            list_html = "<ul>"
            writer.WriteLine("<h3>Relevant features</h3>")
            ' DAO RecordCount covers only the rows visited so far, so the recordset is moved to
            ' the last row to get the full count and then returned to the first.
            rsg.MoveLast()
            NN = rsg.RecordCount
            rsg.MoveFirst()
            include = 0
            i = 0
            ' The loop stops by count rather than by EOF. With three rows, i reaches 3 and exits
            ' before a fourth MoveNext.
            Do
                i += 1

                postoutput = ""
                feature_FID = rsg.Fields("FID").Value
                ishidden = is_feature_hidden(feature_FID)
                totalnumber = number_of_features_on_map(feature_FID)
                ' include sums the on-map counts of every row, hidden types included.
                include += totalnumber
                ' A hidden feature type still adds to include but gets no list item.
                If ishidden = False Then list_html = list_html & "<li>" & Feature_Type_Name_data_dictionary(feature_FID) & " (" & totalnumber & ")</li>"
                If i = NN Then Exit Do
                rsg.MoveNext()
            Loop
            list_html = list_html & "</ul>"
            writer.WriteLine(list_html)

            Dim included_count As Object
            included_count = 0
            ' The shared threshold and the setup done by setup_dindex are both in place before the
            ' per-shape loop calls conn_14_is_feature_included_based_on_HSI.
            conn_set_calc_HSI_threshold = get_spatial_metric_setting(IID, 3)
            setup_dindex(IID, sf)
            i = -1
            ' i starts at -1 so the first pass tests shape 0. With zero shapes the test -1 < -1
            ' fails and the loop is skipped. With three shapes it tests 0, 1 and 2.
            Do While i < sf.NumShapes - 1
                i += 1
                included = conn_14_is_feature_included_based_on_HSI(sf, i, IID)
                If included = True Then included_count += 1

                If i = sf.NumShapes - 1 Then Exit Do
            Loop


        End If
        ' The recordset and database are closed whether or not any rows were found.
        rsg.Close()
        rsg = Nothing
        MyDBg.Close()
        MyDBg = Nothing
    End Sub

    ''' <summary>
    ''' Counts the [Data] records for feature type FID (PID -3) that belong to a feature listed in
    ''' ShapeGrid, matching on LID. For example, records with LIDs 4, 7 and 9 against a grid holding
    ''' 4 and 9 give 2.
    ''' </summary>
    Function number_of_features_on_map(ByVal FID As Object) As Object
        number_of_features_on_map = 0

        Dim rsg As Recordset
        Dim sqlg As String
        Dim MyDBg As Database
        Dim myWSg As DBEngine
        Dim record_count, NN, ii As Object
        Dim nfound As Object
        myWSg = New DAO.DBEngine
        MyDBg = myWSg.OpenDatabase(current_fmdb, False, False)
        sqlg = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & FID
        rsg = MyDBg.OpenRecordset(sqlg)
        nfound = 0
        If rsg.EOF Then
        Else
            ' Same full-count step as in the report above: move last for RecordCount, then back to
            ' the first row.
            rsg.MoveLast()
            record_count = rsg.RecordCount
            rsg.MoveFirst()
            NN = 0
            Do
                NN += 1
                ii = -1
                ' Linear scan of the ShapeGrid rows. It exits at the first match, so each record
                ' adds at most one even if its LID appears in several grid rows.
                Do
                    ii += 1
                    If ShapeGrid.Rows(ii).Cells("LID").Value = rsg.Fields("LID").Value Then
                        nfound += 1
                        Exit Do
                    End If
                    ' Stops after the last grid row when the record matches nothing.
                    If ii = ShapeGrid.Rows.Count - 1 Then Exit Do
                Loop
                If NN = record_count Then Exit Do
                rsg.MoveNext()
            Loop
        End If
        rsg.Close()
        ' The result is zero when no records match or none of their LIDs are in the grid.
        number_of_features_on_map = nfound
        rsg = Nothing
        MyDBg.Close()
        MyDBg = Nothing

    End Function
    ''' <summary>
    ''' Attaches WebContextMenuShowing to this pane's document each time a page finishes loading, so
    ''' every newly loaded page gets the handler.
    ''' </summary>
    Private Sub WebBrowser4_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser4.DocumentCompleted
        AddHandler WebBrowser4.Document.ContextMenuShowing, AddressOf Me.WebContextMenuShowing
    End Sub
    ' The other report panes likewise have no browser context menu.
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted, WebBrowser2.DocumentCompleted, WebBrowser5.DocumentCompleted, WebBrowser6.DocumentCompleted
        ' One handler serves several panes. The sender identifies which browser's document gets
        ' the context-menu handler.
        AddHandler CType(sender, WebBrowser).Document.ContextMenuShowing, AddressOf Me.WebContextMenuShowing
    End Sub
    ''' <summary>
    ''' The layers and guidance panes: web links open in the default browser.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating, WebBrowser2.Navigating
        Dim myURL As String = e.Url.ToString
        ' Any URL starting with "http", which includes https, is cancelled in the pane and passed
        ' to Open_File_Generic. Other URLs, such as local report files, load in place.
        If myURL.StartsWith("http") Then
            e.Cancel = True
            Open_File_Generic(myURL)
        End If
    End Sub
    ''' <summary>
    ''' The impacts pane of the feature shown: web links open in the default browser, and the
    ''' "impact_display.ion" link of the impacts-off page switches the impacts display on.
    ''' </summary>
    Private Sub WebBrowser5_Navigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles WebBrowser5.Navigating
        Dim myURL As String = e.Url.ToString
        If myURL.StartsWith("http") Then
            e.Cancel = True
            Open_File_Generic(myURL)
        ElseIf myURL.EndsWith(".ion") Then
            e.Cancel = True
            US_DisplayImpactsLFM = True
            DisplayFeatureImpactsToolStripMenuItem.Checked = True
            ' Persists the choice through SaveSetting so it is kept across sessions, matching the
            ' checked menu item.
            SaveSetting(Application.ProductName, "Settings", "US_DisplayImpactsLFM", US_DisplayImpactsLFM)
            ' The feature report is rebuilt only when a feature file is open and a feature is
            ' selected (current_LID not 0), so the pane shows the impacts at once.
            If current_fmdb <> "" And current_LID <> 0 Then generate_feature_report(current_LID)
        End If
    End Sub
    ''' <summary>
    ''' Command dispatcher for the spatial metric results pane. A link is
    ''' "&lt;number&gt;.&lt;suffix&gt;": its last three characters pick the action and its file name
    ''' without extension supplies the ID. For example, a link ending "\12.run" gives a = "run" and
    ''' ans = "12", and reruns the assessment hub for 12 with (False, True).
    ''' </summary>
    Private Sub WebBrowser4_Navigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles WebBrowser4.Navigating
        Dim ans, j, a, scorings, LH, i, recalc_LID As Object
        Dim sf As MapWinGIS.Shapefile
        Dim report_file As String
        Dim myURL As String
        Dim myprefix As Object
        sf = AxMap1.Shapefile(current_layer)
        myURL = e.Url.ToString

        ' http links leave the pane and open in the default browser through shell execute.
        myprefix = myURL.Substring(0, 4)
        If myprefix = "http" Then
            e.Cancel = True
            Dim myProcess As New Process
            Dim myStartInfo As New ProcessStartInfo(myURL)
            myStartInfo.UseShellExecute = True
            myStartInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcess.StartInfo = myStartInfo
            myProcess.Start()
        Else

            ' The suffix is the last three characters, so an extension ".run" yields "run".
            a = myURL.Substring(myURL.Length - 3)
            If a = "run" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                SMA_00_Spatial_Metric_Assessment_Hub(j, False, True)
                e.Cancel = True

            ElseIf a = "set" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                ' For "set", the file name is stored as current_OPID and the input box runs as
                ' type 5. The metric rerun afterwards comes from ToolStripComboBox15's selection,
                ' not from the link.
                current_OPID = ans
                myinputbox_Type = 5
                Dim myinputbox_form As New frmMyInputBox
                myinputbox_form.Location = Me.Location
                myinputbox_form.ShowDialog()

                e.Cancel = True

                ' Cancelling the dialog leaves the assessment as it was.
                If myinputbox_Cancel = False Then
                    j = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                    SMA_00_Spatial_Metric_Assessment_Hub(j, False, False)
                End If
            ElseIf a = "cat" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                ' For "cat", row 0 of CatSettingsGrid gets the selected metric's text and the
                ' link's ID. Then cat_button(False) runs, AddtoMap is set and both tab controls
                ' switch to their second page.
                CatSettingsGrid.Rows(0).Cells("Value").Value = ToolStripComboBox15.SelectedItem.ToString
                CatSettingsGrid.Rows(0).Cells("Value hidden").Value = j
                cat_button(False)
                AddtoMap = True
                TabControl1.SelectedIndex = 1
                TabControl4.SelectedIndex = 1
                e.Cancel = True
            ElseIf a = "sma" Then
                Setting_Assess_All_features()
                e.Cancel = True
            ElseIf a = "met" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                scorings = CInt(ans)
                Method_report_browser(scorings)
                e.Cancel = True
            ElseIf a = "btm" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                add_indicator_species_to_map(j)
                e.Cancel = True
            ElseIf a = "add" Then
                e.Cancel = True
                Cursor.Current = Cursors.WaitCursor
                Me.UseWaitCursor = True
                ' For "add", the file name stays text rather than passing through CInt, and the
                ' same value goes to add_submetrics and to the hub.
                j = Path.GetFileNameWithoutExtension(myURL)
                add_submetrics(j, sf, AxMap1)
                ' After add_submetrics, the data grid is cleared, set up again for the current
                ' layer and refilled for the current shape before the hub reruns.
                MapDataGrid.Rows.Clear()
                setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
                display_data_horizontal(current_shape, current_layer, MapDataGrid)
                SMA_00_Spatial_Metric_Assessment_Hub(j, False, False)
                Cursor.Current = Cursors.Default
                Me.UseWaitCursor = False

            ElseIf a = "nbw" Then
                e.Cancel = True
                ' For "nbw", the hub runs with True as its second argument and the resulting
                ' SM_results_browser.htm under LAD_path is then opened outside the pane.
                report_file = LAD_path & "\SM_results_browser.htm"
                j = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                SMA_00_Spatial_Metric_Assessment_Hub(j, True, False)
                Open_File_Generic(report_file)
            End If

            ' This is a second, separate If chain. Its suffixes differ from the first chain's, so
            ' a link matches at most one chain. A suffix matched by neither chain is not cancelled
            ' and the browser navigates to it.
            If a = "hc1" Then
                e.Cancel = True
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                ' The hc1 to hc4 links call the same routine with the four flag pairs: hc1 (False,
                ' True), hc2 (True, True), hc3 (False, False) and hc4 (True, False).
                Identify_Habitat_Complementation_Map_Zones_ALT1(j, False, True)
            ElseIf a = "hc2" Then
                e.Cancel = True
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                Identify_Habitat_Complementation_Map_Zones_ALT1(j, True, True)
            ElseIf a = "hc3" Then
                e.Cancel = True
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                Identify_Habitat_Complementation_Map_Zones_ALT1(j, False, False)
            ElseIf a = "hc4" Then
                e.Cancel = True
                ans = Path.GetFileNameWithoutExtension(myURL)
                j = CInt(ans)
                Identify_Habitat_Complementation_Map_Zones_ALT1(j, True, False)

            ElseIf a = "sav" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                LH = CInt(ans)
                ' For "sav" and "rem", the number is a layer handle LH, passed to save_shp_file_as
                ' or Remove_Layer.
                save_shp_file_as(LH)
                e.Cancel = True
            ElseIf a = "rem" Then
                ans = Path.GetFileNameWithoutExtension(myURL)
                LH = CInt(ans)
                Remove_Layer(LH)
                e.Cancel = True
            ElseIf a = "rcf" Then
                e.Cancel = True
                Cursor.Current = Cursors.WaitCursor

                Label3.Text = "Recalculating..."

                Label3.Visible = True
                WebBrowser4.Visible = False

                ToolStripStatusLabel6.Text = "Recalculating..."
                ToolStripStatusLabel6.Visible = True
                ' The progress bar gets one step per entry in LIDList.
                ToolStripProgressBar1.Maximum = LIDList.Items.Count
                ToolStripProgressBar1.Value = 0
                ToolStripProgressBar1.Visible = True

                ' DoEvents lets the label, the hidden browser and the progress bar repaint before
                ' the long loop holds the UI thread.
                Application.DoEvents()

                i = -1

                Do

                    i += 1

                    ' Each pass loads one feature by the LID stored in LIDList and saves it back,
                    ' in list order.
                    recalc_LID = CInt(CType(LIDList.Items(i), clsItemData).ItemData)

                    load_feature_data_local(recalc_LID)
                    ' Only the last feature is saved with the fifth argument False. Every earlier
                    ' one gets True.
                    If i = LIDList.Items.Count - 1 Then
                        save_land_data_single_local(recalc_LID, 0, 0, True, False, True, True)
                    Else
                        save_land_data_single_local(recalc_LID, 0, 0, True, True, True, True)
                    End If

                    ToolStripProgressBar1.Value = i + 1
                    ' Exits after the last index, so the loop runs exactly once per list entry.
                    If i = LIDList.Items.Count - 1 Then Exit Do


                Loop

                ToolStripStatusLabel6.Visible = False
                ToolStripProgressBar1.Visible = False

                Label3.Visible = False
                ' Restores the pane hidden at the start once every feature has been saved.
                WebBrowser4.Visible = True


                Cursor.Current = Cursors.Default

            Else

            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the online help page in the default browser through shell execute.
    ''' </summary>
    Private Sub OnlineHelpCentreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpCentreToolStripMenuItem.Click
        Dim myProcess As New Process
        Dim myStartInfo As New ProcessStartInfo("http://help.example/support.htm")
        myStartInfo.UseShellExecute = True
        myStartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = myStartInfo
        myProcess.Start()
    End Sub
    ''' <summary>
    ''' Builds method_rep_&lt;MethID&gt;.htm under LAD_path, overwriting any earlier report for the
    ''' same ID. It writes the header, the method, species and criteria sections, then the
    ''' bibliography, and opens the file.
    ''' </summary>
    Private Sub Method_report_browser(ByVal MethID As Object)
        Cursor.Current = Cursors.WaitCursor
        Dim fname As String

        fname = LAD_path & "\method_rep_" & MethID & ".htm"

        Using writer As System.IO.StreamWriter = New StreamWriter(fname)
            General_header(writer, "report")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;"">") 'Main container

            method_explore_method_header(writer, MethID)
            method_explore_species_html(writer, MethID, False)
            method_explore_criteria_html(writer, MethID)

            ' BiblioList is cleared first so entries from an earlier report are not listed again.
            BiblioList.Items.Clear()
            biblio_for_method(BiblioList, MethID, 0)
            writer.WriteLine("<h2>Bibliography</h2>")
            ' An empty bibliography is shown as "None" under its heading.
            If BiblioList.Items.Count > 0 Then
                html_biblio_list(writer, BiblioList, False)
            Else
                writer.WriteLine("<p>None</p>")
            End If

            writer.WriteLine("</div>") 'end of main content box
            Endrep(writer)


        End Using
        ' The file is opened only after End Using, so the writer has flushed and closed it.
        Open_File_Generic(fname)
    End Sub

#End Region
    ''' <summary>
    ''' Each recent-file item clears the current feature and group, then opens its slot of
    ''' recent_files, numbered from 1 like the menu. All ten handlers test File1ToolStripMenuItem's
    ''' text, so a first entry reading "None" disables every slot.
    ''' </summary>
    Private Sub File1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File1ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(1))
        End If
    End Sub
    Private Sub File2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File2ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(2))
        End If
    End Sub

    Private Sub File3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File3ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(3))
        End If
    End Sub

    Private Sub File4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File4ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(4))
        End If
    End Sub

    Private Sub File5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File5ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(5))
        End If
    End Sub

    Private Sub File6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File6ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(6))
        End If
    End Sub

    Private Sub File7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File7ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(7))
        End If
    End Sub

    Private Sub File8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File8ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(8))
        End If
    End Sub

    Private Sub File9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File9ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(9))
        End If
    End Sub

    Private Sub File10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles File10ToolStripMenuItem.Click
        If File1ToolStripMenuItem.Text = "None" Then
        Else
            current_feature = Nothing
            current_group = Nothing
            open_recent_file(recent_files(10))
        End If
    End Sub
    ''' <summary>
    ''' Chooses by the last four characters of the path. ".efa" and ".bmd" files are refused with a
    ''' message, and any other extension is opened as a project. Each type's last-used folder is
    ''' saved before that check, even for the refused types.
    ''' </summary>
    Private Sub open_recent_file(ByVal sfile As Object)
        Dim ext As Object
        Dim result As Object


        ' The flag is reset before any open attempt.
        file_already_opened_flag = False
        ext = sfile.Substring(sfile.Length - 4)
        If ext = ".efa" Then
            result = 1
            lastpath_efa = Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)

        ElseIf ext = ".bmd" Then
            result = 2
            lastpath_bmd = Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
        Else
            result = 0
            lastpath_project = Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)
        End If
        If result = 0 Then
            Cursor.Current = Cursors.WaitCursor
            ' skipflag is 1 only while open_project_file_local runs and goes back to 0 afterwards.
            skipflag = 1
            Me.UseWaitCursor = True
            open_project_file_local(sfile, True, False)
            Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
            skipflag = 0
        ElseIf result = 1 Then
            MsgBox("Please return to the welcome screen to open a feature data file", MsgBoxStyle.Critical, "Open data file")
            Exit Sub
        Else
            MsgBox("Please return to the welcome screen to open a biodiversity monitoring data file", MsgBoxStyle.Critical, "Open biodiversity monitoring file")
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Depth-first search that takes one shape from each shapefile in list order and clips a
    ''' running intersection. When every file has contributed and the result has points, it is added
    ''' to intershape. For example, files with 2 and 3 shapes test up to six pairs and skip those
    ''' that do not intersect. Call with depth 0 and currentIntersection Nothing. An empty list adds
    ''' nothing.
    ''' </summary>
    Public Sub IntersectShapes(ByVal shapefiles As List(Of MapWinGIS.Shapefile), ByVal depth As Integer, ByVal currentIntersection As MapWinGIS.Shape, ByVal intershape As MapWinGIS.Shapefile)
        If depth = shapefiles.Count Then
            If Not currentIntersection Is Nothing AndAlso currentIntersection.numPoints > 0 Then
                intershape.EditAddShape(currentIntersection)
            End If
        Else
            For i = 0 To shapefiles(depth).NumShapes - 1
                Dim addShape As MapWinGIS.Shape = shapefiles(depth).Shape(i)
                ' Shapes that do not intersect the running result are skipped before any clip is
                ' done.
                If Not currentIntersection Is Nothing AndAlso Not currentIntersection.Intersects(addShape) Then
                    Continue For
                End If
                Dim tmpIntersection As MapWinGIS.Shape
                If currentIntersection Is Nothing Then
                    ' At the first level there is nothing to clip against, so the shape itself
                    ' starts the intersection.
                    tmpIntersection = addShape
                Else
                    tmpIntersection = currentIntersection.Clip(addShape, MapWinGIS.tkClipOperation.clClip)
                End If
                ' An empty or missing clip result ends this branch without going deeper.
                If Not tmpIntersection Is Nothing AndAlso tmpIntersection.numPoints > 0 Then
                    IntersectShapes(shapefiles, depth + 1, tmpIntersection, intershape)
                End If
            Next
        End If
    End Sub


End Class
