Imports System.Diagnostics
Imports System.Net
Imports System.Reflection
Imports FEAST

''' <summary>
''' The lookups on the web services (GBIF species, epsg.io coordinates, LocationIQ places),
''' against the stand-in stubs/WebServices started on a free port, with the program's settings
''' pointed at it; and Development > Transform coordinates on the home screen.
''' </summary>
Public Class WebServiceTests
    Inherits ProgramTest

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "feast-web-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly service As Process

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", folder)
        modMain.start_up()
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim exe = Path.Combine(Path.GetDirectoryName(GetType(WebServiceTests).Assembly.Location), "WebServices.exe")
        service = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' It says so once it listens.
        service.StandardOutput.ReadLine()
        US_WebService_GBIF = "http://127.0.0.1:" & port & "/gbif/v1/"
        US_WebService_EPSG = "http://127.0.0.1:" & port & "/epsg/"
        US_WebService_LocationIQ = "http://127.0.0.1:" & port & "/locationiq/v1/"
    End Sub

    ' The settings go back to the user's (the real services), and the stand-in stops.
    Public Overrides Sub Dispose()
        modMain.start_up()
        service.Kill()
        service.Dispose()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub Species_are_found_on_GBIF_by_name_and_key()
        Assert.Equal("1340361", get_species_common_name_GBIF_nubKey("Bombus terrestris"))
        Assert.Equal("Buff-tailed Bumblebee", get_species_common_name_GBIF_vernacularName("1340361"))
        Assert.Contains("""family"":""Apidae""", get_species_details_from_GBIF_using_nubKey("1340361", 1))
        Assert.Equal("No nubKey", get_species_common_name_GBIF_nubKey("Nonexistus fictus"))
    End Sub

    <Fact>
    Public Sub Coordinates_are_transformed_on_epsg_io()
        ' London, given in ETRS89 LAEA Europe.
        get_transformed_coordinates(3620438, 3203903, 0, 3035, 4326)
        Assert.Equal(51.5074, transformed_coordinates.Latitude, 3)
        Assert.Equal(-0.1278, transformed_coordinates.Longitude, 3)
    End Sub

    <Fact>
    Public Sub Places_are_found_on_LocationIQ_and_a_made_up_one_is_not()
        Dim place = GetLatLon_locationIQ("Wageningen")
        Assert.Equal(51.9692, place.Latitude)
        Assert.Equal(5.6654, place.Longitude)
        Assert.Null(GetLatLon_locationIQ("Nowhereville"))
    End Sub

    <Fact>
    Public Sub Transform_coordinates_shows_the_point_in_the_target_system()
        US_ShowSplash = False
        Dim home As New frmMain
        home.Show()
        Dim entries As New Queue(Of String)({"3620438", "3203903", "0", "3035", "4326"})
        Dim message As String = ""
        answering(Sub(f)
                      If TypeOf f Is frmMyInputBox Then
                          CType(f, frmMyInputBox).TextBox1.Text = entries.Dequeue()
                          CType(f, frmMyInputBox).Button1.PerformClick()
                      Else
                          ' a message box: its text is kept in a field of its own
                          message = String.Join(" | ", f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))))
                          f.Close()
                      End If
                  End Sub, Sub() home.TransformCoordinatesToolStripMenuItem.PerformClick())
        Assert.Empty(entries)
        Assert.Matches("Latitude: 51\.50\d*\s+Longitude: -0\.12\d*", message)
        home.Dispose()
    End Sub

End Class
