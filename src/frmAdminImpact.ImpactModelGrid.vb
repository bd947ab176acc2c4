Option Explicit On

Imports FEAST.modMain
Imports DAO
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

#Region "VELRAVIA Impact gridview populate methods"

    ''' <summary>
    ''' Each call adds one parameter as a new column and builds every combination with the classes
    ''' already in the grid. For example, 3 rows times 4 classes gives 12 rows. If the parameter has
    ''' no classes, the grid is left untouched.
    ''' </summary>
    Private Sub add_normal_parameter_classes(ByVal Pname, ByVal PID)
        'add all normal parameter classes
        Dim strsql As String
        Dim class_count
        Dim dbs As New DAO.DBEngine
        Dim db As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim rst As DAO.Recordset
        db = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        strsql = "SELECT * from [P02 Parameter classes] " _
            & "where [PID] = [pPID]"
        qdf = db.CreateQueryDef("", strsql)
        qdf.Parameters("pPID").Value = PID

        rst = qdf.OpenRecordset()

        If rst.EOF Then
            rst.Close()
            db.Close()
            rst = Nothing
            db = Nothing

        Else
            ' DAO fills RecordCount only as far as records have been visited. Moving to the last
            ' record first makes class_count the full count.
            rst.MoveLast()
            class_count = rst.RecordCount
            rst.MoveFirst()

            'loop through the records to add the various parameter classes
            Dim iDelta = 0
            Dim j, k
            Dim count = 0

            ' The column is added before either scenario runs. Scenario 1 writes to column 0, and
            ' scenario 2 copies this column into Duplicate.
            ImpactGrid.Columns.Add(PID, Pname)
            count = count + 1

            'scenario 1: nothing in the table, add the rows
            If ImpactGrid.Rows.Count = 0 Then
                For j = 1 To class_count
                    'add the rows first:
                    ImpactGrid.Rows.Add()
                    rst.MoveNext()
                Next
                'now loop back through the rows and add the parameter classes and CIDs
                rst.MoveFirst()
                ' The CIDs go into column 0, the column just added, because count is 1 here.
                For j = 0 To class_count - 1
                    ImpactGrid.Rows(j).Cells.Item(count - 1).Value = rst.Fields!CID.Value
                    rst.MoveNext()
                Next
                'add a Value column:
                ImpactGrid.Columns.Add("Value", "Value")

            Else
                'Scenario 2, not empty already:
                'make a duplicate of ImpactGrid:
                Duplicate.Rows.Clear()
                Duplicate.Columns.Clear()
                Dim Xori = ImpactGrid.Columns.Count
                For j = 0 To Xori - 1
                    Duplicate.Columns.Add(ImpactGrid.Columns.Item(j).Name, ImpactGrid.Columns.Item(j).HeaderText)
                Next
                Dim Yori = ImpactGrid.Rows.Count
                For j = 1 To Yori
                    Duplicate.Rows.Add()
                Next
                For j = 0 To Yori - 1
                    For k = 0 To Xori - 1
                        Duplicate.Rows(j).Cells.Item(k).value = (ImpactGrid.Rows(j).Cells.Item(k).value)
                    Next
                Next
                'make ImpactGrid blank
                ImpactGrid.Rows.Clear()
                ImpactGrid.Columns.Clear()
                'put the columns back, including the new one
                For col As Integer = 0 To Duplicate.Columns.Count - 1
                    ImpactGrid.Columns.Add(Duplicate.Columns.Item(col).Name, Duplicate.Columns.Item(col).HeaderText)
                Next
                'now have ImpactGrid = Duplicate.  (copy the data back again)
                'need to set as many rows in the new ImpactGrid as Duplicate x (number of PCs in the current parameter class)
                For j = 1 To (Duplicate.Rows.Count * class_count)
                    ImpactGrid.Rows.Add()
                Next
                iDelta = -1
                'fill down the data from duplicate
                For k = 1 To class_count
                    For row As Integer = 0 To Duplicate.Rows.Count - 1
                        iDelta = iDelta + 1

                        For col As Integer = 0 To Duplicate.Columns.Count - 1
                            ImpactGrid.Rows(iDelta).Cells.Item(col).Value = Duplicate.Rows(row).Cells.Item(col).Value
                        Next
                        ' The new parameter column was added before the copy was taken, so it is
                        ' the last column of Duplicate. Writing there stamps this block's class
                        ' onto every copied row.
                        ImpactGrid.Rows(iDelta).Cells.Item(Duplicate.Columns.Count - 1).Value = rst.Fields!CID.Value

                    Next
                    ' The recordset moves only once per block, so every row in a block gets the
                    ' same CID. This relies on class_count equalling the number of records.
                    rst.MoveNext()

                Next
                ' Each new parameter column is appended after Value. This keeps Value displayed at
                ' the far right.
                If ImpactGrid.Columns.Contains("Value") Then ImpactGrid.Columns("Value").DisplayIndex = ImpactGrid.Columns.Count - 1

            End If

            rst.Close()
            rst = Nothing
            db.Close()
            db = Nothing
        End If

    End Sub

#End Region

#Region "VELRAVIA Impact menu"
    ''' <summary>
    ''' Resets the grid to one column and one empty row, so a model with no parameters still has a
    ''' single cell to fill.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        'special scenario where you have no parameters set
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        ImpactGrid.Columns.Add("Single value", "Single value")
        ImpactGrid.Rows.Add()
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        'export impact models to excel
        'click on save button - let the user decide what folder and what filename to give it:
        Dim sf As New SaveFileDialog
        Dim sFile
        sf.Filter = "Excel Workbook|*.xlsx"
        sf.Title = "Save Excel Workbook"
        If lastpath_xlsx = "" Then
            sf.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            sf.InitialDirectory = lastpath_xlsx
        End If
        sf.FileName = Me.ToolStripComboBox1.Text & " - " & Me.ToolStripComboBox2.Text & ".xlsx"
        If sf.ShowDialog() <> DialogResult.OK Then Exit Sub
        If sf.FileName <> "" Then
            'get the filename:
            sFile = sf.FileName
        Else
            Exit Sub
        End If
        ' The chosen folder is kept in lastpath_xlsx and in the registry, so the next export
        ' starts there.
        lastpath_xlsx = System.IO.Path.GetDirectoryName(sFile)
        SaveSetting(Application.ProductName, "Settings", "lastpath_xlsx", lastpath_xlsx)

        export_VELRAVIA_impact_data_to_excel(sFile)

        'show the data sheet in excel:

        Dim myProcess As New Process()
        ' UseShellExecute opens the saved workbook with whatever application is associated with
        ' .xlsx.
        Dim myProcessStartInfo As New ProcessStartInfo(sFile)
        myProcessStartInfo.UseShellExecute = True
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo = myProcessStartInfo
        myProcess.Start()

    End Sub

    Private Sub export_VELRAVIA_impact_data_to_excel(ByVal sFile)
        'open excel and add a workbook
        Dim objExcel As Excel.Application
        Dim objBook As Excel.Workbook
        Dim objSheet As Excel.Worksheet
        Dim i, j As Integer

        'open new instance of excel
        objExcel = CreateObject("Excel.Application")
        'create a new workbook in the instance
        objBook = objExcel.Workbooks.Add
        'create a sheet object
        objSheet = objBook.Worksheets(1)

        'fill in the headers from the ImpactGrid:
        Dim column As Integer = 1
        For column = 1 To ImpactGrid.Columns.Count
            ' Excel cells are 1-based. Headers go in row 1 and data starts in row 2.
            objSheet.Cells(1, column) = ImpactGrid.Columns.Item(column - 1).HeaderText
        Next

        'for the impact model:

        'fill the data section cell by cell
        'first, go through each row
        For i = 0 To ImpactGrid.Rows.Count - 1
            'fill in the row
            For j = 0 To ImpactGrid.Columns.Count - 1
                'fill in the column
                objSheet.Cells(i + 2, j + 1) = ImpactGrid.Rows(i).Cells.Item(j).Value
            Next
        Next

        objSheet.Range(objSheet.Cells(1, 1), objSheet.Cells(1, ImpactGrid.Columns.Count)).Select()
        objExcel.Selection.Font.Bold = True

        'this formatting is for the header row
        With objExcel.Selection.Interior
            .Pattern = Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
            .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = -0.249977111117893
            .PatternTintAndShade = 0
        End With

        ' Fixed widths apply only to columns A to D, whatever the number of grid columns.
        objSheet.Columns("A").Select()
        objExcel.Selection.ColumnWidth = 22
        objSheet.Columns("B:D").Select()
        objExcel.Selection.ColumnWidth = 33
        objBook.Sheets.Item(1).Range("A:D").VerticalAlignment = Excel.XlVAlign.xlVAlignTop
        objBook.Sheets.Item(1).Range("A:D").WrapText = True

        'border the whole data range
        objBook.Sheets.Item(1).Range(objSheet.Cells(1, 1), objSheet.Cells(ImpactGrid.Rows.Count + 1, ImpactGrid.Columns.Count)).Borders.LineStyle = Excel.XlLineStyle.xlContinuous


        'freeze panes after header row.
        'see freeze panes:
        Dim vVal
        Dim vWindow As Excel.Window
        ' The active cell is kept so the view can return to its row after freezing.
        vVal = objExcel.ActiveCell
        objExcel.Range("A2").Select()
        vWindow = objExcel.ActiveWindow
        vWindow.FreezePanes = False
        ' The window is scrolled to the top before freezing. This places the split directly under
        ' row 1 when A2 is selected.
        vWindow.ScrollRow = 1
        vWindow.ScrollColumn = 1
        vWindow.FreezePanes = True
        vWindow.ScrollRow = vVal.Row
        vWindow = Nothing

        With objExcel.ActiveSheet.PageSetup
            ' Repeats the header row on each printed page.
            .PrintTitleRows = "$1:$1"
            .PrintTitleColumns = ""
        End With

        ' An empty print area prints the used range.
        objExcel.ActiveSheet.PageSetup.PrintArea = ""

        With objExcel.ActiveSheet.PageSetup
            .CenterHeader = "VELRAVIA Impact Data Export: " & Date.Today
            ' &P and &N are Excel's page number and page count codes.
            .CenterFooter = "Page &P of &N"
            .Orientation = Excel.XlPageOrientation.xlLandscape
        End With


        'display the excel app
        objSheet.Application.Visible = True
        ' This suppresses Excel's prompt, so SaveAs overwrites an existing file. The user already
        ' chose the name in the save dialog.
        objExcel.DisplayAlerts = False
        objSheet.SaveAs(sFile)
        ' Excel quits after saving, so this instance does not keep the file open before it is
        ' shell-opened.
        objExcel.Quit()

    End Sub

    Private Sub ToolStripButton19_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton19.Click
        'add all metamodel grid variable names:
        metamodel_grid_add_names()
    End Sub

    ''' <summary>
    ''' Puts a column of class names beside each parameter column of ImpactGrid (whose cells hold
    ''' class IDs), so the grid, its reports and its export can be read by name. A parameter column
    ''' that already has its names beside it is left as it is.
    ''' </summary>
    Private Sub metamodel_grid_add_names()
        Dim k As Integer = 0
        Dim colname, namecol
        Dim col As DataGridViewTextBoxColumn
        Dim rw As DataGridViewRow
        Do While k < ImpactGrid.Columns.Count
            colname = ImpactGrid.Columns(k).Name
            namecol = colname & " name"
            If IsNumeric(colname) And Not ImpactGrid.Columns.Contains(namecol) Then
                col = New DataGridViewTextBoxColumn
                col.Name = namecol
                col.HeaderText = ImpactGrid.Columns(k).HeaderText & " (class)"
                col.ReadOnly = True
                ImpactGrid.Columns.Insert(k + 1, col)
                For Each rw In ImpactGrid.Rows
                    If Not IsNothing(rw.Cells(k).Value) Then rw.Cells(k + 1).Value = parameter_class_from_ID(CInt(colname), rw.Cells(k).Value, 1)
                Next
            End If
            k = k + 1
        Loop
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        'clear the lookup grid to build a new impact model
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
    End Sub

#End Region

End Class
