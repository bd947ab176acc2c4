' Fills grids from map shapefile attribute tables, links rows of FeatureGrid to shapes by writing
' LID and Land name into layer 0 of AxMap1, and keeps map zoom, selection, labels and fill
' transparency in step with grid clicks and toolbar choices. The SID column of every grid holds
' the shape index, so a grid row can be traced back to its shape wherever it sits.
' show_selected_shape_on_map sets the shared current_shape and sometimes current_layer, and
' zoom_to_shape, add_labels and clear_labels then read current_layer. Batch linking and the
' FeatureGrid click both scan MapDataGrid, so ShapeList must have filled its LID, Land name and
' SID columns first.
Imports vb = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports MapWinGIS
Imports System.Threading

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    '********************************************************************************************
    'Map data sync-related subs
    '********************************************************************************************
    Private Sub ShapeList()
        Cursor.Current = Cursors.WaitCursor : Me.UseWaitCursor = True
        Dim fname, LH, sindex, idx, rowidx, linkchk As Object
        Dim shp As MapWinGIS.Shape
        idx = ToolStripComboBox6.SelectedIndex
        ' linkchk is the ItemData of the chosen ToolStripComboBox6 entry; a value of 2 hides
        ' shapes that already carry a LID.
        linkchk = CType(ToolStripComboBox6.Items(idx), clsItemData).ItemData
        MapDataGrid.Visible = False
        MapDataGrid.Rows.Clear()
        MapDataGrid.Columns.Clear()
        MapDataGrid.Columns.Add("SID", "SID")
        MapDataGrid.Columns("SID").ReadOnly = True
        ' Only layer 0 of AxMap1 is read, so every row of MapDataGrid describes a shape of that
        ' layer.
        LH = 0
        With AxMap1.Shapefile(LH)
            'Record data into applicable table
            If (.NumShapes > 0) Then
                ' Only the LID and Land name fields become columns, after SID, in table field
                ' order. Land name stays editable so MapDataGrid_CellEndEdit can save the change,
                ' while LID stays read-only.
                For j = 0 To .NumFields - 1
                    fname = .Table.Field(j).Name
                    If (fname = "LID" Or fname = "Land name") Then
                        MapDataGrid.Columns.Add(fname, fname)
                        If (fname = "Land name") Then
                            MapDataGrid.Columns.Item(fname).ReadOnly = False
                        Else
                            MapDataGrid.Columns.Item(fname).ReadOnly = True
                        End If
                    End If
                Next
                ' Starting at -1 and leaving at NumShapes - 1 visits each shape index exactly
                ' once, and the NumShapes > 0 test keeps an empty shapefile from adding rows.
                sindex = -1
                Do
                    sindex = sindex + 1
                    shp = .Shape(sindex)
                    MapDataGrid.Rows.Add()
                    rowidx = MapDataGrid.Rows.Count - 1
                    ' SID keeps the shape index, which later code passes straight to the shapefile
                    ' as the shape to edit or zoom to.
                    MapDataGrid.Rows.Item(rowidx).Cells("SID").Value = sindex
                    For j = 0 To .NumFields - 1
                        fname = .Table.Field(j).Name
                        If (fname = "LID" Or fname = "Land name") Then
                            MapDataGrid.Rows.Item(rowidx).Cells(fname).Value = .CellValue(j, sindex)
                        End If
                    Next
                    If (linkchk = 2) Then
                        ' A nonzero LID counts as linked. Such rows are only hidden, so Rows.Count
                        ' still includes them and the row scans further down still visit them.
                        If (MapDataGrid.Rows.Item(rowidx).Cells("LID").Value <> 0) Then
                            'hide rows that have already been linked
                            MapDataGrid.Rows.Item(rowidx).Visible = False
                        End If
                    End If
                    If (sindex = .NumShapes - 1) Then
                        Exit Do
                    End If
                Loop
            End If
        End With
        ' Indexes 1 and 2 are the two field columns added after SID, in table field order.
        MapDataGrid.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        MapDataGrid.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        MapDataGrid.Visible = True

        ToolStripStatusLabel6.Text = AxMap1.Shapefile(LH).NumShapes & " shapes"
        Cursor.Current = Cursors.Default : Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Copies every attribute field of layer LH of AxMap2 into dgv, as one column per field after
    ''' SID and one row per shape, while advancing ToolStripProgressBar2.
    ''' </summary>
    Private Sub Load_MapDataGrid(ByVal LH As Integer, ByVal dgv As DataGridView, ByVal TSlabel As ToolStripStatusLabel)
        Dim fname, sindex, idx, rowidx, linkchk As Object

        idx = ToolStripComboBox6.SelectedIndex
        linkchk = CType(ToolStripComboBox6.Items(idx), clsItemData).ItemData

        dgv.Visible = False
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("SID", "SID")
        With AxMap2.Shapefile(LH)
            ' The column loop runs at least once, so layer LH needs one or more fields.
            sindex = -1
            Do
                sindex = sindex + 1
                dgv.Columns.Add(.Field(sindex).Name, .Field(sindex).Name)
                If (sindex = .NumFields - 1) Then
                    Exit Do
                End If
            Loop

            dgv.Columns("SID").ReadOnly = True ' set true to avoid user to modify the data

            ' Math.Max keeps the maximum at 0 for an empty layer. For 10 shapes the maximum is 9
            ' and Value steps 0 to 9, so it never passes the limit.
            ToolStripProgressBar2.Maximum = Math.Max(0, .NumShapes - 1)
            'Record data into applicable table
            If (.NumShapes > 0) Then
                sindex = -1
                Do
                    sindex = sindex + 1
                    ToolStripProgressBar2.Value = sindex
                    dgv.Rows.Add()
                    rowidx = dgv.Rows.Count - 1
                    dgv.Rows.Item(rowidx).Cells("SID").Value = sindex
                    'put data 
                    For j = 0 To .NumFields - 1
                        fname = .Table.Field(j).Name
                        ' Cells are found by field name, which matches the column names added
                        ' above.
                        dgv.Rows.Item(rowidx).Cells(fname).Value = .CellValue(j, sindex)
                    Next
                    If (sindex = .NumShapes - 1) Then
                        Exit Do
                    End If
                Loop
            End If

            ' Column 0 is SID, and columns 1 and 2 are the first two attribute fields.
            dgv.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgv.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

            TSlabel.Text = .NumShapes & " polygons"
        End With
        dgv.Visible = True
    End Sub


    Private Sub MapDataGrid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MapDataGrid.CellEndEdit
        Dim col, val, LID, row

        'detect which column/ field
        col = (MapDataGrid.CurrentCell.ColumnIndex)
        row = (MapDataGrid.CurrentCell.RowIndex)
        ' Only the row's LID is passed on, together with both grids, to
        ' check_and_save_landname_local.
        val = MapDataGrid.Rows.Item(row).Cells.Item(col).Value()
        'detect the LID
        LID = MapDataGrid.Rows.Item(row).Cells.Item("LID").Value()
        check_and_save_landname_local(LID, MapDataGrid, FeatureGrid)
    End Sub

    Private Sub MapDataGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapDataGrid.Click
        ' The map is only updated while Panel2 of SplitContainer2 is shown. False zooms to the
        ' shape without marking it selected.
        If (SplitContainer2.Panel2Collapsed = False) Then
            show_selected_shape_on_map(False)
        End If
    End Sub

    ''' <summary>
    ''' Tab choices pick the grid and the map. TabControl6 index 1 uses MapDataGrid with AxMap1.
    ''' Otherwise TabControl5 picks MapDataSourceGrid (layer 0) or MapDataImportGrid (layer 1) on
    ''' AxMap2. The row's SID becomes current_shape.
    ''' </summary>
    Private Sub show_selected_shape_on_map(ByVal selectshp)
        Dim row
        If (TabControl6.SelectedIndex = 1) Then
            ' The tab-page "MapDataGrid" is selected
            If (IsNothing(MapDataGrid.CurrentCell)) Then
                Exit Sub
            Else
                'layer zero = main shapefile
                row = (MapDataGrid.CurrentCell.RowIndex)
                ' current_layer is left unchanged in this branch, so zoom_to_shape uses whatever
                ' layer was last set.
                current_shape = MapDataGrid.Rows.Item(row).Cells.Item("SID").Value()
                zoom_to_shape(current_shape, selectshp, AxMap1)
            End If
        Else
            ' The tab-page "Monitor Data Table" is selected
            If (IsNothing(If(TabControl5.SelectedIndex = 0, MapDataSourceGrid, MapDataImportGrid).CurrentCell)) Then
                Exit Sub
            Else
                If (TabControl5.SelectedIndex = 0) Then
                    'linked data from impcfm
                    current_layer = 0
                    row = (MapDataSourceGrid.CurrentCell.RowIndex)
                    current_shape = MapDataSourceGrid.Rows.Item(row).Cells.Item("SID").Value()
                Else
                    'new import data
                    current_layer = 1
                    row = (MapDataImportGrid.CurrentCell.RowIndex)
                    current_shape = MapDataImportGrid.Rows.Item(row).Cells.Item("SID").Value()
                End If
                zoom_to_shape(current_shape, selectshp, AxMap2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' LinkBy 1 links a feature row to every shape whose Land name equals its own. Any other value
    ''' links LID to the shape whose SID + 1 equals it, so LID 5 goes to shape index 4. Each feature
    ''' row is checked against each MapDataGrid row, so when two feature rows match one shape, the
    ''' later row's values are the ones kept.
    ''' </summary>
    Private Sub Batch_process_linking(ByVal LinkBy)
        ' link data in the LID of the impact data 
        ' to the LID field of the shapefile
        ' or with LID blank
        ' based on matching Land names
        Dim i, j, LID_index_Shpfl, Landname_index_Shpfl, LID, Landname, fvlid, fvlandname, fvj, reply
        Dim linkprocname
        If (LinkBy = 1) Then
            linkprocname = "using Land names"
        Else
            linkprocname = "by matching Land ID (LID) to Shape index"
        End If

        reply = CStr(MsgBox("This will create links between feature data and map shapes " & linkprocname & "." & vbNewLine _
                         & vbNewLine & "Do you want to proceed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Allocate feature data to map shapes"))
        ' Only Yes goes on; No or Cancel leaves the shapefile and grids untouched.
        If (reply = vbCancel Or reply = vbNo) Then Exit Sub
        With AxMap1.Shapefile(0)

            ' EditCellValue calls need the table in editing mode, and StopEditingTable(True) at
            ' the end saves the edits. The field positions are found by name.
            .StartEditingTable()
            LID_index_Shpfl = get_field_index_from_name(AxMap1.Shapefile(0), "LID")
            Landname_index_Shpfl = get_field_index_from_name(AxMap1.Shapefile(0), "Land name")
            ' Both loops run at least once and stop at the last row index, so FeatureGrid and
            ' MapDataGrid each need one or more rows.
            i = -1
            Do
                i = i + 1
                LID = FeatureGrid.Rows.Item(i).Cells.Item("LID").Value()
                Landname = FeatureGrid.Rows.Item(i).Cells.Item("Land name").Value()

                j = -1
                Do
                    j = j + 1
                    fvlandname = MapDataGrid.Rows.Item(j).Cells.Item("Land name").Value()
                    fvlid = MapDataGrid.Rows.Item(j).Cells.Item("LID").Value()
                    ' fvj is the shape index taken from SID, so the edit lands on the right shape
                    ' whatever the row order.
                    fvj = MapDataGrid.Rows.Item(j).Cells.Item("SID").Value()
                    If (LinkBy = 1) Then
                        If (Landname = fvlandname) Then
                            .EditCellValue(LID_index_Shpfl, fvj, LID)
                            .EditCellValue(Landname_index_Shpfl, fvj, Landname)
                            ' The grid is updated with the shapefile so the new link shows without
                            ' reloading it.
                            MapDataGrid.Rows.Item(j).Cells.Item("LID").Value = LID
                            MapDataGrid.Rows.Item(j).Cells.Item("Land name").Value = Landname
                        End If
                    Else
                        ' by LID !	
                        If (LID = fvj + 1) Then
                            .EditCellValue(LID_index_Shpfl, fvj, LID)
                            .EditCellValue(Landname_index_Shpfl, fvj, Landname)
                            MapDataGrid.Rows.Item(j).Cells.Item("LID").Value = LID
                            MapDataGrid.Rows.Item(j).Cells.Item("Land name").Value = Landname
                        End If
                    End If
                    If (j = MapDataGrid.Rows.Count - 1) Then
                        Exit Do
                    End If
                Loop
                If (i = FeatureGrid.Rows.Count - 1) Then
                    Exit Do
                End If
            Loop
            .StopEditingTable(True)
        End With


    End Sub


    ''' <summary>
    ''' Finds the first MapDataGrid row whose LID equals that of the clicked feature row and makes
    ''' it current. Detail grids and the map zoom then follow from that row.
    ''' </summary>
    Private Sub FeatureMapSyncGrid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FeatureGrid.CellClick
        Cursor.Current = Cursors.WaitCursor : Me.UseWaitCursor = True

        Dim j, LID, rowidx
        ' detect the rows
        rowidx = FeatureGrid.CurrentRow.Index
        LID = FeatureGrid.Rows.Item(rowidx).Cells.Item("LID").Value()

        'get location 
        j = -1
        Do
            j = j + 1

            ' The first match wins. If no row matches, MapDataGrid keeps its previous current
            ' cell, and the later zoom uses that row.
            If (MapDataGrid.Rows.Item(j).Cells.Item("LID").Value() = LID) Then
                MapDataGrid.CurrentCell = MapDataGrid("LID", j)
                Exit Do
            End If
            If (j = MapDataGrid.Rows.Count - 1) Then
                Exit Do
            End If
        Loop

        ' Detail data is only loaded while Panel2 of SplitContainer3 is shown.
        If (SplitContainer3.Panel2Collapsed = False) Then
            'add the FI data grid from map
            load_dgv_input_single(FeatureDataGrid, LID)
            load_impact_data(LID)
        End If

        If (SplitContainer2.Panel2Collapsed = False) Then
            show_selected_shape_on_map(False)
        End If

        Cursor.Current = Cursors.Default : Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Selection and zoom both use current_layer, with sindex as the shape index. When selectshp is
    ''' True the shape is marked selected before the zoom.
    ''' </summary>
    Private Sub zoom_to_shape(ByVal sindex, ByVal selectshp, ByVal Amap)
        Dim Shpfl As MapWinGIS.Shapefile, shp As MapWinGIS.Shape

        Shpfl = Amap.Shapefile(current_layer)
        shp = Shpfl.Shape(sindex)
        If (selectshp = True) Then
            Shpfl.ShapeSelected(sindex) = True
        End If

        Amap.ZoomToShape(current_layer, sindex)
    End Sub

    Private Sub load_impact_data(ByVal LID)
        impact_report(LID)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        add_labels(AxMap1, ToolStripComboBox1)
    End Sub

    Private Sub add_labels(ByVal Amap As AxMapWinGIS.AxMap, ByVal tscbo As ToolStripComboBox)

        Dim shp As MapWinGIS.Shapefile
        Dim FieldName As String
        Dim LabelField As String
        Dim idx As Integer
        shp = Amap.Shapefile(current_layer)
        FieldName = ""
        idx = tscbo.SelectedIndex()
        LabelField = tscbo.Items(idx).ToString
        ' The field name goes inside brackets as a label expression, so "Area" becomes "[Area]".
        ' "%.2f" prints numeric values with two decimals.
        FieldName = FieldName & "[" & LabelField & "]"
        shp.Labels.FloatNumberFormat = "%.2f"
        shp.Labels.Generate((FieldName), tkLabelPositioning.lpCentroid, False)
        ' Redraw is needed before the new centroid labels show.
        Amap.Redraw()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        clear_labels(AxMap1)
    End Sub

    Private Sub clear_labels(ByVal Amap)
        Dim shp As MapWinGIS.Shapefile
        ' Labels are removed from current_layer only, then the map redraws.
        shp = Amap.Shapefile(current_layer)
        shp.Labels.Clear()
        Amap.Redraw()
    End Sub

    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        ' When skipflag is 1 the selection change is ignored. Any other value applies the chosen
        ' transparency.
        If (skipflag = 1) Then
        Else
            set_layer_trans(AxMap1, ToolStripComboBox4, current_layer)
        End If

    End Sub

    Private Sub set_layer_trans(ByVal Amap, ByVal tscbo, ByVal LH)
        Dim index, percent, trans
        index = tscbo.SelectedIndex
        ' ItemData holds a percent, and 1 - percent / 100 is passed on, so 30 becomes 0.7 as the
        ' layer's fill transparency.
        percent = CInt(CType(tscbo.Items(index), clsItemData).ItemData)
        percent = percent / 100
        trans = 1 - percent
        Amap.set_ShapeLayerFillTransparency(LH, trans)
    End Sub

    Private Sub ToolStripComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox5.SelectedIndexChanged
        If (skipflag = 1) Then
        Else
            ' Load_Linked_Layer only runs when skipflag is not 1.
            Load_Linked_Layer()
        End If
    End Sub


End Class
