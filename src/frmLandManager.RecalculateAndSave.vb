' Recalculates impact values for land features, rebuilds feature groups by existing/new status,
' turns links clicked in an embedded browser page into form actions, and saves the data on
' display. Recalculation walks the Land table through a DAO recordset. For each feature it loads,
' assesses and saves impacts through the shared QuESSA_Impact grid, then stores timing totals for
' later time estimates. Grouping deletes every group, creates "Existing" and "New", adds "Unknown"
' only when some land gets -1 from get_existing_new, and then sets each Land row's GID by group
' name. Form-level state such as current_fmdb, current_feature/current_group, skipflag and
' saveflag links these handlers together.
Imports System.IO

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When flagged_only is True, only rows whose "Recalc" save status is nonzero are reassessed;
    ''' when False, every Land row with a feature is. The user must confirm before any database work
    ''' starts.
    ''' </summary>
    Private Sub recalculate_impact_all(ByVal flagged_only) '2.0.10
        Dim msgText ' 2.0.14.7
        Dim rtime, estimate_text, result, total_rows, flag
        Dim myDB As DAO.Database
        Dim RS As DAO.Recordset
        Dim sSQL As String
        If flagged_only = True Then ' 2.0.11.6
            ' The first argument is the only difference between the branches: False when the
            ' estimate covers flagged features only, True when it covers all of them.
            rtime = estimation_features_recalculation_time(False, True, Nothing) ' 2.0.11.6
        Else ' 2.0.11.6
            rtime = estimation_features_recalculation_time(True, True, Nothing) ' 2.0.11.6
        End If ' 2.0.11.6
        estimate_text = "Estimated calculation time: " & rtime & " (based on recent calculations)" ' 2.0.11.6
        If flagged_only = True Then msgText = "flagged" Else msgText = "ALL" ' 2.0.10.3
        result = MsgBox("This will require recalculating the impact values for " & msgText & " features. " & estimate_text & vbNewLine & vbNewLine & "Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Recalculate impacts") ' 2.0.14.7
        ' The dialog offers Yes, No and Cancel, and only Yes goes on to the recalculation.
        If (result = vbNo) Or (result = vbCancel) Then Exit Sub ' 2.0.14.7
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor ' allows user notification
        Dim myDBEngine As DAO.DBEngine
        myDBEngine = New DAO.DBEngine
        ' Opens the current file with a new DAO engine, with no options and not read-only, so the
        ' save routines called below can write to it.
        myDB = myDBEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Land]"
        RS = myDB.OpenRecordset(sSQL)
        ' An empty Land table skips the loop and the timing record, but still falls through to
        ' close the database and refresh the display.
        If RS.EOF = True Then ' 2.0.13.4
            ' nothing to process
            RS.Close()
        Else
            ' DAO only counts the rows it has visited, so moving to the last row is needed before
            ' RecordCount gives the full total. MoveFirst then goes back to the start for the
            ' loop.
            RS.MoveLast(0) 'force access to find the true size
            total_rows = RS.RecordCount
            RS.MoveFirst()
            ' 2.0.13.1 loading progress bar
            ToolStripProgressBar1.Value = 0
            ' The Maximum equals the row count, and k runs from 1 to total_rows, so the progress
            ' value never goes past the Maximum.
            ToolStripProgressBar1.Maximum = total_rows
            ToolStripProgressBar1.Visible = True
            ToolStripStatusLabel2.Text = "Calculating..." ' 2.0.14.0
            ToolStripStatusLabel2.Visible = True
            ' 2.0.11.7 add timing for processing times
            SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", CStr(0))
            SaveSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", CStr(0))
            Dim start_time As DateTime = DateTime.Now
            Me.Refresh() ' 2.0.13.1
            Dim k As Object = 0
            ' The loop stops by counting rows, not by testing EOF. With 5 rows, k reaches 5 on the
            ' fifth pass and the loop exits right after that MoveNext.
            Do
                k += 1
                Dim LID = RS.Fields("LID").Value
                If flagged_only = True Then ' 2.0.10.3
                    ' have I been altered - flagged - 2.0.15
                    flag = get_LID_save_status(LID, 1, "Recalc")
                    ' An unflagged row jumps past the impact work but still moves the progress bar
                    ' and the recordset forward.
                    If flag = 0 Then GoTo noflag
                End If ' have I not been altered - 2.0.15
                Dim land_feature_ID = get_land_feature_ID(LID)
                ' A feature ID of -1 means the land has no feature, so the row is skipped without
                ' an assessment.
                If land_feature_ID = -1 Then ' # 2.0.12.6
                    ' skip deal with no feature
                Else ' # 2.0.12.6
                    Dim land_size As Object = get_land_details(LID, -4)
                    ' QuESSA_Impact is shared by all rows, so it is set up and reloaded for each
                    ' LID before it is assessed and saved. This setup, load, assess, save order
                    ' keeps one feature's values from carrying over into the next.
                    setup_impact_grid(QuESSA_Impact)
                    Call load_impact_data(LID, QuESSA_Impact)
                    assess_impact_ALL(LID, land_feature_ID, land_size, QuESSA_Impact, CBool(flagged_only)) ' 2.0.7.2 + 2.0.10.3
                    save_impact_data_ALL(LID, QuESSA_Impact, True, CBool(flagged_only)) ' 2.0.10.3
                End If ' # 2.0.12.6
noflag:
                ToolStripProgressBar1.Value = k  ' 2.0.13.1
                RS.MoveNext()
                If (k = total_rows) Then Exit Do
            Loop
            RS.Close()
            ToolStripProgressBar1.Visible = False  ' 2.0.13.1
            ToolStripStatusLabel2.Visible = False  ' 2.0.15
            ' 2.0.11.7 time processing
            Dim end_time As DateTime = DateTime.Now
            Dim feature_count_total As String = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Feature Count Total", CStr(0))
            Dim IndicatorCount As Object = number_of_indicators_on()
            Dim indi_count_total As String = GetSetting(Application.ProductName, "Processing", "Impact Processing Time Indi Count Total", CStr(0))
            Dim esplased_timeInSeconds As Object
            ' The elapsed time covers the whole loop, skipped rows included. It is stored with the
            ' feature and indicator totals for later estimates.
            esplased_timeInSeconds = end_time.Subtract(start_time).TotalSeconds
            add_to_indicator_processing_times(feature_count_total, IndicatorCount, indi_count_total, esplased_timeInSeconds)
        End If
        '
        ' display the impact data
        '
        RS = Nothing
        ' Runs on both the empty and the non-empty path, so the database is always closed before
        ' the display refreshes.
        myDB.Close()
        myDB = Nothing
        ' update the data window
        data_display()
        System.Windows.Forms.Cursor.Current = Cursors.Default ' return to normal icon
        ' Refreshes the recalculate button after the run, once the flag states may have changed.
        recalcuate_button_icon 'added 2.0.11.7
    End Sub

    ''' <summary>
    ''' Changing the worst/best case setting forces a full recalculation. skipflag = 1 makes the
    ''' handler return at once when the code resets the selection itself.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged ' 2.0.11.5
        If skipflag = 1 Then Exit Sub
        Dim msgText As String
        Dim fnum As Object
        Dim result
        fnum = get_number_of_features()
        ' The feature count only picks the wording. For example, 29 features get the short message
        ' and 30 get the longer one.
        If fnum < 30 Then
            msgText = "This may take a few minutes." ' 2.0.14.3
        Else
            msgText = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee." ' 2.0.14.3
        End If
        result = MsgBox("This will require recalculating the impact values for all features. " & msgText & vbNewLine & vbNewLine & "Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Recalculate impacts") ' 2.0.14.3
        If (result = vbNo) Or (result = vbCancel) Then
            ' skipflag is raised while the old selection is put back, so the SelectedIndexChanged
            ' event this causes exits without asking again. It is lowered afterwards.
            skipflag = 1
            assume_list_ToolStripComboBox(ToolStripComboBox3, US_WorstBestCase) ' return original setting
            skipflag = 0
            Exit Sub '
        End If
        ' The new value is stored before store_file_settings, so the file keeps the chosen
        ' scenario. Then every feature is recalculated with no flagged restriction.
        US_WorstBestCase = CType(ToolStripComboBox3.SelectedItem, clsItemData).ItemData
        store_file_settings(current_fmdb) ' saves the settings to the file
        recalculate_impact_all(False) ' 2.0.8 no feasabillity change expected for changes in worst/best case scenario
    End Sub

    ''' <summary>
    ''' Replaces all groups with "Existing", "New" and, when needed, "Unknown", then assigns every
    ''' land row to one of them. The tree and grids stay hidden while this runs.
    ''' </summary>
    Private Sub ByExistingNewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ByExistingNewToolStripMenuItem.Click ' 2.0.15
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to create a new group.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        Dim result = MsgBox("This will automatically sort all land and features into feature groups. This will delete any existing groups and create new groups. Are you sure you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Automatically Group Features")
        ' Both Cancel and No stop the operation before the database is opened.
        If (result = vbCancel) Or (result = MsgBoxResult.No) Then
            Exit Sub
        End If
        Dim myDB As DAO.Database
        Dim RS As DAO.Recordset
        Dim sSQL As String
        Dim total_rows, PriKey, group_name
        Dim myDBEngine As DAO.DBEngine
        myDBEngine = New DAO.DBEngine
        myDB = myDBEngine.OpenDatabase(current_fmdb, False, False)
        sSQL = "SELECT * from [Groups]"
        RS = myDB.OpenRecordset(sSQL)
        ' If the Groups table has no rows, there are no old groups to delete.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        TreeView.Visible = False
        DGV_Group.Visible = False ' hide while processing
        DGV_Single.Visible = False ' hide while processing
        Dim k As Object
        k = 0
        ' A non-empty Groups table is walked twice. The first pass calls delete_group with each
        ' GID, and the second returns to the start and deletes each row from the recordset. Both
        ' passes stop by count.
        If RS.EOF = False Then
        RS.MoveLast(0)
        total_rows = RS.RecordCount
        RS.MoveFirst()
        Do
            k += 1
            delete_group(RS.Fields("GID").Value, 2)
            RS.MoveNext()
            If (k = total_rows) Then Exit Do
        Loop
        RS.MoveFirst()
        k = 0
        Do
            k += 1
            RS.Delete()
            RS.MoveNext()
            If (k = total_rows) Then Exit Do
        Loop
        End If
        ' New group rows go into the same emptied recordset. PriKey is fetched only after
        ' Update has written the row.
        RS.AddNew()
        ' The recordset is empty by now, so the fixed groups are added through it. "Existing" is
        ' written first.
        RS.Fields("Group name").Value = "Existing"
        RS.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        PriKey = get_new_group_details(1)
        ' save the default group level 1 data
        save_group_level(PriKey, 1, 0)
        ' "New" is always created, even when no land row will end up in it.
        RS.AddNew()
        RS.Fields("Group name").Value = "New"
        RS.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        PriKey = get_new_group_details(1)
        ' save the default group level 1 data
        save_group_level(PriKey, 1, 0)
        ' Checks the Land table for any row with status -1. The first such row closes the
        ' recordset and jumps to create the "Unknown" group, so that group is created at most
        ' once.
        sSQL = "SELECT * from [Land]"
        Dim RS2 As DAO.Recordset
        RS2 = myDB.OpenRecordset(sSQL)
        ' With no land rows, no "Unknown" group is needed and the assignment step finds nothing to
        ' do.
        If RS2.EOF = True Then
            RS2.Close()
            GoTo IamDone
        End If
        RS2.MoveLast(0)
        total_rows = RS2.RecordCount
        RS2.MoveFirst()
        k = 0
        Do
            k += 1
            Dim LID = RS2.Fields("LID").Value
            Dim stat = get_existing_new(LID)
            If stat = -1 Then
                RS2.Close()
                GoTo IamUnKnown
            End If
            RS2.MoveNext()
            If (k = total_rows) Then Exit Do
        Loop
        RS2.Close()
        GoTo IamDone ' no unknowns
