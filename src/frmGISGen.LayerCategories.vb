' Builds colour-category symbology for shapefile layers on the AxMap1 control and fills KeyGrid
' with the matching legend rows. cat_load reads a layer's stored settings from the user database,
' works out which attribute field to classify, and hands the work to modGISCore.cat_categorise. It
' then appends that layer's printable key to map_prop_report_layers.
' categorisation_from_preset_values builds the categories itself from class rows in an Access
' table and adds a final "No data" class. Both categorisation routines clear and rebuild KeyGrid
' and drive the status-strip progress bar, so they replace each other's legend. open_shapefile
' opens a file as a new map layer and sets the initial view.
Partial Public Class frmGISGen
    Inherits System.Windows.Forms.Form

    Sub cat_load(LH, dbid)

        Dim cat_number, cat_exclude, cat_range_type, field_no
        ' A range type of 0 makes the method return before KeyGrid is cleared, so the existing
        ' legend and map symbology stay as they were.
        cat_range_type = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 13)
        If cat_range_type = 0 Then
            Exit Sub
        End If

        Dim sf As MapWinGIS.Shapefile
        sf = AxMap1.Shapefile(LH)

        Dim Layerfilename

        Layerfilename = sf.Filename

        KeyGrid.Rows.Clear()
        KeyGrid.Columns.Clear()

        Dim field_name, var_indic
        Dim atr_field, var_cat_type, col_col_ramp
        Dim cat_field_idx, excl_vals, range_min, range_max

        var_cat_type = modGetDataUser.get_layer_details_from_db(Nothing, dbid, 17) 'get the map layer category type from the db

        var_indic = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 9)

        If IsNothing(var_indic) Then
            Exit Sub
        End If
        field_no = 0

        ' A negative indicator is a direct field index, so -3 gives field_no 3 and the name of
        ' shapefile field 3. A positive indicator is looked up through get_indicator_details
        ' instead, and field_no stays 0 for map_print_key.
        If var_indic < 0 Then
            field_no = Math.Abs(var_indic)

            'ensure we are grabbing the correct field name, in case the shapefile has changed since the sqlite was last accessed
            atr_field = sf.Field(field_no).Name
        Else
            atr_field = modGetDataCore.get_indicator_details(var_indic, 1)
        End If

        col_col_ramp = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 10)
        cat_number = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 11)
        cat_exclude = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 12)
        range_min = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 14)
        range_max = modGetDataUser.get_layer_details_from_db(current_user_map, dbid, 15)
        excl_vals = cat_exclude
        cat_field_idx = var_indic

        var_cat_type = modGetDataUser.get_layer_details_from_db(Nothing, dbid, 17) 'get the map layer category type from the db

        ' The field passed to cat_categorise depends on the category type. For type 1 it is the
        ' live attribute name or the DBF name for the indicator. For any other type it is read
        ' straight from the shapefile, and atr_field is overwritten so the printed key uses the
        ' same name.
        If var_cat_type = 1 Then    'means it is an attribute-based category
            If var_indic < 0 Then
                field_name = atr_field 'get the field name
            Else
                field_name = modGetDataGIS.get_DBF_name(cat_field_idx)
            End If

        Else    'it is a raster based category type
            field_name = sf.Field(cat_field_idx).Name
            atr_field = field_name
        End If

        modGISCore.cat_categorise(field_name, col_col_ramp, excl_vals, LH, cat_range_type, range_min, range_max, cat_number, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)

        ' For type 3 the colour cell is emptied and column 1 is renumbered 1, 2, 3 for three rows.
        ' The loop reads Rows(0) before checking the count, so it relies on cat_categorise leaving
        ' at least one row.
        If var_cat_type = 3 Then
            Dim kk
            kk = -1
            Do
                kk = kk + 1
                KeyGrid.Rows(kk).Cells(0).Value = Nothing
                KeyGrid.Rows(kk).Cells(1).Value = kk + 1
                If kk = KeyGrid.Rows.Count - 1 Then Exit Do
            Loop

        End If

        map_prop_report_layers = map_prop_report_layers & modHTML.map_print_key(AxMap1, KeyGrid, ChartData, atr_field, cat_field_idx, cat_exclude, var_cat_type, field_no, Layerfilename)

    End Sub
    Private Sub open_shapefile(ByVal sfile As String, ByVal layervis As Boolean)
        Dim sf As New MapWinGIS.Shapefile, layer_index
        sf.Open(sfile)
        AxMap1.AddLayer(sf, layervis)
        ' AddLayer appends the layer, so the new layer is the last index.
        layer_index = AxMap1.NumLayers - 1
        ' An empty shapefile has no extent to zoom to. If US_DefaultScale is -1000, europe_view is
        ' used; otherwise the stored scale and centre are applied.
        If sf.NumShapes = 0 Then
            If US_DefaultScale = -1000 Then
                modGISCore.europe_view(AxMap1)
            Else
                AxMap1.CurrentScale = US_DefaultScale
                AxMap1.Longitude = US_DefaultLong
                AxMap1.Latitude = US_DefaultLat
            End If
        Else
            AxMap1.ZoomToLayer(layer_index)
        End If

    End Sub
    Private Sub categorisation_from_preset_values(ByVal GeoDataID, ByVal fn, ByVal LH)

        KeyGrid.Rows.Clear()
        KeyGrid.Columns.Clear()
        ' Only the Colour back colour and the Value text are filled below; CatVal stays empty.
        KeyGrid.Columns.Add("Colour", "")
        KeyGrid.Columns.Add("Value", "Value")
        KeyGrid.Columns.Add("CatVal", "CatVal")

        Dim sqlstr As String, con_col, con_class_nm, con_val, cur_row
        Dim rsSIT2000 As DAO.Recordset
        Dim dbSIT2000 As DAO.Database
        Dim dbEngine As DAO.DBEngine
        dbEngine = New DAO.DBEngine
        dbSIT2000 = dbEngine.OpenDatabase(efadb, Options:=False, ReadOnly:=False, Connect:="MS Access;PWD=YOUR_DB_PASSWORD")
        Try

        Dim sf
        Dim newCategory
        sqlstr = "SELECT * from [G05_GeoData conversion] where [GeoDataID] = " & CLng(GeoDataID)
        rsSIT2000 = dbSIT2000.OpenRecordset(sqlstr)

        sf = AxMap1.Shapefile(LH)

        Dim transparency As Object
        transparency = 100

        AxMap1.ShapeLayerFillTransparency(LH) = transparency

        AxMap1.Redraw()

        Dim nofrecsit2000 = 0
        If Not rsSIT2000.EOF Then
            ' DAO's RecordCount covers only the records visited so far, so the cursor moves to the
            ' last record before counting and then returns to the first.
            rsSIT2000.MoveLast(0)
            nofrecsit2000 = rsSIT2000.RecordCount

            rsSIT2000.MoveFirst()
        End If

        ToolStripProgressBar1.Maximum = nofrecsit2000
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel4.Text = "Categorising..."
        Application.DoEvents()

        Dim lll    'loop ll (for class list)
        lll = 0

        ' The loop exits on the last record before MoveNext, so the cursor never moves past the
        ' end. Each row adds a category such as "[LC] = 5" for field LC and value 5, filled with
        ' the colour parsed from the HTML colour string. ApplyExpressions runs after every
        ' addition.
        Do While lll < nofrecsit2000
            lll = lll + 1

            KeyGrid.Rows.Add()

            cur_row = KeyGrid.Rows.Count - 1

            con_class_nm = rsSIT2000.Fields.Item("Class name").Value
            con_val = CInt(rsSIT2000.Fields.Item("GeoData value").Value)
            con_col = rsSIT2000.Fields.Item("Colour").Value

            newCategory = sf.Categories.Add(con_class_nm)
            newCategory.ValueType = MapWinGIS.tkCategoryValue.cvRange
            newCategory.Expression = "[" & fn & "] = " & con_val
            Dim fill_colour As Object
            fill_colour = System.Drawing.ColorTranslator.FromHtml(con_col)

            newCategory.DrawingOptions.FillColor = fill_colour

            sf.Categories.ApplyExpressions()

            KeyGrid.Rows(cur_row).Cells("Value").Value = con_class_nm
            KeyGrid.Rows(cur_row).Cells("Colour").Style.BackColor = fill_colour

            ToolStripProgressBar1.Value = lll

            If lll = nofrecsit2000 Then
                Exit Do
            End If

            rsSIT2000.MoveNext()
        Loop

        ' The "No data" class matches values of 0 or less and has no fill, so those shapes show
        ' unfilled. Its legend row gets text but no colour.
        newCategory = sf.Categories.Add("No data")
        newCategory.ValueType = MapWinGIS.tkCategoryValue.cvRange
        newCategory.Expression = "[" & fn & "] <= 0"
        newCategory.DrawingOptions.FillVisible = False

        sf.Categories.ApplyExpressions()

        KeyGrid.Rows.Add()

        cur_row = KeyGrid.Rows.Count - 1

        KeyGrid.Rows(cur_row).Cells("Value").Value = "No data"

        AxMap1.Redraw()

        Finally
            ' The recordset and database are closed even when categorising throws. The status text
            ' and progress reset after End Try run only when no exception occurred.
            If rsSIT2000 IsNot Nothing Then
                rsSIT2000.Close()  'close the connection to the access table
            End If
            rsSIT2000 = Nothing
            dbSIT2000.Close()
            dbSIT2000 = Nothing
        End Try

        ToolStripStatusLabel4.Text = "Status"
        ToolStripProgressBar1.Value = 0

    End Sub

End Class
