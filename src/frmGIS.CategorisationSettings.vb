' Fills and acts on the categorisation settings grid of the map form, and stores label and
' map-data-type settings in the project database. Stored settings come either from the project
' database or from an in-memory grid keyed by layer handle. They are written into an eight-row
' parameter grid whose visible column holds labels and whose hidden column holds numeric codes,
' and when a category count is set, cat_hub is then run on the layer. cat_reset and
' cat_setup_CatSettingsGrid run before any loader writes rows by index. Two toolbar buttons either
' apply and save the grid, or clear it and save the cleared state. label_save and
' load_map_data_type write or read one [M02 Map details] row per map and file through DAO.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports DAO
Imports System.Math
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds CatSettingsGrid from the categorisation settings stored for layer record dbid and
    ''' applies them to map layer handle LH. A negative field ID refers to a shapefile field by
    ''' absolute index, while a non-negative one is passed to get_indicator_details for its name.
    ''' Returns early with the default grid when dbid or the field ID is Nothing, or when the
    ''' shapefile field cannot be read.
    ''' </summary>
    Private Sub cat_load_CatSettingsGrid(ByVal LH, ByVal dbid)
        If IsNothing(dbid) Then Exit Sub
        Dim pLayer As MapWinGIS.Shapefile
        pLayer = AxMap1.Shapefile(LH)
        ' Reset and setup run before any stored value is read, so every early exit below still
        ' leaves an empty key and the default settings rows.
        Call cat_reset()
        Call cat_setup_CatSettingsGrid()

        Dim cat_field_id As Object
        cat_field_id = get_layer_details_from_db(current_user_map, dbid, 9)
        If IsNothing(cat_field_id) Then Exit Sub
        Dim cat_field_name As Object
        ' For example, -3 reads the name of shapefile field 3. If that field cannot be read, the
        ' method stops and the grid keeps its defaults.
        If cat_field_id < 0 Then
            Try
                cat_field_name = pLayer.Field(Abs(cat_field_id)).Name
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            cat_field_name = get_indicator_details(cat_field_id, 1)
        End If

        Dim cat_col As Object = get_layer_details_from_db(current_user_map, dbid, 10)
        Dim cat_cats_num As Object = get_layer_details_from_db(current_user_map, dbid, 11)
        Dim cat_exc As Object = get_layer_details_from_db(current_user_map, dbid, 12)
        Dim cat_range_type As Object = get_layer_details_from_db(current_user_map, dbid, 13)
        Dim cat_range_min As Object = get_layer_details_from_db(current_user_map, dbid, 14)
        Dim cat_range_max As Object = get_layer_details_from_db(current_user_map, dbid, 15)
        Dim cat_transparency As Object = get_layer_details_from_db(current_user_map, dbid, 6)
        ' The stored value is inverted before display: a stored 0.25 becomes 0.75 here and is
        ' shown as 75 in the transparency row.
        cat_transparency = 1 - cat_transparency

        Dim layer_SFT As Object = get_layer_details_from_db(Nothing, dbid, 17)
        ' With layer_SFT equal to 1, the sign of the ID decides the source. A shapefile field
        ' keeps no hidden code, while an indicator keeps its ID in the hidden column.
        If layer_SFT = 1 Then
            If cat_field_id < 0 Then
                CatSettingsGrid.Rows(0).Cells("Value").Value = cat_field_name
                CatSettingsGrid.Rows(0).Cells("Value hidden").Value = Nothing
            Else
                CatSettingsGrid.Rows(0).Cells("Value").Value = get_indicator_details(cat_field_id, 1)
                CatSettingsGrid.Rows(0).Cells("Value hidden").Value = cat_field_id
            End If
        Else
            ' When layer_SFT is not 1, the stored ID is used directly as the shapefile field index.
            Dim fname As String = pLayer.Field(cat_field_id).Name
            CatSettingsGrid.Rows(0).Cells("Value").Value = fname
            CatSettingsGrid.Rows(0).Cells("Value hidden").Value = cat_field_id
        End If

        ' Codes outside 1 to 3 show as Auto scale, yet the hidden column still keeps the raw code.
        Dim catrangetypeval As String = "Auto scale"
        If cat_range_type = 1 Then
            catrangetypeval = "Auto scale"
        ElseIf cat_range_type = 2 Then
            catrangetypeval = "Fixed range"
        ElseIf cat_range_type = 3 Then
            catrangetypeval = "Unique values"
        End If
        CatSettingsGrid.Rows(1).Cells("Value").Value = catrangetypeval
        CatSettingsGrid.Rows(1).Cells("Value hidden").Value = cat_range_type

        ' Any code other than 1, 2, 4 or 5 is displayed as NA, while the hidden cell keeps the
        ' code itself.
        Dim catexcval As String = "NA"
        If cat_exc = 1 Then
            catexcval = "<0"
        ElseIf cat_exc = 2 Then
            catexcval = "<=0"
        ElseIf cat_exc = 3 Then
            catexcval = "NA"
        ElseIf cat_exc = 4 Then
            catexcval = ">0"
        ElseIf cat_exc = 5 Then
            catexcval = ">=0"
        End If
        CatSettingsGrid.Rows(2).Cells("Value").Value = catexcval
        CatSettingsGrid.Rows(2).Cells("Value hidden").Value = cat_exc

        ' An unknown colour code is shown as NA rather than a scheme name, and the hidden cell
        ' still holds that code.
        Dim catcolval As String = "NA"
        If cat_col = 1 Then
            catcolval = "Greens"
        ElseIf cat_col = 2 Then
            catcolval = "Red-Green"
        ElseIf cat_col = 3 Then
            catcolval = "Green-Red"
        ElseIf cat_col = 4 Then
            catcolval = "Blues"
        ElseIf cat_col = 5 Then
            catcolval = "Reds"
        End If
        CatSettingsGrid.Rows(3).Cells("Value").Value = catcolval
        CatSettingsGrid.Rows(3).Cells("Value hidden").Value = cat_col

        ' Rows 4 to 7 hold plain values with no hidden code; their positions must match the order
        ' built in cat_setup_CatSettingsGrid.
        CatSettingsGrid.Rows(4).Cells("Value").Value = cat_cats_num
        CatSettingsGrid.Rows(4).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.Rows(5).Cells("Value").Value = cat_range_min
        CatSettingsGrid.Rows(5).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.Rows(6).Cells("Value").Value = cat_range_max
        CatSettingsGrid.Rows(6).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.Rows(7).Cells("Value").Value = cat_transparency * 100
        CatSettingsGrid.Rows(7).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        ' Categorisation is applied again only when the stored category count is positive.
        ' Otherwise the key stays cleared and Cat_clear stays True from cat_reset.
        If cat_cats_num > 0 Then Call cat_hub(LH, True)

    End Sub

    ''' <summary>
    ''' Copies the categorisation kept in MemCatSettingsGrid for layer handle LH_OLD into
    ''' CatSettingsGrid and applies it to layer handle LH_NEW. No transparency is read here, so the
    ''' transparency row keeps the empty value from setup.
    ''' </summary>
    Private Sub cat_load_CatSettingsGrid_Memory_Layer(ByVal LH_OLD, ByVal LH_NEW)
        Call cat_reset()
        Call cat_setup_CatSettingsGrid()
        If MemCatSettingsGrid.Rows.Count = 0 Then Exit Sub

        ' If no row matches LH_OLD, the loop stops on the last row, and the grid keeps the
        ' defaults from setup.
        Dim x2 As Object = -1
        Do
            x2 = x2 + 1
            If MemCatSettingsGrid.Rows(x2).Cells("LH").Value = LH_OLD Then Exit Do
            If x2 = (MemCatSettingsGrid.Rows.Count - 1) Then Exit Do
        Loop
        ' The match is tested again because leaving the loop on the last row does not by itself
        ' mean that row matched.
        If Not (MemCatSettingsGrid.Rows(x2).Cells("LH").Value = LH_OLD) Then Exit Sub

        Dim cat_field_id As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Field ID").Value
        If IsNothing(cat_field_id) Then Exit Sub
        Dim cat_col As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Colour").Value
        Dim cat_cats_num As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Number").Value
        Dim cat_exc As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Exclude NA").Value
        Dim cat_range_type As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Range Type").Value
        Dim cat_range_min As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Range Min").Value
        Dim cat_range_max As Object = MemCatSettingsGrid.Rows(x2).Cells("Cat Range Max").Value

        Dim pLayerNew As MapWinGIS.Shapefile
        pLayerNew = AxMap1.Shapefile(LH_NEW)

        Dim cat_field_name As String
        ' The stored ID is used directly as a field index of the new shapefile, so it must be
        ' valid for LH_NEW, not only for the old layer.
        cat_field_name = pLayerNew.Field(cat_field_id).Name
        CatSettingsGrid.Rows(0).Cells("Value").Value = cat_field_name
        CatSettingsGrid.Rows(0).Cells("Value hidden").Value = cat_field_id

        Dim catrangetypeval As String = "Auto scale"
        If cat_range_type = 1 Then
            catrangetypeval = "Auto scale"
        ElseIf cat_range_type = 2 Then
            catrangetypeval = "Fixed range"
        ElseIf cat_range_type = 3 Then
            catrangetypeval = "Unique values"
        End If
        CatSettingsGrid.Rows(1).Cells("Value").Value = catrangetypeval
        CatSettingsGrid.Rows(1).Cells("Value hidden").Value = cat_range_type

        Dim catexcval As String = "NA"
        If cat_exc = 1 Then
            catexcval = "<0"
        ElseIf cat_exc = 2 Then
            catexcval = "<=0"
        ElseIf cat_exc = 3 Then
            catexcval = "NA"
        ElseIf cat_exc = 4 Then
            catexcval = ">0"
        ElseIf cat_exc = 5 Then
            catexcval = ">=0"
        End If
        CatSettingsGrid.Rows(2).Cells("Value").Value = catexcval
        CatSettingsGrid.Rows(2).Cells("Value hidden").Value = cat_exc

        Dim catcolval As String = "NA"
        If cat_col = 1 Then
            catcolval = "Greens"
        ElseIf cat_col = 2 Then
            catcolval = "Red-Green"
        ElseIf cat_col = 3 Then
            catcolval = "Green-Red"
        ElseIf cat_col = 4 Then
            catcolval = "Blues"
        ElseIf cat_col = 5 Then
            catcolval = "Reds"
        End If
        CatSettingsGrid.Rows(3).Cells("Value").Value = catcolval
        CatSettingsGrid.Rows(3).Cells("Value hidden").Value = cat_col

        CatSettingsGrid.Rows(4).Cells("Value").Value = cat_cats_num
        CatSettingsGrid.Rows(4).Cells("Value hidden").Value = Nothing
        CatSettingsGrid.Rows(5).Cells("Value").Value = cat_range_min
        CatSettingsGrid.Rows(5).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.Rows(6).Cells("Value").Value = cat_range_max
        CatSettingsGrid.Rows(6).Cells("Value hidden").Value = Nothing

        CatSettingsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        ' The new handle is passed, so the categories are drawn on the new layer.
        If cat_cats_num > 0 Then Call cat_hub(LH_NEW, True)

    End Sub

    ''' <summary>
    ''' Categorises the current layer with the settings of CatSettingsGrid (cat_hub) and, with
    ''' save_settings, keeps them for the layer in the project (cat_save).
    ''' </summary>
    Private Sub cat_button(ByVal save_settings As Boolean)
        If current_layer = -1 Then
            MsgBox("Please select a valid map layer to use this tool.", MsgBoxStyle.Critical, "Categorise map layer")
            Exit Sub
        End If
        ' Ends any cell edit still in progress, so the typed value is used.
        CatSettingsGrid.EndEdit()
        ' An unset and an empty metric cell both stop the run before cat_hub is reached.
        If IsNothing(CatSettingsGrid.Rows(0).Cells("Value").Value) Then
            MsgBox("Please select the metric to categorise the map layer by.", MsgBoxStyle.Critical, "Categorise map layer")
            Exit Sub
        End If
        If CatSettingsGrid.Rows(0).Cells("Value").Value = "" Then
            MsgBox("Please select the metric to categorise the map layer by.", MsgBoxStyle.Critical, "Categorise map layer")
            Exit Sub
        End If
        ' Cat_clear is set False before cat_hub, so a following cat_save stores the categories
        ' rather than a cleared state.
        Cat_clear = False
        cat_hub(current_layer, True)
        AxMap1.Redraw()
        ' Saving needs an open project. The layer record ID comes from the DBID cell of the row
        ' selected in LayerGrid, not from current_layer.
        If save_settings = True And current_project <> "" Then
            Dim i As Object = LayerGrid.CurrentCell.RowIndex
            cat_save(LayerGrid.Rows(i).Cells("DBID").Value)
        End If
    End Sub

    ''' <summary>
    ''' Clears the categorisation shown: the key, and the flag cat_save reads, so that saving now
    ''' stores no categories for the layer.
    ''' </summary>
    Private Sub cat_reset()
        KeyGrid.Rows.Clear()
        KeyGrid.Columns.Clear()
        Cat_clear = True
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        ' Applies the grid settings to the current layer and saves them.
        cat_button(True)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        'clear categories
        If current_layer = -1 Then Exit Sub
        ' cat_reset leaves Cat_clear True, so the cat_save below stores the layer as having no
        ' categories, and the grid returns to its defaults.
        cat_reset()
        cat_setup_CatSettingsGrid()
        AxMap1.Redraw()
        If current_project <> "" Then
            Dim i As Object = LayerGrid.CurrentCell.RowIndex
            cat_save(LayerGrid.Rows(i).Cells("DBID").Value)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the settings grid from scratch with three columns, the third hidden and holding
    ''' codes. It then adds eight rows in a fixed order: metric, scale, exclusion, colour, category
    ''' count, range min, range max and transparency. The loaders address these rows by index, so
    ''' inserting or reordering rows here shifts every reader.
    ''' </summary>
    Private Sub cat_setup_CatSettingsGrid()
        CatSettingsGrid.Rows.Clear()
        CatSettingsGrid.Columns.Clear()
        CatSettingsGrid.Columns.Add("Parameter", "Parameter")
        CatSettingsGrid.Columns.Add("Value", "Value")
        CatSettingsGrid.Columns.Add("Value hidden", "Value hidden")
        ' Under Option Strict Off, 1 converts to True, so the parameter names cannot be edited.
        CatSettingsGrid.Columns(0).ReadOnly = 1
        CatSettingsGrid.Columns(2).Visible = False

        Dim new_row As Object

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Metric:")

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Scale:")
        ' Each default pairs a label with its code: Auto scale is 1, NA exclusion is 3 and Greens
        ' is 1, and the category count starts at 10.
        CatSettingsGrid.Rows(new_row).Cells("Value").Value = "Auto scale"
        CatSettingsGrid.Rows(new_row).Cells("Value hidden").Value = 1

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Exclusion values:")
        CatSettingsGrid.Rows(new_row).Cells("Value").Value = "NA"
        CatSettingsGrid.Rows(new_row).Cells("Value hidden").Value = 3

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Colour scheme:")
        CatSettingsGrid.Rows(new_row).Cells("Value").Value = "Greens"
        CatSettingsGrid.Rows(new_row).Cells("Value hidden").Value = 1

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Number of categories:")
        CatSettingsGrid.Rows(new_row).Cells("Value").Value = 10

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Fixed range min:")

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Fixed range max:")

        CatSettingsGrid.Rows.Add()
        new_row = CatSettingsGrid.Rows.Count - 1
        CatSettingsGrid.Rows(new_row).Cells("Parameter").Value = ("Transparency (%):")
    End Sub

    ''' <summary>
    ''' Builds a label expression from the checked entries of CheckedListBox3. It stores the
    ''' expression in the Labels column of the [M02 Map details] row for the current map and the
    ''' file selected in LayerGrid, adding that row if none exists. It needs an open project and a
    ''' layer already saved to the map, meaning its DBID is not -1.
    ''' </summary>
    Public Sub label_save()
        If current_project = "" Then
            MsgBox("Please create or open a project to save label settings.", _
                         MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Cannot save label settings")
            Exit Sub
        End If

        Dim pFileID As Object
        Dim rowindexfromLayerGrid As Object = LayerGrid.CurrentCell.RowIndex
        pFileID = LayerGrid.Rows(rowindexfromLayerGrid).Cells("DBID").Value

        If pFileID = -1 Then
            MsgBox("You need to save the map to save label settings.", _
                         MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Cannot save label settings")
            Exit Sub
        End If

        Dim LS As Object = ""
        Dim x, pValue, pValueHidden, field_name As Object
        x = -1
        ' x starts at -1 and is raised before use, so an empty list runs no iteration; the exit at
        ' the last index also ends the loop.
        Do While x < (CheckedListBox3.Items.Count - 1)
            x = x + 1
            pValue = CheckedListBox3.GetItemChecked(x)
            If pValue = True Then

                ' Entries after the first are joined by a quoted line break. For example, a
                ' checked plain field Area followed by an indicator item shown as Yield gives
                ' [Area], then + "line break" +, then "Yield: " + [its field].
                If LS <> "" Then LS = LS & " + """ & vbCrLf & """ + "
                pValueHidden = CInt(CType(CheckedListBox3.Items.Item(x), clsItemData).ItemData)
                ' ItemData 0 marks a plain field whose displayed text is the field name. Any other
                ' value is an indicator ID: its field name comes from get_indicator_details, and
                ' its displayed text is added as a caption.
                If pValueHidden = 0 Then
                    field_name = CheckedListBox3.Items.Item(x).ToString
                Else
                    field_name = get_indicator_details(pValueHidden, 5)
                End If
                If pValueHidden = 0 Then
                    LS = LS & "[" & field_name & "]"
                Else
                    LS = LS & """" & CheckedListBox3.Items.Item(x).ToString & ": """ & " + [" & field_name & "]"
                End If
            End If
            If x = (CheckedListBox3.Items.Count - 1) Then Exit Do
        Loop

        Dim pDBEngine As New DBEngine
        Dim pDb As Database

        pDb = pDBEngine.OpenDatabase(current_project)
        Dim sSQL As String
        ' Parameters keep the map and file IDs out of the SQL text.
        sSQL = "PARAMETERS prmMapID Long, prmFileID Long; " & _
        "SELECT * from [M02 Map details] " & _
        "where [MapID] = prmMapID and [FileID] = prmFileID"

        Dim pQd As QueryDef
        pQd = pDb.CreateQueryDef("", sSQL)
        pQd.Parameters("prmMapID").Value = current_user_map
        pQd.Parameters("prmFileID").Value = pFileID

        Dim pRs As Recordset
        pRs = pQd.OpenRecordset()

        ' Edits the existing row for this map and file, or adds one. MapID and FileID are written
        ' in both cases, which a new row needs.
        If pRs.EOF = False Then
            pRs.Edit()
        Else
            pRs.AddNew()
        End If
        pRs.Fields("MapID").Value = current_user_map
        pRs.Fields("FileID").Value = pFileID
        pRs.Fields("Labels").Value = LS
        pRs.Update()
        pRs.Close()
        pRs = Nothing
        pQd.Close()
        pQd = Nothing
        pDb.Close()
        pDb = Nothing
    End Sub

    ''' <summary>
    ''' Reads the Map data code stored for file dbid in the current map and shows its label in the
    ''' first row of MetSetGrid. A missing row, a null value or 0 all count as 1, shown as Per ha,
    ''' and a code outside 1 to 4 leaves the cell unchanged.
    ''' </summary>
    Public Sub load_map_data_type(ByVal dbid)
        If IsNothing(dbid) Then Exit Sub
        'Data base connection
        Dim pDBEngine As New DBEngine
        Dim pDb As Database
        Dim pQd As QueryDef
        Dim pRs As Recordset
        Dim sSQL As String
        Dim MDT As Object

        pDb = pDBEngine.OpenDatabase(current_project)
        sSQL = "PARAMETERS prmMapID Long, prmFileID Long; " & _
        "SELECT * from [M02 Map details] " & _
        "where [MapID] = prmMapID and [FileID] = prmFileID"

        pQd = pDb.CreateQueryDef("", sSQL)
        pQd.Parameters("prmMapID").Value = current_user_map
        pQd.Parameters("prmFileID").Value = dbid
        pRs = pQd.OpenRecordset()

        MDT = 1
        If pRs.EOF = False Then
            If IsDBNull(pRs.Fields("Map data").Value) = False Then
                MDT = pRs.Fields("Map data").Value

                If MDT = 0 Then MDT = 1
            End If
        End If

        ' The database is closed before the grid is updated, so only MDT is carried past this
        ' point.
        pRs.Close()
        pRs = Nothing

        pQd.Close()
        pQd = Nothing

        pDb.Close()
        pDb = Nothing

        If MDT = 1 Then
            MetSetGrid.Rows(0).Cells(1).Value = "Per ha"
        ElseIf MDT = 2 Then
            MetSetGrid.Rows(0).Cells(1).Value = "Per ha (normalised)"
        ElseIf MDT = 3 Then
            MetSetGrid.Rows(0).Cells(1).Value = "Scaled by area"
        ElseIf MDT = 4 Then
            MetSetGrid.Rows(0).Cells(1).Value = "Compared to baseline"
        End If

    End Sub

End Class
