''' <summary>
''' Administers indicator records in an Access database through DAO: it covers a filtered indicator
''' list, a two-column parameter grid for the selected indicator, that indicator's bibliography
''' references, and its link to a group in either a species-group tree or an ecosystem-services
''' tree. Selecting an indicator in ListBox1, or changing tab, runs indicator_info_display, which
''' rebuilds the grid with set_IndiDetails, fills it with load_IndiDetails and then highlights the
''' linked tree node with highlight_group. Saving reads the grid back row by row, and the Parameter
''' labels double as field names of [A01 Indicator List], so set_IndiDetails must have run before
''' any load or save. The skipflag field is set to 1 around code that fills or changes lists, so
''' that several selection-change handlers return early instead of reacting. Each database routine
''' opens its own connection and closes it at the end.
''' </summary>
Public Class frmAdminIndicators
    ''' <summary>
    ''' Set to 1 while lists, combos or the tree are changed by code, so the combo and list box
    ''' SelectedIndexChanged handlers that check it do nothing; it is reset to 0 afterwards.
    ''' </summary>
    Dim skipflag As Integer
    Dim current_indi As Integer
    ''' <summary>
    ''' Holds 1 when TreeView1 shows the species-group tree and 2 when it shows the ES tree,
    ''' matching the ItemData of ToolStripComboBox3; highlight_group uses it to rebuild the tree
    ''' only when the type changes.
    ''' </summary>
    Dim current_tree As Integer 'SpGH or ES

    Private Sub frmAdminIndicators_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' skipflag stays 1 until every combo and list is filled, so the SelectedIndexChanged
        ' events raised by the filling do not start searches or tree rebuilds.
        skipflag = 1

        ' The form takes the screen size minus 120 pixels, placed 60 pixels in, which leaves a
        ' 60-pixel margin on every side; on a 1920x1080 screen it is 1800x960 at (60,60).
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)

        ' The ItemData values 1 and 2 are the tree-type codes used by current_tree and
        ' highlight_group, and the order of adding matters because highlight_group selects item
        ' tree_type - 1.
        Me.ToolStripComboBox3.Items.Add(New clsItemData("Biodiversity", 1))
        Me.ToolStripComboBox3.Items.Add(New clsItemData("Ecosystem services", 2))
        Me.ToolStripComboBox3.SelectedIndex = 0

        Call SpGH_treeview(Me.TreeView1, "All", "All", True)
        current_tree = 1

        Call IID_Cat01_toolstripcombo(Me.ToolStripComboBox2)
        Call feature_list_toolstrip_combobox(Me.ToolStripComboBox1, True, False)

        ' The first listing uses empty text and category filters with zero IDs.
        Call indicator_search_listbox(Me.ListBox1, "", "", "", 0, 0, True, False)

        skipflag = 0
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub indi_search()
        ' Both combos must have a selected clsItemData; the category combo's ItemData is turned
        ' into a one-letter code below.
        Dim ID_cat01 = CInt(DirectCast(Me.ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim FC_ID = CInt(DirectCast(Me.ToolStripComboBox1.SelectedItem, clsItemData).ItemData)

        Dim cat01_code = ""
        ' IDs 1, 2 and 3 map to "B", "E" and "F"; 0, or any other value, leaves the code empty.
        If ID_cat01 = 0 Then cat01_code = ""
        If ID_cat01 = 1 Then cat01_code = "B"
        If ID_cat01 = 2 Then cat01_code = "E"
        If ID_cat01 = 3 Then cat01_code = "F"

        Call indicator_search_listbox(Me.ListBox1, Me.ToolStripTextBox1.Text, "", cat01_code, FC_ID, current_indi, Me.ShowActiveIndicatorsOnlyToolStripMenuItem.Checked, False)
    End Sub


    Private Sub ToolStripTextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress
        ' Character 13 is Enter, so pressing Enter in the search box runs the same search as the
        ' search button.
        If Asc(e.KeyChar) = 13 Then
            Call ToolStripButton9_Click(sender, New System.EventArgs)
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the detail grid from scratch with 15 fixed rows whose Parameter text is exactly a
    ''' field name of [A01 Indicator List]; load_IndiDetails, save_indicator_data and
    ''' highlight_group all find fields through these labels, so renaming a label means renaming the
    ''' matching database field.
    ''' </summary>
    Private Sub set_IndiDetails()
        Me.IndiDetailsGrid.Rows.Clear()
        Me.IndiDetailsGrid.Columns.Clear()
        Me.IndiDetailsGrid.Columns.Add("Parameter", "Parameter")
        Me.IndiDetailsGrid.Columns.Add("Value", "Value")

        ' The Parameter column is read-only because its text is used as the field name when
        ' saving.
        Me.IndiDetailsGrid.Columns(0).ReadOnly = True

        Me.IndiDetailsGrid.Rows.Add()
        Dim last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Group"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Indicator name"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Type"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Category 01"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "ESID"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "SGID"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "DBF name"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Unit"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Description"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Origins"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Output type"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Impact direction"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Scaling"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Area importance"

        Me.IndiDetailsGrid.Rows.Add()
        last_row = Me.IndiDetailsGrid.Rows.Count - 1
        Me.IndiDetailsGrid.Rows(last_row).Cells("Parameter").Value = "Active"
    End Sub


    ''' <summary>
    ''' Fills the Value column for the indicator IID by walking the grid rows top to bottom and
    ''' reading the field named by each row's Parameter label from the single matching record.
    ''' </summary>
    Private Sub load_IndiDetails(ByVal IID)
        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim fldname
        Dim row_no

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        ' IID is concatenated straight into the SQL, so it must be a numeric ID.
        strsql = "SELECT * from [A01 Indicator List] where [IID] = " & IID

        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)

        row_no = -1
        ' The exit test sits at the end of the loop, so the grid must already hold at least one
        ' row, which set_IndiDetails provides.
        Do
            row_no += 1
            fldname = Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value
            Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value = rs.Fields(fldname).Value

            If row_no = Me.IndiDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        'word wrap for the value column and other formats
        Me.IndiDetailsGrid.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.IndiDetailsGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.IndiDetailsGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.IndiDetailsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Call indicator_info_display()
    End Sub

    ''' <summary>
    ''' Shows the selected indicator on whichever tab is open: tabs 0 and 2 both rebuild and fill
    ''' the parameter grid and then highlight the linked group, while tab 1 lists its bibliography
    ''' references in ListBox5.
    ''' </summary>
    Private Sub indicator_info_display()
        ' With no indicator selected (for example while ListBox1 is being refilled), nothing is
        ' loaded.
        If Me.ListBox1.SelectedItem Is Nothing Then Exit Sub
        Dim IID = DirectCast(Me.ListBox1.SelectedItem, clsItemData).ItemData

        If Me.TabControl1.SelectedIndex = 0 Then
            Call set_IndiDetails()
            Call load_IndiDetails(IID)
            Call highlight_group()
        ElseIf Me.TabControl1.SelectedIndex = 1 Then
            ' skipflag keeps ListBox5_SelectedIndexChanged from looking up reference details while
            ' the list is being filled.
            skipflag = 1
            Call biblio_for_indicator(Me.ListBox5, IID, 1)
            skipflag = 0
        ElseIf Me.TabControl1.SelectedIndex = 2 Then
            Call set_IndiDetails()
            Call load_IndiDetails(IID)
            Call highlight_group()
        End If

        Me.ToolStripStatusLabel1.Text = IID
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Call save_indicator_info()
    End Sub

    Private Sub save_indicator_info()
        ' EndEdit commits a cell that is still being edited, so a value typed just before saving
        ' is included.
        Me.IndiDetailsGrid.EndEdit()

        ' An indicator must be selected in ListBox1; its ItemData is the IID of the record to
        ' update.
        Dim IID = DirectCast(Me.ListBox1.SelectedItem, clsItemData).ItemData

        Call save_indicator_data(IID)
    End Sub

    ''' <summary>
    ''' Writes every grid row back to the record of IID, using each row's Parameter label as the
    ''' field name, and commits all the changes with one Update after the loop.
    ''' </summary>
    Private Sub save_indicator_data(ByVal IID)
        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim fldname, fldvalue
        Dim row_no

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strsql = "SELECT * from [A01 Indicator List] where [IID] = " & IID

        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)
        ' The Finally block closes the recordset and database even when a field write throws, for
        ' example on a value of the wrong type.
        Try
        rs.Edit()

        row_no = -1
        Do
            row_no += 1
            fldname = Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value
            ' DBNull cell values are turned into Nothing before they are written to the field.
            If IsDBNull(Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value) Then Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value = Nothing

            If fldname = "DBF name" Then
                If IsNothing(Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value) = False Then
                    fldvalue = Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value
                    ' A DBF name longer than 10 characters (for example an 11-character name) is
                    ' not written to the field; the jump skips only this row's write and the loop
                    ' goes on with the next row.
                    If fldvalue.length > 10 Then
                        MsgBox("The DBF name is greater than 10 characters. Please enter a different name. This data has not been saved", MsgBoxStyle.Critical, "DBF Name too long")
                        GoTo skip_save_IID
                    End If
                End If
            End If
            rs.Fields(fldname).Value = Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value
