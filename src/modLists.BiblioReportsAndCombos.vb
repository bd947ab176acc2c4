' Fills Windows Forms list boxes, combo boxes and grid combo cells with display text, mostly read
' from the DAO databases named by efadb and current_fmdb. Each database-backed routine opens its
' own DBEngine connection, reads the records it needs and closes the database before returning, so
' no connection is shared between calls. List and combo items are clsItemData objects pairing a
' display string with a numeric ID, and later lookups compare that ID to skip duplicates or pick
' the selection; grid combo cells get plain strings. Several routines count records first
' (MoveLast, then RecordCount) and then either walk the recordset or query once per Order value
' from 1 to that count, so the Order column sets the display sequence.
Imports DAO

Partial Module modLists

    ''' <summary>
    ''' Lists the RIDs linked to indicator IID in [A05 Indicator-Biblio], one display line per RID
    ''' built from get_biblio_details. With tp = 1 the list is cleared first. Any other tp appends,
    ''' and RIDs already present as ItemData are skipped, so repeated calls for several indicators
    ''' merge into one list without duplicates.
    ''' </summary>
    Public Sub biblio_for_indicator(ByVal lst As ListBox, ByVal IID As Integer, ByVal tp As Integer)
        'tp = 1 for new biblio list
        Dim SQL As String
        Dim i, k, x As Object
        Dim varDetails As Object
        Dim varTest As Object
        Dim c As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [A05 Indicator-Biblio] where [IID] = " & IID
        rec = db.OpenRecordset(SQL)
        If tp = 1 Then
            lst.Items.Clear()
        End If
        ' An empty result jumps straight to the shared exit. rec is already closed here, so the
        ' exit only releases the reference and closes the database.
        If rec.EOF Then
            rec.Close()
            GoTo next_rrr
        End If
        ' DAO reports an accurate RecordCount only after moving to the last record, so the cursor
        ' goes to the end and back before the count x drives the loop.
        rec.MoveLast()
        x = rec.RecordCount()
        rec.MoveFirst()
        For k = 1 To x
            ' Linear scan of the existing items for the current RID. i starts at -1, is bumped
            ' before each test and stops once it reaches the last index. A match jumps to
            ' next_rec, so that record adds nothing.
            If lst.Items.Count > 0 Then
                i = -1
next_i:
                i = i + 1
                varTest = CType(lst.Items(i), clsItemData).ItemData
                If varTest = rec.Fields("RID").Value Then
                    GoTo next_rec
                End If
                If i <> lst.Items.Count - 1 Then GoTo next_i
            End If
            varDetails = ""
            ' get_biblio_details is asked for parts 2, 3 and 4 of the same RID. Part 4, when
            ' present, follows part 2, and part 3 goes in parentheses at the end.
            varTest = get_biblio_details(rec.Fields("RID").Value, 4)
            If Not IsNothing(varTest) And Not IsDBNull(varTest) Then
                ' c counts the commas in part 4. Two or more commas join it with ", ", otherwise
                ' with " & ". For example, "A, B, C" gives c = 2 and "P2, A, B, C (P3)", while "A,
                ' B" gives c = 1 and "P2 & A, B (P3)".
                c = varTest.Split(",").Length - 1
                If c > 1 Then
                    varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2) & ", " & varTest
                Else
                    varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2) & " & " & varTest
                End If
            Else
                varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2)
            End If
            varDetails = varDetails & " (" & get_biblio_details(rec.Fields("RID").Value, 3) & ")"
            ' The RID is kept as ItemData, and the duplicate scan above compares against it on
            ' later records and later calls.
            lst.Items.Add(New clsItemData(varDetails, rec.Fields("RID").Value))
next_rec:
            rec.MoveNext()
        Next k
        rec.Close()
