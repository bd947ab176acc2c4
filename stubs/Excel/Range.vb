' Stands in for Microsoft Excel's ranges (Microsoft.Office.Interop.Excel Range, Font, Interior, Borders
' and Validation): a block of cells of a ClosedXML worksheet, whose values and formatting go into the
' .xlsx file that is saved.

Namespace Microsoft.Office.Interop.Excel

    Friend Module sheet_size
        ''' <summary>The rows and columns of an Excel sheet: a whole column runs over all the rows.</summary>
        Friend Const MAX_ROWS As Integer = 1048576
        Friend Const MAX_COLUMNS As Integer = 16384
    End Module

    ''' <summary>A block of cells, from row1, col1 to row2, col2 (counted from 1).</summary>
    Public Class Range

        Friend ReadOnly sheet As Worksheet
        Friend ReadOnly row1, col1, row2, col2 As Integer

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.sheet = sheet
            Me.row1 = row1
            Me.col1 = col1
            Me.row2 = row2
            Me.col2 = col2
        End Sub

        Private ReadOnly Property whole_columns As Boolean
            Get
                Return row1 = 1 AndAlso row2 = MAX_ROWS
            End Get
        End Property

        Private ReadOnly Property whole_rows As Boolean
            Get
                Return col1 = 1 AndAlso col2 = MAX_COLUMNS
            End Get
        End Property

        Friend Function xl_range() As IXLRange
            Return sheet.xl.Range(row1, col1, row2, col2)
        End Function

        ''' <summary>The style of the block: of the columns or rows themselves when they are whole.</summary>
        Friend Function style() As IXLStyle
            If whole_columns AndAlso whole_rows Then Return sheet.xl.Style
            If whole_columns Then Return sheet.xl.Columns(col1, col2).Style
            If whole_rows Then Return sheet.xl.Rows(row1, row2).Style
            Return xl_range().Style
        End Function

        ''' <summary>
        ''' The cell at row RowIndex, column ColumnIndex of the block (1, 1 is its first cell);
        ''' assigning to it sets that cell's value.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Dim r As Integer = row1 + CInt(RowIndex) - 1
                Dim c As Integer = col1 + CInt(ColumnIndex) - 1
                Return New Range(sheet, r, c, r, c)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>
        ''' The value of a cell: Nothing when empty, else a Double, String, Boolean or Date. For a
        ''' block, an array (from 1, 1) of the values. Setting it sets every cell of the block.
        ''' </summary>
        Public Property Value As Object
            Get
                If row1 = row2 AndAlso col1 = col2 Then Return from_cell(sheet.xl.Cell(row1, col1).Value)
                Dim values As Array = Array.CreateInstance(GetType(Object), {row2 - row1 + 1, col2 - col1 + 1}, {1, 1})
                For r As Integer = row1 To row2
                    For c As Integer = col1 To col2
                        values.SetValue(from_cell(sheet.xl.Cell(r, c).Value), r - row1 + 1, c - col1 + 1)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                Dim v As XLCellValue = to_cell(value)
                For r As Integer = row1 To row2
                    For c As Integer = col1 To col2
                        sheet.xl.Cell(r, c).Value = v
                    Next
                Next
            End Set
        End Property

        Private Shared Function from_cell(v As XLCellValue) As Object
            Select Case v.Type
                Case XLDataType.Blank
                    Return Nothing
                Case XLDataType.Boolean
                    Return v.GetBoolean()
                Case XLDataType.Number
                    Return v.GetNumber()
                Case XLDataType.Text
                    Return v.GetText()
                Case XLDataType.DateTime
                    Return v.GetDateTime()
                Case XLDataType.TimeSpan
                    Return Date.FromOADate(v.GetUnifiedNumber())
                Case Else
                    Return v.ToString()
            End Select
        End Function

        Private Shared Function to_cell(value As Object) As XLCellValue
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Blank.Value
            If TypeOf value Is String Then
                ' Excel takes a string that reads as a number as that number, as typing it would.
                Dim d As Double
                If Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, d) AndAlso Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then Return d
                Return CStr(value)
            End If
            Return XLCellValue.FromObject(value, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>The first row of the block.</summary>
        Public ReadOnly Property Row As Integer
            Get
                Return row1
            End Get
        End Property

        ''' <summary>Makes this the selection of its sheet.</summary>
        Public Sub [Select]()
            sheet.selection = Me
        End Sub

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, col1, MAX_ROWS, col2)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(sheet, row1, 1, row2, MAX_COLUMNS)
            End Get
        End Property

        ''' <summary>
        ''' Fits the widths of the block's columns to what their cells hold; columns past the last
        ''' one used are left alone.
        ''' </summary>
        Public Sub AutoFit()
            Dim last As IXLColumn = sheet.xl.LastColumnUsed()
            If last Is Nothing Then Return
            Dim c2 As Integer = Math.Min(col2, last.ColumnNumber())
            If c2 >= col1 Then sheet.xl.Columns(col1, c2).AdjustToContents()
        End Sub

        ''' <summary>Inserts as many empty rows above the block's rows as it has; the rows below move down.</summary>
        Public Sub Insert(Optional Shift As Object = Nothing)
            sheet.xl.Row(row1).InsertRowsAbove(row2 - row1 + 1)
        End Sub

        Public WriteOnly Property Hidden As Object
            Set(value As Object)
                If whole_rows Then
                    If CBool(value) Then sheet.xl.Rows(row1, row2).Hide() Else sheet.xl.Rows(row1, row2).Unhide()
                ElseIf whole_columns Then
                    If CBool(value) Then sheet.xl.Columns(col1, col2).Hide() Else sheet.xl.Columns(col1, col2).Unhide()
                End If
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Object
            Set(value As Object)
                sheet.xl.Columns(col1, col2).Width = CDbl(value)
            End Set
        End Property

        Public WriteOnly Property RowHeight As Object
            Set(value As Object)
                sheet.xl.Rows(row1, row2).Height = CDbl(value)
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment As Object
            Set(value As Object)
                Select Case CInt(value)
                    Case XlVAlign.xlVAlignTop
                        style().Alignment.Vertical = XLAlignmentVerticalValues.Top
                    Case XlVAlign.xlVAlignCenter
                        style().Alignment.Vertical = XLAlignmentVerticalValues.Center
                End Select
            End Set
        End Property

        Public WriteOnly Property WrapText As Object
            Set(value As Object)
                style().Alignment.WrapText = CBool(value)
            End Set
        End Property

        Public WriteOnly Property NumberFormat As Object
            Set(value As Object)
                style().NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Excel's theme colour numbers run from 1 (xlThemeColorDark1, the "Background 1" colour) in the
    ''' order of the file's theme colour indexes, which start at 0.
    ''' </summary>
    Friend Module theme_colors
        Friend Function theme_color_of(excel_theme_color As Integer, tint As Double) As XLColor
            Return XLColor.FromTheme(CType(excel_theme_color - 1, ClosedXML.Excel.XLThemeColor), tint)
        End Function
    End Module

    ''' <summary>The font of a range's cells.</summary>
    Public Class Font

        Private ReadOnly range As Range
        Private theme_color As Integer?
        Private tint As Double

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property Bold As Object
            Set(value As Object)
                range.style().Font.Bold = CBool(value)
            End Set
        End Property

        Public WriteOnly Property ThemeColor As Object
            Set(value As Object)
                theme_color = CInt(value)
                range.style().Font.FontColor = theme_color_of(theme_color.Value, tint)
            End Set
        End Property

        ''' <summary>Lightens (above 0) or darkens (below 0) the theme colour set through this object.</summary>
        Public WriteOnly Property TintAndShade As Object
            Set(value As Object)
                tint = CDbl(value)
                If theme_color.HasValue Then range.style().Font.FontColor = theme_color_of(theme_color.Value, tint)
            End Set
        End Property

    End Class

    ''' <summary>The fill of a range's cells.</summary>
    Public Class Interior

        Private ReadOnly range As Range
        Private theme_color As Integer?
        Private tint As Double

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property Pattern As Object
            Set(value As Object)
                If CInt(value) = XlPattern.xlPatternSolid Then range.style().Fill.PatternType = XLFillPatternValues.Solid
            End Set
        End Property

        ''' <summary>
        ''' The colour of the pattern's lines. The code sets only xlPatternAutomatic, which is what a
        ''' fill has unless told otherwise, so nothing changes in the cells.
        ''' </summary>
        Public WriteOnly Property PatternColorIndex As Object
            Set(value As Object)
            End Set
        End Property

        ''' <summary>
        ''' Tint of the pattern's colour. The code sets only 0, no tint, on the automatic pattern
        ''' colour, so nothing changes in the cells.
        ''' </summary>
        Public WriteOnly Property PatternTintAndShade As Object
            Set(value As Object)
            End Set
        End Property

        ''' <summary>The fill colour as Excel gives it: red + green * 256 + blue * 65536.</summary>
        Public WriteOnly Property Color As Object
            Set(value As Object)
                Dim bgr As Integer = CInt(value)
                theme_color = Nothing
                range.style().Fill.BackgroundColor = XLColor.FromArgb(bgr And &HFF, (bgr >> 8) And &HFF, (bgr >> 16) And &HFF)
            End Set
        End Property

        Public WriteOnly Property ThemeColor As Object
            Set(value As Object)
                theme_color = CInt(value)
                range.style().Fill.BackgroundColor = theme_color_of(theme_color.Value, tint)
            End Set
        End Property

        ''' <summary>Lightens (above 0) or darkens (below 0) the theme colour set through this object.</summary>
        Public WriteOnly Property TintAndShade As Object
            Set(value As Object)
                tint = CDbl(value)
                If theme_color.HasValue Then range.style().Fill.BackgroundColor = theme_color_of(theme_color.Value, tint)
            End Set
        End Property

    End Class

    ''' <summary>The borders of a range: round it and between its cells.</summary>
    Public Class Borders

        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                If CInt(value) = XlLineStyle.xlContinuous Then
                    range.style().Border.OutsideBorder = XLBorderStyleValues.Thin
                    range.style().Border.InsideBorder = XLBorderStyleValues.Thin
                End If
            End Set
        End Property

    End Class

    ''' <summary>The data validation rule of a range's cells.</summary>
    Public Class Validation

        Private ReadOnly range As Range
        Private rule As IXLDataValidation

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        ''' <summary>Removes the rules from the range.</summary>
        Public Sub Delete()
            range.xl_range().Clear(XLClearOptions.DataValidation)
        End Sub

        ''' <summary>
        ''' Adds a rule: a list drawn from the cells Formula1 names ("=$C$16:$C$20"), or a formula
        ''' that must hold ("=ISNUMBER(C7)").
        ''' </summary>
        Public Sub Add([Type] As Object, AlertStyle As Object, [Operator] As Object, Formula1 As Object)
            rule = range.xl_range().CreateDataValidation()
            Dim formula As String = CStr(Formula1)
            If formula.StartsWith("=") Then formula = formula.Substring(1)
            Select Case CInt([Type])
                Case XlDVType.xlValidateList
                    rule.List(formula)
                Case XlDVType.xlValidateCustom
                    rule.Custom(formula)
            End Select
            If CInt(AlertStyle) = XlDVAlertStyle.xlValidAlertStop Then rule.ErrorStyle = XLErrorStyle.Stop
            If CInt([Operator]) = XlFormatConditionOperator.xlBetween Then rule.Operator = XLOperator.Between
        End Sub

        Public WriteOnly Property IgnoreBlank As Boolean
            Set(value As Boolean)
                rule.IgnoreBlanks = value
            End Set
        End Property

        Public WriteOnly Property InCellDropdown As Boolean
            Set(value As Boolean)
                rule.InCellDropdown = value
            End Set
        End Property

        Public WriteOnly Property InputTitle As String
            Set(value As String)
                rule.InputTitle = value
            End Set
        End Property

        Public WriteOnly Property ErrorTitle As String
            Set(value As String)
                rule.ErrorTitle = value
            End Set
        End Property

        Public WriteOnly Property InputMessage As String
            Set(value As String)
                rule.InputMessage = value
            End Set
        End Property

        Public WriteOnly Property ErrorMessage As String
            Set(value As String)
                rule.ErrorMessage = value
            End Set
        End Property

        Public WriteOnly Property ShowInput As Boolean
            Set(value As Boolean)
                rule.ShowInputMessage = value
            End Set
        End Property

        Public WriteOnly Property ShowError As Boolean
            Set(value As Boolean)
                rule.ShowErrorMessage = value
            End Set
        End Property

    End Class

End Namespace