skip_save_IID:
            If row_no = Me.IndiDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        Finally
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        End Try
    End Sub

    Private Sub ShowActiveIndicatorsOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowActiveIndicatorsOnlyToolStripMenuItem.Click
        ' The menu item's checked state is flipped here rather than by the control, and the new
        ' state is used as the active-only filter of the search.
        Me.ShowActiveIndicatorsOnlyToolStripMenuItem.Checked = Not Me.ShowActiveIndicatorsOnlyToolStripMenuItem.Checked
        Call indi_search()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        Call indi_search()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' The text in the search box is used as the new indicator's name, and the list is
        ' refreshed only when a record was really added.
        Dim add_result = add_indicator(Me.ToolStripTextBox1.Text)
        If add_result = True Then Call indi_search()
    End Sub

    ''' <summary>
    ''' Adds an indicator record named Iname unless one with exactly that name already exists, and
    ''' returns True only when a record was inserted.
    ''' </summary>
    Private Function add_indicator(ByVal Iname) As Boolean
        add_indicator = False

        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim Iname_quoted, rec_count

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strsql = "SELECT * from [A01 Indicator List]"
        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)
        If Not rs.EOF Then rs.MoveLast()
        rec_count = rs.RecordCount
        rs.Close()

        ' Apostrophes are doubled for the SQL literal, e.g. Bird's -> Bird''s. The Indicator name
        ' field gets the name as typed.
        Iname_quoted = Replace(Iname, "'", "''")

        strsql = "SELECT * from [A01 Indicator List] where [Indicator name] = '" & Iname_quoted & "'"

        rs = db.OpenRecordset(strsql)
        ' Any matching record means the name is taken: the user is told, the focus goes back to
        ' the name box and no record is added.
        If rs.EOF = False Then
            MsgBox("An indicator metric with that name already exists. Please use a different name.", MsgBoxStyle.Critical, "Cannot add Indicator")
            Me.ToolStripTextBox1.Focus()
            add_indicator = False
        Else
            rs.AddNew()

            rs.Fields("Indicator name").Value = Iname
            ' A new indicator starts as active, with impact direction "P" and scaling "A"; every
            ' other field is left at its table default.
            rs.Fields("Active").Value = "Y"
            rs.Fields("Impact direction").Value = "P"
            rs.Fields("Scaling").Value = "A"
            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            add_indicator = True
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function


    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        ' Ignored while skipflag is set, for example while the form is loading.
        If skipflag = 1 Then Exit Sub
        Call indi_search()
    End Sub


    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Call indi_search()
    End Sub


    '********************************  indicator - biblio

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click 'save indicator-biblio reference
        ' Replaces every bibliography link of the selected indicator with the references currently
        ' in ListBox5: all existing [A05 Indicator-Biblio] rows for the IID are deleted, then one
        ' row per list item is added.
        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim rec_count, row_no

        Dim IID = CInt(DirectCast(Me.ListBox1.SelectedItem, clsItemData).ItemData)
        ' Nothing compared with an Integer is 0, so an IID of 0 ends the save before the database
        ' is opened.
        If IID = Nothing Then Exit Sub

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        'first clear all the IID from the current database
        strsql = "SELECT * from [A05 Indicator-Biblio] where [IID] = " & IID

        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)
        ' The record count is only exact after MoveLast, so the loop deletes exactly rec_count
        ' records, moving on after each delete.
        If rs.EOF = False Then
            rs.MoveLast()
            rec_count = rs.RecordCount
            rs.MoveFirst()
            row_no = 0
            Do
                row_no += 1
                rs.Delete()
                If row_no = rec_count Then Exit Do
                rs.MoveNext()
            Loop
        End If

        ' An empty ListBox5 still leaves the deletions in place, so the indicator ends up with no
        ' references; for example, 3 old links and 2 listed items give 3 deletions and 2 new rows.
        If ListBox5.Items.Count = 0 Then GoTo skip_save_IID_biblio
        row_no = -1
        Dim refID
        Do
            row_no += 1
            ' New rows are added through the same recordset used for the deletions, each one
            ' taking the indicator's IID and the reference's RID from the item's ItemData.
            rs.AddNew()
            refID = CInt(DirectCast(Me.ListBox5.Items(row_no), clsItemData).ItemData)
            rs.Fields("IID").Value = IID

            rs.Fields("RID").Value = refID
            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            If row_no = Me.ListBox5.Items.Count - 1 Then Exit Do
        Loop

