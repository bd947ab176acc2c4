' Admin form handlers that work against Access databases through DAO. One button reads every row
' of the bibliography table, checks each non-null URL with a blocking WinHttp GET through
' URLExists, and collects the failing rows into a comma-separated report that is copied to the
' clipboard and shown in a message box. A species search fills ListBox4 from one name table, or
' from a second table when the first has no match. The add button and a double-click copy the
' selected species into ListBox3 without duplicates. The save button replaces the stored species
' links for the indicator group selected in ListBox2 with ListBox3's contents, and another handler
' builds a mailto link with every contact address in bcc.
Option Strict Off
Option Explicit On

Imports System.Net.Mail

Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs entirely on the UI thread, so each URL can hold the form for as long as the timeouts
    ''' set in URLExists allow. Application.DoEvents is called once before the loop, not once per
    ''' row.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Dim ans As Object
        ans = MsgBox("This will check all the URLs in the database. Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Update Guidance")
        ' Only Yes continues. Closing the box returns Cancel, so it also leaves without opening
        ' the database.
        If ans = MsgBoxResult.Cancel Or ans = MsgBoxResult.No Then Exit Sub

        Dim sqlstring As String
        Dim efa_db As DAO.Database
        Dim efa_Rec As DAO.Recordset

        Dim RID As Object
        Dim URLlinkvalue As Object
        Dim URLstatus As Object
        Dim urlstatusvalue As Object

        Dim deadlinks As Object

        Dim NoRecs As Object
        'Setting the database object equal to the open MDI Database.
        Dim DBE As DAO.DBEngine

        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        ToolStripStatusLabel1.Text = "Checking URLs..."

        DBE = New DAO.DBEngine
        efa_db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sqlstring = "SELECT * from [" & "B01 Biblio" & "]"
        efa_Rec = efa_db.OpenRecordset(sqlstring)
        ' An empty table has no URLs to check.
        If efa_Rec.EOF = True Then GoTo close_biblio
        ' MoveLast makes DAO populate the whole recordset, so RecordCount gives the full row count
        ' rather than only the rows visited so far. MoveFirst then returns to the start.
        efa_Rec.MoveLast()
        NoRecs = efa_Rec.RecordCount
        efa_Rec.MoveFirst()

        ToolStripProgressBar1.Maximum = NoRecs
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel1.Visible = True
        ToolStripProgressBar1.Visible = True
        deadlinks = ""
        Application.DoEvents()

        Dim x As Integer

        x = 0
        ' The loop ends by counting rows against NoRecs rather than testing EOF. With 3 rows it
        ' processes rows 1, 2 and 3, sets the bar to 3 and exits before a MoveNext could pass the
        ' end.
        Do While 1 = 1
            x = x + 1

            RID = efa_Rec.Fields("RID").Value
            URLlinkvalue = efa_Rec.Fields("URL").Value

            ' Rows with a Null URL are not checked, but they still advance the counter and the
            ' progress bar.
            If IsDBNull(URLlinkvalue) = False Then
                If IsNothing(URLlinkvalue) = False Then
                    URLstatus = URLExists(URLlinkvalue)
                    If URLstatus = 1 Then urlstatusvalue = "Valid URL"
                    If URLstatus = 2 Then urlstatusvalue = "Redirected"
                    If URLstatus = 2 Then urlstatusvalue = "Not found"
                    If URLstatus = -1 Then urlstatusvalue = "Timeout"
                    If URLstatus = -2 Then urlstatusvalue = "Invalid URL"
                    If URLstatus = -3 Then urlstatusvalue = "Unknown error"
                    If URLstatus = -4 Then urlstatusvalue = "An error occured in the secure channel support (URL may be ok. Manual check)"
                    ' Any result other than 1 is reported, including 0 for a response URLExists
                    ' did not classify. Each report line holds the numeric code, not the
                    ' urlstatusvalue text; for example, RID 17 timing out gives "17, -1, url,
                    ' author, title, date".
                    If URLstatus <> 1 Then
                        If deadlinks <> "" Then deadlinks &= vbNewLine
                        deadlinks = deadlinks & RID & ", " & URLstatus & ", " & URLlinkvalue & ", " & efa_Rec.Fields("Main author").Value & ", " & efa_Rec.Fields("Title").Value & ", " & efa_Rec.Fields("Publication date").Value
                    End If
                End If
            End If

            ToolStripProgressBar1.Value = x
            If x = NoRecs Then
                Exit Do
            End If

            efa_Rec.MoveNext()

        Loop

