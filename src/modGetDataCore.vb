' Reads pesticide data in two ways. One way opens the Access database at efadb with DAO for a
' single lookup. The other reads preloaded dictionaries keyed by product ID and turns the number
' found into a category label. Each DAO function opens its own engine and database, runs a
' parameterised query through a temporary unnamed QueryDef, reads at most the first row, and
' closes everything before returning. The label function maps a short display name to a full field
' name, then uses that field name both to pick a dictionary and to pick a set of cut-off values.
Partial Module modGetDataCore

    ''' <summary>
    ''' Returns True when at least one row in the spatial-metrics link query has this IID and a
    ''' Direct distance above zero, otherwise False. A matching row whose distance is 0 or Null does
    ''' not count.
    ''' </summary>
    Function does_species_have_multiple_ranges(ByVal IID)

        Dim rval As Object = False
        Dim eppdb As DAO.DBEngine = New DAO.DBEngine
        Dim epp_db As DAO.Database = eppdb.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        Dim rs As DAO.Recordset
        Dim qd As DAO.QueryDef
        Dim qstr As String

        ' IID is passed as a typed Double parameter rather than joined into the SQL text, so DAO
        ' converts it to a number before the comparison.
        qstr = "PARAMETERS pIID Double; SELECT * from [S03 Spatial Metrics IID Links] where [IID] = [pIID] and [Direct distance] > 0"
        qd = epp_db.CreateQueryDef("", qstr)
        qd.Parameters.Item("pIID").Value = IID
        rs = qd.OpenRecordset()

        ' Only the existence of a first row matters here; no field of it is read.
        If rs.EOF = False Then

            rval = True

        End If

        rs.Close()
        qd.Close()

        epp_db.Close()
        rs = Nothing
        epp_db = Nothing

        Return rval

    End Function




    ''' <summary>
    ''' Fetches the field named fname from the first row of table tbn whose ID equals PID. It
    ''' returns Nothing both when no row matches and when the field holds Null, so callers get one
    ''' value for both cases.
    ''' </summary>
    Function get_ppdb_data_specific(ByVal PID, ByVal fname, ByVal tbn)

        Dim eppdb As DAO.DBEngine = New DAO.DBEngine
        Dim epp_db As DAO.Database = eppdb.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")
        Dim rs As DAO.Recordset
        Dim qd As DAO.QueryDef
        Dim qstr As String

        Dim rval = Nothing

        ' Any "]" in the table name is removed so it cannot close the bracketed identifier early;
        ' for example "A]B" becomes "AB". Only tbn is joined into the text, while PID goes in as a
        ' Double parameter.
        qstr = "PARAMETERS pID Double; SELECT * from [" & Replace(tbn, "]", "") & "] where [ID] = [pID]"
        qd = epp_db.CreateQueryDef("", qstr)
        qd.Parameters.Item("pID").Value = PID
        rs = qd.OpenRecordset()

        If rs.EOF = False Then

            ' If several rows share the ID, only the first one the recordset returns is used.
            rval = rs.Fields.Item(fname).Value

        End If

        ' This check comes after the EOF test because rval is still Nothing when no row was found,
        ' and Nothing is not DBNull.
        If IsDBNull(rval) = True Then
            rval = Nothing
        End If

        rs.Close()
        qd.Close()

        epp_db.Close()
        rs = Nothing
        epp_db = Nothing

        Return rval

    End Function
    ''' <summary>
    ''' Turns a stored property value for product PID into a label such as "Low" or "Persistent",
    ''' reading the preloaded dictionaries instead of the database; Pamount and tbn are not read.
    ''' Returns "Unknown" when the stored value is DBNull or Nothing, and also when fname matches
    ''' none of the names below, because val then stays Nothing.
    ''' </summary>
    Function get_ppdb_data_interp(ByVal PID, ByVal Pamount, ByVal fname, ByVal tbn)

        Dim rstring = Nothing

        ' Short display names are rewritten to full field names. A caller may pass either form,
        ' since a full name passes through these checks unchanged and is matched below.
        If fname = "Persistence" Then
            fname = "Soil DT50 select persist"
        End If

        If fname = "BCF Score" Then
            fname = "BCF"
        End If

        If fname = "SW Mobility" Then
            fname = "Mobility (SW Drain flow)"
        End If

        If fname = "GW Mobility" Then
            fname = "Mobility (GW GUS)"
        End If

        If fname = "Birds Acute" Then
            fname = "Birds LD50 (short term) mg/kg BW"
        End If

        If fname = "Birds Chronic" Then
            fname = "Birds (long term)"
        End If

        If fname = "Mammals Acute" Then
            fname = "Mammals LD50 (short term) mg/kg BW"
        End If

        If fname = "Mammals Chronic" Then
            fname = "Mammals NOAEL (long term)"
        End If

        If fname = "Fish Acute" Then
            fname = "Fish LC50 (short term) mg/L"
        End If

        If fname = "Fish Chronic" Then
            fname = "Fish NOEC (long term) mg/L"
        End If

        If fname = "Daphnia Acute" Then
            fname = "Daphnia EC50 (short term) mg/L"
        End If

        If fname = "Daphnia Chronic" Then
            fname = "Daphnia NOEC (long term) mg/L"
        End If

        If fname = "Algae" Then
            fname = "Algae - acute (growth rate, fresh) mg/L"
        End If

        If fname = "Aquatic plants" Then
            fname = "Aquatic plants EC50 mg/L"
        End If

        If fname = "Earthworms Acute" Then
            fname = "Earthworms LC50 (short term) mg/kg soil"
        End If

        If fname = "Earthworms Chronic" Then
            fname = "Earthworms NOEC Reproduction (long term) mg/kg"
        End If

        If fname = "Honey bees Contact" Then
            fname = "Honey bees Contact LD50 μg/bee"
        End If

        If fname = "Honey bees Oral" Then
            fname = "Honey bees oral LD50 μg/bee"
        End If

        If fname = "Parasitic wasps" Then
            fname = "Beneficial insects (Parasitic wasp)"
        End If

        If fname = "Predatory mites" Then
            fname = "Beneficial insects (Predatory mite)"
        End If

        Dim val = Nothing

        ' Each full field name selects one dictionary, which is looked up by PID.
        If fname = "Soil DT50 select persist" Then
            val = PPDB_Soil_DT50_data_dictionary.Item(PID)
        End If
        If fname = "BCF" Then
            val = PPDB_BCF_data_dictionary.Item(PID)
        End If
        If fname = "Mobility (SW Drain flow)" Then
            val = PPDB_kfoc_data_dictionary.Item(PID)
        End If
        If fname = "Mobility (GW GUS)" Then
            val = PPDB_GUS_data_dictionary.Item(PID)
        End If
        If fname = "Birds LD50 (short term) mg/kg BW" Then
            val = PPDB_Birds_LD50_data_dictionary.Item(PID)
        End If
        If fname = "Birds (long term)" Then
            val = PPDB_Birds_LongTerm_data_dictionary.Item(PID)
        End If
        If fname = "Mammals LD50 (short term) mg/kg BW" Then
            val = PPDB_Mammals_LD50_data_dictionary.Item(PID)
        End If
        If fname = "Mammals NOAEL (long term)" Then
            val = PPDB_Mammals_NOAEL_data_dictionary.Item(PID)
        End If
        If fname = "Fish LC50 (short term) mg/L" Then
            val = PPDB_Fish_LC50_data_dictionary.Item(PID)
        End If
        If fname = "Fish NOEC (long term) mg/L" Then
            val = PPDB_Fish_NOEC_data_dictionary.Item(PID)
        End If
        If fname = "Daphnia EC50 (short term) mg/L" Then
            val = PPDB_Daphnia_EC50_data_dictionary.Item(PID)
        End If
        If fname = "Daphnia NOEC (long term) mg/L" Then
            val = PPDB_Daphnia_NOEC_data_dictionary.Item(PID)
        End If
        If fname = "Algae - acute (growth rate, fresh) mg/L" Then
            val = PPDB_Algae_acute_data_dictionary.Item(PID)
        End If
        If fname = "Aquatic plants EC50 mg/L" Then
            val = PPDB_Aquatic_plants_EC50_data_dictionary.Item(PID)
        End If
        If fname = "Earthworms LC50 (short term) mg/kg soil" Then
            val = PPDB_Earthworms_LC50_data_dictionary.Item(PID)
        End If
        If fname = "Earthworms NOEC Reproduction (long term) mg/kg" Then
            val = PPDB_Earthworms_NOEC_data_dictionary.Item(PID)
        End If
        If fname = "Honey bees Contact LD50 μg/bee" Then
            val = PPDB_Bees_Contact_LD50_data_dictionary.Item(PID)
        End If
        If fname = "Honey bees oral LD50 μg/bee" Then
            val = PPDB_Bees_Oral_LD50_data_dictionary.Item(PID)
        End If
        If fname = "Beneficial insects (Parasitic wasp)" Then
            val = PPDB_Parasitic_wasps_LR50_data_dictionary.Item(PID)
        End If
        If fname = "Beneficial insects (Predatory mite)" Then
            val = PPDB_Predatory_mites_LR50_data_dictionary.Item(PID)
        End If


        If IsDBNull(val) = True Then
            rstring = "Unknown"
        ElseIf IsNothing(val) = True Then
            rstring = "Unknown"
        Else

            ' The cut-offs are half-open. A DT50 of 29.9 is "Non-persistent", exactly 30 is
            ' "Moderately persistent", 100 is "Persistent", and 365 or more is "Very persistent".
            If fname = "Soil DT50 select persist" Then
                If CDbl(val) < 30 Then
                    rstring = "Non-persistent"
                ElseIf CDbl(val) < 100 Then
                    rstring = "Moderately persistent"
                ElseIf CDbl(val) < 365 Then
                    rstring = "Persistent"
                Else
                    rstring = "Very persistent"
                End If
            End If


            If fname = "BCF" Then

                ' This block and most after it compare val without CDbl, relying on late-bound
                ' comparison. Exactly 100 and exactly 5000 both give "Threshold for concern".
                If val < 100 Then
                    rstring = "Low potential"
                ElseIf val > 5000 Then
                    rstring = "High potential"
                Else
                    rstring = "Threshold for concern"
                End If


            End If

            ' Lower values mean more mobile here. For example, 60 fails the "< 15" test and passes
            ' "< 75", giving "Mobile", while 4000 or more gives "Non-mobile".
            If fname = "Mobility (SW Drain flow)" Then
                If CDbl(val) < 15 Then
                    rstring = "Very mobile"
                ElseIf CDbl(val) < 75 Then
                    rstring = "Mobile"
                ElseIf CDbl(val) < 500 Then
                    rstring = "Moderately mobile"
                ElseIf CDbl(val) < 4000 Then
                    rstring = "Slightly mobile"
                Else
                    rstring = "Non-mobile"
                End If

            End If
            If fname = "Mobility (GW GUS)" Then
                ' A value of exactly 1.8 gives "Transition state", and exactly 2.8 gives "High
                ' leachability".
                If CDbl(val) < 1.8 Then
                    rstring = "Low leachability"
                ElseIf CDbl(val) < 2.8 Then
                    rstring = "Transition state"
                Else
                    rstring = "High leachability"
                End If

            End If

            ' For toxicity values a higher dose means lower hazard, so the large cut-off gives
            ' "Low" and the small one gives "High". Both bounds are exclusive, so 2000 and 100
            ' each fall into "Moderate".
            If fname = "Birds LD50 (short term) mg/kg BW" Then
                If val > 2000 Then
                    rstring = "Low"
                ElseIf val < 100 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If

            End If

            ' Same pattern with cut-offs 200 and 10: 10 gives "Moderate", while 9.5 gives "High".
            If fname = "Birds (long term)" Then
                If val > 200 Then
                    rstring = "Low"
                ElseIf val < 10 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If


            If fname = "Mammals LD50 (short term) mg/kg BW" Then
                If val > 2000 Then
                    rstring = "Low"
                ElseIf val < 100 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If


            ' Bounds are 100 and 1, so a NOAEL of exactly 1 is "Moderate" and 0.5 is "High".
            If fname = "Mammals NOAEL (long term)" Then
                If val > 100 Then
                    rstring = "Low"
                ElseIf val < 1 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If

            ' Fish LC50 and Daphnia EC50 share the bounds 100 and 0.1; for example 0.05 gives
            ' "High" and 50 gives "Moderate".
            If fname = "Fish LC50 (short term) mg/L" Or fname = "Daphnia EC50 (short term) mg/L" Then
                If val > 100 Then
                    rstring = "Low"
                ElseIf val < 0.1 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If

            ' The two long-term aquatic values and algae share the bounds 10 and 0.01, so exactly
            ' 10 is "Moderate".
            If fname = "Fish NOEC (long term) mg/L" Or fname = "Daphnia NOEC (long term) mg/L" Or fname = "Algae - acute (growth rate, fresh) mg/L" Then
                If val > 10 Then
                    rstring = "Low"
                ElseIf val < 0.01 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If

            ' Aquatic plants use the same bounds as the previous block, 10 and 0.01, in a separate
            ' test.
            If fname = "Aquatic plants EC50 mg/L" Then
                If val > 10 Then
                    rstring = "Low"
                ElseIf val < 0.01 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If


            ' Here the "High" test comes first. No value can be both below 10 and above 1000, so
            ' the order does not change the result; 500 gives "Moderate".
            If fname = "Earthworms LC50 (short term) mg/kg soil" Then
                If val < 10 Then
                    rstring = "High"
                ElseIf val > 1000 Then
                    rstring = "Low"
                Else
                    rstring = "Moderate"
                End If
            End If

            If fname = "Earthworms NOEC Reproduction (long term) mg/kg" Then
                If val > 100 Then
                    rstring = "Low"
                ElseIf val < 0.1 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If


            ' Both bee exposure routes share the cut-offs 1 and 100; 0.5 gives "High", and exactly
            ' 1 gives "Moderate".
            If fname = "Honey bees Contact LD50 μg/bee" Or fname = "Honey bees oral LD50 μg/bee" Then
                If val < 1 Then
                    rstring = "High"
                ElseIf val > 100 Then
                    rstring = "Low"
                Else
                    rstring = "Moderate"
                End If
            End If

            ' Both beneficial insect groups share the bounds 100 and 0.1.
            If fname = "Beneficial insects (Parasitic wasp)" Or fname = "Beneficial insects (Predatory mite)" Then
                If val > 100 Then
                    rstring = "Low"
                ElseIf val < 0.1 Then
                    rstring = "High"
                Else
                    rstring = "Moderate"
                End If
            End If


        End If

        ' Every field name that can fill val has a matching block above, so a non-null value
        ' always receives a label and the result is never Nothing.
        Return rstring

    End Function



End Module
