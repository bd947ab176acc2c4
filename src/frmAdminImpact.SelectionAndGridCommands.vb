' Handlers for the impact-admin form's toolbar, tab, combo-box, menu and grid-key events. The
' score button walks every row of ParameterWeightGrid and, for each, reads ClassScoreGrid after
' selecting that row; it then forms weight-averaged min, mid and max totals. Other handlers add an
' equation factor, refresh ListBox1 from the two combo boxes, paste into grids, delete a factor's
' rows through DAO, and rebuild ImpactGrid's parameter columns through CopyGrid and ListBox2.
' Selected items are read as clsItemData, and their ItemData supplies the integer ids.
Imports DAO
Imports System.Math


Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each parameter contributes weight times its lowest, midpoint and highest class score; the
    ''' sums are then divided by the total weight. Example: weights 2 and 1 with minima 0.2 and 0.5
    ''' give a MinScoreTotal of (0.4+0.5)/3 = 0.3.
    ''' </summary>
    Private Sub ToolStripButton33_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton33.Click
        Dim i, j, k As Object
        Dim paramweighttotal As Object = 0 'sum of weights for all parameters used in the equation
        Dim MinScore, AvScore, MaxScore As Object
        Dim MinScoreTotal, AvScoreTotal, MaxScoreTotal As Object
        Dim paramweight As Object

        MinScoreTotal = 0 'total minimum score = sum over all parameters of the product of the parameter weight and minimum score
        AvScoreTotal = 0 'average score, same as above but average is used
        MaxScoreTotal = 0
        i = -1
        ' The body runs before the count check, so ParameterWeightGrid needs at least one row.
        Do
            i = i + 1
            ParameterWeightGrid.CurrentCell = ParameterWeightGrid.Rows(i).Cells(0) 'have to change the cell to get the data shown, otherwise raises error first time
            ' ClassScoreGrid is read straight after this call, so it must hold the classes of the
            ' row just made current.
            PWG_parameter_select()
            paramweighttotal = paramweighttotal + ParameterWeightGrid.Rows(i).Cells("Weight").Value
            paramweight = ParameterWeightGrid.Rows(i).Cells("Weight").Value
            AvScore = 0
            ' Starting at 1 and 0 means a parameter whose scores are all above 1 still reports a
            ' minimum of 1, and one whose scores are all below 0 still reports a maximum of 0.
            MinScore = 1
            MaxScore = 0
            j = -1
            Do
                j = j + 1
                ' With more than two columns, scores sit in every column from index 2 onward;
                ' otherwise the single "Score" column is used.
                If ClassScoreGrid.Columns.Count > 2 Then
                    k = 1
                    Do
                        k = k + 1
                        If ClassScoreGrid.Rows(j).Cells(k).Value < MinScore Then MinScore = ClassScoreGrid.Rows(j).Cells(k).Value
                        If ClassScoreGrid.Rows(j).Cells(k).Value > MaxScore Then MaxScore = ClassScoreGrid.Rows(j).Cells(k).Value
                        If k = ClassScoreGrid.Columns.Count - 1 Then Exit Do
                    Loop
                Else
                    If ClassScoreGrid.Rows(j).Cells("Score").Value < MinScore Then MinScore = ClassScoreGrid.Rows(j).Cells("Score").Value
                    If ClassScoreGrid.Rows(j).Cells("Score").Value > MaxScore Then MaxScore = ClassScoreGrid.Rows(j).Cells("Score").Value
                End If
                If j = ClassScoreGrid.Rows.Count - 1 Then Exit Do
            Loop
            ' This is the midpoint of the extremes, not the mean of all scores: scores 0.2, 0.3
            ' and 0.9 give 0.55.
            AvScore = (MinScore + MaxScore) / 2

            MinScore = MinScore * paramweight
            MinScoreTotal = MinScoreTotal + MinScore
            AvScore = AvScore * paramweight
            AvScoreTotal = AvScoreTotal + AvScore
            MaxScore = MaxScore * paramweight
            MaxScoreTotal = MaxScoreTotal + MaxScore
            If i = ParameterWeightGrid.Rows.Count - 1 Then Exit Do
        Loop
        ' The weights must not sum to zero, because all three totals are divided by that sum.
        MinScoreTotal = MinScoreTotal / paramweighttotal
        AvScoreTotal = AvScoreTotal / paramweighttotal
        MaxScoreTotal = MaxScoreTotal / paramweighttotal
        ' The clipboard gets only the min-max range, rounded to two places; the message box shows
        ' the unrounded values, including the midpoint.
        Clipboard.SetText(Round(MinScoreTotal, 2) & " - " & Round(MaxScoreTotal, 2))
        MsgBox("Min: " & MinScoreTotal & vbCrLf & "Av: " & AvScoreTotal & vbCrLf & "Max: " & MaxScoreTotal)
    End Sub

    ''' <summary>
    ''' Appends a type-2 factor row for the factor selected in ListBox1, with no handle. Its source
    ''' is looked up from the feature, impact and factor ids, and its multi-select option is 0.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        Dim fid, iid, factorid, index As Object
        fid = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        iid = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        factorid = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        EquationGrid.Rows.Add()
        index = EquationGrid.Rows.Count - 1
        EquationGrid.Rows(index).Cells("Factor type").Value = 2
        EquationGrid.Rows(index).Cells("Factor").Value = ListBox1.SelectedItem.ToString
        EquationGrid.Rows(index).Cells("Handle").Value = "NA"
        EquationGrid.Rows(index).Cells("Factor ID").Value = factorid
        EquationGrid.Rows(index).Cells("Source").Value = determine_Factor_Source(fid, iid, factorid)
        EquationGrid.Rows(index).Cells("Multi-select Data Option").Value = 0
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        display_impact_factor_data()
    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        Dim fid, fromiid As Object
        ' A skipflag of 1 makes this handler do nothing, leaving both ListBox1 and the displayed
        ' data unchanged.
        If skipflag = 1 Then Exit Sub
        ' When checked, ListBox1 is limited to factors for the selected feature and impact;
        ' otherwise it lists all factors, passing 0 for both ids.
        If ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked Then
            fid = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            fromiid = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, True, fid, fromiid)
        Else
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, False, 0, 0)
        End If
        display_impact_factor_data()
    End Sub

    Private Sub ListFactorsForFeatureimpactOnlyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ListFactorsForFeatureimpactOnlyToolStripMenuItem.Click
        Dim fid, fromiid As Object
        ' The state is flipped before it is read, so the branch below follows the new state.
        ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = Not ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked 'toggle display state
        If ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked Then
            ' Without a selected impact the list is not refreshed now; the combo-box handler
            ' refreshes it once an impact is chosen.
            If IsNothing(ToolStripComboBox2.SelectedItem) Then
                Exit Sub
            End If
            fid = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            fromiid = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, True, fid, fromiid)

        Else
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, False, 0, 0)
        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        save_equation()
    End Sub

    Private Sub ImpactGrid_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ImpactGrid.KeyDown
        ' Comparison binds tighter than And, so this means Control held and the key being V.
        If e.Control And e.KeyCode = Keys.V Then PasteData(ImpactGrid)
    End Sub

    Private Sub ClassScoreGrid_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ClassScoreGrid.KeyDown
        If e.Control And e.KeyCode = Keys.V Then PasteData(ClassScoreGrid)
    End Sub

    Private Sub ToolStripButton10_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        Dim fid, iid, factorid As Object
        Dim SQL As String
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        Dim i, j, k As Object
        Dim rs As DAO.Recordset
        fid = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        iid = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        factorid = CType(ListBox1.SelectedItem, clsItemData).ItemData
        ' A missing impact id stops the delete before the confirmation prompt.
        If iid = Nothing Then Exit Sub 'must have iid to proceed
        i = MsgBox("Are you sure you want to delete " & ListBox1.SelectedItem.ToString & " from " & ToolStripComboBox2.SelectedItem.ToString & " for " & ToolStripComboBox1.SelectedItem.ToString & "?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Critical, "Delete")
        ' Only Yes proceeds; both No and Cancel leave the database untouched.
        If i = MsgBoxResult.No Or i = MsgBoxResult.Cancel Then Exit Sub
        dbe = New DAO.DBEngine
        Try
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where " & "[FID] = " & fid & " and [IID] = " & iid & " and [Factor ID] = " & factorid
        rs = db.OpenRecordset(SQL)
        If Not rs.EOF Then
            ' DAO fills RecordCount only after moving to the last record, so the count is taken
            ' there before returning to the first.
            rs.MoveLast()
            k = rs.RecordCount
            rs.MoveFirst()
            j = 0
            ' Exactly k records are deleted, moving to the next record after each delete except
            ' the last.
            Do
                j = j + 1
                rs.Delete()
                If j = k Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        SQL = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where " & "[FID] = " & fid & " and [IID] = " & iid & " and [Factor ID] = " & factorid
        rs = db.OpenRecordset(SQL)
        If Not rs.EOF Then
            rs.MoveLast()
            k = rs.RecordCount
            rs.MoveFirst()
            j = 0
            Do
                j = j + 1
                rs.Delete()
                If j = k Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        ' Parameters and values are removed first; then only the first matching
        ' feature-impact-factor link is deleted.
        SQL = "SELECT * from [I10 Feature-Impact-Factor] where " & "[FID] = " & fid & " and [IID] = " & iid & " and [Factor ID] = " & factorid
        rs = db.OpenRecordset(SQL)
        If Not rs.EOF Then rs.Delete()
        rs.Close()
        rs = Nothing
        db.Close()
        ' Setting db to Nothing after closing keeps the Finally block from closing it a second
        ' time.
        db = Nothing
        Finally
            If db IsNot Nothing Then db.Close()
        End Try
        ' ImpactGrid is cleared whether or not any rows matched.
        ImpactGrid.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Copies ImpactGrid into CopyGrid and collects every column but the last as parameter ids in
    ''' ListBox2. It then clears ImpactGrid and re-adds each parameter, with its normal classes,
    ''' before reloading the lookup data.
    ''' </summary>
    Private Sub ToolStripButton37_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton37.Click
        Dim i, j, k As Object
        Dim qi, qj As Object
        Dim flag As Object
        CopyGrid.Rows.Clear()
        CopyGrid.Columns.Clear()
        ListBox2.Items.Clear()
        '------------put the column headers in CopyGrid correctly:
        i = -1
        Do
            i = i + 1
            CopyGrid.Columns.Add(ImpactGrid.Columns(i).name, ImpactGrid.Columns(i).headertext)
            ' Every column except the last is treated as a parameter whose name parses as an
            ' integer id. Example: with 4 columns, indices 0 to 2 enter ListBox2, and column 3 is
            ' only copied.
            If i <= ImpactGrid.Columns.Count - 2 Then
                qi = CInt(ImpactGrid.Columns(i).name)
                ListBox2.Items.Add(New clsItemData(ImpactGrid.Columns(i).headertext, qi))
            End If
            If i = ImpactGrid.Columns.Count - 1 Then Exit Do
        Loop
        '-------------now put the data in ImpactGrid into CopyGrid
        j = -1
        ' This also runs before the count check, so ImpactGrid needs at least one row.
        Do
            j = j + 1
            CopyGrid.Rows.Add()
            k = CopyGrid.Rows.Count - 1
            i = -1
            Do
                i = i + 1
                CopyGrid.Rows(k).Cells(i).value = ImpactGrid.Rows(j).Cells(i).value
                If i = ImpactGrid.Columns.Count - 1 Then Exit Do
            Loop
            If j = ImpactGrid.Rows.Count - 1 Then Exit Do
        Loop
        If ListBox2.Items.Count = 0 Then Exit Sub
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        '---------------now fill in the parameter columns from what's in CopyGrid
        k = -1
        ' ListBox2 is never empty here because the grid had at least one column. With only one
        ' column, though, it is empty and the sub exits before the grid is cleared.
        Do
            k = k + 1
            qj = ListBox2.Items(k).ToString
            qi = CType(ListBox2.Items(k), clsItemData).ItemData
            ' Classes are added only when the parameter column is reported as added.
            flag = add_parameter_to_meta_model_grid(qi)
            If flag = True Then add_normal_parameter_classes(qj, qi)
            If k = ListBox2.Items.Count - 1 Then Exit Do
        Loop
        ' The lookup data reloads after every parameter has been put back.
        reload_lookup_data()
    End Sub
End Class
