Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Compression

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one Impact row per grid column from index 4 to the last column, always reading the
    ''' grid's last row. An existing row for the same LID and IID is updated in place, so repeated
    ''' saves never duplicate rows.
    ''' </summary>
    Private Sub Aggregate_Features_05_save_aggregated_impact_values_to_data_file(ByVal LID, ByVal FID, ByVal LArea)

        'Used to read from another project the selected land data and save to the current project

        Dim l_sql As String
        Dim l_db As DAO.Database
        Dim DBEngine As DAO.DBEngine

        DBEngine = New DAO.DBEngine
        l_db = DBEngine.OpenDatabase(current_fmdb)

        Dim l_IType As Object
        Dim l_field As Object
        Dim l_name As Object
        Dim l_value As Object
        Dim l_IID As Object
        Dim l_Type As Object
        Dim l_rs As DAO.Recordset

        'l_field is the index in the grid
        'These fields are taken from the grid to be saved to the Impact table in the main project

        l_field = 3
        ' The counter is incremented before use, so columns 0 to 3 are never saved.
        Do
            l_field += 1

            l_name = DGV_DataMerge.Columns.Item(l_field).name

            l_IID = get_IID_from_DBFname(l_name)

            l_value = DGV_DataMerge.Rows(DGV_DataMerge.Rows.Count() - 1).Cells.Item(l_field).Value
            l_sql = "SELECT * from [Impact] where [LID] = " & LID & " and [IID] = " & l_IID

            l_rs = l_db.OpenRecordset(l_sql)

            ' Empty result means no Impact row yet for this LID/IID pair, so a new one is added;
            ' otherwise the existing row is edited.
            If l_rs.EOF Then l_rs.AddNew() Else l_rs.Edit()
            l_rs.Fields("LID").Value = LID
            l_rs.Fields("FID").Value = FID

            'Determine IType (impact type) from the relatedIID in the indicators data file
            l_Type = IID_Type_data_dictionary(CInt(l_IID))
            ' F and S share IType 4. Any other letter leaves IType empty while the value is still
            ' saved.
            Select Case l_Type
                Case "E"
                    l_IType = 1
                Case "B"
                    l_IType = 2
                Case "Q"
                    l_IType = 3
                Case "F"
                    l_IType = 4
                Case "S"
                    l_IType = 4
                Case Else
                    l_IType = Nothing
            End Select

            l_rs.Fields("IType").Value = l_IType
            l_rs.Fields("IID").Value = l_IID
            l_rs.Fields("Value").Value = l_value

            ' Scaled is the value times LArea/10000, e.g. value 2 with LArea 50000 gives 10. S
            ' rows skip this, so an edited S row keeps its previous Scaled value.
            If l_Type <> "S" Then l_rs.Fields("Scaled").Value = l_value * (LArea / 10000)
            l_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            l_rs.Close()
            ' Exit after the last column has been written, not before it.
            If l_field = (DGV_DataMerge.Columns.Count - 1) Then Exit Do

        Loop
        'Close the database
        l_db.Close()
        l_db = Nothing

    End Sub

    Private Sub SaveLayerAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLayerAsToolStripMenuItem.Click

        SaveAsToolStripMenuItem_Click(sender, New System.EventArgs)

    End Sub

    Private Sub WebBrowser3_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser3.DocumentCompleted

        AddHandler WebBrowser3.Document.ContextMenuShowing, New System.Windows.Forms.HtmlElementEventHandler(AddressOf WebContextMenuShowing)

    End Sub


    Private Sub ToolStripButton34_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton34.Click

        'This function saves the current land data to the database
        Dim lindex As Object
        Dim LID As Object

        ' With the land selector visible the chosen item's LID is saved; otherwise the form's
        ' current LID is used.
        If ToolStrip4.Visible Then
            lindex = ToolStripComboBox3.SelectedIndex
            LID = CInt(CType(ToolStripComboBox3.Items.Item(lindex), clsItemData).ItemData)
        Else
            LID = current_LID
        End If

        save_land_data_single_local(LID, 0, 0, False, False, False, False)

    End Sub

    Private Sub ToolStripButton44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton44.Click

        'Set auto save to false from GIS
        US_AutoSave = False
        ' The setting is persisted so the choice survives a restart. Manual save is enabled only
        ' while auto-save is off.
        SaveSetting(Application.ProductName, "Settings", "US_AutoSave", US_AutoSave)
        ToolStripButton34.Enabled = True

        ' Only one of the two buttons shows at a time, and it is the one that switches the current
        ' state.
        ToolStripButton44.Visible = False
        ToolStripButton45.Visible = True

    End Sub

    Private Sub ToolStripButton45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton45.Click

        'Set auto save to true from GIS
        US_AutoSave = True
        SaveSetting(Application.ProductName, "Settings", "US_AutoSave", US_AutoSave)
        ToolStripButton34.Enabled = False

        ToolStripButton44.Visible = True
        ToolStripButton45.Visible = False

    End Sub

    Private Sub DeleteShapePartsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteShapePartsToolStripMenuItem.Click

        Dim l_sf As New MapWinGIS.Shapefile
        Dim jt_sf As New MapWinGIS.Shapefile
        ' Layer 0 holds the buffered shape and layer 1 the survey feature; the shape at index 1 of
        ' layer 0 is the one processed.
        jt_sf = AxMap1.Shapefile(0)

        l_sf = AxMap1.Shapefile(1)
        Dim jt_shape_index As Object = 1


        Dim l_ip As Object = JT_intersecting_parts(jt_sf, jt_shape_index, l_sf) 'find the index of the shape's part which intersects the old survey

        ' -1 means the shape has one part or no part meets the feature; nothing is edited then.
        If l_ip >= 0 Then

            jt_sf.StartEditingShapes()

            Dim jt_shape As MapWinGIS.Shape
            jt_shape = jt_sf.Shape(jt_shape_index)
            Dim l_i As Object = l_ip 'set the counter when adding points

            ' Create a new shape that contains only the points of the part we want to end up with
            Dim new_shape = New MapWinGIS.Shape()
            new_shape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

            ' A part runs from its start index to one before the next part's start, or to the last
            ' point for the final part.
            Dim p As Integer = jt_shape.Part(l_i)
            Dim p_last As Integer

            If (l_i + 1) >= jt_shape.NumParts Then
                p_last = jt_shape.numPoints - 1
            Else
                p_last = jt_shape.Part(l_i + 1) - 1
            End If

            For p = p To p_last
                new_shape.InsertPoint(jt_shape.Point(p), new_shape.numPoints)
            Next

            ' Close the new shape
            new_shape.InsertPart(new_shape.numPoints(), 0)

            ' Insert new shape to the file we're gonna save
            jt_sf.EditInsertShape(new_shape, jt_sf.NumShapes)

            ' Delete the old shape we imported
            Call jt_sf.EditDeleteShape(CInt(jt_shape_index)) 'delete record

            jt_sf.StopEditingShapes()
            AxMap1.Redraw()

        End If 'find intersection

    End Sub

    ''' <summary>
    ''' Returns the index of the first part of the shape that intersects shape 0 of feature_sf, or
    ''' -1. Single-part shapes are never tested and always give -1.
    ''' </summary>
    Private Function JT_intersecting_parts(ByVal buffer_sf As MapWinGIS.Shapefile, ByVal bufshape_sindex As Integer, ByVal feature_sf As MapWinGIS.Shapefile) As Object 'returns -1 if feature and shape don't intersect

        Dim l_sr As Object = -1 'default to no intersecting polygons
        Dim bufshape As MapWinGIS.Shape
        bufshape = buffer_sf.Shape(bufshape_sindex)
        'Look for intersection with current feature's shapes
        Dim i_p As Object = -1
        Dim i As Object
        ' Parts are checked from 0 up to ic, and the loop stops at the first hit.
        Dim ic As Object = bufshape.NumParts - 1 'when i equals ic, the loop is complete
        If bufshape.NumParts > 1 Then
            i = -1
            Do
                i += 1
                Dim l_i As Object = i
                ' Create a new shape that contains only the points of the part we want to end up with
                Dim new_shape = New MapWinGIS.Shape()
                new_shape.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

                Dim p As Integer = bufshape.Part(l_i)
                Dim p_last As Integer

                If (l_i + 1) >= bufshape.NumParts Then
                    p_last = bufshape.numPoints - 1
                Else
                    p_last = bufshape.Part(l_i + 1) - 1
                End If

                For p = p To p_last
                    new_shape.InsertPoint(bufshape.Point(p), new_shape.numPoints)
                Next

                ' Close the new shape
                new_shape.InsertPart(new_shape.numPoints(), 0)

                ' Only the first shape of the feature layer is used as the study area.
                If new_shape.Intersects(feature_sf.Shape(0)) Then 'test to see if this polygon is inside the study area polygon
                    i_p = i 'the calling code uses i_p to delete the current part which does not overlap the old survey polygon(s)
                    Exit Do
                End If
                If i = ic Then Exit Do
            Loop 'loop through every part of the buffer to find intersecting polygon i.e. the piece of the buffered polygon which intersects the study area polygon
        End If
        l_sr = i_p

        JT_intersecting_parts = l_sr

    End Function

    ''' <summary>
    ''' Removes parts of each multi-part shape that miss shape 0 of intersectShapefile. Single-part
    ''' shapes are kept even if they miss it.
    ''' </summary>
    Private Sub ProcessShapes(ByVal targetShapefile As MapWinGIS.Shapefile, ByVal intersectShapefile As MapWinGIS.Shapefile)

        'use this to remove parts of a survey polygon which do not intersect with the study area. 

        'loop through every survey polygon's parts.
        'Delete parts which do not intersect the study area polygon

        For i As Integer = 0 To targetShapefile.NumShapes - 1
            'get subject shape
            Dim subjectShape As MapWinGIS.Shape = targetShapefile.Shape(i)
            targetShapefile.StartEditingShapes()
            Dim subject_parts As New List(Of MapWinGIS.Shape)

            If subjectShape.NumParts > 1 Then 'only need to process separate parts if there are more than 1 part
                For p As Integer = subjectShape.NumParts - 1 To 0 Step -1

                    ' Create a new shape that contains only the points of the part we want to end up with
                    Dim new_part = New MapWinGIS.Shape()
                    new_part.Create(MapWinGIS.ShpfileType.SHP_POLYGON)

                    Dim i_p As Integer = subjectShape.Part(p)
                    Dim p_last As Integer

                    If (p + 1) < subjectShape.NumParts Then
                        p_last = subjectShape.Part(p + 1) - 1
                    Else
                        p_last = subjectShape.numPoints - 1
                    End If

                    For j As Integer = i_p To p_last
                        new_part.InsertPoint(subjectShape.Point(j), new_part.numPoints)
                    Next

                    ' Close the new shape
                    new_part.InsertPart(new_part.numPoints(), 0)

                    If Not new_part.Intersects(intersectShapefile.Shape(0)) Then
                        'this part should be deleted
                        subjectShape.DeletePart(p)
                    End If

                Next p 'part loop
            End If 'number of parts greater than 1
        Next i 'shape loop

        ' Editing is ended once after all shapes, so all part deletions are committed together.
        targetShapefile.StopEditingShapes()

    End Sub

    Private Sub BufferShapeByShapeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BufferShapeByShapeToolStripMenuItem.Click

        Dim l_r As Object
        'Ask the user for a buffer distance e.g. 5000m
        Dim l_buffer As Object = InputBox("Enter distance (m):", "Create buffer")
        'return if not a number
        If Not IsNumeric(l_buffer) Then Exit Sub
        ' The layer label uses the parsed number, e.g. input 5000 gives "5000m buffer".
        l_r = Buffer_hub_shapes_one_by_one(True, True, CDbl(l_buffer), CStr(CDbl(l_buffer)) & "m buffer", True, 3035, 0)

    End Sub

    ''' <summary>
    ''' Returns True if the survey database has any record matching the indicator's group by nubkey,
    ''' scientific name or a group search rule. Returns False when no survey database is set.
    ''' </summary>
    ''' <summary>
    ''' Puts the observations of the indicator's species in the biodiversity monitoring file on the
    ''' map, as a new memory layer named after the indicator: each record matched, as in
    ''' are_there_observations_for_indicator_species, by nubkey or species name of the indicator
    ''' group (A06) or by its specific searches (A07), becomes a 50 m circle at its location with its
    ''' BID, species, common name, IUCN status, nubKey and year.
    ''' </summary>
    Private Sub add_indicator_species_to_map(ByVal IID As Object)
        If current_BMDB = "" Then Exit Sub

        Dim l_IGID As Object = get_indicator_group_from_IID(IID)
        Dim l_db_efa As DAO.Database, l_db_bmdb As DAO.Database
        Dim l_qd As DAO.QueryDef
        Dim l_rs_links As DAO.Recordset, l_rs_bmdb As DAO.Recordset
        Dim found As New List(Of Object)
        ' Each rule is a field of the monitoring records and the value it must hold.
        Dim rule_fields As New List(Of String)
        Dim rule_values As New List(Of String)

        l_db_efa = New DAO.DBEngine().OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")
        l_qd = l_db_efa.CreateQueryDef("", "PARAMETERS prmIGID Long; SELECT * from [A06 Indicator Groups IGID-GBIF nubkey Links] where [IGID] = prmIGID")
        l_qd.Parameters("prmIGID").Value = l_IGID
        l_rs_links = l_qd.OpenRecordset()
        Do While Not l_rs_links.EOF
            rule_fields.Add("nubkey") : rule_values.Add(CStr(l_rs_links.Fields("nubkey").Value))
            rule_fields.Add("Species") : rule_values.Add(CStr(l_rs_links.Fields("SciName").Value))
            l_rs_links.MoveNext()
        Loop
        l_rs_links.Close()
        l_qd.Close()
        l_qd = l_db_efa.CreateQueryDef("", "PARAMETERS prmIGID Long; SELECT * from [A07 Indicator Groups IGID-Specific searches] where [IGID] = prmIGID")
        l_qd.Parameters("prmIGID").Value = l_IGID
        l_rs_links = l_qd.OpenRecordset()
        Do While Not l_rs_links.EOF
            rule_fields.Add(CStr(l_rs_links.Fields("Field name").Value)) : rule_values.Add(CStr(l_rs_links.Fields("Search text").Value))
            l_rs_links.MoveNext()
        Loop
        l_rs_links.Close()
        l_qd.Close()
        l_db_efa.Close()
        l_db_efa = Nothing

        If rule_fields.Count = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        Dim layer_store As Object = current_layer
        Dim LH As Object = create_memory_layer_biomon(AxMap1, get_indicator_details(IID, 1))
        Dim sf As MapWinGIS.Shapefile = AxMap1.Shapefile(LH)
        ' The circles are pasted into the current layer, so the new layer is current while they are
        ' added.
        current_layer = LH
        sf.StartEditingShapes(True)

        Dim fields() As String = {"BID", "Species", "Com name", "IUCN", "nubKey", "Year"}
        Dim columns() As String = {"BID", "Species", "Common name", "IUCN Status", "nubkey", "Year"}
        Dim k, s, fidx, cv As Object
        l_db_bmdb = New DAO.DBEngine().OpenDatabase(current_BMDB, False, False)
        For r As Integer = 0 To rule_fields.Count - 1
            l_qd = l_db_bmdb.CreateQueryDef("", "PARAMETERS prmValue Text; SELECT * from [BioMonData] where [" & rule_fields(r) & "] = prmValue")
            l_qd.Parameters("prmValue").Value = rule_values(r)
            l_rs_bmdb = l_qd.OpenRecordset()
            Do While Not l_rs_bmdb.EOF
                ' A record matched by more than one rule is put on the map once.
                If Not found.Contains(l_rs_bmdb.Fields("BID").Value) Then
                    found.Add(l_rs_bmdb.Fields("BID").Value)
                    create_circle_hub(l_rs_bmdb.Fields("Longitude").Value, l_rs_bmdb.Fields("Latitude").Value, AxMap1, 50)
                    s = sf.NumShapes - 1
                    For k = 0 To fields.Length - 1
                        fidx = get_field_index_from_name(sf, fields(k))
                        cv = l_rs_bmdb.Fields(columns(k)).Value
                        If fidx <> -1 And Not IsDBNull(cv) Then sf.EditCellValue(fidx, s, cv)
                    Next
                End If
                l_rs_bmdb.MoveNext()
            Loop
            l_rs_bmdb.Close()
            l_qd.Close()
        Next
        l_db_bmdb.Close()
        l_db_bmdb = Nothing
        sf.StopEditingShapes(True, True)

        current_layer = layer_store
        LayerList(True)
        AxMap1.Redraw()
        Cursor.Current = Cursors.Default
    End Sub

    Function are_there_observations_for_indicator_species(ByVal IID) As Object

        Dim l_result As Object = False
        Dim l_sql As String = ""
        Dim l_rs_bmdb As DAO.Recordset, l_rs_surveys As DAO.Recordset
        Dim l_db_efa As DAO.Database, l_db_bmdb As DAO.Database, DBEngine_efa As DAO.DBEngine

        If current_BMDB = "" Then
            'Do nothing
        Else
            Dim l_IGID As Object = get_indicator_group_from_IID(IID)

            DBEngine_efa = New DAO.DBEngine
            l_db_efa = DBEngine_efa.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

            Dim DBEngine_bmdb As Object = New DAO.DBEngine
            l_db_bmdb = DBEngine_bmdb.OpenDatabase(current_BMDB, False, False)

            Dim l_nubkey As Object
            Dim l_species As Object
            'Loop through each of the nubkeys for this indicator group
            'Open the corresponding IGID in the Nubkey links for that group: use A06
            l_sql = "SELECT * from [A06 Indicator Groups IGID-GBIF nubkey Links] where [IGID] = " & l_IGID
            l_rs_surveys = l_db_efa.OpenRecordset(l_sql)
            If l_rs_surveys.EOF = False Then
                'we know that we can usually look for a search string in the species field, so get the corresponding search string
                l_rs_surveys.MoveLast() : Dim ic As Object = l_rs_surveys.RecordCount : l_rs_surveys.MoveFirst()
                Dim ii As Object = 0
                Do
                    ii += 1
                    'for this survey, test to see if this nubkey exists in the bmdb
                    l_nubkey = CStr(l_rs_surveys.Fields("nubkey").Value)
                    l_species = CStr(l_rs_surveys.Fields("SciName").Value)
                    'Use nubkey
                    l_sql = "SELECT * from [BioMonData] where [nubkey] = '" & Replace(l_nubkey, "'", "''") & "'"
                    l_rs_bmdb = l_db_bmdb.OpenRecordset(l_sql)
                    If l_rs_bmdb.EOF = False Then
                        l_result = True
                        l_rs_bmdb.Close()
                        Exit Do
                    Else
                        'Use species
                        l_sql = "SELECT * from [BioMonData] where [Species] = '" & Replace(l_species, "'", "''") & "'"
                        l_rs_bmdb = l_db_bmdb.OpenRecordset(l_sql)
                        If l_rs_bmdb.EOF = False Then
                            l_result = True
                            l_rs_bmdb.Close()
                            Exit Do
                        Else
                            If ii = ic Then
                                Exit Do
                            End If
                        End If
                    End If
                    'Get the next record
                    l_rs_surveys.MoveNext()
                Loop 'potential exit
            End If
            l_rs_surveys.Close()

            'If neither of these conditions found a match, then do a search using the search texts for the corresponding IGID
            'Now look for other ways to relate the indicator species to the biomon data based on search texts
            l_sql = "SELECT * from [A07 Indicator Groups IGID-Specific searches] where [IGID] = " & l_IGID
            l_rs_surveys = l_db_efa.OpenRecordset(l_sql)
            If l_rs_surveys.EOF = False Then
                Dim l_fldName As Object
                Dim l_searchtext As Object
                l_rs_surveys.MoveLast() : Dim ic As Object = l_rs_surveys.RecordCount : l_rs_surveys.MoveFirst()
                Dim ii As Object = 0
                Do
                    ii += 1
                    l_fldName = CStr(l_rs_surveys.Fields("Field name").Value)
                    l_searchtext = CStr(l_rs_surveys.Fields("Search text").Value)
                    'find a record whose field matches the search text
                    l_sql = "SELECT * from [BioMonData] where [" & l_fldName & "] = '" & Replace(l_searchtext, "'", "''") & "'"
                    l_rs_bmdb = l_db_bmdb.OpenRecordset(l_sql)
                    If l_rs_bmdb.EOF = False Then
                        l_result = True
                        l_rs_bmdb.Close()
                        Exit Do
                    Else
                        If ii = ic Then
                            Exit Do
                        End If
                    End If
                    l_rs_surveys.MoveNext()
                Loop ' exit condition
            End If
            l_rs_surveys.Close()

            l_rs_surveys = Nothing
            l_db_efa.Close()
            l_db_efa = Nothing
            l_rs_bmdb = Nothing
            l_db_bmdb.Close()
            l_db_bmdb = Nothing

        End If

        Return l_result

    End Function


End Class
