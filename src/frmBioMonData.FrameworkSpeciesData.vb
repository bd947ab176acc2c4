' Reads Framework field workbooks into the import grid and fills in each record's species identity
' from the local species databases and GBIF. The menu handlers pass a workbook path and a source
' tag to FW_open_excel_data, which rebuilds the grid's columns and rows. Later steps find grid
' records by row index (rc): the name and GBIF key come first, then taxonomy, common name and IUCN
' status, and the species group last, because the group lookup reads the rank columns. Matching
' methods do the same work on the [BioMonData] table of current_BMDB through DAO recordsets. The
' temp pair reads sampling point coordinates into FWSitesLocsGrid before writing them into the
' butterfly and bee sheets, so that order is required.
#Region "Imports"
Imports System.IO
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel
Imports DAO
Imports Microsoft.Office.Core

Imports Ionic.Zip
Imports MapWinGIS
#End Region

Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form
    'RESOURCES TAB

#Region "BIOMON TOOL"


#Region "OUTPUTS AND REPORTS"

#Region "FRAMEWORK"

#End Region 'FRAMEWORK

#End Region 'OUTPUTS AND REPORTS


#Region "IMPORT TAB FUNCTIONS"

#Region "IMPORT CONTROLS"

    ''' <summary>
    ''' An empty path from OpenExcelFile_Dialog ends the handler with the grid untouched; otherwise
    ''' the workbook is read under the source tag "Framework_poll".
    ''' </summary>
    Private Sub PollinatorDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PollinatorDataToolStripMenuItem.Click
        Dim sFile = OpenExcelFile_Dialog()
        If sFile = "" Then Exit Sub
        FW_open_excel_data(sFile, "Framework_poll")
    End Sub

    ''' <summary>
    ''' Same steps as the pollinator handler, under the source tag "Framework_pantrap".
    ''' </summary>
    Private Sub PanTrapDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PanTrapDataToolStripMenuItem.Click
        Dim sFile = OpenExcelFile_Dialog()
        If sFile = "" Then Exit Sub
        FW_open_excel_data(sFile, "Framework_pantrap")
    End Sub

    ''' <summary>
    ''' Same steps again, under the source tag "Framework_generic".
    ''' </summary>
    Private Sub GenericDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenericDataToolStripMenuItem.Click
        Dim sFile = OpenExcelFile_Dialog()
        If sFile = "" Then Exit Sub
        FW_open_excel_data(sFile, "Framework_generic")
    End Sub

    ''' <summary>
    ''' Reads the records of a Framework workbook into the import grid, ready for the import: every
    ''' sheet whose first row has a "Recorded species" heading, one record a row from row 2 down to
    ''' the first row with no recorded species. The columns are named by the headings; the columns
    ''' the import steps fill in (scientific name, GBIF key, taxonomy, common name, IUCN status,
    ''' species group) are added where the workbook has none.
    ''' </summary>
    Public Sub FW_open_excel_data(ByVal sFile As String, ByVal source As String)
        ' These locals are untyped Objects, so cell values arrive as Excel returns them and are
        ' converted with CStr only where they serve as column names.
        Dim sheet, s, x, c, sp_col, ncols, rc, hd

        ' import_source keeps the source tag after this method returns, and
        ' setup_ImportProcessGrid runs before the grid is emptied.
        import_source = source
        setup_ImportProcessGrid()
        ToolStripStatusLabel3.Text = Path.GetFileName(sFile)
        Cursor.Current = Cursors.WaitCursor
        ' Both rows and columns are cleared, so each open replaces the previous workbook's records
        ' instead of adding to them.
        ImportGrid.Rows.Clear()
        ImportGrid.Columns.Clear()

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(sFile)

        ' Every worksheet is read in turn, and qualifying sheets all append to the same grid, so
        ' two species sheets give one combined list.
        For s = 1 To xlBook.Worksheets.Count
            sheet = xlBook.Worksheets(s)
            ' Activate is needed because xlApp.Cells reads the active sheet, not the sheet
            ' variable.
            sheet.Activate()

            'the headings run along row 1 to the first empty cell
            sp_col = 0
            ' ncols counts the headings and sp_col holds the 1-based column of "Recorded species";
            ' if that heading appears twice, the later one wins. Example: A1 "Site", B1 "Date", C1
            ' "Recorded species" and an empty D1 give ncols 3 and sp_col 3.
            ncols = 0
            Do
                hd = xlApp.Cells(1, ncols + 1).value
                If IsNothing(hd) Then Exit Do
                ncols = ncols + 1
                If CStr(hd) = "Recorded species" Then sp_col = ncols
            Loop
            ' A sheet without the heading adds neither columns nor rows.
            If sp_col = 0 Then Continue For

            For c = 1 To ncols
                hd = CStr(xlApp.Cells(1, c).value)
                ' Columns are keyed by heading text, so a heading shared by several sheets maps to
                ' one column. A heading first seen on a later sheet adds a column that stays empty
                ' for rows read earlier.
                If Not ImportGrid.Columns.Contains(hd) Then ImportGrid.Columns.Add(hd, hd)
            Next

            ' Row 1 holds the headings, and x is incremented before each read, so the first record
            ' read is row 2.
            x = 1
            Do
                x = x + 1
                ' Only the species cell decides where the sheet ends: a row with a species and
                ' blank other cells is still read, and the first blank species cell stops the
                ' sheet even if records follow it.
                If IsNothing(xlApp.Cells(x, sp_col).value) Then Exit Do
                ImportGrid.Rows.Add()
                rc = ImportGrid.Rows.Count - 1
                For c = 1 To ncols
                    ' Each value is placed by its own sheet's heading name rather than by
                    ' position, so sheets with different column orders line up in the grid.
                    ImportGrid.Rows(rc).Cells(CStr(xlApp.Cells(1, c).value)).Value = xlApp.Cells(x, c).value
                Next
            Loop
        Next

        ' Close(False) discards any changes to the workbook, and Quit ends the Excel instance
        ' created for this read.
        xlBook.Close(False)
        xlApp.Quit()

        ' These columns are added after the read, so workbook columns with the same names keep
        ' their imported values. The later steps write into them by name.
        For Each hd In New String() {"Scientific name", "nubkey", "Kingdom", "Phylum", "Class", "Order", "Family", "Genus", "Common name", "IUCN Status", "Species group", "SGID", "Lat", "Long", "Year"}
            If Not ImportGrid.Columns.Contains(hd) Then ImportGrid.Columns.Add(hd, hd)
        Next

        ' The count covers the rows from every sheet read.
        ToolStripStatusLabel4.Text = "No. of records: " & ImportGrid.Rows.Count
        enable_gbif_google_buttons()
        Cursor.Current = Cursors.Default
    End Sub


#End Region 'IMPORT CONTROLS

#Region "GBIF SPECIES DATA"

    ''' <summary>
    ''' Fetches the GBIF record of nubkey as raw text and cuts each field out by string position,
    ''' writing the results into grid row rc. It then looks up the IUCN status locally and ends with
    ''' FW_determine_species_group, so the group is worked out from the ranks just written.
    ''' </summary>
    Private Sub FW_get_data_from_gbif(ByVal nubkey, ByVal rc)
        Dim startpos, endpos
        ' With no connection the method returns after the message, and the row's taxonomy and
        ' species group are left unchanged.
        Dim inet_check = internet_check_generic()
        If inet_check = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to retrieve data from GBIF. Please check your connection and try again.", MsgBoxStyle.Critical, "GBIF data")
            Exit Sub
        End If

        Dim lit, lit_part, litprimary
        lit = get_species_details_from_GBIF_using_nubKey(nubkey, 1)

