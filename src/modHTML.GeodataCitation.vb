' Builds one HTML paragraph citing a single bibliography record and writes it to the caller's
' stream writer. The routine opens the Access database named by efadb through DAO and fetches the
' [B01 Biblio] row whose RID matches. It then grows one string field by field: authors, then a
' parenthesised date, then a layout chosen by document type, then an optional DOI link. Each
' optional piece is skipped when its field is DB null, and most separators are added only when
' text already precedes them. The database is opened and closed within each call, so no state
' carries over between calls.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module modHTML

    Sub html_geodata_citation(ByVal writer As StreamWriter, ByVal RID As Integer)
        Dim SQL As String
        Dim dbengine As DAO.DBEngine
        Dim biblio_db As DAO.Database
        Dim biblio_rs As DAO.Recordset 'For RST In mdb
        ' These are declared As Object, so with Option Strict Off the Split call and the
        ' comparisons below resolve through late binding.
        Dim comma_count As Object
        Dim others As Object
        Dim citation_string As Object

        dbengine = New DAO.DBEngine
        ' The two False arguments open the file shared rather than exclusive and not read-only;
        ' the connect string supplies the Access password.
        biblio_db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        SQL = "SELECT * from [B01 Biblio] where [RID] = " & RID
        ' Fields are read from the current record straight away, so the code relies on RID
        ' matching a row; if several rows match, the first one returned is used.
        biblio_rs = biblio_db.OpenRecordset(SQL)

        citation_string = ""


        If IsDBNull(biblio_rs.Fields("Other authors").Value) Then
            citation_string = citation_string & biblio_rs.Fields("Main author").Value
        Else
            others = biblio_rs.Fields("Other authors").Value
            ' Counts commas to choose the joiner. For "Smith, J., Lee, K." there are 3 commas, so
            ' ", " is used; for "Lee, K." there is 1 comma, so " & " is used.
            comma_count = others.Split(",").Length - 1
            If comma_count > 1 Then
                citation_string = citation_string & biblio_rs.Fields("Main author").Value & ", " & biblio_rs.Fields("Other authors").Value
            Else
                citation_string = citation_string & biblio_rs.Fields("Main author").Value & " & " & biblio_rs.Fields("Other authors").Value
            End If
        End If

        ' The date and the Unique ID are run together inside one pair of brackets. For example,
        ' 2001 with Unique ID "a" gives "(2001a)".
        If Not IsDBNull(biblio_rs.Fields("Publication date").Value) Then
            If Not citation_string = "" Then
                citation_string = citation_string & " "
            End If
            citation_string = citation_string & "(" & biblio_rs.Fields("Publication date").Value
            If Not IsDBNull(biblio_rs.Fields("Unique ID").Value) Then
                citation_string = citation_string & biblio_rs.Fields("Unique ID").Value
            End If
            citation_string = citation_string & ")"
        End If

        ' A record with no document type is laid out the same way as a journal article.
        If IsDBNull(biblio_rs.Fields("Document type").Value) OrElse biblio_rs.Fields("Document type").Value = "Journal Article" Then
            If Not IsDBNull(biblio_rs.Fields("Title").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & biblio_rs.Fields("Title").Value & "."
            End If
            If Not IsDBNull(biblio_rs.Fields("Journal").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & _
                      "<em>" & biblio_rs.Fields("Journal").Value & "</em>"
            End If
            ' Volume and issue combine. Volume 12 with issue 3 gives ", <b>12</b>(3)".
            If Not IsDBNull(biblio_rs.Fields("Volume").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & ", "
                End If
                citation_string = citation_string & _
                     "<b>" & biblio_rs.Fields("Volume").Value & "</b>"
            End If
            If Not IsDBNull(biblio_rs.Fields("Issue").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & "("
                End If
                citation_string = citation_string & biblio_rs.Fields("Issue").Value & ")"
            End If
            ' Page start and page end join with a hyphen, and the full stop comes only after the
            ' end page. Start 10 with end 20 gives ", 10-20.".
            If Not IsDBNull(biblio_rs.Fields("Page start").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & ", "
                End If
                citation_string = citation_string & biblio_rs.Fields("Page start").Value
            End If
            If Not IsDBNull(biblio_rs.Fields("Page end").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & "-"
                End If
                citation_string = citation_string & biblio_rs.Fields("Page end").Value & "."
            End If
        ElseIf biblio_rs.Fields("Document type").Value = "Book" Or biblio_rs.Fields("Document type").Value = "Book Chapter" Or
        biblio_rs.Fields("Document type").Value = "Report" Or biblio_rs.Fields("Document type").Value = "Thesis" Or _
        biblio_rs.Fields("Document type").Value = "Conference Proceedings" Then
            ' This branch covers books, chapters, reports, theses and proceedings, all of which
            ' italicise the title instead of the journal name.
            If Not IsDBNull(biblio_rs.Fields("Title").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & _
                       "<em>" & biblio_rs.Fields("Title").Value & "</em>" & _
                           "."
            End If
            ' For chapters and proceedings, " In: " introduces the Other identifiers text that
            ' follows. It is appended even when no title was written.
            If biblio_rs.Fields("Document type").Value = "Book Chapter" Or biblio_rs.Fields("Document type").Value = "Conference Proceedings" Then
                citation_string = citation_string & " In: "
            End If
            If Not IsDBNull(biblio_rs.Fields("Other identifiers").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & biblio_rs.Fields("Other identifiers").Value & "."
            End If
            If Not IsDBNull(biblio_rs.Fields("Publisher").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & biblio_rs.Fields("Publisher").Value & "."
            End If
            If Not IsDBNull(biblio_rs.Fields("Place published").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & biblio_rs.Fields("Place published").Value & "."
            End If
            ' Pages here take a " pp " prefix in place of the journal branch's comma. Start 5 with
            ' end 9 gives " pp 5-9.".
            If Not IsDBNull(biblio_rs.Fields("Page start").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " pp "
                End If
                citation_string = citation_string & biblio_rs.Fields("Page start").Value
            End If
            If Not IsDBNull(biblio_rs.Fields("Page end").Value) Then

                If Not citation_string = "" Then
                    citation_string = citation_string & "-"
                End If
                citation_string = citation_string & biblio_rs.Fields("Page end").Value & "."
            End If
        ElseIf biblio_rs.Fields("Document type").Value = "Website" Then
            ' Websites use their own layout. Any document type matched by none of the three
            ' branches gets only authors, date and DOI.
            If Not IsDBNull(biblio_rs.Fields("Title").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & _
                      "<em>" & biblio_rs.Fields("Title").Value & "</em>" & _
                          "."
            End If
            If Not IsDBNull(biblio_rs.Fields("URL").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If

                ' The URL serves as both the link target and the visible link text.
                citation_string = citation_string & _
                    "<a href=" & biblio_rs.Fields("URL").Value & ">" & _
                        biblio_rs.Fields("URL").Value & _
                    "</a>."
            End If

            If Not IsDBNull(biblio_rs.Fields("Other identifiers").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & biblio_rs.Fields("Other identifiers").Value & "."
            End If

            ' The access date is written as the field value converts to text, with no formatting
            ' applied.
            If Not IsDBNull(biblio_rs.Fields("Date last accessed").Value) Then
                If Not citation_string = "" Then
                    citation_string = citation_string & " "
                End If
                citation_string = citation_string & _
                    "(Date last accessed: " & biblio_rs.Fields("Date last accessed").Value & ")"
            End If
        End If
        ' The DOI is linked through the dx.doi.org resolver. The " DOI: " label is added only when
        ' earlier text exists, so a citation with nothing else is just the bare link.
        If Not IsDBNull(biblio_rs.Fields("DOI").Value) Then
            If Not citation_string = "" Then
                citation_string = citation_string & " DOI: "
            End If
            citation_string = citation_string & _
                "<a href=" & "https://dx.doi.org/" & _
                    biblio_rs.Fields("DOI").Value & ">" & _
                        biblio_rs.Fields("DOI").Value & _
                    "</a>"

        End If
        ' Field values are concatenated into the markup as they are, and each call writes exactly
        ' one paragraph line.
        writer.WriteLine("<p>" & citation_string & "</p>")

        ' The recordset is closed before the database that owns it, and then both references are
        ' released.
        biblio_rs.Close()
        biblio_db.Close()

        biblio_db = Nothing
        biblio_rs = Nothing

    End Sub

End Module
