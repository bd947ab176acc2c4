' Reads a spreadsheet through Excel interop, keeps rows whose numeric cell in a chosen column
' passes a threshold filter, and shows them in DWXLGrid, one column per pass or merged by feature
' name across passes. ToolStripButton24_Click or ToolStripButton2_Click must run first: they fill
' ToolStripComboBox5 with row-3 headers (column number as item data) and ToolStripComboBox6 with
' distinct group names, and the search buttons cast those selections. The readers share state
' through the combos, ToolStripComboBox1 (comparison) and ToolStripTextBox6 (threshold), and
' ToolStripButton5_Click can export each result to its own workbook. The form also adds species
' groups and edits records through DAO, and handles grid copy/paste; stop_processing and
' processing_ongoing let a close request interrupt the batch run in ToolStripButton4_Click.
Imports DAO
Imports Microsoft.Office.Interop
Public Class frmAdminFW


    ''' <summary>
    ''' Holds 1 while Load fills the treeview and the comparison combo, and 0 once they are filled.
    ''' </summary>
    Private skipflag As Integer
    Dim addnames_flag As Boolean


    ''' <summary>
    ''' Set by FormClosing or by the prompt in ToolStripButton4_Click; that loop checks it at the
    ''' start of each pass and jumps to its cleanup.
    ''' </summary>
    Private stop_processing As Boolean
    ''' <summary>
    ''' True only between the start and the cleanup of the batch loop in ToolStripButton4_Click.
    ''' </summary>
    Private processing_ongoing As Boolean

    Private Sub frmAdminFW_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A close during the batch run is cancelled and the loop is told to stop at its next
        ' check, so the user must close again after the loop has released Excel.
        If processing_ongoing Then
            stop_processing = True
            e.Cancel = True
        End If

    End Sub

    Private Sub frmAdminFW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        skipflag = 1

        modLists.SpGH_treeview(Me.TreeView1, "All", "All", True) 'load the Sp. Group Hi treeview
        ' Fills the comparison list; get_DW_data reads its index 0 to 4 as =, >, <, >= and <=.
        modLists.value_filter_qualifiers_toolstripcombo(Me.ToolStripComboBox1)

        skipflag = 0

    End Sub

    ''' <summary>
    ''' Splits the clipboard text into rows on new lines and into cells on tabs, then writes them
    ''' right and down from the first selected cell. For example, "1&lt;tab&gt;2" and
    ''' "3&lt;tab&gt;4" on two lines, pasted with the cell at column 2 row 0 selected, set (2,0)=1,
    ''' (3,0)=2, (2,1)=3 and (3,1)=4.
    ''' </summary>
    Public Sub PasteData(ByRef dgv As DataGridView)
        'Handles general copy/paste function for data grids
        Dim sLine As String
        Dim sLines As String()
        Dim cellArray As String()

        Dim col As Integer
        Dim cur_col As Integer
        Dim row As Integer
        Dim x As Integer
        Dim y As Integer

        sLine = Clipboard.GetText()
        ' A single trailing line break is dropped so that it does not become an extra empty row.
        If sLine.EndsWith(System.Environment.NewLine) Then sLine = sLine.Substring(0, sLine.Length - System.Environment.NewLine.Length)
        sLines = sLine.Split(System.Environment.NewLine)
        Try
            ' With no selected cell, or when the pasted block runs past the last row or column, an
            ' exception is raised and reported, and cells already written stay changed.
            row = dgv.SelectedCells(0).RowIndex
            col = dgv.SelectedCells(0).ColumnIndex


            For x = 0 To sLines.Length - 1
                cellArray = sLines(x).Split(vbTab)
                cur_col = col
                For y = 0 To cellArray.Length - 1
                    ' Leading whitespace is removed from each value; trailing whitespace is kept.
                    dgv(cur_col, row).Value = cellArray(y).TrimStart
                    cur_col = cur_col + 1
                Next
                row = row + 1
            Next
        Catch ex As System.Exception
            MsgBox("The paste could not be completed: " & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Paste")
        End Try
    End Sub

    ''' <summary>
    ''' Delete clears the current cell, Ctrl+C copies its value and Ctrl+V hands over to PasteData.
    ''' Any exception, such as having no current cell, is swallowed so that the key press does
    ''' nothing.
    ''' </summary>
    Public Sub dgv_key_down_generic(ByVal dgv As DataGridView, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim col_ind As Object = Nothing
        Dim value As Object = Nothing
        Dim row_ind As Object = Nothing

        Try
            'delete - if delete key pressed
            col_ind = dgv.CurrentCell.ColumnIndex
            row_ind = dgv.CurrentCell.RowIndex
            value = dgv.Rows.Item(row_ind).Cells.Item(col_ind).Value

            ' Delete is checked first and exits, so no copy or paste follows it.
            If e.KeyCode = Keys.Delete Then

                If Not IsNothing(value) Then
                    dgv.Rows.Item(row_ind).Cells.Item(col_ind).Value = Nothing
                End If

                Exit Sub
            End If

            'copy - if ctrl-c pressed
            If e.Control And e.KeyCode = Keys.C Then

                ' A database null empties the clipboard instead of copying text; an empty cell
                ' leaves the clipboard as it was.
                If Not IsNothing(dgv.Rows.Item(row_ind).Cells.Item(col_ind).Value) Then
                    If IsDBNull(dgv.Rows.Item(row_ind).Cells.Item(col_ind).Value) Then
                        Clipboard.Clear()
                    Else
                        Clipboard.SetText(dgv.Rows.Item(row_ind).Cells.Item(col_ind).Value)
                    End If
                End If

            'paste - if ctrl-v pressed
            ElseIf e.Control And e.KeyCode = Keys.V Then
                PasteData(dgv)
            End If

        Catch ex As System.Exception

        End Try

    End Sub
  
    ''' <summary>
    ''' Scans rows 6 to 500 of the caller's open sheet and keeps rows that pass both the group
    ''' filter and the comparison filter. With multispecies False the grid is rebuilt as
    ''' Feature/Value. Otherwise each call adds one column named after the selected header and
    ''' merges values into rows keyed by feature name. The caller opens and closes Excel; only
    ''' xlSheet is read here.
    ''' </summary>
    Private Sub get_DW_data(ByVal col_number_val, ByVal multispecies, ByVal tp, ByVal xlApp, ByVal xlBook, ByVal xlSheet) 'get data from digital warehouse excel file

        Cursor.Current = Cursors.WaitCursor

        If multispecies = False Then
            DWXLGrid.Rows.Clear()
            DWXLGrid.Columns.Clear()
            DWXLGrid.Columns.Add("Feature", "Feature")
            DWXLGrid.Columns.Add("Value", "Value")
        Else
            
            ' tp is 0 only on the first pass of a batch, so later passes keep the earlier columns
            ' and rows and only add their own column.
            If tp = 0 Then
                DWXLGrid.Rows.Clear() 'clear the grid
                DWXLGrid.Columns.Clear()
                DWXLGrid.Columns.Add("Feature", "Feature")
            End If

            DWXLGrid.Columns.Add(ToolStripComboBox5.SelectedItem.ToString, ToolStripComboBox5.SelectedItem.ToString) 'add in extra column with header
        End If

        Dim col_land_name As Object
        Dim col_sp_name As Object

        ' Feature names are read from column K and group names from column E, whatever column the
        ' values come from.
        col_land_name = "K" '*****  need to select the column with one star for each site ********
        col_land_name = modExcelRoutines.Convert_Col_Letter_to_Number(col_land_name)

        col_sp_name = "E"
        col_sp_name = modExcelRoutines.Convert_Col_Letter_to_Number(col_sp_name)

        ' The text "0. All" turns off group filtering; any other group name must match column E
        ' exactly.
        Dim sp_group As Object = Me.ToolStripComboBox6.Items.Item(Me.ToolStripComboBox6.SelectedIndex).ToString
        Dim values_written As Object
        values_written = False

        Dim i As Object
        Dim next_row_index As Object
        ' i is raised before each read, so the first row read is 6 and the loop ends after row
        ' 500.
        i = 5
        While 1
            i = i + 1
            Dim cell_value As Object
            cell_value = xlSheet.Cells(i, col_number_val).value

            If sp_group <> "0. All" Then
                If sp_group <> xlSheet.Cells(i, col_sp_name).value Then
                    GoTo next_loop 'skip row if does not contain selected sp group
                End If
            End If

            ' Cells that are not numeric are not compared and add nothing.
            If IsNumeric(cell_value) Then

                ' Only the branch matching the selected comparison index can set this; any other
                ' index, including -1 when nothing is selected, keeps every row out.
                Dim data_found As Object = False

                'apply filters to check value on spreadsheet
                If ToolStripComboBox1.SelectedIndex = 0 Then
                    ' CDbl raises an error on threshold text that is not a number, and nothing
                    ' here catches it. For example, with >= (index 3) and threshold 0, the values
                    ' 0 and 2.5 are kept and -1 is not.
                    If cell_value = CDbl(ToolStripTextBox6.Text) Then data_found = True
                End If
                If ToolStripComboBox1.SelectedIndex = 1 Then
                    If cell_value > CDbl(ToolStripTextBox6.Text) Then data_found = True
                End If
                If ToolStripComboBox1.SelectedIndex = 2 Then
                    If cell_value < CDbl(ToolStripTextBox6.Text) Then data_found = True
                End If
                If ToolStripComboBox1.SelectedIndex = 3 Then
                    If cell_value >= CDbl(ToolStripTextBox6.Text) Then data_found = True
                End If
                If ToolStripComboBox1.SelectedIndex = 4 Then
                    If cell_value <= CDbl(ToolStripTextBox6.Text) Then data_found = True
                End If

                If data_found = True Then
                    If multispecies = False Then
                        DWXLGrid.Rows.Add() 'add a new row
                        next_row_index = DWXLGrid.Rows.Count - 1
                        DWXLGrid.Rows.Item(next_row_index).Cells("Feature").Value = xlSheet.Cells(i, col_land_name).value
                        DWXLGrid.Rows.Item(next_row_index).Cells("Value").Value = xlSheet.Cells(i, col_number_val).value
                    Else
                        ' The first match in a multispecies run starts the grid with its own row.
                        If DWXLGrid.Rows.Count = 0 Then
                            DWXLGrid.Rows.Add()
                            next_row_index = DWXLGrid.Rows.Count - 1
                            DWXLGrid.Rows.Item(next_row_index).Cells("Feature").Value = xlSheet.Cells(i, col_land_name).value

                        Else

                            ' Searches the existing Feature values in order: a match reuses that
                            ' row, and reaching the last row without a match appends one. For
                            ' example, with rows A and B, feature B reuses row 1 and feature C
                            ' adds row 2.
                            Dim search_row_index As Object
                            search_row_index = -1
                            Do
                                search_row_index = search_row_index + 1
                                Dim testval As Object = DWXLGrid.Rows.Item(search_row_index).Cells("Feature").Value

                                If testval = xlSheet.Cells(i, col_land_name).value Then 'code to add data to row if it already exists
                                    next_row_index = search_row_index
                                    Exit Do
                                Else
                                    If search_row_index = DWXLGrid.Rows.Count - 1 Then
                                        DWXLGrid.Rows.Add()
                                        next_row_index = DWXLGrid.Rows.Count - 1
                                        DWXLGrid.Rows.Item(next_row_index).Cells("Feature").Value = xlSheet.Cells(i, col_land_name).value
                                        Exit Do
                                    End If
                                End If

                            Loop

                        End If

                        ' The cell is found by column name, which is the header text used when the
                        ' column was added.
                        DWXLGrid.Rows.Item(next_row_index).Cells(ToolStripComboBox5.SelectedItem.ToString).Value = xlSheet.Cells(i, col_number_val).value
                        ' values_written is only set in multispecies mode and records that this
                        ' pass wrote at least one value.
                        values_written = True
                    End If
                End If
            End If
next_loop:
            If i = 500 Then Exit While
        End While

        ' Removes the column added by this pass when it wrote nothing; ToolStripButton4_Click
        ' compares column counts before and after to count passes that found data.
        If multispecies = True Then 'check for any blank columns
            If values_written = False Then
                DWXLGrid.Columns.RemoveAt(DWXLGrid.Columns.Count - 1)
            End If
        End If

        DWXLGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Takes a table name, an id field name, an id value, a field to read and another field name
    ''' from the text boxes, and visits every record of that table in the DAO database at
    ''' modMain.efadb. When the id value is -1 all records are taken; otherwise records whose id
    ''' field differs are skipped.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'main click

        'parameters input
        Dim ESList As Object
        Dim TableEName As Object
        Dim colNo As Object
        Dim TIDname As Object
        Dim fillcolinname As Object
        Dim EScolname As Object

        ESList = Me.TextBox1.Text
        TableEName = Me.TextBox2.Text
        ' CInt raises an error before the database is opened if the id text is not an integer.
        colNo = CInt(Me.TextBox3.Text)
        TIDname = Me.TextBox6.Text
        fillcolinname = Me.TextBox4.Text
        EScolname = Me.TextBox5.Text


        'DB connection
        Dim efaDB As Database
        Dim DBE As DBEngine
        Dim rs As Recordset
        Dim sql As String

        DBE = New DBEngine
        efaDB = DBE.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        Try

        ' Any "]" is removed from the table name so that it stays inside one bracketed identifier.
        sql = "SELECT * from [" & Replace(CStr(ESList), "]", "") & "]"

        rs = efaDB.OpenRecordset(sql)
        'get number of records
        Dim i As Object
        Dim RecordNo As Object

        ' MoveLast fills in RecordCount, which the loop needs as its stop value. On an empty table
        ' it raises an error, and the Finally block still closes everything.
        rs.MoveLast()
        RecordNo = rs.RecordCount

        rs.MoveFirst()

        ' The counter also advances for skipped records, so the loop stops on the last record
        ' without moving past the end.
        i = 0

        Do

            i = i + 1

            Dim val As Object

            If colNo = -1 Then
            Else
                If rs.Fields(TIDname).Value <> colNo Then GoTo nextrecord 'skip if its not the column number selected
            End If

            'get val from FIELD
            val = rs.Fields(fillcolinname).Value

            rs.Edit()

            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

nextrecord:
            If i = RecordNo Then Exit Do

            rs.MoveNext()
        Loop

        Finally
        ' Runs on success and on error; the "Complete" message only appears when no error was
        ' raised.
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing

        efaDB.Close()
        efaDB = Nothing
        End Try

        MsgBox("Complete")

    End Sub

    ''' <summary>
    ''' Part 1 of a node's details marks its type. For group nodes ("G"), part 2 goes to the status
    ''' label, which ToolStripButton26_Click reads as the parent id. Selecting any other node leaves
    ''' the label as it was.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim node_type As Object
        node_type = modLists.get_details_from_node(Me.TreeView1.SelectedNode, 1)

        If node_type = "G" Then ' if a group is selected
            Dim val As Object
            val = modLists.get_details_from_node(Me.TreeView1.SelectedNode, 2)
            Me.ToolStripStatusLabel1.Text = val

        End If

    End Sub

    ''' <summary>
    ''' Adds a row to [Sp01 Species Groups] under the parent id shown in the status label, then
    ''' reloads the treeview.
    ''' </summary>
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click

        'code to add group in treeview


        If IsNumeric(Me.ToolStripStatusLabel1.Text) = False Then
            ' The label holds a number only after a group node has been selected.
            MsgBox("Please select an item on the treeview where you want to add the group.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cannot add group")
            Exit Sub
        End If

        Dim SG_parent_ID As Object
        SG_parent_ID = CInt(Me.ToolStripStatusLabel1.Text) 'parent group
        Dim SG_level As Object
        ' The new group sits one level below the selected node; for example, a parent at level 2
        ' gives the new group level 3.
        SG_level = modLists.get_details_from_node(Me.TreeView1.SelectedNode, 3)
        Dim SGName As Object
        SGName = Me.ToolStripTextBox7.Text

        'DB connection
        Dim efaDB As Database
        Dim DBE As DBEngine
        Dim rs As Recordset
        Dim sql As String

        DBE = New DBEngine
        efaDB = DBE.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        sql = "SELECT * from [Sp01 Species Groups]"

        rs = efaDB.OpenRecordset(sql)

        rs.AddNew()
        rs.Fields("SG parent ID").Value = SG_parent_ID
        rs.Fields("Species group name").Value = SGName
        rs.Fields("SG Level").Value = CInt(SG_level) + 1
        rs.Fields("Icon ID").Value = 0
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

        rs.Close()
        rs = Nothing

        efaDB.Close()
        efaDB = Nothing


        ' Reloading is needed because the treeview is built from the table and does not show the
        ' new row until then.
        modLists.SpGH_treeview(Me.TreeView1, "All", "All", True) 'load the Sp. Group Hi treeview

    End Sub

    ''' <summary>
    ''' Opens the dBASE folder through DAO and sets the "Land name" field of each record, in read
    ''' order, to "Feature 1", "Feature 2" and so on.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        'DB connection
        Dim DBE As DBEngine
        Dim dbf_db As Database
        Dim DBPath As Object
        Dim rs As Recordset

        DBPath = "C:\Users\ExampleUser\Desktop\FEAST GIS Files\demo"

        DBE = New DBEngine
        dbf_db = DBE.OpenDatabase(DBPath, False, False, "dBASE IV;")

        rs = dbf_db.OpenRecordset("Select * From demo.dbf")


        Dim i As Object
        i = 0

        ' The loop stops at EOF, so an empty table makes no changes.
        Do While rs.EOF <> True

            i = i + 1


            rs.Edit()

            rs.Fields("Land name").Value = "Feature " & i

            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

            rs.MoveNext()

        Loop


        rs.Close()

        dbf_db.Close()

    End Sub

    ''' <summary>
    ''' Shows each record of the dBASE table in its own message box, with the field values joined by
    ''' "; ".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'DB connection
        Dim DBE As DBEngine
        Dim dbf_db As Database
        Dim DBPath As Object
        Dim rs As Recordset
        Dim FieldsCount As Object
        Dim RecordCount As Object

        DBPath = "C:\Users\ExampleUser\Desktop\FEAST GIS Files\demo"


        DBE = New DBEngine
        dbf_db = DBE.OpenDatabase(DBPath, False, False, "dBASE IV;")


        rs = dbf_db.OpenRecordset("Select * From demo.dbf")

        ' MoveLast gives a full RecordCount, and the outer loop stops when the counter reaches it.
        rs.MoveLast()
        RecordCount = rs.RecordCount
        rs.MoveFirst()

        FieldsCount = rs.Fields.Count
        Dim i As Object
        i = 0
        Do
            i = i + 1

            Dim RowText As Object
            RowText = ""

            Dim j As Object
            j = -1

            Do While True
                j = j + 1

                ' A separator is added only once text exists, so an empty first field adds no
                ' leading "; ", while an empty later field still does: fields "a", "" and "b" give
                ' "a; ; b".
                If RowText <> "" Then
                    RowText = RowText & "; "
                End If

                RowText = RowText & rs.Fields(j).Value

                If j = FieldsCount - 1 Then Exit Do
            Loop


            MsgBox(RowText)


            If i = RecordCount Then Exit Do

            rs.MoveNext()
        Loop

        rs.Close()

        dbf_db.Close()



    End Sub

    ''' <summary>
    ''' Writes the whole grid to a new workbook in the report folder, named after fname.
    ''' </summary>
    Private Sub DW_excel_export(ByVal fname)

        ' Colons and slashes cannot appear in Windows file names, and the names built by
        ' ToolStripButton5_Click can contain them.
        fname = Replace(fname, ":", "-")
        fname = Replace(fname, "/", "-")

        Dim excelFilename As Object
        excelFilename = LAD_path & "\" & fname & ".xlsx"


        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Add
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)


        'Column headers
        Dim r, c


        'add column headers
        c = -1
        ' Headers go in row 1 and data starts in row 2, so grid row r becomes sheet row r+2. The
        ' loops need at least one column and one row, which the only caller ensures by checking
        ' Rows.Count.
        While True
            c = c + 1
            xlSheet.Cells(1, c + 1) = (DWXLGrid.Columns.Item(c).HeaderText)
            If c = DWXLGrid.Columns.Count - 1 Then Exit While
        End While

        'add data
        r = -1
        While True
            r = r + 1
            c = -1
            While True
                c = c + 1
                xlSheet.Cells(r + 2, c + 1) = (DWXLGrid.Rows.Item(r).Cells.Item(c).Value)
                If c = DWXLGrid.Columns.Count - 1 Then Exit While
            End While
            If r = DWXLGrid.Rows.Count - 1 Then Exit While


        End While


        'autofit and other cosmetics
        xlApp.Columns("A:B").Select()
        ' Only columns A and B are autofitted, whatever number of columns was written.
        xlApp.Selection.EntireColumn.AutoFit()
        xlApp.Selection.VerticalAlignment = Excel.XlVAlign.xlVAlignTop
        xlApp.Selection.WrapText = False


        ' save as
        xlApp.DisplayAlerts = False
        ' With alerts off, an existing file of the same name is overwritten without a prompt.
        xlSheet.SaveAs(excelFilename)
        xlApp.DisplayAlerts = True


        xlApp.ActiveWorkbook.Save()
        ' Quits the Excel instance created in this call, so each export starts and ends its own
        ' Excel process.
        xlApp.Quit()


    End Sub

    ''' <summary>
    ''' Lists the row-3 headers of columns T through HC in the column combo, each with its sheet
    ''' column number. It then builds the group combo: "0. All" with id 0, followed by each distinct
    ''' name from column E, rows 6 to 421, given ids 1, 2, 3 in order of first appearance.
    ''' </summary>
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click

        Cursor.Current = Cursors.WaitCursor
        Me.ToolStripComboBox5.Items.Clear()
        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(modMain.DW_XL_data)
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)
        'get headers from 3rd row

        Dim col_start, col_end, col_number, col_letter, col_title As Object

        col_letter = "T" '*****  need to select the column with one starr for each site ********
        col_start = Convert_Col_Letter_to_Number(col_letter)

        col_letter = "HC"
        col_end = Convert_Col_Letter_to_Number(col_letter)


        ' Starts one column early because the loop raises the column number before reading.
        col_number = col_start - 1

        While True
            col_number = col_number + 1
            col_title = xlSheet.Cells(3, col_number).value
            ' Empty header cells are added too, so the column combo always has one item per column
            ' in the range.
            Me.ToolStripComboBox5.Items.Add(New clsItemData(col_title, col_number))
            If col_number = col_end Then Exit While
        End While

        'get headers from row 5 to find sp. group

        Dim spname_col_number As Object
        col_letter = "E"
        spname_col_number = modExcelRoutines.Convert_Col_Letter_to_Number(col_letter)

        Dim current_SG_ID As Object
        current_SG_ID = 0

        Me.ToolStripComboBox6.Items.Clear()
        Me.ToolStripComboBox6.Items.Add(New clsItemData("0. All", current_SG_ID))

        Dim row_number As Object
        row_number = 5

        Do
            row_number = row_number + 1
            Dim current_SG_name As Object
            current_SG_name = xlSheet.Cells(row_number, spname_col_number).value

            'add to sp. group list if sp. group does not already exist
            Dim i As Object
            i = -1
            ' Compares the cell text with each item in turn. When the last item is reached without
            ' a match, a new id is added. For example, with "0. All" and "Birds" listed, "Birds"
            ' stops at index 1, while "Fish" reaches index 1 unmatched and is added with id 2.
            Do
                i = i + 1
                If CStr(Me.ToolStripComboBox6.Items.Item(i).ToString) = current_SG_name Then
                    Exit Do 'group exists - look for another group
                Else
                    If i = Me.ToolStripComboBox6.Items.Count - 1 Then 'end of list and group not found
                        current_SG_ID = current_SG_ID + 1
                        Me.ToolStripComboBox6.Items.Add(New clsItemData(current_SG_name, current_SG_ID))
                        GoTo loopend
                    End If
                End If

            Loop
loopend:
            ' The group list stops at row 421, while get_DW_data reads data up to row 500.
            If row_number = 421 Then Exit Do

        Loop

        ' Selects "0. All" so that get_DW_data has a valid group index.
        Me.ToolStripComboBox6.SelectedIndex = 0
        'processed completed - quit app
        xlBook.Close()
        xlApp.Quit()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs one single-column search on the selected header, using an Excel instance opened and
    ''' closed inside this handler.
    ''' </summary>
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        'search for data or 0

        Dim colNo As Object

        ' With no header selected, the cast gives Nothing and reading ItemData raises an error
        ' that is not caught here.
        colNo = CInt(CType(Me.ToolStripComboBox5.SelectedItem, clsItemData).ItemData)

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(modMain.DW_XL_data)
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)

        ' multispecies False with tp 0 rebuilds the grid as Feature/Value.
        get_DW_data(colNo, False, 0, xlApp, xlBook, xlSheet)

        xlBook.Close()
        xlApp.Quit()

    End Sub

    
    ''' <summary>
    ''' For every header and every group after "0. All", runs the single-column search with
    ''' threshold 0 and the selected comparison, and exports each non-empty result. For example, 3
    ''' headers and 4 group entries give at most 3 × 3 = 9 workbooks.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        'export data
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        Me.ToolStripTextBox6.Text = 0

        Dim a, b, fname
        a = -1
        Do
            a = a + 1
            ' b is raised before use, so group index 0 ("0. All") is never searched. If the group
            ' combo holds only "0. All", setting index 1 raises an error.
            b = 0
            'first columns
            Me.ToolStripComboBox5.SelectedIndex = a
            Do
                b = b + 1
                Me.ToolStripComboBox6.SelectedIndex = b
                ' Each search starts and quits its own Excel instance.
                ToolStripButton29_Click(sender, New System.EventArgs)

                If Me.DWXLGrid.Rows.Count > 0 Then
                    'dump  data to excel  table
                    fname = ToolStripComboBox6.Items.Item(b).ToString & " - " & ToolStripComboBox5.Items.Item(a).ToString
                    DW_excel_export(fname)
                End If

                If b = ToolStripComboBox6.Items.Count - 1 Then Exit Do
            Loop
            If a = ToolStripComboBox5.Items.Count - 1 Then Exit Do
        Loop

        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Works like ToolStripButton24_Click on the HF workbook under the startup folder, reading
    ''' headers from columns E to X and group names from column B. Unlike that handler, it leaves
    ''' empty headers out of the column combo.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        'select headers for HF columns

        Const XL_file = "\dbases\DW_XL_data_HF.xlsx"

        Dim filepath As Object
        filepath = Application.StartupPath & XL_file

        Cursor.Current = Cursors.WaitCursor
        Me.ToolStripComboBox5.Items.Clear()
        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(filepath)
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)
        'get headers from 3rd row

        Dim col_start, col_end, col_number, col_letter, col_title As Object

        col_letter = "E" 'set lower limit to the columns you are searching for
        col_start = Convert_Col_Letter_to_Number(col_letter)

        col_letter = "X" 'set upper limit to the columns you are searching for
        col_end = Convert_Col_Letter_to_Number(col_letter)


        col_number = col_start - 1

        While True
            col_number = col_number + 1
            col_title = xlSheet.Cells(3, col_number).value
            If Not IsNothing(col_title) Then Me.ToolStripComboBox5.Items.Add(New clsItemData(col_title, col_number))
            If col_number = col_end Then Exit While
        End While

        'get headers from row 5 to find sp. group

        Dim spname_col_number As Object
        col_letter = "B"
        spname_col_number = modExcelRoutines.Convert_Col_Letter_to_Number(col_letter)

        Dim current_SG_ID As Object
        current_SG_ID = 0

        Me.ToolStripComboBox6.Items.Clear()
        Me.ToolStripComboBox6.Items.Add(New clsItemData("0. All", current_SG_ID))

        Dim row_number As Object
        row_number = 5

        Do
            row_number = row_number + 1
            Dim current_SG_name As Object
            current_SG_name = xlSheet.Cells(row_number, spname_col_number).value

            'add to sp. group list if sp. group does not already exist
            Dim i As Object
            i = -1
            Do
                i = i + 1
                If CStr(Me.ToolStripComboBox6.Items.Item(i).ToString) = current_SG_name Then
                    Exit Do 'group exists - look for another group
                Else
                    If i = Me.ToolStripComboBox6.Items.Count - 1 Then 'end of list and group not found
                        current_SG_ID = current_SG_ID + 1
                        Me.ToolStripComboBox6.Items.Add(New clsItemData(current_SG_name, current_SG_ID))
                        GoTo loopend
                    End If
                End If

            Loop
loopend:
            If row_number = 421 Then Exit Do

        Loop

        Me.ToolStripComboBox6.SelectedIndex = 0
        'processed completed - quit app
        xlApp.Quit()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Asks whether to read one column or four, rebuilds the grid to match, and scans rows 6 to 500
    ''' of the HF workbook in its own Excel instance. Rows are filtered by group and by &gt;= the
    ''' threshold; the comparison combo is not used.
    ''' </summary>
    Private Sub get_DW_data_HF(ByVal col_number_val) 'get data from digital warehouse excel file

        Const XL_file = "\dbases\DW_XL_data_HF.xlsx"

        Dim multicolumn As Object
        ' No gives one Value column, and Yes reads the selected column and the three to its right.
        multicolumn = MsgBox("Get 4 columns?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Multicolumn")

        Dim filepath As Object
        filepath = Application.StartupPath & XL_file


        Cursor.Current = Cursors.WaitCursor

        Me.DWXLGrid.Rows.Clear() 'clear the grid
        Me.DWXLGrid.Columns.Clear()
        Me.DWXLGrid.Columns.Add("Feature", "Feature") 'add feature column

        If multicolumn = MsgBoxResult.No Then
            Me.DWXLGrid.Columns.Add("Value", "Value") 'add data column
        Else
            Me.DWXLGrid.Columns.Add("FNP", "FNP") 'add data column
            Me.DWXLGrid.Columns.Add("SNP", "SNP") 'add data column
            Me.DWXLGrid.Columns.Add("SN", "SN") 'add data column
            Me.DWXLGrid.Columns.Add("SP", "SP") 'add data column

        End If

        'open  DW excel data file

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(filepath)
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)

        Dim col_land_name As Object
        Dim col_sp_name As Object

        ' Feature names are read from column C and group names from column B.
        col_land_name = "C" '*****  need to select the column with one starr for each site ********
        col_land_name = modExcelRoutines.Convert_Col_Letter_to_Number(col_land_name)

        col_sp_name = "B"
        col_sp_name = modExcelRoutines.Convert_Col_Letter_to_Number(col_sp_name)

        Dim sp_group As Object = Me.ToolStripComboBox6.Items.Item(Me.ToolStripComboBox6.SelectedIndex).ToString

        Dim i As Object
        i = 5
        While 1
            i = i + 1
            Dim cell_value As Object

            If sp_group <> "0. All" Then
                If sp_group <> xlSheet.Cells(i, col_sp_name).value Then
                    GoTo next_loop 'skip row if does not contain selected sp group
                End If
            End If

            If multicolumn = MsgBoxResult.No Then
                cell_value = xlSheet.Cells(i, col_number_val).value

                If IsNumeric(cell_value) Then
                    If cell_value >= CDbl(Me.ToolStripTextBox6.Text) Then
                        Me.DWXLGrid.Rows.Add() 'add a new row
                        Dim next_row_index As Object
                        next_row_index = Me.DWXLGrid.Rows.Count - 1
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("Feature").Value = xlSheet.Cells(i, col_land_name).value
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("Value").Value = xlSheet.Cells(i, col_number_val).value
                    End If
                End If
            Else 'multicolumn
                Dim v1, v2, v3, v4
                v1 = xlSheet.Cells(i, col_number_val).value
                v2 = xlSheet.Cells(i, col_number_val + 1).value
                v3 = xlSheet.Cells(i, col_number_val + 2).value
                v4 = xlSheet.Cells(i, col_number_val + 3).value


                ' A row counts only when at least one of the four cells is numeric. The others
                ' become 0 before the test, so with a threshold of 0 or less a filled-in zero
                ' passes by itself. For example, with 5, "n/a", 1 and 2 against a threshold of 3,
                ' the row is kept and shows 5, 0, 1 and 2.
                If IsNumeric(v1) Or IsNumeric(v2) Or IsNumeric(v3) Or IsNumeric(v4) Then

                    If Not IsNumeric(v1) Then v1 = 0
                    If Not IsNumeric(v2) Then v2 = 0
                    If Not IsNumeric(v3) Then v3 = 0
                    If Not IsNumeric(v4) Then v4 = 0

                    If v1 >= CDbl(Me.ToolStripTextBox6.Text) Or v2 >= CDbl(Me.ToolStripTextBox6.Text) Or v3 >= CDbl(Me.ToolStripTextBox6.Text) Or v4 >= CDbl(Me.ToolStripTextBox6.Text) Then

                        Me.DWXLGrid.Rows.Add() 'add a new row
                        Dim next_row_index As Object
                        next_row_index = Me.DWXLGrid.Rows.Count - 1
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("Feature").Value = xlSheet.Cells(i, col_land_name).value
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("FNP").Value = v1
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("SNP").Value = v2
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("SN").Value = v3
                        Me.DWXLGrid.Rows.Item(next_row_index).Cells("SP").Value = v4
                    End If
                End If
            End If
