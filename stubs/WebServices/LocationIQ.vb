' Stands in for the LocationIQ place search (us1.locationiq.com/v1/search?key=&q=&format=json):
' the places of the gazetteer (gazetteer.csv: name, latitude, longitude) whose name holds every
' word of the query, in LocationIQ's layout, which the program reads by searching the text:
' ,"lat":"LAT","lon":"LON", with a field after each. The key is not checked. A query that
' matches no place gets LocationIQ's answer: 404 and "Unable to geocode".

Module LocationIQ

    Friend Function search(ByVal q As String, ByRef status As Integer) As String
        Dim wanted = words(q)
        Dim found = read_csv("gazetteer.csv").Where(Function(r) wanted.Length > 0 AndAlso wanted.All(Function(w) words(r(0)).Contains(w))).ToList()
        If found.Count = 0 Then
            status = 404
            Return "{""error"":""Unable to geocode""}"
        End If
        Dim places As New List(Of String)
        For i = 0 To found.Count - 1
            places.Add("{""place_id"":""" & (i + 1) & """,""lat"":""" & found(i)(1) & """,""lon"":""" & found(i)(2) & """,""display_name"":""" & found(i)(0) & """,""class"":""place""}")
        Next
        Return "[" & String.Join(",", places) & "]"
    End Function

End Module
