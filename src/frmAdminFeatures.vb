' An administration window edits features stored in an Access database through DAO. Picking a
' feature in ListBox1 rebuilds only the view on the current tab: an editable parameter grid, an
' HTML report in WebBrowser1, the feature's linked indicators, or its linked bibliography. Link
' edits happen only in list boxes until a save button deletes every row for that FID in [I01
' Feature-Impact] or [F04 Feature-Biblio] and writes the list back. set_FGrid must run before
' load_FGrid or save_feature_data, because both use each row's Parameter text as a field name of
' [F01 Features]. The skipflag field is shared by every handler that refills or trims a list.
Imports System.IO
Imports DAO

Public Class frmAdminFeatures
    ''' <summary>
    ''' Set to 1 while code fills or removes list items, and back to 0 afterwards. The ListBox5 and
    ''' ListBox6 selection handlers return early while it is 1, so programmatic changes don't
    ''' trigger bibliography lookups.
    ''' </summary>
    Dim skipflag As Integer
    ''' <summary>
    ''' Loads every feature (True; the active-only menu passes False) and an unfiltered indicator
    ''' list for the search pane.
    ''' </summary>
    Private Sub frmAdminFeatures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        Call feature_list_listbox(Me.ListBox1, True)
        Call indicator_search_listbox(Me.ListBox4, "", "", "", 0, 0, True, False)
        skipflag = 0
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Builds the report file path from LAD_path and the FID, so FID 7 gives "\feature_rep_7.htm".
    ''' The sections are written in order: header, description, one parameter section per linked
    ''' indicator, bibliography, then Endrep. The Using block closes the writer before Navigate, so
    ''' the browser reads a finished file.
    ''' </summary>
    Public Sub Feature_report(ByVal FID)

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim LAD_report As String

        LAD_report = LAD_path + "\feature_rep_" & FID & ".htm"
        Using sw As StreamWriter = New StreamWriter(LAD_report)

            Call General_header(sw, "report")


            Call indi_explore_feature_header(sw, FID)

            sw.WriteLine("<h2>Description</h2>")
            sw.WriteLine("<p>" & get_feature_desc(FID) & "</p>")

            'feature_indicators


            Me.ListBox3.Items.Clear()
            Dim IID, i
            ' Writes the indicator section and fills ListBox3 with items whose ItemData is an IID.
            ' ListBox3 acts only as a holder that the loop below walks.
            Call indi_explore_feature_indicators(sw, FID, Me.ListBox3, False)

            ' BiblioList is emptied once and shared by every indi_explore_paramaters_html call in
            ' the loop. It is emptied again before biblio_for_feature, so the Bibliography section
            ' uses only that call's results.
            Me.BiblioList.Items.Clear()
            If Me.ListBox3.Items.Count > 0 Then
                ' Index pattern used throughout this form: start at -1, increment before use, and
                ' exit after the last index. With 3 items, i takes 0, 1, 2 and then exits. The
                ' Count > 0 guard is needed because Items(0) on an empty list would throw.
                i = -1
                Do
                    i = i + 1
                    IID = CInt(CType(Me.ListBox3.Items.Item(i), clsItemData).ItemData)
                    Call indi_explore_paramaters_html(sw, CInt(IID), CInt(FID), Me.BiblioList, 2)
                    If i = Me.ListBox3.Items.Count - 1 Then Exit Do
                Loop
            End If

            Me.BiblioList.Items.Clear()
            Call biblio_for_feature(Me.BiblioList, FID, 0)

            sw.WriteLine("<h2>Bibliography</h2>")
            If Me.BiblioList.Items.Count > 0 Then
                Call html_biblio_list(sw, Me.BiblioList, False)
            Else
                sw.WriteLine("<p>None</p>")
            End If
            Call Endrep(sw)
        End Using

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Me.WebBrowser1.Navigate(LAD_report)


    End Sub
    ''' <summary>
    ''' Rebuilds the grid as nine Parameter rows with empty Value cells. Each Parameter text must
    ''' exactly match a column name in [F01 Features], because load_FGrid and save_feature_data look
    ''' up fields by that text.
    ''' </summary>
    Private Sub set_FGrid()
        Dim rowindex
        Me.FeatureGrid.Rows.Clear()
        Me.FeatureGrid.Columns.Clear()
        Me.FeatureGrid.Columns.Add("Parameter", "Parameter")
        Me.FeatureGrid.Columns.Add("Value", "Value")


        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Feature name"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Not in production"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Can create new"


        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Desc"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Guidance"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "QuESSA only"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Cropland"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Include HabCon"

        Me.FeatureGrid.Rows.Add()
        rowindex = Me.FeatureGrid.Rows.Count - 1
        Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value = "Hidden"
    End Sub
    ''' <summary>
    ''' Opens the record whose FID matches and copies each field named in the Parameter column into
    ''' the Value cell of the same row. It reads the recordset's current record, so it expects the
    ''' query to return a row.
    ''' </summary>
    Private Sub load_FGrid(ByVal FID)


        Dim sql As String
        Dim rowindex, PName
        Dim pdb As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine

        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        sql = "SELECT * from [F01 Features] where [FID] = " & FID
        Dim FD As Recordset = pdb.OpenRecordset(sql)
        rowindex = -1
        Do
            rowindex = rowindex + 1
            PName = Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value
            Me.FeatureGrid.Rows.Item(rowindex).Cells("Value").Value = FD.Fields(PName).Value

            If rowindex = Me.FeatureGrid.Rows.Count - 1 Then Exit Do
        Loop

        FD.Close()
        FD = Nothing
        pdb.Close()
        pdb = Nothing

        ' Styling is applied after the values are filled, so the wrap and auto-size settings
        ' measure the real text. Long Desc or Guidance text then wraps inside the fill-width Value
        ' column.
        Me.FeatureGrid.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.FeatureGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.FeatureGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.FeatureGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        Call feature_info_display()

    End Sub

    ''' <summary>
    ''' Only the tab that is showing is refreshed. Switching tabs calls this again through
    ''' TabControl1_SelectedIndexChanged. Nothing is shown until a feature is selected in ListBox1.
    ''' </summary>
    Private Sub feature_info_display()
        ' Prevents the cast below from failing when a tab switch happens with nothing selected.
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        Dim FID = CType(Me.ListBox1.SelectedItem, clsItemData).ItemData

        If Me.TabControl1.SelectedIndex = 0 Then
            Call set_FGrid()
            Call load_FGrid(FID)
            Exit Sub
        End If

        If Me.TabControl1.SelectedIndex = 1 Then
            Call Feature_report(FID)
            Exit Sub
        End If
        If Me.TabControl1.SelectedIndex = 2 Then
            Call get_feature_impact()
            Exit Sub
        End If

        If Me.TabControl1.SelectedIndex = 3 Then
            ' Guards the refill of ListBox5, so its selection handler doesn't fire for each item
            ' change.
            skipflag = 1
            Call biblio_for_feature(Me.ListBox5, CInt(FID), 1)
            skipflag = 0
            Exit Sub
        End If

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim result = add_feature(Me.ToolStripTextBox1.Text)
        ' The feature names are read again, so the new feature's report finds its name.
        If result = True Then
            Call load_Feature_Type_Name_data_dictionary()
            Call feature_list_listbox(Me.ListBox1, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if no row already has exactly this name and a new row holding it was
    ''' added. Single quotes are doubled for the SQL literal, so O'Brien is queried as 'O''Brien'.
    ''' </summary>
    Private Function add_feature(ByVal fname) As Boolean
        add_feature = False
        Dim sql As String
        Dim pdb As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine

        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")
        sql = "SELECT * from [F01 Features]"

        Dim allfeat As Recordset
        allfeat = pdb.OpenRecordset(sql)
        If Not allfeat.EOF Then allfeat.MoveLast()
        Dim feature_count = allfeat.RecordCount
        allfeat.Close()


        sql = "SELECT * from [F01 Features] where [Feature name] = '" & Replace(fname, "'", "''") & "'"
        Dim newfeat As Recordset = pdb.OpenRecordset(sql)
        ' For a duplicate name, the message is shown, focus returns to the name box, and nothing
        ' is written.
        If Not newfeat.EOF Then
            MsgBox("A feature with that name already exists. Please use a different name.", MsgBoxStyle.Critical, "Cannot add feature")
            Me.ToolStripTextBox1.Focus()
            add_feature = False
        Else
            newfeat.AddNew()
            newfeat.Fields("Feature name").Value = fname
            newfeat.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

            add_feature = True
        End If

        newfeat.Close()
        newfeat = Nothing
        pdb.Close()
        pdb = Nothing
    End Function

    ''' <summary>
    ''' EndEdit commits the cell being typed in, so its value is in the grid before
    ''' save_feature_data reads it.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        Dim FID
        Me.FeatureGrid.EndEdit()
        FID = CType(Me.ListBox1.SelectedItem, clsItemData).ItemData
        Call save_feature_data(FID)


    End Sub
    ''' <summary>
    ''' Writes every grid row back into the matching field of the FID record inside a single
    ''' Edit/Update pair. Rows are matched to fields by Parameter text, not by position.
    ''' </summary>
    Private Sub save_feature_data(ByVal FID)
        Dim sql As String
        Dim rowindex, PName

        Dim pdb As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine

        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        sql = "SELECT * from [F01 Features] where [FID] = " & FID
        Dim FD As Recordset = pdb.OpenRecordset(sql)
        FD.Edit()
        rowindex = -1
        Do
            rowindex = rowindex + 1
            PName = Me.FeatureGrid.Rows.Item(rowindex).Cells("Parameter").Value
            FD.Fields(PName).Value = Me.FeatureGrid.Rows.Item(rowindex).Cells("Value").Value
            If rowindex = Me.FeatureGrid.Rows.Count - 1 Then Exit Do
        Loop

        FD.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)


        FD.Close()
        FD = Nothing
        pdb.Close()
        pdb = Nothing

    End Sub
    ''' <summary>
    ''' The menu item toggles its own Checked state. When checked, the list is reloaded with False,
    ''' matching the active-only menu label; when unchecked, it is reloaded with True.
    ''' </summary>
    Private Sub ShowActiveFeaturesOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowActiveFeaturesOnlyToolStripMenuItem.Click
        Me.ShowActiveFeaturesOnlyToolStripMenuItem.Checked = Not Me.ShowActiveFeaturesOnlyToolStripMenuItem.Checked

        If Me.ShowActiveFeaturesOnlyToolStripMenuItem.Checked = True Then
            Call feature_list_listbox(Me.ListBox1, False)
        Else
            Call feature_list_listbox(Me.ListBox1, True)
        End If
    End Sub


    ''' <summary>
    ''' Loads ListBox2 with the selected feature's linked indicators. Each item's text comes from
    ''' get_indicator_details(IID, 1) and its ItemData is the IID as a Long. ListBox2 is then the
    ''' working copy that ToolStripButton4 and ToolStripButton5 edit and ToolStripButton3 saves.
    ''' </summary>
    Private Sub get_feature_impact()
        Dim sql As String
        Dim FID
        Dim pdb As DAO.Database
        FID = CType(Me.ListBox1.SelectedItem, clsItemData).ItemData
        Dim ws As DAO.DBEngine = New DAO.DBEngine

        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        sql = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID
        Dim FL As Recordset = pdb.OpenRecordset(sql)

        Dim counter, count

        Me.ListBox2.Items.Clear()
        If Not FL.EOF Then
            ' A DAO RecordCount only counts records visited so far, so the code moves to the end
            ' to get the true total, then back to the start.
            FL.MoveLast()
            count = FL.RecordCount
            FL.MoveFirst()
            counter = 0
            ' Counter loop bounded by the total. With 2 rows, it adds a row, moves next, adds a
            ' row, then exits with counter = 2 without moving past the end.
            Do
                counter = counter + 1
                Me.ListBox2.Items.Add(New clsItemData(get_indicator_details(FL.Fields("IID").Value, 1), CType(FL.Fields("IID").Value, Long)))
                If counter = count Then Exit Do
                FL.MoveNext()
            Loop
        End If

        FL.Close()
        FL = Nothing
        pdb.Close()
        pdb = Nothing

    End Sub

    ''' <summary>
    ''' Searches by text only; the other filter arguments are left empty or zero.
    ''' </summary>
    Private Sub ToolStripButton7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        Dim searchstring = Me.ToolStripTextBox2.Text
        Call indicator_search_listbox(Me.ListBox4, searchstring, "", "", 0, 0, True, False)
    End Sub

    Private Sub ToolStripTextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox2.KeyPress
        ' Key code 13 (Enter) runs the same search as the button.
        If Asc(e.KeyChar) = 13 Then Call ToolStripButton7_Click(sender, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Copies the selected search result into ListBox2 unless an item with the same IID is already
    ''' there. The linear scan exits the whole sub on a match. An empty ListBox2 jumps straight to
    ''' the add step, because the loop would otherwise read item 0.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click

        If Me.ListBox4.SelectedItem Is Nothing Then Exit Sub
        Dim IID = CType(Me.ListBox4.SelectedItem, clsItemData).ItemData
        If IsNothing(IID) = True Then Exit Sub
        If Me.ListBox2.Items.Count = 0 Then GoTo add
        Dim icount
        icount = -1
        Do
            icount = icount + 1
            If CType(Me.ListBox2.Items.Item(icount), clsItemData).ItemData = IID Then Exit Sub
            If icount = Me.ListBox2.Items.Count - 1 Then Exit Do
        Loop
add:
        ' The new item reuses the search item's display text, so it may read differently from the
        ' text get_feature_impact builds.
        Me.ListBox2.Items.Add(New clsItemData(Me.ListBox4.SelectedItem.ToString, IID))

    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        ' Does nothing without a selected item. The database is unchanged until ToolStripButton3
        ' saves.
        Dim sel_index = Me.ListBox2.SelectedIndex
        If sel_index = -1 Then Exit Sub
        Me.ListBox2.Items.RemoveAt(sel_index)
    End Sub

    ''' <summary>
    ''' The stored link set is replaced rather than merged. Every existing row for the FID is
    ''' deleted, then one row is added per ListBox2 item in list order. An empty ListBox2 therefore
    ''' leaves the feature with no indicator links. The same recordset is used for both the deletes
    ''' and the AddNew calls.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        'delete all IDs related to FID and rewrite

        Dim sql As String
        Dim FID, i, count

        Dim pdb As DAO.Database
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        FID = CType(Me.ListBox1.SelectedItem, clsItemData).ItemData
        ' An FID equal to Nothing (0 for a numeric ItemData) stops the save before the database is
        ' opened.
        If FID = Nothing Then Exit Sub
        Dim ws As DAO.DBEngine = New DAO.DBEngine
        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        sql = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID
        Dim GD As Recordset = pdb.OpenRecordset(sql)
        If Not GD.EOF Then
            GD.MoveLast()
            count = GD.RecordCount
            GD.MoveFirst()
            i = 0
            Do
                i = i + 1
                ' The total is captured before deleting, so the loop runs exactly that many times.
                ' MoveNext steps off each deleted record.
                GD.Delete()
                If i = count Then Exit Do
                GD.MoveNext()
            Loop
        End If
        If Me.ListBox2.Items.Count = 0 Then GoTo complete
        i = -1
        Do
            i = i + 1
            GD.AddNew()
            GD.Fields("FID").Value = CInt(FID)
            GD.Fields("IID").Value = CInt(CType(Me.ListBox2.Items.Item(i), clsItemData).ItemData)
            GD.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            If i = Me.ListBox2.Items.Count - 1 Then Exit Do
        Loop
complete:

        GD.Close()
        GD = Nothing
        pdb.Close()
        pdb = Nothing

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Call feature_info_display()

    End Sub

    ''' <summary>
    ''' The list is hidden while biblio_list fills it, so it isn't redrawn for each added item.
    ''' skipflag stops ListBox6's handler from firing during the fill.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        skipflag = 1
        Me.ListBox6.Visible = False
        Call biblio_list(Me.ListBox6, Me.ToolStripTextBox3.Text)
        Me.ListBox6.Visible = True
        skipflag = 0
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    Private Sub ToolStripTextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox3.KeyPress
        If Asc(e.KeyChar) = 13 Then Call ToolStripButton10_Click(sender, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same duplicate check as the indicator add, but it copies from ListBox6 into ListBox5 and
    ''' compares by QID. An empty ListBox5 goes straight to the add step.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton6.Click
        Dim icount
        If Me.ListBox6.SelectedItem Is Nothing Then Exit Sub
        Dim QID = CType(Me.ListBox6.SelectedItem, clsItemData).ItemData
        If IsNothing(QID) = True Then Exit Sub
        If Me.ListBox5.Items.Count = 0 Then GoTo add

        icount = -1
        Do
            icount = icount + 1
            If CType(Me.ListBox5.Items.Item(icount), clsItemData).ItemData = QID Then Exit Sub
            If icount = Me.ListBox5.Items.Count - 1 Then Exit Do
        Loop
add:
        Me.ListBox5.Items.Add(New clsItemData(Me.ListBox6.SelectedItem.ToString, QID))
    End Sub

    ''' <summary>
    ''' Removing the selected item changes the selection, which would otherwise fire ListBox5's
    ''' handler while the list is changing.
    ''' </summary>
    Private Sub ToolStripButton8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton8.Click
        Dim sel_index
        If Me.ListBox5.SelectedIndex = -1 Then Exit Sub
        skipflag = 1
        sel_index = Me.ListBox5.SelectedIndex
        Me.ListBox5.Items.RemoveAt(sel_index)
        skipflag = 0
    End Sub

    ''' <summary>
    ''' Same delete-then-rewrite pattern for [F04 Feature-Biblio], for the selected feature's FID.
    ''' Each ListBox5 item supplies a RID.
    ''' </summary>
    Private Sub ToolStripButton9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        'delete all IDs related to FID and rewrite

        Dim sql As String
        Dim i, count, FID, RID
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        FID = CInt(CType(Me.ListBox1.SelectedItem, clsItemData).ItemData)
        ' FID is converted with CInt first, so a zero FID ends the save here.
        If FID = Nothing Then Exit Sub
        Dim pdb As DAO.Database
        Dim ws As DAO.DBEngine = New DAO.DBEngine
        pdb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")


        sql = "SELECT * from [F04 Feature-Biblio] where [FID] = " & FID
        Dim GD As Recordset = pdb.OpenRecordset(sql)
        If Not GD.EOF Then
            GD.MoveLast()
            count = GD.RecordCount
            GD.MoveFirst()
            i = 0
            Do
                i = i + 1
                GD.Delete()
                If i = count Then Exit Do
                GD.MoveNext()
            Loop
        End If
        If Me.ListBox5.Items.Count = 0 Then GoTo complete
        i = -1
        Do
            i = i + 1
            GD.AddNew()
            ' Each ListBox5 ItemData is converted to an integer RID before being stored next to
            ' the FID.
            RID = CInt(CType(Me.ListBox5.Items.Item(i), clsItemData).ItemData)
            GD.Fields("FID").Value = FID
            GD.Fields("RID").Value = RID
            GD.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            If i = Me.ListBox5.Items.Count - 1 Then Exit Do
        Loop
complete:

        GD.Close()
        GD = Nothing
        pdb.Close()
        pdb = Nothing

    End Sub

    ''' <summary>
    ''' Shows the chosen reference's details in the status bar. Selection changes made while
    ''' skipflag is 1 are ignored.
    ''' </summary>
    Private Sub ListBox5_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        Dim RID

        If skipflag = 1 Then Exit Sub
        RID = CType(Me.ListBox5.SelectedItem, clsItemData).ItemData

        Me.ToolStripStatusLabel1.Text = get_biblio_details(RID, 1)

    End Sub

    Private Sub ListBox6_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox6.SelectedIndexChanged
        Dim RID

        If skipflag = 1 Then Exit Sub
        RID = CType(Me.ListBox6.SelectedItem, clsItemData).ItemData

        Me.ToolStripStatusLabel1.Text = get_biblio_details(RID, 1)
    End Sub

    ''' <summary>
    ''' Double-clicking a search result runs the same duplicate-checked add as ToolStripButton4.
    ''' </summary>
    Private Sub ListBox4_DoubleClick(sender As Object, e As System.EventArgs) Handles ListBox4.DoubleClick
        Call ToolStripButton4_Click(sender, New System.EventArgs())
    End Sub
End Class
