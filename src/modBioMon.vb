''' <summary>
''' Shared routines for the biodiversity monitoring screens: text searches of the methods table into
''' a grid or list box, a coordinate conversion through a web service, species name and IUCN status
''' lookups in the local Access databases or at GBIF and EBI, a bulk update of stored common names,
''' and the building of the filter grids used by biodiversity searches. Routines either open their
''' own DAO connection and close it before returning, or use a Database passed in by the caller,
''' which they leave open. The method searches count rows with MoveLast, then loop over exactly that
''' many records and write each one into the control they were given. The web lookups send one
''' request with a short timeout, download the same address again, and most cut values out of the
''' reply by searching its text for quoted keys; exceptions are caught, so a failure leaves the
''' routine's default result. Coordinates come back through the shared transformed_coordinates field
''' rather than through a return value.
''' </summary>
Module modBioMon
    ''' <summary>
    ''' Output of get_transformed_coordinates, which resets both values to 0 before each lookup; a
    ''' failed or unanswered lookup therefore leaves 0, 0 here, and callers must read the field
    ''' after that call returns.
    ''' </summary>
    Public transformed_coordinates As New clsLatLon
    Public current_BID As Integer


    ''' <summary>
    ''' Fills resultsdgv with the methods whose name or description contains the text in the "Method
    ''' name" cell of the first row of dgv. Two optional filters can narrow the list: the
    ''' classification thresholds listed in dgvclass and the species groups checked in clst. Each
    ''' method is shown with a score, and the list is sorted highest score first. Non-empty
    ''' "Species" and "Classification" cells only switch these filters on; their values are never
    ''' read.
    ''' </summary>
    Public Sub methods_search_advanced(ByVal resultsdgv As DataGridView _
                                       , ByVal dgv As DataGridView _
                                       , ByVal dgvclass As DataGridView _
                                       , ByVal clst As CheckedListBox)

        ' The grid is rebuilt from scratch on each call; MethID is kept as a hidden column so that
        ' a selected row can still be mapped back to its method.
        resultsdgv.Rows.Clear()
        resultsdgv.Columns.Clear()
        resultsdgv.Columns.Add("MethID", "MethID")
        resultsdgv.Columns.Add("Name", "Name")
        resultsdgv.Columns.Add("Score", "Score")
        resultsdgv.Columns(0).ReadOnly = True
        resultsdgv.Columns(1).ReadOnly = True
        resultsdgv.Columns(2).ReadOnly = True
        resultsdgv.Columns(0).Visible = False

        Dim strSQL_general As String
        Dim strSQL_IGID As String


        Dim dbengine_obj As DAO.DBEngine
        dbengine_obj = New DAO.DBEngine
        Dim db_obj As DAO.Database
        ' The database is opened neither exclusive nor read-only, and it is closed again at the
        ' end of the sub.
        db_obj = dbengine_obj.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim i
        Dim j
        Dim ntot
        Dim cats_flag
        Dim criteria_flag
        Dim search_criteria
        Dim IGID

        cats_flag = False
        criteria_flag = False
        search_criteria = ""
        IGID = Nothing

        'get the criteria
        If dgv.Columns.Count > 0 Then
            ' The loop scans every column of the first criteria row. It starts at -1 and
            ' increments first, so it needs at least one column, which the enclosing If
            ' guarantees.
            i = -1
            Do
                i = i + 1
                If dgv.Columns.Item(i).name = "Method name" Then
                    search_criteria = dgv.Rows(0).Cells.Item(i).value
                ElseIf dgv.Columns.Item(i).name = "Species" Then
                    If Not IsNothing(dgv.Rows(0).Cells.Item(i).value) Then
                        cats_flag = True
                    End If
                ElseIf dgv.Columns.Item(i).name = "Classification" Then
                    If Not IsNothing(dgv.Rows(0).Cells.Item(i).value) Then
                        criteria_flag = True
                    End If
                End If

                If i = dgv.Columns.Count - 1 Then
                    Exit Do
                End If

            Loop
        End If

        Dim strSQL_class
        strSQL_class = ""
        ' Builds one condition per classification row that has a ClassID, taking the field name
        ' from the row's CID cell. For example, rows (CID "Scale1", ClassID 2) and (CID "Cost1",
        ' ClassID 3) give "[Scale1] >= 2 and [Cost1] >= 3". Rows without a ClassID add nothing.
        If criteria_flag = True Then
            j = -1
            Do
                j = j + 1
                If Not IsNothing(dgvclass.Rows(j).Cells("ClassID").Value) Then
                    If strSQL_class <> "" Then
                        strSQL_class = strSQL_class & " and "
                    End If
                    strSQL_class = strSQL_class & "[" & dgvclass.Rows(j).Cells("CID").Value & "] >= " & dgvclass.Rows(j).Cells("ClassID").Value
                End If
                If j = (dgvclass.Rows.Count - 1) Then
                    Exit Do
                End If
            Loop
        End If

        ' Doubling single quotes stops a typed apostrophe from ending the quoted SQL literal
        ' early.
        search_criteria = Replace(search_criteria, "'", "''")

        ' With class conditions present, the name/description OR is bracketed so that the AND
        ' applies to both alternatives; unbracketed, "A OR B and C" would bind as "A OR (B and
        ' C)". The * wildcards are the Access/Jet form of a contains match.
        If strSQL_class <> "" Then
            strSQL_general = "SELECT * from [M01 Methods] where ([Method name] like '*" & search_criteria & "*' OR [Method description] like '*" & search_criteria & "*')"
            strSQL_general = strSQL_general & " and (" & strSQL_class & ")"
        Else
            strSQL_general = "SELECT * from [M01 Methods] where [Method name] like '*" & search_criteria & "*' OR [Method description] like '*" & search_criteria & "*'"
        End If


        Dim rst_obj As DAO.Recordset
        Dim rst_obj_temp As DAO.Recordset
        rst_obj = Nothing
        rst_obj = db_obj.OpenRecordset(strSQL_general)

        ' DAO reports an accurate RecordCount only after the last record has been reached, so the
        ' code moves to the end to count and then back to the start. The loop then runs exactly
        ' ntot times instead of testing EOF.
        If Not rst_obj.EOF Then

            rst_obj.MoveLast()
            ntot = rst_obj.RecordCount
            rst_obj.MoveFirst()

            Dim methid
            Dim score

            i = 0
            Do
                i = i + 1
                methid = rst_obj.Fields.Item("MethID").Value
                ' A method passes the species filter as soon as one checked group in clst is
                ' linked to it in [M03 MethID-IGID]; the first hit jumps to found_igid. If no
                ' checked group matches, or nothing is checked, control falls to skip_method and
                ' the method is not listed. Each checked group costs one query per method.
                If cats_flag = True Then
                    'check if method has the specified IGID, if not then skip it
                    j = -1
                    Do
                        j = j + 1
                        If clst.GetItemCheckState(j) = CheckState.Checked Then
                            ' The checked items are clsItemData objects, and their ItemData
                            ' carries the group id used in the link query.
                            IGID = CInt(DirectCast(clst.Items.Item(j), clsItemData).ItemData)
                            strSQL_IGID = "SELECT * from [M03 MethID-IGID] where [IGID] = " & IGID & " and [MethID] = " & methid
                            rst_obj_temp = db_obj.OpenRecordset(strSQL_IGID)
                            If Not rst_obj_temp.EOF Then
                                rst_obj_temp.Close()
                                GoTo found_igid
                            Else
                                'doesn't have IGID so move to next method
                                rst_obj_temp.Close()
                            End If
                        End If
                        If j = clst.Items.Count - 1 Then Exit Do
                    Loop
                    GoTo skip_method
                End If

found_igid:
                ' Each listed method is appended as a new last row, so nrow always points at the
                ' row just added.
                resultsdgv.Rows.Add()
                Dim nrow
                nrow = resultsdgv.Rows.Count - 1
                resultsdgv.Rows.Item(nrow).Cells("MethID").Value = rst_obj.Fields.Item("MethID").Value
                resultsdgv.Rows.Item(nrow).Cells("Name").Value = rst_obj.Fields.Item("Method name").Value
                ' The score is the plain sum of eleven rating fields of the method row; for
                ' example, a rating of 3 in every field gives 33.
                score = rst_obj.Fields.Item("Effort").Value + rst_obj.Fields.Item("Ease1").Value + rst_obj.Fields.Item("Ease2").Value + rst_obj.Fields.Item("Accuracy").Value + rst_obj.Fields.Item("Cost1").Value + rst_obj.Fields.Item("Cost2").Value + rst_obj.Fields.Item("Scale1").Value + rst_obj.Fields.Item("Scale2").Value + rst_obj.Fields.Item("Scale3").Value + rst_obj.Fields.Item("Environment1").Value + rst_obj.Fields.Item("Environment2").Value
                resultsdgv.Rows.Item(nrow).Cells("Score").Value = score
skip_method:
                ' The counted exit is tested before MoveNext, so the recordset is never moved past
                ' its last record. Methods skipped by the species filter still count towards ntot.
                If i = ntot Then Exit Do
                rst_obj.MoveNext()
            Loop

        End If

        ' Name and Score are each given 45% of the grid width with wrapping on, and the AllCells
        ' autosize modes set just after size rows and columns to their content.
        resultsdgv.Columns.Item(1).Width = resultsdgv.Width * 0.45
        resultsdgv.Columns.Item(2).Width = resultsdgv.Width * 0.45
        resultsdgv.Columns.Item(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        resultsdgv.Columns.Item(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        resultsdgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        resultsdgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        ' A descending sort on Score puts the best-rated methods first.
        resultsdgv.Sort(resultsdgv.Columns(2), System.ComponentModel.ListSortDirection.Descending)

        ' Each rst_obj_temp is closed inside the loop right after use, so only the main recordset
        ' and the database remain to be closed here.
        rst_obj.Close()
        rst_obj = Nothing
        rst_obj_temp = Nothing
        db_obj.Close()
        db_obj = Nothing

    End Sub

    ''' <summary>
    ''' Runs the same name-or-description search and scoring as methods_search_advanced, without the
    ''' classification or species-group filters.
    ''' </summary>
    Public Sub methods_search_simple(ByVal resultsdgv As DataGridView, ByVal st As String)

        resultsdgv.Rows.Clear()
        resultsdgv.Columns.Clear()
        resultsdgv.Columns.Add("MethID", "MethID")
        resultsdgv.Columns.Add("Name", "Name")
        resultsdgv.Columns.Add("Score", "Score")
        resultsdgv.Columns(0).ReadOnly = True
        resultsdgv.Columns(1).ReadOnly = True
        resultsdgv.Columns(2).ReadOnly = True
        resultsdgv.Columns(0).Visible = False

        Dim strSQL_general As String

        Dim dbengine_obj As DAO.DBEngine
        dbengine_obj = New DAO.DBEngine
        Dim db_obj As DAO.Database
        db_obj = dbengine_obj.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim i
        Dim ntot

        st = Replace(st, "'", "''")

        ' An empty st gives like '**', which matches every row whose name or description is not
        ' Null.
        strSQL_general = "SELECT * from [M01 Methods] where [Method name] like '*" & st & "*' OR [Method description] like '*" & st & "*'"

        Dim rst_obj As DAO.Recordset
        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then

            rst_obj.MoveLast()
            ntot = rst_obj.RecordCount
            rst_obj.MoveFirst()

            Dim score

            i = 0
            Do
                i = i + 1
                resultsdgv.Rows.Add()
                Dim nrow
                nrow = resultsdgv.Rows.Count - 1
                resultsdgv.Rows.Item(nrow).Cells("MethID").Value = rst_obj.Fields.Item("MethID").Value
                resultsdgv.Rows.Item(nrow).Cells("Name").Value = rst_obj.Fields.Item("Method name").Value
                score = rst_obj.Fields.Item("Effort").Value + rst_obj.Fields.Item("Ease1").Value + rst_obj.Fields.Item("Ease2").Value + rst_obj.Fields.Item("Accuracy").Value + rst_obj.Fields.Item("Cost1").Value + rst_obj.Fields.Item("Cost2").Value + rst_obj.Fields.Item("Scale1").Value + rst_obj.Fields.Item("Scale2").Value + rst_obj.Fields.Item("Scale3").Value + rst_obj.Fields.Item("Environment1").Value + rst_obj.Fields.Item("Environment2").Value
                resultsdgv.Rows.Item(nrow).Cells("Score").Value = score

                If i = ntot Then Exit Do
                rst_obj.MoveNext()
            Loop

        End If

        rst_obj.Close()
        rst_obj = Nothing
        db_obj.Close()
        db_obj = Nothing

        resultsdgv.Columns.Item(1).Width = resultsdgv.Width * 0.45
        resultsdgv.Columns.Item(2).Width = resultsdgv.Width * 0.45
        resultsdgv.Columns.Item(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        resultsdgv.Columns.Item(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        resultsdgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        resultsdgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        resultsdgv.Sort(resultsdgv.Columns(2), System.ComponentModel.ListSortDirection.Descending)


    End Sub

    ''' <summary>
    ''' Lists the matching methods by name in lst. Each item is a clsItemData that pairs the method
    ''' name with its MethID, so a selection can be resolved to the method's id.
    ''' </summary>
    Public Sub methods_search_listbox(ByVal lst As ListBox, ByVal st As String)

        lst.Items.Clear()

        Dim strSQL_general As String

        Dim dbengine_obj As DAO.DBEngine
        dbengine_obj = New DAO.DBEngine
        Dim db_obj As DAO.Database
        db_obj = dbengine_obj.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        Dim i
        Dim ntot

        st = Replace(st, "'", "''")

        strSQL_general = "SELECT * from [M01 Methods] where [Method name] like '*" & st & "*' OR [Method description] like '*" & st & "*'"

        Dim rst_obj As DAO.Recordset
        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then

            rst_obj.MoveLast()
            ntot = rst_obj.RecordCount
            rst_obj.MoveFirst()

            i = 0
            Do
                i = i + 1
                ' Items are added in recordset order; the list is not sorted here.
                lst.Items.Add(New clsItemData(rst_obj.Fields.Item("Method name").Value, rst_obj.Fields.Item("MethID").Value))
                If i = ntot Then Exit Do
                rst_obj.MoveNext()
            Loop

        End If

        rst_obj.Close()
        rst_obj = Nothing
        db_obj.Close()
        db_obj = Nothing

    End Sub

    ''' <summary>
    ''' Converts a point between two EPSG coordinate systems through the service at
    ''' US_WebService_EPSG and stores the result in transformed_coordinates: the returned x goes to
    ''' Longitude and the returned y to Latitude. utm_zone is passed through as z. Any network or
    ''' parsing exception is swallowed, which leaves both values at 0.
    ''' </summary>
    Public Sub get_transformed_coordinates(ByVal easting_X, ByVal northing_Y, ByVal utm_zone, ByVal source_EPSG, ByVal target_EPSG)

        transformed_coordinates.Latitude = 0
        transformed_coordinates.Longitude = 0
        Dim lookup_status
        Dim oClient As New Net.WebClient
        Dim strResponse
        Dim sb As New Text.StringBuilder()
        Dim url As String
        Try

            ' The callback parameter asks for a JSONP reply. The text is never parsed as JSON; it
            ' is only searched for the "x", "y" and "z" keys, so the wrapper does not get in the
            ' way.
            url = US_WebService_EPSG & "trans?x=" & easting_X & "&y=" & northing_Y & "&z=" & utm_zone & "&s_srs=" & source_EPSG & "&t_srs=" & target_EPSG & "&callback=jsonpFunction"
            Dim oRequest As Net.WebRequest = Net.WebRequest.Create(url)
            ' The first request has a 3-second timeout. If the service does not answer,
            ' GetResponse throws and the Catch returns with the coordinates still at 0. The text
            ' that is actually parsed comes from the second download of the same URL.
            oRequest.Timeout = 3000
            Dim oResponse = oRequest.GetResponse()
            Dim oStreamReader = New IO.StreamReader(oResponse.GetResponseStream())

            Do
                sb.Append(oStreamReader.ReadLine)
            Loop Until oStreamReader.ReadLine Is Nothing

            oStreamReader.Close()
            strResponse = oClient.DownloadString(url)

            Dim index_x
            Dim index_y
            Dim index_z
            Dim latitude
            Dim longitude
            ' InStr returns a 1-based position, or 0 when the key is absent. All three keys must
            ' be present; otherwise nothing is stored.
            index_x = InStr(strResponse, """x"": ", CompareMethod.Binary)
            If index_x = 0 Then
                lookup_status = "Not found"
            Else
                index_y = InStr(strResponse, """y"": ", CompareMethod.Binary)
                If index_y = 0 Then
                    lookup_status = "Not found"
                Else
                    index_z = InStr(strResponse, """z"": ", CompareMethod.Binary)
                    If index_z = 0 Then
                        lookup_status = "Not found"
                    Else
                        ' InStr is 1-based and Substring is 0-based, so index + 5 is the first
                        ' character after the six-character marker (the quoted x, its colon and a
                        ' space). For example, with the marker at position 2 the value starts at
                        ' offset 7. The length stops three characters before the "y" marker, and
                        ' the y value is cut the same way, up to the "z" marker.
                        longitude = strResponse.substring(index_x + 5, (index_y - 3) - (index_x + 6))
                        latitude = strResponse.substring(index_y + 5, (index_z - 3) - (index_y + 6))
                        transformed_coordinates.Latitude = latitude
                        transformed_coordinates.Longitude = longitude
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns an SQL condition that matches a species group and every group below it, found by
    ''' following [SG parent ID] recursively through db. The incoming SGID_txt is overwritten on
    ''' entry and does not affect the result. For example, group 5 with children 7 and 9, where 7
    ''' has child 12, gives "[SGID] = 5 OR [SGID] = 7 OR [SGID] = 12 OR [SGID] = 9". The caller owns
    ''' db and must keep it open during the call.
    ''' </summary>
    Public Function get_species_group_SQL_recursive(ByVal db As DAO.Database, ByVal SGID As Integer, ByVal SGID_txt As String)

        SGID_txt = "[SGID] = " & SGID

        Dim strSQL_general As String
        strSQL_general = "SELECT * from [Sp01 Species Groups] where [SG parent ID] = " & SGID

        Dim i
        Dim ntot

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)


        If Not rst_obj.EOF Then

            rst_obj.MoveLast()
            ntot = rst_obj.RecordCount
            rst_obj.MoveFirst()

            i = 0
            Do
                i = i + 1

                ' Each child's whole subtree condition is appended after an OR, so the order
                ' follows a depth-first walk of the recordset rows.
                SGID_txt = SGID_txt & " OR "
                SGID_txt = SGID_txt & get_species_group_SQL_recursive(db, rst_obj.Fields.Item("SGID").Value, SGID_txt)

                If i = ntot Then Exit Do
                rst_obj.MoveNext()

            Loop

        End If

        rst_obj.Close()
        rst_obj = Nothing

        get_species_group_SQL_recursive = SGID_txt

    End Function

    'Gets the GBIF nubKey for a scientific name
    Public Function get_species_common_name_GBIF_nubKey(ByVal sciname As String)

        ' Returns Nothing when the request or parsing throws, "No nubKey" when the search reply
        ' has no nubKey key, and otherwise the first nubKey value found in the reply text.
        get_species_common_name_GBIF_nubKey = Nothing

        Dim oClient As New Net.WebClient
        Dim strResponse
        Dim sb As New Text.StringBuilder()
        Dim url_GBIF As String
        Try

            url_GBIF = US_WebService_GBIF + "species/search?q=" + sciname
            'check internet connection
            Dim oRequest_temp As Net.WebRequest = Net.WebRequest.Create(url_GBIF)
            ' The 2-second timeout makes an offline machine fail fast into the Catch, leaving the
            ' result Nothing.
            oRequest_temp.Timeout = 2000
            Dim oResponse_temp = oRequest_temp.GetResponse
            Dim oStreamReader_temp = New IO.StreamReader(oResponse_temp.GetResponseStream())

            Do
                sb.Append(oStreamReader_temp.ReadLine)
            Loop Until oStreamReader_temp.ReadLine Is Nothing

            oStreamReader_temp.Close()

            strResponse = oClient.DownloadString(url_GBIF)

            Dim index_nubKey
            Dim nubKey
            index_nubKey = InStr(strResponse, """nubKey""", CompareMethod.Binary)
            If index_nubKey = 0 Then
                get_species_common_name_GBIF_nubKey = "No nubKey"
            Else
                ' The quoted marker is eight characters, and index + 8 as a 0-based offset skips
                ' it plus the following colon. The value runs to the next comma, so
                ' "nubKey":12345, gives "12345". If no comma follows, Substring gets a negative
                ' length and the Catch leaves Nothing.
                nubKey = strResponse.substring(index_nubKey + 8, strResponse.length - (index_nubKey + 8))
                Dim index_comma
                index_comma = InStr(nubKey, ",", CompareMethod.Binary)
                get_species_common_name_GBIF_nubKey = nubKey.substring(0, index_comma - 1)
            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Adds a common name to [Other_cnames_en] in the species database only when no row with that
    ''' speciesKey exists yet, so repeated calls never duplicate or overwrite a stored name. nubkey
    ''' must convert with CInt, or building the query throws.
    ''' </summary>
    Public Sub add_species_common_name_to_core_db(ByVal nubkey, ByVal sciname, ByVal cname, ByVal source)

        Dim dbengine_obj As DAO.DBEngine
        dbengine_obj = New DAO.DBEngine
        Dim db_obj As DAO.Database
        db_obj = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)
        Dim strSQL_general As String
        strSQL_general = "SELECT * from [Other_cnames_en] where [speciesKey] = " & CInt(nubkey)

        Dim rst_obj As DAO.Recordset
        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If rst_obj.EOF Then
            rst_obj.AddNew()
            rst_obj.Fields.Item("speciesKey").Value = nubkey
            rst_obj.Fields.Item("Common name").Value = cname
            rst_obj.Fields.Item("Scientific name").Value = sciname
            rst_obj.Fields.Item("Source").Value = source
            rst_obj.Update()
        End If

        rst_obj.Close()
        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing

    End Sub

    ''' <summary>
    ''' Looks up the threat status in the [IUCN] table by nubKey. Returns "Unknown" when no row
    ''' matches; otherwise it returns the first row's threatStatus as stored.
    ''' </summary>
    Public Function get_iucn_status_local_by_nubkey(ByVal nubkey As Integer, ByVal db As DAO.Database)

        'get status
        Dim strSQL_general As String
        get_iucn_status_local_by_nubkey = "Unknown"
        strSQL_general = "SELECT * from [IUCN] where [nubKey] = " & nubkey

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            get_iucn_status_local_by_nubkey = rst_obj.Fields.Item("threatStatus").Value
        End If

        rst_obj.Close()
        rst_obj = Nothing

    End Function

    ''' <summary>
    ''' Exact-match lookup of the GBIF speciesKey for a scientific name in the European species
    ''' table. Returns "" when the name is not there or its key is Null.
    ''' </summary>
    Public Function get_gbif_nubkey_by_sciname(ByVal sciname As String, ByVal db As DAO.Database)

        'get iucn entry
        Dim strSQL_general As String
        get_gbif_nubkey_by_sciname = ""
        strSQL_general = "SELECT * from [GBIF IUCN Euro species] where [species] = '" & Replace(sciname, "'", "''") & "'"

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            If Not IsDBNull(rst_obj.Fields.Item("speciesKey").Value) Then
                get_gbif_nubkey_by_sciname = rst_obj.Fields.Item("speciesKey").Value
            End If
        End If

        rst_obj.Close()
        rst_obj = Nothing

    End Function

    ''' <summary>
    ''' Converts the species' IUCN Red List category code to its full name; for example, "VU"
    ''' becomes "Vulnerable". "Unknown" is kept when there is no row, when the category is Null, or
    ''' when the code is none of the nine tested.
    ''' </summary>
    Public Function get_iucn_gbif_status_local_by_nubkey(ByVal nubkey As Integer, ByVal db As DAO.Database)

        'get iucn entry
        Dim strSQL_general As String
        get_iucn_gbif_status_local_by_nubkey = "Unknown"
        strSQL_general = "SELECT * from [GBIF IUCN Euro species] where [speciesKey] = " & nubkey

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            If Not IsDBNull(rst_obj.Fields.Item("iucnRedListCategory").Value) Then
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "NE" Then get_iucn_gbif_status_local_by_nubkey = "Not evaluated"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "DD" Then get_iucn_gbif_status_local_by_nubkey = "Data deficient"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "LC" Then get_iucn_gbif_status_local_by_nubkey = "Least concern"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "NT" Then get_iucn_gbif_status_local_by_nubkey = "Near threatened"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "VU" Then get_iucn_gbif_status_local_by_nubkey = "Vulnerable"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EN" Then get_iucn_gbif_status_local_by_nubkey = "Endangered"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "CR" Then get_iucn_gbif_status_local_by_nubkey = "Critically endangered"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EW" Then get_iucn_gbif_status_local_by_nubkey = "Extinct in the wild"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EX" Then get_iucn_gbif_status_local_by_nubkey = "Extinct"
            End If
        End If

        rst_obj.Close()
        rst_obj = Nothing

    End Function

    ''' <summary>
    ''' Applies the same category conversion as get_iucn_gbif_status_local_by_nubkey, but finds rows
    ''' by a contains match on the species name and uses only the first row returned. A name that
    ''' appears inside a longer one, such as a species name within a subspecies name, can therefore
    ''' pick up that other row's status.
    ''' </summary>
    Public Function get_iucn_status_local_by_sciname(ByVal sciname As String, ByVal db As DAO.Database)

        'get status
        Dim strSQL_general As String
        get_iucn_status_local_by_sciname = "Unknown"
        strSQL_general = "SELECT * from [GBIF IUCN Euro species] where [species] like '*" & Replace(sciname, "'", "''") & "*'"

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            If Not IsDBNull(rst_obj.Fields.Item("iucnRedListCategory").Value) Then
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "NE" Then get_iucn_status_local_by_sciname = "Not evaluated"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "DD" Then get_iucn_status_local_by_sciname = "Data deficient"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "LC" Then get_iucn_status_local_by_sciname = "Least concern"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "NT" Then get_iucn_status_local_by_sciname = "Near threatened"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "VU" Then get_iucn_status_local_by_sciname = "Vulnerable"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EN" Then get_iucn_status_local_by_sciname = "Endangered"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "CR" Then get_iucn_status_local_by_sciname = "Critically endangered"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EW" Then get_iucn_status_local_by_sciname = "Extinct in the wild"
                If rst_obj.Fields.Item("iucnRedListCategory").Value = "EX" Then get_iucn_status_local_by_sciname = "Extinct"
            End If
        End If

        rst_obj.Close()
        rst_obj = Nothing

    End Function

    ''' <summary>
    ''' Looks up the [IUCN] table with a contains match on scientificName and returns the first
    ''' row's threatStatus as stored, or "Unknown" when nothing matches.
    ''' </summary>
    Public Function get_iucn_status_local_by_sciname_OLD(ByVal sciname As String, ByVal db As DAO.Database)

        'get status
        Dim strSQL_general As String
        get_iucn_status_local_by_sciname_OLD = "Unknown"
        strSQL_general = "SELECT * from [IUCN] where [scientificName] like '*" & Replace(sciname, "'", "''") & "*'"

        Dim rst_obj As DAO.Recordset
        rst_obj = db.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            get_iucn_status_local_by_sciname_OLD = rst_obj.Fields.Item("threatStatus").Value
        End If

        rst_obj.Close()
        rst_obj = Nothing

    End Function

    ''' <summary>
    ''' Returns the English common name from [GBIF_cnames_en]. It searches by speciesKey when nubKey
    ''' is numeric and by exact scientific name otherwise. It returns Nothing when neither key is
    ''' usable or no row matches, and "No common name" when the row's name is Null or empty.
    ''' </summary>
    Public Function get_species_common_name_local(ByVal nubKey, ByVal sciname)

        Dim strSQL_general As String
        Dim dbengine_obj As DAO.DBEngine
        Dim db_obj As DAO.Database
        Dim rst_obj As DAO.Recordset

        get_species_common_name_local = Nothing

        ' Without a numeric key the scientific name is required: a Nothing or empty sciname
        ' returns Nothing before any database is opened.
        If Not IsNumeric(nubKey) Then
            If Not IsNothing(sciname) Then
                If sciname = "" Then
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

        dbengine_obj = New DAO.DBEngine
        db_obj = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)

        ' A numeric key takes priority even when sciname is also given.
        If IsNumeric(nubKey) Then
            strSQL_general = "SELECT * from [GBIF_cnames_en] where [speciesKey] = " & nubKey
        Else
            strSQL_general = "SELECT * from [GBIF_cnames_en] where [Scientific name] = '" & Replace(CStr(sciname), "'", "''") & "'"
        End If

        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If rst_obj.EOF Then
        Else
            'in this db it can return empty stuff as well as nothing
            If IsDBNull(rst_obj.Fields.Item("Common name").Value) Then
                get_species_common_name_local = "No common name"
            Else
                If rst_obj.Fields.Item("Common name").Value = "" Then
                    get_species_common_name_local = "No common name"
                Else
                    get_species_common_name_local = rst_obj.Fields.Item("Common name").Value
                End If
            End If
            rst_obj.Close()
        End If

        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing


    End Function


    ''' <summary>
    ''' Looks up a common name by numeric key only. A non-numeric key returns Nothing before the
    ''' database is opened. A key missing from [GBIF_cnames_en] is looked up in [Other_cnames_en],
    ''' and "No common name" is returned when neither table has it.
    ''' </summary>
    Public Function get_species_common_name_local_OLD(ByVal nubKey)


        Dim strSQL_general As String
        Dim dbengine_obj As DAO.DBEngine
        Dim db_obj As DAO.Database
        Dim rst_obj As DAO.Recordset
        Dim ID

        get_species_common_name_local_OLD = Nothing

        If IsNumeric(nubKey) Then
            ID = CInt(nubKey)
        Else
            ID = "'" & nubKey & "'"
            Exit Function
        End If

        dbengine_obj = New DAO.DBEngine
        db_obj = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)

        strSQL_general = "SELECT * from [GBIF_cnames_en] where [speciesKey] = " & ID

        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If rst_obj.EOF Then
            rst_obj.Close()

            'check the "Other" common names
            strSQL_general = "SELECT * from [Other_cnames_en] where [speciesKey] = " & ID
            rst_obj = db_obj.OpenRecordset(strSQL_general)

            If rst_obj.EOF Then
                get_species_common_name_local_OLD = "No common name"
            Else
                ' The fallback table's value is returned as stored.
                get_species_common_name_local_OLD = rst_obj.Fields.Item("Common name").Value
            End If

        Else
            'in this db it can return empty stuff as well as nothing
            If IsDBNull(rst_obj.Fields.Item("Common name").Value) Then
                get_species_common_name_local_OLD = "No common name"
            Else
                If rst_obj.Fields.Item("Common name").Value = "" Then
                    get_species_common_name_local_OLD = "No common name"
                Else
                    get_species_common_name_local_OLD = rst_obj.Fields.Item("Common name").Value
                End If
            End If
            rst_obj.Close()
        End If

        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing


    End Function

    ''' <summary>
    ''' Returns the scientific name for a speciesKey from [GBIF_cnames_en], or Nothing when the key
    ''' is absent. CInt throws for a non-numeric key.
    ''' </summary>
    Public Function get_species_sciname_local(ByVal nubKey)

        Dim strSQL_general As String
        Dim dbengine_obj As DAO.DBEngine
        Dim db_obj As DAO.Database
        Dim rst_obj As DAO.Recordset

        get_species_sciname_local = Nothing


        dbengine_obj = New DAO.DBEngine
        db_obj = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)

        strSQL_general = "SELECT * from [GBIF_cnames_en] where [speciesKey] = " & CInt(nubKey)

        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If Not rst_obj.EOF Then
            get_species_sciname_local = rst_obj.Fields.Item("Scientific name").Value
        End If
        rst_obj.Close()

        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing


    End Function

    ''' <summary>
    ''' Builds a display name for a speciesKey, looking first in [GBIF_cnames_en] and then in
    ''' [Other_cnames_en]. Returns "No name" when neither table has the key.
    ''' </summary>
    Public Function get_species_name_local(ByVal nubKey)

        Dim strSQL_general As String
        Dim dbengine_obj As DAO.DBEngine
        Dim db_obj As DAO.Database
        Dim rst_obj As DAO.Recordset
        Dim nm

        get_species_name_local = Nothing

        dbengine_obj = New DAO.DBEngine
        db_obj = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)

        strSQL_general = "SELECT * from [GBIF_cnames_en] where [speciesKey] = " & CInt(nubKey)

        rst_obj = db_obj.OpenRecordset(strSQL_general)

        If rst_obj.EOF Then

            rst_obj.Close()

            'check the "Other" common names
            strSQL_general = "SELECT * from [Other_cnames_en] where [speciesKey] = " & CInt(nubKey)
            rst_obj = db_obj.OpenRecordset(strSQL_general)

            If rst_obj.EOF Then
                get_species_name_local = "No name"
            Else
                'format the name 
                'use the common name, with the scientific name in brackets when both exist
                nm = ""
                If Not IsDBNull(rst_obj.Fields.Item("Common name").Value) Then
                    nm = rst_obj.Fields.Item("Common name").Value
                End If
                If Not IsDBNull(rst_obj.Fields.Item("Scientific name").Value) Then
                    ' An empty common name counts as missing here, so the scientific name is used
                    ' alone; if both names are Null the result is "".
                    If nm <> "" Then
                        nm = nm & " (" & rst_obj.Fields.Item("Scientific name").Value & ")"
                    Else
                        nm = rst_obj.Fields.Item("Scientific name").Value
                    End If
                End If
                get_species_name_local = nm
            End If

        Else

            'format the name 
            'use the common name, with the scientific name in brackets when both exist
            nm = ""
            If Not IsDBNull(rst_obj.Fields.Item("Common name").Value) Then
                nm = rst_obj.Fields.Item("Common name").Value
            End If
            If Not IsDBNull(rst_obj.Fields.Item("Scientific name").Value) Then
                If nm <> "" Then
                    nm = nm & " (" & rst_obj.Fields.Item("Scientific name").Value & ")"
                Else
                    nm = rst_obj.Fields.Item("Scientific name").Value
                End If
            End If
            get_species_name_local = nm
            rst_obj.Close()
        End If

        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing


    End Function

    ''' <summary>
    ''' Fetches the GBIF species record for a key and returns its vernacularName text. Returns
    ''' Nothing if the request or parsing throws, and "No common name" when the key is absent from
    ''' the reply. Admin_Update_species_database depends on this difference between the two results.
    ''' </summary>
    Public Function get_species_common_name_GBIF_vernacularName(ByVal nubKey As String)

        get_species_common_name_GBIF_vernacularName = Nothing

        Dim oClient As New Net.WebClient
        Dim strResponse
        Dim sb As New Text.StringBuilder()
        Dim url_GBIF As String
        Try

            url_GBIF = US_WebService_GBIF + "species/" + nubKey
            'check internet connection
            Dim oRequest_temp As Net.WebRequest = Net.WebRequest.Create(url_GBIF)
            oRequest_temp.Timeout = 2000
            Dim oResponse_temp = oRequest_temp.GetResponse
            Dim oStreamReader_temp = New IO.StreamReader(oResponse_temp.GetResponseStream())

            Do
                sb.Append(oStreamReader_temp.ReadLine)
            Loop Until oStreamReader_temp.ReadLine Is Nothing

            oStreamReader_temp.Close()

            strResponse = oClient.DownloadString(url_GBIF)

            Dim index_vernacularName
            Dim vernacularName
            index_vernacularName = InStr(strResponse, """vernacularName""", CompareMethod.Binary)
            If index_vernacularName = 0 Then
                get_species_common_name_GBIF_vernacularName = "No common name"
            Else
                ' The quoted marker is 16 characters, and index + 17 as a 0-based offset skips it
                ' plus two characters, the colon and the opening quote. The length index_comma - 2
                ' drops the closing quote before the comma, so "vernacularName":"Robin", gives
                ' Robin.
                vernacularName = strResponse.substring(index_vernacularName + 17, strResponse.length - (index_vernacularName + 17))
                Dim index_comma
                index_comma = InStr(vernacularName, ",", CompareMethod.Binary)
                get_species_common_name_GBIF_vernacularName = vernacularName.substring(0, index_comma - 2)
            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the raw GBIF reply text, or Nothing on failure. When tp = 1 it fetches the species
    ''' record for the key; any other tp runs a name search with nubKey as the query text.
    ''' </summary>
    Public Function get_species_details_from_GBIF_using_nubKey(ByVal nubKey As String, ByVal tp As Integer)

        get_species_details_from_GBIF_using_nubKey = Nothing

        Dim oClient As New Net.WebClient
        Dim strResponse
        Dim sb As New Text.StringBuilder()
        Dim url_GBIF As String
        Try
            If tp = 1 Then
                url_GBIF = US_WebService_GBIF + "species/" + nubKey
            Else
                url_GBIF = US_WebService_GBIF + "species/search?q=" + nubKey
            End If
            'check internet connection
            Dim oRequest_temp As Net.WebRequest = Net.WebRequest.Create(url_GBIF)
            oRequest_temp.Timeout = 2000
            Dim oResponse_temp = oRequest_temp.GetResponse
            Dim oStreamReader_temp = New IO.StreamReader(oResponse_temp.GetResponseStream())

            Do
                sb.Append(oStreamReader_temp.ReadLine)
            Loop Until oStreamReader_temp.ReadLine Is Nothing

            oStreamReader_temp.Close()

            strResponse = oClient.DownloadString(url_GBIF)

            get_species_details_from_GBIF_using_nubKey = strResponse

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Looks up a common name at the EBI taxonomy service by scientific name. "No common name" is
    ''' the result both when the reply lacks the key and when the request fails.
    ''' </summary>
    Public Function get_species_common_name_EBI(ByVal sciname As String)

        get_species_common_name_EBI = "No common name"

        Dim oClient As New Net.WebClient
        Dim strResponse
        Dim sb As New Text.StringBuilder()
        Dim url_EBI As String
        Try

            url_EBI = "https://www.ebi.ac.uk/ena/taxonomy/rest/scientific-name/" + sciname
            'check internet connection
            Dim oRequest_temp As Net.WebRequest = Net.WebRequest.Create(url_EBI)
            oRequest_temp.Timeout = 2000
            Dim oResponse_temp = oRequest_temp.GetResponse
            Dim oStreamReader_temp = New IO.StreamReader(oResponse_temp.GetResponseStream())

            Do
                sb.Append(oStreamReader_temp.ReadLine)
            Loop Until oStreamReader_temp.ReadLine Is Nothing

            oStreamReader_temp.Close()

            strResponse = oClient.DownloadString(url_EBI)

            Dim index_commonName
            Dim commonName
            index_commonName = InStr(strResponse, """commonName""", CompareMethod.Binary)
            If index_commonName = 0 Then
                get_species_common_name_EBI = "No common name"
            Else
                ' The quoted marker is 12 characters, and index + 15 as a 0-based offset skips it
                ' plus four characters, which fits a reply of the form "commonName" : "robin". The
                ' name then runs up to the next double quote.
                commonName = strResponse.substring(index_commonName + 15, strResponse.length - (index_commonName + 15))
                Dim index_qm
                index_qm = InStr(commonName, """", CompareMethod.Binary)
                get_species_common_name_EBI = commonName.substring(0, index_qm - 1)
            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Brings the common names of the species database up to date: each species of the GBIF
    ''' European species list that has no entry in [GBIF_cnames_en] gets one with GBIF's vernacular
    ''' name (empty when GBIF has none). Species GBIF does not answer for are left for the next run.
    ''' </summary>
    Public Sub Admin_Update_species_database()
        Dim cname
        Dim added As Integer = 0
        ' The loop can make one web request per species, each with a 2-second timeout, so the wait
        ' cursor covers what may be a long run.
        Cursor.Current = Cursors.WaitCursor
        Dim dbengine_obj As New DAO.DBEngine
        Dim db_obj As DAO.Database = dbengine_obj.OpenDatabase(FEAST_species_data_db, False, False)
        ' A single parameterised query is compiled once and reused for every species; only its
        ' [key] parameter is reset each time.
        Dim qdf As DAO.QueryDef = db_obj.CreateQueryDef("", "PARAMETERS [key] Long; SELECT * from [GBIF_cnames_en] where [speciesKey] = [key]")
        Dim rst_names As DAO.Recordset
        Dim rst_obj As DAO.Recordset = db_obj.OpenRecordset("SELECT * from [GBIF IUCN Euro species]")

        Do While Not rst_obj.EOF
            ' Species with a Null speciesKey cannot be matched and are skipped.
            If Not IsDBNull(rst_obj.Fields.Item("speciesKey").Value) Then
                qdf.Parameters("key").Value = rst_obj.Fields.Item("speciesKey").Value
                rst_names = qdf.OpenRecordset()
                ' Only species with no common-name row at all are sent to GBIF, so a rerun makes
                ' requests only for species that are still missing.
                If rst_names.EOF Then
                    cname = get_species_common_name_GBIF_vernacularName(CStr(rst_obj.Fields.Item("speciesKey").Value))
                    ' The lookup returns Nothing only when its request or parsing throws; that is
                    ' how unanswered species are recognised and left without a row.
                    If Not IsNothing(cname) Then
                        If cname = "No common name" Then cname = ""
                        ' The new row goes through the same recordset that found no match, which
                        ' selects from [GBIF_cnames_en] alone.
                        rst_names.AddNew()
                        rst_names.Fields.Item("speciesKey").Value = rst_obj.Fields.Item("speciesKey").Value
                        rst_names.Fields.Item("Scientific name").Value = rst_obj.Fields.Item("species").Value
                        rst_names.Fields.Item("Common name").Value = cname
                        rst_names.Update()
                        added = added + 1
                    End If
                End If
                ' rst_names is closed on both paths, so each species gets a fresh recordset from
                ' qdf.
                rst_names.Close()
            End If
            rst_obj.MoveNext()
        Loop

        rst_obj.Close()
        db_obj.Close()
        rst_obj = Nothing
        db_obj = Nothing
        Cursor.Current = Cursors.Default
        MsgBox("Common names added to the species database: " & added, MsgBoxStyle.Information, "Update species database")
    End Sub


    ''' <summary>
    ''' Sets up the filters grid of a simple search (the data manager's or the monitoring map's): the
    ''' name typed, within the species group of the node selected in the tree ("All" for every group).
    ''' </summary>
    Public Sub set_simple_search_filters(ByVal SimpleSearchFiltersGrid As DataGridView, ByVal search_text As String, ByVal TreeView1 As TreeView)
        Dim current_code
        SimpleSearchFiltersGrid.Rows.Clear()
        SimpleSearchFiltersGrid.Columns.Clear()
        SimpleSearchFiltersGrid.Columns.Add("Scientific or common name", "Scientific or common name")
        ' All criteria live in row 0, one column per filter, which is the same layout add_filter
        ' builds.
        SimpleSearchFiltersGrid.Rows.Add()
        SimpleSearchFiltersGrid.Rows(0).Cells("Scientific or common name").Value = search_text
        current_code = get_details_from_node(TreeView1.SelectedNode, 2) 'gets current node - the species group to search in
        ' Selecting "All" leaves out the group column, so the search is not limited to any group.
        If TreeView1.SelectedNode.Text <> "All" Then
            SimpleSearchFiltersGrid.Columns.Add("Species group", "Species group")
            SimpleSearchFiltersGrid.Rows(0).Cells("Species group").Value = current_code
        End If
    End Sub

    ''' <summary>
    ''' Adds the filter chosen on a biodiversity search panel (the data manager's or the monitoring
    ''' map's) to its filters grid.
    ''' </summary>
    Public Sub add_filter(ByVal SearchFiltersGrid As DataGridView, ByVal YearFilterGrid As DataGridView, ByVal CheckedListBox1 As CheckedListBox, ByVal CheckedListBox2 As CheckedListBox, ByVal ComboBox2 As ComboBox, ByVal ComboBox3 As ComboBox, ByVal TextBox1 As TextBox, ByVal TreeView2 As TreeView, ByVal TabControl4 As TabControl, ByVal WebBrowser2 As WebBrowser)

        'Add one filter chosen by the user at a time.

        Dim counter
        Dim Filter_column_to_add = "" 'This is the column to add
        Dim group_code, end_year, rowcounter, start_year As Object
        Dim IUCN_statuses, sources, node_code As Object


        'Find out which filter does the user want to search by, depending on which filter tab is active.
        If TabControl4.SelectedIndex = 0 Then
            Filter_column_to_add = "Scientific or common name"
        ElseIf TabControl4.SelectedIndex = 1 Then
            Filter_column_to_add = "Species group"

        ElseIf TabControl4.SelectedIndex = 2 Then
            ' Commits a year still being edited in the grid, so the values read below include it.
            YearFilterGrid.EndEdit()

            'set the initial desired column
            Filter_column_to_add = "Year"
        ElseIf TabControl4.SelectedIndex = 3 Then
            Filter_column_to_add = "IUCN status"
        ElseIf TabControl4.SelectedIndex = 4 Then
            Filter_column_to_add = "Source"

        ElseIf TabControl4.SelectedIndex = 5 Then
            ' On tab 5 the column is the item picked in ComboBox2 and its value is the item picked
            ' in ComboBox3; both need a selection, or ToString is called on Nothing and throws.
            Filter_column_to_add = ComboBox2.SelectedItem.ToString


        End If

        ' A Year filter occupies two columns, Year (start) and Year (end); every other filter has
        ' one column named after it. Existing columns are searched first, so adding the same
        ' filter again only updates its value.
        If SearchFiltersGrid.Columns.Count = 0 Then
            If Filter_column_to_add = "Year" Then
                SearchFiltersGrid.Columns.Add("Year (start)", "Year (start)")
                SearchFiltersGrid.Columns.Add("Year (end)", "Year (end)")
            Else
                SearchFiltersGrid.Columns.Add(Filter_column_to_add, Filter_column_to_add)
            End If

        Else
            'If the column is already present in the columns collection...
            counter = -1
            Do
                counter = counter + 1
                'If the column is already present in the columns collection...
                If Filter_column_to_add = "Year" Then
                    If SearchFiltersGrid.Columns.Item(counter).name = "Year (start)" OrElse SearchFiltersGrid.Columns.Item(counter).name = "Year (end)" Then
                        Exit Do
                    End If

                ElseIf SearchFiltersGrid.Columns.Item(counter).name = Filter_column_to_add Then
                    Exit Do

                End If

                ' Reaching the last column without a match means the filter is new, so its column
                ' or columns are appended at the end.
                If counter = SearchFiltersGrid.Columns.Count - 1 Then
                    If Filter_column_to_add = "Year" Then
                        SearchFiltersGrid.Columns.Add("Year (start)", "Year (start)")
                        SearchFiltersGrid.Columns.Add("Year (end)", "Year (end)")
                    Else
                        SearchFiltersGrid.Columns.Add(Filter_column_to_add, Filter_column_to_add)
                    End If
                    Exit Do
                End If
            Loop
        End If

        ' All filters share row 0, which is created when the first filter is added.
        If SearchFiltersGrid.Rows.Count = 0 Then
            SearchFiltersGrid.Rows.Add()
        End If

        If TabControl4.SelectedIndex = 5 Then
            SearchFiltersGrid.Rows.Item(0).Cells.Item(Filter_column_to_add).value = ComboBox3.SelectedItem.ToString
        End If


        If Filter_column_to_add = "Scientific or common name" Then
            SearchFiltersGrid.Rows.Item(0).Cells.Item(Filter_column_to_add).value = TextBox1.Text
        End If

        If Filter_column_to_add = "Species group" Then
            node_code = get_details_from_node(TreeView2.SelectedNode, 2) 'getting Codes Count Level 3 and 4 (species groups; e.g. birds); Code (001...999) are incremented for each new group, no matter what levels are above them
            ' The node code goes through CInt, so a selected node whose code is not numeric makes
            ' this line throw.
            group_code = CInt(node_code)

            SearchFiltersGrid.Rows.Item(0).Cells.Item(Filter_column_to_add).value = group_code
        End If

        If Filter_column_to_add = "Year" Then
            start_year = YearFilterGrid.Rows.Item(0).Cells.Item("Year (start)").Value 'This was the starting year
            end_year = YearFilterGrid.Rows.Item(0).Cells.Item("Year (end)").Value 'This was the ending year

            ' A start year after the end year is reported and then clamped, and the filter is
            ' still added; for example, start 2010 and end 2005 are stored as 2005 and 2005.
            If start_year > end_year Then
                MsgBox("Year (start) cannot be greater than Year (end)", MsgBoxStyle.Critical, "Invalid filter")
                start_year = end_year
            End If

            SearchFiltersGrid.Rows.Item(0).Cells.Item("Year (start)").Value = start_year
            SearchFiltersGrid.Rows.Item(0).Cells.Item("Year (end)").Value = end_year
        End If

        If Filter_column_to_add = "IUCN status" Then
            ' Checked statuses are joined with "; ", so ticked items A and B become "A; B". With
            ' none ticked, the column is kept with an empty value. GetItemCheckState = 1 tests for
            ' CheckState.Checked.
            IUCN_statuses = ""
            rowcounter = -1
            Do
                rowcounter = rowcounter + 1
                If CheckedListBox2.GetItemCheckState(rowcounter) = 1 Then
                    If IUCN_statuses <> "" Then
                        IUCN_statuses = IUCN_statuses & "; "
                    End If
                    IUCN_statuses = IUCN_statuses & CheckedListBox2.Items.Item(rowcounter).ToString
                End If

                If rowcounter = CheckedListBox2.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

            SearchFiltersGrid.Rows.Item(0).Cells.Item(Filter_column_to_add).value = IUCN_statuses
        End If

        ' Sources are collected from CheckedListBox1 in the same way and with the same separator.
        If Filter_column_to_add = "Source" Then
            sources = ""
            rowcounter = -1
            Do
                rowcounter = rowcounter + 1
                If CheckedListBox1.GetItemCheckState(rowcounter) = 1 Then
                    If sources <> "" Then
                        sources = sources & "; "
                    End If
                    sources = sources & CheckedListBox1.Items.Item(rowcounter).ToString
                End If

                If rowcounter = CheckedListBox1.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

            SearchFiltersGrid.Rows.Item(0).Cells.Item(Filter_column_to_add).value = sources
        End If

        Cursor.Current = Cursors.WaitCursor
        ' After each change the whole filter grid is handed to display_search_filters_report
        ' together with WebBrowser2, under a wait cursor.
        display_search_filters_report(SearchFiltersGrid, WebBrowser2)
        Cursor.Current = Cursors.Default

    End Sub
End Module
