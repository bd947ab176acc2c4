Option Strict Off
Option Explicit On

Imports System.IO
Imports DAO
Imports MapWinGIS


Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

#Region "Map data update"
    ''' <summary>
    ''' Runs in two passes: it first writes the new land ID and name into every shape and saves the
    ''' layer, then opens the database and stores area and parameters for each row. The loops test
    ''' for the last row only after the body runs, so the grid must hold at least one row.
    ''' </summary>
    Private Sub import_09_features_to_data_file()

        'features become a "land"
        'parameters are added to data

        ToolStripProgressBar2.Value = 0
        ToolStripProgressBar2.Maximum = MapDataImportGrid.Rows.Count - 1
        ToolStripStatusLabel8.Text = "Importing features..."
        ToolStripStatusLabel8.Visible = True
        ToolStripProgressBar2.Visible = True
        Application.DoEvents()

        Dim p_FID, p_GID, p_land_name As Object
        Dim db As DAO.Database
        Dim oEngine As DAO.DBEngine
        Dim close_loc As Object
        Dim dash_loc As Object
        Dim length As Object
        Dim substring_P As Object
        Dim substring_C As Object
        Dim PID As Object
        Dim CIDtest As Object
        Dim length_P As Object
        Dim LID, PIDtest, i, x, PID_text, p_feature_name, shape_index As Object
        'first check the LID field exists in the shapefile and add it if not


        Dim LIDfield As Object
        Dim LUfield As Object

        With AxMap2.get_Shapefile(current_layer)
            .StartEditingShapes(True)
            .StartEditingTable()
            LIDfield = -1
            LUfield = -1

            'find the LID fields if they do not exist add them
            i = .NumFields
            ' Walks the fields from NumFields - 1 down to 0, so the layer must have at least one
            ' field.
            Do
                i = i - 1
                If .Field(i).Name = "LID" Then
                    LIDfield = i
                End If
                If .Field(i).Name = "Land name" Then
                    LUfield = i
                End If
                If i = 0 Then Exit Do
            Loop

            ' Missing fields are inserted with LID first and Land name second, and the noted
            ' positions are moved to match.
            If LIDfield = -1 Then
                Dim column As New MapWinGIS.Field
                column.Name = "LID"
                column.Type = FieldType.INTEGER_FIELD
                x = .EditInsertField(column, 0)
                LIDfield = 0
                If LUfield <> -1 Then LUfield = LUfield + 1
            End If

            If LUfield = -1 Then
                Dim column As New MapWinGIS.Field
                column.Name = "Land name"
                column.Type = FieldType.STRING_FIELD
                x = .EditInsertField(column, 1)
                LUfield = 1
                If LIDfield >= 1 Then LIDfield = LIDfield + 1
            End If
            'now add the LID and land name columns to the grid
            Dim LIDcolumn As New DataGridViewTextBoxColumn
            LIDcolumn.Name = "LID"
            LIDcolumn.HeaderText = "LID"
            Dim loc As Integer = 0
            ' The grid columns follow the same order as the layer fields, but the loops read cells
            ' by name.
            MapDataImportGrid.Columns.Insert(loc, LIDcolumn)

            Dim LUcolumn As New DataGridViewTextBoxColumn
            LUcolumn.Name = "Land name"
            LUcolumn.HeaderText = "Land name"
            loc = 1
            MapDataImportGrid.Columns.Insert(loc, LUcolumn)

            i = -1
            Do
                i = i + 1
                ToolStripProgressBar2.Value = i
                Application.DoEvents()

                p_FID = MapDataImportGrid.Rows(i).Cells("FID").Value
                ' An empty FID counts as no feature, and the land is then named "Unknown".
                If CStr(p_FID) = "" Then p_FID = Nothing
                If IsNothing(p_FID) Then p_feature_name = "Unknown" Else p_feature_name = MapDataImportGrid.Rows(i).Cells("Feature name").Value

                p_GID = MapDataImportGrid.Rows(i).Cells("GID").Value

                'add a "land" to the ulu table
                p_land_name = get_new_feature_name(p_feature_name)
                ' The land is added before get_new_land_details is called, and the LID that call
                ' returns is written to the grid and the shape.
                add_new_land_withname(p_GID, p_land_name, p_FID, 1)
                LID = get_new_land_details(1)

                'add the lid to the lid field
                'add the land name to the lid name field

                MapDataImportGrid.Rows(i).Cells("LID").Value = LID
                ' This cell stores the value returned by get_new_feature_name, not p_feature_name, and
                ' the same value goes to the shapefile.
                MapDataImportGrid.Rows(i).Cells("Land name").Value = p_land_name

                'get the shape number
                shape_index = MapDataImportGrid.Rows(i).Cells("SID").Value
                'save the LID record and the land name to the shapefile
                .EditCellValue(LIDfield, shape_index, LID)
                ' SID is the shape index for the edits, and LIDfield and LUfield are the LID and
                ' Land name fields.
                .EditCellValue(LUfield, shape_index, p_land_name)


                If i = MapDataImportGrid.Rows.Count - 1 Then Exit Do
            Loop
            ' Saves the shape and table edits before the database pass starts.
            .StopEditingShapes(True, True)

        End With

        'save the data
        oEngine = New DAO.DBEngine
        db = oEngine.OpenDatabase(current_fmdb, False, False)
        Try
        ToolStripProgressBar2.Value = 0
        ToolStripStatusLabel8.Text = "Saving data..."
        Application.DoEvents()
        i = -1
        Do
            i = i + 1

            PID = MapDataImportGrid.Rows(i).Cells("PID").Value
            ToolStripProgressBar2.Value = i

            Application.DoEvents()
            LID = MapDataImportGrid.Rows(i).Cells("LID").Value
            'save the area
            x = MapDataImportGrid.Rows(i).Cells("Area").Value
            ' The area is saved for every row, including rows with no parameters.
            save_area_for_LID(LID, x, db)
            'add the parameters
            If IsNothing(PID) = False Then
                Do While True
                    ' PID holds entries shaped "&P-C>". For "&12-3>&7-1>", the first entry sets
                    ' ">" at 6, substring_P to "12-3" and "-" at 3, which gives 12 and 3. The rest
                    ' becomes "&7-1>", which gives 7 and 1, and the loop stops because ">" is the
                    ' last character.
                    close_loc = InStr(PID, ">")
                    If close_loc = 0 Then Exit Do
                    substring_P = PID.substring(1, close_loc - 2) 'skip the first &
                    dash_loc = InStr(substring_P, "-")
                    ' Each entry needs a "-" with numbers on both sides, or the Substring or CInt
                    ' calls throw.
                    PID_text = substring_P.substring(0, dash_loc - 1)
                    length_P = substring_P.length
                    substring_C = substring_P.substring(dash_loc, length_P - dash_loc)
                    PIDtest = CInt(PID_text)
                    CIDtest = CInt(substring_C)
                    'load the LID
                    LID = MapDataImportGrid.Rows(i).Cells("LID").Value
                    ' Entries with the same parameter ID overwrite each other, so the last one
                    ' wins.
                    save_parameter_for_LID(LID, PIDtest, CIDtest, db)


                    If close_loc = PID.length Then Exit Do
                    length = PID.length
                    PID = PID.substring(close_loc, length - close_loc)
                Loop
            End If
            If i = MapDataImportGrid.Rows.Count - 1 Then Exit Do
        Loop

        Finally
        'close database
        db.Close()
        db = Nothing
        End Try
        ToolStripProgressBar2.Visible = False
        ToolStripStatusLabel8.Visible = False


    End Sub
    ''' <summary>
    ''' Writes the area as the row with PID = -4 and Value ID = -4. Running it again edits the first
    ''' matching row instead of adding another.
    ''' </summary>
    Sub save_area_for_LID(ByVal LID As Integer, ByVal shape_area As Double, ByVal db As DAO.Database)
        Dim query As String
        Dim rs As DAO.Recordset

        'keep the value -4 reserved for area and populate here
        'save PID=-4 for data
        'save CID=-4 for  each of these 
        'save the area in the data table as well
        query = "SELECT * from [Data] where [LID] = " & LID & " and [PID] =-4"
        rs = db.OpenRecordset(query)
        If rs.EOF = True Then
            rs.AddNew()
        Else
            rs.Edit()
        End If
        rs.Fields("LID").Value = LID
        rs.Fields("PID").Value = -4
        rs.Fields("Parameter name").Value = "Area (m²)"
        rs.Fields("Value ID").Value = -4
        rs.Fields("Value").Value = shape_area
        rs.Update()
        rs.Close()

    End Sub

    ''' <summary>
    ''' Updates the first row for this LID and PID, or adds one. Only the IDs are written, and
    ''' "Parameter name" is left as it is.
    ''' </summary>
    Sub save_parameter_for_LID(ByVal LID As Integer, ByVal PID As Integer, ByVal CID As Integer, ByVal db As DAO.Database)


        Dim query As String
        Dim rs As DAO.Recordset

        query = "SELECT * from [Data] where [LID] = " & LID & " and [PID] =" & PID
        rs = db.OpenRecordset(query)
        If rs.EOF = True Then
            rs.AddNew()
        Else
            rs.Edit()
        End If
        rs.Fields("LID").Value = LID
        rs.Fields("PID").Value = PID
        rs.Fields("Value ID").Value = CID
        rs.Update()
        rs.Close()

    End Sub


    Private Sub ImportSchemaGrid_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles ImportSchemaGrid.CellBeginEdit

        Dim combo As DataGridViewComboBoxCell
        Dim p_current_row As Object
        Dim p_current_column As Object
        Dim current_item As Object

        Dim combocell As DataGridViewComboBoxCell
        Dim p_sorted As Object
        p_current_column = ImportSchemaGrid.CurrentCell.ColumnIndex
        p_current_row = ImportSchemaGrid.CurrentCell.RowIndex
        current_item = ImportSchemaGrid.Rows(p_current_row).Cells(p_current_column).Value

        'only the second and third columns are editable
        If p_current_column <> 1 And p_current_column <> 2 Then
            e.Cancel = True
            Exit Sub
        End If

        ' Each edit puts in a new combo cell so its list is filled again. Features are sorted,
        ' while actions keep the order they were added in.
        combocell = New DataGridViewComboBoxCell

        If p_current_column = 1 Then
            'feature
            p_sorted = True
            pop_grid_combo_features(combocell, False)

        Else
            p_sorted = False
            pop_grid_combo_shapefile_import_actions(combocell)


        End If
        ' Hides the drop-down arrow when the cell is not being edited.
        combocell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        ImportSchemaGrid.Item(p_current_column, p_current_row) = combocell
        ' Mono's grid puts the new cell in front of the old one instead of in its place, and goes
        ' on editing the old one: the old one is dropped so each cell stays under its column, and
        ' the edit starts again on the new cell once this handler is done.
        If ImportSchemaGrid.Rows(p_current_row).Cells.Count > ImportSchemaGrid.Columns.Count Then ImportSchemaGrid.Rows(p_current_row).Cells.RemoveAt(p_current_column + 1)
        combo = ImportSchemaGrid.Rows(p_current_row).Cells(p_current_column)
        combo.Sorted = p_sorted
        If ImportSchemaGrid.CurrentCell IsNot combo Then
            e.Cancel = True
            ImportSchemaGrid.BeginInvoke(New MethodInvoker(Sub()
                                                               ImportSchemaGrid.CurrentCell = combo
                                                               RemoveHandler ImportSchemaGrid.CellBeginEdit, AddressOf ImportSchemaGrid_CellBeginEdit
                                                               ImportSchemaGrid.BeginEdit(False)
                                                               AddHandler ImportSchemaGrid.CellBeginEdit, AddressOf ImportSchemaGrid_CellBeginEdit
                                                           End Sub))
        End If
        'Set the current item 
        Dim iCounter As Integer
        ' If the value is "Unknown" or matches no item, the first item is chosen. If the list is
        ' empty, no value is set.
        If current_item = "Unknown" Then
            If combo.Items.Count > 0 Then combo.Value = combo.Items.Item(0).ToString
        Else
            For iCounter = 0 To combo.Items.Count - 1

                If combo.Items.Item(iCounter).ToString = current_item Then
                    combo.Value = combo.Items.Item(iCounter).ToString
                    Exit Sub
                End If
            Next iCounter
            If combo.Items.Count > 0 Then combo.Value = combo.Items.Item(0).ToString
        End If

    End Sub

    Private Sub ImportSchemaGrid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ImportSchemaGrid.CellEndEdit

        'if the feature column changed then set the FID value to the feature ID
        Dim changed_column As Object
        Dim FID As Object
        changed_column = ImportSchemaGrid.CurrentCell.ColumnIndex
        Dim changed_row As Object
        changed_row = ImportSchemaGrid.CurrentCell.RowIndex
        If changed_column = 1 Then
            'get the feature name from the combocell
            Dim featurename As Object
            featurename = ImportSchemaGrid.Rows(changed_row).Cells(changed_column).Value
            ' "Unknown" gives FID 0. Any other name is looked up to find the feature ID.
            If featurename <> "Unknown" Then
                'set the value of the FID in the import schema feature code field
                FID = get_feature_ID_from_name(featurename, 2)
            Else
                FID = 0
            End If
            ImportSchemaGrid.Rows(changed_row).Cells("FID").Value = FID
        End If


    End Sub

    Private Sub ImportSchemaGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImportSchemaGrid.KeyDown

        Dim p_current_row, p_current_column, current_item As Object
        If IsNothing(ImportSchemaGrid.CurrentCell) Then Exit Sub


        p_current_column = ImportSchemaGrid.CurrentCell.ColumnIndex
        p_current_row = ImportSchemaGrid.CurrentCell.RowIndex
        current_item = ImportSchemaGrid.Rows(p_current_row).Cells(p_current_column).Value


        ' Delete clears the schema cells of the whole row, whichever column is selected, and the
        ' row itself stays in the grid.
        If e.KeyCode = Keys.Delete Then
            'clear the schema entries of the current row
            'there is a risk of losing data here
            ImportSchemaGrid.Rows(p_current_row).Cells("FEAST feature").Value = Nothing
            ImportSchemaGrid.Rows(p_current_row).Cells("FID").Value = Nothing
            ImportSchemaGrid.Rows(p_current_row).Cells("PID").Value = Nothing
            ImportSchemaGrid.Rows(p_current_row).Cells("CID").Value = Nothing

        End If


    End Sub

    ''' <summary>
    ''' Adds an attribute to the FEAST feature type of the selected schema row: a parameter of that
    ''' feature type and one of its classes, each picked in the input box. The PID cell keeps it as
    ''' "&lt;PID-CID&gt;", in place of a class set before for the same parameter, and is saved with
    ''' the schema.
    ''' </summary>
    Private Sub ToolStripButton40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton40.Click
        If IsNothing(ImportSchemaGrid.CurrentCell) Then Exit Sub
        Dim p_current_row As Object = ImportSchemaGrid.CurrentCell.RowIndex
        Dim FID As Object = ImportSchemaGrid.Rows(p_current_row).Cells("FID").Value
        If CStr(FID) = "" OrElse CInt(FID) = 0 Then
            MsgBox("Please select a FEAST feature type for this row first", vbInformation, "Set attributes")
            Exit Sub
        End If

        'the parameters of the feature type
        Dim parameter_combo As New ComboBox
        parameters_by_feature(parameter_combo, CInt(FID))
        If parameter_combo.Items.Count = 0 Then
            MsgBox("This FEAST feature type has no attributes to set", vbInformation, "Set attributes")
            Exit Sub
        End If
        myinputbox_Type = 6
        Dim myinputbox As New frmMyInputBox
        myinputbox.Location = Me.Location
        For Each parameter_item In parameter_combo.Items
            myinputbox.ListBox3.Items.Add(parameter_item)
        Next
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then Exit Sub
        Dim PID As Integer = myinputbox_ID

        'the class of the parameter
        myinputbox_Type = 3
        myinputbox_PID = PID
        myinputbox_Text = ""
        myinputbox = New frmMyInputBox
        myinputbox.Location = Me.Location
        myinputbox.ShowDialog()
        If myinputbox_Cancel = True Then Exit Sub

        Dim attributes As String = ImportSchemaGrid.Rows(p_current_row).Cells("PID").Value & ""
        attributes = System.Text.RegularExpressions.Regex.Replace(attributes, "<" & PID & "-[0-9]+>", "")
        ImportSchemaGrid.Rows(p_current_row).Cells("PID").Value = attributes & "<" & PID & "-" & myinputbox_ID & ">"
        Import_translate_attributes()
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        If ImportSchemaGrid.Rows.Count = 0 Then
            MsgBox("Please create an import schema first", vbInformation, "Save import schema")
            Exit Sub
        End If
        Dim schema_title As Object
        Dim file_name_out As String
        Dim line_text As Object
        Dim import_field As Object
        schema_title = ""

        schema_title = "FEAST import schema"

        ' A field must be selected in the combo box, or SelectedItem is Nothing and this line
        ' throws.
        import_field = ToolStripComboBox7.SelectedItem.ToString

        Dim SaveFileDialog1 As New SaveFileDialog
        ' The filter says CSV, but the fields are written separated by tabs.
        SaveFileDialog1.Filter = "CSV File|*.csv"
        SaveFileDialog1.Title = "Save CSV File"
        Dim dlgResult As DialogResult
        If lastpath_csv = "" Then
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            SaveFileDialog1.InitialDirectory = lastpath_csv
        End If
        SaveFileDialog1.FileName = schema_title
        dlgResult = SaveFileDialog1.ShowDialog()
        If dlgResult = DialogResult.Cancel Then Exit Sub

        If SaveFileDialog1.FileName <> "" Then
            file_name_out = SaveFileDialog1.FileName
        Else
            Exit Sub 'cancel
        End If
        lastpath_csv = System.IO.Path.GetDirectoryName(file_name_out)
        ' The folder is saved to the registry before the file is written.
        SaveSetting(Application.ProductName, "Settings", "lastpath_csv", lastpath_csv)

        ' File layout: a title line, then the import field, then the headers of columns 0, 2, 3
        ' and 4, then one line per row. Column 1 is never written.
        Using sw As StreamWriter = New StreamWriter(file_name_out)
            sw.WriteLine(schema_title)
            sw.WriteLine(import_field)

            line_text = ""

            ' line_text starts empty, so no tab is added before the first header.
            If line_text <> "" Then line_text = line_text & vbTab

            line_text = line_text & ImportSchemaGrid.Columns(0).HeaderText
            If line_text <> "" Then line_text = line_text & vbTab

            line_text = line_text & ImportSchemaGrid.Columns(2).HeaderText
            If line_text <> "" Then line_text = line_text & vbTab
            line_text = line_text & ImportSchemaGrid.Columns(3).HeaderText
            If line_text <> "" Then line_text = line_text & vbTab
            line_text = line_text & ImportSchemaGrid.Columns(4).HeaderText

            sw.WriteLine(line_text)

            For i As Integer = 0 To ImportSchemaGrid.Rows.Count - 1

                line_text = ""
                ' An empty cell still gets its tab, so every row line has four fields.
                line_text = line_text & ImportSchemaGrid.Rows(i).Cells(0).Value
                line_text = line_text & vbTab
                line_text = line_text & ImportSchemaGrid.Rows(i).Cells(2).Value
                line_text = line_text & vbTab
                line_text = line_text & ImportSchemaGrid.Rows(i).Cells(3).Value
                line_text = line_text & vbTab
                line_text = line_text & ImportSchemaGrid.Rows(i).Cells(4).Value
                sw.WriteLine(line_text)
            Next
        End Using

    End Sub
#End Region


End Class