' Reached both by the jump for an empty table and after the loop, so the recordset and database
' are closed on either path.
close_biblio:
        efa_Rec.Close()
        efa_Rec = Nothing

        efa_db.Close()
        efa_db = Nothing

        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        ToolStripStatusLabel1.Visible = False
        ToolStripProgressBar1.Visible = False

        ' The report goes to the clipboard as well as the message box, so it is still available
        ' after the box is closed.
        If deadlinks <> "" Then
            Clipboard.SetText(deadlinks)
            MsgBox(deadlinks)
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 for status 200 or status text "OK", 2 for 302 and 3 for 404. It returns 0 for any
    ''' other completed response, and a negative code when the request raises an error.
    ''' </summary>
    Function URLExists(ByVal url As String) As Integer
        Dim objhttp, response, status, errflag As Object
        URLExists = 0

        response = ""
        ' Any COM error from creating, opening or sending the request jumps to label 10, where
        ' Err.Number is mapped to a negative result.
        On Error GoTo 10

        objhttp = CreateObject("WinHttp.WinHttpRequest.5.1")
        With objhttp
            ' Resolve, connect, send and receive timeouts are each 30,000 ms, so one unreachable
            ' host can take about 30 seconds per stage.
            .SetTimeouts(30000, 30000, 30000, 30000)
            ' False makes the request synchronous, so send returns only once a response or an
            ' error has arrived.
            .Open("GET", url, False)
            .send()
            response = .StatusText
            status = .Status
        End With
        objhttp = Nothing

        ' The status-code checks run after the text checks and override them. For example, status
        ' 500 with any other text leaves the result at 0.
        If response = "OK" Then URLExists = 1
        If response = "200" Then URLExists = 1
        If status = 200 Then URLExists = 1
        If status = 302 Then URLExists = 2
        If status = 404 Then URLExists = 3

        Exit Function