#Region "Common name"
        '**common name
        startpos = InStr(lit, """vernacularName""")
        If startpos = 0 Then
            litprimary = "No common name"
        Else
            ' InStr is 1-based while Substring is 0-based, so skipping the 16-character quoted
            ' key, the colon and the opening quote takes an offset of 17. Example: for
            ' "vernacularName":"Bee", found at position 1, index 18 is the B.
            lit_part = lit.substring((startpos + 17), ((lit.length) - (startpos + 17)))
            endpos = InStr(lit_part, ",")
            ' Taking endpos - 2 characters drops the closing quote and the comma. Example: for
            ' Bee",... the comma is at 5, which leaves 3 characters, "Bee".
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Common name").Value = litprimary
#End Region 'Common name

#Region "Kingdom"
        startpos = InStr(lit, """kingdom""")
        If startpos = 0 Then
            litprimary = "No kingdom"
        Else
            ' The offset 10 is the length of the quoted key "kingdom" plus one, the same rule as
            ' the common name. Each rank below uses its own key length plus one: 9 for phylum and
            ' family, 8 for class, order and genus.
            lit_part = lit.substring((startpos + 10), ((lit.length) - (startpos + 10)))
            endpos = InStr(lit_part, ",")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Kingdom").Value = litprimary
#End Region 'Kingdom

