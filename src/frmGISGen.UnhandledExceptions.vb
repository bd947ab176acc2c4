' Reports exceptions that escape form code and then closes the form. Each handler reads the
' exception's HResult through reflection on a private field, builds a message and stack text, and
' passes them to unhandled_error_reporting, tagged with the map viewer mode. The thread handler
' builds its trace with file information, while the domain handler adds the inner exception's
' message and trace. A browser handler suppresses the context menu.
Partial Class frmGISGen
    Inherits System.Windows.Forms.Form


#Region "error_reporting"

    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim err_number As Object = 0
        Dim err_msg As Object
        Dim err_stack As Object = ""

        ' Reads the non-public _HResult field by reflection; if that field does not exist, the
        ' number falls back to 0 instead of failing.
        Dim fi As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim err_no As Integer = If(fi Is Nothing, 0, CInt(fi.GetValue(e.Exception)))
        err_number = err_no

        err_msg = "Form level: Exception: " & e.Exception.Message

        Dim rstack As Object
        Dim st As New StackTrace(e.Exception, True)
        rstack = st.ToString

        err_stack = "Exception:" & vbCrLf & rstack
        unhandled_error_reporting(CStr(err_msg), "Map viewer: " & MapViewer_Mode, CInt(err_number), CStr(err_stack), False)
        Close()

    End Sub

    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim err_number As Object
        Dim err_msg As Object

        Dim ex As Exception = DirectCast(e.ExceptionObject, Exception)
        Dim fi As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim err_no As Integer = If(fi Is Nothing, 0, CInt(fi.GetValue(ex)))


        Dim err_stack As Object
        Dim err_stack1 As Object = ex.StackTrace.ToString
        ' With no inner exception this is empty text, so the report keeps the same layout.
        Dim err_stack2 As Object = If(ex.InnerException Is Nothing, "", ex.InnerException.StackTrace)
        err_stack = "Exception:" & vbCrLf & err_stack1 & vbCrLf & vbCrLf & "Inner exception:" & vbCrLf & err_stack2
        err_number = err_no
        err_msg = "Form level: Exception: " & ex.Message & "; Inner exception: " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message)

        unhandled_error_reporting(CStr(err_msg), "Map viewer: " & MapViewer_Mode, CInt(err_number), CStr(err_stack), False)
        Close()

    End Sub
#End Region
    Private Sub WebContextMenuShowing(sender As Object, e As System.Windows.Forms.HtmlElementEventArgs)
        ' Setting ReturnValue to False cancels the browser's default context menu.
        e.ReturnValue = False

    End Sub


End Class
