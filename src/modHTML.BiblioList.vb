' Builds an HTML bibliography from a list box of reference IDs. Each item's ID selects one row of
' the [B01 Biblio] table, and the row is turned into a citation string. The string starts with the
' authors and year, then adds fields in an order and punctuation chosen by the Document type
' column, and ends with a DOI link. Each citation is written to the stream as its own paragraph,
' in list order. One DAO database connection is opened for the whole list, and it is closed in the
' Finally block whether or not a row fails.
Imports MapWinGIS
Imports System.IO

Partial Module modHTML
    ''' <summary>
    ''' The list must hold at least one item, because the first index is read before the count is
    ''' checked. When url_pop_window is True, every URL and DOI link gets target="_blank".
    ''' </summary>
    Public Sub html_biblio_list(ByVal writer As System.IO.StreamWriter, lst As ListBox, ByVal url_pop_window As Boolean)

        Dim criteria As String
        Dim comma_count
        Dim i
        Dim db As DAO.Database
        Dim env As DAO.DBEngine
        Env = New DAO.DBEngine
        db = env.OpenDatabase(efadb, False, False, "MS Access;PWD=<database password>")
        Dim reference_text
        Dim temp
        Dim biblio_rid
        Dim rs As DAO.Recordset
        ' Starting at -1 lets the increment at the top of the loop land on index 0 for the first
        ' pass.
        i = -1
        Try
        Do
            i = i + 1
            ' Each list item carries the row's RID in its ItemData, converted to Integer and put
            ' straight into the query text.
            biblio_rid = CInt(CType(lst.Items(i), clsItemData).ItemData)
            criteria = "SELECT * from [B01 Biblio] where [RID] = " & biblio_rid
            rs = db.OpenRecordset(criteria)
            reference_text = ""
            ' With no other authors, the main author stands alone; otherwise the joiner depends on
            ' how many names the other-authors text seems to list.
            If IsDBNull(rs.Fields("Other authors").value) Then
                reference_text = reference_text & rs.Fields("Main author").value
            Else
                temp = rs.Fields("Other authors").value
                ' Counts the commas by splitting on them. "Lee, K." gives 1 comma and the names
                ' are joined with " & ". "Lee, K., Wu, T." gives 3, so they are joined with ", ".
                comma_count = temp.Split(",").Length - 1
                If comma_count > 1 Then
                    reference_text = reference_text & rs.Fields("Main author").value & ", " & rs.Fields("Other authors").value
                Else
                    reference_text = reference_text & rs.Fields("Main author").value & " & " & rs.Fields("Other authors").value
                End If
            End If
            ' The year and the optional Unique ID share one pair of brackets with no space between
            ' them, so 2010 and "a" become "(2010a)".
            If Not (IsDBNull(rs.Fields("Publication date").value)) Then
                If reference_text <> "" Then
                    reference_text = reference_text & " "
                End If
                reference_text = reference_text & "(" & rs.Fields("Publication date").value
                If Not IsDBNull(rs.Fields("Unique ID").value) Then
                    reference_text = reference_text & rs.Fields("Unique ID").value
                End If
                reference_text = reference_text & ")"
            End If

            ' A null Document type falls back to the journal layout. OrElse stops the check there,
            ' so the later string comparisons never see a null value.
            If IsDBNull(rs.Fields("Document type").value) OrElse (rs.Fields("Document type").value = "Journal Article") Then
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & rs.Fields("Title").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Journal").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & "<em>" & rs.Fields("Journal").value & "</em>"
                End If
                ' The volume is set in bold after a comma. The following Issue step opens the
                ' bracket itself, so volume 12 and issue 3 read "<b>12</b>(3)".
                If Not (IsDBNull(rs.Fields("Volume").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & ", "
                    End If
                    reference_text = reference_text & "<b>" & rs.Fields("Volume").value & "</b>"
                End If
                If Not (IsDBNull(rs.Fields("Issue").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & "("
                    End If
                    reference_text = reference_text & rs.Fields("Issue").value & ")"
                End If
                ' Pages in the journal layout read ", 45-67." and the full stop is added only with
                ' the end page.
                If Not (IsDBNull(rs.Fields("Page start").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & ", "
                    End If
                    reference_text = reference_text & rs.Fields("Page start").value
                End If
                If Not (IsDBNull(rs.Fields("Page end").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & "-"
                    End If
                    reference_text = reference_text & rs.Fields("Page end").value & "."
                End If
            ElseIf (rs.Fields("Document type").value = "Book") Or (rs.Fields("Document type").value = "Book Chapter") Or
                (rs.Fields("Document type").value = "Report") Or (rs.Fields("Document type").value = "Thesis") Or
                (rs.Fields("Document type").value = "Conference Proceedings") Then
                ' Books, chapters, reports, theses and proceedings italicise the title rather than
                ' the journal name.
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & "<em>" & rs.Fields("Title").value & "</em>" & "."
                End If
                ' For chapters and proceedings, " In: " is added so that the following identifiers
                ' read as the containing work.
                If (rs.Fields("Document type").value = "Book Chapter") Or (rs.Fields("Document type").value = "Conference Proceedings") Then
                    reference_text = reference_text & " In: "
                End If
                If Not (IsDBNull(rs.Fields("Other identifiers").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & rs.Fields("Other identifiers").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Publisher").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & rs.Fields("Publisher").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Place published").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & rs.Fields("Place published").value & "."
                End If
                ' In this layout a page range reads " pp 45-67." rather than using a comma.
                If Not (IsDBNull(rs.Fields("Page start").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " pp "
                    End If
                    reference_text = reference_text & rs.Fields("Page start").value
                End If
                If Not (IsDBNull(rs.Fields("Page end").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & "-"
                    End If
                    reference_text = reference_text & rs.Fields("Page end").value & "."
                End If
                ' The URL is used both as the href and as the visible link text, and it is not
                ' quoted in the href.
                If Not (IsDBNull(rs.Fields("URL").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " Available at: "
                    End If
                    If (url_pop_window = True) Then
                        reference_text = reference_text & "<a target=" & """" & "_blank" & """" & " href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    Else
                        reference_text = reference_text & "<a href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    End If
                    ' In this layout the access date is written only when a URL is present.
                    If Not (IsDBNull(rs.Fields("Date last accessed").value)) Then
                        If (reference_text <> "") Then
                            reference_text = reference_text & " "
                        End If
                        reference_text = reference_text & "(Date last accessed: " & rs.Fields("Date last accessed").value & ")"
                    End If
                End If
            ElseIf rs.Fields("Document type").value = "Website" Then
                ' Websites keep the title, link, identifiers and access date in that order. Here
                ' the access date is written even when there is no URL.
                If Not (IsDBNull(rs.Fields("Title").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & "<em>" & rs.Fields("Title").value & "</em>" & "."
                End If
                If Not (IsDBNull(rs.Fields("URL").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " "
                    End If
                    If (url_pop_window = True) Then
                        reference_text = reference_text & "<a target=" & """" & "_blank" & """" & " href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    Else
                        reference_text = reference_text & "<a href=" & rs.Fields("URL").value & ">" & rs.Fields("URL").value & "</a>" & "."
                    End If
                End If
                If Not (IsDBNull(rs.Fields("Other identifiers").value)) Then
                    If reference_text <> "" Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & rs.Fields("Other identifiers").value & "."
                End If
                If Not (IsDBNull(rs.Fields("Date last accessed").value)) Then
                    If (reference_text <> "") Then
                        reference_text = reference_text & " "
                    End If
                    reference_text = reference_text & "(Date last accessed: " & rs.Fields("Date last accessed").value & ")"
                End If
            End If
            ' The DOI step runs for every document type, including types that match no branch
            ' above; those get only authors, year and DOI. The link goes to the dx.doi.org
            ' resolver with the DOI as the link text.
            If Not (IsDBNull(rs.Fields("DOI").value)) Then
                If (reference_text <> "") Then
                    reference_text = reference_text & " DOI: "
                End If
                If (url_pop_window = True) Then
                    reference_text = reference_text & "<a target=" & """" & "_blank" & """" & " href=" & "https://dx.doi.org/" & rs.Fields("DOI").value & ">" & rs.Fields("DOI").value & "</a>"
                Else
                    reference_text = reference_text & "<a href=" & "https://dx.doi.org/" & rs.Fields("DOI").value & ">" & rs.Fields("DOI").value & "</a>"
                End If
            End If
            ' Each reference becomes one line with paragraph class s2. The text is written as
            ' built, so any markup stored in the fields is passed through into the page.
            writer.WriteLine("<p class=s2>" & reference_text & "</p>")
            ' Each row's recordset is closed before the next query reuses the variable.
            rs.Close()
            ' The loop leaves after the last index, so every item is written exactly once.
            If i = lst.Items.Count - 1 Then
                Exit Do
            End If
        Loop
        Finally
        ' The connection is closed here even when a field read or a query throws. The exception
        ' still goes on to the caller after cleanup.
        db.Close()
        db = Nothing
        rs = Nothing
        End Try
    End Sub

End Module