next_loop:
            If i = 500 Then Exit While
        End While
        xlApp.Quit()
        Me.DWXLGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs the HF search on the selected header's column number.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        Dim colNo As Object
        colNo = CInt(CType(Me.ToolStripComboBox5.SelectedItem, clsItemData).ItemData)

        get_DW_data_HF(colNo)

    End Sub

    ''' <summary>
    ''' Runs get_DW_data in multispecies mode for each header from the selected one to the last,
    ''' adding one grid column per pass, with a single Excel instance kept open for the whole run.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        'select headers from DW_XL_data and loop through to stop specified column 
        'from the top of the combobox

        Dim stop_col
        stop_col = InputBox("Enter the number of columns when you want to stop processing:", "Number of indicators", "")

        ' Input that is not numeric, or Cancel, ends the handler before Excel is opened.
        If IsNumeric(stop_col) = False Then Exit Sub

        

        Dim colNo As Object
        Dim col As Object

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(modMain.DW_XL_data)
        Dim xlSheet As Excel.Worksheet = xlBook.Worksheets(1)

        Dim a, b
        Dim n As Object

        Cursor.Current = Cursors.WaitCursor

        stop_processing = False
        processing_ongoing = True
        Application.DoEvents()
        ' Starts one below the selected index because the index is raised at loopstart; a header
        ' must be selected, or the first cast fails.
        a = Me.ToolStripComboBox5.SelectedIndex - 1
        n = 0
        b = -1
loopstart:

        'fist columns
        a = a + 1
        ' b counts passes from 0, so the first pass (tp 0) rebuilds the grid and later passes add
        ' to it.
        b = b + 1


        'get notification
        If stop_processing Then
            GoTo loopend
        End If

        'get data
        Me.ToolStripComboBox5.SelectedIndex = a
        colNo = CInt(CType(Me.ToolStripComboBox5.SelectedItem, clsItemData).ItemData)
        ' The column count before and after each pass shows whether get_DW_data kept the pass's
        ' column; n counts those passes.
        col = Me.DWXLGrid.Columns.Count
        get_DW_data(colNo, True, b, xlApp, xlBook, xlSheet)


        'check if data exists for this column
        Dim col2
        col2 = Me.DWXLGrid.Columns.Count
        If col <> col2 Then n = n + 1

        ' prompt to stop processing
        If b = stop_col Then

            Dim response As Object

            ' The prompt appears only on the pass whose counter equals the entered number.
            ' Entering 3 asks after the fourth header; Yes or Cancel stops the run, and No runs on
            ' to the last header with no further prompts.
            response = MsgBox("Do you want to stop processing?", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Processing check")
            If response = MsgBoxResult.Cancel Or response = MsgBoxResult.Yes Then
                stop_processing = 1
            End If

        End If

        ' The run stops after the last header in the column combo.
        If a = Me.ToolStripComboBox5.Items.Count - 1 Then GoTo loopend
        GoTo loopstart

' Clearing processing_ongoing here allows the next close request to go through, and the Excel
' instance is released only at this point.
loopend:
        Cursor.Current = Cursors.Default
        processing_ongoing = False

        xlBook.Close()
        xlApp.Quit()

    End Sub

    
End Class