#Region "Phylum"
        startpos = InStr(lit, """phylum""")
        If startpos = 0 Then
            litprimary = "No phylum"
        Else
            lit_part = lit.substring((startpos + 9), ((lit.length) - (startpos + 9)))
            endpos = InStr(lit_part, ",")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Phylum").Value = litprimary
#End Region 'Phylum

#Region "Class"
        startpos = InStr(lit, """class""")
        If startpos = 0 Then
            litprimary = "No class"
        Else
            lit_part = lit.substring((startpos + 8), ((lit.length) - (startpos + 8)))
            ' Class is cut at the next "}" instead of the next comma, so the value is read as
            ' running to a quote just before a brace. Example: for Insecta"} endpos is 9, which
            ' leaves the 7 characters "Insecta".
            endpos = InStr(lit_part, "}")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Class").Value = litprimary
#End Region 'Class

#Region "Order"
        startpos = InStr(lit, """order""")
        If startpos = 0 Then
            litprimary = "No order"
        Else
            lit_part = lit.substring((startpos + 8), ((lit.length) - (startpos + 8)))
            endpos = InStr(lit_part, ",")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Order").Value = litprimary
#End Region 'Order

#Region "Family"
        startpos = InStr(lit, """family""")
        If startpos = 0 Then
            litprimary = "No family"
        Else
            lit_part = lit.substring((startpos + 9), ((lit.length) - (startpos + 9)))
            endpos = InStr(lit_part, ",")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Family").Value = litprimary
#End Region 'Family

#Region "Genus"
        startpos = InStr(lit, """genus""")
        If startpos = 0 Then
            litprimary = "No genus"
        Else
            lit_part = lit.substring((startpos + 8), ((lit.length) - (startpos + 8)))
            endpos = InStr(lit_part, ",")
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Genus").Value = litprimary
#End Region 'Genus

#Region "IUCN status"
        Dim dbEngine1 As New DAO.DBEngine
        Dim db1 As DAO.Database
        ' The species database is opened shared and writable, once for this row, and closed again
        ' right after the lookup.
        db1 = dbEngine1.OpenDatabase(FEAST_species_data_db, False, False)
        ImportGrid.Rows(rc).Cells("IUCN status").Value = get_iucn_gbif_status_local_by_nubkey(nubkey, db1)
        db1.Close()
        db1 = Nothing
