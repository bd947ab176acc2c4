''' <summary>
''' Small routines the screens and modules share: error reports, the internet check, the update
''' download, and the rounding and time text of numbers shown to the user.
''' </summary>
Module modUtilities

    ''' <summary>
    ''' Tells the user about an error no routine caught and offers to report it by email. The other
    ''' screens close themselves after the report, which the message says; the home screen
    ''' (home_screen True) stays open.
    ''' </summary>
    Public Sub unhandled_error_reporting(ByVal error_description As Object, ByVal screen_name As Object, ByVal error_number As Object, ByVal error_details As Object, ByVal home_screen As Boolean)
        Dim closing_text As Object = ""
        If home_screen = False Then closing_text = vbNewLine & vbNewLine & "The " & screen_name & " will now close."
        Dim msg_result As Object = MsgBox("An error occurred in the " & screen_name & ":" & vbNewLine & vbNewLine & error_description & closing_text & vbNewLine & vbNewLine & "Would you like to report this error via email?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "FEAST Software: Unknown error")
        If msg_result = vbYes Then
            report_Error(error_number, error_description, screen_name, error_details)
        End If
    End Sub

    ''' <summary>
    ''' Opens the user's mail client with an error report addressed to the FEAST development team:
    ''' the software version, the error number and description, where it happened and any details
    ''' (e.g. the stack trace). With no mail client nothing happens.
    ''' </summary>
    Public Sub report_Error(ByVal error_number As Object, ByVal error_description As Object, ByVal error_location As Object, ByVal error_details As Object)
        Dim sendto = "updates@feast-software.example"
        Dim subject_text = My.Application.Info.Title & " - " & dev_version & " version: " & My.Application.Info.Version.ToString & ": Error report"
        Dim body_text = "Error number: " & error_number & vbNewLine & "Description: " & error_description & vbNewLine & "Location: " & error_location & vbNewLine & vbNewLine & error_details

        Dim mailToLink As String = String.Format("mailto:{0}?subject={1}&body={2}", System.Uri.EscapeDataString(sendto), System.Uri.EscapeDataString(subject_text), System.Uri.EscapeDataString(body_text))
        Try
            Process.Start(mailToLink)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True when the computer has a working network connection, which the map tiles, the place
    ''' search and the GBIF look-ups need.
    ''' </summary>
    Public Function internet_check_generic() As Boolean
        Return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
    End Function

    ''' <summary>
    ''' The update the settings screen offers: the FEAST website's download page is opened for the
    ''' installer, and the program closes so the installer can replace it.
    ''' </summary>
    Public Sub installer_download()
        Open_File_Generic("https://www.feast-software.example/")
        End
    End Sub

    ''' <summary>
    ''' A time in seconds as text, e.g. 125 gives "2 minutes 5 seconds" and 40 gives "40 seconds".
    ''' Seconds are rounded to whole seconds.
    ''' </summary>
    Public Function ConvertSecondsToMinutesAndSeconds(ByVal seconds As Object) As String
        Dim total As Long = CLng(Math.Round(CDbl(seconds)))
        Dim minutes As Long = total \ 60
        Dim secs As Long = total Mod 60
        Dim text As String = secs & If(secs = 1, " second", " seconds")
        If minutes > 0 Then
            text = minutes & If(minutes = 1, " minute ", " minutes ") & text
        End If
        Return text
    End Function

    ''' <summary>
    ''' Rounds a value for display by its size: three significant figures, and whole numbers from
    ''' 100 up, e.g. 1234.56 gives 1235, 12.345 gives 12.3 and 0.012345 gives 0.0123.
    ''' </summary>
    Public Function Round_By_Size(ByVal value As Object) As Object
        Dim v As Double = CDbl(value)
        If v = 0 Then Return 0
        Dim decimals As Integer = 2 - CInt(Math.Floor(Math.Log10(Math.Abs(v))))
        If decimals < 0 Then decimals = 0
        If decimals > 15 Then decimals = 15
        Return Math.Round(v, decimals)
    End Function

    ''' <summary>
    ''' 1 when the text already holds the decimal symbol of the user's number format (so another
    ''' may not be typed), otherwise 0.
    ''' </summary>
    Public Function decimalcheck(ByVal text As Object) As Integer
        If InStr(text & "", decimal_sym) > 0 Then Return 1
        Return 0
    End Function

End Module