next_rrr:
        rec = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Same procedure as biblio_for_indicator, but reading [F04 Feature-Biblio] by FID. tp = 1
    ''' clears the list; otherwise RIDs already listed are skipped and new ones are appended.
    ''' </summary>
    Public Sub biblio_for_feature(ByVal lst As ListBox, ByVal FID As Integer, ByVal tp As Integer)

        Dim SQL As String
        Dim i, k, x As Object
        Dim varDetails As Object
        Dim varTest As Object
        Dim c As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [F04 Feature-Biblio] where [FID] = " & FID
        rec = db.OpenRecordset(SQL)
        If tp = 1 Then
            lst.Items.Clear()
        End If
        If rec.EOF Then
            rec.Close()
            GoTo next_fff
        End If
        rec.MoveLast()
        x = rec.RecordCount()
        rec.MoveFirst()
        For k = 1 To x
            If lst.Items.Count > 0 Then
                i = -1
next_i:
                i = i + 1
                varTest = CType(lst.Items(i), clsItemData).ItemData
                If varTest = rec.Fields("RID").Value Then
                    GoTo next_rec
                End If
                If i <> lst.Items.Count - 1 Then GoTo next_i
            End If
            varDetails = ""
            varTest = get_biblio_details(rec.Fields("RID").Value, 4)
            If Not IsNothing(varTest) And Not IsDBNull(varTest) Then
                c = varTest.Split(",").Length - 1
                If c > 1 Then
                    varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2) & ", " & varTest
                Else
                    varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2) & " & " & varTest
                End If
            Else
                varDetails = varDetails & get_biblio_details(rec.Fields("RID").Value, 2)
            End If
            varDetails = varDetails & " (" & get_biblio_details(rec.Fields("RID").Value, 3) & ")"
            lst.Items.Add(New clsItemData(varDetails, rec.Fields("RID").Value))
next_rec:
            rec.MoveNext()
        Next k
        rec.Close()
next_fff:
        rec = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with three columns and one row per parameter, ordered by the
    ''' Order field.
    ''' </summary>
    Public Sub parameter_list_grid(ByVal dgv As DataGridView)

        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("PID", "PID")
        dgv.Columns.Add("Parameter", "Parameter")
        dgv.Columns.Add("Order", "Order")
        Dim SQL As String
        Dim i, k, x As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [P01 Parameters]"
        rec = db.OpenRecordset(SQL)
        If rec.EOF Then
            rec.Close()
            GoTo next_pppgrid
        End If
        ' Only the count x is needed from this first query. The recordset is then closed and each
        ' row is fetched again by its Order value.
        rec.MoveLast()
        x = rec.RecordCount()
        rec.MoveFirst()
        rec.Close()
        i = 0
next_i:
        i = i + 1
        ' One query per Order value from 1 to x, so rows appear in Order sequence. This relies on
        ' every value from 1 to the record count matching a record, and only the first match of
        ' each query is read.
        SQL = "SELECT * from [P01 Parameters] where [Order] = " & i
        rec = db.OpenRecordset(SQL)
        dgv.Rows.Add()
        k = dgv.Rows.Count - 1
        dgv.Rows.Item(k).Cells("PID").Value = rec.Fields("PID").Value
        dgv.Rows.Item(k).Cells("Parameter").Value = rec.Fields("Parameter name").Value
        dgv.Rows.Item(k).Cells("Order").Value = rec.Fields("Order").Value
        rec.Close()
        ' Loops until i reaches x; for example, x = 3 reads Order 1, 2 and 3.
        If i <> x Then GoTo next_i
