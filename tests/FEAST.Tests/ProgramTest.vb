Imports FEAST

''' <summary>
''' What every test starts and ends with: no screen of an earlier test left open and no file open,
''' so that nothing of one test (a screen, its timers or error handlers, a file it has deleted)
''' reaches into the next.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Public Sub New()
        clean_up()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        clean_up()
    End Sub

    Private Shared Sub clean_up()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Application.DoEvents()
        current_project = "" : current_fmdb = "" : current_BMDB = ""
    End Sub

End Class
