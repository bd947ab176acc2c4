Imports FEAST

' The Options page of the settings screen as a new user drives it, in a fresh data
' folder: the options the shipped central database lists, one changed through the option box.
Public Class SettingsTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-settings-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
    End Sub

    <Fact>
    Public Sub Worst_or_best_case_changed_in_the_option_box_is_listed_and_taken_by_the_program()
        SaveSetting(program_name, "Settings", "US_WorstBestCase", "2")
        modMain.start_up()
        Dim fs As New frmSettings
        fs.Show()
        Dim row = fs.OptionsGrid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("Option title").Value = "Worst or best case")
        Assert.Equal("Impacts", row.Cells("Category").Value)
        Assert.Equal("Average case", row.Cells("Setting").Value)

        fs.OptionsGrid.CurrentCell = row.Cells("Option title")
        answering(Sub(f)
                      Dim box = CType(f, frmMyInputBox)
                      pick(box.ComboBox1.Items, "Best case", Sub(i) box.ComboBox1.SelectedIndex = i)
                      box.Button1.PerformClick()
                  End Sub, Sub() fs.ToolStripButton1.PerformClick())

        row = fs.OptionsGrid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("Option title").Value = "Worst or best case")
        Assert.Equal("Best case", row.Cells("Setting").Value)
        Assert.Equal(1, US_WorstBestCase)
        fs.Close()
    End Sub

End Class