#End Region 'IUCN status

        ' This call comes last because it reads the rank columns filled in above.
        FW_determine_species_group(rc)
    End Sub
    ''' <summary>
    ''' Tries each rank from genus up to kingdom against [Sp01 Species Groups] in efadb, matching
    ''' [BM Field] to the rank name and [BM Value] to the row's value for it. The first match wins.
    ''' If no rank matches, Species group and SGID are both written as Nothing.
    ''' </summary>
    Private Sub FW_determine_species_group(ByVal rc)
        Dim dbEngine1 As New DAO.DBEngine
        Dim db1 As DAO.Database
        db1 = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim concat_txt As String
        Dim rs_sg As DAO.Recordset
        Dim sgid = Nothing
        Dim sp_name = Nothing
        Dim cyclecount = 0
        Dim grp

        Do
            cyclecount = cyclecount + 1
            grp = ""
            ' cyclecount selects the rank: 1 is Genus, up to 6 for Kingdom.
            If cyclecount = 1 Then grp = "Genus"
            If cyclecount = 2 Then grp = "Family"
            If cyclecount = 3 Then grp = "Order"
            If cyclecount = 4 Then grp = "Class"
            If cyclecount = 5 Then grp = "Phylum"
            If cyclecount = 6 Then grp = "Kingdom"


            ' Value & "" turns an empty cell into "", and single quotes are doubled so the SQL
            ' literal stays intact. Example: d'Orbigny becomes 'd''Orbigny'.
            concat_txt = "SELECT * from [Sp01 Species Groups] where [BM Field] = '" & grp & "' and [BM Value] = '" & Replace(ImportGrid.Rows(rc).Cells(grp).Value & "", "'", "''") & "'"

            rs_sg = db1.OpenRecordset(concat_txt)
            If Not rs_sg.EOF Then
                ' A non-zero Child_SGID_Catch_all sends the species to that catch-all child group
                ' instead of the matched group's own SGID and name.
                If rs_sg.Fields("Child_SGID_Catch_all").Value() <> 0 Then
                    sgid = rs_sg.Fields("Child_SGID_Catch_all").Value()
                    sp_name = rs_sg.Fields("Child_SGID_Catch_all_name").Value()
                Else
                    sgid = rs_sg.Fields("SGID").Value()
                    sp_name = rs_sg.Fields("Species group name").Value()
                End If
                rs_sg.Close()
                Exit Do
            Else
                rs_sg.Close()
            End If
            ' After the Kingdom attempt the loop ends even without a match, which leaves sgid and
            ' sp_name as Nothing.
            If cyclecount = 6 Then
                Exit Do
            End If
        Loop

        ImportGrid.Rows(rc).Cells("Species group").Value = sp_name
        ImportGrid.Rows(rc).Cells("SGID").Value = sgid

        db1.Close()
        rs_sg = Nothing
        db1 = Nothing
    End Sub

    ''' <summary>
    ''' Identifies the recorded species of import row rc: the name goes into "Scientific name", and
    ''' its GBIF key, when the species database or a GBIF search finds one, into "nubkey". db is the
    ''' species database.
    ''' </summary>
    Private Sub FW_import_search_species(ByVal species_name As Object, ByVal rc As Object, ByVal db As DAO.Database)
        ' The trimmed name is both stored and searched. Example: " Apis mellifera " is saved and
        ' looked up as "Apis mellifera".
        species_name = Trim(CStr(species_name))
        ImportGrid.Rows(rc).Cells("Scientific name").Value = species_name
        Dim nubkey = find_gbif_nubkey(species_name, db)
        ' An empty result leaves any nubkey the row already holds.
        If nubkey <> "" Then
            ImportGrid.Rows(rc).Cells("nubkey").Value = nubkey
        End If
    End Sub

    ''' <summary>
    ''' The GBIF key of a species by its scientific name: from the GBIF European species list of the
    ''' species database, or else from a GBIF species search. "" when neither finds it.
    ''' </summary>
    Private Function find_gbif_nubkey(ByVal sciname As String, ByVal db As DAO.Database) As String
        ' The GBIF search runs only when the local lookup gives Nothing or empty text, because
        ' nubkey & "" turns Nothing into "".
        Dim nubkey As Object = get_gbif_nubkey_by_sciname(sciname, db)
        If nubkey & "" = "" Then
            nubkey = get_species_common_name_GBIF_nubKey(sciname)
        End If
        ' Only a numeric result is accepted, so any other text from either lookup becomes "".
        ' Callers test for that empty string.
        If IsNumeric(nubkey) Then
            Return CStr(nubkey)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Fills the taxonomy (kingdom to genus) of import row rc from the GBIF record of nubkey. Ranks
    ''' GBIF does not give, and every rank when GBIF does not answer, keep what the row holds.
    ''' </summary>
    Private Sub FW_get_taxonomy_data_from_gbif(ByVal nubkey, ByVal rc)
        Dim lit, rank, startpos, lit_part, endpos
        ' If GBIF returns Nothing, the method exits before any rank is touched.
        lit = get_species_details_from_GBIF_using_nubKey(CStr(nubkey), 1)
        If IsNothing(lit) Then Exit Sub

        For Each rank In New String() {"Kingdom", "Phylum", "Class", "Order", "Family", "Genus"}
            ' GBIF writes each rank as "kingdom":"Animalia", so the value starts after the
            ' opening quote and runs to the next quote.
            startpos = InStr(lit, """" & LCase(rank) & """:""")
            If startpos > 0 Then
                ' Len(rank) + 3 as a 0-based index is the first character after the pattern.
                ' Example: Family gives the pattern "family":" of 10 characters; startpos + 9
                ' lands on the A of Apidae", the next quote is at 7, and endpos - 1 leaves Apidae.
                lit_part = lit.substring(startpos + Len(rank) + 3)
                endpos = InStr(lit_part, """")
                ImportGrid.Rows(rc).Cells(rank).Value = lit_part.substring(0, endpos - 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The common name of a species: from the species database, or else GBIF's vernacular name,
    ''' which is then kept in the species database. Nothing when neither has the species.
    ''' </summary>
    Private Function find_species_common_name(ByVal nubkey, ByVal sciname)
        Dim cname = get_species_common_name_local(nubkey, sciname)
        ' Callers pass nubkey & "", so a record with no key passes "", which IsNumeric rejects,
        ' and the GBIF call is skipped.
        If IsNothing(cname) And IsNumeric(nubkey) Then
            cname = get_species_common_name_GBIF_vernacularName(CStr(nubkey))
            If Not IsNothing(cname) Then
                ' The "No common name" placeholder is not saved to the core database, but it is
                ' still returned, and callers write it into the record.
                If cname <> "No common name" Then add_species_common_name_to_core_db(nubkey, sciname, cname, "GBIF")
            End If
        End If
        Return cname
    End Function

    ''' <summary>
    ''' The IUCN status of a species from the species database: by its GBIF key when it has one,
    ''' else by its scientific name.
    ''' </summary>
    Private Function find_iucn_status(ByVal nubkey As Object, ByVal sciname As Object, ByVal db As DAO.Database)
        ' A numeric key takes priority over the name. "Unknown" is returned only when there is no
        ' key and the name is empty.
        If IsNumeric(nubkey) Then
            Return get_iucn_gbif_status_local_by_nubkey(CInt(nubkey), db)
        ElseIf sciname <> "" Then
            Return get_iucn_status_local_by_sciname(sciname, db)
        End If
        Return "Unknown"
    End Function

    ''' <summary>
    ''' Common names for the import rows; overwrite False keeps the names rows already have.
    ''' </summary>
    Private Sub add_species_common_names_FW(ByVal overwrite As Boolean)
        Dim rc, cname
        ' An empty grid returns before the progress bar or any lookup is touched.
        If ImportGrid.Rows.Count = 0 Then Exit Sub
        ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count
        For rc = 0 To ImportGrid.Rows.Count - 1
            ToolStripProgressBar1.Value = rc
            ' Value & "" treats an empty cell as "". With overwrite True every row is looked up
            ' again, but a Nothing result still leaves the existing name in place.
            If overwrite Or ImportGrid.Rows(rc).Cells("Common name").Value & "" = "" Then
                cname = find_species_common_name(ImportGrid.Rows(rc).Cells("nubkey").Value & "", ImportGrid.Rows(rc).Cells("Scientific name").Value & "")
                If Not IsNothing(cname) Then ImportGrid.Rows(rc).Cells("Common name").Value = cname
            End If
            ' DoEvents lets the form repaint between lookups, which can each reach GBIF.
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    Private Sub add_iucn_status_FW()
        Dim rc
        If ImportGrid.Rows.Count = 0 Then Exit Sub
        Dim dbEngine1 As New DAO.DBEngine
        ' One connection to the species database serves every row and is closed after the loop.
        Dim db1 As DAO.Database = dbEngine1.OpenDatabase(FEAST_species_data_db, False, False)
        ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count
        For rc = 0 To ImportGrid.Rows.Count - 1
            ToolStripProgressBar1.Value = rc
            ' Every row's status is overwritten, including with "Unknown" when the row has neither
            ' a key nor a name.
            ImportGrid.Rows(rc).Cells("IUCN Status").Value = find_iucn_status(ImportGrid.Rows(rc).Cells("nubkey").Value & "", ImportGrid.Rows(rc).Cells("Scientific name").Value & "", db1)
        Next
        db1.Close()
        db1 = Nothing
    End Sub

    ''' <summary>
    ''' GBIF keys for the records of the open file that have none, found by their species name.
    ''' </summary>
    Private Sub add_gbif_nubkey()
        Dim nubkey
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        Dim db1 As DAO.Database = dbEngine1.OpenDatabase(FEAST_species_data_db, False, False)
        ' Only records whose nubkey is null or empty are visited, so keys already stored are never
        ' replaced.
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [BioMonData] where [nubkey] is null or [nubkey] = ''")
        ToolStripStatusLabel5.Text = "Identifying species (GBIF)..."
        Do While Not rs.EOF
            ' Records with a blank Species are skipped, and a record is edited only when a key is
            ' found.
            If rs.Fields("Species").Value & "" <> "" Then
                nubkey = find_gbif_nubkey(rs.Fields("Species").Value, db1)
                If nubkey <> "" Then
                    rs.Edit()
                    rs.Fields("nubkey").Value = nubkey
                    rs.Update()
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
            rs.MoveNext()
        Loop
        rs.Close()
        db1.Close()
        db.Close()
        ToolStripStatusLabel5.Text = "Status"
    End Sub

    ''' <summary>
    ''' Common names for the records of the open file; overwrite False keeps the names records
    ''' already have.
    ''' </summary>
    Private Sub add_species_common_names(ByVal overwrite As Boolean)
        Dim cname
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        ' Every record is visited, and the overwrite flag decides whether an existing name is
        ' looked up again.
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [BioMonData]")
        ToolStripStatusLabel5.Text = "Adding common names..."
        Do While Not rs.EOF
            If overwrite Or rs.Fields("Common name").Value & "" = "" Then
                cname = find_species_common_name(rs.Fields("nubkey").Value & "", rs.Fields("Species").Value & "")
                ' A Nothing result leaves the record unedited, whatever overwrite says.
                If Not IsNothing(cname) Then
                    rs.Edit()
                    rs.Fields("Common name").Value = cname
                    rs.Update()
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        ToolStripStatusLabel5.Text = "Status"
    End Sub

    Private Sub add_iucn_status()
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        Dim db1 As DAO.Database = dbEngine1.OpenDatabase(FEAST_species_data_db, False, False)
        ' Every record is edited, so existing statuses are replaced, with "Unknown" when a record
        ' has neither a key nor a species.
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [BioMonData]")
        ToolStripStatusLabel5.Text = "Adding IUCN status..."
        Do While Not rs.EOF
            rs.Edit()
            rs.Fields("IUCN Status").Value = find_iucn_status(rs.Fields("nubkey").Value & "", rs.Fields("Species").Value & "", db1)
            rs.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        db1.Close()
        db.Close()
        ToolStripStatusLabel5.Text = "Status"
    End Sub

    ''' <summary>
    ''' Allocates the records of the open file to species groups as FW_determine_species_group does
    ''' for the import rows: the group of [Sp01 Species Groups] that matches the record's genus, or
    ''' else each rank up to its kingdom, the first match winning.
    ''' </summary>
    Private Sub add_species_groups()
        Dim grp, sgid, sp_name
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        Dim db1 As DAO.Database = dbEngine1.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        ' The parameterised query is built once and reused for every rank of every record, so
        ' quotes in rank values need no escaping.
        Dim qdf As DAO.QueryDef = db1.CreateQueryDef("", "PARAMETERS [fld] Text, [val] Text; SELECT * from [Sp01 Species Groups] where [BM Field] = [fld] and [BM Value] = [val]")
        Dim rs_sg As DAO.Recordset
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [BioMonData]")
        ToolStripStatusLabel5.Text = "Allocating species to groups..."
        Do While Not rs.EOF
            ' Resetting here keeps one record's group from carrying over to a record with no
            ' match, which instead gets Nothing in both fields.
            sgid = Nothing
            sp_name = Nothing
            For Each grp In New String() {"Genus", "Family", "Order", "Class", "Phylum", "Kingdom"}
                qdf.Parameters("fld").Value = grp
                qdf.Parameters("val").Value = rs.Fields(grp).Value & ""
                ' Setting the parameters and calling OpenRecordset again runs a fresh query for
                ' this rank.
                rs_sg = qdf.OpenRecordset()
                If Not rs_sg.EOF Then
                    If rs_sg.Fields("Child_SGID_Catch_all").Value <> 0 Then
                        sgid = rs_sg.Fields("Child_SGID_Catch_all").Value
                        sp_name = rs_sg.Fields("Child_SGID_Catch_all_name").Value
                    Else
                        sgid = rs_sg.Fields("SGID").Value
                        sp_name = rs_sg.Fields("Species group name").Value
                    End If
                    rs_sg.Close()
                    Exit For
                End If
                rs_sg.Close()
            Next
            ' Every record is edited, so groups stored earlier are replaced, or cleared when no
            ' rank matches.
            rs.Edit()
            rs.Fields("Species group").Value = sp_name
            rs.Fields("SGID").Value = sgid
            rs.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        db1.Close()
        db.Close()
        ToolStripStatusLabel5.Text = "Status"
    End Sub

#End Region 'GBIF SPECIES DATA

#End Region 'IMPORT TAB FUNCTIONS


#Region "TEMP FUNCTIONS"

    Private Sub TempToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TempToolStripMenuItem.Click
        Dim sFile = OpenExcelFile_Dialog()
        If sFile = "" Then Exit Sub
        import_source = "Framework_temp"
        setup_ImportProcessGrid()
        ToolStripStatusLabel3.Text = Path.GetFileName(sFile)

        ' The location grid is rebuilt empty with its three columns before the locations are read
        ' into it.
        FWSitesLocsGrid.Rows.Clear()
        FWSitesLocsGrid.Columns.Clear()
        FWSitesLocsGrid.Columns.Add("Loc name", "Loc name")
        FWSitesLocsGrid.Columns.Add("Lat", "Lat")
        FWSitesLocsGrid.Columns.Add("Long", "Long")

        Cursor.Current = Cursors.WaitCursor
        ' Both the current cursor and the form's UseWaitCursor are set, and both are reset at the
        ' end.
        UseWaitCursor = True

        ' temp_add_coordinates looks locations up in FWSitesLocsGrid, so it must run after this
        ' call. If this call exits for lack of a connection, the grid stays empty, and every
        ' lookup gives Nothing.
        temp_get_locations(sFile)
        temp_add_coordinates(sFile)

        Cursor.Current = Cursors.Default
        UseWaitCursor = False
    End Sub
    ''' <summary>
    ''' Reads a fixed 12 rows, 2 to 13, of the "sampl_points_transects" sheet: the name from column
    ''' 2 and the coordinates from columns 5 and 6, transformed before they are stored in
    ''' FWSitesLocsGrid.
    ''' </summary>
    Private Sub temp_get_locations(sfile)
        Dim y, longit, latit
        Dim inet_check = internet_check_generic()
        If inet_check = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to retrieve data on map coordinates. Please check your connection and try again.", MsgBoxStyle.Critical, "Map coordinate data")
            Exit Sub
        End If

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Try
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(sfile)

        Dim sheet
        sheet = xlBook.Worksheets("sampl_points_transects")

        sheet.Activate()

        Dim x = 1
        Do
            x = x + 1
            ' The grid row is added before any check, so each of the 12 sheet rows gives a grid
            ' row, even when its cells are blank.
            FWSitesLocsGrid.Rows.Add()
            y = FWSitesLocsGrid.Rows.Count - 1
            'set site name
            FWSitesLocsGrid.Rows(y).Cells("Loc name").Value = xlApp.Cells(x, 2).value

            longit = xlApp.Cells(x, 5).value
            latit = xlApp.Cells(x, 6).value

            'convert to decimal degs
            Dim source_crs_EPSG = 32
            Dim target_crs_EPSG = 3035
            Dim output_crs_EPSG = 4326

            ' The three EPSG codes are passed unchanged, and the result is read from
            ' transformed_coordinates after the call rather than returned.
            Call get_transformed_coordinates(longit, latit, source_crs_EPSG, target_crs_EPSG, output_crs_EPSG)

            ' When the transform leaves Latitude as Nothing, the row keeps its name but has empty
            ' Lat and Long.
            If Not IsNothing(transformed_coordinates.Latitude) Then
                FWSitesLocsGrid.Rows(y).Cells("Lat").Value = transformed_coordinates.Latitude
                FWSitesLocsGrid.Rows(y).Cells("Long").Value = transformed_coordinates.Longitude
            End If

            If x = 13 Then
                Exit Do
            End If
        Loop

        Finally
            ' Quit runs in Finally, so the Excel instance ends even if opening the workbook or
            ' reading a cell throws.
            xlApp.Quit()
        End Try

    End Sub
    ''' <summary>
    ''' Makes two passes, the Butterflies sheet and then the Bees sheet. Each takes location names
    ''' from column 5 down to the first blank and writes the latitude into column 2 and the
    ''' longitude into column 3. The workbook is then saved over the original file.
    ''' </summary>
    Private Sub temp_add_coordinates(sfile)
        Dim loc_name
        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Try
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(sfile)

        Dim sheet
        sheet = xlBook.Worksheets("Butterflies")

        sheet.Activate()

        Dim i = 0
        Do
            i = i + 1
            ' i picks the sheet for each pass, and the loop ends after pass 2.
            If i = 1 Then
                sheet = xlBook.Worksheets("Butterflies")
            End If
            If i = 2 Then
                sheet = xlBook.Worksheets("Bees")
            End If

            sheet.Activate()

            Dim x = 1
            Do
                x = x + 1
                If IsNothing(xlApp.Cells(x, 5).value) Then
                    Exit Do
                End If
                loc_name = xlApp.Cells(x, 5).value

                ' site is passed as "", and every name starts with "", so the match rests on the
                ' location name alone.
                xlApp.Cells(x, 2).value = get_FW_lat_long_pantrap("", loc_name, 1)
                xlApp.Cells(x, 3).value = get_FW_lat_long_pantrap("", loc_name, 2)

            Loop
            If i = 2 Then
                Exit Do
            End If
        Loop

        ' Close(True) saves the written coordinates into the opened file.
        xlBook.Close(True)
        Finally
            xlApp.Quit()
        End Try
    End Sub

    ''' <summary>
    ''' The latitude (tp 1) or longitude (tp 2) of the sampling point of a pan trap location, from
    ''' the points read into FWSitesLocsGrid from the sampling points sheet; Nothing when the
    ''' location is not among them. A site, when given, must begin the location's name.
    ''' </summary>
    Private Function get_FW_lat_long_pantrap(ByVal site, ByVal loc, ByVal tp)
        get_FW_lat_long_pantrap = Nothing
        If IsNothing(loc) Then Exit Function
        Dim y
        For y = 0 To FWSitesLocsGrid.Rows.Count - 1
            ' The first row whose name equals loc wins. Example: site "AB" with loc "AB-03"
            ' matches a row named "AB-03", while site "CD" with the same loc returns Nothing.
            If CStr(FWSitesLocsGrid.Rows(y).Cells("Loc name").Value) = CStr(loc) And CStr(loc).StartsWith(CStr(site)) Then
                If tp = 1 Then get_FW_lat_long_pantrap = FWSitesLocsGrid.Rows(y).Cells("Lat").Value
                If tp = 2 Then get_FW_lat_long_pantrap = FWSitesLocsGrid.Rows(y).Cells("Long").Value
                Exit Function
            End If
        Next
    End Function

#End Region 'TEMP FUNCTIONS

#End Region 'resources biomon tool
End Class
