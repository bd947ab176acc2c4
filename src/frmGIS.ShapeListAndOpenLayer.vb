' Builds and maintains the form's shape list, layer list and shapefile-opening flow on top of the
' MapWinGIS map control. ShapeList_Grid fills ShapeGrid from the layer in current_layer, choosing
' columns by the type stored in current_layer_SFT, and offers to convert a shapefile whose type it
' does not recognise. OpenShapeFile_Dialog picks a file and passes it to OpenShapeFile, which adds
' the layer, handles a projection mismatch by dropping or reprojecting it, and then sets
' current_layer, current_layer_SFT and the dependent grids. add_remaining_features reads the Land
' table through DAO and appends land records missing from a grid. The form-level state
' current_layer, current_layer_SFT, lastpath_shp and Proj_Mismatch is shared by all of these
' steps.
Imports System.ComponentModel ' linkedlist
Imports System.Reflection ' for BetterDataGrid
Imports System.IO
Imports System.Math
Imports System.ComponentModel.ByteConverter
Imports Ionic.Zip

Imports MapWinGIS  ' activex dll interop
Imports System.Runtime.InteropServices
Imports DAO   ' for accessing BDB

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "ShapeGrid"

    ''' <summary>
    ''' Builds one ShapeGrid row per shape, with the shape index in "SID" and the type's attribute
    ''' columns beside it. The While loop normally runs once; after a conversion it runs again, so
    ''' the grid is built for the type now held in current_layer_SFT.
    ''' </summary>
    Public Sub ShapeList_Grid()


        ' A current_layer of -1 means no layer is selected, so there is nothing to list.
        If current_layer = -1 Then Exit Sub ' closing form again

        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)

        If IsNothing(sf) Then Exit Sub

        ' A shapefile with no file name exists only in memory, so its type is read from the open
        ' object; otherwise the type is read from the file on disk.
        If IsNothing(sf.Filename) Then
            current_layer_SFT = get_shapefile_feast_type(sf)
            ' note that get_shapefile_feast_type looks at open shapefiles only
        ElseIf sf.Filename = "" Then
            current_layer_SFT = get_shapefile_feast_type(sf)
        Else
            current_layer_SFT = get_shapefile_type_without_opening_file(sf.Filename)
        End If

        While True

            ' Section to check if it is FEAST shapefile, minimum requirements
            ' LID, Land name for Land layer
            ' BID, Species, Common name for BD layer
            ' HCID, Land name for HC layer
            If current_layer_SFT = 1 Then

                ' setup ShapeGrid
                setup_ShapeGrid(current_layer_SFT)
                ' The grid stays hidden while the rows are added and is shown again once all of
                ' them are in.
                ShapeGrid.Visible = False

                Dim land_name_idx As Object = get_field_index_from_name(sf, "Land name")
                Dim LID_idx As Object = get_field_index_from_name(sf, "LID")

                If sf.NumShapes > 0 Then

                    ' The exit test sits at the bottom of the loop, so the NumShapes > 0 guard is
                    ' needed. With 3 shapes, i takes 0, 1 and 2 and the loop leaves when i = 2.
                    ' With 0 shapes the test i = -1 would never match.
                    Dim i As Object = -1

                    Dim f As MapWinGIS.Shape
                    Dim j As Object
                    Do
                        i = i + 1
                        f = sf.Shape(i)

                        ' add row to shpgrid
                        ShapeGrid.Rows.Add()
                        j = ShapeGrid.Rows.Count - 1

                        ' note that shapefiles starts at 0 AND shapegrid starts at 0
                        ShapeGrid.Rows(j).Cells("SID").Value = i

                        ' add LID
                        ShapeGrid.Rows(j).Cells("LID").Value = sf.CellValue(LID_idx, i)

                        ' add land name

                        If sf.CellValue(land_name_idx, i) <> "" Then
                            ShapeGrid.Rows(j).Cells("Land name").Value = sf.CellValue(land_name_idx, i)
                        Else
                            ' A blank land name is replaced by the shape index, so shape 4 shows
                            ' "4 Unknown".
                            ShapeGrid.Rows(j).Cells("Land name").Value = i & " Unknown"
                        End If

                        If i = sf.NumShapes - 1 Then Exit Do    ' starts at 0 to shapefile number of shapes -1

                    Loop

                End If

                ShapeGrid.Visible = True

                ' The first data column sizes to its contents and the next one fills the remaining
                ' width.
                ShapeGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ShapeGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Exit While

            ElseIf current_layer_SFT = 2 Then

                ' setup ShapeGrid
                setup_ShapeGrid(current_layer_SFT)
                ShapeGrid.Visible = False

                ' These start at -1 but are overwritten at once by the field lookups.
                Dim idx_BID As Object = -1
                Dim idx_Species As Object = -1
                Dim idx_Common As Object = -1

                idx_BID = get_field_index_from_name(sf, "BID")
                idx_Species = get_field_index_from_name(sf, "Species")
                idx_Common = get_field_index_from_name(sf, "Com name")

                If sf.NumShapes > 0 Then

                    Dim i As Object = -1

                    Dim f As MapWinGIS.Shape
                    Dim j As Object
                    Do
                        i = i + 1
                        f = sf.Shape(i)

                        ' add row to shpgrid
                        ShapeGrid.Rows.Add()
                        j = ShapeGrid.Rows.Count - 1

                        ' note that shapefiles starts at 0 AND shapegrid starts at 0
                        ShapeGrid.Rows(j).Cells("SID").Value = i

                        ' add BID
                        ShapeGrid.Rows(j).Cells("BID").Value = sf.CellValue(idx_BID, i)

                        ' add specues
                        ShapeGrid.Rows(j).Cells("Species").Value = sf.CellValue(idx_Species, i)

                        ' add common
                        ShapeGrid.Rows(j).Cells("Common name").Value = sf.CellValue(idx_Common, i)

                        ' The loop leaves at the last shape index, as in the land branch.
                        If i = sf.NumShapes - 1 Then Exit Do    ' starts at 0 to shapefile number of shapes -1

                    Loop

                End If

                ShapeGrid.Visible = True

                ShapeGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ShapeGrid.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

                Exit While

            ElseIf current_layer_SFT = 3 Then

                ' setup ShapeGrid
                setup_ShapeGrid(current_layer_SFT)

                ' Unlike the other two branches, this one does not hide the grid while it fills
                ' the rows.
                Dim idx_HCID As Object = get_field_index_from_name(sf, "HCID")
                Dim idx_Land As Object = get_field_index_from_name(sf, "Land name")

                If sf.NumShapes > 0 Then

                    Dim i As Object = -1

                    Dim f As MapWinGIS.Shape
                    Dim j As Object
                    Do
                        i = i + 1
                        f = sf.Shape(i)

                        ' add row to shpgrid
                        ShapeGrid.Rows.Add()
                        j = ShapeGrid.Rows.Count - 1

                        ' note that shapefiles starts at 0 AND shapegrid starts at 0
                        ShapeGrid.Rows(j).Cells("SID").Value = i

                        ' add HCID
                        ShapeGrid.Rows(j).Cells("HCID").Value = sf.CellValue(idx_HCID, i)

                        ' add land name
                        ShapeGrid.Rows(j).Cells("Land name").Value = sf.CellValue(idx_Land, i)

                        ' The loop leaves at the last shape index, as in the land branch.
                        If i = sf.NumShapes - 1 Then Exit Do    ' starts at 0 to shapefile number of shapes -1

                    Loop

                End If

                ShapeGrid.Visible = True

                ShapeGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ShapeGrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                Exit While

            Else

                ' shapefile is not FEAST shapefile

                Dim ans As Object
                ' Yes converts to a feature layer, No moves on to the biodiversity question.
                ans = MsgBox("Unrecognised shapefile type." & vbNewLine & vbNewLine & "Would like to convert this shapefile to a FEAST feature layer?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Open map layer")

                ' Cancel leaves the sub at once, so the CurrentCell reset at the end is skipped.
                If ans = vbCancel Then
                    Exit Sub
                ElseIf ans = vbYes Then
                    ' After the conversion, MapDataGrid, selectability and controls are refreshed,
                    ' and the loop repeats to build the grid for the new type.
                    convert_shapefile_to_FEAST(AxMap1, current_layer, 1)
                    setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
                    current_layer_SFT = 1
                    reset_shapefile_selectable()
                    enable_disable_controls_by_layer_type()
                ElseIf ans = vbNo Then
                    ' Reached only when the first question is answered No.
                    Dim ans2 = MsgBox("Would like to convert this shapefile to a FEAST biodiversity monitoring layer?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Open map layer")
                    If ans2 = vbCancel Then
                        Exit Sub
                    ElseIf ans2 = vbYes Then
                        convert_shapefile_to_FEAST(AxMap1, current_layer, 2)
                        setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
                        current_layer_SFT = 1
                        reset_shapefile_selectable()
                        enable_disable_controls_by_layer_type()
                    Else
                        ' No to both questions leaves the loop with no grid built.
                        Exit While
                    End If
                Else
                    Exit While
                End If

            End If
        End While

        ' to prevent the editing of the shapeGrid by putting it into a weird state
        ShapeGrid.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' For land layers, rewrites the "Land name" cell of every row whose LID matches, using the
    ''' value from get_land_name. Row 0 is read before the count test, so ShapeGrid must hold at
    ''' least one row.
    ''' </summary>
    Private Sub refresh_ShapeList_Grid(ByVal LID As Object)

        If current_layer_SFT = 1 Then

            Dim i As Object = -1
            Dim a As Object
            Do
                i = i + 1
                a = ShapeGrid.Rows(i).Cells("LID").Value()
                If a = LID Then
                    ShapeGrid.Rows(i).Cells("Land name").Value = get_land_name(LID)
                End If
                If i = ShapeGrid.Rows.Count - 1 Then Exit Do
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Appends to dgv each record of the Land table in the database at current_fmdb whose LID is
    ''' not yet in dgv. Rows added here join the rows that are scanned for later records, so an LID
    ''' that repeats in the table is added only once.
    ''' </summary>
    Private Sub add_remaining_features(ByVal dgv As DataGridView)
        ' This subrutine adds the remaining features to the map 'MapDataGrid'

        Dim sSQL As String = "SELECT * from [Land]"

        Dim engine As New DBEngine()
        Dim DBcurr As Database = engine.OpenDatabase(current_fmdb, False, False)
        Dim rs As DAO.Recordset = DBcurr.OpenRecordset(sSQL)

        ' An empty table skips the scan and goes straight to closing.
        If Not rs.EOF Then ' empty MapDataGrid otherwise

            ' In DAO, moving to the last record makes RecordCount hold the full count, and
            ' MoveFirst then returns to the start.
            rs.MoveLast()
            Dim a As Object = rs.RecordCount
            rs.MoveFirst()  ' reset
            Dim i As Object = 0
            Dim LID As Object
            Dim ii As Object
            Dim added_index As Object
            ' i counts records from 1 to a, so with 5 records the loop leaves after the fifth
            ' without moving past the end.
            Do
                i = i + 1
                LID = rs.Fields("LID").Value

                ' cmpare LID agains list in dgv
                ii = -1
                ' A linear scan of dgv; it reads row 0 before testing the count, so dgv must
                ' already hold at least one row.
                Do
                    ii = ii + 1
                    If LID = dgv.Rows(ii).Cells("LID").Value Then
                        ' do nothing
                        GoTo DONTADD
                    End If
                    If ii = dgv.Rows.Count - 1 Then Exit Do

                Loop

                ' add rows
                dgv.Rows.Add()
                added_index = dgv.Rows.Count - 1
                dgv.Rows(added_index).Cells("LID").Value = LID
                dgv.Rows(added_index).Cells("Land name").Value = rs.Fields("Land name").Value

' Both paths, added or skipped, join here to advance to the next record.
DONTADD:

                If i = a Then Exit Do

                rs.MoveNext()
            Loop

        End If

        ' The recordset is closed before its database.
        rs.Close()
        rs = Nothing
        DBcurr.Close()
        DBcurr = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' For each LayerGrid row, looks up the layer handle held in "LH" and puts "X" in "Visible" if
    ''' the map shows that layer, or clears the cell if not.
    ''' </summary>
    Sub set_layers_visible_checked()

        If LayerGrid.Rows.Count = 0 Then
            Exit Sub
        Else
            Dim i = -1
            Dim t As Object

            Do
                i = i + 1
                t = LayerGrid.Rows(i).Cells("LH").Value()
                If AxMap1.LayerVisible(t) Then
                    LayerGrid.Rows(i).Cells("Visible").Value = "X"
                Else
                    LayerGrid.Rows(i).Cells("Visible").Value = ""
                End If
                If i = LayerGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If

    End Sub

#Region "File"

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        OpenShapeFile_Dialog()

    End Sub

#End Region

#Region "Map"

#Region "Background maps"

    ''' <summary>
    ''' Each background-map menu item passes its own code to BackgroundMapMenuHub.
    ''' </summary>
    Private Sub ESRIWorldImageryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESRIWorldImageryToolStripMenuItem.Click

        BackgroundMapMenuHub(13)

    End Sub

    Private Sub OpenStreetMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenStreetMapToolStripMenuItem.Click

        BackgroundMapMenuHub(4)

    End Sub

    Private Sub NoneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoneToolStripMenuItem.Click

        BackgroundMapMenuHub(0)    ' Background Map selection

    End Sub

