Imports System.Reflection
Imports FEAST

''' <summary>
''' What every test starts and ends with: no screen of an earlier test left open and no file open,
''' so that nothing of one test (a screen, its timers or error handlers, a file it has deleted)
''' reaches into the next.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    ' The name the program keeps its settings under.
    Protected Shared ReadOnly program_name As String = GetType(modMain).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product

    ' Mono's stand-in browser engine counts no browsers, so disposing any browser marks the engine
    ' stopped, and a browser of a screen made before that fails to navigate: at whatever moment the
    ' collector disposes a closed screen. One entry in its count keeps the engine started.
    Shared Sub New()
        Dim engine = Type.GetType("Mono.NullBrowser.Base, Mono.WebBrowser, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756")
        If engine IsNot Nothing Then
            CType(engine.GetField("boundControls", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), Hashtable).Add(New Object, Nothing)
        End If
        ' Mono's file dialog opens in the desktop folder when the folder it used last (a folder of
        ' an earlier test, now deleted) is gone, and stops on a message box where there is none.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf stop_timers
    End Sub

    ' When the runner unloads the tests' domain, Mono aborts its timer thread; an abort that lands
    ' while that thread sorts its timers (the registry's pending writes, delays) comes out of the
    ' sort as an unhandled exception, and the runner hangs in its exit. So no timer is left then.
    Private Shared Sub stop_timers(ByVal sender As Object, ByVal e As EventArgs)
        Dim scheduler = GetType(Threading.Timer).GetNestedType("Scheduler", BindingFlags.NonPublic)
        If scheduler Is Nothing Then Return
        Dim instance = scheduler.GetField("instance", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        SyncLock instance
            scheduler.GetField("list", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(instance).Clear()
        End SyncLock
    End Sub

    ' The data folder before the test, given back after it: a test points the program at its own.
    Private ReadOnly data_home_before As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")

    Public Sub New()
        clean_up()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        clean_up()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home_before)
    End Sub

    Private Shared Sub clean_up()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        Application.DoEvents()
        current_project = "" : current_fmdb = "" : current_BMDB = "" : current_user_map = 0
    End Sub

    ' Runs act while a timer hands each dialog it opens to answer, once.
    Protected Shared Sub answering(ByVal answer As Action(Of Form), ByVal act As Action)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 200}
        ' Only the dialog on top is answered, after the tick, so the dialogs it opens in turn
        ' are answered by later ticks.
        AddHandler t.Tick, Sub()
                               Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If top IsNot Nothing AndAlso seen.Add(top) Then top.BeginInvoke(Sub() answer(top))
                           End Sub
        t.Start()
        act()
        t.Stop()
        t.Dispose()
    End Sub

    Protected Shared Function all_controls(ByVal c As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In c.Controls
            found.Add(child)
            found.AddRange(all_controls(child))
        Next
        Return found
    End Function

    ' Types the file name into a file dialog and presses its Save button.
    Protected Shared Sub save_as(ByVal f As Form, ByVal sfile As String)
        all_controls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sfile
        all_controls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
    End Sub

    ' Selects the item shown as text in a list or combo box.
    Protected Shared Sub pick(ByVal items As System.Collections.IList, ByVal text As String, ByVal select_index As Action(Of Integer))
        For i = 0 To items.Count - 1
            If items(i).ToString = text Then select_index(i) : Return
        Next
        Throw New Exception(text & " is not listed")
    End Sub

    ' The row of the land manager's feature grid for a parameter (or data item: -1 name, -3
    ' feature, -4 area).
    Protected Shared Function row_of(ByVal dgv As DataGridView, ByVal row_PID As Integer) As DataGridViewRow
        For Each r As DataGridViewRow In dgv.Rows
            If CInt(r.Cells(0).Value) = row_PID Then Return r
        Next
        Throw New Exception("no row for " & row_PID)
    End Function

End Class
