' Runs the import of biodiversity monitoring records shown in ImportGrid into the open monitoring
' database, and handles the file, project, recent-file and record-editing commands of the form.
' The import button resets the step rows of ImportProcessGrid to Pending, then walks them through
' Ongoing and Done while each step runs. For Framework sources, species are identified and
' enriched row by row in the grid before import_biomon_data_to_database writes the rows last. For
' other sources the rows are written first and the enrichment steps run afterwards. The record
' commands edit or delete rows through current_BID and current_BMDB, then call
' bmd_file_records_changed to redisplay the file and rerun the last search.
Partial Public Class frmBioMonData
    Inherits System.Windows.Forms.Form

#Region "IMPORT"

    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click

        ' An empty ImportGrid stops the import before any step status or cursor is changed, so
        ' nothing has to be restored.
        If ImportGrid.Rows.Count = 0 Then
            MsgBox("No data to import. Please open a data source first.", MsgBoxStyle.Critical, "No data")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        'reset everything
        Dim counter As Object = -1
        ' Sets every step row back to Pending in salmon, from index 0 up to Rows.Count - 1. The
        ' loop reads Rows(0) before it tests the end, so ImportProcessGrid needs at least one row.
        ' counter is an Object, so CInt turns it into the row index.
        Do
            counter = counter + 1
            ImportProcessGrid.Rows(CInt(counter)).Cells("Status").Value = "Pending"
            ImportProcessGrid.Rows(CInt(counter)).Cells("Status").Style.BackColor = Color.Salmon
            If counter = ImportProcessGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop


        'CHECK WHAT SOURCE; DEPENDING ON IT, DO DIFFERENT PROCESSES
        If import_source = "Framework_poll" Or import_source = "Framework_pantrap" Or import_source = "Framework_generic" Then

            'CREATE DAO OBJECT
            Dim dbEngine As DAO.DBEngine = New DAO.DBEngine
            ' This connection goes to the species data database, not to the monitoring file. It
            ' stays open for the whole identification pass, and each row's lookup gets it as an
            ' argument.
            Dim daoDB As DAO.Database

            daoDB = dbEngine.OpenDatabase(FEAST_species_data_db)

            '00 - Separating the scientific name from the rest of the name (authority etc.)

            'ADD GBIF NUBKEY
            ToolStripStatusLabel5.Text = "Identifying species (GBIF)..."

            ImportProcessGrid.Rows(0).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(0).Cells("Status").Style.BackColor = Color.Orange
            ToolStripProgressBar1.Value = 0
            ' The bar's Maximum is the last row index, not the row count. The loop sets Value to
            ' indexes 0 through Rows.Count - 1, so the value never goes past Maximum.
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            ' DoEvents lets the form repaint the Ongoing status and the label before the long loop
            ' blocks the UI thread.
            Application.DoEvents()

            Dim counter_import As Object = -1
            Do
                counter_import = counter_import + 1
                ToolStripProgressBar1.Value = CInt(counter_import)

                Dim species_name As Object = ImportGrid.Rows.Item(CInt(counter_import)).Cells("Recorded species").Value
                If Not IsNothing(species_name) Then

                    'if scientific name has authority etc., extract it
                    Dim place As Object = InStr(species_name, Chr(160))
                    ' InStr is 1-based, so place is the position of the first non-breaking space.
                    ' The code then joins the text before that space and the text after it with an
                    ' ordinary space.
                    If place > 0 Then

                        Dim length As Object 'will be used to take out the family name and the authority
                        length = species_name.length

                        ' Worked example: for "Apis" + non-breaking space + "mellifera", length is
                        ' 14 and place is 5. Substring(0, 4) gives "Apis". illegibles is 9, so
                        ' Substring(14 - 9) = Substring(5) gives "mellifera", and the name becomes
                        ' "Apis mellifera". Any later non-breaking spaces stay in the second part.
                        Dim genus_name As Object = species_name.substring(0, place - 1)

                        Dim illegibles As Object = species_name.length - place
                        Dim scientific_name As Object = species_name.Substring(length - illegibles)
                        species_name = genus_name & " " & scientific_name

                    End If

                    ' The row index goes with the name so the lookup can work on that grid row.
                    ' Rows whose "Recorded species" cell is Nothing are skipped, but the progress
                    ' bar still advances for them.
                    FW_import_search_species(species_name, counter_import, daoDB)
                End If

                If counter_import = ImportGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            ToolStripProgressBar1.Value = 0
            ImportProcessGrid.Rows(0).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(0).Cells("Status").Style.BackColor = Color.LightGreen
            ' The species database is closed once identification ends; none of the later steps get
            ' this connection.
            daoDB.Close()
            daoDB = Nothing


            ImportProcessGrid.Rows(1).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(1).Cells("Status").Style.BackColor = Color.Orange
            ToolStripStatusLabel5.Text = "Setting species taxonomy (GBIF)..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            Application.DoEvents()


            Dim counter_FWSP As Object = -1
            Do
                counter_FWSP = counter_FWSP + 1
                ToolStripProgressBar1.Value = CInt(counter_FWSP)

                ' This step reads the nubkey cell of each row. The identification pass above is
                ' given each row's index first. A row with no nubkey is skipped here, so it gets
                ' no taxonomy from this step.
                Dim nubkey As Object = ImportGrid.Rows.Item(CInt(counter_FWSP)).Cells("nubkey").Value
                If Not IsNothing(nubkey) Then
                    FW_get_taxonomy_data_from_gbif(nubkey, counter_FWSP)
                End If

                If counter_FWSP = ImportGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop

            ToolStripProgressBar1.Value = 0
            ImportProcessGrid.Rows(1).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(1).Cells("Status").Style.BackColor = Color.LightGreen

            'ADD COMMON NAMES, SPECIES GROUP AND IUCN STATUS
            ImportProcessGrid.Rows(2).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(2).Cells("Status").Style.BackColor = Color.Orange
            ToolStripStatusLabel5.Text = "Adding common names..."
            ToolStripProgressBar1.Value = 0

            ' This step and the IUCN step below take no row index, so they set no per-row
            ' progress. The bar is only reset to 0 around them.
            add_species_common_names_FW(False)
            ToolStripProgressBar1.Value = 0
            ImportProcessGrid.Rows(2).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(2).Cells("Status").Style.BackColor = Color.LightGreen


            'IUCN STATUS
            ImportProcessGrid.Rows(3).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(3).Cells("Status").Style.BackColor = Color.Orange
            ToolStripStatusLabel5.Text = "Adding IUCN status..."
            ToolStripProgressBar1.Value = 0
            add_iucn_status_FW()

            ToolStripProgressBar1.Value = 0
            ImportProcessGrid.Rows(3).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(3).Cells("Status").Style.BackColor = Color.LightGreen


            'SPECIES GROUPS
            ImportProcessGrid.Rows(4).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(4).Cells("Status").Style.BackColor = Color.Orange
            ToolStripStatusLabel5.Text = "Allocating species to groups..."
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
            Application.DoEvents()

            Dim counter_FWSG As Object = -1
            Do
                counter_FWSG = counter_FWSG + 1
                ToolStripProgressBar1.Value = CInt(counter_FWSG)

                ' Unlike the two row loops above, this one calls the group step for every row,
                ' with no check for a missing name or nubkey.
                FW_determine_species_group(counter_FWSG)

                If counter_FWSG = ImportGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            ToolStripProgressBar1.Value = 0
            ImportProcessGrid.Rows(4).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(4).Cells("Status").Style.BackColor = Color.LightGreen

            'IMPORT DATA TO STANDARD FORMAT
            ImportProcessGrid.Rows(5).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(5).Cells("Status").Style.BackColor = Color.Orange
            ' The write comes last because the Framework mapping copies the Species group, SGID,
            ' nubKey, IUCN Status and taxonomy cells. The steps above fill those cells, so they
            ' must run first. This branch uses ImportProcessGrid rows 0 to 5, so the grid needs
            ' six step rows.
            import_biomon_data_to_database(import_source)
            ImportProcessGrid.Rows(5).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(5).Cells("Status").Style.BackColor = Color.LightGreen

        Else

            'IMPORT DATA TO STANDARD FORMAT
            ImportProcessGrid.Rows(0).Cells("Status").Value = "Ongoing"

            ' Each pass selects the next entry of ToolStripComboBox6 and then imports whatever
            ' ImportGrid holds at that point. The status counts from 1: with three entries it
            ' shows "Ongoing (1/3)" through "Ongoing (3/3)".
            Dim counter_source As Object = -1
            Do
                counter_source = counter_source + 1
                ImportProcessGrid.Rows(0).Cells("Status").Value = "Ongoing (" & counter_source + 1 & "/" & ToolStripComboBox6.Items.Count & ")"
                ImportProcessGrid.Rows(0).Cells("Status").Style.BackColor = Color.Orange
                ToolStripComboBox6.SelectedIndex = CInt(counter_source)
                import_biomon_data_to_database(import_source)
                If counter_source = ToolStripComboBox6.Items.Count - 1 Then
                    Exit Do
                End If
            Loop
            ImportProcessGrid.Rows(0).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(0).Cells("Status").Style.BackColor = Color.LightGreen

            'ADD GBIF NUBKEY
            ImportProcessGrid.Rows(1).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(1).Cells("Status").Style.BackColor = Color.Orange
            ' Here the records are already in the database when the nubkey, common-name, IUCN and
            ' group steps run. These steps take no grid row, and only status rows 0 to 4 are used.
            add_gbif_nubkey()
            ImportProcessGrid.Rows(1).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(1).Cells("Status").Style.BackColor = Color.LightGreen

            'ADD COMMON NAMES, SPECIES GROUP AND IUCN STATUS
            ImportProcessGrid.Rows(2).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(2).Cells("Status").Style.BackColor = Color.Orange
            add_species_common_names(False)
            ImportProcessGrid.Rows(2).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(2).Cells("Status").Style.BackColor = Color.LightGreen

            ImportProcessGrid.Rows(3).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(3).Cells("Status").Style.BackColor = Color.Orange
            add_iucn_status()
            ImportProcessGrid.Rows(3).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(3).Cells("Status").Style.BackColor = Color.LightGreen

            ImportProcessGrid.Rows(4).Cells("Status").Value = "Ongoing"
            ImportProcessGrid.Rows(4).Cells("Status").Style.BackColor = Color.Orange
            add_species_groups()
            ImportProcessGrid.Rows(4).Cells("Status").Value = "Done"
            ImportProcessGrid.Rows(4).Cells("Status").Style.BackColor = Color.LightGreen
        End If

        ' The cursor is reset only on the normal path; an exception in any step would leave the
        ' wait cursor on.
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Appends one BioMonData record per usable ImportGrid row, mapping source-specific column
    ''' names onto the table's fields. data_source picks the GBIF mapping. The NBNA and Framework
    ''' branches test the form's import_source field, which the callers in this document also pass
    ''' as the argument.
    ''' </summary>
    Private Sub import_biomon_data_to_database(ByVal data_source As String)

        'IF NO BIOMONDATA OPEN
        If current_BMDB = "" Then
            Exit Sub
        End If

        'IF NO DATA TO IMPORT
        If ImportGrid.Rows.Count = 0 Then
            Exit Sub
        End If

        ToolStripStatusLabel5.Text = "Importing data..."
        ToolStripStatusLabel5.Visible = True
        Cursor.Current = Cursors.WaitCursor
        ToolStripProgressBar1.Visible = True
        Application.DoEvents()

        'CREATE DAO OBJECT
        Dim dbEngine As DAO.DBEngine = New DAO.DBEngine
        Dim daoDB As DAO.Database
        daoDB = dbEngine.OpenDatabase(current_BMDB)
        ' Opening the whole table gives a recordset that AddNew can append to; no existing rows
        ' are read.
        Dim SQL As String = "SELECT * from [BioMonData]"
        Dim rs As DAO.Recordset

        rs = daoDB.OpenRecordset(SQL)

        'cycle
        'get all data from datagrid and put in BioMon db
        Try
        ' The Try starts after the recordset is open, so Finally can always close both rs and
        ' daoDB. It does so even when a field assignment or Update throws partway through.
        ToolStripProgressBar1.Maximum = ImportGrid.Rows.Count - 1
        Dim counter As Object = -1
        Do
            counter = counter + 1

            ' A GBIF row needs a species and a year. The row is skipped if either cell is Nothing
            ' or an empty string. Nothing is tested first, because comparing the cell to "" comes
            ' second.
            If data_source = "GBIF" Then
                If IsNothing(ImportGrid.Rows(counter).Cells("species").Value) Then
                    GoTo skip
                End If
                If IsNothing(ImportGrid.Rows(counter).Cells("year").Value) Then
                    GoTo skip
                End If

                If ImportGrid.Rows(counter).Cells("species").Value = "" Then
                    GoTo skip
                End If
                If ImportGrid.Rows(counter).Cells("year").Value = "" Then
                    GoTo skip
                End If

                ' AddNew starts a blank record, and Update with dbUpdateRegular writes it. A row
                ' that jumps to skip never reaches AddNew, so no partial record is left pending.
                rs.AddNew()

                rs.Fields("Latitude").Value = ImportGrid.Rows(counter).Cells("decimalLatitude").Value
                rs.Fields("Longitude").Value = ImportGrid.Rows(counter).Cells("decimalLongitude").Value
                rs.Fields("Institution").Value = ImportGrid.Rows(counter).Cells("institutionCode").Value
                rs.Fields("Kingdom").Value = ImportGrid.Rows(counter).Cells("kingdom").Value
                rs.Fields("Phylum").Value = ImportGrid.Rows(counter).Cells("phylum").Value
                rs.Fields("Class").Value = ImportGrid.Rows(counter).Cells("class").Value
                rs.Fields("Order").Value = ImportGrid.Rows(counter).Cells("order").Value
                rs.Fields("Family").Value = ImportGrid.Rows(counter).Cells("family").Value
                rs.Fields("Genus").Value = ImportGrid.Rows(counter).Cells("genus").Value
                rs.Fields("Species").Value = ImportGrid.Rows(counter).Cells("species").Value
                rs.Fields("Year").Value = ImportGrid.Rows(counter).Cells("year").Value
                ' GBIF's speciesKey column fills the nubKey field. GBIF rows write no Common name,
                ' Species group or IUCN Status.
                rs.Fields("nubKey").Value = ImportGrid.Rows(counter).Cells("speciesKey").Value

                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

            ElseIf import_source = "NBNA" Then
                ' NBNA rows are filtered the same way on "Scientific name" and "Start date year".
                ' They write Common name but no Institution or nubKey.
                If IsNothing(ImportGrid.Rows(counter).Cells("Scientific name").Value) Then
                    GoTo skip
                End If
                If IsNothing(ImportGrid.Rows(counter).Cells("Start date year").Value) Then
                    GoTo skip
                End If

                If ImportGrid.Rows(counter).Cells("Scientific name").Value = "" Then
                    GoTo skip
                End If
                If ImportGrid.Rows(counter).Cells("Start date year").Value = "" Then
                    GoTo skip
                End If

                rs.AddNew()

                rs.Fields("Latitude").Value = ImportGrid.Rows(counter).Cells("Latitude (WGS84)").Value
                rs.Fields("Longitude").Value = ImportGrid.Rows(counter).Cells("Longitude (WGS84)").Value
                rs.Fields("Kingdom").Value = ImportGrid.Rows(counter).Cells("kingdom").Value
                rs.Fields("Phylum").Value = ImportGrid.Rows(counter).Cells("phylum").Value
                rs.Fields("Class").Value = ImportGrid.Rows(counter).Cells("class").Value
                rs.Fields("Order").Value = ImportGrid.Rows(counter).Cells("order").Value
                rs.Fields("Family").Value = ImportGrid.Rows(counter).Cells("family").Value
                rs.Fields("Genus").Value = ImportGrid.Rows(counter).Cells("genus").Value
                rs.Fields("Species").Value = ImportGrid.Rows(counter).Cells("Scientific name").Value
                rs.Fields("Common name").Value = ImportGrid.Rows(counter).Cells("Common name").Value
                rs.Fields("Year").Value = ImportGrid.Rows(counter).Cells("Start date year").Value

                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

            ElseIf import_source = "Framework_poll" Or import_source = "Framework_pantrap" Or import_source = "Framework_generic" Then

                ' Framework rows need only a scientific name, so records with an empty year are
                ' still written. They are the only rows that carry the group, SGID, nubKey and
                ' IUCN columns filled by the earlier import steps.
                If IsNothing(ImportGrid.Rows(counter).Cells("Scientific name").Value) Then
                    GoTo skip
                End If
                If ImportGrid.Rows(counter).Cells("Scientific name").Value = "" Then
                    GoTo skip
                End If

                rs.AddNew()

                rs.Fields("Latitude").Value = ImportGrid.Rows(counter).Cells("Lat").Value
                rs.Fields("Longitude").Value = ImportGrid.Rows(counter).Cells("Long").Value
                rs.Fields("Kingdom").Value = ImportGrid.Rows(counter).Cells("kingdom").Value
                rs.Fields("Phylum").Value = ImportGrid.Rows(counter).Cells("phylum").Value
                rs.Fields("Class").Value = ImportGrid.Rows(counter).Cells("class").Value
                rs.Fields("Order").Value = ImportGrid.Rows(counter).Cells("order").Value
                rs.Fields("Family").Value = ImportGrid.Rows(counter).Cells("family").Value
                rs.Fields("Genus").Value = ImportGrid.Rows(counter).Cells("genus").Value
                rs.Fields("Species").Value = ImportGrid.Rows(counter).Cells("Scientific name").Value
                rs.Fields("Common name").Value = ImportGrid.Rows(counter).Cells("Common name").Value
                rs.Fields("Year").Value = ImportGrid.Rows(counter).Cells("Year").Value
                rs.Fields("Species group").Value = ImportGrid.Rows(counter).Cells("Species group").Value
                rs.Fields("SGID").Value = ImportGrid.Rows(counter).Cells("SGID").Value
                rs.Fields("nubKey").Value = ImportGrid.Rows(counter).Cells("nubKey").Value
                rs.Fields("IUCN Status").Value = ImportGrid.Rows(counter).Cells("IUCN Status").Value

                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

            End If