10:
        Select Case Err.Number
            Case -2147012894 'Timeout
                URLExists = -1
            Case -2147012891 'Invalid URL
                URLExists = -2
            Case -2147012739 'Secure channel error
                URLExists = -4
            ' Every error number not listed above gives -3.
            Case Else
                URLExists = -3
                If errflag = True Then errflag = False
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' The search text is bound as a query parameter rather than joined into the SQL. The Like
    ''' pattern wraps it in * wildcards, so "oak" matches any common or scientific name containing
    ''' oak.
    ''' </summary>
    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        Dim sqlstring As String
        Dim DBE As DAO.DBEngine
        Dim FD As DAO.Recordset
        Dim FDdb As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim NoRecs, rectext, x As Object

        ListBox4.Items.Clear()

        'Setting the database object equal to the open MDI Database.
        DBE = New DAO.DBEngine

        FDdb = DBE.OpenDatabase(FEAST_species_data_db)

        'Values imported from keyspecies
        sqlstring = "PARAMETERS [searchtext] Text; SELECT * from [" & "GBIF_cnames_en" & "] where [Common name] like '*' & [searchtext] & '*' Or [Scientific name] like '*' & [searchtext] & '*'"
        qdf = FDdb.CreateQueryDef("", sqlstring)
        qdf.Parameters("searchtext").Value = ToolStripTextBox4.Text
        FD = qdf.OpenRecordset()
        ' The second table is queried only when the first returns nothing, so results from the two
        ' tables are never combined.
        If FD.EOF = True Then 'If no records found
            FD.Close()
            sqlstring = "PARAMETERS [searchtext] Text; SELECT * from [" & "Other_cnames_en" & "] where [Common name] like '*' & [searchtext] & '*' Or [Scientific name] like '*' & [searchtext] & '*'"
            qdf = FDdb.CreateQueryDef("", sqlstring)
            qdf.Parameters("searchtext").Value = ToolStripTextBox4.Text
            FD = qdf.OpenRecordset()
            If FD.EOF = False Then
                FD.MoveLast()
                NoRecs = FD.RecordCount
                FD.MoveFirst()

                x = 0
                Do While 1 = 1
                    x = x + 1

                    ' Each entry is shown as "Common (Scientific)", or as whichever of the two
                    ' names is non-null; when both are null the text is empty. The speciesKey is
                    ' stored with the text in clsItemData for the add and save handlers.
                    rectext = ""
                    If IsDBNull(FD.Fields("Common name").Value) = False Then
                        rectext = FD.Fields("Common name").Value
                    End If
                    If IsDBNull(FD.Fields("Scientific name").Value) = False Then
                        If rectext <> "" Then
                            rectext = rectext & " (" & FD.Fields("Scientific name").Value & ")"
                        Else
                            rectext = FD.Fields("Scientific name").Value
                        End If
                    End If

                    ListBox4.Items.Add(New clsItemData(rectext, FD.Fields("speciesKey").Value))

                    If x = NoRecs Then
                        Exit Do
                    End If

                    FD.MoveNext()
                Loop
            End If
            FD.Close()
        Else
            If FD.EOF = False Then
                FD.MoveLast()
                NoRecs = FD.RecordCount
                FD.MoveFirst()

                x = 0
                Do While 1 = 1
                    x = x + 1

                    ' Same display rules and counted loop as the fallback branch above.
                    rectext = ""
                    If IsDBNull(FD.Fields("Common name").Value) = False Then
                        rectext = FD.Fields("Common name").Value
                    End If
                    If IsDBNull(FD.Fields("Scientific name").Value) = False Then
                        If rectext <> "" Then
                            rectext = rectext & " (" & FD.Fields("Scientific name").Value & ")"
                        Else
                            rectext = FD.Fields("Scientific name").Value
                        End If
                    End If

                    ListBox4.Items.Add(New clsItemData(rectext, FD.Fields("speciesKey").Value))

                    If x = NoRecs Then
                        Exit Do
                    End If

                    FD.MoveNext()
                Loop
            End If
            FD.Close()
        End If

        ' The QueryDef objects are temporary (empty name), so only the recordset and database need
        ' closing.
        FDdb.Close()
        FD = Nothing
        FDdb = Nothing

    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        Dim iCount As Object

        If ListBox4.SelectedItem Is Nothing Then Exit Sub
        ' ItemData is converted with CInt, so a non-numeric stored key raises an error here.
        Dim speciesKeyvalue = CInt(DirectCast(ListBox4.SelectedItem, clsItemData).ItemData)

        If IsNothing(speciesKeyvalue) = True Then Exit Sub
        ' Scans ListBox3 item by item, comparing each ItemData with the key; a match means the
        ' species is already listed and nothing is added. An empty list skips the scan.
        If ListBox3.Items.Count = 0 Then
        Else
            iCount = -1
            Do While 1 = 1
                iCount += 1
                If DirectCast(ListBox3.Items(iCount), clsItemData).ItemData = speciesKeyvalue Then
                    'Duplicate entry
                    Exit Sub
                End If
                If iCount = ListBox3.Items.Count - 1 Then Exit Do
            Loop
        End If

        ' The new entry reuses ListBox4's display text via ToString, together with the integer
        ' key.
        ListBox3.Items.Add(New clsItemData(ListBox4.SelectedItem.ToString, speciesKeyvalue))

    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click

        If ListBox3.Items.Count = 0 Then
        Else
            ' skipflag is 1 only while the removal runs, including any events that RemoveAt raises
            ' synchronously.
            skipflag = 1
            Dim ind = ListBox3.SelectedIndex
            ' With no selection SelectedIndex is -1, so nothing is removed.
            If ind >= 0 Then ListBox3.Items.RemoveAt(ind)
            skipflag = 0
        End If

    End Sub

    Private Sub ListBox4_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.DoubleClick
        ToolStripButton9_Click(sender, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Saving replaces everything: every existing link row for the selected IGID is deleted, then
    ''' one row is added per ListBox3 entry. An empty ListBox3 therefore clears the group's links.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        Dim InsertSQL As String
        Dim efa_rec As DAO.Recordset
        Dim efa_db As DAO.Database
        Dim DBE As DAO.DBEngine
        Dim NoRecs, y, speciesKeyvalue As Object

        If ListBox2.SelectedItem Is Nothing Then Exit Sub

        'Setting the database object equal to the open MDI Database.
        DBE = New DAO.DBEngine

        ' The database is opened from the module-level path modMain.efadb.
        efa_db = DBE.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        Dim IGID As Object
        IGID = CInt(DirectCast(ListBox2.SelectedItem, clsItemData).ItemData)

        ' IGID comes from CInt, so joining it into the SQL produces a numeric literal.
        InsertSQL = "SELECT * from [" & "A06 Indicator Groups IGID-GBIF nubkey Links" & "] where [" & "IGID" & "] = " & IGID
        efa_rec = efa_db.OpenRecordset(InsertSQL)

        If efa_rec.EOF = False Then
            efa_rec.MoveLast()
            NoRecs = efa_rec.RecordCount
            efa_rec.MoveFirst()

            ' Counts to NoRecs as the other loops do. Each Delete removes the current row, and
            ' MoveNext steps past it.
            y = 0
            Do While 1 = 1
                y = y + 1

                efa_rec.Delete()

                If y = NoRecs Then
                    Exit Do
                End If
                efa_rec.MoveNext()
            Loop
        End If

        If ListBox3.Items.Count = 0 Then
        Else
            y = -1
            Do While 1 = 1
                y += 1
                ' New rows are added through the same recordset after its old rows are deleted.
                ' SciName is looked up per key through get_species_sciname_local.
                efa_rec.AddNew()
                speciesKeyvalue = CInt(DirectCast(ListBox3.Items(y), clsItemData).ItemData)
                efa_rec.Fields("IGID").Value = IGID
                efa_rec.Fields("nubkey").Value = speciesKeyvalue
                efa_rec.Fields("SciName").Value = get_species_sciname_local(speciesKeyvalue)
                efa_rec.Update()

                If y = ListBox3.Items.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If

        efa_rec.Close()
        efa_rec = Nothing

        efa_db.Close()
        efa_db = Nothing

    End Sub

    Private Sub ToolStripTextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox4.KeyPress
        ' Pressing Enter (character code 13) in the search box runs the same search as the toolbar
        ' button.
        If Asc(e.KeyChar) = 13 Then ToolStripButton20_Click(sender, New System.EventArgs())
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' Each click adds another CalendarColumn plus two rows holding today's and tomorrow's
        ' short date strings, so repeated clicks add more columns.
        Dim cal As New CalendarColumn
        cal.HeaderText = "Date"
        cal.Name = "DateColumn"
        DataGridView1.Columns.Add(cal)
        DataGridView1.Rows.Add(New Object() {Date.Now.ToShortDateString})
        DataGridView1.Rows.Add(New Object() {Date.Now.AddDays(1).ToShortDateString})

    End Sub

    ''' <summary>
    ''' Builds an update announcement and opens it in the default mail client through a mailto link.
    ''' The user sends it from there.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click


        Dim message = ""
        message = message & "A new version of the FEAST software has been released today (" & Date.Today & ")" & vbNewLine
        message = message & "Please visit the FEAST website to download it." & vbNewLine
        message = message & "https://www.feast-software.example/" & vbNewLine
        message = message & "Thanks" & vbNewLine
        message = message & "FEAST development team" & vbNewLine
        message = message & "----------------------" & vbNewLine
        message = message & "To unsubscribe from update alerts, click the following link:" & vbNewLine
        message = message & "mailto:updates@feast-software.example?subject=FEAST_software:_Unsubscribe_from_update_alerts" & vbNewLine

        message = message & "Or reply to this email with 'Unsubscribe from update alerts' in the subject line"

        Dim sendto = "updates@feast-software.example"
        ' The subject combines the application title, dev_version and the assembly version string.
        Dim subjectTextBoxText = My.Application.Info.Title & " - " & dev_version & " version: Update alert: Version: " & My.Application.Info.Version.ToString & " available"
        Dim bodyTextBoxText = message

        ' recipient, subject and body hold the escaped recipient, subject line and text for
        ' slots 0 to 2 of the mailto format below.
        Dim recipient As String = System.Uri.EscapeDataString(sendto)
        Dim subject As String = System.Uri.EscapeDataString(subjectTextBoxText)
        ' EscapeDataString percent-encodes spaces and the vbNewLine breaks, so line breaks survive
        ' inside the mailto body as %0D%0A.
        Dim body As String = System.Uri.EscapeDataString(bodyTextBoxText)

        Dim contact_sqlstring As String
        Dim contact_db As DAO.Database
        Dim contact_Rec As DAO.Recordset
        'Setting the database object equal to the open MDI Database.

        Dim DBE As DAO.DBEngine
        DBE = New DAO.DBEngine
        contact_db = DBE.OpenDatabase(FEAST_contacts_db)

        contact_sqlstring = "SELECT * from [" & "Contacts" & "]"
        contact_Rec = contact_db.OpenRecordset(contact_sqlstring)
        Dim tmp As String
        tmp = ""
        ' Contact addresses are joined with "; " using the same counted loop; rows a and b give
        ' "a; b" before escaping.
        If contact_Rec.EOF = False Then
            contact_Rec.MoveLast()
            Dim NoRecs = contact_Rec.RecordCount
            contact_Rec.MoveFirst()
            Dim i = 0
            Do While 1 = 1
                i += 1
                If tmp <> "" Then tmp += "; "
                tmp &= contact_Rec.Fields("Email").Value
                If i = NoRecs Then
                    Exit Do
                End If
                contact_Rec.MoveNext()
            Loop
        End If
        contact_Rec.Close()
        contact_db.Close()
        contact_db = Nothing

        Dim bcc As String = System.Uri.EscapeDataString(tmp)

        Dim mailToLink As String = String.Format( _
        "mailto:{0}?subject={1}&body={2}&bcc={3}", recipient, subject, body, bcc)
        ' Process.Start passes the mailto URI to the shell's registered handler. Any exception is
        ' discarded, so a failure leaves no visible message.
        Try
            Process.Start(mailToLink)

        Catch ex As Exception
            ' NET why do you not throw a proper exception when there is a problem here?
        End Try

    End Sub

End Class
