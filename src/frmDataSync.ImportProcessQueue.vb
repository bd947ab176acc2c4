' Builds and then runs a numbered queue of import steps for the shapefile at map index 1.
' import_setup_ImportProcessGrid reads the Action column of ImportSchemaGrid and several user
' settings, then writes one row per chosen step into ImportProcessGrid. import_00_hub calls that
' setup first, then walks the grid from top to bottom and hands each row's ID to the matching
' import routines. Each row moves from Pending (Salmon) to Ongoing (Orange) to Done (LightGreen).
' While the steps run, the map and MapDataImportGrid stay hidden, and the map scale is put back at
' the end.
Imports MapWinGIS

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    'Data importation

    Private Sub import_setup_ImportProcessGrid()
        ' The shapefile is used here only to test for multipart polygons; the later steps find
        ' their layer through other code.
        Dim shp As MapWinGIS.Shapefile = AxMap2.Shapefile(1)

        ' Both rows and columns are cleared, so building the queue again replaces the old grid
        ' instead of adding to it.
        ImportProcessGrid.Rows.Clear()
        ImportProcessGrid.Columns.Clear()

        ImportProcessGrid.Columns.Add("ID", "ID")
        ImportProcessGrid.Columns.Add("Process", "Process")
        ImportProcessGrid.Columns.Add("Status", "Status")

        ' Check_Multipart decides between two queues: one with only step 1, or the normal list of
        ' steps 2 to 10.
        Dim Check_Multipart As Object
        Check_Multipart = does_shapefile_contain_multipart_polygones(shp)
        Dim Check_Merge As Object = False
        Dim Check_Delete As Object = False
        ' Scans the schema grid once. Any row set to Delete or Merge turns on its flag, and
        ' further matching rows change nothing.
        With ImportSchemaGrid
            ' The Count guard matters because the loop reads row 0 before it checks for the end.
            ' An empty grid would fail on that first read.
            If .Rows.Count > 0 Then
                ' Starts at -1 and adds 1 before each read. With 3 rows it reads rows 0, 1 and 2,
                ' then stops when row equals Count - 1.
                Dim row As Object = -1
                Do
                    row += 1
                    If .Rows(row).Cells.Item("Action").Value = "Delete" Then
                        Check_Delete = True
                    End If
                    If .Rows(row).Cells.Item("Action").Value = "Merge" Then
                        Check_Merge = True
                    End If
                    If row = .Rows.Count - 1 Then Exit Do
                Loop
            End If
        End With

        ' When multipart shapes are present, step 1 is the only step queued, and every other step,
        ' including 8 and 9, is left out of this run.
        If Check_Multipart = True Then
            ImportProcessGrid.Rows.Add()
            Dim i As Integer = ImportProcessGrid.Rows.Count - 1
            ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 1
            ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Separate polygons from multipart shapes"
            ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
            ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
        Else
            ' Each optional step is added in a fixed order, so the grid order is also the order
            ' the hub runs them in.
            If US_Shape_Import_Selected_Only = 1 Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 2
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Import selected polygons only"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
            If Check_Delete = True Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 3
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Delete unwanted polygons"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
            ' This setting passes for any non-zero value, while the other settings here must equal
            ' exactly 1.
            If US_Delete_Encompassed <> 0 Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 4
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Delete encompassed polygons"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
            ' Merging needs two queue rows: ID 5 finds the polygons and ID 6 builds the merged
            ' ones, and the hub runs them one after the other.
            If Check_Merge = True Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 5
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Merge adjacent: identfying polygons"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
                ImportProcessGrid.Rows.Add()
                i = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 6
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Merge adjacent: creating polygons"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
            If US_Shape_Import_Delete_Small = 1 Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 7
                ' The label includes the current area threshold. For example, a threshold of 50
                ' shows "Delete small polygons (<50m²)".
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Delete small polygons (<" & US_Shape_Import_Delete_Small_Area & "m²)"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
            ' Steps 8 and 9 are added whenever the shapefile has no multipart shapes, whatever the
            ' other settings are.
            ImportProcessGrid.Rows.Add()
            Dim j As Integer = ImportProcessGrid.Rows.Count - 1
            ImportProcessGrid.Rows.Item(j).Cells.Item("ID").Value = 8
            ImportProcessGrid.Rows.Item(j).Cells.Item("Process").Value = "Translating map features into FEAST feastures"
            ImportProcessGrid.Rows.Item(j).Cells.Item("Status").Value = "Pending"
            ImportProcessGrid.Rows.Item(j).Cells.Item("Status").Style.BackColor = Color.Salmon
            ImportProcessGrid.Rows.Add()
            j = ImportProcessGrid.Rows.Count - 1
            ImportProcessGrid.Rows.Item(j).Cells.Item("ID").Value = 9
            ImportProcessGrid.Rows.Item(j).Cells.Item("Process").Value = "Import map features to data file"
            ImportProcessGrid.Rows.Item(j).Cells.Item("Status").Value = "Pending"
            ImportProcessGrid.Rows.Item(j).Cells.Item("Status").Style.BackColor = Color.Salmon
            If US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST = 1 Then
                ImportProcessGrid.Rows.Add()
                Dim i As Integer = ImportProcessGrid.Rows.Count - 1
                ImportProcessGrid.Rows.Item(i).Cells.Item("ID").Value = 10
                ImportProcessGrid.Rows.Item(i).Cells.Item("Process").Value = "Delete data fields not needed for FEAST"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Value = "Pending"
                ImportProcessGrid.Rows.Item(i).Cells.Item("Status").Style.BackColor = Color.Salmon
            End If
        End If

        ' Only the ID and Process columns are sized to their content; Status keeps its default
        ' width.
        ImportProcessGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ImportProcessGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub

    ''' <summary>
    ''' Runs the whole import. Setup must come first because the loop below reads the rows that
    ''' setup has just written.
    ''' </summary>
    Private Sub import_00_hub() 'Or main part of the script
        Dim Temp_Scale As Object
        ' The scale is saved here so the map opens at the same zoom once every step has finished.
        Temp_Scale = AxMap2.CurrentScale

        ' The map and data grid are hidden while the steps run, and both are shown again after the
        ' final reload.
        AxMap2.Visible = False
        MapDataImportGrid.Visible = False

        import_setup_ImportProcessGrid()

        ' Lets the newly built process grid paint before the long steps start and block the UI
        ' thread.
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        Dim process As Object
        ' Uses the same pre-increment loop as setup. It needs no empty check, because setup always
        ' adds at least one row: step 1 alone, or steps 8 and 9.
        Dim row As Object = -1
        Do
            row += 1
            ' Each If below tests a different ID, so each row runs exactly one branch, and a row
            ' with an unknown ID is skipped.
            process = ImportProcessGrid.Rows.Item(row).Cells.Item("ID").Value
            If process = 1 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                ' After each step, most branches reload MapDataImportGrid from current_layer so
                ' the next step works on fresh data.
                import_01_separate()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 2 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                import_02_delete_unselected()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 3 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                ' Step 3 calls import_03a_add_action_to_grid before deleting; step 5 calls it
                ' again before merging.
                import_03a_add_action_to_grid()
                import_03b_delete_unwanted()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 4 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                import_04_delete_encompassed()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 5 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                import_03a_add_action_to_grid()
                ' Step 5 does not reload the data grid. It only identifies polygons, and step 6
                ' reloads once the merge is done.
                import_05_merge_identify_polygons()
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 6 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                import_06_merge_polygons()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 7 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                ' Areas are added before the small-polygon delete; that delete is set up by the
                ' threshold shown in the step 7 label.
                import_07a_add_areas()
                import_07b_delete_small()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 8 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                ' Step 8 has no reload either; step 9 reloads after the features are written to
                ' the data file.
                import_08_add_data()
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 9 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                import_09_features_to_data_file()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            If process = 10 Then
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Ongoing"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.Orange
                ' Step 10 runs only if setup queued it, which happens after steps 8 and 9.
                import_10_delete_data_fields()
                Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Value = "Done"
                ImportProcessGrid.Rows.Item(row).Cells.Item("Status").Style.BackColor = Color.LightGreen
            End If
            ' Rows.Count is read on every pass, and the loop ends after the last queued row has
            ' been handled.
            If row = ImportProcessGrid.Rows.Count - 1 Then Exit Do
        Loop

        ' One last reload means the visible grid matches the layer after the final step, including
        ' steps 5 and 8, which skip their own reload.
        Load_MapDataGrid(current_layer, MapDataImportGrid, ToolStripStatusLabel9)
        ' Writes the import report into WebBrowser4 after all steps have run.
        import_report(WebBrowser4, 0)
        ' Set to 1 only after the whole queue has finished without leaving this method early.
        Import_file_Save_Status = 1

        ' Puts back the scale saved at the start, then shows the grid and map again.
        AxMap2.CurrentScale = Temp_Scale
        MapDataImportGrid.Visible = True
        AxMap2.Visible = True

        ' The wait cursor is set in two ways at the start (Cursor.Current and UseWaitCursor), so
        ' both are reset here.
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
    End Sub

End Class
