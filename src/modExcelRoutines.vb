''' <summary>
''' Formats Excel worksheets through COM interop and builds drop-down validation from lists held in
''' an Access database read with DAO. pick_list_sheet writes a row of parameter IDs at rowstart+10
''' with each ID's items beneath, adds two extra columns tagged -2 and -3, then hides those rows.
''' data_validation_rules then walks the active sheet's parameter rows and attaches either a numeric
''' check or a list found by matching an ID in that block, so it relies on pick_list_sheet having
''' run with the same rowstart. The header and page-setup routines act on the current selection and
''' active sheet.
''' </summary>
Module modExcelRoutines
    ''' <summary>
    ''' Inserts a new top row that links to A1 of the sheet named Contents and gives it a solid
    ''' fill; formatting goes through xlApp's selection, so xlSheet must be the active sheet.
    ''' </summary>
    Public Sub excel_insert_header(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet)

        ' Inserting above row 1 shifts all existing content down one row.
        xlApp.Rows("1:1").Select()
        xlApp.Selection.Insert(Shift:=Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftDown)
        xlApp.Selection.RowHeight = 25
        xlApp.Range("A1").Select()

        With xlSheet
            .Hyperlinks.Add(.Range("A1"), "", "'Contents'!A1", "", "Back to Contents")
        End With

        ' The selection is still A1 from the earlier Select, so bold, no wrap, theme font colour
        ' and vertical centring apply only to the link cell.
        xlApp.Selection.Font.Bold = True
        xlApp.Selection.WrapText = False
        With xlApp.Selection.Font
            .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorDark1
            .TintAndShade = 0
        End With
        xlApp.Selection.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

        ' Row 1 is reselected so the solid fill covers the whole header row, not just A1.
        xlApp.Rows("1:1").Select()
        With xlApp.Selection.Interior
            .Pattern = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid
            .PatternColorIndex = Microsoft.Office.Interop.Excel.XlPattern.xlPatternAutomatic
            .Color = 7419397
            .TintAndShade = 0
            .PatternTintAndShade = 0
        End With

    End Sub

    ''' <summary>
    ''' Sets print titles, header, footer and layout on the active sheet; xlSheet is not consulted,
    ''' so the sheet must be activated first.
    ''' </summary>
    Public Sub excel_print_header_footer(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal repeat_top_rows As Integer, ByVal single_page As Boolean)

        'single_page = true for sensitivity analysis sheets

        If repeat_top_rows > 0 Then
            With xlApp.ActiveSheet.PageSetup
                .PrintTitleRows = "$" & repeat_top_rows & ":$" & repeat_top_rows
                .PrintTitleColumns = ""
            End With
        End If
        ' An empty print area clears any earlier one so the whole used range prints.
        xlApp.ActiveSheet.PageSetup.PrintArea = ""

        With xlApp.ActiveSheet.PageSetup
            .CenterHeader = "EFA Calculator Database: " & CStr(DateTime.Today)
            ' &P and &N are Excel codes for the current page and page count; vbLf puts the rest on
            ' a second line.
            .CenterFooter = "Page &P of &N" & vbLf & "© Example University (2021)"
            .Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape
            If single_page = True Then
                ' Zoom must be False for the FitToPages settings to apply; 1 by 1 shrinks the
                ' whole sheet onto one page.
                .Zoom = False
                .FitToPagesWide = 1
                .FitToPagesTall = 1
            End If
        End With

    End Sub

    ''' <summary>
    ''' Reads each parameter name from column B of the active sheet and replaces the validation in
    ''' column C of that row. Names found in [P03 Data Items] get a numeric check; the others get a
    ''' list whose source is looked up in the block on xlSheet.
    ''' </summary>
    Public Sub data_validation_rules(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal rowstart As Integer, ByVal pgbar As ToolStripProgressBar)
        pgbar.Value = 0
        pgbar.Maximum = rowstart + 1

        'add in data validation rules to the sheets created by the build defaults action

        Dim sqlstr As String
        Dim efa As New DAO.DBEngine
        Dim db As DAO.Database = efa.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")
        Dim rs As DAO.Recordset
        Dim r, DIcol, parameter_name, PID, prow, list_col, DVrange1, DVrange2, cell_row, rng1, rng2 As Object


        r = 1
        Do
            r += 1
            ' Row 1 is skipped as a header; the scan ends at the first empty cell in column A.
            If xlApp.Cells(r, 1).value = Nothing Then Exit Do
            parameter_name = xlApp.Cells(r, 2).value
            ' The two fixed names map to the IDs -3 and -2 that pick_list_sheet writes above the
            ' feature list and the Existing/New list.
            If parameter_name = "Feature" Then
                PID = -3
            ElseIf parameter_name = "Existing or New" Then
                PID = -2
            Else
                ' Single quotes are doubled so a name with an apostrophe stays a valid SQL
                ' literal.
                sqlstr = "SELECT * from [P03 Data Items] where [Data Item Name] = '" & Replace(CStr(parameter_name), "'", "''") & "'"
                rs = db.OpenRecordset(sqlstr)
                If Not rs.EOF Then
                    xlApp.Cells(r, 3).Select()
                    xlApp.Selection.NumberFormat = "General"
                    With xlApp.Selection.Validation
                        .Delete()
                        cell_row = r
                        rng1 = "C" & cell_row
                        ' The rule refers to the cell itself, e.g. row 5 gives "=ISNUMBER(C5)".
                        rng2 = "=ISNUMBER(" & rng1 & ")" & ""
                        .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateCustom, AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, Operator:=Microsoft.Office.Interop.Excel.XlFormatConditionOperator.xlBetween, Formula1:=rng2)
                        .IgnoreBlank = True
                        .InCellDropdown = True
                        .InputTitle = ""
                        .ErrorTitle = "Invalid data"
                        .InputMessage = "Number"
                        .ErrorMessage = "Data must be a valid number"
                        .ShowInput = True
                        .ShowError = True
                    End With
                    rs.Close()
                    ' Skips the list-validation block, since numeric items have no pick list.
                    GoTo exitloop
                Else
                    rs.Close()
                    PID = get_parameter_ID_from_name(parameter_name)
                    ' A name resolving to 105 is validated against the list column headed 59.
                    If PID = 105 Then PID = 59
                End If
            End If
            'add in data validation rules
            xlApp.Cells(r, 3).Select()
            With xlApp.Selection.Validation
                .Delete()

                ' Scans the ID row left to right until a cell, converted with CSng, equals PID;
                ' that column holds the parameter's list.
                prow = rowstart + 10
                DIcol = 0
                Do
                    DIcol += 1
                    If CSng(xlSheet.Cells(prow, DIcol).value) = PID Then
                        list_col = DIcol
                        Exit Do
                    End If
                Loop

                ' Finds the first empty cell below the list start and sets DVrange2 to the row
                ' above it, then resets DVrange1 to the first list row. E.g. rowstart 5 with three
                ' items in rows 16 to 18 gives 16 to 18.
                DVrange1 = rowstart + 11
                Do
                    DVrange1 += 1
                    If xlSheet.Cells(DVrange1, list_col).value = Nothing Then
                        DVrange2 = DVrange1 - 1
                        Exit Do
                    End If
                Loop
                DVrange1 = rowstart + 11

                rng1 = formula_convert(list_col, DVrange1, DVrange2)

                ' The leading "=" makes the absolute range a list source, e.g. "=$C$16:$C$18".
                rng2 = "=" & rng1 & ""

                .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, Operator:=Microsoft.Office.Interop.Excel.XlFormatConditionOperator.xlBetween, Formula1:=rng2)
            End With
