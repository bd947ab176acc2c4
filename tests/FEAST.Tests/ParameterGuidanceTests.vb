Imports FEAST

' The guidance the land manager writes for the cell chosen in its feature grid, on the central
' database as the start creates it (no features yet).
Public Class ParameterGuidanceTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-guidance-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        current_project = ""
        current_fmdb = ""
        current_feature = Nothing
        current_group = Nothing
        US_AutoSave = True
    End Sub

    <Fact>
    Public Sub Feature_cell_lists_no_options_while_the_central_database_has_no_features()
        Dim sfile = Path.Combine(data_home, "farm.efa")
        current_fmdb = sfile
        CreateNewMDB(sfile, 64, 2)
        farm_area = 0
        arable_area = 0
        QuESSA_arable_area = 0
        store_file_settings(sfile)
        Dim lm As New frmLandManager
        lm.Show()
        Application.DoEvents()
        lm.ToolStripButton1.PerformClick()
        lm.ToolStripButton2.PerformClick()

        lm.DGV_Single.CurrentCell = row_of(lm.DGV_Single, -3).Cells(2)

        Dim guidance = File.ReadAllText(LAD_path.Replace("\", "/") & "/parameter_rep.htm")
        Assert.Contains("<p>Options available:</p>", guidance)
        Assert.DoesNotContain("<li>", guidance)
        lm.Close()
    End Sub

End Class
