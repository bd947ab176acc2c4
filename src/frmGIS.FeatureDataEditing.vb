' Handles in-place edits in the feature data grid, where column 0 of each row holds a code that
' decides how an edit is treated. A code of -1 marks the land name row: the new name is checked
' and saved through modGetDataUser, then copied into the shapefile attribute table, the map data
' grid and the land combo box, or put back to the old name when rejected. Other rows are saved
' through modDataInput when auto-save is on, and the map layer, map grid, feature report and an
' open spatial metric assessment are then refreshed. Rows coded -4 or lower get a key filter that
' lets through only digits, backspace and the decimal symbol.
Imports MapWinGIS
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the land ID from ToolStripComboBox3 when ToolStrip4 is shown, and otherwise from
    ''' current_LID. The row code in column 0 then picks the branch: -1 renames the land, and any
    ''' other code triggers an auto-save when US_AutoSave is set.
    ''' </summary>
    Private Sub FeatureDataGrid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FeatureDataGrid.CellEndEdit
        Dim i As Object
        Dim LID As Object
        Dim rowindex As Object
        Dim newvalue As Object
        Dim rowcode As Object
        Dim nameresult As Object
        Dim landoldname As Object
        Dim lindex As Object

        If ToolStrip4.Visible = True Then
            lindex = ToolStripComboBox3.SelectedIndex
            LID = CInt(CType(ToolStripComboBox3.Items(lindex), clsItemData).ItemData)
        Else
            LID = current_LID
        End If

        i = Me.FeatureDataGrid.CurrentCell.ColumnIndex
        rowindex = Me.FeatureDataGrid.CurrentCell.RowIndex
        newvalue = Me.FeatureDataGrid.Rows(rowindex).Cells(i).Value
        rowcode = CInt(Me.FeatureDataGrid.Rows(rowindex).Cells(0).Value)
        If rowcode = -1 Then 'edit landuse
            i = Me.FeatureDataGrid.CurrentCell.ColumnIndex
            rowindex = Me.FeatureDataGrid.CurrentCell.RowIndex
            newvalue = Me.FeatureDataGrid.Rows(rowindex).Cells(i).Value

            landoldname = get_land_name(LID)
            nameresult = check_and_save_landname_local(LID, newvalue, landoldname)
            ' A result of -1 means the name was refused, so the cell gets the old name back and
            ' stays selected. Nothing was written to the shapefile or the other grids in that
            ' case.
            If nameresult = -1 Then

                Me.FeatureDataGrid.Rows(rowindex).Cells(i).Value = landoldname
                Me.FeatureDataGrid.Rows(rowindex).Cells(i).Selected = True
            Else
                refresh_ShapeList_Grid(LID)
            End If
        Else

            If US_AutoSave = True Then
                ' The last four False arguments ask for a full save with a reload, in non-batch
                ' mode, so the wait cursor is shown and the map views are refreshed.
                save_land_data_single_local(LID, rowcode, 1, False, False, False, False) 'auto save 
            End If
        End If

        ' For row code -3, i is reused to hold the cell's text. That text is turned into a feature
        ' ID with get_feature_ID_from_name, and the grid's parameter rows are rebuilt for that ID.
        If rowcode = -3 Then

            modDataInput.reset_dgv_input_single(Me.FeatureDataGrid, 0)
            i = Me.FeatureDataGrid.Rows(rowindex).Cells(i).Value
            newvalue = get_feature_ID_from_name(i, 2)
            modDataInput.setup_dgv_input_single_parameters(Me.FeatureDataGrid, CInt(newvalue), True, True, True)
        End If

    End Sub
    ''' <summary>
    ''' When batchsave is True the cursor is left alone, so a caller saving many rows can manage it
    ''' once. skip_reload skips all map and report refreshing after the central save.
    ''' </summary>
    Private Sub save_land_data_single_local(ByVal LID As Object, ByVal sPID As Object, ByVal tp As Object, ByVal skip_parameter_save As Object, ByVal skip_reload As Object, ByVal Recalc_only As Object, ByVal batchsave As Object)
        If batchsave = False Then
            Cursor.Current = Cursors.WaitCursor
        End If
        modDataInput.save_land_data_single_central(LID, sPID, tp, FeatureDataGrid, QuESSA_Impact, ImpactGrid, False, skip_parameter_save, Recalc_only)
        If skip_reload = False Then
            ' A negative current_shape means no shape is selected, so there is nothing to redraw.
            ' skipflag stays 1 while the grids are rebuilt in code.
            If current_shape >= 0 Then
                skipflag = 1
                Update_Impact_Data_in_map_layer(LID)
                MapDataGrid.Rows.Clear()
                display_data_horizontal(current_shape, current_layer, MapDataGrid)
                generate_feature_report(LID)
                skipflag = 0
            End If
            ' The spatial metric assessment runs again only if an assessment is chosen in
            ' ToolStripComboBox15 and its panel (Panel2) is open.
            If IsNothing(ToolStripComboBox15.SelectedItem) = False Then
                If SplitContainer5.Panel2Collapsed = False Then
                    Dim SMAID
                    SMAID = CInt(CType(ToolStripComboBox15.SelectedItem, clsItemData).ItemData)
                    SMA_00_Spatial_Metric_Assessment_Hub(SMAID, False, False)
                End If
            End If
        End If

        If batchsave = False Then
            Cursor.Current = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Scans every ShapeGrid row without stopping early, so if several rows share the LID, the SID
    ''' of the last one wins. It returns -1 when no row matches.
    ''' </summary>
    Private Function get_SID_using_LID_in_ShapeGrid(ByVal LID As Object) As Object
        Dim i As Object
        Dim sID As Object

        sID = -1
        i = -1
        Do
            i = i + 1
            If Me.ShapeGrid.Rows(i).Cells("LID").Value = LID Then
                sID = Me.ShapeGrid.Rows(i).Cells("SID").Value
            End If
            If i = Me.ShapeGrid.Rows.Count - 1 Then Exit Do
        Loop Until 1 = 2
        Return sID
    End Function
    Private Function check_and_save_landname_local(ByVal LID As Object, ByVal newname As Object, ByVal oldname As Object) As Object

        Dim Qresult As Object
        Dim Land_name_field_index As Object
        Dim sID As Object
        Dim CurShape As MapWinGIS.Shapefile
        Dim ii As Object


        Qresult = -1

        Qresult = modGetDataUser.check_and_save_landname(LID, oldname, newname)
        check_and_save_landname_local = Qresult
        ' Any result other than -1 counts as accepted. The new name goes into the "Land name"
        ' field of the record at index sID in the current layer's shapefile, and the table edit is
        ' committed by StopEditingTable(True).
        If Qresult <> -1 Then
            CurShape = AxMap1.Shapefile(current_layer)
            sID = get_SID_using_LID_in_ShapeGrid(LID)
            Land_name_field_index = get_field_index_from_name(CurShape, "Land name")

            CurShape.StartEditingTable()
            CurShape.EditCellValue(Land_name_field_index, sID, newname)
            CurShape.StopEditingTable(True)

            ii = -1
            Do
                ii = ii + 1

                ' Only the first row coded -1 is updated, and column 2 is taken to hold the land
                ' name shown in the grid.
                If CInt(Me.FeatureDataGrid.Rows(ii).Cells(0).Value) = -1 Then  'just updateing landname
                    Me.FeatureDataGrid.Rows(ii).Cells(2).Value = newname
                    Exit Do
                End If
                If ii = Me.FeatureDataGrid.Rows.Count - 1 Then Exit Do
            Loop Until 1 = 2

            'sycn mapdatagrid landname
            ii = -1
            Do
                ii = ii + 1
                If Me.MapDataGrid.Rows(ii).Cells("LID").Value = LID Then
                    Me.MapDataGrid.Rows(ii).Cells("Land name").Value = newname
                    Exit Do
                End If
                If ii = Me.MapDataGrid.Rows.Count - 1 Then Exit Do
            Loop Until 1 = 2
            ' After the matching entry is selected, it is removed and a new clsItemData is
            ' inserted at the same index. This keeps the LID and the list order but shows the new
            ' name. For example, a land with LID 12 at index 3 keeps LID 12 at index 3. skipflag
            ' is 1 around the change in selection.
            sycn_ToolStripComboBox3(LID)
            skipflag = 1
            ii = ToolStripComboBox3.SelectedIndex
            If ii > -1 Then
                ToolStripComboBox3.Items.RemoveAt(ii)
                ToolStripComboBox3.Items.Insert(ii, New clsItemData(CStr(newname), CLng(LID)))
                ToolStripComboBox3.SelectedIndex = ii
            End If
            skipflag = 0

        End If

    End Function
    ''' <summary>
    ''' Selects the first combo entry whose ItemData equals LID. If none matches, the selection is
    ''' left unchanged. An empty list is skipped.
    ''' </summary>
    Private Sub sycn_ToolStripComboBox3(ByVal LID As Object)
        Dim i As Object
        Dim LID2 As Object
        If ToolStripComboBox3.Items.Count > 0 Then
            skipflag = 1
            i = -1
            Do

                i = i + 1

                LID2 = CInt(CType(ToolStripComboBox3.Items(i), clsItemData).ItemData)
                If LID2 = LID Then
                    ToolStripComboBox3.SelectedIndex = i
                    Exit Do
                End If
                If i = ToolStripComboBox3.Items.Count - 1 Then Exit Do
            Loop Until 1 = 2
            skipflag = 0

        End If


    End Sub
    Private Sub FeatureDataGrid_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles FeatureDataGrid.EditingControlShowing
        Dim tmp As Object
        Dim rowcode As Object

        Dim Oldvalue As Object
        Dim i As Object
        i = Me.FeatureDataGrid.CurrentCell.ColumnIndex
        tmp = Me.FeatureDataGrid.CurrentCell.RowIndex
        Oldvalue = Me.FeatureDataGrid.Rows(tmp).Cells(i).Value
        rowcode = CInt(Me.FeatureDataGrid.Rows(tmp).Cells(0).Value)
        ' The grid reuses its TextBox editing control, so the handler is removed before it is
        ' added. Without this, each edit of a row coded -4 or lower would attach one more copy of
        ' the key filter.
        If rowcode <= -4 Then
            Dim tb2 As TextBox = CType(e.Control, TextBox)
            RemoveHandler tb2.KeyPress, AddressOf txtEdit2_Keypress
            AddHandler tb2.KeyPress, AddressOf txtEdit2_Keypress

        End If
    End Sub
    Private Sub txtEdit2_Keypress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tmp As Object
        Dim idx As Object
        Dim Oldvalue As String
        Dim j As Object
        Dim i As Object
        i = Me.FeatureDataGrid.CurrentCell.ColumnIndex
        j = Me.FeatureDataGrid.CurrentCell.RowIndex
        tmp = Me.FeatureDataGrid.Rows(j).Cells(i).Value
        idx = CInt(Me.FeatureDataGrid.Rows(j).Cells(0).Value)
        Oldvalue = CType(sender, TextBox).Text
        If idx <= -4 Then
            ' Backspace (code 8) always passes through. The decimal symbol is refused only when
            ' decimalcheck returns 1 for the text typed so far.
            If Asc(e.KeyChar) = 8 Then
                Exit Sub
            End If
            If Asc(e.KeyChar) = decimal_sym_ascii Then
                If decimalcheck(Oldvalue) = 1 Then
                    e.KeyChar = ChrW(0)
                    Exit Sub
                End If
                Exit Sub
            End If
            ' Any other character outside '0' to '9' (codes 48 to 57) is turned into ChrW(0) and
            ' dropped, so a minus sign cannot be typed. For example, 'a' (97) is dropped and '5'
            ' (53) is kept.
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.KeyChar = ChrW(0)
            End If
        End If

    End Sub
#Region " Windows Form Designer generated code "

#End Region

End Class
