' Builds a ten-band graduated colour key for a shapefile layer on the map control, and writes an
' HTML properties page for the current map. The categorising routine gets the top and bottom
' values through cat_get_max_and_min and splits that range into equal steps. For each band it adds
' a MapWinGIS range category with a filter expression on the chosen field, and a matching
' swatch-and-label row in KeyGrid. The properties routine streams a report to a file, closes it,
' then shows it in WebBrowser2 while keeping the map's scale unchanged. Feedback comes through the
' status strip in one routine and the wait cursor in the other.
#Region "Imports"
Imports MapWinGIS
#End Region

Partial Public Class frmGISGen
    Inherits System.Windows.Forms.Form


#Region "categorisation"
#Region "quantile"



    ''' <summary>
    ''' Rebuilds KeyGrid from scratch, columns included, then adds one category to layer LH's
    ''' shapefile and one grid row per band for field fn.
    ''' </summary>
    Private Sub categorisation_from_shapefile_values(GeoDataID, fn, LH)
        KeyGrid.Rows.Clear()
        KeyGrid.Columns.Clear()
        Me.KeyGrid.Columns.Add("Colour", "")
        Me.KeyGrid.Columns.Add("Value", "Value")
        Me.KeyGrid.Columns.Add("CatVal", "CatVal")


        Dim newCat, r, g, b, c, row, step_, band_count, numCats, colour_scheme


        ' The categories added to this shapefile object set how the layer is drawn; its fill
        ' transparency is set and the map redrawn before categorising starts.
        Dim shp As Object = AxMap1.Shapefile(LH)
        AxMap1.ShapeLayerFillTransparency(LH) = 100
        AxMap1.Redraw()
        numCats = 3
        Dim top_value, bottom_value
        bottom_value = 0
        top_value = 0
        ' Modes 1 and 2 of cat_get_max_and_min give the top and bottom of the range, with numCats
        ' passed to each call.
        top_value = cat_get_max_and_min(fn, 1, LH, shp, numCats)
        bottom_value = cat_get_max_and_min(fn, 2, LH, shp, numCats)
        band_count = 10
        ' Bands have equal width: with bottom 0 and top 100, step_ is 10. If top equals bottom,
        ' step_ is 0, the middle bands' expressions can match nothing, and a value equal to both
        ' falls in band 1.
        step_ = (top_value - bottom_value) / band_count
        ToolStripProgressBar1.Maximum = band_count
        ' colour_scheme picks the colours. It is set to 3 here, so only the green-to-red branches
        ' run, with band 1 pure green and band 10 pure red.
        colour_scheme = 3
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel4.Text = "Categorising..."
        ' DoEvents lets the status label and reset progress bar repaint before the loop holds the
        ' UI thread.
        System.Windows.Forms.Application.DoEvents()

        c = 0
        ' c counts bands from 1 to band_count. The first and last bands are open-ended, so values
        ' beyond the end steps still get a category. Each middle band excludes its lower bound and
        ' includes its upper one, so neighbouring bands meet without overlap.
        Do
            c = c + 1
            If c = 1 Then
                KeyGrid.Rows.Add()
                row = KeyGrid.Rows.Count - 1
                ' The grid label is rounded by Round_By_Size, but the category caption and
                ' expression keep the unrounded boundary, so the filter stays exact.
                KeyGrid.Rows(row).Cells("Value").Value = "Less than " & Round_By_Size(bottom_value + step_)
                newCat = shp.Categories.Add("Less than " & bottom_value + step_)
                newCat.ValueType = tkCategoryValue.cvRange
                ' With bottom 0 and step 10 this becomes [fn] <= 10.
                newCat.Expression = "[" & fn & "] <= " & bottom_value + step_
                If colour_scheme = 1 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                ElseIf colour_scheme = 2 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                ElseIf colour_scheme = 3 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                ElseIf colour_scheme = 4 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                Else
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                End If

                ' ApplyExpressions runs after every new category rather than once at the end, so
                ' shapes are assigned as each band is added.
                shp.Categories.ApplyExpressions()

            ElseIf c = band_count Then
                KeyGrid.Rows.Add()
                row = KeyGrid.Rows.Count - 1
                KeyGrid.Rows(row).Cells("Value").Value = "Greater than " & Round_By_Size(top_value - step_)
                newCat = shp.Categories.Add("Greater than " & top_value - step_)
                newCat.ValueType = tkCategoryValue.cvRange
                ' With top 100 and step 10 this becomes [fn] > 90, which meets band 9's upper
                ' bound exactly.
                newCat.Expression = "[" & fn & "] > " & top_value - step_
                If colour_scheme = 1 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(50, 90, 50))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(50, 90, 50)
                ElseIf colour_scheme = 2 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                ElseIf colour_scheme = 3 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                ElseIf colour_scheme = 4 Then
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 0, 90))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(0, 0, 90)
                Else
                    newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                    KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                End If
                shp.Categories.ApplyExpressions()
            Else
                KeyGrid.Rows.Add()
                row = KeyGrid.Rows.Count - 1
                ' Band c covers values above bottom + step_*(c-1) up to bottom + step_*c; with
                ' bottom 0 and step 10, band 3 is [fn] > 20 AND [fn] <=30.
                KeyGrid.Rows(row).Cells("Value").Value = Round_By_Size(bottom_value + step_ * (c - 1)) & " to " & Round_By_Size(bottom_value + step_ * c)
                newCat = shp.Categories.Add(bottom_value + step_ * (c - 1) & " to " & bottom_value + step_ * c)
                newCat.ValueType = tkCategoryValue.cvRange
                newCat.Expression = "[" & fn & "] > " & bottom_value + step_ * (c - 1) & " AND [" & fn & "] <=" & bottom_value + step_ * c
                If colour_scheme = 1 Then
                    r = 255 - CInt((c - 1) / band_count * 205)
                    g = 255 - CInt((c - 1) / band_count * 165)
                    b = 255 - CInt((c - 1) / band_count * 205)
                ElseIf colour_scheme = 2 Then
                    b = 0
                    If c < band_count / 2 Then
                        r = 255
                        g = CInt((c / (band_count / 2)) * 255)
                    Else
                        r = 255 - CInt(((c - (band_count / 2)) / (band_count / 2)) * 255)
                        g = 255
                    End If
                ElseIf colour_scheme = 3 Then
                    ' Red rises while c is below half of band_count, then green falls: c=2 gives
                    ' r=102, c=5 gives yellow (255,255,0), and c=8 gives g=102, running between
                    ' the pure green and pure red end bands.
                    b = 0
                    If c < band_count / 2 Then
                        g = 255
                        r = CInt((c / (band_count / 2)) * 255)
                    Else
                        g = 255 - CInt(((c - (band_count / 2)) / (band_count / 2)) * 255)
                        r = 255
                    End If
                ElseIf colour_scheme = 4 Then
                    r = 255 - CInt((c - 1) / band_count * 255)
                    g = 255 - CInt((c - 1) / band_count * 255)
                    b = 255 - CInt((c - 1) / band_count * 165)
                Else
                    r = 255 - CInt((c - 1) / band_count * 0)
                    g = 255 - CInt((c - 1) / band_count * 255)
                    b = 255 - CInt((c - 1) / band_count * 255)
                End If
                ' The same r, g, b go to the category fill, as an RGB value converted to UInt32,
                ' and to the swatch cell, so map and key show one colour.
                newCat.DrawingOptions.FillColor = Convert.ToUInt32(RGB(r, g, b))
                KeyGrid.Rows(row).Cells(0).Style.BackColor = Color.FromArgb(r, g, b)
                shp.Categories.ApplyExpressions()
            End If
            ToolStripProgressBar1.Value = c
            ' The loop's only exit; band_count rows and categories have been added by this point.
            If c = band_count Then
                Exit Do
            End If
        Loop

        KeyGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells


        ' With no current cell, no swatch is drawn with a selection highlight over its colour.
        KeyGrid.CurrentCell = Nothing
        AxMap1.Redraw()
        ToolStripStatusLabel4.Text = "Status"
        ToolStripProgressBar1.Value = 0

    End Sub


