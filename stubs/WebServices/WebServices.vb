' Stands in for the three web services the program looks things up in, which can't be reached
' here: the GBIF species API (under /gbif/v1/, see Gbif.vb), the epsg.io coordinate
' transformation (under /epsg/, see Epsg.vb) and the LocationIQ place search (under
' /locationiq/v1/, see LocationIQ.vb). A console program listening on 127.0.0.1 at the port its
' command line gives:
'
'     mono WebServices.exe 8123
'
' The program's settings US_WebService_GBIF, US_WebService_EPSG and US_WebService_LocationIQ
' are then pointed at http://127.0.0.1:8123/gbif/v1/, http://127.0.0.1:8123/epsg/ and
' http://127.0.0.1:8123/locationiq/v1/.

Module WebServices

    ' The folder of the program, where its checklist and gazetteer are.
    Friend ReadOnly data_folder As String = AppDomain.CurrentDomain.BaseDirectory

    Sub Main(ByVal args() As String)
        Dim port As Integer = CInt(args(0))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & port & "/")
        Do
            Dim context = listener.GetContext()
            Dim status As Integer = 200
            Dim body As String
            Try
                body = answer(context.Request.Url.AbsolutePath, context.Request.QueryString, status)
            Catch ex As Exception
                status = 500
                body = "{""error"":""" & ex.Message.Replace("""", "'") & """}"
            End Try
            Dim bytes = Text.Encoding.UTF8.GetBytes(body)
            context.Response.StatusCode = status
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    ' The reply to a request, by the service its path begins with; status is set where the
    ' reply is not found (404) or not understood (400).
    Private Function answer(ByVal path As String, ByVal query As Specialized.NameValueCollection, ByRef status As Integer) As String
        If path = "/gbif/v1/species/search" Then Return Gbif.species_search(query("q"))
        If path.StartsWith("/gbif/v1/species/") Then Return Gbif.species_record(path.Substring("/gbif/v1/species/".Length), status)
        If path = "/epsg/trans" Then Return Epsg.trans(query, status)
        If path = "/locationiq/v1/search" Then Return LocationIQ.search(query("q"), status)
        status = 404
        Return "{""error"":""Not found""}"
    End Function

    ' The rows of one of the program's CSV files (after its heading row).
    Friend Function read_csv(ByVal name As String) As List(Of String())
        Dim rows As New List(Of String())
        Using parser As New FileIO.TextFieldParser(IO.Path.Combine(data_folder, name))
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            parser.ReadFields()
            Do While Not parser.EndOfData
                rows.Add(parser.ReadFields())
            Loop
        End Using
        Return rows
    End Function

    ' The words of a text, in lower case: "Reading, Berkshire" gives reading and berkshire.
    Friend Function words(ByVal s As String) As String()
        Return System.Text.RegularExpressions.Regex.Split(LCase(s & ""), "[^\p{L}\p{N}]+").Where(Function(w) w <> "").ToArray()
    End Function

End Module
