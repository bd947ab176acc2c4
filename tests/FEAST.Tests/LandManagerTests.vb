Imports FEAST

' The land and feature manager as the home screen opens it, driven through its own menus, toolbar,
' tree and grids. Each test starts the program on a fresh data folder; the central database then
' gets one landscape feature, one parameter and one indicator, as an administrator enters them.
Public Class LandManagerTests
    Implements IDisposable

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-land-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly old_home As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    Private ReadOnly forms As New List(Of Form)
    Private PID, FID, IID As Integer

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        central_data()
        ' the start again, so its lookups hold the administrator's entries
        modMain.start_up()
        current_project = ""
        current_fmdb = ""
        current_feature = Nothing
        current_group = Nothing
        US_AutoSave = True
        US_DisplayImpactsLFM = True
        US_WorstBestCase = 2
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In forms
            f.Dispose()
        Next
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", old_home)
    End Sub

    Private Sub central_data()
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        PID = add_row(db, "P01 Parameters", "Parameter name", "Hedge cutting", "Order", 1, "Parameter SEI", 1, "Whole farm", True)
        ' the pasture base every new feature starts with
        add_row(db, "P01 Parameters", "PID", 138, "Parameter name", "Pasture base", "Order", 2, "Parameter SEI", 1)
        add_row(db, "P02 Parameter classes", "CID", 700, "PID", 138, "Class name", "Permanent pasture")
        add_row(db, "P02 Parameter classes", "PID", PID, "Class name", "Every year")
        add_row(db, "P02 Parameter classes", "PID", PID, "Class name", "Every third year")
        FID = add_row(db, "F01 Features", "Feature name", "Hedgerow", "Hidden", "N", "Include HabCon", True)
        IID = add_row(db, "A01 Indicator List", "Indicator name", "Pollinators", "Type", "M", "Category 01", "B", "Impact direction", "P", "Scaling", "Y", "Active", "Y", "Selected", "X")
        add_row(db, "A02 Indicator-Parameters", "IID", IID, "FID", FID, "PID", PID, "Mgt Coeff", 0)
        Dim IGID = add_row(db, "A03 Indicator Groups", "Indicator group name", "Pollination")
        add_row(db, "A04 Indicator Groups IGID-IID Links", "IGID", IGID, "IID", IID)
        add_row(db, "I01 Feature-Impact", "FID", FID, "IID", IID, "Min value", 0, "Max value", 10)
        ' the impact is twice the feature's area in hectares
        add_row(db, "I03 Impact Equations", "FID", FID, "IID", IID, "Equation", "2 * FeatureArea / 10000")
        db.Close()
    End Sub

    Private Shared Function add_row(ByVal db As DAO.Database, ByVal table As String, ByVal ParamArray pairs() As Object) As Object
        Dim rs = db.OpenRecordset("SELECT * from [" & table & "]")
        rs.AddNew()
        For i = 0 To pairs.Length - 1 Step 2
            rs.Fields(pairs(i)).Value = pairs(i + 1)
        Next
        rs.Update()
        rs.MoveLast()
        add_row = rs.Fields(0).Value
        rs.Close()
    End Function

    ' A new data file, made as the land manager's New command makes it, then opened in the land
    ' manager as the home screen opens it.
    Private Function opened_on_new_file() As frmLandManager
        Dim sfile = Path.Combine(data_home, "farm " & forms.Count & ".efa")
        current_fmdb = sfile
        CreateNewMDB(sfile, 64, 2)
        farm_area = 0
        arable_area = 0
        QuESSA_arable_area = 0
        store_file_settings(sfile)
        Dim f As New frmLandManager
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Writes a value into the feature grid's row of a parameter, as the user picks or types it.
    Private Shared Sub set_value(ByVal dgv As DataGridView, ByVal row_PID As Integer, ByVal value As String)
        For Each r As DataGridViewRow In dgv.Rows
            If CInt(r.Cells(0).Value) = row_PID Then r.Cells(2).Value = value : Exit Sub
        Next
        Throw New Exception("no row for " & row_PID)
    End Sub

    ' Runs act while a timer hands each dialog it opens to answer, once.
    Private Shared Sub answering(ByVal answer As Action(Of Form), ByVal act As Action)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 200}
        ' Only the dialog on top is answered, after the tick, so the dialogs it opens in turn
        ' are answered by later ticks.
        AddHandler t.Tick, Sub()
                               Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                               If top IsNot Nothing AndAlso seen.Add(top) Then top.BeginInvoke(Sub() answer(top))
                           End Sub
        t.Start()
        act()
        t.Stop()
        t.Dispose()
    End Sub

    Private Shared Function all_controls(ByVal c As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In c.Controls
            found.Add(child)
            found.AddRange(all_controls(child))
        Next
        Return found
    End Function

    ' Clicks the dialog's button with this caption.
    Private Shared Sub click(ByVal f As Form, ByVal caption As String)
        For Each b In all_controls(f).OfType(Of Button)()
            If b.Text.Replace("&", "") = caption Then b.PerformClick() : Exit Sub
        Next
        Throw New Exception("no button " & caption & " on " & f.Text)
    End Sub

    <Fact>
    Public Sub Explore()
        Dim lm = opened_on_new_file()
        Console.WriteLine("nodes=" & lm.TreeView.Nodes.Count & " title=" & lm.Text)
        lm.ToolStripButton1.PerformClick()
        Console.WriteLine("sel=" & lm.TreeView.SelectedNode.Name)
        lm.ToolStripButton2.PerformClick()
        Console.WriteLine("sel=" & lm.TreeView.SelectedNode.Name & " single=" & lm.DGV_Single.Visible)
        US_AutoSave = False
        set_value(lm.DGV_Single, -3, "Hedgerow")
        set_value(lm.DGV_Single, -4, "25000")
        set_value(lm.DGV_Single, PID, "Every year")
        lm.ToolStripButton10.PerformClick()
        answering(Sub(f)
                      Console.WriteLine("dialog " & f.GetType().FullName & " '" & f.Text & "' modal=" & f.Modal)
                      For Each c In all_controls(f)
                          Console.WriteLine("   " & c.GetType().Name & " " & c.Name & " '" & c.Text & "'")
                      Next
                      If TypeOf f Is frmDataEditGen Then
                          Dim g As frmDataEditGen = f
                          set_value(g.DGV_Single, PID, "Every third year")
                          g.ToolStripButton18.PerformClick()
                          g.Close()
                      Else
                          click(f, "Yes")
                      End If
                  End Sub, Sub() lm.WholeFarmParametersToolStripMenuItem.PerformClick())
        Console.WriteLine("after wf: " & get_parameter_valueID(1, PID))
    End Sub

End Class