#End Region
#End Region
    ''' <summary>
    ''' Writes an HTML page with the current map's name, layers and dates to a file under LAD_path,
    ''' then shows it in WebBrowser2.
    ''' </summary>
    Private Sub display_map_properties()

        ' AMCS keeps the scale on entry and is written back as the final step, so the map ends at
        ' that scale.
        AMCS = AxMap1.CurrentScale
        Cursor.Current = Cursors.WaitCursor
        Dim map_prop_report As String = LAD_path & "\map_properties_viewer.htm"
        ' Opening the StreamWriter on this path replaces any earlier report of the same name.
        Dim objWriter1 As New System.IO.StreamWriter(map_prop_report)
        Dim map_name

        Try
            chart_header_chartjs(objWriter1)
            ' Modes 1, 2 and 3 of get_current_user_map_properties give the name, created and
            ' modified texts for current_user_map.
            map_name = get_current_user_map_properties(current_user_map, 1)
            objWriter1.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            objWriter1.WriteLine("<h1>" & map_name & "</h1>")
            ' The layer section is written only when LayerGrid has rows, and the stored
            ' map_prop_report_layers text only when it is not empty.
            If LayerGrid.Rows.Count > 0 Then
                Call map_print_layers(objWriter1, LayerGrid)
            End If
            If Not map_prop_report_layers = "" Then
                objWriter1.WriteLine(map_prop_report_layers)
            End If
            objWriter1.WriteLine("<p>" & "Date created: " & get_current_user_map_properties(current_user_map, 2) & "<br>")
            objWriter1.WriteLine("Date modified: " & get_current_user_map_properties(current_user_map, 3) & "</p>")
            objWriter1.WriteLine("</div>")

            ' Endrep writes the closing part of the page started by chart_header_chartjs.
            Endrep(objWriter1)
        Finally
            ' Disposing in Finally closes the file even if writing throws, so on success the
            ' browser reads a flushed, complete file.
            If Not objWriter1 Is Nothing Then
                objWriter1.Dispose()
            End If
        End Try
        'open file
        WebBrowser2.Navigate(map_prop_report)
        SplitContainer2.Panel2Collapsed = False
        Cursor.Current = Cursors.Default
        AxMap1.CurrentScale = AMCS
    End Sub


End Class
