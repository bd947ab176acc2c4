Imports System.IO

''' <summary>
''' The splash screen shown once at start, closed by Timer1, and the About box (Timer1 off and
''' Label3 hidden). The page shows the program, its version and databases, the projects behind
''' it, and the "show this dialog when program starts" option (US_ShowSplash).
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        Me.Text = My.Application.Info.Title
        splash_page()
    End Sub

    Private Sub splash_page()
        ' The start-up splash carries the moving progress bar; the About box the plain one.
        Dim sp As Object = 0
        If Timer1.Enabled = True Then sp = 1
        Dim lfile As String = LAD_path & "\splash.htm"
        Using sw As StreamWriter = New StreamWriter(lfile)
            General_header(sw, "splash")
            splash_html3(sw, sp, Me.Height)
            Endrep(sw)
        End Using
        WebBrowser1.Navigate(lfile)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim s As String = e.Url.ToString
        Dim link As String = s.Substring(s.LastIndexOf("/") + 1)
        Dim address As String = ""
        Select Case link
            Case "ccc"
                e.Cancel = True
                Me.Close()
                Exit Sub
            Case "des", "sel"
                ' The start-up option is switched and the page drawn again to show it.
                e.Cancel = True
                SaveSetting(Application.ProductName, "Settings", "US_ShowSplash", CStr(link = "sel"))
                splash_page()
                Exit Sub
            Case "000"
                address = "https://www.farmland-tools.example/feast/"
            Case "frm"
                address = "https://www.projecttwo.example/"
            Case "qqq"
                address = "http://www.projectone.example/"
            Case "777"
                address = "https://ec.europa.eu/research/fp7/"
            Case "jjj"
                address = "https://ec.europa.eu/jrc/"
            Case "uuu"
                address = "http://www.farmland-tools.example/csg/"
        End Select
        If address <> "" Then
            ' Web links open in the default browser, not in the splash.
            e.Cancel = True
            Dim procstartinfo As New ProcessStartInfo(address)
            procstartinfo.UseShellExecute = True
            Process.Start(procstartinfo)
        End If
    End Sub

End Class