next_pppgrid:
        rec = Nothing
        db.Close()
        db = Nothing
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

    End Sub

    ''' <summary>
    ''' Rebuilds the checked list with the content items of report RID, one per Order value from 1
    ''' to the count, and checks those whose Selected field is 1.
    ''' </summary>
    Public Sub reports_contents_list_checkbox(ByVal lst As CheckedListBox, ByVal RID As Integer)

        '***************************************
        'fills the reports content list in checkboxes
        '***************************************
        Dim SQL As String
        Dim i, k, x As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        lst.Items.Clear()
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [R02 Reports content] where [RID] = " & RID
        rec = db.OpenRecordset(SQL)
        rec.MoveLast()
        x = rec.RecordCount()
        rec.Close()
        i = 0
        For k = 1 To x
            ' Each Order k is fetched separately so items appear in Order sequence. The Content ID
            ' is both the ItemData and the key passed to get_report_content_desc.
            SQL = "SELECT * from [R02 Reports content] where [RID] = " & RID & " and [Order] = " & k
            rec = db.OpenRecordset(SQL)
            lst.Items.Add(New clsItemData(get_report_content_desc(rec.Fields("Content ID").Value), rec.Fields("Content ID").Value))
            ' Because the list was cleared first, i - 1 after the increment is the index of the
            ' item just added; for example, the third item gets index 2.
            i = i + 1
            ' Any Selected value other than 1 leaves the item unchecked.
            If rec.Fields("Selected").Value = 1 Then
                lst.SetItemChecked(i - 1, True)
            Else
                lst.SetItemChecked(i - 1, False)
            End If
            rec.Close()
        Next k
        rec = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Lists every report name from [R01 Reports] with its RID as ItemData. It queries by Order
    ''' from 1 to the count so the list follows the Order field, then selects the first entry.
    ''' </summary>
    Public Sub reports_list_listbox(ByVal lst As ListBox)

        '***************************************
        'fills the reports list in listbox
        '***************************************
        Dim SQL As String
        Dim k, x As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        lst.Items.Clear()
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [R01 Reports]"
        rec = db.OpenRecordset(SQL)
        rec.MoveLast()
        x = rec.RecordCount()
        rec.Close()
        For k = 1 To x
            SQL = "SELECT * from [R01 Reports] where [Order] = " & k
            rec = db.OpenRecordset(SQL)
            lst.Items.Add(New clsItemData(rec.Fields("Report name").Value, rec.Fields("RID").Value))
            rec.Close()
        Next k
        rec = Nothing
        db.Close()
        db = Nothing
        If lst.Items.Count > 0 Then lst.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The ItemData values 0, 1 and 2 equal the item positions, so wbc is used directly as
    ''' SelectedIndex. It must therefore be a valid index for these three items, or -1 for no
    ''' selection.
    ''' </summary>
    Public Sub assume_list(ByVal lst As ComboBox, ByVal wbc As Integer)

        '***************************************
        'fills the worst/best/average case list in comboboxes
        '***************************************
        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Worst case", 0))
        lst.Items.Add(New clsItemData("Best case", 1))
        lst.Items.Add(New clsItemData("Average case", 2))
        lst.SelectedIndex = wbc
    End Sub

    ''' <summary>
    ''' Toolstrip counterpart of assume_list, with the same items and the same direct use of wbc as
    ''' the index.
    ''' </summary>
    Public Sub assume_list_ToolStripComboBox(ByVal lst As ToolStripComboBox, ByVal wbc As Integer)

        '***************************************
        'fills the worst/best/average case list in toolstrip comboboxes
        '***************************************
        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Worst case", 0))
        lst.Items.Add(New clsItemData("Best case", 1))
        lst.Items.Add(New clsItemData("Average case", 2))
        lst.SelectedIndex = wbc
    End Sub

    ''' <summary>
    ''' Grid combo cells receive plain strings with no ID. Items are appended without clearing, so
    ''' each call on the same cell adds another set.
    ''' </summary>
    Public Sub pop_grid_combo_QuESSA_erosion_baseline_settings(ByVal cbo As DataGridViewComboBoxCell)
        'populates the erosion baseline settings cell combobox

        cbo.Items.Add("Actual value (no baseline)")
        cbo.Items.Add("Value relative to baseline")

    End Sub

    ''' <summary>
    ''' Same three cases as assume_list, in the same order.
    ''' </summary>
    Public Sub pop_grid_combo_assume_list_settings(ByVal cbo As DataGridViewComboBoxCell)
        'populates the worse/best/average case combobox on the settings menu

        cbo.Items.Add("Worst case")
        cbo.Items.Add("Best case")
        cbo.Items.Add("Average case")

    End Sub

    ''' <summary>
    ''' Four fixed labels; the cell value is the chosen label text itself.
    ''' </summary>
    Public Sub pop_grid_combo_map_data_types(ByVal cbo As DataGridViewComboBoxCell)
        'populates the map data types cell combobox

        cbo.Items.Add("Per ha")
        cbo.Items.Add("Per ha (normalised)")
        cbo.Items.Add("Scaled by area")
        cbo.Items.Add("Compared to baseline")

    End Sub

    ''' <summary>
    ''' Reads activity names from the current_fmdb database, which is opened without the connect
    ''' string used for efadb. Rows with a null name are excluded, and names are added in the order
    ''' the recordset returns them.
    ''' </summary>
    Public Sub pop_grid_combo_user_treatments(ByVal cbo As DataGridViewComboBoxCell)
        'populates the user actions cell combobox

        Dim SQL As String
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        Dim i, q As Object

        db = DBE.OpenDatabase(current_fmdb, False, False)
        SQL = "SELECT * from [Field activity list] where [Activity name] Is Not Null"
        rec = db.OpenRecordset(SQL)
        ' An empty result skips the loop, and rec is closed on both paths. The counted loop stops
        ' after q records; for example, q = 4 adds four names.
        If Not rec.EOF Then
            rec.MoveLast()
            q = rec.RecordCount
            rec.MoveFirst()
            i = 0
