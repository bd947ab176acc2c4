Partial Module modGetDataCore
    ''' <summary>
    ''' Returns the smallest direct distance of the links. It returns spatial metric setting 1 for
    ''' IID instead when there are no links or the smallest distance is zero.
    ''' </summary>
    Function get_shortest_range_for_IID(IID, missinghabsonly)

        Dim Accessfile, recset2_sql As String
        Dim efa_dbengine As New DAO.DBEngine
        Dim item_index, sp_id As Object
        Dim efadb_db As DAO.Database
        Dim recset2 As DAO.Recordset
        Dim minval
        minval = Nothing
        Accessfile = modMain.efadb

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=EFADB_PASSWORD")

        'set up the SQL query
        recset2_sql = ""
        If missinghabsonly = True Then
            recset2_sql = "SELECT Min([Direct distance]) AS MinVal from [S03 Spatial Metrics IID Links] where "
            'load the details from the missingEssentialhabitats list
            item_index = -1
            Do
                item_index = item_index + 1
                ' Each item's ItemData is an IID. " OR " is added only after the last-item test,
                ' so it never trails; items 4 and 9 give "[Linked IID] = 4 OR [Linked IID] = 9".
                ' In this mode the IID argument is used only for the fallback.
                sp_id = CInt(CType(modMain.MissingEssentialHabitatsList.Items(item_index), clsItemData).ItemData)
                recset2_sql = recset2_sql & "[Linked IID] = " & sp_id
                'are we on the last item
                If item_index = modMain.MissingEssentialHabitatsList.Items.Count - 1 Then 'at last item so get out of the loop
                    Exit Do
                End If
                recset2_sql = recset2_sql & " OR "
            Loop
        Else
            recset2_sql = "SELECT Min([Direct distance]) AS MinVal from [S03 Spatial Metrics IID Links] where [IID] = " & IID
        End If

        recset2 = efadb_db.OpenRecordset(recset2_sql)

        ' if there are no outgoing links for the IID then take the one on the
        'spatial metric tab as the min distance (needs to be a number >0)
        'or if the value with any one of the outgoing links is zero then feed the
        'item back in as its own outgoing link -> just take the figure on the 
        'spatial metrics tab as the min distance and none of the others.
        If IsDBNull(recset2.Fields("MinVal").Value) = True Then
            ' Min over no matching rows still returns one row holding Null, so this Null test, not
            ' EOF, is what detects an IID with no links.
            minval = get_spatial_metric_setting(IID, 1)
        ElseIf recset2.Fields("MinVal").Value = 0 Then
            ' A zero distance is treated like no links, so the spatial metric setting alone is
            ' used.
            minval = get_spatial_metric_setting(IID, 1)
        Else
            minval = recset2.Fields("MinVal").Value
        End If


        recset2.Close()

        efadb_db.Close()
        recset2 = Nothing
        efadb_db = Nothing
        get_shortest_range_for_IID = minval
    End Function

    Function get_max_guidance(FID, IID)
        'gets the max guidance value ie that saved value the user has specified for that FID and IID
        Dim Accessfile, recset2_sql As String
        Dim efa_dbengine As New DAO.DBEngine


        Dim efadb_db As DAO.Database
        Dim recset2 As DAO.Recordset
        get_max_guidance = Nothing
        Accessfile = modMain.efadb

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=EFADB_PASSWORD")

        'set up the SQL query
        recset2_sql = "SELECT * from [I01 Feature-Impact] where [FID] = " & FID & " and [IID] = " & IID
        recset2 = efadb_db.OpenRecordset(recset2_sql)

        ' Expects a row for this FID and IID pair; if there are several, the first one returned is
        ' used.
        get_max_guidance = recset2.Fields("Max Guidance").Value

        recset2.Close()

        efadb_db.Close()
        recset2 = Nothing
        efadb_db = Nothing
    End Function

    ''' <summary>
    ''' Maps a raw GeoData value to a class name (types 1 and 2) or a rounded number (type 3).
    ''' Returns Nothing when GeoData is Nothing or no conversion row matches, which leaves the value
    ''' out of the mapping.
    ''' </summary>
    Function convert_geodata(GeoDataID, GDConvType, GeoData)
        Dim Accessfile, recset2_sql As String


        Dim efadb_db As DAO.Database
        Dim recset2 As DAO.Recordset
        Dim qdf As DAO.QueryDef = Nothing
        convert_geodata = Nothing
        If IsNothing(GeoData) Then
            Exit Function
        End If

        Dim efa_dbengine As New DAO.DBEngine
        Accessfile = modMain.efadb

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=EFADB_PASSWORD")

        'set up the SQL query
        recset2_sql = ""
        If GDConvType = 1 Then
            ' GeoData goes in as a Double parameter rather than being joined into the text, so the
            ' comparison is numeric and does not depend on how the number would print as a string.
            recset2_sql = "PARAMETERS [pGeoData] IEEEDouble; SELECT * from [G05_GeoData conversion] where [GeoDataID] = " & GeoDataID & " and [GeoData value] = [pGeoData]"
        ElseIf GDConvType = 2 Then
            ' The lower bound is exclusive and the upper inclusive. With bands 0–10 and 10–30, a
            ' value of 10 falls in the first band, 10.5 in the second, and 0 in neither.
            recset2_sql = "PARAMETERS [pGeoData] IEEEDouble; SELECT * from [G05_GeoData conversion] where [GeoDataID] = " & GeoDataID & " and [pGeoData] > [GeoData lower] and [pGeoData] <= [GeoData upper]"
        ElseIf GDConvType = 3 Then
            recset2_sql = "SELECT * from [G05_GeoData conversion] where [GeoDataID] = " & GeoDataID
        End If
        If GDConvType = 1 Or GDConvType = 2 Then
            qdf = efadb_db.CreateQueryDef("", recset2_sql)
            qdf.Parameters("pGeoData").Value = GeoData
            recset2 = qdf.OpenRecordset()
        Else
            recset2 = efadb_db.OpenRecordset(recset2_sql)
        End If
        'if its a RVC or user number then is the value outwith those 
        'defined in the conversion database - if so send a null back
        'e.g. if max of distance is 30km then and the value sent is 50km
        'then ignore that distance in mapping
        If recset2.EOF Then
            convert_geodata = Nothing
        Else
            'if its a number then round it to the nearest integer for rating purposes (make easier to categorise) only does this if GD.conversion type =3
            If GDConvType = 3 Then
                ' Math.Round rounds halves to even by default, so 2.5 gives 2 and 3.5 gives 4.
                ' Type 3 only needs some conversion row to exist for the GeoDataID; its class name
                ' is not used.
                convert_geodata = Math.Round(GeoData, 0)
            Else
                convert_geodata = recset2.Fields("Class name").Value

            End If
        End If

        recset2.Close()
        ' A QueryDef is only created for types 1 and 2.
        If qdf IsNot Nothing Then
            qdf.Close()
            qdf = Nothing
        End If


        recset2 = Nothing
        efadb_db.Close()
        efadb_db = Nothing
    End Function

    ''' <summary>
    ''' Does nothing when current_BMDB is empty. Otherwise "All" with ID 0 goes first, so setting
    ''' index 0 selects it, followed by each shortcut name with its SSID.
    ''' </summary>
    Sub biomon_setup_cats_shortcuts_combolist(lst As ToolStripComboBox)
        Dim Accessfile, recset1_sql As String
        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        Dim thisitem, item_count As Object
        If current_BMDB = "" Then Exit Sub
        lst.Items.Clear()

        Dim efa_dbengine As New DAO.DBEngine
        Accessfile = modMain.FEAST_species_data_db
        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile)

        recset1_sql = "SELECT * from [Search shortcuts]"

        recset1 = efadb_db.OpenRecordset(recset1_sql)


        ' DAO's RecordCount only counts records visited so far, so MoveLast is needed before
        ' reading it. The loop then stops on that count rather than on EOF.
        If Not recset1.EOF Then recset1.MoveLast()
        item_count = recset1.RecordCount
        If Not recset1.EOF Then recset1.MoveFirst()
        lst.Items.Add(New clsItemData("All", 0))
        thisitem = 0
        Do While thisitem < item_count
            thisitem = thisitem + 1

            lst.Items.Add(New clsItemData(recset1.Fields("SS Name").Value, recset1.Fields("SSID").Value))
            If thisitem = item_count Then 'at last item so get out of the loop
                Exit Do
            End If
            recset1.MoveNext()
        Loop
        recset1.Close()

        efadb_db.Close()
        recset1 = Nothing
        efadb_db = Nothing

        lst.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Appends to the cell's items without clearing them. Only names are added, with "All" first;
    ''' biomon_get_cats_shortcuts_ID_from_name maps a name back to its SSID.
    ''' </summary>
    Sub biomon_setup_cats_shortcuts_pop_grid_combo(cbo As DataGridViewComboBoxCell)

        Dim Accessfile, recset1_sql As String
        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        Dim thisitem, item_count As Object
        If current_BMDB = "" Then Exit Sub

        Dim efa_dbengine As New DAO.DBEngine

        Accessfile = modMain.FEAST_species_data_db
        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile)

        recset1_sql = "SELECT * from [Search shortcuts]"

        recset1 = efadb_db.OpenRecordset(recset1_sql)


        If Not recset1.EOF Then recset1.MoveLast()
        item_count = recset1.RecordCount
        If Not recset1.EOF Then recset1.MoveFirst()
        cbo.Items.Add("All")
        thisitem = 0
        Do While thisitem < item_count
            thisitem = thisitem + 1

            cbo.Items.Add(CStr(recset1.Fields("SS Name").Value))
            If thisitem = item_count Then 'at last item so get out of the loop
                Exit Do
            End If
            recset1.MoveNext()
        Loop
        recset1.Close()

        efadb_db.Close()
        recset1 = Nothing
        efadb_db = Nothing


    End Sub

    Function biomon_get_cats_shortcuts_ID_from_name(cats_name)
        Dim Accessfile, recset1_sql As String

        Dim efa_dbengine As New DAO.DBEngine

        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        biomon_get_cats_shortcuts_ID_from_name = Nothing

        Accessfile = modMain.FEAST_species_data_db
        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile)

        ' Doubling single quotes keeps a name containing ' inside the string literal. Appending ""
        ' first turns a Nothing name into an empty string.
        recset1_sql = "SELECT * from [Search shortcuts] where [SS Name] = '" & Replace(cats_name & "", "'", "''") & "'"

        recset1 = efadb_db.OpenRecordset(recset1_sql)



        ' Takes the SSID of the first row whose name matches exactly.
        biomon_get_cats_shortcuts_ID_from_name = recset1.Fields("SSID").Value

        recset1.Close()


        efadb_db.Close()
        recset1 = Nothing
        efadb_db = Nothing
    End Function

    ''' <summary>
    ''' tp 1 returns BM Field; any other tp returns BM Value.
    ''' </summary>
    Function biomon_get_shortcut_details(SSID, tp)
        Dim recset1_sql As String

        Dim efa_dbengine As Object = New DAO.DBEngine

        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        biomon_get_shortcut_details = Nothing
        'open the database
        efadb_db = efa_dbengine.OpenDatabase(modMain.FEAST_species_data_db, False, False)

        recset1_sql = "SELECT * from [Search shortcuts] where [SSID] = " & SSID

        recset1 = efadb_db.OpenRecordset(recset1_sql)


        If tp = 1 Then
            biomon_get_shortcut_details = recset1.Fields("BM Field").Value
        Else
            biomon_get_shortcut_details = recset1.Fields("BM Value").Value
        End If

        recset1.Close()


        efadb_db.Close()
        recset1 = Nothing
        efadb_db = Nothing
    End Function
    ''' <summary>
    ''' Returns the whole Common name text only when it holds a ";", meaning several names;
    ''' otherwise returns "". Only the first matching row is checked. speciesKey is used when nubkey
    ''' is numeric, else the scientific name.
    ''' </summary>
    Function are_there_multiple_common_names(nubkey, sciname)

        Dim IDB_FEAST_Database2_sql As String
        Dim common_names, common_names_delimit_charpos As Object
        common_names = ""
        Dim db_engine As New DAO.DBEngine
        Dim db As DAO.Database
        Dim recset2 As DAO.Recordset

        db = db_engine.OpenDatabase(FEAST_species_data_db)


        If IsNumeric(nubkey) Then
            ' CInt rounds a fractional key and throws for values outside the Integer range.
            IDB_FEAST_Database2_sql = "SELECT * from [GBIF_cnames_en] where [speciesKey] = " & CInt(nubkey)
        Else
            IDB_FEAST_Database2_sql = "SELECT * from [GBIF_cnames_en] where [Scientific name] = '" & Replace(sciname & "", "'", "''") & "'"
        End If
        recset2 = db.OpenRecordset(IDB_FEAST_Database2_sql)

        'so if its not an empty recordset
        If Not recset2.EOF Then
            'put in common and scientific names 
            If Not IsDBNull(recset2.Fields("Common name").Value) Then

                common_names_delimit_charpos = InStr(recset2.Fields("Common name").Value, ";")
                If common_names_delimit_charpos <> 0 Then
                    common_names = (recset2.Fields("Common name").Value)
                End If
            End If
        End If

        recset2.Close()
        db.Close()
        recset2 = Nothing
        db = Nothing

        are_there_multiple_common_names = common_names
    End Function
    Function get_geo_data_for_PID(PID)

        Dim Accessfile, recset1_sql As String

        Dim efa_dbengine As New DAO.DBEngine


        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        get_geo_data_for_PID = Nothing
        Accessfile = modMain.efadb

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=EFADB_PASSWORD")

        'set up the SQL query
        recset1_sql = "SELECT * from [G03 PID-GeoDataID] where [PID] = " & PID

        recset1 = efadb_db.OpenRecordset(recset1_sql)


        ' Returns Nothing when the PID has no GeoDataID link; otherwise returns the first row's
        ' ID.
        If recset1.EOF = True Then
            get_geo_data_for_PID = Nothing
        Else

            get_geo_data_for_PID = recset1.Fields("GeoDataID").Value
        End If


        recset1.Close()
        recset1 = Nothing
        efadb_db.Close()
        efadb_db = Nothing

    End Function
    ''' <summary>
    ''' tp 1 to 7 each pick one column of the GeoData list row; any other tp returns Nothing.
    ''' </summary>
    Function get_geo_data_details(GeoDataID, tp)

        Dim Accessfile, recset1_sql As String

        Dim efa_dbengine As New DAO.DBEngine


        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        get_geo_data_details = Nothing
        Accessfile = modMain.efadb

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=EFADB_PASSWORD")

        'set up the SQL query
        recset1_sql = "SELECT * from [G02 GeoData list] where [GeoDataID] = " & GeoDataID

        recset1 = efadb_db.OpenRecordset(recset1_sql)

        If tp = 1 Then
            get_geo_data_details = recset1.Fields("GD name").Value
        End If
        If tp = 2 Then
            get_geo_data_details = recset1.Fields("GD desc").Value
        End If
        If tp = 3 Then
            get_geo_data_details = recset1.Fields("GD table").Value
        End If
        If tp = 4 Then
            get_geo_data_details = recset1.Fields("GD field").Value
        End If
        If tp = 5 Then
            get_geo_data_details = recset1.Fields("Ref ID").Value
        End If
        If tp = 6 Then
            get_geo_data_details = recset1.Fields("MapID").Value
        End If
        If tp = 7 Then
            get_geo_data_details = recset1.Fields("DBFName").Value
        End If

        recset1.Close()
        recset1 = Nothing
        efadb_db.Close()
        efadb_db = Nothing

    End Function
    ''' <summary>
    ''' tp 1, 2 and 3 return Average, Min and Max. Any other tp, or no matching row, returns
    ''' Nothing.
    ''' </summary>
    Function get_RVC_data(NUTS3_systemID, RVCID, tp)

        Dim Accessfile As Object, recset1_sql As String

        Dim efa_dbengine As New DAO.DBEngine

        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        get_RVC_data = Nothing
        Accessfile = "D:\Work\EC OSCAR project\VB and DB\dbases\new_oscar_operations_UK.mdb"

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=OSCAR_DB_PASSWORD")

        'set up the SQL query
        recset1_sql = "SELECT * from [NUTS3_RVC_Data] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID
        recset1 = efadb_db.OpenRecordset(recset1_sql)
        If Not recset1.EOF Then
            If tp = 1 Then get_RVC_data = recset1.Fields("Average").Value
            If tp = 2 Then get_RVC_data = recset1.Fields("Min").Value
            If tp = 3 Then get_RVC_data = recset1.Fields("Max").Value
        End If

        recset1.Close()
        recset1 = Nothing

        efadb_db.Close()
        efadb_db = Nothing

    End Function

    Function get_RVC_data_dist(NUTS3_systemID, RVCID)
        Dim Accessfile As Object, recset1_sql As String
        Dim efa_dbengine As New DAO.DBEngine
        Dim v, max, RVCClass As Object
        get_RVC_data_dist = Nothing
        Dim efadb_db As DAO.Database
        Dim recset1 As DAO.Recordset
        Accessfile = "D:\Work\EC OSCAR project\VB and DB\dbases\new_oscar_operations_UK.mdb"

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=OSCAR_DB_PASSWORD")

        'set up the SQL query
        recset1_sql = "SELECT * from [NUTS3_RVC_Data_Dist] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID
        recset1 = efadb_db.OpenRecordset(recset1_sql)
        If Not recset1.EOF Then
            ' MoveLast makes RecordCount the full row count, and the loop below relies on that
            ' count to stop.
            recset1.MoveLast()
            v = recset1.RecordCount
            recset1.MoveFirst()

            'if only one record then return the value in the RVC class Field
            'regardless of what the percent field says (ie if e.g. RVC class is 7
            'then it will return 7
            If v = 1 Then
                ' A single row with class 0 means no classification, so Nothing is returned.
                If recset1.Fields("RVC Class").Value = 0 Then
                    get_RVC_data_dist = Nothing
                Else
                    get_RVC_data_dist = recset1.Fields("RVC Class").Value
                End If
            Else
                'if more than one classification avaialable then find out which
                'is most common (based on the percent value)
                max = 0
                RVCClass = 0
                Dim thisitem As Object
                thisitem = 0
                Do
                    thisitem = thisitem + 1
                    ' Rows with class 0 are skipped, and the strict > keeps the earlier row on a
                    ' tie. For example, rows (3, 40), (5, 40), (0, 60) give class 3. If every row
                    ' is class 0 or none has a percent above 0, the result is 0, not the Nothing
                    ' the single-row branch gives.
                    If recset1.Fields("RVC Class").Value <> 0 Then
                        If recset1.Fields("Percent").Value > max Then
                            max = recset1.Fields("Percent").Value
                            RVCClass = recset1.Fields("RVC Class").Value
                        End If
                    End If
                    If thisitem = v Then
                        Exit Do
                    End If
                    recset1.MoveNext()
                Loop
                get_RVC_data_dist = RVCClass
            End If
        End If

        recset1.Close()
        recset1 = Nothing
        efadb_db.Close()
        efadb_db = Nothing
    End Function

    ''' <summary>
    ''' Works the same as get_RVC_data_dist, but reads the operations database for the country given
    ''' by NUTS0_ID, whose value becomes part of the file name.
    ''' </summary>
    Function get_RVC_data_dist_trans(NUTS3_systemID, RVCID, NUTS0_ID)
        Dim Accessfile As Object, recset1_sql As String
        Dim efa_dbengine As New DAO.DBEngine
        get_RVC_data_dist_trans = Nothing
        Dim efadb_db As DAO.Database

        Dim recset1 As DAO.Recordset
        Dim v, max, RVCClass
        Accessfile = "D:\Work\EC OSCAR project\VB and DB\dbases\prepro\new_oscar_operations_" & NUTS0_ID & ".mdb"

        'open the database
        efadb_db = efa_dbengine.OpenDatabase(Accessfile, False, False, "MS Access;PWD=OSCAR_DB_PASSWORD")

        'set up the SQL query
        recset1_sql = "SELECT * from [NUTS3_RVC_Data_Dist] where [NUTS3_ID] = " & NUTS3_systemID & " and [RVC ID] = " & RVCID
        recset1 = efadb_db.OpenRecordset(recset1_sql)
        If Not recset1.EOF Then
            recset1.MoveLast()
            v = recset1.RecordCount
            recset1.MoveFirst()

            'if only one record then return the value in the RVC class Field
            'regardless of what the percent field says (ie if e.g. RVC class is 7
            'then it will return 7
            If v = 1 Then
                If recset1.Fields("RVC Class").Value = 0 Then
                    get_RVC_data_dist_trans = Nothing
                Else
                    get_RVC_data_dist_trans = recset1.Fields("RVC Class").Value
                End If
            Else
                'if more than one classification avaialable then find out which
                'is most common (based on the percent value)
                max = 0
                RVCClass = 0
                Dim thisitem As Object
                thisitem = 0
                Do
                    thisitem = thisitem + 1
                    ' This works the same way as get_RVC_data_dist: class 0 rows are skipped, ties
                    ' keep the earlier row, and a set with no usable row returns 0 rather than
                    ' Nothing.
                    If recset1.Fields("RVC Class").Value <> 0 Then
                        If recset1.Fields("Percent").Value > max Then
                            max = recset1.Fields("Percent").Value
                            RVCClass = recset1.Fields("RVC Class").Value
                        End If
                    End If
                    If thisitem = v Then
                        Exit Do
                    End If
                    recset1.MoveNext()
                Loop
                get_RVC_data_dist_trans = RVCClass
            End If
        End If

        recset1.Close()
        recset1 = Nothing
        efadb_db.Close()
        efadb_db = Nothing
    End Function

End Module
