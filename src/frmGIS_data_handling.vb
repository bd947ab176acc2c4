Imports MapWinGIS
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every field of the current layer. Only fields whose name maps to an impact category
    ''' are filled, for every unit or for the single unit LID.
    ''' </summary>
    Private Sub Add_Impact_Data_to_DBF(ByVal use_scaled, ByVal norm_type, ByVal baseline_comp, ByVal LID)
        'PURPOSE: ADD IMPACT DATA TO SHAPEFILE DBF TABLE
        'INPUT: FLAG TO INDICATE WHETHER IMPACT VALUE IS NORMALISED OR NOT, THE IMPACT NORMALISATION TYPE (MAX/MIN OR MAXMIN), LID ID (IF 0 ADD DATA FOR ALL FEATURES, OTHERWISE ADD UNIT SPECIFIC DATA)

        Dim orig_fmdb, baseline_data_file
        ' The dataset comes from the row holding the current cell, so LayerGrid must have a
        ' current cell when this runs.
        Dim rownum = LayerGrid.CurrentCell.RowIndex
        Dim ds_id = LayerGrid.Rows.Item(rownum).Cells("DBID").Value
        Dim save_ok
        Dim field_IID
        Dim sfield As String
        Dim srecord
        Dim map_data_opt
        Dim source_file_ID As Object = Nothing
        Dim uid
        Dim field_num
        Dim sfldindex
        Dim fldindex
        Dim maxv
        Dim baseline_file_ID
        Dim value
        Dim baseline_value, value_diff
        Dim use_mg_value

        'default is Per ha
        map_data_opt = 1

        'GET PROJECT DATABASE DETAILS
        If current_project <> "" Then
            source_file_ID = get_project_file_details_using_filename(current_fmdb, 1)
        End If

        baseline_file_ID = 0
        ' The option is chosen by the exact label text in the first row of MetSetGrid. Any other
        ' text keeps the default of 1.
        If MetSetGrid.Rows(0).Cells(1).Value = "Per ha" Then
            map_data_opt = 1
        ElseIf MetSetGrid.Rows(0).Cells(1).Value = "Per ha (normalised)" Then
            map_data_opt = 2
        ElseIf MetSetGrid.Rows(0).Cells(1).Value = "Scaled by area" Then
            map_data_opt = 3
        ElseIf MetSetGrid.Rows(0).Cells(1).Value = "Compared to baseline" Then
            map_data_opt = 4

            ' Only the baseline option sets baseline_file_ID; every other option passes 0.
            baseline_data_file = get_baseline_data_file()
            baseline_file_ID = get_project_file_details_using_filename(baseline_data_file, 1)
        End If

        'JUST MAKE SURE THE PROJECT NAME IS NOT EMPTY (ALTHOUGH IT CANNOT BE IF ENTERED TOOL)
        If current_project <> "" Then
            save_ok = save_map_data_type_and_source(ds_id, map_data_opt, source_file_ID, baseline_file_ID)
            ' A False result ends the method before the progress bar is shown or any cell is
            ' changed.
            If save_ok = False Then
                MsgBox("Add data to map cancelled", MsgBoxStyle.Information, "Data not added to map")
                Exit Sub
            End If
        End If

        'DEFINE SHAPEFILE TO ADD IMPACT DATA TO DBF
        Dim sf As MapWinGIS.Shapefile = AxMap1.get_Shapefile(current_layer)

        'CREATE PROGRESS BAR TO SHOW PROGRESS
        ToolStripProgressBar1.Maximum = sf.NumFields
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel6.Visible = True
        ToolStripStatusLabel6.Text = "Adding impact data to map..."
        Cursor.Current = Cursors.WaitCursor

        'FIND IMPACT VALUE USING UNIQUE ID AND IMPACT CATEGORY
        field_num = -1
        ' The LID column links each feature to its unit. A feature whose LID is 0 is skipped and
        ' its cells keep their old values.
        sfldindex = get_field_index_from_name(sf, "LID")

        ' This is stored as a 1/0 flag and passed to every max/min lookup below.
        If US_UseMgCoeff = 1 Then
            use_mg_value = 1
        Else
            use_mg_value = 0
        End If

        'LOOP THROUGH EACH FIELD IN THE SHAPEFILE
        Do
            ' field_num starts at -1, so the first pass reads field 0. The loop ends after field
            ' NumFields - 1.
            field_num = field_num + 1
            ' This runs from 1 to NumFields, matching the Maximum set above.
            ToolStripProgressBar1.Value = field_num + 1

            'GET FIELD NAME
            sfield = sf.Table.Field(field_num).Name

            'GET IMPACT CATEGORY ID (BASED ON FIELD NAME)
            field_IID = get_IID_from_DBFname(sfield)

            'IF IMPACT CATEGORY IS NOT IN LIST THEN DON'T TRY TO ENTER DATA
            If IsNothing(field_IID) Then
            Else
                'IF LID IS 0 THEN DO ITERATION TO GET DATA FOR ALL FEATURES
                If LID = 0 Then
                    'LOOP THROUGH EACH FEATURE IN MAP
                    srecord = -1
                    Do
                        ' srecord starts at -1, so the first pass reads shape 0. The loop ends
                        ' after shape NumShapes - 1.
                        srecord = srecord + 1
                        uid = 0
                        'GET UNIQUE ID NAME FOR FEATURE
                        uid = sf.CellValue(sfldindex, srecord)

                        'CHECK UNIQUE ID EXISTS
                        If uid <> 0 Then
                            'GET DATA FROM FILE
                            value = get_impact_data_for_map(uid, field_IID, use_scaled)

                            'NORMALISE DATA IF ASKED FOR
                            If norm_type = 1 Then

                                'IF BASELINE COMPARISON THEN NORMALISE USING BASELINE DATA
                                If baseline_comp = True Then
                                    ' current_fmdb points at the baseline file only for this one
                                    ' read. It is put back straight after, so the next feature and
                                    ' field are read from the original file again.
                                    orig_fmdb = current_fmdb
                                    current_fmdb = get_baseline_data_file()
                                    baseline_value = get_impact_data_for_map(uid, field_IID, use_scaled)
                                    current_fmdb = orig_fmdb
                                    value_diff = value - baseline_value

                                    'CALCULATE PERCENTAGE DIFFERENCE COMPARED TO BASELINE
                                    If baseline_value = 0 Then
                                        ' No percentage change can be taken from a zero
                                        ' baseline, so the unit is written as 0, as a missing
                                        ' value is below.
                                        value = Nothing
                                    ElseIf baseline_value < 0 Then
                                        ' Example: value -8 against baseline -10 gives value_diff
                                        ' 2 and (2 / -10) * 100 = -20. Negating it gives 20, so a
                                        ' move towards zero still reads as a positive change, as
                                        ' it does with a positive baseline.
                                        value = 0 - ((value_diff / baseline_value) * 100)
                                    Else
                                        ' Example: value 12 against baseline 10 gives value_diff 2
                                        ' and a change of 20 percent.
                                        value = ((value_diff / baseline_value) * 100)
                                    End If
                                Else
                                    'IF NOT BASELINE COMPARISON THEN PUT VALUE STRAIGHT INTO PARAMETER
                                    value = value
                                End If
                            ElseIf norm_type = 2 Then
                                'NORMALISE DATA BASED ON WORST/BEST CASE COMPARED TO BASELINE IF REQUIRED
                                If value < 0 Then
                                    'WORST CASE

                                    'GET MAX/MIN VALUE FOR ALL MANAGEMENT UNITS
                                    If US_IndiNormType = 1 Then
                                        maxv = get_impact_maxmin_for_feature_impact(0, field_IID, 1, US_WorstBestCase, TeltaFen_SE_Baseline, use_mg_value)

                                    Else
                                        maxv = get_min_value_for_impact_across_all_features(field_IID)
                                    End If

                                    ' Example: value -30 with maxv -60 gives 50, stored as -50.
                                    ' Worst cases stay negative on a 0 to -100 scale against the
                                    ' extreme.
                                    value = (Math.Abs(value) / Math.Abs(maxv)) * 100
                                    value = 0 - value
                                ElseIf value > 0 Then
                                    'BEST CASE

                                    'GET MAX/MIN VALUE FOR ALL MANAGEMENT UNITS
                                    If US_IndiNormType = 1 Then
                                        ' The third argument is 2 here and 1 in the worst-case
                                        ' branch, so each sign is scaled against its own extreme.
                                        maxv = get_impact_maxmin_for_feature_impact(0, field_IID, 2, US_WorstBestCase, TeltaFen_SE_Baseline, use_mg_value)
                                    Else
                                        maxv = get_max_value_for_impact_across_all_features(field_IID)
                                    End If
                                    ' Example: value 30 with maxv 60 gives 50. A value of exactly
                                    ' 0 matches neither branch and is written unchanged.
                                    value = (Math.Abs(value) / Math.Abs(maxv)) * 100
                                End If
                            End If

                            ' A lookup that returns Nothing is written as 0, so the cell is always
                            ' overwritten.
                            If IsNothing(value) Then
                                value = 0
                            End If

                            'ENTER DATA INTO SHAPEFILE DBF TABLE

                            sf.StartEditingTable()

                            fldindex = get_field_index_from_name(sf, sfield)
                            sf.EditCellValue(fldindex, srecord, value)
                            ' Each cell is written and committed inside its own edit session, so
                            ' values already written stay if a later feature fails.
                            sf.StopEditingTable(True)
                        End If
                        If srecord = sf.NumShapes - 1 Then
                            Exit Do
                        End If
                    Loop
                Else
                    'GET IMPACT DATA FOR PARTICULAR LID
                    srecord = -1
                    Do
                        srecord = srecord + 1
                        uid = 0
                        'GET UNIQUE ID NAME FOR FEATURE

                        uid = sf.CellValue(sfldindex, srecord)

                        'CHECK UNIQUE ID EXISTS
                        If uid = LID Then
                            'GET DATA FROM FILE
                            value = get_impact_data_for_map(uid, field_IID, use_scaled)

                            'NORMALISE DATA IF ASKED FOR
                            If norm_type = 1 Then

                                'IF BASELINE COMPARISON THEN NORMALISE USING BASELINE DATA
                                If baseline_comp = True Then
                                    orig_fmdb = current_fmdb
                                    current_fmdb = get_baseline_data_file()
                                    baseline_value = get_impact_data_for_map(uid, field_IID, use_scaled)
                                    current_fmdb = orig_fmdb
                                    value_diff = value - baseline_value

                                    'CALCULATE PERCENTAGE DIFFERENCE COMPARED TO BASELINE
                                    If baseline_value = 0 Then
                                        ' No percentage change can be taken from a zero
                                        ' baseline, so the unit is written as 0, as a missing
                                        ' value is below.
                                        value = Nothing
                                    ElseIf baseline_value < 0 Then
                                        value = 0 - ((value_diff / baseline_value) * 100)
                                    Else
                                        value = ((value_diff / baseline_value) * 100)
                                    End If
                                Else
                                    'IF NOT BASELINE COMPARISON THEN PUT VALUE STRAIGHT INTO PARAMETER
                                    value = value
                                End If
                            ElseIf norm_type = 2 Then
                                'NORMALISE DATA BASED ON WORST/BEST CASE COMPARED TO BASELINE IF REQUIRED
                                If value < 0 Then
                                    'WORST CASE

                                    'GET MAX/MIN VALUE FOR ALL MANAGEMENT UNITS
                                    If US_IndiNormType = 1 Then
                                        maxv = get_impact_maxmin_for_feature_impact(0, field_IID, 1, US_WorstBestCase, TeltaFen_SE_Baseline, use_mg_value)
                                    Else
                                        maxv = get_min_value_for_impact_across_all_features(field_IID)
                                    End If
                                    value = (Math.Abs(value) / Math.Abs(maxv)) * 100
                                    value = 0 - value
                                ElseIf value > 0 Then
                                    'BEST CASE

                                    'GET MAX/MIN VALUE FOR ALL MANAGEMENT UNITS
                                    If US_IndiNormType = 1 Then
                                        maxv = get_impact_maxmin_for_feature_impact(0, field_IID, 2, US_WorstBestCase, TeltaFen_SE_Baseline, use_mg_value)
                                    Else
                                        maxv = get_max_value_for_impact_across_all_features(field_IID)
                                    End If
                                    value = (Math.Abs(value) / Math.Abs(maxv)) * 100
                                End If
                            End If

                            If IsNothing(value) Then
                                value = 0
                            End If

                            'ENTER DATA INTO SHAPEFILE DBF TABLE
                            sf.StartEditingTable()
                            fldindex = get_field_index_from_name(sf, sfield)
                            sf.EditCellValue(fldindex, srecord, value)
                            sf.StopEditingTable(True)
                        End If
                        If srecord = sf.NumShapes - 1 Then
                            Exit Do
                        End If
                    Loop
                End If
            End If

            If field_num = sf.NumFields - 1 Then
                Exit Do
            End If
        Loop
        ' Cursor and status bar are reset only on normal completion; the early exit above returns
        ' before they are changed.
        Cursor.Current = Cursors.Default

        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel6.Visible = False
    End Sub
    ''' <summary>
    ''' After feature LID has been saved, its new impact values are written into the impact fields
    ''' of the current layer, in the form the metric settings grid asks for: per ha (as stored),
    ''' per ha normalised against the worst and best cases, scaled by area, or compared to the
    ''' baseline data file.
    ''' </summary>
    Private Sub Update_Impact_Data_in_map_layer(ByVal LID)
        If current_layer = -1 Then Exit Sub
        If IsNothing(LayerGrid.CurrentCell) Then Exit Sub
        Dim use_scaled As Object = False
        Dim norm_type As Object = 0
        Dim baseline_comp As Object = False
        If MetSetGrid.Rows(0).Cells(1).Value = "Per ha (normalised)" Then
            norm_type = 2
        ElseIf MetSetGrid.Rows(0).Cells(1).Value = "Scaled by area" Then
            use_scaled = True
        ElseIf MetSetGrid.Rows(0).Cells(1).Value = "Compared to baseline" Then
            norm_type = 1
            baseline_comp = True
        End If
        Add_Impact_Data_to_DBF(use_scaled, norm_type, baseline_comp, LID)
    End Sub
    Private Sub SnapshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SnapshotToolStripMenuItem.Click
        'PURPOSE: SAVE IMAGE OF CURRENT MAP TO IMAGE FILE
        'INPUT: SENDER AND EVENT INFORMATION
        'OUTPUT: IMAGE FILE

        ' Save a picture.
        Dim ext2
        Dim ext As MapWinGIS.Extents
        Dim img As MapWinGIS.Image
        Dim dlgSave As New SaveFileDialog()
        dlgSave.Filter = "JPG|*.jpg|PNG|*.png|GIF|*.gif|TIF|*.tif"
        dlgSave.Title = "Save map image as..."
        dlgSave.OverwritePrompt = True

        Dim fname
        If lastpath = "" Then
            dlgSave.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            dlgSave.InitialDirectory = lastpath
        End If

        ' Cancelling or giving no name leaves lastpath and the saved setting unchanged.
        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If dlgSave.FileName <> "" Then
            fname = dlgSave.FileName
        Else
            Exit Sub
        End If
        ' The folder is stored under the Settings section for this product. Later save dialogs,
        ' here and in screen_shot, start there.
        lastpath = System.IO.Path.GetDirectoryName(fname)
        SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)

        img = New MapWinGIS.ImageClass
        ext = AxMap1.Extents
        ' The snapshot covers the extents currently shown in the map, not the full layer extent.
        img = AxMap1.SnapShot(ext)
        ext2 = System.IO.Path.GetExtension(fname)

        If ext2 = ".jpg" Then
            img.Save(fname, True, ImageType.JPEG_FILE)
        ElseIf ext2 = ".png" Then
            img.Save(fname, True, ImageType.PNG_FILE)
        ElseIf ext2 = ".bmp" Then
            img.Save(fname, True, ImageType.BITMAP_FILE)
        ElseIf ext2 = ".gif" Then
            img.Save(fname, True, ImageType.GIF_FILE)
        ElseIf ext2 = ".tif" Then
            img.Save(fname, True, ImageType.TIFF_FILE)
        End If

    End Sub

    Private Sub ScreenShotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenShotToolStripMenuItem.Click
        ' An empty name makes screen_shot ask the user for a file.
        screen_shot("")
    End Sub

    Private Sub screen_shot(ByVal sfile)

        'PURPOSE: TAKE SNAPSHOT OF MAP AND SAVE TO FILE
        'INPUT: OUTPUT FILENAME
        'OUTPUT: IMAGE FILE

        Dim ext2
        Dim ext As MapWinGIS.Extents
        Dim img As MapWinGIS.Image

        ' Messages still queued are handled first, so the map has finished redrawing when it is
        ' captured.
        Application.DoEvents()

        ' PROMPT USER FOR TAKING SCREENSHOT
        If sfile = "" Then
            ' Save a picture.
            Dim dlgSave As New SaveFileDialog()
            dlgSave.Filter = "JPG|*.jpg|PNG|*.png|GIF|*.gif|TIF|*.tif"
            dlgSave.Title = "Save map image as..."
            dlgSave.OverwritePrompt = True

            If lastpath = "" Then
                dlgSave.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Else
                dlgSave.InitialDirectory = lastpath
            End If

            If dlgSave.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If dlgSave.FileName <> "" Then
                sfile = dlgSave.FileName
            Else
                Exit Sub
            End If
            ' This runs only when the dialog was used; a name passed in by the caller does not
            ' change lastpath.
            lastpath = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath", lastpath)
        End If

        img = New MapWinGIS.ImageClass
        ext = AxMap1.Extents
        img = AxMap1.SnapShot(ext)
        ext2 = System.IO.Path.GetExtension(sfile)

        If ext2 = ".jpg" Then
            img.Save(sfile, True, ImageType.JPEG_FILE)
        ElseIf ext2 = ".png" Then
            img.Save(sfile, True, ImageType.PNG_FILE)
        ElseIf ext2 = ".bmp" Then
            img.Save(sfile, True, ImageType.BITMAP_FILE)
        ElseIf ext2 = ".gif" Then
            img.Save(sfile, True, ImageType.GIF_FILE)
        ElseIf ext2 = ".tif" Then
            img.Save(sfile, True, ImageType.TIFF_FILE)
        End If

    End Sub

End Class
