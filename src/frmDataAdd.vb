''' <summary>
''' Finds a species in the FEAST species database and hands on its data for the monitoring data
''' items looked up by 'DB search' in [A10_BioMon_Data_Items]. BioMonDataSearchFlag picks the mode:
''' 1 = add a record of the species to [BioMonData] of current_BMDB, at selected_lat/selected_long
'''     when a location was picked (-1000 means none), and make it current_BID;
''' 2 = search only: the data go into BioMonDataSearchStore, keyed by data item name, and the
'''     store is left empty when the search is cancelled.
''' </summary>
Public Class frmDataAdd

    ' Names found by the last search, by species key: scientific name and common name.
    Dim species_names As New Dictionary(Of Long, String())

    Private Sub frmDataAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If BioMonDataSearchFlag = 2 Then
            BioMonDataSearchStore.Clear()
            Me.Text = "Search the FEAST species database"
            Button1.Text = "Use species"
            Label2.Visible = False
            TextBox1.Visible = False
            Label1.Text = "Search for a species by its common or scientific name."
        Else
            Me.Text = "Add biodiversity monitoring record"
            Button1.Text = "Add record"
            TextBox1.Text = CStr(Date.Today.Year)
            If selected_lat = -1000 Or selected_long = -1000 Then
                Label1.Text = "Location: none selected"
            Else
                Label1.Text = "Location: " & selected_lat & ", " & selected_long
            End If
        End If
        If Me.Location = Point.Empty Then Me.CenterToScreen()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        species_search(TextBox2.Text)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' 13 is the Enter key, so pressing Enter in the box runs the search.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Button3_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub species_search(ByVal searchtext As String)
        Dim DBE As DAO.DBEngine
        Dim FDdb As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim FD As DAO.Recordset
        Dim rectext, cname, sciname As Object
        Dim tabname As Object

        ListBox1.Items.Clear()
        species_names.Clear()
        If Trim(searchtext) = "" Then Exit Sub
        Cursor.Current = Cursors.WaitCursor

        DBE = New DAO.DBEngine
        FDdb = DBE.OpenDatabase(FEAST_species_data_db)

        ' Names from GBIF come first; the other common names are searched only when GBIF has none.
        For Each tabname In New String() {"GBIF_cnames_en", "Other_cnames_en"}
            qdf = FDdb.CreateQueryDef("", "PARAMETERS [searchtext] Text; SELECT * from [" & tabname & "] where [Common name] like '*' & [searchtext] & '*' Or [Scientific name] like '*' & [searchtext] & '*'")
            qdf.Parameters("searchtext").Value = searchtext
            FD = qdf.OpenRecordset()
            Do While Not FD.EOF
                cname = FD.Fields("Common name").Value & ""
                sciname = FD.Fields("Scientific name").Value & ""
                ' Shown as "Common (Scientific)", or whichever name exists, e.g.
                ' "Skylark (Alauda arvensis)".
                rectext = cname
                If sciname <> "" Then
                    If rectext <> "" Then
                        rectext = rectext & " (" & sciname & ")"
                    Else
                        rectext = sciname
                    End If
                End If
                If Not species_names.ContainsKey(CLng(FD.Fields("speciesKey").Value)) Then
                    species_names.Add(CLng(FD.Fields("speciesKey").Value), New String() {sciname, cname})
                    ListBox1.Items.Add(New clsItemData(rectext, FD.Fields("speciesKey").Value))
                End If
                FD.MoveNext()
            Loop
            FD.Close()
            If ListBox1.Items.Count > 0 Then Exit For
        Next

        FDdb.Close()
        FDdb = Nothing
        Cursor.Current = Cursors.Default
        ToolStripStatusLabel1.Text = ListBox1.Items.Count & " species found"
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The data of one species for each 'DB search' data item, by item name. Items the species
    ''' database has nothing for are there with no value.
    ''' </summary>
    Private Function species_data(ByVal nubkey As Long) As Dictionary(Of String, Object)
        Dim result As New Dictionary(Of String, Object)
        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim FDdb As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim rs, rsTax As DAO.Recordset
        Dim item_name As Object
        Dim val As Object
        Dim i As Object

        DBE = New DAO.DBEngine
        FDdb = DBE.OpenDatabase(FEAST_species_data_db)
        ' The GBIF species list row of the species holds its taxonomy (kingdom to genus).
        qdf = FDdb.CreateQueryDef("", "PARAMETERS [which_speciesKey] Long; SELECT * from [GBIF IUCN Euro species] where [speciesKey] = [which_speciesKey]")
        qdf.Parameters("which_speciesKey").Value = nubkey
        rsTax = qdf.OpenRecordset()

        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        rs = db.OpenRecordset("SELECT * from [A10_BioMon_Data_Items] where [Tools] = 'DB search'")
        Do While Not rs.EOF
            item_name = rs.Fields("Data Item Name").Value & ""
            val = Nothing
            Select Case LCase(item_name)
                Case "species"
                    val = species_names(nubkey)(0)
                Case "common name"
                    val = species_names(nubkey)(1)
                Case "nubkey"
                    val = nubkey
                Case "iucn status"
                    val = get_iucn_gbif_status_local_by_nubkey(CInt(nubkey), FDdb)
                Case Else
                    If Not rsTax.EOF Then
                        For i = 0 To rsTax.Fields.Count - 1
                            If LCase(rsTax.Fields(i).Name) = LCase(item_name) Then
                                val = rsTax.Fields(i).Value
                                If IsDBNull(val) Then val = Nothing
                                Exit For
                            End If
                        Next
                    End If
            End Select
            If val & "" = "" Then val = Nothing
            result(item_name) = val
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        rsTax.Close()
        FDdb.Close()
        Return result
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Please search for the species and select it in the list.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        Dim nubkey As Long = CType(ListBox1.SelectedItem, clsItemData).ItemData
        Dim found As Dictionary(Of String, Object) = species_data(nubkey)
        Dim item_name As Object

        If BioMonDataSearchFlag = 2 Then
            BioMonDataSearchStore.Clear()
            For Each item_name In found.Keys
                BioMonDataSearchStore(item_name) = found(item_name)
            Next
            Me.Close()
            Exit Sub
        End If

        ' Mode 1: a new record of the species, where it was seen and in which year.
        If current_BMDB = "" Then
            MsgBox("Please open a biodiversity monitoring data file to add records to.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        If Not IsNumeric(TextBox1.Text) Then
            MsgBox("Please enter the year of the record as a number.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If

        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim rs As DAO.Recordset
        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(current_BMDB)
        rs = db.OpenRecordset("SELECT * from [BioMonData]")
        rs.AddNew()
        For Each item_name In found.Keys
            If Not IsNothing(found(item_name)) Then rs.Fields(CStr(item_name)).Value = found(item_name)
        Next
        If selected_lat <> -1000 And selected_long <> -1000 Then
            rs.Fields("Latitude").Value = selected_lat
            rs.Fields("Longitude").Value = selected_long
        End If
        rs.Fields("Year").Value = CInt(TextBox1.Text)
        rs.Update()
        rs.Close()
        ' The new record is the one with the highest BID.
        rs = db.OpenRecordset("SELECT MAX([BID]) AS MVal from [BioMonData]")
        current_BID = rs.Fields("MVal").Value
        rs.Close()
        db.Close()
        db = Nothing
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex <> -1 Then Button1_Click(sender, New System.EventArgs)
    End Sub

End Class
