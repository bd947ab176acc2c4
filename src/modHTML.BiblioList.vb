Imports MapWinGIS
Imports System.IO

Partial Module modHTML
    ''' <summary>
    ''' Writes one &lt;p class=s2&gt; paragraph per entry of lst, in list order, each holding one
    ''' formatted reference; url_pop_window adds target="_blank" to every generated link.
    ''' </summary>
    Public Sub html_biblio_list(ByVal writer As System.IO.StreamWriter, lst As ListBox, ByVal url_pop_window As Boolean)

        Dim criteria As String
        Dim author_count
        Dim i
        Dim db As DAO.Database
        Dim env As DAO.DBEngine
        Env = New DAO.DBEngine
        db = env.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        Dim authors
        Dim temp
        Dim biblio_rid
        Dim rs As DAO.Recordset
        i = -1
        Try
        ' The body runs before the end check, so lst must hold at least one item.
        Do
            i = i + 1
            ' Each item's ItemData is the RID of a row in [B01 Biblio].
            biblio_rid = CInt(CType(lst.Items(i), clsItemData).ItemData)
            criteria = "SELECT * from [B01 Biblio] where [RID] = " & biblio_rid
            ' A fresh recordset is opened for each item and closed after its paragraph is written.
            rs = db.OpenRecordset(criteria)
            authors = ""
            If IsDBNull(rs.Fields("Other authors").value) Then
                authors = authors & rs.Fields("Main author").value
            Else
                temp = rs.Fields("Other authors").value
                ' This counts commas, not names: "Smith, Jones" gives 1 and is joined with " & ",
                ' while "Smith, Jones, Lee" gives 2 and is joined with ", ".
                author_count = temp.Split(",").Length - 1
                If author_count > 1 Then
                    authors = authors & rs.Fields("Main author").value & ", " & rs.Fields("Other authors").value
                Else
                    authors = authors & rs.Fields("Main author").value & " & " & rs.Fields("Other authors").value
                End If
            End If
            If Not (IsDBNull(rs.Fields("Publication date").value)) Then
                ' Throughout, a separator is added only when text already precedes it, so an entry
                ' never opens with a stray separator.
                If authors <> "" Then
                    authors = authors & " "
                End If
                authors = authors & "(" & rs.Fields("Publication date").value
                If Not IsDBNull(rs.Fields("Unique ID").value) Then
                    ' Unique ID is appended directly after the date inside the parentheses, with
                    ' no separator.
                    authors = authors & rs.Fields("Unique ID").value
                End If
                authors = authors & ")"
            End If

            ' A missing document type is formatted as a journal article.
            If IsDBNull(rs.Fields("Document type").value) OrElse (rs.Fields("Document type").value = "Journal Article") Then
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Title").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Journal").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Journal").value & "</em>"
                End If
                If Not (IsDBNull(rs.Fields("Volume").value)) Then
                    If authors <> "" Then
                        authors = authors & ", "
                    End If
                    authors = authors & "<b>" & rs.Fields("Volume").value & "</b>"
                End If
                If Not (IsDBNull(rs.Fields("Issue").value)) Then
                    If authors <> "" Then
                        ' The issue number goes straight after the volume in parentheses, for
                        ' example "<b>12</b>(3)".
                        authors = authors & "("
                    End If
                    authors = authors & rs.Fields("Issue").value & ")"
                End If
                If Not (IsDBNull(rs.Fields("Page start").value)) Then
                    If authors <> "" Then
                        authors = authors & ", "
                    End If
                    authors = authors & rs.Fields("Page start").value
                End If
                If Not (IsDBNull(rs.Fields("Page end").value)) Then
                    If authors <> "" Then
                        authors = authors & "-"
                    End If
                    authors = authors & rs.Fields("Page end").value & "."
                End If
            ElseIf (rs.Fields("Document type").value = "Book") Or (rs.Fields("Document type").value = "Book Chapter") Or
                (rs.Fields("Document type").value = "Report") Or (rs.Fields("Document type").value = "Thesis") Or
                (rs.Fields("Document type").value = "Conference Proceedings") Then
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If (authors <> "") Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Title").value & "</em>" & "."
                End If
                ' For these two types the title is followed by " In: " and then whatever fields
                ' come next, starting with Other identifiers.
                If (rs.Fields("Document type").value = "Book Chapter") Or (rs.Fields("Document type").value = "Conference Proceedings") Then
                    authors = authors & " In: "
                End If
                If Not (IsDBNull(rs.Fields("Other identifiers").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Other identifiers").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Publisher").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Publisher").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Place published").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Place published").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Page start").value)) Then
                    If (authors <> "") Then
                        authors = authors & " pp "
                    End If
                    authors = authors & rs.Fields("Page start").value
                End If
                If Not (IsDBNull(rs.Fields("Page end").value)) Then
                    If (authors <> "") Then
                        authors = authors & "-"
                    End If
                    authors = authors & rs.Fields("Page end").value & "."
                End If
                If Not (IsDBNull(rs.Fields("URL").value)) Then
                    If (authors <> "") Then
                        authors = authors & " Available at: "
                    End If
                    If (url_pop_window = True) Then
                        authors = authors & "<a target=" & """" & "_blank" & """" & " href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    Else
                        authors = authors & "<a href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    End If
                    ' The access date is written only when a URL is present.
                    If Not (IsDBNull(rs.Fields("Date last accessed").value)) Then
                        If (authors <> "") Then
                            authors = authors & " "
                        End If
                        authors = authors & "(Date last accessed: " & rs.Fields("Date last accessed").value & ")"
                    End If
                End If
            ElseIf rs.Fields("Document type").value = "Website" Then
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If (authors <> "") Then
                        authors = authors & " "
                    End If
                    authors = authors & "<em>" & rs.Fields("Title").value & "</em>" & "."
                End If
                If Not (IsDBNull(rs.Fields("URL").value)) Then
                    If (authors <> "") Then
                        authors = authors & " "
                    End If
                    If (url_pop_window = True) Then
                        authors = authors & "<a target=" & """" & "_blank" & """" & " href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    Else
                        authors = authors & "<a href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    End If
                End If
                If Not (IsDBNull(rs.Fields("Other identifiers").value)) Then
                    If authors <> "" Then
                        authors = authors & " "
                    End If
                    authors = authors & rs.Fields("Other identifiers").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Date last accessed").value)) Then
                    If (authors <> "") Then
                        authors = authors & " "
                    End If
                    authors = authors & "(Date last accessed: " & rs.Fields("Date last accessed").value & ")"
                End If
            End If
            ' The DOI applies to every document type and is linked through the dx.doi.org
            ' resolver, with the bare DOI as the link text.
            If Not (IsDBNull(rs.Fields("DOI").value)) Then
                If (authors <> "") Then
                    authors = authors & " DOI: "
                End If
                If (url_pop_window = True) Then
                    authors = authors & "<a target=" & """" & "_blank" & """" & " href=" & "https://dx.doi.org/" & rs.Fields("DOI").value & ">" & rs.Fields("DOI").value & "</a>"
                Else
                    authors = authors & "<a href=" & "https://dx.doi.org/" & rs.Fields("DOI").value & ">" & rs.Fields("DOI").value & "</a>"
                End If
            End If
            writer.WriteLine("<p class=s2>" & authors & "</p>")
            rs.Close()
            ' The loop ends after the last index of lst.
            If i = lst.Items.Count - 1 Then
                Exit Do
            End If
        Loop
        Finally
        ' The database stays open for the whole list and is closed once, after the loop.
        db.Close()
        db = Nothing
        rs = Nothing
        End Try
    End Sub

End Module