skip_save_IID_biblio:
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub


    '*************************biblio activity

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click 'search biblio
        Cursor.Current = Cursors.WaitCursor ' display the hourglass cursor
        ' The list is hidden while it is filled, and skipflag keeps ListBox6_SelectedIndexChanged
        ' from fetching reference details for each change along the way.
        Me.ListBox6.Visible = False
        skipflag = 1
        Call biblio_list(Me.ListBox6, Me.ToolStripTextBox3.Text)
        skipflag = 0
        Me.ListBox6.Visible = True
        Cursor.Current = Cursors.Default ' return to normal 
    End Sub


    Private Sub ToolStripTextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ToolStripTextBox3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Call ToolStripButton10_Click(sender, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Adds the reference selected in the search results to the indicator's reference list, unless
    ''' an item with the same ID is already in that list.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click 'add selected biblio item to the list
        If Me.ListBox6.SelectedItem Is Nothing Then Exit Sub
        Dim refID = CInt(DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData)

        If IsNothing(refID) = True Then Exit Sub

        If ListBox5.Items.Count = 0 Then GoTo proceed_to_add
        Dim row_no = -1
        ' The loop compares each listed reference ID with the selected one and exits the whole
        ' method on a match, so duplicates are never added.
        Do
            row_no += 1
            If DirectCast(Me.ListBox5.Items(row_no), clsItemData).ItemData = refID Then Exit Sub
            If row_no = Me.ListBox5.Items.Count - 1 Then Exit Do
        Loop
proceed_to_add:
        ' The new item reuses the display text of the search result and stores the reference ID as
        ' a Long.
        Me.ListBox5.Items.Add(New clsItemData(Me.ListBox6.SelectedItem.ToString, CLng(refID)))
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click 'remove selected biblio item to the list
        ' skipflag keeps ListBox5_SelectedIndexChanged from running while the removal shifts the
        ' selection; a SelectedIndex of -1 means nothing is selected and nothing is removed.
        skipflag = 1
        Dim row_no = Me.ListBox5.SelectedIndex
        If row_no >= 0 Then Me.ListBox5.Items.RemoveAt(row_no)
        skipflag = 0
    End Sub

    Private Sub ListBox6_DoubleClick(sender As Object, e As EventArgs) Handles ListBox6.DoubleClick
        Call ToolStripButton6_Click(sender, New EventArgs)
    End Sub


    Private Sub ListBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox6.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' The selected reference's ID is looked up, and the returned text is shown in the second
        ' status label.
        Dim ref_ID = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData

        Me.ToolStripStatusLabel2.Text = get_biblio_details(ref_ID, 1)
    End Sub


    Private Sub ListBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox5.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        Dim ref_ID = CInt(DirectCast(Me.ListBox5.SelectedItem, clsItemData).ItemData)

        Me.ToolStripStatusLabel2.Text = get_biblio_details(ref_ID, 1)
    End Sub


    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Switching tab reloads the selected indicator, because each tab shows a different part of
        ' it.
        Call indicator_info_display()
    End Sub


    Private Sub ToolStripComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        ' ItemData 1 builds the species-group tree; any other value builds the ES tree, labelled
        ' by the plain-English name column.
        Dim tree_type = DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData

        If tree_type = 1 Then
            Call SpGH_treeview(Me.TreeView1, "All", "All", True)
        Else
            Call ES_treeview(Me.TreeView1, "All", "All", True, "ES name plain english")
        End If
        current_tree = tree_type
    End Sub

    ''' <summary>
    ''' Selects and highlights the tree node of the group the loaded indicator is linked to, reading
    ''' SGID and ESID from the grid, so it must run after load_IndiDetails.
    ''' </summary>
    Private Sub highlight_group()
        Dim SGID = Nothing
        Dim ESID = Nothing
        Dim tree_type, linknodeID, group_level

        Dim row_no = -1

        Do
            row_no += 1
            If Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value = "SGID" Then SGID = Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value
            If Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value = "ESID" Then ESID = Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value
            If row_no = Me.IndiDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        ' Empty database values come back as DBNull and are treated the same as no link.
        If IsDBNull(SGID) = True Then SGID = Nothing
        If IsDBNull(ESID) = True Then ESID = Nothing

        ' A link exists only through SGID gives the species tree; when ESID is set, the ES tree is
        ' chosen even if SGID is also set. For example, SGID 4 with no ESID gives tree 1 and node
        ' 4, while SGID 4 with ESID 7 gives tree 2 and node 7.
        If IsNothing(SGID) = True And IsNothing(ESID) = True Then
            Exit Sub
        ElseIf IsNothing(SGID) = False And IsNothing(ESID) = True Then
            tree_type = 1
            linknodeID = SGID
        Else
            tree_type = 2
            linknodeID = ESID
        End If

        ' The tree is rebuilt only when the needed type differs from the one already shown.
        If tree_type = 1 Then
            If current_tree <> 1 Then
                Call SpGH_treeview(Me.TreeView1, "All", "All", True)
            End If
        Else
            If current_tree <> 2 Then
                Call ES_treeview(Me.TreeView1, "All", "All", True, "ES name plain english")
            End If
        End If

        current_tree = tree_type

        ' The combo is brought in line with the tree shown, and skipflag stops its handler from
        ' rebuilding the tree a second time.
        skipflag = 1
        Me.ToolStripComboBox3.SelectedIndex = tree_type - 1
        skipflag = 0

        ' Any earlier highlight is cleared from the whole tree before the new node is marked.
        Call reset_bold_TV1()

        If IsNothing(linknodeID) = False Then
            If linknodeID <> 0 Then 'no link
                If tree_type = 1 Then
                    ' The returned group level becomes the level part of the node key searched for
                    ' below.
                    group_level = get_species_group_info(linknodeID, 3)
                Else
                    group_level = get_es_group_details(linknodeID, 5)
                End If

                Try
                    Dim FoundNodes() As TreeNode
                    ' Node keys have the form "G" & level & "~" & ID, so a level-3 group with ID
                    ' 15 is found under "G3~15"; the search includes child nodes at every depth,
                    ' and when several nodes match, the last one found stays selected.
                    FoundNodes = TreeView1.Nodes.Find("G" & group_level & "~" & linknodeID, True)
                    ' With no matching node, the first root node is selected instead.
                    If FoundNodes.Length = 0 Then TreeView1.SelectedNode = Me.TreeView1.Nodes(0)

                    For intLoop As Integer = 0 To FoundNodes.Length - 1
                        TreeView1.SelectedNode = FoundNodes(intLoop)
                    Next
                Catch
                    'fallback if the linked group cannot be found: select the first node
                    TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                End Try

                ' The selected node is shown bold on a light blue background; the same marking is
                ' used by ToolStripButton11_Click.
                TreeView1.SelectedNode.NodeFont = New Font(TreeView1.Font, FontStyle.Bold)
                ' Assigning the same text again after the font change makes the TreeView remeasure
                ' the label for the wider bold font.
                TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text
                TreeView1.SelectedNode.BackColor = Color.LightSkyBlue
            End If
        End If
    End Sub


    ''' <summary>
    ''' Recursively resets every node under ParentNode, or the whole tree when no parent is given,
    ''' to regular font, black text and white background, which removes highlights set elsewhere.
    ''' </summary>
    Private Sub reset_bold_TV1(Optional ByRef ParentNode As TreeNode = Nothing)
        Dim ChildNode As TreeNode

        Dim NodeList As TreeNodeCollection
        If ParentNode Is Nothing Then 'start at top
            NodeList = Me.TreeView1.Nodes
        Else
            NodeList = ParentNode.Nodes
        End If

        For Each ChildNode In NodeList
            ChildNode.NodeFont = New Font(TreeView1.Font, FontStyle.Regular)
            ChildNode.ForeColor = Color.Black
            ChildNode.BackColor = Color.White

            If ChildNode.Nodes.Count > 0 Then
                reset_bold_TV1(ChildNode)
            End If
        Next ChildNode
    End Sub
    ''' <summary>
    ''' Links the selected indicator to the group selected in the tree: the group ID is written into
    ''' the SGID or ESID row of the grid, and the whole grid is then saved.
    ''' </summary>
    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click 'link indicator to group
        ' Part 2 of the node details is taken as the group ID in both branches; for example, a
        ' species-tree node with ID 15 puts 15 in the SGID row.
        Dim group_type = get_details_from_node(Me.TreeView1.SelectedNode, 1)
        Dim group_id, node_id
        If group_type = "G" Then
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            group_id = CInt(node_id)
        Else
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            group_id = CInt(node_id)
        End If

        Dim IID = CInt(DirectCast(Me.ListBox1.SelectedItem, clsItemData).ItemData)

        Dim ParameterName
        Dim ESorSG_flag = DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData

        ' The field is chosen from the tree type in ToolStripComboBox3: 1 uses SGID and any other
        ' value uses ESID.
        If ESorSG_flag = 1 Then
            ParameterName = "SGID"
        Else
            ParameterName = "ESID"
        End If

        Dim row_no = -1

        Do
            row_no += 1
            If Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value = ParameterName Then
                Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value = group_id
                Exit Do
            End If
            If row_no = Me.IndiDetailsGrid.Rows.Count - 1 Then Exit Do

        Loop

        ' Saving goes through the full grid save, so any other unsaved edits in the grid are
        ' written too, and the grid must hold the indicator selected in ListBox1.
        Call save_indicator_info()

        Call reset_bold_TV1()

        TreeView1.SelectedNode.NodeFont = New Font(TreeView1.Font, FontStyle.Bold)
        TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text
        TreeView1.SelectedNode.BackColor = Color.LightSkyBlue
    End Sub

    ''' <summary>
    ''' Clears the indicator's link for the tree type currently shown by setting SGID or ESID to
    ''' Nothing and saving; a link in the other field is left as it is.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click 'clear link to group

        Dim group_type = get_details_from_node(Me.TreeView1.SelectedNode, 1)
        Dim group_id, node_id
        If group_type = "G" Then
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            group_id = CInt(node_id)
        Else
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            group_id = CInt(node_id)
        End If
        Dim IID = CInt(DirectCast(Me.ListBox1.SelectedItem, clsItemData).ItemData)

        Dim ParameterName
        Dim ESorSG_flag = DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData

        If ESorSG_flag = 1 Then
            ParameterName = "SGID"
        Else
            ParameterName = "ESID"
        End If

        Dim row_no = -1

        Do
            row_no += 1
            If Me.IndiDetailsGrid.Rows(row_no).Cells("Parameter").Value = ParameterName Then
                Me.IndiDetailsGrid.Rows(row_no).Cells("Value").Value = Nothing
                Exit Do
            End If
            If row_no = Me.IndiDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        Call save_indicator_info()

        Call reset_bold_TV1()
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Dim group_type = get_details_from_node(Me.TreeView1.SelectedNode, 1)
        Dim group_id
        If group_type = "G" Then
            group_id = CInt(get_details_from_node(Me.TreeView1.SelectedNode, 2))
        Else
            group_id = CInt(get_details_from_node(Me.TreeView1.SelectedNode, 2))
        End If
        ' Shows the selected node's key, for example "G3~15", in a message box.
        MsgBox(TreeView1.SelectedNode.Name)
    End Sub

    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        ' Right-clicks are ignored here; any other button selects the node under the pointer right
        ' away.
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub

        Dim cur_TV As TreeView = sender
        Dim selected_node As TreeNode = cur_TV.GetNodeAt(e.X, e.Y)
        cur_TV.SelectedNode = selected_node

        Dim group_type = get_details_from_node(Me.TreeView1.SelectedNode, 1)
        Dim node_id
        If group_type = "G" Then
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            ' The node ID shown in the third status label is the parent ID that
            ' ToolStripButton26_Click uses for a new group.
            Me.ToolStripStatusLabel3.Text = node_id
        Else
            node_id = get_details_from_node(Me.TreeView1.SelectedNode, 2)
            Me.ToolStripStatusLabel3.Text = node_id
        End If

    End Sub


    Private Sub ToolStripButton26_Click(sender As Object, e As EventArgs) Handles ToolStripButton26.Click 'add new group
        ' The status label holds a number only after a node has been clicked in the tree.
        If IsNumeric(Me.ToolStripStatusLabel3.Text) = False Then
            MsgBox("Please select an item on the treeview where you want to add the group.", MsgBoxStyle.Critical, "Cannot add group")
            Exit Sub
        End If

        Dim sgorES_flag = DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData
        Dim parent_ID = CInt(Me.ToolStripStatusLabel3.Text)
        ' Part 3 of the node details is the selected node's level; the new group is stored one
        ' level deeper.
        Dim Level_txt = get_details_from_node(Me.TreeView1.SelectedNode, 3)
        Dim Gname = Me.ToolStripTextBox7.Text

        ' After the insert the whole tree is rebuilt, so the new group appears under its parent.
        If sgorES_flag = 1 Then
            Call add_new_group_species(parent_ID, Level_txt, Gname)
            Call SpGH_treeview(Me.TreeView1, "All", "All", True)
        Else
            Call add_new_group_ES(parent_ID, Level_txt, Gname)
            Call ES_treeview(Me.TreeView1, "All", "All", True, "ES name plain english")
        End If
    End Sub

    ''' <summary>
    ''' Inserts a species group under parent_SGID with the level one below Level_txt, so a parent at
    ''' level 2 gives a new group at level 3; Level_txt must be numeric for CInt.
    ''' </summary>
    Private Sub add_new_group_species(ByVal parent_SGID, ByVal Level_txt, ByVal Gname)

        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strsql = "SELECT * from [Sp01 Species Groups]"
        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)

        rs.AddNew()

        rs.Fields("SG parent ID").Value = parent_SGID
        rs.Fields("Species group name").Value = Gname
        rs.Fields("SG Level").Value = CInt(Level_txt) + 1
        rs.Fields("Icon ID").Value = 0
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Inserts an ES group under parent_ESID one level below Level_txt, with the same name in both
    ''' name fields; the ES tree built in this form is labelled from the plain-English name column.
    ''' </summary>
    Private Sub add_new_group_ES(ByVal parent_ESID, ByVal Level_txt, ByVal Gname)

        Dim strsql As String
        Dim db As DAO.Database
        Dim dbEngine As DAO.DBEngine

        dbEngine = New DAO.DBEngine
        db = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        strsql = "SELECT * from [E01 ES CICES]"
        Dim rs As DAO.Recordset = db.OpenRecordset(strsql)

        rs.AddNew()

        rs.Fields("ES parent ID").Value = parent_ESID
        rs.Fields("ES name").Value = Gname
        rs.Fields("ES name plain english").Value = Gname
        rs.Fields("ES Level").Value = CInt(Level_txt) + 1
        rs.Fields("Icon ID").Value = 0
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

End Class