IamUnKnown:
        ' create a new unknown group
        RS.AddNew()
        RS.Fields("Group name").Value = "Unknown"
        RS.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        PriKey = get_new_group_details(1)
        ' save the default group level 1 data
        save_group_level(PriKey, 1, 0) ' 2.0.15
IamDone:
        ' Both paths come here, so the Groups recordset is closed whether or not "Unknown" was
        ' added.
        RS.Close()
        RS = Nothing
Assign:
        ' The second pass over Land sets each row's GID. Status -1 maps to "Unknown", 1 maps to
        ' "Existing", and any other value maps to "New".
        sSQL = "SELECT * from [Land]"
        RS = myDB.OpenRecordset(sSQL)
        If RS.EOF = True Then
            RS.Close()
            GoTo NextStep
        End If
        RS.MoveLast(0)
        total_rows = RS.RecordCount
        RS.MoveFirst()
        k = 0
        Do
            k += 1
            Dim LID = RS.Fields("LID").Value
            Dim stat = get_existing_new(LID)
            If stat = -1 Then
                group_name = "Unknown"
            ElseIf stat = 1 Then
                group_name = "Existing"
            Else
                group_name = "New"
            End If
            ' The group is found by name, so it depends on the names written above matching these
            ' strings exactly.
            PriKey = get_group_ID_from_name(group_name)
            RS.Edit()
            RS.Fields("GID").Value = PriKey
            RS.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            RS.MoveNext()
            If (k = total_rows) Then Exit Do
        Loop
        RS.Close()
        RS = Nothing
