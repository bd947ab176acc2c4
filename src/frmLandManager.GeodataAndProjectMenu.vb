' Handles toolbar, menu and browser events on the land manager form. Picking a new erosion
' baseline asks for confirmation, then stores the baseline and recalculates impacts. The geodata
' button sends the user through a modal map form, converts the result for the selected grid cell
' and either saves it or reports it. Project menu items create, open or save a project and then
' reload it. Form-level flags tie the steps together: skipflag mutes the combo handler while it is
' refilled, and map_cancel is read after the map form closes.
Imports MapWinGIS


Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged

        ' skipflag is 1 only while the combo is being refilled in code, so that change is ignored
        ' here instead of prompting again.
        If skipflag = 1 Then Exit Sub

        Dim number_of_features As Object = get_number_of_features()
        Dim time_est As Object
        ' The feature count only picks the wording of the message: 12 features gives the short
        ' notice, 45 gives the longer one.
        If number_of_features < 30 Then
            time_est = "This may take a few minutes."
        Else
            time_est = "Given the number of features this may take a few minutes, so this might be a good time to have a cup of tea or coffee."
        End If

        Dim response As Object = MsgBox(("This will require recalculating the impact values for all features. " & time_est & vbCrLf & vbCrLf & "Do you want to proceed?"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Recalculate impacts")

        ' No or Cancel puts the combo back on the stored baseline instead of recalculating.
        If response = MsgBoxResult.No Or response = MsgBoxResult.Cancel Then
            ' Refilling the list fires SelectedIndexChanged again, so skipflag is held at 1 around
            ' it and then set back to 0 so later user choices are handled.
            skipflag = 1
            QuESSA_erosion_baseline_toolstrip_combolist(ToolStripComboBox4, QuESSA_SE_Baseline)
            skipflag = 0
        Else
            ' The baseline is stored and written to file settings before recalculating, so the
            ' recalculation and the saved file agree.
            QuESSA_SE_Baseline = CType(ToolStripComboBox4.SelectedItem, clsItemData).ItemData
            store_file_settings(current_fmdb)
            recalculate_impact_all(False)
        End If

    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click

        geobutton()

    End Sub

    ''' <summary>
    ''' Finds the parameter ID (sPID) and land use ID (LID) from whichever grid is visible, runs the
    ''' map assessment form, then converts the geodata and saves or reports the result.
    ''' </summary>
    Sub geobutton()

        Dim sPID As Object
        Dim grid_row As Object = 0
        Dim column As Object
        Dim row As Object
        Dim feat_name As Object
        Dim LID As Object

        If DGV_Single.Visible = True Then

            ' With no current cell there is nothing to attach geodata to, so the method stops
            ' before any state changes.
            If IsNothing(DGV_Single.CurrentCell) Then Exit Sub
            column = DGV_Single.CurrentCell.ColumnIndex
            row = DGV_Single.CurrentCell.RowIndex

            feat_name = DGV_Single.Rows(row).Cells.Item(column).Value
            sPID = CInt(DGV_Single.Rows(row).Cells(0).Value)

            Dim current_land_use_name As Object = TreeView.SelectedNode.Name
            ' The start index works out to 1, so this drops the first character of the node name:
            ' "L12" gives "12".
            Dim current_landuse As Object = current_land_use_name.substring(current_land_use_name.length - (current_land_use_name.length - 1))
            LID = CInt(current_landuse)

        Else

            column = DGV_Group.CurrentCell.ColumnIndex
            row = DGV_Group.CurrentCell.RowIndex

            ' In the group grid each column is named by its parameter ID (sPID), the row index is
            ' the grid row saved, and column 0 holds the LID.
            sPID = CInt(DGV_Group.Columns.Item(column).Name)
            grid_row = row
            LID = DGV_Group.Rows(row).Cells(0).Value

        End If

        ' Cleared first so a value left from an earlier run cannot skip this one; when it is True
        ' after the dialog closes, the jump to 25 skips conversion and saving.
        map_cancel = False

        Try
            MapViewer_Mode = PageItems.biodiversity_map_assessment
            MapViewer_Source = 2
            Dim Data_Map As frmGISGen = New frmGISGen
            Data_Map.Location = Me.Location
            ' The form is hidden while the modal map dialog is open and shown again afterwards;
            ' the Catch path shows it too, so an error does not leave it hidden.
            Me.Hide()
            Data_Map.ShowDialog()
            Me.Show()
            If map_cancel = True Then GoTo 25

        Catch ex As Exception
            Me.Show()
            GoTo 25
        End Try

        Cursor.Current = Cursors.WaitCursor

        If DGV_Single.Visible = True Then
            ' The first argument tells the conversion which grid is in use: 1 for the single grid,
            ' 2 for the group grid.
            convert_geodata_to_classes(1, DGV_Single, DGV_Group, sPID)
        Else
            convert_geodata_to_classes(2, DGV_Single, DGV_Group, sPID)
        End If

        If DGV_Single.Visible = True Then
            ' With autosave on, the data is saved at once (the group save also needs the grid
            ' row); otherwise saveflag is set to 1 and the impact report is shown for the land use
            ' name.
            If US_AutoSave = True Then
                Call save_land_data_single_local(LID, sPID, 1)
            Else

                saveflag = 1
                impact_save_report(get_land_name(LID))
            End If
        Else
            If US_AutoSave = True Then
                Call save_land_data_group(LID, grid_row, sPID, 1)
            Else
                saveflag = 1
                impact_save_report(get_land_name(LID))
            End If
        End If

25:
        ' Label 25 is the shared end for the cancel, error and normal paths, so the wait cursor is
        ' always reset.
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub WebBrowser4_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser4.DocumentCompleted

        ' Attached to each newly loaded document, so every page shown gets the custom context menu
        ' handler.
        AddHandler WebBrowser4.Document.ContextMenuShowing, AddressOf WebContextMenuShowing

    End Sub

    Private Sub WebBrowser4_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser4.Navigating

        ' Links starting with "http" navigate normally. Links ending in "xxx" are cancelled, and
        ' the text between the last slash and the last period is read as an integer: ".../57.xxx"
        ' gives 57.
        Dim a As String = e.Url.ToString
        Dim slash_pos As Object = a.LastIndexOf("/")
        Dim treatmentLID As Object
        Dim subTstring As Object = a.Substring(0, 4)
        If subTstring = "http" Then
            Exit Sub
        End If
        Dim subZstring As Object = a.Substring(a.Length - 3)
        If subZstring = "xxx" Then
            ' local_MSID holds current_MSID while the indicator form is open and is set to
            ' US_default_MSID after it closes.
            SaveSetting(Application.ProductName, "Settings", "local_MSID", CStr(current_MSID))

            e.Cancel = True
            Try

                Dim substring_1 As Object = a.Substring(slash_pos + 1)
                Dim period_pos As Object = substring_1.LastIndexOf(".")
                Dim substring_2 As Object = substring_1.substring(0, period_pos)
                treatmentLID = CInt(substring_2)
                Dim indictor_form As New frmIndExp
                indictor_form.Label1.Text = CStr(treatmentLID)
                indictor_form.ShowDialog()
                SaveSetting(Application.ProductName, "Settings", "local_MSID", CStr(US_default_MSID))

            Catch ex As Exception
            End Try
        Else

        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when no land use is selected. In the group grid the ID is column 0 of the current
    ''' row. In the single view, a node name starting with "L" gives the number after that letter
    ''' ("L7" gives 7), while "R", "G" or anything else gives 0.
    ''' </summary>
    Private Function get_current_LID() As Object

        Dim LID As Object = 0

        If DGV_Group.Visible = True Then
            If Not IsNothing(DGV_Group.CurrentCell) Then

                Dim row As Object = DGV_Group.CurrentCell.RowIndex

                LID = DGV_Group.Rows(row).Cells(0).Value
            Else
                LID = 0
            End If
        ElseIf DGV_Single.Visible = True Then

            Dim LID_num As Object = TreeView.SelectedNode.Name
            Dim substring1 As Object = LID_num.Substring(0, 1)

            If substring1 = "R" Then
                LID = 0
            End If
            If substring1 = "G" Then
                LID = 0
            End If
            If substring1 = "L" Then
                Dim LID_str As Object = LID_num.substring(LID_num.length - (LID_num.length - 1))
                LID = CInt(LID_str)
            End If
        Else
            LID = 0
        End If

        get_current_LID = LID

    End Function

    Private Sub DisplayImpactsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayImpactsToolStripMenuItem.Click

        ' The menu check state is the single source for the setting: it is flipped, copied to
        ' US_DisplayImpactsLFM, applied to the display and saved so it carries over to later
        ' sessions.
        DisplayImpactsToolStripMenuItem.Checked = Not DisplayImpactsToolStripMenuItem.Checked
        US_DisplayImpactsLFM = DisplayImpactsToolStripMenuItem.Checked

        data_display()

        SaveSetting(Application.ProductName, "Settings", "US_DisplayImpactsLFM", CStr(US_DisplayImpactsLFM))

    End Sub

    Private Sub NewFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFEASTProjectToolStripMenuItem.Click

        create_new_FEAST_project(SaveFileDialog1)

        ' An empty current_project path stops here, so nothing is opened.
        If current_project = "" Then Exit Sub
        open_file(current_project)

    End Sub

    Private Sub OpenFEASTProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFEASTProjectToolStripMenuItem.Click

        open_FEAST_project(OpenFileDialog1)

        Call open_file(current_project)

    End Sub

    Private Sub SaveFEASTProjectAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFEASTProjectAsToolStripMenuItem.Click

        Dim user_selection As Object = save_User_file_dialog(SaveFileDialog1, 2, True, True)
        current_project = user_selection
        open_file(current_project)

    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click

        ' The toolbar buttons reuse the menu handlers, so both routes behave the same.
        NewFEASTProjectToolStripMenuItem_Click(sender, New EventArgs())

    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click

        OpenFEASTProjectToolStripMenuItem_Click(sender, New EventArgs())

    End Sub

    Private Sub ClearRecalculateFlagsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearRecalculateFlagsToolStripMenuItem.Click

        Dim response As Object = MsgBox("This will clear all the flags for features that need to be recalculated (it cannot be undone)" & vbCrLf & vbCrLf & "Do you want to proceed?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Critical, "Clear recalculate flags")
        If response = MsgBoxResult.Cancel Or response = MsgBoxResult.No Then Exit Sub

        Dim fmdb As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset

        Cursor.Current = Cursors.WaitCursor

        Dim dbengine As New DAO.DBEngine
        fmdb = dbengine.OpenDatabase(current_fmdb, False, False)
        ' Rows with PID -1000 and Value 'Recalc' mark features that need recalculating; each one
        ' is rewritten as 'Saved'.
        sql = "SELECT * from [Data] where [PID] = -1000 and [Value] = 'Recalc'"
        rs = fmdb.OpenRecordset(sql)

        If rs.EOF = False Then

            ' Moving to the last record fills RecordCount, which DAO otherwise counts only for
            ' rows already visited; the loop then stops after exactly total_size edits instead of
            ' testing EOF.
            rs.MoveLast(0)
            Dim total_size As Object = rs.RecordCount
            rs.MoveFirst()

            Dim count As Object = 0

            While 1 = 1
                count = count + 1

                rs.Edit()
                rs.Fields("Value").Value = "Saved"
                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

                If count = total_size Then Exit While
                rs.MoveNext()
            End While

        End If

        rs.Close()
        rs = Nothing

        fmdb.Close()
        fmdb = Nothing

        ' After the flags change, the display is refreshed and the recalculate button icon is
        ' updated to match.
        data_display()

        Cursor.Current = Cursors.Default

        recalcuate_button_icon()

    End Sub

End Class
