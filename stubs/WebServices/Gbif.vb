' Stands in for the GBIF species API (api.gbif.org/v1/): species/search?q=NAME, a search of the
' checklist (checklist.csv: key, scientific name, vernacular name, kingdom to genus, rank) by
' name, and species/KEY, the record of one key. The records are written in GBIF's layout, which
' the program's parsers read by searching the text: no spaces, "nubKey":KEY, and
' "vernacularName" and the ranks kingdom to genus each followed by a comma, and "class" last,
' closed by "}".

Module Gbif

    ' The checklist rows whose scientific or vernacular name holds every word of the query, the
    ' one named exactly first. An unknown name gives an empty page of results.
    Friend Function species_search(ByVal q As String) As String
        Dim wanted = words(q)
        Dim found = read_csv("checklist.csv").Where(Function(r) wanted.Length > 0 AndAlso wanted.All(Function(w) words(r(1) & " " & r(2)).Contains(w))) _
                                             .OrderBy(Function(r) If(LCase(r(1)) = LCase(Trim(q)), 0, 1)).ToList()
        Return "{""offset"":0,""limit"":20,""endOfRecords"":true,""count"":" & found.Count & ",""results"":[" &
               String.Join(",", found.Select(Function(r) record(r))) & "],""facets"":[]}"
    End Function

    ' The record of a key; a key not in the checklist is not found.
    Friend Function species_record(ByVal key As String, ByRef status As Integer) As String
        Dim row = read_csv("checklist.csv").FirstOrDefault(Function(r) r(0) = key)
        If row Is Nothing Then
            status = 404
            Return ""
        End If
        Return record(row)
    End Function

    Private Function record(ByVal r() As String) As String
        Dim json As String = "{""key"":" & r(0) & ",""nubKey"":" & r(0)
        ' the ranks and their columns, in GBIF's order (class comes last)
        Dim ranks() As String = {"kingdom", "phylum", "order", "family", "genus"}
        Dim columns() As Integer = {3, 4, 6, 7, 8}
        For i = 0 To ranks.Length - 1
            json &= ",""" & ranks(i) & """:""" & r(columns(i)) & """"
        Next
        If r(9) = "SPECIES" Then json &= ",""species"":""" & r(1) & """"
        json &= ",""scientificName"":""" & r(1) & """,""canonicalName"":""" & r(1) & """"
        If r(2) <> "" Then json &= ",""vernacularName"":""" & r(2) & """"
        Return json & ",""rank"":""" & r(9) & """,""taxonomicStatus"":""ACCEPTED"",""synonym"":false,""class"":""" & r(5) & """}"
    End Function

End Module
