' Both exception handlers turn an unhandled exception into an error report and then close the
' form: each clears NoCloseFlag, reads the exception's HResult, builds location and description
' text, and passes them to unhandled_error_reporting before calling Me.Close. One handler covers
' exceptions on the UI thread and the other covers the application domain. A third handler stops
' the web control's context menu from appearing.
Imports System.ComponentModel
Imports MapWinGIS
Imports System.Reflection

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

#Region "ThreadException"

    'This subroutine traps all unhandled exceptions that occur in the main UI thread

    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        NoCloseFlag = False

        Dim errorNum As Object = 0
        Dim errorDesc As Object = ""

        ' The HResult is read by reflection from Exception's private "_HResult" field, and
        ' errorNum becomes 0 if that field cannot be found.
        Dim hresultField As FieldInfo = GetType(Exception).GetField("_HResult", BindingFlags.Instance Or BindingFlags.NonPublic)

        errorNum = If(hresultField IsNot Nothing, CInt(hresultField.GetValue(e.Exception)), 0)

        Dim errorlocation As Object = "Form level: Exception: " & e.Exception.Message
        ' Passing True makes the trace include file and line details wherever debug symbols are
        ' available.
        Dim st As New StackTrace(e.Exception, True)

        Dim errormessage As Object = st.ToString
        errorDesc = "Exception:" & vbCr & vbLf & errormessage

        unhandled_error_reporting(errorlocation, "Map Editor", errorNum, errorDesc, False)

        Me.Close()

    End Sub

    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

        NoCloseFlag = False

        Dim errorNum As Object = 0
        Dim errorDesc As Object

        Dim MyException As Exception = e.ExceptionObject
        Dim hresultField As FieldInfo = GetType(Exception).GetField("_HResult", BindingFlags.Instance Or BindingFlags.NonPublic)

        errorNum = If(hresultField IsNot Nothing, CInt(hresultField.GetValue(MyException)), 0)
        Dim StackTrace As Object = MyException.StackTrace.ToString
        Dim InnerStackTrace As Object = ""
        Dim InnerMessage As String = ""
        ' Without an inner exception, both inner values stay empty, so the "Inner exception:"
        ' labels still appear with nothing after them.
        If MyException.InnerException IsNot Nothing Then
            InnerStackTrace = MyException.InnerException.StackTrace
            InnerMessage = MyException.InnerException.Message
        End If
        errorDesc = "Exception:" & vbCr & vbLf & StackTrace & vbCr & vbLf & vbCr & vbLf & "Inner exception:" & vbCr & vbLf & InnerStackTrace

        Dim errorlocation As Object = "Form level: Exception: " & MyException.Message & "; Inner exception: " & InnerMessage

        unhandled_error_reporting(errorlocation, "Map Editor", errorNum, errorDesc, False)

        Me.Close()

    End Sub

    Private Sub WebContextMenuShowing(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        ' Setting ReturnValue to False cancels the browser's default context menu.
        e.ReturnValue = False
    End Sub

#End Region

End Class
