' Drives the feature grid and map layers of the data-sync form. The project database, read through
' DAO, supplies a filtered list of layers and the current data database. That database's Land
' table fills FeatureGrid, narrowed by a group and a feature filter chosen in toolbar combo boxes,
' and each row is then coloured by whether its LID is on the layer selected in ToolStripComboBox5.
' So open_project_files must fill that list, and setup_FeatureGrid must create the LID and Land
' name columns, before load_feature_data_FeatureGrid runs. Land name edits are checked against the
' stored name and mirrored into a second grid, and shapefiles are opened onto the MapWinGIS maps
' with an offer to reproject when a mismatch is flagged.
Imports System.IO
Imports DAO

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compares the edited Land name for LID with the stored one through check_and_save_landname. A
    ''' result of -1 puts the stored name back in dgv_source and selects that cell. Any other result
    ''' writes the new name into the matching row of dgv_copy.
    ''' </summary>
    Private Sub check_and_save_landname_local(ByVal LID As Integer, ByVal dgv_source As DataGridView, ByVal dgv_copy As DataGridView)

        'Check whether the landname is different between the two tables and if it is - select the box that is different

        'First - find LID in datagridview
        Dim lid_row As Object

        lid_row = 0
        Dim k As Object
        k = -1
        ' Rows are scanned from 0 for a matching LID, and the scan stops at the last row. lid_row
        ' starts at 0 and only changes when a match is found.
        Do
            k = k + 1

            If dgv_source.Rows(k).Cells("LID").Value = LID Then
                lid_row = k
                Exit Do
            End If

            If k = dgv_source.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

        Dim land_name_previous As Object
        ' The stored name is fetched before the cell is read, so it can be restored if
        ' check_and_save_landname rejects the edit.
        land_name_previous = get_land_name(LID)

        Dim land_name As Object
        land_name = dgv_source.Rows(lid_row).Cells("Land name").Value

        Dim check1 As Object
        check1 = check_and_save_landname(LID, land_name_previous, land_name)

        If check1 = -1 Then
            dgv_source.Rows(lid_row).Cells("Land name").Value = land_name_previous
            dgv_source.Rows(lid_row).Cells("Land name").Selected = True
        Else
            'find corresponding row in datagridview copy and copy the new name

            k = -1
            Do
                k = k + 1

                If dgv_copy.Rows(k).Cells("LID").Value = LID Then
                    ' Making the LID cell current moves dgv_copy to the row whose name is about to
                    ' change.
                    dgv_copy.CurrentCell = dgv_copy("LID", k)
                    dgv_copy.Rows(k).Cells("Land name").Value = land_name
                    Exit Do
                End If

                If k = dgv_copy.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Shared key handling for the grids, acting on the current cell. Delete clears it, Ctrl+C
    ''' copies its value and Ctrl+V hands the grid to PasteData. Any exception, for example when
    ''' there is no current cell, is caught and ignored.
    ''' </summary>
    Sub dgv_key_down_generic(ByVal dgv As DataGridView, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Dim ColumnIndex As Object
            ColumnIndex = dgv.CurrentCell.ColumnIndex
            Dim RowIndex As Object
            RowIndex = dgv.CurrentCell.RowIndex
            Dim cellValue As Object
            cellValue = dgv.Rows(RowIndex).Cells.Item(ColumnIndex).Value

            If e.KeyCode = Keys.Delete Then
                If Not IsNothing(cellValue) Then
                    dgv.Rows(RowIndex).Cells.Item(ColumnIndex).Value = Nothing
                End If
            ElseIf e.Control And e.KeyCode = Keys.C Then
                If Not IsNothing(dgv.Rows(RowIndex).Cells.Item(ColumnIndex).Value) Then
                    ' A DBNull cell clears the clipboard rather than copying text.
                    ' Clipboard.SetText throws on an empty string, and that exception is swallowed
                    ' by the Catch below.
                    If IsDBNull(dgv.Rows(RowIndex).Cells.Item(ColumnIndex).Value) Then
                        Clipboard.Clear()
                    Else
                        Clipboard.SetText(dgv.Rows(RowIndex).Cells.Item(ColumnIndex).Value)
                    End If
                End If
            ElseIf e.Control And e.KeyCode = Keys.V Then
                PasteData(dgv)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the layer list in ToolStripComboBox5 from the layer records of the project
    ''' database, but only when load_map_layers is True. The list is cleared either way. It then
    ''' sets current_fmdb from the data record marked Current = 'Y'.
    ''' </summary>
    Public Sub open_project_files(ByVal load_map_layers As Boolean)
        Dim SQL As String

        Dim exists As Object
        Dim layer_name As Object, filename As Object
        Dim rstT As Recordset
        Dim MyDB As Database
        Dim objDBEngine As DBEngine
        Dim objDBEngine_class As New DBEngine
        objDBEngine = objDBEngine_class

        MyDB = objDBEngine.OpenDatabase(current_project)
        ToolStripComboBox5.Items.Clear()

        If load_map_layers = True Then

            SQL = "SELECT * from [A01 Project files] where [Type] = 'Layer'"

            rstT = MyDB.OpenRecordset(SQL)
            If rstT.EOF = False Then
                ' DAO reports an exact RecordCount only after MoveLast, so the loop counts k up to
                ' that total instead of testing EOF.
                rstT.MoveLast()
                Dim last_record As Object
                last_record = rstT.RecordCount
                rstT.MoveFirst()
                Dim k As Object
                k = 0
                Do
                    k = k + 1

                    filename = rstT.Fields("File name").Value
                    exists = File.Exists(filename)
                    If exists = True Then

                        Dim shp_type As Object
                        shp_type = get_shapefile_type_without_opening_file(filename)
                        ' Only files whose type code is 1 are listed, and each item keeps its
                        ' FileID as ItemData for later lookups of the file name.
                        If shp_type = 1 Then
                            'only handle polygon layers
                            layer_name = Path.GetFileNameWithoutExtension(filename)
                            ToolStripComboBox5.Items.Add(New clsItemData(layer_name, rstT.Fields("FileID").Value))

                        End If

                    Else

                        MsgBox("Routine needed to address missing files in project file")

                    End If

                    If k = last_record Then
                        Exit Do
                    End If

                    rstT.MoveNext()
                Loop

            End If
            rstT.Close()

        End If

        ' Do the FMDB(s) now

        SQL = "SELECT * from [A01 Project files] where [Type] = 'Data' and [Current] = 'Y'"

        rstT = MyDB.OpenRecordset(SQL)
        If rstT.EOF = False Then
            ' Only the first matching data record is read, so with several marked current the
            ' first one returned wins. If the file is missing, current_fmdb keeps its previous
            ' value.
            filename = rstT.Fields("File name").Value
            exists = File.Exists(filename)
            If exists = True Then
                current_fmdb = filename
            Else

                MsgBox("Routine needed to address missing files in project file")

            End If
        End If
        rstT.Close()
        rstT = Nothing

        MyDB.Close()
        MyDB = Nothing

    End Sub

    ''' <summary>
    ''' Applies the saved background map choice, which defaults to 13 when nothing is saved, to
    ''' AxMap1 and then AxMap2. The second call receives the value returned by the first, and the
    ''' final value is saved back for the next run.
    ''' </summary>
    Private Sub backMap()
        Dim map_choice As Object
        map_choice = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", 13)
        map_choice = modGISCore.Background_Map(map_choice, True, AxMap1, Label1)
        map_choice = modGISCore.Background_Map(map_choice, True, AxMap2, Label5)
        SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", map_choice)
    End Sub
    ''' <summary>
    ''' Both rows and columns are cleared, and the columns are recreated with the names that every
    ''' other method here uses as cell keys.
    ''' </summary>
    Private Sub setup_FeatureGrid()
        FeatureGrid.Rows.Clear()
        FeatureGrid.Columns.Clear()

        FeatureGrid.Columns.Add("LID", "LID")
        FeatureGrid.Columns.Add("Land name", "Land name")
        FeatureGrid.Columns("LID").ReadOnly = True
    End Sub
    ''' <summary>
    ''' Appends one row per Land record to FeatureGrid; the grid is not cleared here. The group
    ''' comes from ToolStripComboBox3, the filter from ToolStripComboBox16 and the layer from
    ''' ToolStripComboBox5.
    ''' </summary>
    Private Sub load_feature_data_FeatureGrid()
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True
        Dim Include
        Dim SQL As String
        Dim MyDB As Database
        Dim objDBEngine As DBEngine
        Dim objDBEngine_class As New DBEngine
        objDBEngine = objDBEngine_class


        Dim indt

        Dim feature_filter As Object

        indt = ToolStripComboBox16.SelectedIndex
        feature_filter = CInt(DirectCast(ToolStripComboBox16.Items(indt), clsItemData).ItemData)

        indt = ToolStripComboBox5.SelectedIndex
        ' With no layer selected, everything up to the cursor reset is skipped, so the grid is
        ' left as it is.
        If indt = -1 Then GoTo line11

        Dim shapefile_name As Object
        Dim file_id As Object

        file_id = CInt(DirectCast(ToolStripComboBox5.Items(indt), clsItemData).ItemData)
        shapefile_name = get_layer_details_from_db(0, file_id, 1) 'File name


        ' The grid is hidden while rows are added and colour-coded, and shown again only at the
        ' end.
        FeatureGrid.Visible = False


        indt = ToolStripComboBox3.SelectedIndex
        Dim gid As Object
        gid = CInt(DirectCast(ToolStripComboBox3.Items(indt), clsItemData).ItemData)

        MyDB = objDBEngine.OpenDatabase(current_fmdb)


        Dim count1 As Object
        count1 = 0


        ' A group id of 0 loads every Land record; any other value restricts the query to that
        ' GID.
        If gid = 0 Then
            SQL = "SELECT * from [Land]"
        Else
            SQL = "SELECT * from [Land] where [GID] = " & gid
        End If


        Dim rstT1 As Recordset
        rstT1 = MyDB.OpenRecordset(SQL)

        If rstT1.EOF = False Then

            rstT1.MoveLast()
            count1 = rstT1.RecordCount
            rstT1.MoveFirst()

            Dim k
            Dim LID As Object
            k = 0
            Do
                k = k + 1
                LID = rstT1.Fields("LID").Value
                Include = True

                ' feature_filter 2 leaves out LIDs already on the selected layer, and 3 leaves out LIDs
                ' found on any layer. Any other value keeps every record.
                If feature_filter = 2 Then
                    Dim test As Object
                    test = is_LID_on_map(LID, shapefile_name)
                    If test = True Then
                        Include = False
                    End If

                ElseIf feature_filter = 3 Then
                    Dim is_LID_on_any_layervar As Object
                    is_LID_on_any_layervar = is_LID_on_any_layers(LID)
                    If is_LID_on_any_layervar = True Then
                        Include = False
                    End If

                End If


                If Include = True Then
                    FeatureGrid.Rows.Add()
                    Dim q As Object
                    q = FeatureGrid.Rows.Count - 1
                    FeatureGrid.Rows(q).Cells("LID").Value = rstT1.Fields("LID").Value
                    FeatureGrid.Rows(q).Cells("Land name").Value = rstT1.Fields("Land name").Value

                End If


                If k = count1 Then
                    Exit Do
                End If


                rstT1.MoveNext()

            Loop
        End If


        ' count1 is the number of records the query returned, not the number of rows added. For
        ' example, 10 Land records with 3 left out by filter 2 give 7 rows and the label "10
        ' features".
        ToolStripStatusLabel5.Text = count1 & " features"

        FeatureGrid.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FeatureGrid.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


        rstT1.Close()
        rstT1 = Nothing
        MyDB.Close()
        MyDB = Nothing


        ' Colouring runs after the database is closed, because it looks up each LID against the
        ' selected layer.
        colour_code_FeatureGrid()
        FeatureGrid.Visible = True

line11:
        Cursor.Current = Cursors.Default 'changes mouse cursor to standard.
        Me.UseWaitCursor = False

    End Sub


    ''' <summary>
    ''' Shades each LID cell RosyBrown when the LID is not on the layer selected in
    ''' ToolStripComboBox5, and white otherwise.
    ''' </summary>
    Private Sub colour_code_FeatureGrid()
        ' The loop reads Rows(0) before testing for the last row, so an empty grid has to leave
        ' here first.
        If FeatureGrid.Rows.Count = 0 Then Exit Sub

        'Colour code FeatureGrid
        Dim is_LID_in_shapefilevar As Object
        Dim LID As Object
        Dim i As Object

        i = -1
        Do
            i = i + 1
            LID = FeatureGrid.Rows(i).Cells("LID").Value

            'Add check for whether on map//
            is_LID_in_shapefilevar = is_LID_in_shapefile(LID)

            If is_LID_in_shapefilevar = False Then
                FeatureGrid.Rows(i).Cells("LID").Style.BackColor = Color.RosyBrown
            Else
                FeatureGrid.Rows(i).Cells("LID").Style.BackColor = Color.White
            End If

            If i = FeatureGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Resolves the file name of the layer selected in ToolStripComboBox5 on every call, which
    ''' means once per grid row while colouring. It then defers to is_LID_on_map.
    ''' </summary>
    Private Function is_LID_in_shapefile(ByVal LID As Object) As Object
        Dim is_LID_in_shapefilevar As Object
        is_LID_in_shapefilevar = False
        Dim file_id As Object
        Dim index As Object
        index = ToolStripComboBox5.SelectedIndex
        file_id = CInt(DirectCast(ToolStripComboBox5.Items(index), clsItemData).ItemData)
        Dim shapefile_name As Object
        shapefile_name = get_layer_details_from_db(0, file_id, 1) 'File name


        is_LID_in_shapefilevar = is_LID_on_map(LID, shapefile_name)

        Return is_LID_in_shapefilevar

    End Function
    ''' <summary>
    ''' Answers the same question by querying the shapefile's .dbf attribute table directly through
    ''' DAO instead of through is_LID_on_map.
    ''' </summary>
    Private Function is_LID_in_shapefile_OLD(ByVal LID As Object) As Object

        'Add check for whether on map//
        Dim is_LID_in_shapefilevar As Object
        is_LID_in_shapefilevar = False
        Dim file_id As Object
        Dim index As Object
        index = ToolStripComboBox5.SelectedIndex
        file_id = CInt(DirectCast(ToolStripComboBox5.Items(index), clsItemData).ItemData)
        Dim shapefile_name As Object
        shapefile_name = get_layer_details_from_db(0, file_id, 1) 'File name


        Dim SQL As Object
        Dim pth As Object, fname As Object
        Dim ifname As Object
        ' The path goes through GetShortName before being split into folder and file name. With
        ' the dBASE IV driver, the folder is opened as the database and the .dbf file is queried
        ' as a table.
        ifname = GetShortName(shapefile_name)

        pth = Path.GetDirectoryName(ifname)

        fname = Path.GetFileNameWithoutExtension(ifname)
        fname = fname & ".dbf"


        Dim MyDB As Database
        Dim myDB2 As Recordset

        Dim objDBEngine As DBEngine
        Dim objDBEngine_class As New DBEngine

        objDBEngine = objDBEngine_class
        MyDB = objDBEngine.OpenDatabase(pth, False, False, "dBASE IV;")

        ' LID is concatenated into the SQL without quotes, so this only works for a numeric LID.
        SQL = "Select * From [" & fname & "] where [LID] = " & LID


        myDB2 = MyDB.OpenRecordset(SQL)
        If myDB2.EOF = False Then
            is_LID_in_shapefilevar = True
        Else
            is_LID_in_shapefilevar = False
        End If

        myDB2.Close()

        MyDB.Close()
        MyDB = Nothing

        Return is_LID_in_shapefilevar

    End Function


    ''' <summary>
    ''' Fills lst with the field names of layer LH in AxMap1, each item carrying its field index.
    ''' With no fields, _max is -1, the loop never runs and nothing is selected.
    ''' </summary>
    Sub shp_fields_combobox_list(ByVal lst As ToolStripComboBox, ByVal LH As Integer)

        lst.Items.Clear()

        Dim shp As MapWinGIS.Shapefile
        shp = AxMap1.Shapefile(LH)

        Dim lname As Object
        Dim _min As Object, _max As Object, ctr As Object
        _min = 0
        _max = shp.NumFields - 1
        For ctr = _min To _max


            lname = shp.Table.Field(ctr).Name
            lst.Items.Add(New clsItemData(lname, ctr))

        Next

        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Opens sfile as a new layer on Amap, zooms to it and makes it current_layer. It returns sfile
    ''' when no mismatch is flagged, Nothing when the user declines or cancels reprojection, and
    ''' otherwise whatever a recursive open of the reprojected copy returns.
    ''' </summary>
    Private Function OpenShapeFile(ByVal sfile As String, ByVal Amap As AxMapWinGIS.AxMap, ByVal removealllayers As Boolean) As Object

        'Initial check for projection



        Dim i As Integer
        Dim iHandle, answer
        Dim shpX As MapWinGIS.Shapefile
        Dim ShpY As MapWinGIS.Shapefile

        If removealllayers Then Amap.RemoveAllLayers()

        ' Proj_Mismatch is cleared before the layer is added and is not set in this method. So
        ' only a mismatch flagged while this layer loads, or during reset_shapefile_selectable, is
        ' acted on below.
        Proj_Mismatch = False
        ShpY = New MapWinGIS.Shapefile
        shpX = New MapWinGIS.Shapefile

        ShpY.Open(sfile)
        Amap.AddLayer(ShpY, True)
        Application.DoEvents()

        ' The layer just added is the last one, so its handle is taken from index NumLayers - 1.
        i = Amap.NumLayers - 1
        iHandle = Amap.LayerHandle(i)

        Amap.ZoomToLayer(iHandle)
        current_layer = iHandle

        reset_shapefile_selectable()

        If Proj_Mismatch = True Then

            ' Only Yes leads to reprojection, and No or Cancel both drop the layer.
            answer = MsgBox("Projection is not ESPG 3857 so it may not display correctly. It is: " & ShpY.GeoProjection.Name & ". Do you want to change the projection to ESPG 3857?", vbInformation + vbYesNoCancel, "Projection mismatch")

            If answer = vbYes Then
                Dim save_path As Object
                save_path = save_shp_dialog(SaveFileDialog1, 2, sfile, False)

                ' An empty path from the save dialog is treated as cancel, and the layer just
                ' added is removed again.
                If save_path = "" Then
                    'Cancel
                    If removealllayers Then
                        Amap.RemoveAllLayers()
                    Else
                        Amap.RemoveLayer(iHandle) 'Only remove the projected layer
                    End If
                    Return Nothing
                Else
                    Dim projstring As Object
                    projstring = "+proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"

                    Dim projection_3857 As Object

                    projection_3857 = New MapWinGIS.GeoProjection

                    projection_3857.ImportFromAutoDetect(projstring)


                    ' The reprojected copy is added to AxMap2 whichever map was passed in, and the
                    ' source is closed before the copy is saved to save_path.
                    shpX = ShpY.Reproject(projection_3857, 1)

                    AxMap2.AddLayer(shpX, False)

                    ShpY.Close()
                    shpX.SaveAs(save_path)
                    shpX.Close()

                    'rewrite the projection file:
                    rewrite_projection_file_3857(save_path)

                    'remove all the previously projected layers
                    If removealllayers Then
                        Amap.RemoveAllLayers()
                    Else
                        Amap.RemoveLayer(iHandle) 'Only remove the projected layer
                    End If

                    ' The saved copy is opened again through this method on AxMap2. If a mismatch
                    ' is flagged again, the user is asked again.
                    Return OpenShapeFile(save_path, AxMap2, removealllayers)
                End If

            Else
                If removealllayers Then
                    Amap.RemoveAllLayers()
                Else
                    Amap.RemoveLayer(iHandle) 'Only remove the projected layer
                End If
                Return Nothing
            End If

        Else
            Return sfile

        End If

    End Function
End Class
