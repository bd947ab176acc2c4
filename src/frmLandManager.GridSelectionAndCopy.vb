' Handles the land manager's single-land saving, group-grid selection, land copying, numeric cell
' input and land renaming. Saving a single land passes DGV_Single to the central save routine and
' then rebuilds the impact report and display. The group grid's row selection is kept in
' DGV_Group_copied: isDGV_Groupmultiselected rebuilds it, clear_auto_select blanks it and
' DGV_Group_reselect writes it back by row index. copy_land opens current_fmdb through DAO,
' inserts a renamed Land row, copies that land's Data and Impact rows under the new LID and leaves
' the new LID in last_LID. Renaming reads the old name from the TreeView node and restores it in
' the grid when the new name is refused.
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Public Sub save_land_data_single_local(ByVal LID, ByVal sPID, ByVal tp)
        ' The impact report, display, stored file settings and recalculate icon are all refreshed
        ' after the central save.
        save_land_data_single_central(LID, sPID, tp, DGV_Single, QuESSA_Impact, ImpactGrid, True, False, False)
        Dim land_area = get_land_details(LID, -4)
        Dim land_name = get_land_name(LID)
        impact_report(land_name, LID, ImpactLIDGrid, ListBox4, US_DisplayImpactsLFM, True)
        report_display()
        store_file_settings(current_fmdb)
        recalcuate_button_icon()
    End Sub

    Private Sub isDGV_Groupmultiselected() 'multiple lands selected from group list
        'check if lands are selected
        Dim SelectedCount
        Dim x As Integer = 0
        SelectedCount = 0

        For x = 0 To Me.DGV_Group.Rows.Count - 1
            If Me.DGV_Group.Rows(x).Selected = True Then
                SelectedCount = SelectedCount + 1
            End If
        Next

        ' Only two or more selected rows count as a multi-selection; one or no selected rows give
        ' False.
        If SelectedCount > 1 Then
            DGV_Group_MSelect = True
        Else
            DGV_Group_MSelect = False
        End If

        ' The copy is rebuilt from nothing on each call, so afterwards it has exactly as many rows
        ' as DGV_Group and row x in one grid matches row x in the other.
        Me.DGV_Group_copied.Columns.Clear()
        Me.DGV_Group_copied.Rows.Clear()
        Me.DGV_Group_copied.Columns.Add("ID", "ID")
        ' Rows.Add with a count adds that many blank rows. The guard skips the call when DGV_Group
        ' is empty.
        If DGV_Group.Rows.Count > 0 Then Me.DGV_Group_copied.Rows.Add(DGV_Group.Rows.Count)

        For x = 0 To Me.DGV_Group.Rows.Count - 1
            If Me.DGV_Group.Rows(x).Selected = True Then
                Me.DGV_Group_copied.Rows(x).Selected = True
            Else
                Me.DGV_Group_copied.Rows(x).Selected = False
            End If
        Next
    End Sub

    Private Sub clear_auto_select()
        ' An empty copy has nothing to deselect, so the method returns at once.
        If Me.DGV_Group_copied.Rows.Count = 0 Then
            Exit Sub
        End If

        'check if lands are selected
        Dim x As Integer = 0

        For x = 0 To Me.DGV_Group_copied.Rows.Count - 1
            Me.DGV_Group_copied.Rows(x).Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Copies the selection state back from DGV_Group_copied, row for row at the same index. The
    ''' copy must have at least as many rows as DGV_Group, so isDGV_Groupmultiselected has to have
    ''' run since DGV_Group last gained rows.
    ''' </summary>
    Private Sub DGV_Group_reselect()
        If DGV_Group.Rows.Count = 0 Then
            Exit Sub
        End If

        'check if lands are selected
        Dim x As Integer
        For x = 0 To DGV_Group.Rows.Count - 1
            If Me.DGV_Group_copied.Rows(x).Selected = True Then
                Me.DGV_Group.Rows(x).Selected = True
            Else
                Me.DGV_Group.Rows(x).Selected = False
            End If
        Next
    End Sub

    Public Sub locate_all_selector()
        AllSelect.Top = 1
        AllSelect.Left = 1
        AllSelect.Text = ""
        ' Making the grid the parent puts AllSelect at (1,1) inside DGV_Group's client area rather
        ' than the form's, over the grid's top-left corner.
        AllSelect.Parent = DGV_Group
        AllSelect.BackColor = Color.Transparent
    End Sub

    Public Sub copy_land(ByVal LID, ByVal GID)
        Dim strSQL As String
        Dim copy_no, x, new_name
        Dim DBLocal As DAO.Database
        Dim rs, rs2 As DAO.Recordset
        Dim dbe As New DAO.DBEngine

        DBLocal = dbe.OpenDatabase(current_fmdb, False, False)

        'find a suitable new land name
        strSQL = "SELECT * from [Land] where [LID] = " & CInt(LID)
        rs = DBLocal.OpenRecordset(strSQL)
        copy_no = 1
        ' Tries numbered names until one is unused. For a land named "Field A", the first try is
        ' "Field A - Copy 1". If that name exists, the next try is "Field A - Copy 2", and so on.
        Do
            new_name = rs.Fields("Land name").Value & " - Copy " & copy_no
            ' Quotes in the name are doubled so a name such as "O'Neil" still forms a valid SQL
            ' string literal.
            strSQL = "SELECT * from [Land] where [Land name] = '" & Replace(new_name, "'", "''") & "'"
            rs2 = DBLocal.OpenRecordset(strSQL)
            ' Leaving here keeps rs2 open, which is why it is closed after the loop and not only
            ' inside it.
            If rs2.EOF = True Then Exit Do
            copy_no = copy_no + 1
            rs2.Close()
        Loop

        rs2.Close()

        strSQL = "SELECT * from [Land]"
        rs2 = DBLocal.OpenRecordset(strSQL)
        rs2.AddNew()
        rs2.Fields("Land name").Value = new_name
        rs2.Fields("GID").Value = GID
        rs2.Update()
        ' The new land's LID is read from the last record of the table, which is taken to be the
        ' row just added.
        rs2.MoveLast()
        x = rs2.Fields("LID").Value
        rs2.Close()
        rs.Close()

        ' last_LID keeps the ID of the newly created land for use after this method returns.
        last_LID = x

        strSQL = "SELECT * from [Data] where [LID] = " & CInt(LID) 'find the data entries associated to the land selected
        rs = DBLocal.OpenRecordset(strSQL)

        ' EOF on a freshly opened recordset means the source land has no rows of this kind, so
        ' nothing is copied.
        If rs.EOF = True Then
            rs.Close()
        Else
            ' In DAO, RecordCount only covers the records visited so far. Moving to the last
            ' record makes it the full count before returning to the first.
            rs.MoveLast()
            Dim nD = rs.RecordCount
            rs.MoveFirst()
            strSQL = "SELECT * from [Data]"
            rs2 = DBLocal.OpenRecordset(strSQL)
            Dim ct = 0
            ' Copies exactly nD rows, each re-keyed to the new LID x. With three Data rows, ct
            ' runs 1, 2, 3 and the loop exits after the third insert.
            Do
                ct = ct + 1
                rs2.AddNew()
                rs2.Fields("LID").Value = x
                rs2.Fields("PID").Value = rs.Fields("PID").Value
                rs2.Fields("Parameter name").Value = rs.Fields("Parameter name").Value
                rs2.Fields("Value ID").Value = rs.Fields("Value ID").Value
                rs2.Fields("Value").Value = rs.Fields("Value").Value
                rs2.Update()
                rs.MoveNext()
                If ct = nD Then Exit Do
            Loop
            rs.Close()
            rs2.Close()
        End If

        ' Impact rows are duplicated the same way, keeping FID, IType, IID, both ranges, Value and
        ' Scaled and changing only LID.
        strSQL = "SELECT * from [Impact] where [LID] = " & CInt(LID) 'find the impacts entries associated to the land selected
        rs = DBLocal.OpenRecordset(strSQL)

        If rs.EOF = True Then
            rs.Close()
        Else
            rs.MoveLast()
            Dim nD = rs.RecordCount
            rs.MoveFirst()
            strSQL = "SELECT * from [Impact]"
            rs2 = DBLocal.OpenRecordset(strSQL)
            Dim ct = 0
            Do
                ct = ct + 1
                rs2.AddNew()
                rs2.Fields("LID").Value = x
                rs2.Fields("FID").Value = rs.Fields("FID").Value
                rs2.Fields("IType").Value = rs.Fields("IType").Value
                rs2.Fields("IID").Value = rs.Fields("IID").Value
                rs2.Fields("Range1").Value = rs.Fields("Range1").Value
                rs2.Fields("Value").Value = rs.Fields("Value").Value
                rs2.Fields("Range2").Value = rs.Fields("Range2").Value
                rs2.Fields("Scaled").Value = rs.Fields("Scaled").Value
                rs2.Update()
                rs.MoveNext()
                If ct = nD Then Exit Do
            Loop
            rs.Close()
            rs2.Close()
        End If

        rs = Nothing
        rs2 = Nothing
        DBLocal.Close()
        DBLocal = Nothing
    End Sub

    Private Sub txtEdit_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim active_column = DGV_Group.CurrentCell.ColumnIndex
        Dim active_row = DGV_Group.CurrentCell.RowIndex
        Dim olditem, colcheck
        Dim newitem As String
        olditem = DGV_Group.Rows(active_row).Cells.Item(active_column).Value
        ' The column's Name must parse as an integer, or CInt throws. Columns named -4 or lower
        ' accept only digits and the decimal symbol.
        colcheck = CInt(DGV_Group.Columns.Item(active_column).Name)

        newitem = CType(sender, TextBox).Text

        If colcheck <= -4 Then
            ' Backspace (code 8) is always let through so the user can still delete.
            If Asc(e.KeyChar) = 8 Then Exit Sub
            If Asc(e.KeyChar) = decimal_sym_ascii Then ' if user pressed decimal symbol
                'check if it is the first event
                Dim dc
                dc = decimalcheck(newitem)
                If dc = 1 Then 'user pressed decimal symbol before
                    ' Setting KeyChar to ChrW(0) suppresses the keystroke. The decimal symbol is
                    ' blocked only when decimalcheck on the current text returns 1.
                    e.KeyChar = ChrW(0)
                Else
                    'do nothing
                End If
            ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                ' Any other character outside '0' to '9' (codes 48 to 57) is suppressed.
                e.KeyChar = ChrW(0)
            End If
        End If
    End Sub

    Private Sub txtEdit2_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim active_column = DGV_Single.CurrentCell.ColumnIndex
        Dim active_row = DGV_Single.CurrentCell.RowIndex
        Dim olditem, colcheck
        Dim newitem As String
        olditem = DGV_Single.Rows(active_row).Cells.Item(active_column).Value
        ' Same filter as txtEdit_Keypress, but the numeric-only code comes from the first cell of
        ' the current DGV_Single row instead of the column name.
        colcheck = CInt(DGV_Single.Rows(active_row).Cells.Item(0).Value)
        newitem = CType(sender, TextBox).Text

        If colcheck <= -4 Then
            If Asc(e.KeyChar) = 8 Then Exit Sub

            If Asc(e.KeyChar) = decimal_sym_ascii Then ' if user pressed decimal symbol
                'check if it is the first event
                Dim dc
                dc = decimalcheck(newitem)
                If dc = 1 Then 'user pressed decimal symbol before
                    e.KeyChar = ChrW(0)
                Else
                    'do nothing
                End If
            ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.KeyChar = ChrW(0)
            End If
        End If
    End Sub

    Public Sub check_and_save_landname_DGV_Group()
        Dim active_column = DGV_Group.CurrentCell.ColumnIndex
        Dim active_row = DGV_Group.CurrentCell.RowIndex
        Dim nName, LID, new_landname, check, old_landname, group_land_is_in
        nName = DGV_Group.Rows(active_row).Cells.Item(active_column).Value
        LID = DGV_Group.Rows(active_row).Cells(0).Value
        group_land_is_in = get_group_land_is_in(LID)
        ' skip_land_display stays True for the whole method and is reset to False on every exit
        ' path below.
        skip_land_display = True
        Select_TV_node("L" & LID)
        ' The old name comes from the TreeView node for this LID, so the grid cell can be put back
        ' when the new name is refused.
        old_landname = TreeView.SelectedNode.Text

        new_landname = DGV_Group.Rows(active_row).Cells.Item(active_column).Value 'get new land name

        ' A blank name is refused, the old name is restored and the cell is reselected.
        If new_landname = "" Then
            MsgBox("The name cannot be blank. Please enter a different name.", vbCritical, "Land name")
            DGV_Group.Rows(active_row).Cells.Item(active_column).Value = old_landname
            DGV_Group.Rows(active_row).Cells.Item(active_column).Selected = True
            skip_land_display = False
            Exit Sub
        Else
            check = 0
            check = save_land_name(CInt(LID), old_landname, new_landname)
            ' save_land_name returns -1 when the name is already taken. The same restore happens
            ' as for a blank name.
            If check = -1 Then
                MsgBox("This name already exists. Please enter a different name.", vbCritical, "Name already exists")
                DGV_Group.Rows(active_row).Cells.Item(active_column).Value = old_landname
                DGV_Group.Rows(active_row).Cells.Item(active_column).Selected = True
                skip_land_display = False
                Exit Sub
            Else
            End If
        End If
        ' After a successful save, the tree node text follows the grid, and the land's group node
        ' is selected again.
        TreeView.SelectedNode.Text = DGV_Group.Rows(DGV_Group.CurrentRow.Index).Cells(DGV_Group.CurrentCell.ColumnIndex).Value
        Select_TV_node("G" & group_land_is_in)
        skip_land_display = False
    End Sub

End Class
