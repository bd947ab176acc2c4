' Finishes an HTML report through a caller-supplied writer, either by closing the body and html
' tags alone or by first adding a small-print footer with the product name, version and a
' disclaimer.
Partial Module modHTML

    ''' <summary>
    ''' The writer is late-bound, so any object with a writeline method works, and the caller must
    ''' already have opened body and html.
    ''' </summary>
    Public Sub Endrep(ByVal writer)

        writer.writeline("</body>")
        writer.writeline("</html>")

    End Sub
    ''' <summary>
    ''' Callers should use either this or Endrep, not both, since each writes the closing tags.
    ''' </summary>
    Public Sub Endrep_disclaimer(ByVal writer)

        writer.writeline("<p></p>")
        writer.writeline("<hr>")
        writer.writeline("<small>")
        writer.writeline("<p>" & My.Application.Info.ProductName & " (" & dev_version & " Version: " & My.Application.Info.Version.ToString & ")<br>")

        writer.writeline("<p><strong>Disclaimer:</strong>")
        Dim disclaimer As Object = ""
        disclaimer = disclaimer & "The report has been generated using the software and database versions stipulated above. "
        disclaimer = disclaimer & "You should always ensure that you have the latest versions installed to ensure you are using the most reliable information. "
        ' Chr(34) puts double quotes around each href value inside the concatenated string.
        disclaimer = disclaimer & "<a href=" & Chr(34) & "uuu" & Chr(34) & ">Click here to check for updates</a> or visit the <a href=" & Chr(34) & "web" & Chr(34) & ">software website</a> to ensure you have the latest version. "
        disclaimer = disclaimer & "It is also recommended that you consult the regulations in your Member State and/or seek the advice of a qualified advisor, prior to making any important decisions (i.e. use this tool to support your decision making process, not replace it). "
        disclaimer = disclaimer & "The developers of the software and its partners (including the QuESSA and H2020 Framework project partners) will not be liable for any loss or damage caused by using the software or its outputs (see software licence for full details - accepted during installation of the software). "
        writer.writeline(disclaimer & "</p>")

        writer.writeline("</small>")
        ' These repeat Endrep's closing tags rather than calling it.
        writer.writeline("</body>")
        writer.writeline("</html>")

    End Sub

End Module
