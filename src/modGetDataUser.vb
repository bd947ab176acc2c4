' Scores how toxic the substances recorded for one field activity are to honey bees or to
' beneficial insects, counting only rows whose active months overlap the crop's flowering months
' and the month pattern set by the IID. get_field_activity_max_tox reads the activity rows through
' DAO and builds a 12-character January-to-December month mask for each row from its date and RL50
' value. HasOverlapBitwise tests those masks against each other, and get_tox_score turns a text
' rating into 0, 0.5 or 1. The result is either the highest score or a mean of monthly maxima over
' flowering months. get_metabolite_tox_data applies the same scoring to a parent substance's
' metabolites, and get_mobility_coefficient maps mobility ratings to a factor.
Imports DAO
Partial Module modGetDataUser

    ''' <summary>
    ''' tp = 1 returns the single highest score found. Any other tp returns the mean of the monthly
    ''' maxima over months that are set in both the flowering and application masks. The function
    ''' returns 0 when the activity has no rows or when the IID matches neither scored group.
    ''' </summary>
    Public Function get_field_activity_max_tox(ByVal FAID As Integer, ByVal IID As Integer, ByVal CropCID As Integer, ByVal tbn As String, ByVal tp As Integer)
        Dim sql As String
        Dim i
        Dim month_count
        Dim temp_score
        Dim flowering As Object
        Dim applications As Object     'binary: 000100000000
        Dim n, s, t, v, app_month, extra_months
        Dim max_tox
        Dim application_overlap
        Dim m_rows
        ' Index 0 is January. Every entry starts at 0 and only ever rises, because it is written
        ' only when a new score beats it.
        Dim monthly_max_tox(11) As Double
        Dim mvalue1
        Dim mvalue2
        Dim max_pass
        Dim sID
        Dim toxval_RL50, toxval_RL50_on_plant, toxval_RL50_in_plant
        Dim chemical_tox_score
        Dim flowering_char As Char
        Dim application_char As Char

        get_field_activity_max_tox = 0

        Dim ddb As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        ddb = dbEngine.OpenDatabase(current_fmdb, False, False)

        sql = "SELECT * from [Field activity record] where [FAID] = " & FAID

        rs = ddb.OpenRecordset(sql)

        If Not rs.EOF Then


            ' DAO reports a full RecordCount only after moving to the last row. The row loops
            ' below count to m_rows instead of testing EOF.
            rs.MoveLast()
            m_rows = rs.RecordCount
            max_tox = 0

            flowering = Crop_Flowering_data_dictionary.Item(CropCID)

            ' Mask position 0 is January, so "001000000000" means March. IIDs 465–470 and 475–480
            ' each restrict scoring to one month from March to August, and every other IID allows
            ' all twelve months.
            applications = "111111111111"
            If IID = 465 Then applications = "001000000000"
            If IID = 466 Then applications = "000100000000"
            If IID = 467 Then applications = "000010000000"
            If IID = 468 Then applications = "000001000000"
            If IID = 469 Then applications = "000000100000"
            If IID = 470 Then applications = "000000010000"

            If IID = 475 Then applications = "001000000000"
            If IID = 476 Then applications = "000100000000"
            If IID = 477 Then applications = "000010000000"
            If IID = 478 Then applications = "000001000000"
            If IID = 479 Then applications = "000000100000"
            If IID = 480 Then applications = "000000010000"


            ' For the five honey bee IIDs, pass 1 uses on-plant RL50 with contact LD50 and pass 2
            ' uses in-plant RL50 with oral LD50. All other IIDs make one pass.
            If IID = 307 Or IID = 178 Or IID = 175 Or IID = 393 Or IID = 396 Then
                max_pass = 2
            Else
                max_pass = 1
            End If
            'calculating toxicity for chemical or chemicals in each application

            n = 0
            Do
                n = n + 1

                ' Each pass rewinds to the first row so that every substance is scored again under
                ' that pass's contact or oral lookup.
                rs.MoveFirst()

                i = 0
                Do
                    i = i + 1

                    sID = rs.Fields("Substance ID").Value

                    toxval_RL50 = 0

                    If IID = 307 Or IID = 178 Or IID = 175 Or IID = 393 Or IID = 396 Then
                        If n = 1 Then 'contact
                            If PPDB_ON_Plant_Matrix_RL50_data_dictionary.ContainsKey(sID) = True Then toxval_RL50 = PPDB_ON_Plant_Matrix_RL50_data_dictionary.Item(sID)
                        Else        'oral
                            If PPDB_IN_Plant_Matrix_RL50_data_dictionary.ContainsKey(sID) = True Then toxval_RL50 = PPDB_IN_Plant_Matrix_RL50_data_dictionary.Item(sID)
                        End If

                    Else
                        toxval_RL50_on_plant = 0
                        toxval_RL50_in_plant = 0

                        If PPDB_ON_Plant_Matrix_RL50_data_dictionary.ContainsKey(sID) = True Then toxval_RL50_on_plant = PPDB_ON_Plant_Matrix_RL50_data_dictionary.Item(sID)
                        If PPDB_IN_Plant_Matrix_RL50_data_dictionary.ContainsKey(sID) = True Then toxval_RL50_in_plant = PPDB_IN_Plant_Matrix_RL50_data_dictionary.Item(sID)

                        ' Outside the honey bee IIDs, the longer of the two RL50 values sets the
                        ' spread of months.
                        toxval_RL50 = Math.Max(toxval_RL50_on_plant, toxval_RL50_in_plant)

                    End If


                    '--------------
                    Dim flowering_overlap
                    extra_months = 1

                    ' A substance missing from the dictionaries keeps RL50 0, so extra_months
                    ' becomes 0 and only the application month is marked.
                    If Not IsDBNull(toxval_RL50) Then
                        If Not IsNothing(toxval_RL50) Then

                            extra_months = toxval_RL50 / 30

                            ' Math.Round rounds halves to even by default: RL50 45 gives 1.5 → 2,
                            ' RL50 75 gives 2.5 → 2, and RL50 20 gives 0.67 → 1.
                            extra_months = Math.Round(extra_months, 0)

                        End If
                    Else
                        extra_months = 1
                    End If

                    app_month = Month(rs.Fields("Activity date").Value)
                    s = ""

                    ' Builds a 12-character mask of the application month plus the extra_months
                    ' following months, cut off at December. Only an extra_months above 1 extends it.
                    ' Example: a March application with extra_months=2 gives "001110000000".
                    t = 0
                    Do
                        t = t + 1
                        If t = app_month Then
                            s = s & "1"
                            If extra_months > 1 And t < 12 Then
                                v = 0
                                Do
                                    v = v + 1
                                    t = t + 1
                                    s = s & "1"
                                    If t = 12 Then Exit Do
                                    If v = extra_months Then Exit Do
                                Loop
                            End If
                        Else
                            s = s & "0"
                        End If
                        If t = 12 Then Exit Do
                    Loop


                    ' A row whose month mask misses every allowed application month adds nothing
                    ' to either result.
                    application_overlap = HasOverlapBitwise(CStr(applications), CStr(s))
                    If application_overlap = False Then GoTo skipssi

                    'check that this chemical is applied while crop is flowering

                    flowering_overlap = HasOverlapBitwise(CStr(flowering), CStr(s))
                    If flowering_overlap = True Then


                        ' Reset for each row, so an IID outside both scored groups leaves the
                        ' score at 0 and nothing is recorded.
                        chemical_tox_score = 0

                        If IID = 307 Or IID = 178 Or IID = 175 Or IID = 393 Or IID = 396 Then

                            'honeybee toxicity

                            If n = 1 Then
                                chemical_tox_score = get_tox_score(sID, "Honey bees Contact LD50 μg/bee", tbn)
                                If chemical_tox_score > max_tox Then max_tox = chemical_tox_score
                            Else
                                chemical_tox_score = get_tox_score(sID, "Honey bees oral LD50 μg/bee", tbn)
                                If chemical_tox_score > max_tox Then max_tox = chemical_tox_score
                            End If

                        End If


                        If (IID >= 465 And IID <= 470) Or (IID >= 475 And IID <= 480) Then
                            'beneficial insects
                            chemical_tox_score = get_tox_score(sID, "Beneficial insects (Parasitic wasp)", tbn)
                            If chemical_tox_score > max_tox Then max_tox = chemical_tox_score
                        End If

                        ' Index app_month-1 is the application month. The same score is copied to the
                        ' next extra_months months only when this month's score rises, overwriting
                        ' what those months held and stopping at index 11. March with extra_months=2
                        ' writes indexes 2, 3 and 4.
                        If chemical_tox_score > monthly_max_tox(app_month - 1) Then
                            monthly_max_tox(app_month - 1) = chemical_tox_score
                            ' here we examine adjacent months
                            If extra_months > 1 And app_month < 12 Then
                                t = app_month - 1
                                v = 0
                                Do
                                    v = v + 1
                                    t = t + 1
                                    monthly_max_tox(app_month - 1 + v) = chemical_tox_score
                                    If t = 11 Then Exit Do
                                    If v = extra_months Then Exit Do
                                Loop
                            End If
                        End If

                    End If
skipssi:
                    ' The counter stops the loop on the last row before MoveNext would move past
                    ' it.
                    If i = m_rows Then Exit Do
                    rs.MoveNext()

                Loop

                If n = max_pass Then Exit Do

            Loop


            ' max_tox holds the highest score across all passes and rows, while monthly_max_tox
            ' keeps the highest score per month.
            If tp = 1 Then
                get_field_activity_max_tox = max_tox
            Else

                temp_score = 0
                month_count = 0

                t = -1
                Do
                    t = t + 1

                    ' Both masks are read as 12 characters, with index t matching
                    ' monthly_max_tox(t).
                    flowering_char = flowering(t)
                    application_char = applications(t)

                    'check that this chemical is applied while crop is flowering

                    If flowering_char = "1" And application_char = "1" Then
                        month_count = month_count + 1
                        mvalue1 = monthly_max_tox(t)
                        temp_score = temp_score + mvalue1

                    End If
                    If t = 11 Then Exit Do
                Loop

                ' When no month is set in both masks, the result is 0 rather than a division by
                ' zero. For example, flowering months scored 1, 0.5 and 0 give 1.5 / 3 = 0.5.
                If month_count = 0 Then
                    mvalue2 = 0
                Else
                    mvalue2 = temp_score / month_count
                End If

                get_field_activity_max_tox = mvalue2

            End If

        End If

        ' The recordset and database are closed on both the empty and non-empty paths.
        rs.Close()
        rs = Nothing

        ddb.Close()
        ddb = Nothing

    End Function

    ''' <summary>
    ''' Maps a mobility rating to a factor between 0.2 and 1. Any text not listed, including no
    ''' value, keeps the factor at 1, the same as "Non-mobile".
    ''' </summary>
    Private Function get_mobility_coefficient(substanceID, tbn)
        Dim mobility_text
        Dim mobility_coefficient

        mobility_text = get_ppdb_data_interp(substanceID, 0, "Mobility (SW Drain flow)", tbn)
        mobility_coefficient = 1
        If mobility_text = "Very mobile" Then mobility_coefficient = 0.2
        If mobility_text = "Mobile" Then mobility_coefficient = 0.4
        If mobility_text = "Moderately mobile" Then mobility_coefficient = 0.6
        If mobility_text = "Slightly mobile" Then mobility_coefficient = 0.8
        If mobility_text = "Non-mobile" Then mobility_coefficient = 1

        get_mobility_coefficient = mobility_coefficient

    End Function

    ''' <summary>
    ''' Only the exact texts "Low" and "High" give 0 and 1. Any other value, including an empty or
    ''' missing rating, scores 0.5.
    ''' </summary>
    Private Function get_tox_score(substanceID, fname, tbn) 'simply return high = 1, medium = 0.5 or low = 0 scores for high, medi and low toxiic chemicals
        Dim tox_text

        tox_text = get_ppdb_data_interp(substanceID, 0, fname, tbn)
        If tox_text = "Low" Then
            get_tox_score = 0
        ElseIf tox_text = "High" Then
            get_tox_score = 1
        Else
            get_tox_score = 0.5
        End If

    End Function

    ''' <summary>
    ''' Each mask is parsed as a base-2 number, with its first character as the most significant
    ''' bit, so equal-length masks line up month by month. For example, "001000000000" AND
    ''' "001110000000" is nonzero, so they overlap. A character other than 0 or 1 makes
    ''' Convert.ToInt32 throw.
    ''' </summary>
    Private Function HasOverlapBitwise(ByVal mask1 As String, ByVal mask2 As String) As Boolean
        Dim dec1 As Integer = Convert.ToInt32(mask1, 2)
        Dim dec2 As Integer = Convert.ToInt32(mask2, 2)
        Dim andOp As Integer = dec1 And dec2
        Return andOp <> 0
    End Function

    ''' <summary>
    ''' Finds the parent substance's metabolites that have a positive formation fraction and scores
    ''' each one with the same IID groups as the main function. The honey bee IIDs check both
    ''' contact and oral ratings in the same row.
    ''' </summary>
    Private Function get_metabolite_tox_data(ByVal IID, ByVal substanceID, ByVal tbn, ByVal tp)

        Dim sql As String
        Dim i
        Dim m_rows
        Dim tox
        Dim met_tox_score
        Dim met_ID
        Dim max_met_ID

        Dim ddb As DAO.Database
        Dim dbEngine As DAO.DBEngine
        Dim rs As DAO.Recordset
        dbEngine = New DAO.DBEngine
        ' The database is opened non-exclusively and writable, with a connect string.
        ddb = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Single quotes in substanceID are doubled so the value stays inside the SQL string literal.
        sql = "SELECT * from [" & tbn & "] where [Metabolite parent] = 'Met [" & Replace(substanceID & "", "'", "''") & "]' and [Max formation fraction] > 0"
        rs = ddb.OpenRecordset(sql)

        met_tox_score = 0
        max_met_ID = 0
        If Not rs.EOF Then
            ' Moving to the last row gives the full RecordCount, and MoveFirst then rewinds for
            ' the loop.
            rs.MoveLast()
            m_rows = rs.RecordCount

            rs.MoveFirst()

            i = 0
            Do
                i = i + 1
                met_ID = rs.Fields("ID").Value
                'honeybee toxicity
                If IID = 307 Or IID = 178 Or IID = 175 Or IID = 393 Or IID = 396 Then
                    'honey bees contact
                    tox = get_tox_score(met_ID, "Honey bees Contact LD50 μg/bee", tbn)
                    ' The strict comparison keeps the first metabolite that reaches a score, so a
                    ' later metabolite with an equal score does not replace its ID.
                    If tox > met_tox_score Then
                        met_tox_score = tox
                        max_met_ID = met_ID
                    End If
                    'honey bees oral
                    tox = get_tox_score(met_ID, "Honey bees oral LD50 μg/bee", tbn)
                    If tox > met_tox_score Then
                        met_tox_score = tox
                        max_met_ID = met_ID
                    End If
                End If

                If (IID >= 465 And IID <= 470) Or (IID >= 475 And IID <= 480) Then
                    'beneficial insects
                    tox = get_tox_score(met_ID, "Beneficial insects (Parasitic wasp)", tbn)
                    If tox > met_tox_score Then
                        met_tox_score = tox
                        max_met_ID = met_ID
                    End If
                End If
                If i = m_rows Then Exit Do
                rs.MoveNext()
            Loop
        End If

        ' tp = 1 returns the highest metabolite score. Any other tp returns that metabolite's ID,
        ' which is 0 when no row scored above 0.
        If tp = 1 Then
            get_metabolite_tox_data = met_tox_score
        Else
            get_metabolite_tox_data = max_met_ID
        End If

        rs.Close()
        ddb.Close()
        rs = Nothing
        ddb = Nothing

    End Function
End Module