skip:
            ' Both written and skipped rows move the bar, and every row ends the loop here. The
            ' label is also the GoTo target.
            ToolStripProgressBar1.Value = CInt(counter)
            If counter = ImportGrid.Rows.Count - 1 Then
                Exit Do
            End If
        Loop
        Finally
            rs.Close()
            daoDB.Close()
        End Try
        rs = Nothing
        daoDB = Nothing

        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel5.Visible = False
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region "FILE"

    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' The dialog returns an empty string when the user cancels, so no file is created and
        ' current_BMDB keeps its old value.
        Dim strFinalName As Object = save_User_file_dialog(SaveFileDialog1, 3, False, True) 'save it on disk

        If strFinalName = "" Then
            Exit Sub
        End If

        ' current_BMDB is set before the database is created and opened, so code run while opening
        ' already sees the new path.
        current_BMDB = strFinalName
        CreateNewMDB_BMDB(strFinalName, 64, 4)

        'this is the front end, this opens it
        open_file_in_project_decision(strFinalName, 2)
        ' bmd_file_display runs after open_file_in_project_decision; the same pairing follows
        ' every open in this region.
        bmd_file_display()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim strFinalName As Object = open_User_file_dialog(OpenFileDialog1, 2)

        If strFinalName = "" Then
            Exit Sub
        End If
        open_file_in_project_decision(strFinalName, 2)
        bmd_file_display()
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' The toolbar buttons pass a fresh EventArgs to the menu handlers, so New and Open behave
        ' the same from either control.
        NewToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        OpenToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' A project brings its own biodiversity monitoring file (the project's current one), which is
    ''' then shown here.
    ''' </summary>
    Private Sub NewFEASTProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewFEASTProjectToolStripMenuItem.Click
        ' current_project is tested after the call; an empty value means no project was created,
        ' and nothing is opened or displayed.
        create_new_FEAST_project(SaveFileDialog1)
        If current_project = "" Then Exit Sub
        open_project_file(current_project)
        bmd_file_display()
    End Sub

    Private Sub OpenFEASTProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenFEASTProjectToolStripMenuItem.Click
        ' As with a new project, an empty current_project after the dialog ends the handler.
        open_FEAST_project(OpenFileDialog1)
        If current_project = "" Then Exit Sub
        open_project_file(current_project)
        bmd_file_display()
    End Sub

    Private Sub SaveFEASTProjectAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveFEASTProjectAsToolStripMenuItem.Click
        ' The chosen path becomes current_project and is opened and displayed at once; a cancelled
        ' dialog, returning "", leaves the current project as it was.
        Dim user_selection As Object = save_User_file_dialog(SaveFileDialog1, 2, True, True)
        If user_selection = "" Then Exit Sub
        current_project = user_selection
        open_project_file(current_project)
        bmd_file_display()
    End Sub

    Private Sub ToolStripButton23_Click(sender As Object, e As EventArgs) Handles ToolStripButton23.Click
        NewFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripButton24_Click(sender As Object, e As EventArgs) Handles ToolStripButton24.Click
        OpenFEASTProjectToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The recent files menu holds biodiversity monitoring files only; "None" marks an empty list.
    ''' </summary>
    Private Sub open_recent_bmd_file(ByVal item As ToolStripMenuItem, ByVal n As Integer)
        ' The menu item's text is checked, not recent_files, so a slot showing "None" opens
        ' nothing even if recent_files(n) holds a value.
        If item.Text = "None" Then Exit Sub
        open_file_in_project_decision(recent_files(n), 2)
        bmd_file_display()
    End Sub

    Private Sub File1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File1ToolStripMenuItem.Click
        ' The ten handlers pass 1 to 10, and these index recent_files directly, so slot 1 reads
        ' recent_files(1).
        open_recent_bmd_file(File1ToolStripMenuItem, 1)
    End Sub

    Private Sub File2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File2ToolStripMenuItem.Click
        open_recent_bmd_file(File2ToolStripMenuItem, 2)
    End Sub

    Private Sub File3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File3ToolStripMenuItem.Click
        open_recent_bmd_file(File3ToolStripMenuItem, 3)
    End Sub

    Private Sub File4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File4ToolStripMenuItem.Click
        open_recent_bmd_file(File4ToolStripMenuItem, 4)
    End Sub

    Private Sub File5ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File5ToolStripMenuItem.Click
        open_recent_bmd_file(File5ToolStripMenuItem, 5)
    End Sub

    Private Sub File6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File6ToolStripMenuItem.Click
        open_recent_bmd_file(File6ToolStripMenuItem, 6)
    End Sub

    Private Sub File7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File7ToolStripMenuItem.Click
        open_recent_bmd_file(File7ToolStripMenuItem, 7)
    End Sub

    Private Sub File8ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File8ToolStripMenuItem.Click
        open_recent_bmd_file(File8ToolStripMenuItem, 8)
    End Sub

    Private Sub File9ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File9ToolStripMenuItem.Click
        open_recent_bmd_file(File9ToolStripMenuItem, 9)
    End Sub

    Private Sub File10ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File10ToolStripMenuItem.Click
        open_recent_bmd_file(File10ToolStripMenuItem, 10)
    End Sub

    Private Sub OnlineHelpCentreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlineHelpCentreToolStripMenuItem.Click
        Open_File_Generic("http://help.example/support.htm")
    End Sub

#End Region

#Region "RECORDS"

    ''' <summary>
    ''' A new record of a species found in the species database; its details (location and the
    ''' rest) are then filled in the record editor.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Dim last_BID As Integer = current_BID
        ' -1000 lies outside any valid latitude or longitude, so the add form starts with no
        ' location already picked.
        selected_lat = -1000
        selected_long = -1000
        BioMonDataSearchFlag = 1
        Dim f As New frmDataAdd
        f.Location = Me.Location
        ' ShowDialog blocks until frmDataAdd closes, so the current_BID comparison below sees what
        ' that form left.
        f.ShowDialog()
        ' frmDataAdd makes the record it adds current; a cancelled search leaves current_BID as
        ' it was.
        If current_BID <> last_BID Then
            biomon_record_edit()
        End If
        ' The display is refreshed even when nothing was added.
        bmd_file_records_changed()
    End Sub

    ''' <summary>
    ''' Records are added from the map viewer at the locations picked there.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ' The add-from-map work is delegated to the ToolStripButton11 handler, and the refresh
        ' follows once it returns.
        ToolStripButton11_Click(sender, New System.EventArgs)
        bmd_file_records_changed()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        ' CurrentRow is Nothing when the grid has no current cell, for example when it is empty.
        ' In that case the editor is not opened.
        If IsNothing(BMDB_DataGrid.CurrentRow) Then
            MsgBox("Please select the record to edit.", MsgBoxStyle.Critical, "Edit biodiversity monitoring record")
            Exit Sub
        End If
        ' current_BID must be set before biomon_record_edit, because the editor works on the
        ' record held there.
        current_BID = CInt(BMDB_DataGrid.CurrentRow.Cells("BID").Value)
        biomon_record_edit()
        bmd_file_records_changed()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        BMDB_DataGrid.SelectAll()
    End Sub

    Private Sub ToolStripButton25_Click(sender As Object, e As EventArgs) Handles ToolStripButton25.Click
        ' The count in the prompt is the number of selected rows, e.g. "Delete the 3 selected
        ' records?". Any answer but Yes leaves the file unchanged.
        If BMDB_DataGrid.SelectedRows.Count = 0 Then
            MsgBox("Please select the records to delete.", MsgBoxStyle.Critical, "Delete biodiversity monitoring records")
            Exit Sub
        End If
        If MsgBox("Delete the " & BMDB_DataGrid.SelectedRows.Count & " selected records?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete biodiversity monitoring records") <> MsgBoxResult.Yes Then Exit Sub
        biomon_delete_records(BMDB_DataGrid.SelectedRows)
        bmd_file_records_changed()
    End Sub

    ''' <summary>
    ''' Deletes the records of the rows given (by their BID) from the open file.
    ''' </summary>
    Public Sub biomon_delete_records(ByVal rows As DataGridViewSelectedRowCollection)
        Dim dbEngine1 As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine1.OpenDatabase(current_BMDB)
        ' An empty name makes the QueryDef temporary, so it is not saved in the database. The
        ' [rec] parameter carries each BID instead of pasting it into the SQL text.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "PARAMETERS [rec] Long; SELECT * from [BioMonData] where [BID] = [rec]")
        Dim rs As DAO.Recordset
        Dim row As DataGridViewRow
        For Each row In rows
            ' BID is converted with CInt, so a value outside Integer range would throw here. The
            ' parameter itself is declared Long.
            qdf.Parameters("rec").Value = CInt(row.Cells("BID").Value)
            rs = qdf.OpenRecordset()
            ' A BID that is no longer in the table yields an empty recordset (EOF), and that row
            ' is passed over without error.
            If Not rs.EOF Then rs.Delete()
            ' Each recordset is closed inside the loop, so only one is open at a time, whatever
            ' the number of selected rows.
            rs.Close()
        Next
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Opens the record editor on the record held in current_BID.
    ''' </summary>
    Private Sub biomon_record_edit()
        ' The flag is set before the form is created, so frmDataEditGen can read it when it loads.
        DataEditFlag = 2
        Dim f As New frmDataEditGen
        f.Location = Me.Location
        ' ShowDialog blocks, so callers that refresh afterwards see the edits already saved or
        ' discarded.
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' After records are added, changed or deleted: the file's summary and years are shown again
    ''' and the last search is run again.
    ''' </summary>
    Private Sub bmd_file_records_changed()
        ' search_mode is copied before bmd_file_display runs, so the search rerun is the one
        ' active beforehand, whatever the display step does to the field. A mode of 0 means there
        ' is no search to repeat.
        Dim mode As Integer = search_mode
        bmd_file_display()
        If mode <> 0 Then biomon_search(mode)
    End Sub

#End Region

End Class