next_UT:
            i = i + 1
            cbo.Items.Add(rec.Fields("Activity name").Value)
            rec.MoveNext()
            If i <> q Then GoTo next_UT
        End If
        rec.Close()
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Adds the item names belonging to option OPID. k stays 0 for an empty result, so the For loop
    ''' runs zero times and nothing is added.
    ''' </summary>
    Public Sub pop_grid_combo_user_options(ByVal cbo As DataGridViewComboBoxCell, ByVal OPID As Integer)

        Dim SQL As String
        Dim i, k As Object
        Dim db As Database
        Dim rec As Recordset
        Dim DBE As New DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [O2 Option items] where [OPID] = " & OPID
        rec = db.OpenRecordset(SQL)
        k = 0
        If Not rec.EOF Then
            rec.MoveLast()
            k = rec.RecordCount()
            rec.MoveFirst()
        End If
        For i = 1 To k
            cbo.Items.Add(rec.Fields("Item name").Value)
            rec.MoveNext()
        Next i
        rec.Close()
        rec = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Fixed two-item list whose selection follows current_IID. The item with matching ItemData is
    ''' selected, and if none matches, the first one is. For example, current_IID = 2 selects
    ''' Biodiversity at index 1, while 7 falls through to index 0.
    ''' </summary>
    Public Sub top_impact_list(ByVal lst As ListBox)
        'populates the top ranked impact/service list
        Dim i, k As Object
        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Ecosystem services", 1))
        lst.Items.Add(New clsItemData("Biodiversity", 2))
        If lst.Items.Count > 0 Then
            k = -1
next_i:
            k = k + 1
            i = CType(lst.Items(k), clsItemData).ItemData
            If i = current_IID Then
                lst.SelectedIndex = k
                GoTo next_k
            End If
            If k = lst.Items.Count - 1 Then
                lst.SelectedIndex = 0
                GoTo next_k
            Else
                GoTo next_i
            End If
        End If
next_k:
    End Sub

    ''' <summary>
    ''' The ItemData values are 1 and 2 rather than the positions 0 and 1, so the index is found by
    ''' scanning for current_SEB_ID instead of being used directly. An unmatched ID such as 0
    ''' selects index 0.
    ''' </summary>
    Public Sub QuESSA_erosion_baseline_toolstrip_combolist(ByVal lst As ToolStripComboBox, ByVal current_SEB_ID As Integer)
        'populates the erosion baseline combolist for QuESSA

        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Actual value (no baseline)", 1))
        lst.Items.Add(New clsItemData("Value relative to baseline", 2))
        Dim i, k As Object
        If lst.Items.Count > 0 Then
            i = -1
