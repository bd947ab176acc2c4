Imports MapWinGIS
Imports Ionic.Zip
Imports FEAST.modApplication
Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Sub TreeView_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragDrop
        'From tree to tree

        Dim myTree As TreeView = sender
        ' The drop target is the node DragOver left selected, not the node under the drop point.
        ' It is Nothing when DragOver rejected the last hovered node.
        Dim target_node As TreeNode = myTree.SelectedNode
        Dim iret, key_parent, group_ID, node_name, j, thislevel, key_last As Object
        Dim icheck As Object
        Dim draggedNode As TreeNode

        If IsNothing(target_node) Then Exit Sub

        If grid_drag = True Then 'source was a datagrid 

            If target_node Is Nothing Then
                Exit Sub
            End If


            'warning here if source is establishment of plantation
            key_parent = target_node.Name
            ' "Root" starts with "R" as well, so grid rows can only be dropped onto group nodes.
            iret = key_parent.Substring(0, 1)
            If iret = "L" Or iret = "R" Then
                grid_drag = False
                tree_drag = False
                Exit Sub
            End If

            group_ID = ""
            If DGV_Group_MSelect = True Then 'we dragged rows from a multi-select
                For i = 0 To DGV_Group_copied.Rows.Count - 1
                    If DGV_Group_copied.Rows(i).Selected = True Then
                        key_last = DGV_Group.Rows(i).Cells(0).Value
                        node_name = modGetDataUser.get_land_name(CType(key_last, Integer))
                        j = modGetDataUser.get_group_land_is_in(CType(key_last, Integer))
                        ' The land's node is removed before it is re-added under the group with
                        ' the same "L" key, so it appears only once and can still be found by key.
                        Select_TV_node("L" & key_last) 'the node
                        TreeView.Nodes.Remove(TreeView.SelectedNode) 'now delete it from the tree view
                        Select_TV_node(key_parent) 'the group to add node to
                        TreeView.SelectedNode.Nodes.Add("L" & key_last, node_name, 2, 2)
                        ' Node keys are a one-letter prefix followed by an id, and dropping the
                        ' first character gives the id: "G12" gives "12".
                        group_ID = key_parent.Substring(key_parent.Length - (key_parent.Length - 1))
                        modGetDataUser.change_group(CType(key_last, Integer), CType(group_ID, Integer))
                    End If
                Next

            Else
                ' A single-row drag carries the land id as text.
                key_last = e.Data.GetData(DataFormats.Text)
                node_name = modGetDataUser.get_land_name(CType(key_last, Integer))
                j = modGetDataUser.get_group_land_is_in(CType(key_last, Integer))
                Select_TV_node("L" & key_last) 'the node
                TreeView.Nodes.Remove(TreeView.SelectedNode) 'now delete it from the tree view
                Select_TV_node(key_parent) 'the group to add node to
                TreeView.SelectedNode.Nodes.Add("L" & key_last, node_name, 2, 2)
                group_ID = key_parent.Substring(key_parent.Length - (key_parent.Length - 1))
                modGetDataUser.change_group(CType(key_last, Integer), CType(group_ID, Integer))

            End If


            DGV_Single.Visible = False
            Cursor.Current = Cursors.WaitCursor
            ' The grid and impact view are reloaded for the group that received the last moved
            ' row.
            modDataInput.load_dgv_input_group(DGV_Group, CType(group_ID, Integer))
            display_impact_group_of_features(CType(group_ID, Integer))
            Cursor.Current = Cursors.Default 'Arrow

            clear_auto_select()
            ' Reset so that the next grid drop reads a single land id from the drag data.
            DGV_Group_MSelect = False

        Else 'source was another node

            If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Exit Sub
            draggedNode = e.Data.GetData("System.Windows.Forms.TreeNode")

            node_name = target_node.Name 'warning here if source is establishment of plantation
            iret = node_name.Substring(0, 1)
            If iret = "L" Then 'must be a group or root not a land
                grid_drag = False
                tree_drag = False
                Exit Sub
            End If
            ' The root's name "Root" also starts with "R", so this covers drops onto the root too.
            ' Groups may go there, lands may not.
            If iret = "R" Then 'must be an allocation feature not a root
                key_parent = draggedNode.Name
                icheck = key_parent.Substring(0, 1)
                If icheck = "L" Then
                    grid_drag = False
                    tree_drag = False
                    Exit Sub
                End If
            End If

            key_parent = draggedNode.Name
            icheck = key_parent.Substring(0, 1)
            If icheck = "G" Then 'moving a group
                ' A TreeNode can belong to only one collection, so it must be detached before Add,
                ' which would otherwise throw.
                draggedNode.Remove()
                target_node.Nodes.Add(draggedNode)
                Select_TV_node(draggedNode.Name)
                ' Level is the node's zero-based depth in the tree and is saved together with the
                ' parent group's id.
                thislevel = TreeView.SelectedNode.Level
                group_ID = key_parent.Substring(key_parent.Length - (key_parent.Length - 1))
                key_parent = TreeView.SelectedNode.Parent.Name
                ' A group whose parent is the root is saved with parent id 0.
                If key_parent = "Root" Then
                    key_last = 0
                Else
                    key_last = CType(key_parent.Substring(key_parent.Length - (key_parent.Length - 1)), Integer)
                End If
                modGetDataUser.save_group_level(CType(group_ID, Integer), thislevel, key_last)

            Else 'moving a land
                draggedNode.Remove()
                target_node.Nodes.Add(draggedNode) 'see if we can drop it in the target
                ' The land id comes from the label text with its first character removed, so the
                ' label must hold the dragged land's key.
                key_parent = TreeViewKeyLabel.Text
                key_last = key_parent.Substring(key_parent.Length - (key_parent.Length - 1))
                ' By this point the target is neither an "L" nor an "R" node, so its key holds a
                ' numeric group id.
                group_ID = node_name.Substring(node_name.Length - (node_name.Length - 1))
                modGetDataUser.change_group(CType(key_last, Integer), CType(group_ID, Integer))
                Select_TV_node("L" & key_last) 'just so that the treeview control knows which land has been selected

            End If

            draggedNode.EnsureVisible()
            myTree.SelectedNode = draggedNode
            TreeView.SelectedNode.ExpandAll()

        End If

        grid_drag = False 'reset flag
        tree_drag = False

    End Sub

    Private Sub TreeView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragEnter
        'from grid to tree/ from one tree to another
        If grid_drag = True Then
            ' Grid drags are always accepted on entry. DragOver then decides node by node.
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TreeView_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragOver
        'from TreeView to TreeView
        Dim myTree As TreeView = sender

        'Deny drop if not over a node....
        Dim myPoint As New System.Drawing.Point(e.X, e.Y)
        ' DragEventArgs coordinates are in screen space, while GetNodeAt needs client coordinates.
        Dim targetPoint As System.Drawing.Point = CType(sender, TreeView).PointToClient(myPoint)

        Dim target_node, current_node As TreeNode
        Dim icheck, find_type, ikey As Object
        target_node = myTree.GetNodeAt(targetPoint)

        If IsNothing(target_node) Then Exit Sub

        If grid_drag = True Then

            myTree.SelectedNode = target_node 'this will at least cause the treeview to scroll
            If Not (myTree.SelectedNode Is target_node) Then

                Do Until target_node Is Nothing 'have to do this down to the node which control is over check...
                    icheck = target_node.Name
                    find_type = icheck.Substring(0, 1)
                    If find_type = "L" Then 'must be a group or root
                        e.Effect = DragDropEffects.None
                        ' Clearing grid_drag here means a drop that follows takes the tree-node
                        ' branch, which exits when no TreeNode is present.
                        grid_drag = False
                        Exit Sub
                    End If
                    target_node = target_node.Parent
                Loop

            End If
            e.Effect = DragDropEffects.Move

        ElseIf e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            ' The checks run when the hovered node changes or is the dragged node itself. Once a
            ' node passes, later DragOver events over it go straight to Move. After a rejection
            ' SelectedNode is cleared, so the next event runs the checks again.
            If Not (myTree.SelectedNode Is target_node) OrElse target_node Is e.Data.GetData("System.Windows.Forms.TreeNode") Then

                myTree.SelectedNode = target_node 'only do this once
                current_node = e.Data.GetData("System.Windows.Forms.TreeNode") 'which is dragged to this point
                icheck = target_node.Name  'where did we just get to?
                find_type = icheck.Substring(0, 1)

                If find_type = "L" Then 'the first node is a group or root so can't get below this level
                    e.Effect = DragDropEffects.None 'no drop
                    myTree.SelectedNode = Nothing
                    Exit Sub

                ElseIf find_type = "R" Then 'the first node is one half of an establishment event

                    ikey = current_node.Name
                    find_type = ikey.Substring(0, 1)

                    If find_type = "L" Then 'must be a group or root
                        e.Effect = DragDropEffects.None
                        myTree.SelectedNode = Nothing
                        Exit Sub
                    End If

                End If

                ' Walking up from the target rejects a drop onto the dragged node itself or any of
                ' its descendants, which would make the node its own ancestor.
                Do Until target_node Is Nothing 'have to do this down to the node which control is over check...

                    If target_node Is current_node Then 'which is dragged to this point
                        e.Effect = DragDropEffects.None
                        myTree.SelectedNode = Nothing
                        Exit Sub
                    Else
                        target_node = target_node.Parent
                    End If

                Loop

            End If
            e.Effect = DragDropEffects.Move

        Else
            Exit Sub
        End If

    End Sub
    Private Sub TreeView_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView.GotFocus
        DeleteToolStripMenuItem1.Enabled = True
        EditToolStripMenuItem1.Enabled = True
    End Sub
    Private Sub TreeView_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView.ItemDrag
        Dim ikey As Object
        ' MouseDown has already selected the node under the cursor, so SelectedNode is the node
        ' being dragged. "R" nodes, including the root, are never dragged.
        ikey = TreeView.SelectedNode.Name
        Dim icheck As Object
        icheck = ikey.Substring(0, 1)
        If icheck = "R" Then
            Exit Sub
        Else
            Me.DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub
    Private Sub TreeView_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView.LostFocus
        DeleteToolStripMenuItem1.Enabled = False
        EditToolStripMenuItem1.Enabled = False
        ' tree_drag holds only while the tree has focus.
        tree_drag = False
    End Sub
    Private Sub TreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseDown

        tree_drag = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip1.Show()
            ContextMenuStrip1.Left = Cursor.Position.X
            ContextMenuStrip1.Top = Cursor.Position.Y
        Else
            Dim treeview1 As TreeView = sender
            Dim selectedNode As TreeNode = treeview1.GetNodeAt(e.X, e.Y)
            treeview1.SelectedNode = selectedNode
            tree_drag = True
        End If

    End Sub
    Private Sub TreeView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseUp
        tree_drag = False
    End Sub
    Private Sub TreeView_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView.NodeMouseClick

        If IsNothing(TreeView.SelectedNode) Then Exit Sub

        tree_drag = False
        ToolStripButton5.Enabled = False
        CopyFeatureToolStripMenuItem.Enabled = False
        CopyFeatureToolStripMenuItem1.Enabled = False
        copy_feature_flag = 1

        Dim ikey, find_type As Object
        ikey = TreeView.SelectedNode.Name
        find_type = ikey.Substring(0, 1)
        ' Copying a feature is offered only for land nodes.
        If find_type = "L" Then
            ToolStripButton5.Enabled = True
            CopyFeatureToolStripMenuItem.Enabled = True
            CopyFeatureToolStripMenuItem1.Enabled = True
        Else
            ToolStripButton5.Enabled = False
            CopyFeatureToolStripMenuItem.Enabled = False
            CopyFeatureToolStripMenuItem1.Enabled = False
        End If

    End Sub
    Private Sub DGV_Group_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Group.CellBeginEdit
        ' This is set before any early exit, so every edit start sets it, whatever the column.
        saveflag = 1


        Dim thiscol, current_value, land_idx, thisrow, paramID, LID, last_sorted As Object
        Dim comboxBoxCell As DataGridViewComboBoxCell
        thiscol = DGV_Group.CurrentCell.ColumnIndex
        thisrow = DGV_Group.CurrentCell.RowIndex
        current_value = DGV_Group.Rows(CType(thisrow, Integer)).Cells(thiscol).Value
        land_idx = thisrow
        LID = DGV_Group.Rows(CType(thisrow, Integer)).Cells(0).Value
        ' Every grid column name must parse as an integer parameter id, or CInt throws. Negative
        ' ids other than -3 and -2 return without cancelling, so the grid's default editor opens.
        paramID = CInt(DGV_Group.Columns(DGV_Group.CurrentCell.ColumnIndex).Name)
        If paramID < 0 Then
            If paramID = -3 Or paramID = -2 Then
            Else
                Exit Sub
            End If
        End If


        ' a cell that is a list already is edited as it is
        If TypeOf DGV_Group.CurrentCell Is DataGridViewComboBoxCell Then Exit Sub

        comboxBoxCell = New DataGridViewComboBoxCell()
        last_sorted = False

        If paramID = -3 Then
            pop_grid_combo_features(comboxBoxCell, False) 'all lands in group
            last_sorted = True
        ElseIf paramID = -2 Then
            pop_grid_combo_existingnew(comboxBoxCell) 'for indicating whether we want to change an existing feature or add a new one
        ElseIf paramID = 206 Then
            pop_grid_combo_user_treatments(comboxBoxCell) 'obsolete grazing options
        ElseIf paramID = 59 Then 'user selects crop from library
            Try
                ' The dialog reads its inputs and returns its result through the module-level
                ' myinputbox_ variables.
                myinputbox_PID = CInt(paramID)
                myinputbox_Text = CStr(current_value)
                myinputbox_Type = 3
                Dim f As New frmMyInputBox
                f.Text = "Select crop species"
                f.ShowDialog()
                If myinputbox_Cancel = False Then
                    DGV_Group.Rows(thisrow).Cells(thiscol).Value = myinputbox_Text
                    If US_AutoSave = True Then
                        save_land_data_group(LID, land_idx, paramID, 1)
                    Else
                        impact_save_report(modGetDataUser.get_land_name(LID))
                    End If
                End If
                ' The value has already been written directly, so the cell's own editor is
                ' cancelled whether or not the dialog was cancelled.
                e.Cancel = True
            Catch ex As Exception
                ' Any failure in the dialog or in the save restores the previous value, reports
                ' the error and cancels the edit.
                DGV_Group.Rows(thisrow).Cells(thiscol).Value = current_value
                MsgBox(ex.Message)
                e.Cancel = True
                Exit Sub
            End Try
            Exit Sub
        Else
            modLists.pop_grid_combo_parameter_classes(CInt(paramID), comboxBoxCell)
            last_sorted = modGetDataCore.is_parameter_sorted(paramID)
        End If

        ' The cell is replaced by a combo box and the edit begun again on it, so the dropdown is
        ' what the user edits (the grid would go on editing the cell it had before this event).
        ' Style Nothing hides its button outside editing.
        comboxBoxCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        e.Cancel = True
        DGV_Group.Item(thiscol, thisrow) = comboxBoxCell
        DGV_Group.CurrentCell = comboxBoxCell
        DGV_Group.BeginInvoke(New MethodInvoker(Sub() DGV_Group.BeginEdit(False)))

        comboxBoxCell = DGV_Group.Rows(CType(thisrow, Integer)).Cells(thiscol)
        comboxBoxCell.Sorted = last_sorted
        ' The current value is matched by its text. If it is not found, the first item is chosen.
        ' An empty list leaves the value unset.
        For i = 0 To comboxBoxCell.Items.Count - 1
            If comboxBoxCell.Items(i).ToString = current_value Then
                comboxBoxCell.Value = comboxBoxCell.Items(i).ToString
                Exit Sub
            End If
        Next

        If comboxBoxCell.Items.Count > 0 Then comboxBoxCell.Value = comboxBoxCell.Items(0).ToString

    End Sub
    Private Sub DGV_Group_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Group.CellClick
        AllowDrag = False
    End Sub

End Class
