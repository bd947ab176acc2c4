' Saves the map's layers and styling into a project database opened with DAO, and reopens them
' later. save_map flags one row of [M01 Maps] as current. It writes each layer grid row that has a
' file name into [A01 Project files] and [M02 Map details], with its draw order, visibility and
' colours, then deletes detail rows whose files are no longer in the grid. open_current_map and
' open_project_map_files read a map's detail rows and open each shapefile from the highest Order
' down to 0, then rebuild the layer list and data grid. duplicate_map copies styling and category
' fields from another map's detail rows onto the current map's rows that have the same FileID.
' Each of the four routines opens and closes its own database from current_project.
Imports System.IO
Imports DAO
Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "Map controls"
    ''' <summary>
    ''' A project file and a map id must both exist before anything is written, so each is created
    ''' on demand here and the save stops if either cannot be had.
    ''' </summary>
    Private Sub save_map()
        If current_project = "" Then
            Dim reply = MsgBox("You need to create a project file to save a map. Would you like to create project now?", _
                               MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, "Cannot save map")
            ' Only a Yes answer carries on to create the project; No and Cancel both abandon the
            ' save.
            If reply = vbCancel Or reply = vbNo Then Exit Sub
            current_project = create_project_file()
            ' An empty result from create_project_file means no project was made, so there is
            ' nowhere to save to.
            If current_project = "" Then Exit Sub
        End If
        ' A current_user_map of 0 means no map row exists yet, so one is created from a name the
        ' user types.
        If current_user_map = 0 Then
            Dim map_name = InputBox("Please enter a name for the map:", "Map name")
            If map_name Is String.Empty Then Exit Sub
            current_user_map = create_new_map(map_name)
        End If

        Dim dbe As New DBEngine
        Dim dataBase As Database = dbe.OpenDatabase(current_project)
        Dim data As Recordset
        Dim strSQL As String
        ' Clears the current flag on the first map found holding it, so that after the next step
        ' the map being saved is the flagged one.
        strSQL = "SELECT * from [M01 Maps] where [Current] = 'Y'"
        data = dataBase.OpenRecordset(strSQL)
        If data.EOF = False Then
            data.Edit()
            data.Fields("Current").Value = "N"
            data.Update()
        End If

        ' Flags this map as current and stamps today's date as its modification date.
        strSQL = "SELECT * from [M01 Maps] where [MapID] = " & current_user_map
        data = dataBase.OpenRecordset(strSQL)
        data.Edit()
        data.Fields("Current").Value = "Y"
        data.Fields("Date modified").Value = Date.Today()
        data.Update()
        data.Close()
        '' Generate map file info
        If LayerGrid.Rows.Count > 0 Then
            ' Layercount indexes every grid row, but ordercount only advances for rows that have a
            ' file, so saved Order values run from 0 with no gaps. For example, grid rows A
            ' (file), B (no file), C (file) give A Order 0 and C Order 1.
            Dim ordercount As Object = -1
            Dim Layercount As Object = -1
            Dim map_fn, Type, c_layer, temp, layer_name, fileID_tmp As Object
            Dim F_colour_c As Object
            Do
                Layercount = Layercount + 1
                c_layer = LayerGrid.Rows(Layercount).Cells("LH").Value
                layer_name = LayerGrid.Rows(Layercount).Cells("Layer").Value  '' Layer name
                ' The handle in the LH column is used to ask the map control for the layer's file
                ' name; an empty or missing name means the layer cannot be stored and is skipped
                ' with a warning.
                map_fn = AxMap1.LayerFilename(c_layer)
                If IsNothing(map_fn) Or map_fn = "" Then
                    MsgBox("The map layer: " & layer_name & " needs to be saved as a shapefile for it to be saved within the map.", MsgBoxStyle.Exclamation, "Save map")
                Else
                    ordercount = ordercount + 1
                    Type = get_shapefile_type_without_opening_file(map_fn)
                    fileID_tmp = LayerGrid.Rows(Layercount).Cells("DBID").Value    '' DB ID
                    ' A DBID of -1 marks a layer not yet recorded in [A01 Project files], so a new
                    ' row is appended; otherwise the existing row with that FileID is edited.
                    If fileID_tmp = -1 Then
                        strSQL = "SELECT * from [A01 Project files]"
                        data = dataBase.OpenRecordset(strSQL)
                        data.AddNew()
                    Else
                        strSQL = "SELECT * from [A01 Project files] where [FileID] = " & CLng(fileID_tmp)
                        data = dataBase.OpenRecordset(strSQL)
                        data.Edit()
                    End If
                    data.Fields("File name").Value = map_fn
                    data.Fields("Type").Value = "Layer"
                    data.Fields("GIS Type").Value = Type
                    data.Update()
                    If fileID_tmp = -1 Then
                        ' After adding, the code reads FileID from the recordset's last row so
                        ' that the detail row below can reference the new file record.
                        data.MoveLast()
                        fileID_tmp = data.Fields("FileID").Value
                    End If
                    data.Close()


                    ' The detail row is keyed by the MapID and FileID pair: it is updated if one
                    ' exists, otherwise it is added, so repeated saves do not duplicate layers.
                    strSQL = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map & " and [FileID] = " & CLng(fileID_tmp)
                    data = dataBase.OpenRecordset(strSQL)
                    If data.EOF = True Then
                        data.AddNew()
                    Else
                        data.Edit()
                    End If
                    data.Fields("MapID").Value = current_user_map
                    data.Fields("FileID").Value = fileID_tmp
                    data.Fields("File name").Value = map_fn
                    data.Fields("GIS Type").Value = Type
                    data.Fields("Order").Value = ordercount
                    If c_layer = current_layer Then data.Fields("Current").Value = "Y" Else data.Fields("Current").Value = "N"

                    temp = AxMap1.LayerVisible(c_layer)
                    If temp = True Then data.Fields("Visible").Value = "Y" Else data.Fields("Visible").Value = "N"
                    ' ColLabel serves as a holder for converting the map control's colour to a
                    ' Color, which ColorTranslator.ToHtml then stores as text; an unnamed RGB
                    ' colour becomes a "#RRGGBB" string.
                    ColLabel.BackColor = AxMap1.ShapeLayerFillColor(c_layer)
                    F_colour_c = ColorTranslator.ToHtml(ColLabel.BackColor)
                    data.Fields("FillColour").Value = F_colour_c
                    data.Fields("Transparency").Value = AxMap1.ShapeLayerFillTransparency(c_layer)
                    ColLabel.BackColor = AxMap1.ShapeLayerLineColor(c_layer)
                    F_colour_c = ColorTranslator.ToHtml(ColLabel.BackColor)
                    data.Fields("LineColour").Value = F_colour_c
                    data.Fields("LineWidth").Value = AxMap1.ShapeLayerLineWidth(c_layer)

                    data.Update()
                    data.Close()
                End If
                ' The Do loop runs its body before testing, which works here only because the
                ' enclosing check guarantees at least one grid row.
                If Layercount = LayerGrid.Rows.Count - 1 Then Exit Do
            Loop
            LayerList(True)
            ''  Only if layers are open...
            ''  now delete any old layers from the map
            strSQL = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map
            ' This cleanup pass deletes any detail row for this map whose FileID matches no DBID
            ' in the grid, dropping layers removed since the last save.
            data = dataBase.OpenRecordset(strSQL)
            If data.EOF = False Then
                ' MoveLast comes first because a DAO RecordCount only counts records already
                ' visited; the loop then steps exactly count times.
                data.MoveLast()
                Dim count As Object = data.RecordCount
                data.MoveFirst()
                Dim number = 0
                Dim in_grid As Object
                Do
                    number = number + 1
                    in_grid = False
                    fileID_tmp = data.Fields("FileID").Value
                    If LayerGrid.Rows.Count > 0 Then
                        Layercount = -1
                        Do
                            Layercount = Layercount + 1
                            If LayerGrid.Rows(Layercount).Cells("DBID").Value = fileID_tmp Then in_grid = True
                            If Layercount = LayerGrid.Rows.Count - 1 Then Exit Do
                        Loop
                    End If
                    ' After a DAO Delete the cursor stays on the deleted record, and the MoveNext
                    ' below then moves past it.
                    If in_grid = False Then data.Delete()
                    If number = count Then Exit Do
                    data.MoveNext()
                Loop
            End If
            data.Close()
        End If
        LayerList(True)
        data = Nothing
        dataBase.Close()
        dataBase = Nothing
        ' MapSaveFlag is reset to 0 once the save has finished writing.
        MapSaveFlag = 0
    End Sub
    ''' <summary>
    ''' Only current_user_map's existing detail rows are changed, each taking its values from
    ''' old_map_ID's row with the same FileID. Rows with no match are left as they are, and Order,
    ''' Visible and Current are not copied.
    ''' </summary>
    Private Sub duplicate_map(ByVal old_map_ID)
        Dim strSQL As String
        Dim dbe As New DBEngine
        Dim dataBase As Database = dbe.OpenDatabase(current_project)
        Dim data, data2 As Recordset
        strSQL = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map
        data = dataBase.OpenRecordset(strSQL)
        If data.EOF = False Then
            ' This uses the same MoveLast count pattern as save_map, so the loop visits each of
            ' the current map's rows once.
            data.MoveLast()
            Dim count As Object = data.RecordCount
            data.MoveFirst()
            Dim number = 0

            Do
                number = number + 1
                ' If several old rows share this MapID and FileID, only the first one returned is
                ' copied.
                strSQL = "SELECT * from [M02 Map details] where [MapID] = " & CLng(old_map_ID) & " and [FileID] = " & CLng(data.Fields("FileID").Value)
                data2 = dataBase.OpenRecordset(strSQL)

                If data2.EOF = False Then
                data.Edit()
                data.Fields("FillColour").Value = data2.Fields("FillColour").Value
                data.Fields("Transparency").Value = data2.Fields("Transparency").Value
                data.Fields("LineColour").Value = data2.Fields("LineColour").Value
                data.Fields("LineWidth").Value = data2.Fields("LineWidth").Value
                data.Fields("Labels").Value = data2.Fields("Labels").Value

                '' Also copy any categories data ... 
                data.Fields("IID").Value = data2.Fields("IID").Value
                data.Fields("Cat Colour").Value = data2.Fields("Cat Colour").Value
                data.Fields("Cat Number").Value = data2.Fields("Cat Number").Value
                data.Fields("Cat Exclude NA").Value = data2.Fields("Cat Exclude NA").Value
                data.Fields("Cat Range Type").Value = data2.Fields("Cat Range Type").Value
                data.Fields("Cat Range Min").Value = data2.Fields("Cat Range Min").Value
                data.Fields("Cat Range Max").Value = data2.Fields("Cat Range Max").Value


                data.Update()
                End If
                If number = count Then Exit Do
                data.MoveNext()
            Loop
        End If
        data.Close()
        data = Nothing
        dataBase.Close()
        dataBase = Nothing
    End Sub
    ''' <summary>
    ''' The map control is hidden and the wait cursor shown while the layers load; both are restored
    ''' at the end.
    ''' </summary>
    Private Sub open_current_map(ByVal MapID)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        AxMap1.Visible = False
        Dim strSQL As String
        Dim fn As Object
        Dim dbe As New DBEngine
        Dim dataBase As Database = dbe.OpenDatabase(current_project)
        Dim data As Recordset
        strSQL = "SELECT * from [M02 Map details] where [MapID] = " & CLng(MapID)
        data = dataBase.OpenRecordset(strSQL)
        ' Rows are counted and then fetched one Order value at a time, from count-1 down to 0. For
        ' example, 3 rows give Orders 2, 1, 0. An Order with no row just opens nothing for that
        ' step.
        If data.EOF = False Then
            data.MoveLast()
            Dim count As Object = data.RecordCount
            data.MoveFirst()
            data.Close()
            Dim number = count
            Dim temp
            Do
                number = number - 1
                strSQL = "SELECT * from [M02 Map details] where [MapID] = " & CLng(MapID) & " and [Order] = " & number
                data = dataBase.OpenRecordset(strSQL)

                If data.EOF = False Then
                    fn = data.Fields("File name").Value
                    temp = File.Exists(fn)
                    If temp = True Then
                        OpenShapeFile(fn, True, True, True)
                        ' current_layer takes the handle of the layer just opened from the row
                        ' marked current.
                        If data.Fields("Current").Value = "Y" Then current_layer = AxMap1.LayerHandle(AxMap1.NumLayers - 1)
                    Else
                        ' A missing file only raises a message, and the remaining layers still
                        ' load.
                        MsgBox("Routine needed to address missing files in project file")
                    End If

                End If
                data.Close()
                If number = 0 Then Exit Do
            Loop
        End If
        ' This is the same current-flag swap as in save_map, without changing the modification
        ' date.
        strSQL = "SELECT * from [M01 Maps] where [Current] = 'Y'"
        data = dataBase.OpenRecordset(strSQL)
        If data.EOF = False Then
            data.Edit()
            data.Fields("Current").Value = "N"
            data.Update()
        End If

        strSQL = "SELECT * from [M01 Maps] where [MapID] = " & current_user_map
        data = dataBase.OpenRecordset(strSQL)
        data.Edit()
        data.Fields("Current").Value = "Y"
        data.Update()
        data.Close()
        data = Nothing
        dataBase.Close()
        dataBase = Nothing
        ' skipflag is held at 1 while the layer list and data grid are rebuilt, and set back to 0
        ' afterwards.
        skipflag = 1
        LayerList(True)
        setup_layers_from_project_data()
        ' A current_layer of -1 means no row was marked current, so the attribute grid is not set
        ' up.
        If current_layer <> -1 Then setup_display_data_grid_horizontal(current_layer, Me.MapDataGrid, False)
        skipflag = 0
        AxMap1.Visible = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads the current user map's layers and returns False only if a layer file is missing. If
    ''' there is no current map, one is created, and a blank name falls back to "New map".
    ''' </summary>
    Private Function open_project_map_files()
        Dim strSQL As String
        Dim open_successful = True
        Dim dbe As New DBEngine
        Dim dataBase As Database = dbe.OpenDatabase(current_project)
        Dim data As Recordset
        current_user_map = get_current_user_map()
        If current_user_map = 0 Then
            Dim map_name = InputBox("Please enter a name for the map:", "Map name")
            If map_name = "" Then
                MsgBox("A map name is required. A new one has been created called 'New map', you can edit this later.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Map name")
                map_name = "New map"
            End If
            current_user_map = create_new_map(map_name)
        End If
        strSQL = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map
        data = dataBase.OpenRecordset(strSQL)
        If data.EOF = False Then
            data.MoveLast()
            Dim count As Object = data.RecordCount
            data.MoveFirst()
            data.Close()
            Dim number = count
            Do
                number = number - 1
                strSQL = "SELECT * from [M02 Map details] where [MapID] = " & current_user_map & " and [Order] = " & number
                data = dataBase.OpenRecordset(strSQL)

                If data.EOF = False Then
                    Dim fn = data.Fields("File name").Value
                    Dim temp = File.Exists(fn)
                    If temp = True Then
                        OpenShapeFile(fn, True, True, True)
                        ' The folder of each opened file is remembered in lastpath_shp and written
                        ' to the application's saved settings.
                        lastpath_shp = Path.GetDirectoryName(fn)
                        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)
                    Else
                        ' The first missing file aborts the whole load. Layers already opened stay
                        ' open, but the layer list and grid are not rebuilt.
                        MsgBox("One or more map layers are missing. Please locate these files to view this map", MsgBoxStyle.Critical, "Missing map layers")
                        open_successful = False
                        data.Close()
                        GoTo close_db
                    End If
                End If
                data.Close()
                If number = 0 Then Exit Do
            Loop
        End If
        LayerList(False)
        setup_layers_from_project_data()
        If current_layer <> -1 Then setup_display_data_grid_horizontal(current_layer, Me.MapDataGrid, False)
' This label is reached both at the end of a normal load and by the jump from a missing file, so
' the database is closed on either path.
close_db:
        data = Nothing
        dataBase.Close()
        dataBase = Nothing
        Return open_successful
    End Function

#End Region
End Class
