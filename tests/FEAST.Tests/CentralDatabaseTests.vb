Imports FEAST

' The central database as the start makes it on a clean machine, filled by an administrator on the
' admin screens, then used by a new data file in the land manager.
Public Class CentralDatabaseTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-central-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
    End Sub

    ' Opens a screen with a button of the admin panel, fills it in and closes it.
    Private Shared Sub on_screen(Of T As Form)(ByVal button As ToolStripButton, ByVal fill As Action(Of T))
        answering(Sub(f)
                      fill(f)
                      f.Close()
                  End Sub, Sub() button.PerformClick())
    End Sub

    <Fact>
    Public Sub Admin_entries_are_offered_by_a_new_data_file_and_shown_in_its_impact_report()
        modMain.start_up()
        Assert.True(File.Exists(efadb))
        HQ_flag = 1
        Dim ac As New frmAdminCentral
        ac.Show()
        on_screen(Of frmAdminIndicators)(ac.ToolStripButton10,
            Sub(fi)
                fi.ToolStripTextBox1.Text = "Pollinators"
                fi.ToolStripButton1.PerformClick()
                pick(fi.ListBox1.Items, "Pollinators", Sub(i) fi.ListBox1.SelectedIndex = i)
                For Each r As DataGridViewRow In fi.IndiDetailsGrid.Rows
                    If r.Cells("Parameter").Value = "Type" Then r.Cells("Value").Value = "M"
                    If r.Cells("Parameter").Value = "Category 01" Then r.Cells("Value").Value = "B"
                Next
                fi.ToolStripButton2.PerformClick()
            End Sub)
        on_screen(Of frmAdminParameters)(ac.ToolStripButton5,
            Sub(fp)
                fp.ToolStripTextBox2.Text = "Hedge cutting"
                fp.ToolStripButton5.PerformClick()
                fp.ToolStripTextBox4.Text = "Every year"
                fp.ToolStripButton10.PerformClick()
            End Sub)
        ' the feature, with the indicator as its impact
        on_screen(Of frmAdminFeatures)(ac.ToolStripButton6,
            Sub(fa)
                fa.ToolStripTextBox1.Text = "Hedgerow"
                fa.ToolStripButton1.PerformClick()
                pick(fa.ListBox1.Items, "Hedgerow", Sub(i) fa.ListBox1.SelectedIndex = i)
                fa.TabControl1.SelectedIndex = 2
                fa.ToolStripTextBox2.Text = "Pollinators"
                fa.ToolStripButton7.PerformClick()
                pick(fa.ListBox4.Items, "Pollinators", Sub(i) fa.ListBox4.SelectedIndex = i)
                fa.ToolStripButton4.PerformClick()
                fa.ToolStripButton3.PerformClick()
            End Sub)
        ' the impact's equation: twice the feature's area in hectares
        on_screen(Of frmAdminImpact)(ac.ToolStripButton8,
            Sub(fm)
                pick(fm.ToolStripComboBox1.Items, "Hedgerow", Sub(i) fm.ToolStripComboBox1.SelectedIndex = i)
                fm.TabControl1.SelectedIndex = 1
                fm.TextBox5.Text = "2 * FeatureArea / 10000"
                fm.ToolStripButton1.PerformClick()
            End Sub)
        ac.Close()
        ' the indicator is one that new data files start with: picked on the settings screen with
        ' no data file open
        Dim fs As New frmSettings
        fs.Show()
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fs.IndGrid, {New DataGridViewCellEventArgs(0, 0)})
        fs.Close()

        ' the program started again reads the administrator's entries
        modMain.start_up()
        ' data saved as it is entered and its impacts shown, whatever an earlier run chose
        US_AutoSave = True : US_DisplayImpactsLFM = True
        Dim lm As New frmLandManager
        lm.Show()
        answering(Sub(f) save_as(f, Path.Combine(data_home, "farm.efa")), Sub() lm.NewToolStripMenuItem.PerformClick())
        lm.ToolStripButton1.PerformClick()
        lm.ToolStripButton2.PerformClick()
        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -3).Cells(2)
        lm.DGV_Single.BeginEdit(False)
        Application.DoEvents()
        Dim types As ComboBox = lm.DGV_Single.EditingControl
        Assert.Equal({"Hedgerow"}, types.Items.Cast(Of Object).Select(Function(x) x.ToString))
        types.SelectedIndex = 0
        lm.DGV_Single.EndEdit()
        Assert.Single(lm.DGV_Single.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("Item").Value = "Hedge cutting"))
        row_of(lm.DGV_Single, -4).Cells(2).Value = "25000"
        lm.ToolStripButton10.PerformClick()

        Dim report = File.ReadAllText(LAD_path.Replace("\", "/") & "/impact_data.htm")
        Assert.Contains("Pollinators", report)
        Assert.Contains("<td class=s1>5</td>", report)
    End Sub

End Class
