' Stands in for Microsoft Excel and its interop assembly (Microsoft.Office.Interop.Excel): the Excel
' application that CreateObject("Excel.Application") starts. There is no Excel here; the workbooks are
' held, read and written as .xlsx files by ClosedXML.

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' One Excel instance: its open workbooks, the active workbook, and through it the active sheet,
    ''' its cells and the selection.
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application

        Friend ReadOnly open_workbooks As New List(Of Workbook)
        Friend active_workbook As Workbook
        Private ReadOnly workbooks_collection As Workbooks
        Private ReadOnly window As Window

        Public Sub New()
            workbooks_collection = New Workbooks(Me)
            window = New Window(Me)
        End Sub

        ' Nothing is shown on screen here: the flag is only kept.
        Public Property Visible As Boolean

        ' No prompt is ever shown here (a SaveAs overwrites an existing file either way): the flag
        ' is only kept.
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return workbooks_collection
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return active_workbook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                If active_workbook Is Nothing Then Return Nothing
                Return active_workbook.active_sheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                If active_workbook Is Nothing Then Return Nothing
                Return window
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return active_workbook.Sheets
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return ActiveSheet.Cells
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return ActiveSheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public ReadOnly Property Rows(RowIndex As Object) As Range
            Get
                Return ActiveSheet.rows_of(RowIndex)
            End Get
        End Property

        Public ReadOnly Property Columns(ColumnIndex As Object) As Range
            Get
                Return ActiveSheet.Columns(ColumnIndex)
            End Get
        End Property

        ''' <summary>The selected range of the active sheet.</summary>
        Public ReadOnly Property Selection As Object
            Get
                Return ActiveSheet.selection
            End Get
        End Property

        ''' <summary>The first cell of the active sheet's selection.</summary>
        Public ReadOnly Property ActiveCell As Range
            Get
                Dim s As Range = ActiveSheet.selection
                Return New Range(s.sheet, s.row1, s.col1, s.row1, s.col1)
            End Get
        End Property

        ''' <summary>
        ''' Closes every workbook without saving and frees what they hold.
        ''' </summary>
        Public Sub Quit()
            For Each wb As Workbook In open_workbooks.ToArray()
                wb.Close(False)
            Next
            active_workbook = Nothing
        End Sub

    End Class

End Namespace
