' Fills drop-down lists for a biodiversity monitoring method scoring grid and for map and filter
' toolbars, and converts between criterion class labels and numeric scores. The grid combo filler,
' the score lookup and the class lookup share one set of label strings per criterion, so a label
' added or edited in one place must be edited in all three. Each criterion's labels run from score
' 1 to its highest score. The background map list is loaded from the database table at efadb and
' then preselected by its stored numeric code. GridMoveRow moves the current grid row by an
' offset.
Partial Module modLists

    ''' <summary>
    ''' Appends the class labels for one criterion to a grid combo cell, in ascending score order,
    ''' so the first label is score 1. The criterion name must match exactly and case-sensitively.
    ''' An unknown name adds nothing. Items are not cleared first, so calling this twice on the same
    ''' cell lists each label twice.
    ''' </summary>
    Public Sub pop_grid_combo_bio_mon_method_criteria_class(cbo As DataGridViewComboBoxCell, criteria As String)

        If criteria = "Effort" Then
            cbo.Items.Add(">20 visits")
            cbo.Items.Add("15 to 20 visits")
            cbo.Items.Add("11 to 15 visits")
            cbo.Items.Add("6 to 10 visits")
            cbo.Items.Add("1 to 5 visits")
        End If
        ' Ease1 has four labels. get_bio_mon_method_score_from_criteria_class maps them to scores
        ' 1, 2, 4 and 5, so no Ease1 label scores 3.
        If criteria = "Ease1" Then
            cbo.Items.Add("Returned to lab + technical key (microscope) + dissection")
            cbo.Items.Add("Returned to lab + simple key (visual); automated process e.g. eDNA")
            cbo.Items.Add("In-field during survey; sample taken e.g. with net for ID in-field during survey")
            cbo.Items.Add("Timed walk; direct observation")
        End If
        ' Ease2 uses the same 1, 2, 4, 5 scoring as Ease1, and Scale3 does too.
        If criteria = "Ease2" Then
            cbo.Items.Add("Highly specialised e.g. professional; protected species licence")
            cbo.Items.Add("Accredited specialism")
            cbo.Items.Add("In person training; practical ID in field")
            cbo.Items.Add("Online / webinar")
        End If
        ' Accuracy has only three labels, which score 1, 3 and 5.
        If criteria = "Accuracy" Then
            cbo.Items.Add("Low <33%")
            cbo.Items.Add("Moderate 33% to 66%")
            cbo.Items.Add("High >66%")
        End If
        If criteria = "Cost1" Then
            cbo.Items.Add("Very high e.g. static acoustic device; harp trap; eDNA")
            cbo.Items.Add("High e.g. camera trap; handheld acoustic device; earthworm electro-shocking")
            cbo.Items.Add("Moderate e.g. Longworth traps; bee nest traps")
            cbo.Items.Add("Low e.g. hand nets; pitfall traps")
            cbo.Items.Add("None e.g. free download or phone App")
        End If
        If criteria = "Cost2" Then
            cbo.Items.Add("High i.e. professional ID")
            cbo.Items.Add("Moderate e.g. training provider; protected species licence")
            cbo.Items.Add("None i.e. voluntary")
        End If
        If criteria = "Scale1" Then
            cbo.Items.Add("Once e.g. single-point count")
            cbo.Items.Add("Seasonal (e.g. before / after mowing)")
            cbo.Items.Add("Annual monthly / weekly")
            cbo.Items.Add("Annual over multiple years (repeated each year; long-term monitoring programme)")
            cbo.Items.Add("Continuous (e.g. automated recorders)")
        End If
        If criteria = "Scale2" Then
            cbo.Items.Add("Plot e.g. pitfall trap; soil core")
            cbo.Items.Add("Field e.g. single habitat transect")
            cbo.Items.Add("Farm e.g. multiple habitat transect")
            cbo.Items.Add("Cluster")
            cbo.Items.Add("Landscape e.g. drone; satellite")
        End If
        If criteria = "Scale3" Then
            cbo.Items.Add("Totally manual e.g. traditional insect counts, vegetation quadrats")
            cbo.Items.Add("Some digital support e.g. spreadsheets, basic field apps")
            cbo.Items.Add("Digital support - semi-automated, some aspects assisted by AI e.g. eDNA processing, insect identification apps")
            cbo.Items.Add("Fully digital e.g. camera traps, automated sound recorders")
        End If
        If criteria = "Environment1" Then
            cbo.Items.Add("High e.g. vermifuge or destructive sampling")
            cbo.Items.Add("Moderate e.g. pan / pitfall trapping")
            cbo.Items.Add("Low (minimal disturbance) e.g. non-lethal trapping")
            cbo.Items.Add("Negligible e.g. vegetation surveys; walking transects")
            cbo.Items.Add("Non-invasive e.g. eDNA; camera traps; drones; acoustic")
        End If
        If criteria = "Environment2" Then
            cbo.Items.Add("Single use; not recycled")
            cbo.Items.Add("Single use; mostly recycled")
            cbo.Items.Add("Multiple use; not recycled")
            cbo.Items.Add("Multiple use (season / year); mostly recycled")
            cbo.Items.Add("Minimal equipment; mostly observational")
        End If

    End Sub

    ''' <summary>
    ''' Turns a criterion name and one of the labels above into a score from 1 to 5. The return type
    ''' is undeclared, so the result is an Object that holds either an Integer or Nothing. Each If
    ''' block is tested in turn, but only the block whose name matches sets a value. An unknown
    ''' criterion returns Nothing.
    ''' </summary>
    Public Function get_bio_mon_method_score_from_criteria_class(criteria As String, classtxt As String)

        ' The function's own name, in any letter case, is its return variable, so this clears the
        ' result before the criterion blocks run.
        Get_bio_mon_method_score_from_criteria_class = Nothing
        If criteria = "Effort" Then
            If classtxt = ">20 visits" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "15 to 20 visits" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "11 to 15 visits" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "6 to 10 visits" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        ' This block has no Else, so text that matches none of the four Ease1 labels leaves the
        ' result as Nothing rather than a default score.
        If criteria = "Ease1" Then
            If classtxt = "Returned to lab + technical key (microscope) + dissection" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Returned to lab + simple key (visual); automated process e.g. eDNA" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "In-field during survey; sample taken e.g. with net for ID in-field during survey" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            ElseIf classtxt = "Timed walk; direct observation" Then
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Ease2" Then
            If classtxt = "Highly specialised e.g. professional; protected species licence" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Accredited specialism" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "In person training; practical ID in field" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            ElseIf classtxt = "Online / webinar" Then
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        ' Unmatched Accuracy text also returns Nothing. A matched label returns only 1, 3 or 5.
        If criteria = "Accuracy" Then
            If classtxt = "Low <33%" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Moderate 33% to 66%" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "High >66%" Then
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Cost1" Then
            If classtxt = "Very high e.g. static acoustic device; harp trap; eDNA" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "High e.g. camera trap; handheld acoustic device; earthworm electro-shocking" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Moderate e.g. Longworth traps; bee nest traps" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "Low e.g. hand nets; pitfall traps" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        ' Cost2 has no Else, so unknown text returns Nothing.
        If criteria = "Cost2" Then
            If classtxt = "High i.e. professional ID" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Moderate e.g. training provider; protected species licence" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "None i.e. voluntary" Then
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Scale1" Then
            If classtxt = "Once e.g. single-point count" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Seasonal (e.g. before / after mowing)" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Annual monthly / weekly" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "Annual over multiple years (repeated each year; long-term monitoring programme)" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Scale2" Then
            If classtxt = "Plot e.g. pitfall trap; soil core" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Field e.g. single habitat transect" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Farm e.g. multiple habitat transect" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "Cluster" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        ' Scale3 has no Else and skips score 3, so unmatched text returns Nothing.
        If criteria = "Scale3" Then
            If classtxt = "Totally manual e.g. traditional insect counts, vegetation quadrats" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Some digital support e.g. spreadsheets, basic field apps" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Digital support - semi-automated, some aspects assisted by AI e.g. eDNA processing, insect identification apps" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            ElseIf classtxt = "Fully digital e.g. camera traps, automated sound recorders" Then
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Environment1" Then
            If classtxt = "High e.g. vermifuge or destructive sampling" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Moderate e.g. pan / pitfall trapping" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Low (minimal disturbance) e.g. non-lethal trapping" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "Negligible e.g. vegetation surveys; walking transects" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If
        If criteria = "Environment2" Then
            If classtxt = "Single use; not recycled" Then
                Get_bio_mon_method_score_from_criteria_class = 1
            ElseIf classtxt = "Single use; mostly recycled" Then
                Get_bio_mon_method_score_from_criteria_class = 2
            ElseIf classtxt = "Multiple use; not recycled" Then
                Get_bio_mon_method_score_from_criteria_class = 3
            ElseIf classtxt = "Multiple use (season / year); mostly recycled" Then
                Get_bio_mon_method_score_from_criteria_class = 4
            Else
                Get_bio_mon_method_score_from_criteria_class = 5
            End If
        End If

        ' Returns whatever the matched block set, or Nothing if no block matched.
        Return Get_bio_mon_method_score_from_criteria_class
    End Function

    ''' <summary>
    ''' The inverse of the score lookup: it maps a criterion and a score back to its label. A round
    ''' trip such as Cost1, 2 to the "High e.g. camera trap…" label and back to 2 only works while
    ''' both functions use identical strings. The result is an untyped Object, and an unknown
    ''' criterion gives Nothing.
    ''' </summary>
    Public Function get_bio_mon_method_criteria_class(criteria As String, classID As Integer)

        Get_bio_mon_method_criteria_class = Nothing
        If criteria = "Effort" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = ">20 visits"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "15 to 20 visits"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "11 to 15 visits"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "6 to 10 visits"
            Else
                Get_bio_mon_method_criteria_class = "1 to 5 visits"
            End If
        End If
        ' Ease1, Ease2, Accuracy, Cost2 and Scale3 have no Else. An ID they do not use, such as 3
        ' for Ease1, or 2 or 4 for Accuracy, returns Nothing.
        If criteria = "Ease1" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Returned to lab + technical key (microscope) + dissection"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Returned to lab + simple key (visual); automated process e.g. eDNA"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "In-field during survey; sample taken e.g. with net for ID in-field during survey"
            ElseIf classID = 5 Then
                Get_bio_mon_method_criteria_class = "Timed walk; direct observation"
            End If
        End If
        If criteria = "Ease2" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Highly specialised e.g. professional; protected species licence"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Accredited specialism"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "In person training; practical ID in field"
            ElseIf classID = 5 Then
                Get_bio_mon_method_criteria_class = "Online / webinar"
            End If
        End If
        If criteria = "Accuracy" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Low <33%"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Moderate 33% to 66%"
            ElseIf classID = 5 Then
                Get_bio_mon_method_criteria_class = "High >66%"
            End If
        End If
        If criteria = "Cost1" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Very high e.g. static acoustic device; harp trap; eDNA"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "High e.g. camera trap; handheld acoustic device; earthworm electro-shocking"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Moderate e.g. Longworth traps; bee nest traps"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Low e.g. hand nets; pitfall traps"
            Else
                Get_bio_mon_method_criteria_class = "None e.g. free download or phone App"
            End If
        End If
        If criteria = "Cost2" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "High i.e. professional ID"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Moderate e.g. training provider; protected species licence"
            ElseIf classID = 5 Then
                Get_bio_mon_method_criteria_class = "None i.e. voluntary"
            End If
        End If
        If criteria = "Scale1" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Once e.g. single-point count"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Seasonal (e.g. before / after mowing)"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Annual monthly / weekly"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Annual over multiple years (repeated each year; long-term monitoring programme)"
            Else
                Get_bio_mon_method_criteria_class = "Continuous (e.g. automated recorders)"
            End If
        End If
        If criteria = "Scale2" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Plot e.g. pitfall trap; soil core"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Field e.g. single habitat transect"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Farm e.g. multiple habitat transect"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Cluster"
            Else
                Get_bio_mon_method_criteria_class = "Landscape e.g. drone; satellite"
            End If
        End If
        If criteria = "Scale3" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Totally manual e.g. traditional insect counts, vegetation quadrats"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Some digital support e.g. spreadsheets, basic field apps"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Digital support - semi-automated, some aspects assisted by AI e.g. eDNA processing, insect identification apps"
            ElseIf classID = 5 Then
                Get_bio_mon_method_criteria_class = "Fully digital e.g. camera traps, automated sound recorders"
            End If
        End If
        If criteria = "Environment1" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "High e.g. vermifuge or destructive sampling"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Moderate e.g. pan / pitfall trapping"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Low (minimal disturbance) e.g. non-lethal trapping"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Negligible e.g. vegetation surveys; walking transects"
            Else
                Get_bio_mon_method_criteria_class = "Non-invasive e.g. eDNA; camera traps; drones; acoustic"
            End If
        End If
        If criteria = "Environment2" Then
            If classID = 1 Then
                Get_bio_mon_method_criteria_class = "Single use; not recycled"
            ElseIf classID = 2 Then
                Get_bio_mon_method_criteria_class = "Single use; mostly recycled"
            ElseIf classID = 3 Then
                Get_bio_mon_method_criteria_class = "Multiple use; not recycled"
            ElseIf classID = 4 Then
                Get_bio_mon_method_criteria_class = "Multiple use (season / year); mostly recycled"
            Else
                Get_bio_mon_method_criteria_class = "Minimal equipment; mostly observational"
            End If
        End If

        ' Returns the value held in the function's return variable, written here in lower case. VB
        ' names are not case-sensitive, so this is the same variable assigned above.
        Return get_bio_mon_method_criteria_class
    End Function

    ''' <summary>
    ''' Rebuilds a toolbar list of comparison operators. Each operator carries a numeric code from 0
    ''' to 4 in the same order it is listed.
    ''' </summary>
    Public Sub value_filter_qualifiers_toolstripcombo(lst As ToolStripComboBox)

        lst.Items.Clear()

        ' The codes match list positions, so the selected index and the stored ItemData are the
        ' same number for each operator.
        lst.Items.Add(New clsItemData("=", 0))
        lst.Items.Add(New clsItemData(">", 1))
        lst.Items.Add(New clsItemData("<", 2))
        lst.Items.Add(New clsItemData(">=", 3))
        lst.Items.Add(New clsItemData("<=", 4))

        ' Index 3 is ">=" with code 3, which becomes the default selection every time the list is
        ' rebuilt.
        lst.SelectedIndex = 3

    End Sub

    ''' <summary>
    ''' Adds three fixed action labels to a grid combo cell. No numeric codes are attached, so
    ''' callers work with the label text, and items are appended without clearing.
    ''' </summary>
    Public Sub pop_grid_combo_shapefile_import_actions(cbo As DataGridViewComboBoxCell)

        cbo.Items.Add("Import as is")
        cbo.Items.Add("Delete")
        cbo.Items.Add("Merge")

    End Sub

    ''' <summary>
    ''' Adds background map names as plain text. Unlike the toolbar versions below, these items
    ''' carry no numeric code.
    ''' </summary>
    Public Sub pop_grid_combo_background_map(cbo As DataGridViewComboBoxCell)

        cbo.Items.Add("None")
        cbo.Items.Add("Bing Maps")
        cbo.Items.Add("Bing Hybrid")
        cbo.Items.Add("Bing Satellite")
        cbo.Items.Add("ESRI World Imagery")
        cbo.Items.Add("OpenStreetMap")
        cbo.Items.Add("OpenTopoMap")

    End Sub

    ''' <summary>
    ''' Loads background map choices from the option table and selects the one whose stored code
    ''' equals BM. Each item pairs the "Item name" field as display text with the "Conversion value"
    ''' field as its code.
    ''' </summary>
    Public Sub background_map_ToolStripComboBox(lst As ToolStripComboBox, BM As Integer)

        Dim sql As String
        Dim ll As Object
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        Dim i As Object
        Dim k As Object

        Dim DBE As DAO.DBEngine = New DAO.DBEngine
        ' Opens the database at the path held in efadb. The two False arguments open it shared and
        ' not read-only.
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD")

        ' The list is defined by the option rows with OPID 28, so adding or removing maps is a
        ' data change rather than a code change.
        sql = "SELECT * from [O2 Option items] where [OPID] = 28"
        rs = db.OpenRecordset(sql)

        lst.Items.Clear()

        If Not rs.EOF Then
            ' A DAO recordset reports its full RecordCount only after it has moved to the last
            ' record. MoveLast is therefore needed before reading k, and MoveFirst returns to the
            ' start.
            rs.MoveLast()
            k = rs.RecordCount
            rs.MoveFirst()
            i = 0
            ' The loop counts added rows and exits when i reaches k, so it stops on the last
            ' record without a MoveNext past the end. For example, with 3 rows it adds three items
            ' and calls MoveNext twice.
            Do
                i += 1
                lst.Items.Add(New clsItemData(rs.Fields("Item name").Value, rs.Fields("Conversion value").Value))
                If i = k Then Exit Do
                rs.MoveNext()
            Loop
        End If

        ' The recordset and database are closed before the selection step, which reads only from
        ' the list's items.
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' Scans the items from index 0 for a code equal to BM and selects the first match.
        i = -1
        Do
            i += 1
            ' ItemData is converted with CInt, so a stored code such as 13.0 still matches a BM of
            ' 13.
            ll = CInt(DirectCast(lst.Items(i), clsItemData).ItemData)
            If ll = BM Then
                lst.SelectedIndex = i
                Exit Do
            ElseIf i = lst.Items.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Fills the same list from fixed name and code pairs instead of the database. The codes are
    ''' not in list order, for example ESRI World Imagery is 13 and None is 0 but listed last. The
    ''' list is not cleared first, so repeated calls append duplicates.
    ''' </summary>
    Public Sub background_map_ToolStripComboBox_OLD(lst As ToolStripComboBox, BM As Integer)

        lst.Items.Add(New clsItemData("Bing Maps", 1))
        lst.Items.Add(New clsItemData("Bing Hybrid", 2))
        lst.Items.Add(New clsItemData("Bing Satellite", 3))
        lst.Items.Add(New clsItemData("ESRI World Imagery", 13))
        lst.Items.Add(New clsItemData("OpenStreetMap", 4))
        lst.Items.Add(New clsItemData("OpenTopoMap", 14))
        lst.Items.Add(New clsItemData("None", 0))

        Dim i As Object
        Dim ll As Object
        ' Uses the same selection scan as the database version. For BM = 4 it stops at index 4,
        ' OpenStreetMap, and selects it.
        i = -1
        Do
            i += 1
            ll = CInt(DirectCast(lst.Items(i), clsItemData).ItemData)
            If ll = BM Then
                lst.SelectedIndex = i
                Exit Do
            ElseIf i = lst.Items.Count - 1 Then
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Moves the current row by i positions, keeping the same column selected. The boundary checks
    ''' only stop moving up from row 0 or down from the last row.
    ''' </summary>
    Public Sub GridMoveRow(i As Integer, dgv As DataGridView)

        Dim r As Integer
        Dim c As Integer
        Dim row As DataGridViewRow

        Try
            ' Does nothing unless the grid has at least one selected cell.
            If dgv.SelectedCells.Count > 0 Then
                ' The row and column are recorded before the row is removed, because removing it
                ' changes the current cell.
                r = dgv.CurrentCell.RowIndex
                c = dgv.CurrentCell.ColumnIndex
                row = dgv.CurrentRow
                ' A negative offset moves up and is refused on the first row. A zero or positive
                ' offset is refused on the last row by Rows.Count.
                If i < 0 Then
                    If dgv.CurrentRow.Index = 0 Then Exit Sub
                Else
                    If dgv.CurrentRow.Index = dgv.Rows.Count - 1 Then Exit Sub
                End If

                ' The same row object is removed and reinserted at r + i. For example, with r = 3
                ' and i = -1, the row moves to index 2 and the current cell becomes column c, row
                ' 2.
                dgv.Rows.Remove(row)
                dgv.Rows.Insert(r + i, row)
                ' Setting CurrentCell keeps the moved row selected so the next call can move it
                ' again.
                dgv.CurrentCell = dgv.Item(c, r + i)
            End If
        Catch ex As Exception
        End Try

    End Sub

End Module
