' Builds colour-coded categories for one shapefile layer on the map from one numeric field, and
' fills a key grid with a colour swatch and a label for each category. cat_range_type picks where
' the bands come from: a range read from the layer, the caller's vmin and vmax, or the field's
' distinct values. excl_vals can add a "Not applicable" category that leaves excluded shapes
' unfilled, and the same code limits which values the other categories take. tp picks a colour
' scheme that runs from a start colour on the first category to an end colour on the last. Option
' Strict Off lets the Object-typed locals below be used in late-bound arithmetic and calls.
Option Strict Off
Option Explicit On
Imports MapWinGIS
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Module modGISCore

    ''' <summary>
    ''' Categories are added to the ones the layer already has, because this method removes none.
    ''' The same category layout is mirrored row by row into KeyGrid, which serves as the legend.
    ''' </summary>
    Public Sub cat_categorise(ByVal fn As String, ByVal tp As Integer, ByVal excl_vals As Integer, ByVal LH As Integer, ByVal cat_range_type As Integer, ByVal vmin As Double, ByVal vmax As Double, ByVal catnum As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal KeyGrid As DataGridView, ByVal CatTempGrid As DataGridView, ByVal ToolStripProgressBar1 As ToolStripProgressBar, ByVal ToolStripStatusLabel6 As ToolStripStatusLabel)
        Dim sn, n As Object
        Dim i As Integer
        Dim r, g, b As Object
        Dim category As Object
        Dim layer_sf As MapWinGIS.Shapefile
        Dim category_col As Object
        Dim counter As Object
        Dim qtrans As Object

        ' The progress bar and status label show during the work and are hidden again at the end.
        ' DoEvents lets them repaint before the long loops start.
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel6.Text = ""
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel6.Visible = True
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        KeyGrid.Rows.Clear()
        KeyGrid.Columns.Clear()

        ' Column 0 holds the swatch colour and Value holds the label. The hidden CatVal column
        ' holds the numeric value that the unique-value path sorts on.
        KeyGrid.Columns.Add("Colour", "")
        KeyGrid.Columns.Add("Value", "Value")
        KeyGrid.Columns.Add("CatVal", "CatVal")

        KeyGrid.Columns("CatVal").Visible = False
        KeyGrid.Columns(0).Width = 50

        Dim sf As Shapefile
        ' Every category below is added to this shapefile's Categories collection.
        sf = AxMap1.Shapefile(LH)

        Dim use_unique_value As Object
        use_unique_value = False

        ' Type 1 reads the range from the layer, type 2 keeps the vmin and vmax passed in, and any
        ' other value switches to one category per distinct value.
        If (cat_range_type = 1) Then 'retrieve max and min of selected variable

            vmin = 0
            vmax = 0

            ' The result of call 1 is stored as vmax and the result of call 2 as vmin. Both calls
            ' are given excl_vals along with the field and layer.
            vmax = cat_get_max_and_min(fn, 1, LH, sf, excl_vals)
            vmin = cat_get_max_and_min(fn, 2, LH, sf, excl_vals)

        ElseIf (cat_range_type = 2) Then

        Else

            use_unique_value = True

        End If

        Dim range, step_size As Object

        ' For example, vmin 0, vmax 100 and catnum 5 give a range of 100 and a step_size of 20.
        ' Only the range branch uses these values.
        range = (vmax - vmin)
        step_size = (range / catnum)

        ' excl_vals 3 means nothing is excluded, so no "Not applicable" row or category is made.
        If (excl_vals <> 3) Then 'Add n/a category

            KeyGrid.Rows.Add()
            sn = KeyGrid.Rows.Count - 1
            KeyGrid.Rows(sn).Cells("Value").Value = "Not applicable"

            category = sf.Categories.Add("Not applicable")
            category.ValueType = tkCategoryValue.cvRange

            ' Each expression matches exactly the values that the later bands skip. For example,
            ' code 1 sends values below zero here, and the range and unique paths then keep only
            ' values of zero or more.
            If (excl_vals = 1) Then 'exclude negative values

                category.Expression = "[" + fn + "] < 0"

            ElseIf (excl_vals = 2) Then 'exclude zero and negative values

                category.Expression = "[" + fn + "] <= 0"

            ElseIf (excl_vals = 4) Then 'exclude positive values

                category.Expression = "[" + fn + "] > 0"

            ElseIf (excl_vals = 5) Then 'exclude positive values and zeros

                category.Expression = "[" + fn + "] >= 0"

            End If

            ' Shapes that match this category are drawn with no fill. Its key row gets a white
            ' swatch with the text "T".
            category.DrawingOptions.FillVisible = False
            sf.Categories.ApplyExpressions()
            KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
            KeyGrid.Rows(sn).Cells(0).Value = "T"

        End If

        Dim unique_vals() As String

        If (use_unique_value = True) Then

            ' CatTempGrid is used as a scratch list that holds one raw field value per shape.
            CatTempGrid.Rows.Clear()
            CatTempGrid.Columns.Clear()
            CatTempGrid.Columns.Add("Value", "Value")

            layer_sf = AxMap1.Shapefile(LH)

            ' This field index is what CellValue takes below.
            category_col = get_field_index_from_name(layer_sf, fn)

            ToolStripProgressBar1.Maximum = (layer_sf.NumShapes - 1)
            ToolStripProgressBar1.Value = 0
            ToolStripStatusLabel6.Text = "Determining unique values..."
            Application.DoEvents()

            If (layer_sf.NumShapes > 0) Then

                ' counter starts at -1 and is raised before use, so shapes 0 through NumShapes - 1
                ' are each read once.
                counter = -1

                Do

                    counter = counter + 1
                    ToolStripProgressBar1.Value = counter
                    CatTempGrid.Rows.Add()
                    sn = CatTempGrid.Rows.Count - 1
                    ' Converting with CDbl before storing gives numerically equal field values the
                    ' same text form, so Distinct below collapses them into one entry.
                    CatTempGrid.Rows(sn).Cells("Value").Value = CDbl(layer_sf.CellValue(category_col, counter))

                    If (counter = (layer_sf.NumShapes - 1)) Then

                        Exit Do

                    End If

                Loop

            End If

            ' Distinct works on the text of each value, so the array holds one string per
            ' different number, in first-seen order.
            unique_vals = (From row As DataGridViewRow In CatTempGrid.Rows _
                                           Where row.Cells(0).Value.ToString() IsNot "" _
                                           Select cellText = row.Cells(0).Value.ToString() Distinct).ToArray()

            For i = 0 To unique_vals.GetUpperBound(0)

                If (unique_vals(i) <> "") Then

                    ' Each branch keeps only the values outside the "Not applicable" expression
                    ' chosen earlier for the same excl_vals code.
                    If (excl_vals <> 3) Then

                        If (excl_vals = 1) Then 'exclude negative values

                            ' CDbl keeps the fraction for the test, so -0.4 is tested as negative.
                            If (CDbl(unique_vals(i)) >= 0) Then

                                KeyGrid.Rows.Add()
                                sn = KeyGrid.Rows.Count - 1
                                KeyGrid.Rows(sn).Cells("CatVal").Value = CDbl(unique_vals(i))

                            End If

                        ElseIf (excl_vals = 2) Then 'exclude zero and negative values

                            ' Code 2 keeps only values above zero, so zero goes to "Not
                            ' applicable" together with the negatives.
                            If (CDbl(unique_vals(i)) > 0) Then

                                KeyGrid.Rows.Add()
                                sn = KeyGrid.Rows.Count - 1
                                KeyGrid.Rows(sn).Cells("CatVal").Value = CDbl(unique_vals(i))

                            End If

                        ElseIf (excl_vals = 4) Then 'exclude positive values

                            ' Code 4 keeps zero and the negatives. Code 5 just below also drops
                            ' zero.
                            If (CDbl(unique_vals(i)) <= 0) Then

                                KeyGrid.Rows.Add()
                                sn = KeyGrid.Rows.Count - 1
                                KeyGrid.Rows(sn).Cells("CatVal").Value = CDbl(unique_vals(i))

                            End If

                        ElseIf (excl_vals = 5) Then 'exclude positive values and zeros

                            If (CDbl(unique_vals(i)) < 0) Then

                                KeyGrid.Rows.Add()
                                sn = KeyGrid.Rows.Count - 1
                                KeyGrid.Rows(sn).Cells("CatVal").Value = CDbl(unique_vals(i))

                            End If

                        End If

                    Else

                        ' With no exclusion, every distinct value gets a key row.
                        KeyGrid.Rows.Add()
                        sn = KeyGrid.Rows.Count - 1
                        KeyGrid.Rows(sn).Cells("CatVal").Value = CDbl(unique_vals(i))

                    End If

                End If

            Next

            ' CatVal holds Double values, so the sort is numeric: 2 comes before 10, whereas a
            ' text sort would put "10" first.
            KeyGrid.Sort(KeyGrid.Columns("CatVal"), System.ComponentModel.ListSortDirection.Ascending)

            ' The "Not applicable" row, when present, is left out of this count, so catnum is the
            ' number of distinct values kept.
            Dim na_rows As Integer = If(excl_vals <> 3, 1, 0)
            Dim ri As Integer
            ' The catnum the caller passed in is replaced here, so the unique path makes one
            ' category per kept value whatever count was requested.
            catnum = KeyGrid.Rows.Count - na_rows

            ToolStripProgressBar1.Maximum = catnum
            ToolStripProgressBar1.Value = 0
            ToolStripStatusLabel6.Text = "Categorising..."
            Application.DoEvents()

            ' When the "Not applicable" row was added above it is row 0, so category rows are read
            ' from the row after it up to the last row.
            counter = 0
            Do
                counter = counter + 1
                ' ri maps the 1-based counter to a grid row. With a "Not applicable" row present,
                ' counter 1 reads row 1; without one, it reads row 0.
                ri = counter - 1 + na_rows
                ToolStripProgressBar1.Value = counter
                n = KeyGrid.Rows(ri).Cells("CatVal").Value
                category = sf.Categories.Add(CStr(n))
                category.ValueType = tkCategoryValue.cvRange
                ' Each category matches one exact value of the field, for example "[fn] = 3" when
                ' n is 3.
                category.Expression = "[" & fn & "] = " & n

                ' The label column shows the raw value, because unique categories have no range
                ' text.
                KeyGrid.Rows(ri).Cells("Value").Value = n

                ' The first category gets the scheme's start colour and the last gets its end
                ' colour. When catnum is 1, only this first branch runs before the loop exits.
                If (counter = 1) Then

                    If (tp = 1) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    ElseIf (tp = 2) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    ElseIf (tp = 3) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                    ElseIf (tp = 4) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    Else
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    End If

                    ' ApplyExpressions re-evaluates the category expressions so that shapes are
                    ' assigned to the categories added so far.
                    sf.Categories.ApplyExpressions()

                ElseIf (counter = catnum) Then

                    If (tp = 1) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(50, 90, 50))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(50, 90, 50)
                    ElseIf (tp = 2) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                    ElseIf (tp = 3) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    ElseIf (tp = 4) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 0, 90))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(0, 0, 90)
                    Else
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    End If

                    sf.Categories.ApplyExpressions()

                Else

                    If (tp = 1) Then
                        ' Ramp from white towards the final colour (50,90,50). With catnum 5 and
                        ' counter 3 the step is 2/5, giving r 255-82=173, g 255-66=189, b 173.
                        ' Using counter - 1 keeps interior bands short of the end colour, which
                        ' only the last band gets.
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 50))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 90))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 50))
                    ElseIf (tp = 2) Then 'red to green
                        b = 0
                        ' Red to green through yellow: red stays full while green climbs over the
                        ' first half, then red falls. With catnum 6, counter 2 gives (255,170,0)
                        ' and counter 4 gives (170,255,0).
                        If (counter < (catnum / 2)) Then
                            r = 255
                            g = CInt(((counter) / (catnum / 2)) * 255)
                        Else
                            r = 255 - CInt((((counter) - (catnum / 2)) / (catnum / 2)) * 255)
                            g = 255
                        End If
                    ElseIf (tp = 3) Then 'green to red
                        b = 0
                        ' Green to red through yellow, mirroring tp 2. With catnum 6, counter 2
                        ' gives (170,255,0) and counter 4 gives (255,170,0).
                        If (counter < (catnum / 2)) Then
                            g = 255
                            r = CInt(((counter) / (catnum / 2)) * 255)
                        Else
                            g = 255 - CInt((((counter) - (catnum / 2)) / (catnum / 2)) * 255)
                            r = 255
                        End If

                    ElseIf (tp = 4) Then
                        ' Ramp from white towards dark blue. With catnum 4 and counter 2 the
                        ' fraction is 0.25, giving r and g 255-64=191 and b 255-41=214.
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 90))
                    Else
                        ' Red stays at 255 while green and blue fall, so the ramp runs from white
                        ' towards red. With catnum 4 and counter 2 the colour is (255,191,191).
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 255))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                    End If

                    ' The same colour is set on the map category and on the key swatch, so the
                    ' legend matches what is drawn.
                    category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(r, g, b))
                    KeyGrid.Rows(ri).Cells(0).Style.BackColor = Color.FromArgb(r, g, b)
                    sf.Categories.ApplyExpressions()

                End If

                ' The loop ends after category catnum, and each pass adds exactly one category.
                If (counter = catnum) Then
                    Exit Do
                End If

            Loop

        Else

            ' Range path: catnum bands of step_size width, starting at vmin.
            ToolStripProgressBar1.Maximum = (catnum)
            counter = 0
            Do
                counter = counter + 1

                ToolStripProgressBar1.Value = counter

                If (counter = 1) Then

                    KeyGrid.Rows.Add()
                    sn = KeyGrid.Rows.Count - 1
                    ' The key label shows the rounded boundary, while the category name and
                    ' expression use the unrounded value.
                    KeyGrid.Rows(sn).Cells("Value").Value = "Less than " & Round_By_Size(vmin + step_size)
                    category = sf.Categories.Add("Less than " & (vmin + step_size))
                    category.ValueType = tkCategoryValue.cvRange

                    ' Codes 1 and 2 add a lower bound so that excluded values stay in "Not
                    ' applicable" and are not caught by this open-ended first band.
                    If (excl_vals = 1 Or excl_vals = 2) Then

                        If (excl_vals = 1) Then
                            category.Expression = "[" & fn & "] >= 0 AND [" & fn & "] <= " & (vmin + step_size)
                        ElseIf (excl_vals = 2) Then
                            category.Expression = "[" & fn & "] > 0 AND [" & fn & "] <= " & (vmin + step_size)
                        End If

                    Else
                        ' With no lower bound, this band also takes any value below vmin. In the 0
                        ' to 100 example in five bands it matches everything up to 20.
                        category.Expression = "[" & fn & "] <= " & (vmin + step_size)
                    End If

                    category.DrawingOptions.FillBgTransparent = 0.5

                    If (tp = 1) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    ElseIf (tp = 2) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    ElseIf (tp = 3) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                    ElseIf (tp = 4) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    Else
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 255, 255))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 255, 255)
                    End If

                    sf.Categories.ApplyExpressions()

                ElseIf (counter = catnum) Then

                    ' In the same example the last band is "Greater than 80" and takes every value
                    ' above 80, including any above vmax.
                    KeyGrid.Rows.Add()
                    sn = KeyGrid.Rows.Count - 1
                    KeyGrid.Rows(sn).Cells("Value").Value = "Greater than " & Round_By_Size(vmax - step_size)
                    category = sf.Categories.Add("Greater than " & (vmax - step_size))
                    category.ValueType = tkCategoryValue.cvRange

                    ' Codes 4 and 5 add an upper bound of zero so that excluded positive values
                    ' are not caught by this open-ended last band.
                    If (excl_vals = 4 Or excl_vals = 5) Then

                        If (excl_vals = 4) Then
                            category.Expression = "[" & fn & "] > " & (vmax - step_size) & " AND [" & fn & "] <= 0"
                        ElseIf (excl_vals = 5) Then
                            category.Expression = "[" & fn & "] > " & (vmax - step_size) & " AND [" & fn & "] < 0"
                        End If

                    Else
                        category.Expression = "[" & fn & "] > " & (vmax - step_size)
                    End If

                    If (tp = 1) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(50, 90, 50))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(50, 90, 50)
                    ElseIf (tp = 2) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 255, 0))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(0, 255, 0)
                    ElseIf (tp = 3) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    ElseIf (tp = 4) Then
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(0, 0, 90))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(0, 0, 90)
                    Else
                        category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(255, 0, 0))
                        KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(255, 0, 0)
                    End If

                    sf.Categories.ApplyExpressions()

                Else

                    KeyGrid.Rows.Add()
                    sn = KeyGrid.Rows.Count - 1
                    ' Interior bands cover (lower, upper]. With vmin 0 and step 20, counter 3
                    ' gives "> 40 AND <= 60", so a boundary value belongs to the band below it.
                    KeyGrid.Rows(sn).Cells("Value").Value = (Round_By_Size(vmin + (step_size * (counter - 1)))) & " to " & (Round_By_Size(vmin + (step_size * (counter))))
                    category = sf.Categories.Add((vmin + (step_size * (counter - 1))) & " to " & (vmin + (step_size * (counter))))
                    category.ValueType = tkCategoryValue.cvRange
                    category.Expression = "[" & fn & "] > " & (vmin + (step_size * (counter - 1))) & " AND [" & fn & "] <=" & (vmin + (step_size * (counter)))

                    ' These colour formulas are the same as in the unique-value path. For tp 2
                    ' with catnum 5, counter 2 gives (255,204,0) and counter 3 gives (204,255,0).
                    If (tp = 1) Then
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 50))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 90))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 50))
                    ElseIf (tp = 2) Then 'red to green
                        b = 0
                        If (counter < (catnum / 2)) Then
                            r = 255
                            g = CInt(((counter) / (catnum / 2)) * 255)
                        Else
                            r = 255 - CInt((((counter) - (catnum / 2)) / (catnum / 2)) * 255)
                            g = 255
                        End If
                    ElseIf (tp = 3) Then 'green to red
                        b = 0
                        If (counter < (catnum / 2)) Then
                            g = 255
                            r = CInt(((counter) / (catnum / 2)) * 255)
                        Else
                            g = 255 - CInt((((counter) - (catnum / 2)) / (catnum / 2)) * 255)
                            r = 255
                        End If
                    ElseIf (tp = 4) Then
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 90))
                    Else
                        r = 255 - CInt(((counter - 1) / catnum) * (255 - 255))
                        g = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                        b = 255 - CInt(((counter - 1) / catnum) * (255 - 0))
                    End If

                    ' The map fill and the key swatch get the same computed colour.
                    category.DrawingOptions.FillColor = Convert.ToUInt32(RGB(r, g, b))
                    KeyGrid.Rows(sn).Cells(0).Style.BackColor = Color.FromArgb(r, g, b)
                    sf.Categories.ApplyExpressions()

                End If

                ' With catnum 2 the loop makes only the "Less than" and "Greater than" bands and
                ' no interior band.
                If (counter = catnum) Then
                    Exit Do
                End If

            Loop

        End If

        'maintain same transparency
        qtrans = AxMap1.ShapeLayerFillTransparency(LH)

        ' Writing the value back re-applies the layer's existing fill transparency after the
        ' categories have been added.
        AxMap1.ShapeLayerFillTransparency(LH) = qtrans
        AxMap1.Redraw()

        ' The label column is sized to its longest entry. Clearing CurrentCell leaves no key row
        ' selected.
        KeyGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        KeyGrid.CurrentCell = Nothing

        AxMap1.Redraw()

        ' The progress bar and status label shown at the start are hidden again once the
        ' categories are in place.
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel6.Visible = False

    End Sub

End Module