#End Region

    ''' <summary>
    ''' Runs the open-file flow: settle any pending edits, pick a .shp, open it, then refresh the
    ''' indicators or the validity reports and remember the folder.
    ''' </summary>
    Private Sub OpenShapeFile_Dialog()

        ' In edit mode the user is asked about unsaved edits first, and Cancel aborts the open.
        If EditMode = True Then
            Dim YesNo = save_layer_edits_check()
            If YesNo = vbCancel Then
                Exit Sub
            End If
        End If

        Dim OpenFileDialog As New OpenFileDialog
        OpenFileDialog.Filter = "Shapefile (*.shp)|*.shp"
        OpenFileDialog.Title = "Open Shapefile"
        If lastpath_shp = "" Then
            OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog.InitialDirectory = lastpath_shp
        End If
        OpenFileDialog.ShowDialog()
        Dim sfile As Object
        ' An empty FileName means the dialog was dismissed.
        If OpenFileDialog.FileName <> "" Then
            sfile = OpenFileDialog.FileName()
        Else : Exit Sub
        End If

        MapSaveFlag = 1



        ' OpenShapeFile can remove the layer it just added, so comparing the layer count shows
        ' whether a layer was really added.
        Dim layers_before As Object = AxMap1.NumLayers
        OpenShapeFile(sfile, True, True, False)
        If AxMap1.NumLayers <= layers_before Then Exit Sub

        ' A land layer gets its indicators drawn on the map; any other type gets validity reports
        ' in both browsers.
        If current_layer_SFT = 1 Then
            indicators_on_map()
        Else
            report_for_invalid_layers(WebBrowser4, current_layer)
            report_for_invalid_layers(WebBrowser6, current_layer)
        End If

        lastpath_shp = System.IO.Path.GetDirectoryName(sfile)
        ' The folder is stored with SaveSetting under the application's Settings section, so it is
        ' the starting folder next time.
        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)

    End Sub

    ''' <summary>
    ''' Opens sfile as a map layer. Proj_Mismatch is reset here and read after AddLayer, DoEvents
    ''' and the grid setup, so code that runs during those calls sets it. With project_load True,
    ''' the per-layer grids, type and controls are left alone.
    ''' </summary>
    Private Sub OpenShapeFile(ByVal sfile As Object, ByVal layer_visible As Object, ByVal zoom_to_layer As Object, ByVal project_load As Object)

        Proj_Mismatch = False

        Dim sf1 As New MapWinGIS.Shapefile
        Dim sf2 As New MapWinGIS.Shapefile

        sf1.Open(sfile)
        AxMap1.AddLayer(sf1, layer_visible)

        Application.DoEvents()

        Dim layerHandle As Object

        ' The new layer is at the last position, and its handle is taken from that position.
        Dim ii As Object = AxMap1.NumLayers - 1
        layerHandle = AxMap1.LayerHandle(ii)

        cat_setup_CatSettingsGrid()

        Dim ans As Object = Nothing
        If Proj_Mismatch = True Then
            ' No keeps the layer in its own projection without reprojecting.
            ans = MsgBox("Projection is not ESPG 3857 so it may not display correctly. It is: " & sf1.GeoProjection.Name & ". Do you want to change the projection to ESPG 3857?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information, "Projection mismatch")

            ' Cancel removes the layer and closes the file. If LayerGrid is empty, the view goes
            ' back to europe_view when US_DefaultScale is -1000, or to the stored scale and centre
            ' otherwise.
            If ans = vbCancel Then
                AxMap1.RemoveLayer(layerHandle)
                ' The background map is reset whenever the map is left with no layers.
                If AxMap1.NumLayers = 0 Then BM = Background_Map(BM, False, AxMap1, Label5)
                sf1.Close()
                If LayerGrid.Rows.Count = 0 Then
                    If US_DefaultScale = -1000 Then
                        europe_view(AxMap1)
                    Else : AxMap1.CurrentScale = US_DefaultScale
                        AxMap1.Longitude = US_DefaultLong
                        AxMap1.Latitude = US_DefaultLat
                    End If
                End If
                MsgBox("Shapefile was not added", MsgBoxStyle.Exclamation, "Shapefile not added")
                Exit Sub
            ElseIf ans = vbYes Then
                ' An empty path from the save dialog is treated like Cancel below.
                Dim sfile_reproject As Object = save_shp_dialog(SaveFileDialog1, 2, sfile, False)
                If LayerGrid.Rows.Count > 0 Then
                    ' If the chosen path belongs to an open layer, check_layers_being_overwritten
                    ' returns a non-empty value and the old files are deleted before they are
                    ' written again.
                    Dim removed_layer As Object = check_layers_being_overwritten(sfile_reproject)
                    If removed_layer <> "" Then
                        delete_shapefile_files(sfile_reproject)
                    End If
                End If
                If sfile_reproject = "" Then
                    AxMap1.RemoveLayer(layerHandle)
                    If AxMap1.NumLayers = 0 Then BM = Background_Map(BM, False, AxMap1, Label5)
                    sf1.Close()
                    If LayerGrid.Rows.Count = 0 Then
                        If US_DefaultScale = -1000 Then
                            europe_view(AxMap1)
                        Else : AxMap1.CurrentScale = US_DefaultScale
                            AxMap1.Longitude = US_DefaultLong
                            AxMap1.Latitude = US_DefaultLat
                        End If
                    End If
                    MsgBox("Shapefile was not added", MsgBoxStyle.Exclamation, "Shapefile not added")
                    Exit Sub
                Else
                    AxMap1.RemoveLayer(layerHandle)
                    If AxMap1.NumLayers = 0 Then BM = Background_Map(BM, False, AxMap1, Label5)

                    ' Order of steps: reproject into the projection found from mapProj, add it for
                    ' a while, close the source, save, remove the temporary layer, close, rewrite
                    ' the .prj file, and reopen the saved file as the real layer.
                    Dim geoproject As Object = New MapWinGIS.GeoProjection
                    geoproject.ImportFromAutoDetect(mapProj)

                    sf2 = sf1.Reproject(geoproject, 1)

                    AxMap1.AddLayer(sf2, layer_visible)

                    Dim layerPosition = AxMap1.NumLayers - 1
                    sf1.Close()

                    sf2.SaveAs(sfile_reproject)

                    Dim layerhandle4 As Object
                    layerhandle4 = AxMap1.LayerHandle(layerPosition)
                    AxMap1.RemoveLayer(layerhandle4)
                    If AxMap1.NumLayers = 0 Then BM = Background_Map(BM, False, AxMap1, Label5)

                    sf2.Close()

                    ' The projection file is rewritten after SaveAs and before reopening, so the
                    ' reopened layer reads the rewritten file.
                    rewrite_projection_file_3857(sfile_reproject)

                    sf2.Open(sfile_reproject)
                    AxMap1.AddLayer(sf2, layer_visible)
                    ii = AxMap1.NumLayers - 1
                    layerhandle4 = AxMap1.LayerHandle(ii)


                    If zoom_to_layer = True Then AxMap1.ZoomToLayer(layerhandle4)

                    ' current_layer now points to the reopened layer, not the original handle,
                    ' which was removed.
                    current_layer = layerhandle4

                    If project_load = False Then
                        setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)
                        current_layer_SFT = get_shapefile_feast_type(sf2)
                    End If

                    reset_shapefile_selectable()

                    If project_load = False Then enable_disable_controls_by_layer_type()

                End If

            End If
        End If

        ' A layer in the map's projection, or one the user keeps in its own (No), is set up here.
        If Proj_Mismatch = False OrElse ans = vbNo Then
            ' This block runs when there was no mismatch or when the user chose No, and the new
            ' layer becomes current_layer with its type read from sf1.
            If project_load = False Then
                If zoom_to_layer = True Then
                    AxMap1.ZoomToLayer(layerHandle)
                End If
                ' check if FEAST 
                current_layer = layerHandle  ' storage variable

                setup_display_data_grid_horizontal(current_layer, MapDataGrid, False)

                current_layer_SFT = get_shapefile_feast_type(sf1)


                reset_shapefile_selectable()


                enable_disable_controls_by_layer_type()

            End If
        End If

        ' Refreshes the status, colours, layer list and field lists once the layer is settled.
        ' This runs after the reprojected path as well, and is skipped during a project load.
        If project_load = False Then

            status_text()

            colours_set_ColourGrid()

            ' skipflag is 1 only while LayerList runs.
            skipflag = 1
            LayerList(True)
            skipflag = 0

            shp_fields_grid(MapFieldGrid, False, False)
            shp_fields_checkedlistbox(CheckedListBox3, True, True)
            sync_indicator_checkedlst_with_map_field()
        End If

    End Sub

#End Region

#Region "Controls"
#End Region

End Class
