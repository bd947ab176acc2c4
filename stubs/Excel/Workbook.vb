' Stands in for Microsoft Excel's workbooks (Microsoft.Office.Interop.Excel Workbooks, Workbook and
' Sheets). A workbook is a ClosedXML workbook: Add makes an empty one, Open reads an .xlsx file and
' SaveAs/Save write one.

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>The workbooks open in one Excel instance.</summary>
    Public Class Workbooks

        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' A new workbook, as Excel makes one: a single empty sheet named Sheet1, active.
        ''' </summary>
        Public Function Add() As Workbook
            Dim xl As New XLWorkbook()
            xl.Worksheets.Add("Sheet1")
            Return opened(New Workbook(app, xl, Nothing))
        End Function

        ''' <summary>Reads the .xlsx file; the workbook opens on the sheet that was active when it was saved.</summary>
        Public Function Open(Filename As String) As Workbook
            Return opened(New Workbook(app, New XLWorkbook(Filename), Filename))
        End Function

        Private Function opened(wb As Workbook) As Workbook
            app.open_workbooks.Add(wb)
            app.active_workbook = wb
            Return wb
        End Function

    End Class

    ''' <summary>One open workbook and its sheets.</summary>
    Public Class Workbook

        Friend ReadOnly app As Application
        Friend ReadOnly xl As XLWorkbook
        Friend full_name As String
        Friend active_sheet As Worksheet
        Private ReadOnly sheet_objects As New Dictionary(Of IXLWorksheet, Worksheet)
        Private ReadOnly sheets_collection As Sheets

        Friend Sub New(app As Application, xl As XLWorkbook, full_name As String)
            Me.app = app
            Me.xl = xl
            Me.full_name = full_name
            sheets_collection = New Sheets(Me)
            Dim first As IXLWorksheet = xl.Worksheets.FirstOrDefault(Function(w) w.TabActive)
            If first Is Nothing Then first = xl.Worksheet(1)
            active_sheet = sheet_of(first)
        End Sub

        ''' <summary>The one Worksheet object kept for each sheet, so its selection and view stay with it.</summary>
        Friend Function sheet_of(xlws As IXLWorksheet) As Worksheet
            Dim ws As Worksheet = Nothing
            If Not sheet_objects.TryGetValue(xlws, ws) Then
                ws = New Worksheet(Me, xlws)
                sheet_objects(xlws) = ws
            End If
            Return ws
        End Function

        Public ReadOnly Property Sheets As Sheets
            Get
                Return sheets_collection
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return sheets_collection
            End Get
        End Property

        ''' <summary>Writes the workbook to the file it was opened from or last saved as.</summary>
        Public Sub Save()
            save_as(full_name)
        End Sub

        Friend Sub save_as(Filename As String)
            ' The active sheet is the one the file opens on, and the only selected tab.
            For Each w As IXLWorksheet In xl.Worksheets
                w.TabSelected = w Is active_sheet.xl
            Next
            active_sheet.xl.SetTabActive()
            xl.SaveAs(Filename)
            full_name = Filename
        End Sub

        ''' <summary>
        ''' Closes the workbook, saving it first when SaveChanges is True, and frees what it holds.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            xl.Dispose()
            app.open_workbooks.Remove(Me)
            If app.active_workbook Is Me Then app.active_workbook = app.open_workbooks.LastOrDefault()
        End Sub

    End Class

    ''' <summary>The sheets of a workbook, in tab order, counted from 1.</summary>
    Public Class Sheets

        Private ReadOnly wb As Workbook

        Friend Sub New(wb As Workbook)
            Me.wb = wb
        End Sub

        ''' <summary>A sheet by its position (a number) or by its name (a string).</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return wb.sheet_of(wb.xl.Worksheet(CStr(Index)))
                Return wb.sheet_of(wb.xl.Worksheet(CInt(Index)))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return wb.xl.Worksheets.Count
            End Get
        End Property

        ''' <summary>
        ''' Adds an empty sheet after the given one, named SheetN with the first number not taken,
        ''' and makes it the active sheet.
        ''' </summary>
        Public Function Add(After As Object) As Worksheet
            Dim after_sheet As Worksheet = After
            Dim n As Integer = wb.xl.Worksheets.Count + 1
            Do While wb.xl.Worksheets.Contains("Sheet" & n)
                n += 1
            Loop
            Dim ws As Worksheet = wb.sheet_of(wb.xl.Worksheets.Add("Sheet" & n, after_sheet.xl.Position + 1))
            ws.Activate()
            Return ws
        End Function

    End Class

End Namespace