exitloop:
            pgbar.Value = r
        Loop

        rs = Nothing
        db.Close()

    End Sub

    ''' <summary>
    ''' Row prow gets one ID per column and the rows below get that ID's items: first every row of
    ''' [P01 Parameters], then a -2 column and a -3 column.
    ''' </summary>
    Public Sub pick_list_sheet(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal rowstart As Integer, ByVal pgbar As ToolStripProgressBar)

        'create sorted pick lists for the data dictionary sheets at and below given rowstart
        Dim sqlstr As String
        Dim i As Object
        Dim sorted, x, y, col, item_text As Object
        Dim classnames() As String
        Dim plcount, PID As Object
        Dim prow As Object = rowstart + 10
        Dim longest_list As Object = 0
        pgbar.Value = 0
        Dim parameter_count, rec_count As Object


        Dim efa As New DAO.DBEngine
        Dim db As DAO.Database = efa.OpenDatabase(efadb, False, False, "MS Access;PWD=<db-password>")
        'get the parameter name for each PID from the Parameters table
        sqlstr = "SELECT * from [P01 Parameters]"

        Dim rsparams, rsclasses As DAO.Recordset
        rsparams = db.OpenRecordset(sqlstr)
        plcount = 0
        parameter_count = 0
        If rsparams.EOF = True Then
            rsparams.Close()
        Else
            ' DAO's RecordCount is complete only after moving to the last record, hence MoveLast
            ' before reading it and MoveFirst to rewind.
            rsparams.MoveLast(0)
            parameter_count = rsparams.RecordCount
            rsparams.MoveFirst()
            pgbar.Maximum = CInt(parameter_count)

            Do

                plcount += 1
                PID = rsparams.Fields("PID").Value
                xlSheet.Cells(prow, plcount) = PID

                If rsparams.Fields("Sorted").Value = False Then
                    sorted = False
                Else
                    sorted = True
                End If


                'get the picklist items from Parameter classes for each PID
                sqlstr = "SELECT * from [P02 Parameter classes] where [PID] = " & PID
                rsclasses = db.OpenRecordset(sqlstr)
                If rsclasses.EOF = True Then
                    rsclasses.Close()
                Else

                    rsclasses.MoveLast(0)
                    rec_count = rsclasses.RecordCount
                    rsclasses.MoveFirst()
                    ' longest_list keeps the longest list length so the hide step below covers every list row.
                    If rec_count > longest_list Then longest_list = rec_count
                    ' Counts by stepping through the records; x ends equal to rec_count, e.g. 4
                    ' records give x = 4.
                    x = 0
                    y = 0
                    Do
                        y += 1
                        x += 1
                        If y = rec_count Then Exit Do
                        rsclasses.MoveNext()
                    Loop
                    ' The array runs from index 0 to x, but filling starts at 1, so index 0 stays
                    ' Nothing.
                    ReDim classnames(x)
                    rsclasses.MoveFirst()
                    y = 0
                    col = 0
                    Do
                        y += 1
                        col += 1
                        classnames(col) = rsclasses.Fields("Class name").Value
                        If y = rec_count Then Exit Do
                        rsclasses.MoveNext()
                    Loop
                    rsclasses.Close()

                    ' Array.Sort places the Nothing at index 0 ahead of every string, so indices 1
                    ' to x hold the sorted names.
                    If sorted = True Then Array.Sort(Of String)(classnames)

                    'insert the picklist items into the block starting 1 row under prow
                    i = prow - 1
                    y = 0
                    Do
                        y += 1
                        i += 1

                        xlSheet.Cells(i + 1, plcount) = classnames(y)
                        If y = x Then Exit Do
                    Loop
                End If


                ' The exit test comes before MoveNext, so the loop stops on the last parameter
                ' without moving past the end.
                If plcount = parameter_count Then Exit Do
                pgbar.Value = plcount
                rsparams.MoveNext()
            Loop
            rsparams.Close()
        End If

        'add feature pickup
        plcount += 1
        ' The -2 column holds Existing and New in rows prow+1 and prow+2.
        xlSheet.Cells(prow, plcount) = -2
        i = prow - 1
        y = 0
        Do
            y += 1
            i += 1
            item_text = ""
            If y = 1 Then item_text = "Existing"
            If y = 2 Then item_text = "New"
            xlSheet.Cells(i + 1, plcount) = item_text
            If y = 2 Then Exit Do
        Loop

        plcount += 1
        ' The -3 column lists feature names, always sorted, counted and copied like the class
        ' lists above.
        xlSheet.Cells(prow, plcount) = -3
        sqlstr = "SELECT * from [F01 Features]"
        rsclasses = db.OpenRecordset(sqlstr)
        rsclasses.MoveLast(0)
        rec_count = rsclasses.RecordCount
        rsclasses.MoveFirst()
        If rec_count > longest_list Then longest_list = rec_count
        x = 0
        y = 0
        Do
            y += 1
            x += 1
            If y = rec_count Then Exit Do
            rsclasses.MoveNext()
        Loop

        ReDim classnames(x)
        rsclasses.MoveFirst()
        y = 0
        col = 0
        Do
            y += 1
            col += 1
            classnames(col) = rsclasses.Fields("Feature name").Value
            If y = rec_count Then Exit Do
            rsclasses.MoveNext()
        Loop
        rsclasses.Close()

        Array.Sort(Of String)(classnames)

        i = prow - 1
        y = 0
        Do
            y += 1
            i += 1

            xlSheet.Cells(i + 1, plcount) = classnames(y)
            If y = x Then Exit Do
        Loop

        rsparams = Nothing
        rsclasses = Nothing
        db.Close()

        ' Hides the PID row and the longest list, e.g. prow 15 and longest_list 8 give rows 15:23.
        ' Validation lists still read hidden cells.
        xlApp.Rows(prow & ":" & prow + longest_list).Select()
        xlApp.Selection.EntireRow.Hidden = True


    End Sub

    ''' <summary>
    ''' Builds an absolute single-column range, e.g. col 3, rows 16 to 18 gives "$C$16:$C$18".
    ''' </summary>
    Public Function formula_convert(ByVal col As Object, ByVal rowstart As Object, ByVal rowend As Object) As Object

        Dim col_letter As Object = ConvertToLetter(col)
        formula_convert = "$" & col_letter & "$" & rowstart & ":$" & col_letter & "$" & rowend

    End Function

    ''' <summary>
    ''' Splits the zero-based index into a leading letter and a final letter, e.g. 28 gives iNum 27,
    ''' iAlpha 1, remainder 1, so "AB"; columns up to 26 return one letter.
    ''' </summary>
    Public Function ConvertToLetter(ByRef iCol As Integer) As String

        Dim iNum As Integer = iCol - 1
        Dim iAlpha As Integer
        Dim iRemainder As Integer = iNum Mod 26
        iAlpha = CInt(Int(iNum / 26))
        If iAlpha = 0 Then
            Return Chr(iRemainder + 65)
        Else
            Return Chr(iAlpha + 64) & Chr(iRemainder + 65)
        End If

    End Function

    ''' <summary>
    ''' Reads letters as base-26 digits with A = 1, accepting lower case; "AB" gives 1 × 26 + 2 =
    ''' 28, the reverse of ConvertToLetter.
    ''' </summary>
    Public Function Convert_Col_Letter_to_Number(ByVal col_letter As String) As Object

        'convert A = 1 ; B = 2; Z = 26
        Dim n As Integer
        Convert_Col_Letter_to_Number = 0
        For n = 1 To Len(col_letter)
            Convert_Col_Letter_to_Number = Convert_Col_Letter_to_Number * 26 + (Asc(UCase(Mid(col_letter, n, 1))) - 64)
        Next

    End Function

End Module
