' Stands in for Microsoft Excel's worksheets (Microsoft.Office.Interop.Excel Worksheet, Hyperlinks,
' PageSetup and Window): each is a ClosedXML worksheet, and what is set on it goes into the .xlsx file
' that is saved.

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>One sheet of a workbook.</summary>
    Public Class Worksheet

        Friend ReadOnly parent As Workbook
        Friend ReadOnly xl As IXLWorksheet
        ''' <summary>The selected range of this sheet; a new sheet has A1 selected.</summary>
        Friend selection As Range
        ''' <summary>The first row and column shown in the window.</summary>
        Friend scroll_row As Integer = 1
        Friend scroll_column As Integer = 1

        Friend Sub New(parent As Workbook, xl As IXLWorksheet)
            Me.parent = parent
            Me.xl = xl
            selection = New Range(Me, 1, 1, 1, 1)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return parent.app
            End Get
        End Property

        Public Property Name As String
            Get
                Return xl.Name
            End Get
            Set(value As String)
                xl.Name = value
            End Set
        End Property

        ''' <summary>Makes this the active sheet, and its workbook the active workbook.</summary>
        Public Sub Activate()
            parent.active_sheet = Me
            parent.app.active_workbook = parent
        End Sub

        ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MAX_ROWS, MAX_COLUMNS)
            End Get
        End Property

        ''' <summary>
        ''' A range by its address ("A1", "B2:D9", "A:D", "1:1", absolute or not), or the block
        ''' spanning two ranges.
        ''' </summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = range_of(Cell1)
                If Cell2 Is Nothing Then Return a
                Dim b As Range = range_of(Cell2)
                Return New Range(Me, Math.Min(a.row1, b.row1), Math.Min(a.col1, b.col1), Math.Max(a.row2, b.row2), Math.Max(a.col2, b.col2))
            End Get
        End Property

        ''' <summary>Whole columns by letters ("A", "B:D") or by number.</summary>
        Public ReadOnly Property Columns(ColumnIndex As Object) As Range
            Get
                If TypeOf ColumnIndex Is String Then Return address_range(CStr(ColumnIndex))
                Return New Range(Me, 1, CInt(ColumnIndex), MAX_ROWS, CInt(ColumnIndex))
            End Get
        End Property

        ''' <summary>Whole rows by numbers ("1:1", "15:23") or by number.</summary>
        Friend Function rows_of(RowIndex As Object) As Range
            If TypeOf RowIndex Is String Then Return address_range(CStr(RowIndex))
            Return New Range(Me, CInt(RowIndex), 1, CInt(RowIndex), MAX_COLUMNS)
        End Function

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Me)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Me)
            End Get
        End Property

        ''' <summary>Saves the whole workbook as an .xlsx file.</summary>
        Public Sub SaveAs(Filename As String)
            parent.save_as(Filename)
        End Sub

        Private Function range_of(cell As Object) As Range
            If TypeOf cell Is Range Then Return CType(cell, Range)
            Return address_range(CStr(cell))
        End Function

        ''' <summary>
        ''' Reads an A1-style address: a part with no row number means whole columns, one with no
        ''' column letters whole rows.
        ''' </summary>
        Private Function address_range(address As String) As Range
            Dim parts() As String = address.Replace("$", "").Split(":"c)
            Dim r1, c1, r2, c2 As Integer
            read_cell(parts(0), r1, c1)
            read_cell(parts(parts.Length - 1), r2, c2)
            If r1 = 0 Then
                r1 = 1
                r2 = MAX_ROWS
            End If
            If c1 = 0 Then
                c1 = 1
                c2 = MAX_COLUMNS
            End If
            Return New Range(Me, r1, c1, r2, c2)
        End Function

        ''' <summary>"AB12" gives column 28 and row 12; a missing part gives 0.</summary>
        Private Shared Sub read_cell(text As String, ByRef row As Integer, ByRef column As Integer)
            row = 0
            column = 0
            For Each ch As Char In text.Trim().ToUpperInvariant()
                If Char.IsLetter(ch) Then
                    column = column * 26 + (AscW(ch) - 64)
                Else
                    row = row * 10 + (AscW(ch) - 48)
                End If
            Next
        End Sub

    End Class

    ''' <summary>The hyperlinks of a sheet.</summary>
    Public Class Hyperlinks

        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>
        ''' Puts a link in the first cell of Anchor, showing TextToDisplay: to Address when one is
        ''' given, otherwise to SubAddress, a place in this workbook such as "'Contents'!A1".
        ''' </summary>
        Public Sub Add(Anchor As Object, Address As String, SubAddress As Object, ScreenTip As Object, TextToDisplay As Object)
            Dim a As Range = Anchor
            Dim cell As IXLCell = sheet.xl.Cell(a.row1, a.col1)
            If Address <> "" Then
                cell.SetHyperlink(New XLHyperlink(New Uri(Address, UriKind.RelativeOrAbsolute), CStr(ScreenTip)))
            Else
                cell.SetHyperlink(New XLHyperlink(CStr(SubAddress), CStr(ScreenTip)))
            End If
            cell.Value = CStr(TextToDisplay)
        End Sub

    End Class

    ''' <summary>The print settings of a sheet, kept in the file.</summary>
    Public Class PageSetup

        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>Rows printed on top of every page, such as "$1:$1"; an empty string sets none.</summary>
        Public WriteOnly Property PrintTitleRows As String
            Set(value As String)
                If value <> "" Then sheet.xl.PageSetup.SetRowsToRepeatAtTop(value.Replace("$", ""))
            End Set
        End Property

        ''' <summary>Columns printed at the left of every page, such as "$A:$A"; an empty string sets none.</summary>
        Public WriteOnly Property PrintTitleColumns As String
            Set(value As String)
                If value <> "" Then sheet.xl.PageSetup.SetColumnsToRepeatAtLeft(value.Replace("$", ""))
            End Set
        End Property

        ''' <summary>The range printed; an empty string prints the used range.</summary>
        Public WriteOnly Property PrintArea As String
            Set(value As String)
                sheet.xl.PageSetup.PrintAreas.Clear()
                If value <> "" Then sheet.xl.PageSetup.PrintAreas.Add(value)
            End Set
        End Property

        ''' <summary>The centre header; Excel's codes such as &amp;P (page) and &amp;N (pages) stay in it.</summary>
        Public WriteOnly Property CenterHeader As String
            Set(value As String)
                sheet.xl.PageSetup.Header.Center.Clear(XLHFOccurrence.AllPages)
                sheet.xl.PageSetup.Header.Center.AddText(value, XLHFOccurrence.AllPages)
            End Set
        End Property

        Public WriteOnly Property CenterFooter As String
            Set(value As String)
                sheet.xl.PageSetup.Footer.Center.Clear(XLHFOccurrence.AllPages)
                sheet.xl.PageSetup.Footer.Center.AddText(value, XLHFOccurrence.AllPages)
            End Set
        End Property

        Public WriteOnly Property Orientation As Object
            Set(value As Object)
                If CInt(value) = XlPageOrientation.xlLandscape Then sheet.xl.PageSetup.PageOrientation = ClosedXML.Excel.XLPageOrientation.Landscape
            End Set
        End Property

        ''' <summary>A print scale in percent, or False to let FitToPagesWide and FitToPagesTall decide.</summary>
        Public WriteOnly Property Zoom As Object
            Set(value As Object)
                If Not (TypeOf value Is Boolean AndAlso CBool(value) = False) Then sheet.xl.PageSetup.Scale = CInt(value)
            End Set
        End Property

        Public WriteOnly Property FitToPagesWide As Object
            Set(value As Object)
                sheet.xl.PageSetup.PagesWide = CInt(value)
            End Set
        End Property

        Public WriteOnly Property FitToPagesTall As Object
            Set(value As Object)
                sheet.xl.PageSetup.PagesTall = CInt(value)
            End Set
        End Property

    End Class

    ''' <summary>The window of an Excel instance, showing the active sheet.</summary>
    Public Class Window

        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Private ReadOnly Property sheet As Worksheet
            Get
                Return app.ActiveSheet
            End Get
        End Property

        ''' <summary>
        ''' True freezes the rows above and the columns left of the active cell, counted from the
        ''' first row and column shown; False removes the freeze.
        ''' </summary>
        Public Property FreezePanes As Boolean
            Get
                Return sheet.xl.SheetView.SplitRow > 0 OrElse sheet.xl.SheetView.SplitColumn > 0
            End Get
            Set(value As Boolean)
                If value Then
                    Dim cell As Range = app.ActiveCell
                    sheet.xl.SheetView.Freeze(Math.Max(0, cell.row1 - sheet.scroll_row), Math.Max(0, cell.col1 - sheet.scroll_column))
                Else
                    sheet.xl.SheetView.SplitRow = 0
                    sheet.xl.SheetView.SplitColumn = 0
                End If
            End Set
        End Property

        ''' <summary>The first row shown.</summary>
        Public Property ScrollRow As Integer
            Get
                Return sheet.scroll_row
            End Get
            Set(value As Integer)
                sheet.scroll_row = value
                sheet.xl.SheetView.TopLeftCellAddress = sheet.xl.Cell(sheet.scroll_row, sheet.scroll_column).Address
            End Set
        End Property

        ''' <summary>The first column shown.</summary>
        Public Property ScrollColumn As Integer
            Get
                Return sheet.scroll_column
            End Get
            Set(value As Integer)
                sheet.scroll_column = value
                sheet.xl.SheetView.TopLeftCellAddress = sheet.xl.Cell(sheet.scroll_row, sheet.scroll_column).Address
            End Set
        End Property

    End Class

End Namespace
