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


#End Region 'IMPORT CONTROLS

#Region "GBIF SPECIES DATA"

    ''' <summary>
    ''' Fills row rc of ImportGrid from the GBIF record for nubkey. Cells are addressed by column
    ''' name, so those columns must exist. With no connection the row is left untouched.
    ''' </summary>
    Private Sub FW_get_data_from_gbif(ByVal nubkey, ByVal rc)
        Dim startpos, endpos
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
        ' Searching with the quotes included stops keys such as "genusKey" from matching. Only the
        ' first occurrence in the response is used.
        If startpos = 0 Then
            litprimary = "No common name"
        Else
            ' The offset skips the quoted key (16 characters), the colon and the value's opening
            ' quote; InStr is 1-based and Substring 0-based, so startpos + 17 is the value's first
            ' character. The JSON must have no space after the colon.
            lit_part = lit.substring((startpos + 17), ((lit.length) - (startpos + 17)))
            endpos = InStr(lit_part, ",")
            ' endpos is the 1-based position of the next comma, so endpos - 2 also drops the
            ' closing quote. For example, Bee",... gives endpos 5 and keeps "Bee".
            litprimary = lit_part.substring(0, endpos - 2)
        End If

        ImportGrid.Rows(rc).Cells("Common name").Value = litprimary
#End Region 'Common name

#Region "Kingdom"
        startpos = InStr(lit, """kingdom""")
        If startpos = 0 Then
            litprimary = "No kingdom"
        Else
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
            ' Class is cut at the next "}" instead of a comma, so its value must be followed
            ' directly by a closing quote and "}".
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
        db1 = dbEngine1.OpenDatabase(FEAST_species_data_db, False, False)
        ImportGrid.Rows(rc).Cells("IUCN status").Value = get_iucn_gbif_status_local_by_nubkey(nubkey, db1)
        db1.Close()
        db1 = Nothing
#End Region 'IUCN status

        ' This must run after the taxonomy cells are filled, because it reads them to find the
        ' group.
        FW_determine_species_group(rc)
    End Sub
    ''' <summary>
    ''' Tries each rank from Genus up to Kingdom and keeps the first match, so the most specific
    ''' rank wins. If no rank matches, both cells are set to Nothing.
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
            If cyclecount = 1 Then grp = "Genus"
            If cyclecount = 2 Then grp = "Family"
            If cyclecount = 3 Then grp = "Order"
            If cyclecount = 4 Then grp = "Class"
            If cyclecount = 5 Then grp = "Phylum"
            If cyclecount = 6 Then grp = "Kingdom"


            ' Apostrophes are doubled so names containing them still form valid SQL, and & ""
            ' turns an empty cell into "". Placeholders such as "No genus" are looked up as
            ' literal values.
            concat_txt = "SELECT * from [Sp01 Species Groups] where [BM Field] = '" & grp & "' and [BM Value] = '" & Replace(ImportGrid.Rows(rc).Cells(grp).Value & "", "'", "''") & "'"

            rs_sg = db1.OpenRecordset(concat_txt)
            If Not rs_sg.EOF Then
                ' A non-zero catch-all child replaces the matched group with that child group.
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

#End Region 'GBIF SPECIES DATA

#End Region 'IMPORT TAB FUNCTIONS


#Region "TEMP FUNCTIONS"

    Private Sub TempToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TempToolStripMenuItem.Click
        Dim sFile = OpenExcelFile_Dialog()
        If sFile = "" Then Exit Sub
        import_source = "Framework_temp"
        setup_ImportProcessGrid()
        ToolStripStatusLabel3.Text = Path.GetFileName(sFile)

        ' The columns are rebuilt on every run. temp_get_locations writes to them by these exact
        ' names.
        FWSitesLocsGrid.Rows.Clear()
        FWSitesLocsGrid.Columns.Clear()
        FWSitesLocsGrid.Columns.Add("Loc name", "Loc name")
        FWSitesLocsGrid.Columns.Add("Lat", "Lat")
        FWSitesLocsGrid.Columns.Add("Long", "Long")

        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True

        ' Each step opens its own Excel instance. The first step quits before the second reopens
        ' the file, writes to it and saves it.
        temp_get_locations(sFile)
        temp_add_coordinates(sFile)

        Cursor.Current = Cursors.Default
        UseWaitCursor = False
    End Sub
    Private Sub temp_get_locations(sfile)
        Dim y, longit, latit
        Dim inet_check = internet_check_generic()
        If inet_check = False Then
            MsgBox("You do not appear to be connected to the internet. An internet connection is required to retrieve data on map coordinates. Please check your connection and try again.", MsgBoxStyle.Critical, "Map coordinate data")
            Exit Sub
        End If

        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(sfile)

        Dim LGE
        LGE = xlBook.Worksheets("sampl_points_transects")

        LGE.Activate()

        ' Row 1 is the header. Sites are read from rows 2 to 13, column 2 holds the name and
        ' columns 5 and 6 hold the coordinates.
        Dim x = 1
        Do
            x = x + 1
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

            Call get_transformed_coordinates(longit, latit, source_crs_EPSG, target_crs_EPSG, output_crs_EPSG)

            ' transformed_coordinates is set by the call above. Lat and Long are written only when
            ' it holds a latitude.
            If Not IsNothing(transformed_coordinates.Latitude) Then
                FWSitesLocsGrid.Rows(y).Cells("Lat").Value = transformed_coordinates.Latitude
                FWSitesLocsGrid.Rows(y).Cells("Long").Value = transformed_coordinates.Longitude
            End If

            ' The stop is a fixed row, not a blank cell, so exactly 12 grid rows are always added.
            If x = 13 Then
                Exit Do
            End If
        Loop

        xlApp.Quit()

    End Sub
    Private Sub temp_add_coordinates(sfile)
        Dim latit
        Dim xlApp As Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(sfile)

        Dim LGE
        LGE = xlBook.Worksheets("Butterflies")

        LGE.Activate()

        ' Pass 1 handles the Butterflies sheet and pass 2 the Bees sheet.
        Dim i = 0
        Do
            i = i + 1
            If i = 1 Then
                LGE = xlBook.Worksheets("Butterflies")
            End If
            If i = 2 Then
                LGE = xlBook.Worksheets("Bees")
            End If

            LGE.Activate()

            Dim x = 1
            Do
                x = x + 1
                ' Each sheet is processed from row 2 down to the first empty cell in column 5.
                If IsNothing(xlApp.Cells(x, 5).value) Then
                    Exit Do
                End If
                latit = xlApp.Cells(x, 5).value

                ' Parts 1 and 2 of the pan-trap location go into columns 2 and 3 of the same row.
                xlApp.Cells(x, 2).value = get_FW_lat_long_pantrap("", latit, 1)
                xlApp.Cells(x, 3).value = get_FW_lat_long_pantrap("", latit, 2)

            Loop
            If i = 2 Then
                Exit Do
            End If
        Loop

        ' Saving writes the new coordinates back into the workbook the user picked.
        xlBook.Close(True)
        xlApp.Quit()
    End Sub

#End Region 'TEMP FUNCTIONS

#End Region 'resources biomon tool
End Class
