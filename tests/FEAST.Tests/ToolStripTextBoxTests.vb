Imports FEAST

''' <summary>
''' The text boxes of the screens' tool strips (names, searches, find boxes) are laid out at their
''' designed width, so that a person can type in them: Mono sizes a tool-strip text box from its
''' text, and an empty one had no width.
''' </summary>
Public Class ToolStripTextBoxTests
    Inherits ProgramTest

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "feast-boxes-" & Guid.NewGuid().ToString("N"))

    ' The program started in development mode in a data folder of the test's own, with a feature
    ' in the central database (the impact screen opens on one) and a new monitoring file open for
    ' the biodiversity screens.
    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "data"))
        Directory.CreateDirectory(folder)
        modMain.start_up()
        HQ_flag = 1
        Dim db = New DAO.DBEngine().OpenDatabase(efadb)
        Dim rs = db.OpenRecordset("SELECT * from [F01 Features]")
        rs.AddNew()
        rs.Fields("Feature name").Value = "Hedgerow"
        rs.Update()
        db.Close()
        SaveSetting(program_name, "Settings", "US_BackgroundMap", "0")
        current_BMDB = Path.Combine(folder, "monitoring.bmd")
        CreateNewMDB_BMDB(current_BMDB, 64, 4)
        MapViewer_Mode = MapViewerMode.BioMonEditor
    End Sub

    <Fact>
    Public Sub Tool_strip_text_boxes_of_the_screens_show_at_their_designed_width()
        Dim narrow As New List(Of String)
        For Each screen As Form In {New frmAdminCentral, New frmAdminFW, New frmAdminFeatures, New frmAdminImpact, New frmAdminIndicators, New frmAdminParameters, New frmAdminSpatial, New frmBioMonData, New frmGIS, New frmGISGen, New frmGISBioMon}
            screen.Show()
            Application.DoEvents()
            ' Width is the designed width; the hosted text box is the one shown.
            For Each box In all_controls(screen).OfType(Of ToolStrip).SelectMany(Function(s) s.Items.OfType(Of ToolStripTextBox))
                If box.Control.Width < box.Width Then narrow.Add(screen.Name & "." & box.Name & " " & box.Control.Width)
            Next
            screen.Dispose()
        Next
        Assert.Empty(narrow)
    End Sub

End Class
