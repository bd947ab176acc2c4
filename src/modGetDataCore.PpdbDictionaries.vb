' Loads per-substance values such as soil DT50, BCF, LD50, NOEC, score and RTL figures from an
' Access table into shared dictionaries keyed by each row's ID. load_PPDB_data_dictionaries first
' empties all 53 dictionaries. It then reads a registry setting to choose between two fixed table
' names, opens the database at efadb through DAO, and walks the recordset once. For each row and
' each column, it stores the column value under the row's ID unless that ID already has an entry
' or the value is null. The dictionaries and efadb are state shared outside this routine, so
' callers see the loaded values only after it returns.
Imports System.Runtime.InteropServices
Imports MapWinGIS

Module modGetDataCore

    
    ''' <summary>
    ''' Rebuilds every PPDB dictionary in one pass over the selected table. Call it again after the
    ''' PPDB Data Table setting changes, so that the dictionaries come from the newly chosen table
    ''' and not from the one loaded before.
    ''' </summary>
    Public Sub load_PPDB_data_dictionaries()
        ' Clearing first matters because every Add below is guarded by ContainsKey. Without it, a
        ' value kept from an earlier load, possibly from the other table, would block the current
        ' row's value for the same ID, and IDs absent from the current table would stay behind.
        PPDB_Active_Name_dictionary.Clear()

        PPDB_URL_dictionary.Clear()


        '~~~~~~Persis
        PPDB_Soil_DT50_data_dictionary.Clear()
        ' The raw measurement dictionaries cleared here hold field values exactly as read from the
        ' table. The score dictionaries further down are filled from separate columns of the same
        ' rows.
        PPDB_BCF_data_dictionary.Clear()
        PPDB_kfoc_data_dictionary.Clear()
        PPDB_GUS_data_dictionary.Clear()

        'LD50 and NOEC
        PPDB_Birds_LD50_data_dictionary.Clear()
        PPDB_Birds_LongTerm_data_dictionary.Clear()

        PPDB_Mammals_LD50_data_dictionary.Clear()
        PPDB_Mammals_NOAEL_data_dictionary.Clear()

        PPDB_Fish_LC50_data_dictionary.Clear()
        PPDB_Fish_NOEC_data_dictionary.Clear()

        PPDB_Daphnia_EC50_data_dictionary.Clear()
        PPDB_Daphnia_NOEC_data_dictionary.Clear()

        PPDB_Algae_acute_data_dictionary.Clear()
        PPDB_Aquatic_plants_EC50_data_dictionary.Clear()

        PPDB_Earthworms_LC50_data_dictionary.Clear()
        PPDB_Earthworms_NOEC_data_dictionary.Clear()

        PPDB_Bees_Oral_LD50_data_dictionary.Clear()
        PPDB_Bees_Contact_LD50_data_dictionary.Clear()

        PPDB_Parasitic_wasps_LR50_data_dictionary.Clear()
        PPDB_Predatory_mites_LR50_data_dictionary.Clear()

        PPDB_ON_Plant_Matrix_RL50_data_dictionary.Clear()
        PPDB_IN_Plant_Matrix_RL50_data_dictionary.Clear()

        'Score Dictionary
        PPDB_Persistence_data_dictionary.Clear()
        PPDB_BCF_Score_data_dictionary.Clear()

        PPDB_SW_Mob_data_dictionary.Clear()
        PPDB_GW_Mob_data_dictionary.Clear()

        PPDB_Birds_Acute_data_dictionary.Clear()
        PPDB_Birds_Chronic_data_dictionary.Clear()

        PPDB_Mammals_Acute_data_dictionary.Clear()
        PPDB_Mammals_Chronic_data_dictionary.Clear()

        PPDB_Fish_Acute_data_dictionary.Clear()
        PPDB_Fish_Chronic_data_dictionary.Clear()

        PPDB_Daphnia_Acute_data_dictionary.Clear()
        PPDB_Daphnia_Chronic_data_dictionary.Clear()

        PPDB_Algae_data_dictionary.Clear()
        PPDB_Aquatic_plants_data_dictionary.Clear()

        PPDB_Earthworms_Acute_data_dictionary.Clear()
        PPDB_Earthworms_Chronic_data_dictionary.Clear()

        PPDB_Bees_Oral_data_dictionary.Clear()
        PPDB_Bees_Contact_data_dictionary.Clear()

        PPDB_Parasitic_wasps_data_dictionary.Clear()
        PPDB_Predatory_mites_data_dictionary.Clear()

        ' Each of the 53 dictionaries cleared in this routine is filled by exactly one block in
        ' the loop, in the same order. A new dictionary therefore needs both a Clear here and a
        ' fill block there.
        PPDB_RTL_AQI_data_dictionary.Clear()
        PPDB_RTL_AQP_data_dictionary.Clear()
        PPDB_RTL_Fish_data_dictionary.Clear()
        PPDB_RTL_Arthropods_data_dictionary.Clear()
        PPDB_RTL_Pollinators_data_dictionary.Clear()
        PPDB_RTL_Birds_data_dictionary.Clear()
        PPDB_RTL_Mammals_data_dictionary.Clear()
        PPDB_RTL_Soil_data_dictionary.Clear()
        PPDB_RTL_Tplants_data_dictionary.Clear()

        Dim thisSQL As String
        Dim edb As DAO.Database
        Dim ws As DAO.DBEngine

        ' GetSetting reads the per-user registry store under the product name. When the PPDB Data
        ' Table value has never been saved, it returns the default 1, so the full table is chosen
        ' unless the user stored something else.
        Dim PPDB_use_full_data As Object = GetSetting(Application.ProductName, "Settings", "PPDB Data Table", 1)

        Dim PPDB_data_table_name As Object
        ' This is a late-bound comparison of the stored setting with 1. A stored "1" or the
        ' default picks the full table, while a stored "0" falls to the Else branch and selects
        ' the gaps table. Only these two table names can reach the query.
        If PPDB_use_full_data = 1 Then
            PPDB_data_table_name = "P10 PPDB Data Full"
        Else
            PPDB_data_table_name = "P10 PPDB Data Gaps"
        End If

        ' A fresh DBEngine is created on every call and is used only to open the database for this
        ' load.
        ws = New DAO.DBEngine

        ' The second argument (False) opens efadb non-exclusively and the third (False) opens it
        ' read-write. The connect string names the Access format and the credentials the file
        ' needs.
        edb = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")
        ' Brackets are required because both candidate table names contain spaces. For example,
        ' the default setting yields SELECT * from [P10 PPDB Data Full].
        thisSQL = "SELECT * from [" & PPDB_data_table_name & "]"

        ' Every column name used in the loop must exist in whichever table was chosen, because
        ' Fields.Item fails on an unknown name. Both tables therefore need the same column set.
        Dim rs As DAO.Recordset = edb.OpenRecordset(thisSQL)

        ' DAO only knows the full RecordCount once the last row has been reached, so the cursor
        ' goes to the end and back before counting; an empty table is skipped.
        If Not rs.EOF Then
            rs.MoveLast()
            ' This count, not EOF, decides how many rows the loop processes.
            Dim recordcount As Object = rs.RecordCount
            rs.MoveFirst()

            ' i is the 1-based number of the row currently being processed. It is compared with
            ' recordcount after that row's blocks have run.
            Dim i As Object = 0
            Do
                ' With three rows, i becomes 1, 2 and 3 in turn. After the third row, i equals
                ' recordcount and the loop exits before MoveNext, so the cursor never steps past
                ' the last record.
                i += 1

                ' Every block applies the same rule: the row's ID is the key, and a value is added
                ' only if that ID has no entry yet and the field is not null. For repeated IDs,
                ' the first non-null value in recordset order wins. That order is not fixed by any
                ' ORDER BY. Rows (7, null) then (7, "X") store "X", while (7, "A") then (7, "B")
                ' keep "A".
                If PPDB_Active_Name_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    ' A null field adds nothing, so that ID stays absent from this dictionary.
                    ' Readers must treat a missing key as no value. A later row with the same ID
                    ' can still supply one.
                    If Not IsDBNull(rs.Fields.Item("Name").Value) Then
                        PPDB_Active_Name_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Name").Value)
                    End If
                End If

                ' Names and URLs are filled independently, so an ID can have a name but no URL, or
                ' a URL but no name, when only one of the two fields is null.
                If PPDB_URL_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("URL").Value) Then
                        PPDB_URL_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("URL").Value)
                    End If
                End If


                ' Dictionary names do not always match their columns. This one reads the Soil DT50
                ' select persist column, so renaming that column means changing the lookup string,
                ' not the dictionary.
                If PPDB_Soil_DT50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Soil DT50 select persist").Value) Then
                        PPDB_Soil_DT50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Soil DT50 select persist").Value)
                    End If
                End If

                ' BCF here holds the raw column value. The separate BCF Score column feeds its own
                ' dictionary later in the loop, and each is null-checked on its own.
                If PPDB_BCF_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("BCF").Value) Then
                        PPDB_BCF_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("BCF").Value)
                    End If
                End If

                ' The kfoc dictionary is filled from the Mobility (SW Drain flow) column, and the
                ' GUS dictionary below from Mobility (GW GUS). The SW Mobility and GW Mobility
                ' score columns feed different dictionaries further down.
                If PPDB_kfoc_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mobility (SW Drain flow)").Value) Then
                        PPDB_kfoc_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mobility (SW Drain flow)").Value)
                    End If
                End If

                If PPDB_GUS_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mobility (GW GUS)").Value) Then
                        PPDB_GUS_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mobility (GW GUS)").Value)
                    End If
                End If

                ' From here to the plant matrix blocks, values are stored with no unit conversion.
                ' Units appear only in the column names: mg/kg BW for birds and mammals, mg/L for
                ' fish, Daphnia, algae and aquatic plants, and mg/kg soil for earthworms.
                If PPDB_Birds_LD50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Birds LD50 (short term) mg/kg BW").Value) Then
                        PPDB_Birds_LD50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Birds LD50 (short term) mg/kg BW").Value)
                    End If
                End If

                ' The long-term bird column name carries no unit, unlike the short-term one above.
                ' Whatever the field holds is stored unchanged.
                If PPDB_Birds_LongTerm_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Birds (long term)").Value) Then
                        PPDB_Birds_LongTerm_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Birds (long term)").Value)
                    End If
                End If

                If PPDB_Mammals_LD50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mammals LD50 (short term) mg/kg BW").Value) Then
                        PPDB_Mammals_LD50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mammals LD50 (short term) mg/kg BW").Value)
                    End If
                End If

                If PPDB_Mammals_NOAEL_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mammals NOAEL (long term)").Value) Then
                        PPDB_Mammals_NOAEL_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mammals NOAEL (long term)").Value)
                    End If
                End If

                If PPDB_Fish_LC50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Fish LC50 (short term) mg/L").Value) Then
                        PPDB_Fish_LC50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Fish LC50 (short term) mg/L").Value)
                    End If
                End If

                ' Short-term and long-term fish values go to separate dictionaries. A substance
                ' with only an LC50 therefore appears in the first dictionary and not in the
                ' second.
                If PPDB_Fish_NOEC_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Fish NOEC (long term) mg/L").Value) Then
                        PPDB_Fish_NOEC_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Fish NOEC (long term) mg/L").Value)
                    End If
                End If

                If PPDB_Daphnia_EC50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Daphnia EC50 (short term) mg/L").Value) Then
                        PPDB_Daphnia_EC50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Daphnia EC50 (short term) mg/L").Value)
                    End If
                End If

                If PPDB_Daphnia_NOEC_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Daphnia NOEC (long term) mg/L").Value) Then
                        PPDB_Daphnia_NOEC_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Daphnia NOEC (long term) mg/L").Value)
                    End If
                End If

                ' The algae column name includes a comma and parentheses. The lookup string must
                ' match the table's column name character for character.
                If PPDB_Algae_acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Algae - acute (growth rate, fresh) mg/L").Value) Then
                        PPDB_Algae_acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Algae - acute (growth rate, fresh) mg/L").Value)
                    End If
                End If

                If PPDB_Aquatic_plants_EC50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Aquatic plants EC50 mg/L").Value) Then
                        PPDB_Aquatic_plants_EC50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Aquatic plants EC50 mg/L").Value)
                    End If
                End If

                If PPDB_Earthworms_LC50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Earthworms LC50 (short term) mg/kg soil").Value) Then
                        PPDB_Earthworms_LC50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Earthworms LC50 (short term) mg/kg soil").Value)
                    End If
                End If

                If PPDB_Earthworms_NOEC_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Earthworms NOEC Reproduction (long term) mg/kg").Value) Then
                        PPDB_Earthworms_NOEC_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Earthworms NOEC Reproduction (long term) mg/kg").Value)
                    End If
                End If

                ' Both bee lookups contain the μ character. They match only if the table's column
                ' names use that same character.
                If PPDB_Bees_Oral_LD50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Honey bees oral LD50 μg/bee").Value) Then
                        PPDB_Bees_Oral_LD50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Honey bees oral LD50 μg/bee").Value)
                    End If
                End If

                If PPDB_Bees_Contact_LD50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Honey bees Contact LD50 μg/bee").Value) Then
                        PPDB_Bees_Contact_LD50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Honey bees Contact LD50 μg/bee").Value)
                    End If
                End If

                ' Both beneficial insect dictionaries carry LR50 in their names but read the
                ' Beneficial insects (Parasitic wasp) and (Predatory mite) columns.
                If PPDB_Parasitic_wasps_LR50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Beneficial insects (Parasitic wasp)").Value) Then
                        PPDB_Parasitic_wasps_LR50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Beneficial insects (Parasitic wasp)").Value)
                    End If
                End If

                If PPDB_Predatory_mites_LR50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Beneficial insects (Predatory mite)").Value) Then
                        PPDB_Predatory_mites_LR50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Beneficial insects (Predatory mite)").Value)
                    End If
                End If

                If PPDB_ON_Plant_Matrix_RL50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("On Plant Matrix RL50").Value) Then
                        PPDB_ON_Plant_Matrix_RL50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("On Plant Matrix RL50").Value)
                    End If
                End If

                ' The IN dictionary reads the On/In Plant Matrix RL50 column, which is distinct
                ' from the On Plant Matrix RL50 column above. The two entries for one ID can
                ' differ or exist independently.
                If PPDB_IN_Plant_Matrix_RL50_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("On/In Plant Matrix RL50").Value) Then
                        PPDB_IN_Plant_Matrix_RL50_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("On/In Plant Matrix RL50").Value)
                    End If
                End If

                ' Score columns follow the same first-non-null rule. Because each column's null
                ' check is independent, an ID can have a score with no matching raw value, or the
                ' reverse.
                If PPDB_Persistence_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Persistence").Value) Then
                        PPDB_Persistence_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Persistence").Value)
                    End If
                End If

                If PPDB_BCF_Score_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("BCF Score").Value) Then
                        PPDB_BCF_Score_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("BCF Score").Value)
                    End If
                End If

                ' SW Mobility and GW Mobility are read from their own columns and are not derived
                ' from the kfoc or GUS values loaded earlier.
                If PPDB_SW_Mob_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("SW Mobility").Value) Then
                        PPDB_SW_Mob_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("SW Mobility").Value)
                    End If
                End If

                If PPDB_GW_Mob_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("GW Mobility").Value) Then
                        PPDB_GW_Mob_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("GW Mobility").Value)
                    End If
                End If


                ' The acute and chronic score pairs for each species group are read from columns
                ' named after that group.
                If PPDB_Birds_Acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Birds Acute").Value) Then
                        PPDB_Birds_Acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Birds Acute").Value)
                    End If
                End If

                If PPDB_Birds_Chronic_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Birds Chronic").Value) Then
                        PPDB_Birds_Chronic_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Birds Chronic").Value)
                    End If
                End If

                If PPDB_Mammals_Acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mammals Acute").Value) Then
                        PPDB_Mammals_Acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mammals Acute").Value)
                    End If
                End If

                If PPDB_Mammals_Chronic_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Mammals Chronic").Value) Then
                        PPDB_Mammals_Chronic_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Mammals Chronic").Value)
                    End If
                End If

                If PPDB_Fish_Acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Fish Acute").Value) Then
                        PPDB_Fish_Acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Fish Acute").Value)
                    End If
                End If

                If PPDB_Fish_Chronic_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Fish Chronic").Value) Then
                        PPDB_Fish_Chronic_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Fish Chronic").Value)
                    End If
                End If

                If PPDB_Daphnia_Acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Daphnia Acute").Value) Then
                        PPDB_Daphnia_Acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Daphnia Acute").Value)
                    End If
                End If

                If PPDB_Daphnia_Chronic_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Daphnia Chronic").Value) Then
                        PPDB_Daphnia_Chronic_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Daphnia Chronic").Value)
                    End If
                End If

                ' The Algae and Aquatic plants score columns are separate from the algae acute and
                ' aquatic plant EC50 columns read earlier. A substance can therefore have entries
                ' in one pair of dictionaries and not the other.
                If PPDB_Algae_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Algae").Value) Then
                        PPDB_Algae_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Algae").Value)
                    End If
                End If

                If PPDB_Aquatic_plants_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Aquatic plants").Value) Then
                        PPDB_Aquatic_plants_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Aquatic plants").Value)
                    End If
                End If

                If PPDB_Earthworms_Acute_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Earthworms Acute").Value) Then
                        PPDB_Earthworms_Acute_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Earthworms Acute").Value)
                    End If
                End If

                If PPDB_Earthworms_Chronic_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Earthworms Chronic").Value) Then
                        PPDB_Earthworms_Chronic_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Earthworms Chronic").Value)
                    End If
                End If

                If PPDB_Bees_Oral_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Honey bees Oral").Value) Then
                        PPDB_Bees_Oral_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Honey bees Oral").Value)
                    End If
                End If

                If PPDB_Bees_Contact_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Honey bees Contact").Value) Then
                        PPDB_Bees_Contact_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Honey bees Contact").Value)
                    End If
                End If

                If PPDB_Parasitic_wasps_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Parasitic wasps").Value) Then
                        PPDB_Parasitic_wasps_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Parasitic wasps").Value)
                    End If
                End If

                If PPDB_Predatory_mites_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("Predatory mites").Value) Then
                        PPDB_Predatory_mites_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("Predatory mites").Value)
                    End If
                End If

                ' The nine RTL dictionaries read columns whose names begin with RTL. The
                ' dictionary names follow those columns in short form: RTL Arth feeds Arthropods,
                ' RTL Poll feeds Pollinators, and RTL Terr Plants feeds Tplants.
                If PPDB_RTL_AQI_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL AQ Invert").Value) Then
                        PPDB_RTL_AQI_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL AQ Invert").Value)
                    End If
                End If

                If PPDB_RTL_AQP_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL AQ Plants").Value) Then
                        PPDB_RTL_AQP_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL AQ Plants").Value)
                    End If
                End If

                If PPDB_RTL_Fish_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Fish").Value) Then
                        PPDB_RTL_Fish_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Fish").Value)
                    End If
                End If

                If PPDB_RTL_Arthropods_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Arth").Value) Then
                        PPDB_RTL_Arthropods_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Arth").Value)
                    End If
                End If

                If PPDB_RTL_Pollinators_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Poll").Value) Then
                        PPDB_RTL_Pollinators_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Poll").Value)
                    End If
                End If

                If PPDB_RTL_Birds_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Birds").Value) Then
                        PPDB_RTL_Birds_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Birds").Value)
                    End If
                End If

                If PPDB_RTL_Mammals_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Mammals").Value) Then
                        PPDB_RTL_Mammals_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Mammals").Value)
                    End If
                End If

                If PPDB_RTL_Soil_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Soil").Value) Then
                        PPDB_RTL_Soil_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Soil").Value)
                    End If
                End If

                If PPDB_RTL_Tplants_data_dictionary.ContainsKey(rs.Fields.Item("ID").Value) = False Then
                    If Not IsDBNull(rs.Fields.Item("RTL Terr Plants").Value) Then
                        PPDB_RTL_Tplants_data_dictionary.Add(rs.Fields.Item("ID").Value, rs.Fields.Item("RTL Terr Plants").Value)
                    End If
                End If


                ' The loop ends here, on the row count, once the last row's blocks have run.
                ' MoveNext is called only when another row remains.
                If i = recordcount Then Exit Do
                rs.MoveNext()
            Loop
        End If

        ' The recordset is closed before the database that owns it.
        rs.Close()
        edb.Close()

        ' Setting both variables to Nothing drops this routine's references to the DAO objects.
        ' The filled dictionaries remain as the only result of the call.
        rs = Nothing
        edb = Nothing
    End Sub


End Module