next_i:
            i = i + 1
            k = CType(lst.Items(i), clsItemData).ItemData
            If k = current_SEB_ID Then
                lst.SelectedIndex = i
                GoTo next_k
            End If
            If i = lst.Items.Count - 1 Then
                lst.SelectedIndex = 0
                GoTo next_k
            Else
                GoTo next_i
            End If
        End If
next_k:

    End Sub

    ''' <summary>
    ''' ComboBox version of the toolstrip routine above, with the same IDs and the same fallback to
    ''' the first item.
    ''' </summary>
    Public Sub QuESSA_erosion_baseline_combolist(ByVal lst As ComboBox, ByVal current_SEB_ID As Integer)
        'populates the erosion baseline combolist for QuESSA

        lst.Items.Clear()
        lst.Items.Add(New clsItemData("Actual value (no baseline)", 1))
        lst.Items.Add(New clsItemData("Value relative to baseline", 2))
        Dim i, k As Object
        If lst.Items.Count > 0 Then
            i = -1
next_i:
            i = i + 1
            k = CType(lst.Items(i), clsItemData).ItemData
            If k = current_SEB_ID Then
                lst.SelectedIndex = i
                GoTo next_k
            End If
            If i = lst.Items.Count - 1 Then
                lst.SelectedIndex = 0
                GoTo next_k
            Else
                GoTo next_i
            End If
        End If
next_k:

    End Sub

    '**************************
    'Adaptive management lists
    '**************************

    Public Sub pop_grid_combo_FEAST_IUCN(ByVal cbo As DataGridViewComboBoxCell)
        ' Ten fixed status labels, added as plain strings in this order; the cell value is the
        ' label text.
        cbo.Items.Add("Not evaluated")
        cbo.Items.Add("Data deficient")
        cbo.Items.Add("Least concern")
        cbo.Items.Add("Near threatened")
        cbo.Items.Add("Vulnerable")
        cbo.Items.Add("Endangered")
        cbo.Items.Add("Critically endangered")
        cbo.Items.Add("Extinct in the wild")
        cbo.Items.Add("Extinct")
        cbo.Items.Add("Unknown")
    End Sub

    Public Sub pop_grid_combo_FEAST_species_nonparent_groups(ByVal cbo As DataGridViewComboBoxCell)
        'populates the species group combobox with the groups that have no child groups

        Dim SQL, SQL_for_nonparent As String
        Dim db As Database
        Dim rec, rec_for_nonparent As Recordset
        Dim DBE As New DBEngine
        Dim i, q As Object

        ' A group counts as having no children when no row names its SGID in [SG parent ID]. One
        ' extra query runs per group, and only those groups are offered.
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [Sp01 Species Groups]"
        rec = db.OpenRecordset(SQL)
        rec.MoveLast()
        q = rec.RecordCount
        rec.MoveFirst()
        i = 0
next_Sp:
        i = i + 1
        ' Inner query for the current group. An empty result means no child groups, so the group
        ' name is added; names keep the order of the outer recordset.
        SQL_for_nonparent = "SELECT * from [Sp01 Species Groups] where [SG parent ID] = " & rec.Fields("SGID").Value
        rec_for_nonparent = db.OpenRecordset(SQL_for_nonparent)
        If rec_for_nonparent.EOF Then
            cbo.Items.Add(rec.Fields("Species group name").Value)
        End If
        rec_for_nonparent.Close()
        rec.MoveNext()
        If i <> q Then GoTo next_Sp
        rec.Close()
        rec = Nothing
        rec_for_nonparent = Nothing
        db.Close()
        db = Nothing
    End Sub

End Module