NextStep:
        myDB.Close()
        myDB = Nothing
        ' The tree is rebuilt from the file after the database is closed, so it shows the new
        ' groups and assignments.
        Load_LFM_Groups(TreeView)
        Load_LFM_Items(TreeView) ' show single land features assigned to this group
        TreeView.ExpandAll() ' 2.0.15
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Shows again the tree and grids that were hidden at the start.
        TreeView.Visible = True
        DGV_Group.Visible = True
        DGV_Single.Visible = True
    End Sub

    Private Sub WebBrowser3_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted
        ' Runs every time a page finishes loading, so each new document gets the custom context
        ' menu handler.
        AddHandler WebBrowser3.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
    End Sub

    Private Sub WebBrowser3_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser3.Navigating
        '
        ' handles a request for an end user hyperlink input.
        '
        Dim link As String
        Dim link_name, item_id
        link = e.Url.ToString()
        ' The last three characters of the URL pick the action. For example, a link ending
        ' "12.fea" gives "fea", its file name without extension gives "12", and current_feature
        ' becomes "L12". Any other ending matches no case and the browser navigates normally.
        link = link.Substring(link.Length - 3)
        Select Case link
            Case "fea"
                ' Cancelling stops the browser from following the link, which only stands for an
                ' action in the form.
                e.Cancel = True ' 2.0.13.8
                ' The other selection is cleared because find_item uses current_feature whenever
                ' it is set, and the group only when it is not.
                current_group = Nothing
                link_name = Path.GetFileNameWithoutExtension(e.Url.ToString)
                ' CInt needs the link's file name to be numeric.
                item_id = CInt(link_name)
                current_feature = "L" & item_id
                Call find_item()
            Case "grp"
                e.Cancel = True ' 2.0.13.8
                current_feature = Nothing
                link_name = Path.GetFileNameWithoutExtension(e.Url.ToString)
                item_id = CInt(link_name)
                current_group = "G" & item_id
                Call find_item()
            Case "wfd"
                e.Cancel = True ' 2.0.13.8
                WholeFarmParametersToolStripMenuItem_Click(sender, New System.EventArgs)
            Case "alf"
                e.Cancel = True ' 2.0.13.8
                whole_farm_report_full() ' 2.0.14.1
            Case "rcf"
                e.Cancel = True ' 2.0.13.8
                RecalculateImpactsForFlaggedFeaturesToolStripMenuItem_Click(sender, New System.EventArgs)
            Case "rca"
                e.Cancel = True ' 2.0.13.8
                RecalculateImpactsForAllFeaturesToolStripMenuItem_Click(sender, New System.EventArgs)
        End Select
    End Sub

    ''' <summary>
    ''' Searches the whole tree, child nodes included, for the node whose key matches the current
    ''' feature or group. Each match is selected in turn, so the last one stays selected, and no
    ''' match leaves the selection as it was. Any error selects the first root node instead.
    ''' </summary>
    Sub find_item()
        On Error GoTo error_handler
        ' With neither a feature nor a group chosen, there is nothing to look for.
        If IsNothing(current_feature) And IsNothing(current_group) Then Exit Sub
        Dim item
        Dim nodes() As System.Windows.Forms.TreeNode
        If IsNothing(current_feature) Then ' use the for the feature if not nothing or use group
            item = current_group
        Else
            item = current_feature
        End If
        ' try feature first
        nodes = TreeView.Nodes.Find(item, True)
        Dim ii As Integer
        For ii = 0 To nodes.Length - 1
            TreeView.SelectedNode = nodes(ii)
        Next ii
        Exit Sub
error_handler:
        TreeView.SelectedNode = TreeView.Nodes(0)
    End Sub

    Private Sub WholeFarmParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WholeFarmParametersToolStripMenuItem.Click
        ' edit the whole farm data options and settings
        If current_fmdb = "" Then
            MsgBox("Please open or create a new file before attempting to edit whole farm parameters.", MsgBoxStyle.Critical, "Cannot proceed")
            Exit Sub
        End If
        ' recalc_flag is cleared before the editor opens and again after the file reloads.
        recalc_flag = False
        Try
            ' The editor opens modally at this form's position while this form is hidden. If an
            ' error occurs, the catch shows this form again so it is not left hidden.
            DataEditFlag = 1
            Dim frmSDE As frmDataEditGen
            frmSDE = New frmDataEditGen()
            frmSDE.Location = Location
            Me.Hide()
            frmSDE.ShowDialog()
            Me.Show()
        Catch ex As Exception
            Me.Show()
        End Try

        ' The file is reopened so the main form picks up whatever the editor changed.
        open_file(current_fmdb)
        recalcuate_button_icon() ' 2.0.15
        recalc_flag = False
    End Sub

    Private Sub WholeFarmParametersToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles WholeFarmParametersToolStripMenuItem1.Click
        ' whole farm data and parameters
        WholeFarmParametersToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item both end in manual_save.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        ' saves data from the data display window.
        SaveToolStripMenuItem1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub SaveToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem1.Click
        ' saves data from the data display window.
        manual_save()
    End Sub

    ''' <summary>
    ''' Saves the single feature on display, then every row of the group grid if a group is on
    ''' display. If both IDs are set, both are saved.
    ''' </summary>
    Sub manual_save()
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel2.Visible = True
        ToolStripStatusLabel2.Text = "Saving data..."
        Me.Refresh()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If Not IsNothing(current_feature_ID) And current_feature_ID <> 0 Then ' if a feature is being viewed
            ToolStripProgressBar1.Maximum = 1
            save_land_data_single_local(current_feature_ID, 0, 0)
            ToolStripProgressBar1.Value = 1
        End If
        If Not IsNothing(current_group_ID) And current_group_ID <> 0 Then ' if a group is being viewed
            DGV_Group.Visible = False ' hides while processing
            ' The Maximum is the last row index. For example, with 4 rows the Maximum is 3 and
            ' rows 0 to 3 are saved. The bar is set to 0, 1 and 2, and the loop exits right after
            ' saving row 3, before setting the bar to 3.
            ToolStripProgressBar1.Maximum = DGV_Group.Rows.Count - 1
            Dim i = -1
            Dim previous_i As Object
            Dim LID As Object
            Do
                i += 1
                previous_i = i
                ' The first cell of each group grid row holds that land's LID, which is passed
                ' with the row index to save_land_data_group.
                LID = DGV_Group.Rows(i).Cells(0).Value
                save_land_data_group(LID, previous_i, 0, 0)
                If i = (DGV_Group.Rows.Count - 1) Then Exit Do
                ToolStripProgressBar1.Value = i
                Refresh()
            Loop
            DGV_Group.Visible = True ' shows the group data screen
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel2.Visible = False
        ' Clearing saveflag marks that no unsaved changes remain. The auto-save toggle checks this
        ' flag.
        saveflag = 0
        report_display() ' update the data display
        recalcuate_button_icon() ' 2.0.11.9
    End Sub
    Private Sub AutoSaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoSaveToolStripMenuItem.Click
        ' Switching auto-save on saves any pending changes right away and disables the manual save
        ' controls. Switching it off enables them again. Either way the choice is stored under
        ' "Settings" for later sessions.
        AutoSaveToolStripMenuItem.Checked = Not AutoSaveToolStripMenuItem.Checked
        If AutoSaveToolStripMenuItem.Checked = True Then
            US_AutoSave = True
        Else
            US_AutoSave = False
        End If
        If US_AutoSave = True Then
            If saveflag = 1 Then
                manual_save()
            End If
            SaveToolStripMenuItem1.Enabled = False
            ToolStripButton10.Enabled = False
        Else
            SaveToolStripMenuItem1.Enabled = True
            ToolStripButton10.Enabled = True
        End If
        SaveSetting(Application.ProductName, "Settings", "US_AutoSave", CStr(US_AutoSave))
    End Sub
    Private Sub ShowMeHelpCentreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowMeHelpCentreToolStripMenuItem.Click
        ' opens the online help pages
        Dim p As New System.Diagnostics.Process()
        Dim psi As System.Diagnostics.ProcessStartInfo
        ' Use ProcessStartInfo class
        psi = New System.Diagnostics.ProcessStartInfo("http://support.example/help/support.htm")
        ' Shell execution hands the address to the system's default browser, which a plain process
        ' start could not do with a URL.
        psi.UseShellExecute = True
        psi.WindowStyle = ProcessWindowStyle.Normal
        p.StartInfo = psi
        p.Start()
    End Sub
    ''' <summary>
    ''' Clicking the arable area label or status label opens the arable area entry, and the farm
    ''' area label or status label opens the farm area entry.
    ''' </summary>
    Private Sub ArableAreaText_Click(sender As Object, e As EventArgs) Handles ArableAreaText.Click
        enter_arable_area()
    End Sub
    Private Sub FarmAreaText_Click(sender As Object, e As EventArgs) Handles FarmAreaText.Click
        enter_farm_area()
    End Sub
    Private Sub ToolStripStatusLabel3_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel3.Click
        enter_farm_area()
    End Sub
    Private Sub ToolStripStatusLabel5_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel5.Click
        enter_arable_area()
    End Sub
End Class
