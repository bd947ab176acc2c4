' Database lookups for field activities and for per-unit impact values: the shared engine opens
' the database at modMain.current_fmdb with DAO, builds SQL by string concatenation, walks the
' recordset and closes it before returning. Each function makes its own DBEngine and Database, so
' the calls share no connection state and can run in any order. The activity functions read the
' activity record, impact and list tables by FAID. The area functions read the Impact table by IID
' and total the land area or Scaled value of each matching LID. Option Strict Off is needed
' because most values are late-bound Objects used in arithmetic and comparisons.
Option Strict Off
Option Explicit On
Imports MapWinGIS
Imports DAO

Partial Module modGetDataUser
    'mod started 04/07/2013

    Function get_field_activity_max_tox_OLD(ByVal FAID As Integer, ByVal IID As Integer, ByVal CropCID As Integer, ByVal tbn As String)
        'gets the maximum toxicity value found in the tox table for each month (when crop is flowering) 
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        ' Stays 0 when the activity has no records, when no record gets past both month filters,
        ' or when the IID matches none of the scoring branches below.
        get_field_activity_max_tox_OLD = 0
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)

        SSQL = "SELECT * from [Field activity record] where [FAID] = " & FAID
        rs = db.OpenRecordset(SSQL)

        If Not rs.EOF Then
            ' DAO fills in RecordCount fully only after moving to the last row, so the loop counts
            ' rows with i against totalCount instead of testing EOF; the same pattern recurs in
            ' the functions below.
            rs.MoveLast()
            Dim totalCount As Object = rs.RecordCount
            rs.MoveFirst()

            Dim activitymaxresult As Object 'hold current max value found for months for which activity applies
            Dim substanceID As Object
            ' A running maximum across every substance record of the activity; starting at 0 means
            ' scores of 0 or less never raise the result.
            activitymaxresult = 0
            Dim i As Object
            i = 0
            Do
                i = i + 1
                'loop through each applied substance
                substanceID = rs.Fields("Substance ID").Value
                Dim xx As Object
                xx = PPDB_Soil_DT50_data_dictionary(substanceID)
                Dim metaboliteID As Object = Nothing
                Dim usesMetabolite As Boolean = False
                ' When the substance's DT50 value is 1 or less, the metabolite ID from
                ' get_metabolite_tox_data (mode 2) takes over, and its DT50 replaces the parent's
                ' if it is not null; later lookups use the metabolite.
                If Not IsDBNull(xx) AndAlso xx <= 1 Then
                    usesMetabolite = True
                    metaboliteID = get_metabolite_tox_data(IID, substanceID, tbn, 2)
                    Dim yy As Object
                    yy = PPDB_Soil_DT50_data_dictionary(metaboliteID)
                    If Not IsDBNull(yy) Then
                        xx = yy
                    End If
                End If
                Dim extra_months As Object
                If Not (IsDBNull(xx)) Then
                    ' DT50 in days becomes a number of following months; Math.Round rounds halves
                    ' to even, so 45 days gives 1.5 and then 2, while 75 days gives 2.5 and then
                    ' 2. Values under 15 days round to 0.
                    extra_months = xx / 30
                    extra_months = Math.Round(extra_months, 0)
                Else
                    extra_months = 1
                End If
                Dim mobility_coefficient As Object
                ' Only a persistence of more than one month is scaled by mobility. For example, 3
                ' months with a coefficient of 0.5 gives 1.5, which rounds to 2, and a result
                ' below 1 is raised to 1.
                If extra_months > 1 Then
                    If usesMetabolite Then
                        mobility_coefficient = get_mobility_coefficient(metaboliteID, tbn)
                    Else
                        mobility_coefficient = get_mobility_coefficient(substanceID, tbn)
                    End If
                    extra_months = extra_months * mobility_coefficient
                    If extra_months < 1 Then extra_months = 1
                    extra_months = Math.Round(extra_months, 0)
                End If
                'now for each month:
                Dim month As Object
                month = DateAndTime.Month(CDate(rs.Fields("Activity date").Value))
                ' Twelve characters, January first. The default of all ones lets the listed IIDs
                ' be filtered to a single month, while every other IID is not filtered by month.
                Dim application_months As Object = "111111111111" 'used as a filter for the months we are interested in
                If IID = 465 Then application_months = "001000000000" 'bird species from1to6 the month of application and 2 subsequent months
                If IID = 466 Then application_months = "000100000000"
                If IID = 467 Then application_months = "000010000000"
                If IID = 468 Then application_months = "000001000000"
                If IID = 469 Then application_months = "000000100000"
                If IID = 470 Then application_months = "000000010000"
                If IID = 475 Then application_months = "001000000000" 'bird species 7to12 same application rule
                If IID = 476 Then application_months = "000100000000"
                If IID = 477 Then application_months = "000010000000"
                If IID = 478 Then application_months = "000001000000"
                If IID = 479 Then application_months = "000000100000"
                If IID = 480 Then application_months = "000000010000"
                Dim totalmonthstoapply As Object
                totalmonthstoapply = ""
                Dim ii As Object
                Dim jj As Object
                ii = 0
                ' Builds a 12-character month mask. The activity month gets a '1', followed by up
                ' to `extra_months` further months, and the mask never wraps past December. Example:
                ' March with extra_months = 2 gives "001110000000".
                Do
                    ii = ii + 1
                    If ii = month Then
                        totalmonthstoapply = totalmonthstoapply & "1"
                        If extra_months > 1 And ii < 12 Then
                            jj = 0
                            Do
                                jj = jj + 1
                                ii = ii + 1
                                totalmonthstoapply = totalmonthstoapply & "1"
                                If ii = 12 Then Exit Do
                                If jj = extra_months Then Exit Do
                            Loop
                        End If
                    Else
                        totalmonthstoapply = totalmonthstoapply & "0"
                    End If
                    If ii = 12 Then Exit Do
                Loop
                Dim uses As Object
                ' When HasOverlapBitwise reports False for the IID's month filter and this
                ' application's mask, the GoTo skips the flowering and scoring steps and goes
                ' straight to the next record.
                uses = HasOverlapBitwise(application_months, totalmonthstoapply)
                If uses = False Then GoTo nextapplication
                Dim floweringarray As Object
                ' The crop's flowering mask is tested against the same application mask, so only
                ' applications whose active months meet flowering count towards the maximum.
                floweringarray = Crop_Flowering_data_dictionary(CropCID)
                Dim uses_flowering_month As Object
                uses_flowering_month = HasOverlapBitwise(floweringarray, totalmonthstoapply)
                If uses_flowering_month = True Then
                    Dim toxvalue_month As Object
                    ' Metabolite cases take the value from get_metabolite_tox_data in mode 1 for
                    ' any IID. Parent substances are scored only for the IID groups below.
                    If usesMetabolite Then
                        toxvalue_month = get_metabolite_tox_data(IID, substanceID, tbn, 1)
                        If toxvalue_month > activitymaxresult Then activitymaxresult = toxvalue_month
                    Else
                        ' For this IID list, the contact and oral scores are taken one after the
                        ' other, so the larger of the two can set the maximum.
                        If IID = 307 Or IID = 178 Or IID = 175 Or IID = 393 Or IID = 396 Then ' bees
                            toxvalue_month = get_tox_score(substanceID, "Honey bees Contact LD50 μg/bee", tbn)
                            If toxvalue_month > activitymaxresult Then activitymaxresult = toxvalue_month
                            toxvalue_month = get_tox_score(substanceID, "Honey bees oral LD50 μg/bee", tbn)
                            If toxvalue_month > activitymaxresult Then activitymaxresult = toxvalue_month
                        End If
                        ' Both IID ranges share the same score column, so every IID from 465 to
                        ' 470 and from 475 to 480 uses the same substance value.
                        If (IID >= 465 And IID <= 470) Or (IID >= 475 And IID <= 480) Then
                            toxvalue_month = get_tox_score(substanceID, "Beneficial insects (Parasitic wasp)", tbn)
                            If toxvalue_month > activitymaxresult Then activitymaxresult = toxvalue_month
                        End If
                    End If
                End If
nextapplication:
                If i = totalCount Then Exit Do 'stop when reach end of applications
                rs.MoveNext()
            Loop
            get_field_activity_max_tox_OLD = activitymaxresult
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Adds up the Value of every row for this FAID and IID pair, so duplicate rows are counted
    ''' more than once. Returns Nothing, not 0, when no row exists, which lets callers tell that
    ''' case apart from a real zero total.
    ''' </summary>
    Function get_field_activity_impact(ByVal FAID As Integer, ByVal IID As Integer) As Object ' Gets the activity impact score for a given indicator if it is applied 
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_field_activity_impact = Nothing
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        SSQL = "SELECT * from [Field activity impact] where [FAID] = " & FAID & " and [IID] = " & IID
        rs = db.OpenRecordset(SSQL)
        If Not rs.EOF Then
            rs.MoveLast()
            Dim totalCount As Object = rs.RecordCount
            rs.MoveFirst()

            Dim result As Object
            result = 0
            Dim i As Object
            i = 0
            Do
                i = i + 1
                'loop through each applied substance
                result = result + rs.Fields("Value").Value
                If i = totalCount Then Exit Do 'stop when reach end of applications
                rs.MoveNext()
            Loop
            get_field_activity_impact = result
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    Function get_field_activity_name_from_ID(ByVal FAID As Integer) As Object
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_field_activity_name_from_ID = Nothing
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        SSQL = "SELECT * from [Field activity list] where [FAID] = " & FAID
        rs = db.OpenRecordset(SSQL)

        If Not rs.EOF Then
            ' Only the first matching row is read; when no row matches, Nothing is returned.
            get_field_activity_name_from_ID = rs.Fields("Activity name").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    Function get_field_activity_ID_from_name(ByVal aname As String) As Object
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_field_activity_ID_from_name = Nothing
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        ' Single quotes in the name are doubled so that the name stays inside the SQL string
        ' literal.
        SSQL = "SELECT * from [Field activity list] where [Activity name] = '" & Replace(aname, "'", "''") & "'"
        rs = db.OpenRecordset(SSQL)

        If Not rs.EOF Then
            get_field_activity_ID_from_name = rs.Fields("FAID").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function


    ''' <summary>
    ''' Returns the area in hectares, rounded to 2 decimals, of the units whose value for IID lies
    ''' in the selected range. vmin set to Nothing means no lower bound, vmax set to Nothing means
    ''' no upper bound, and cat_exclude picks how zero and the sign of the value are handled.
    ''' </summary>
    Function get_area_data_for_indicator_in_value_range(ByVal IID As Object, ByVal vmin As Object, ByVal vmax As Object, ByVal cat_exclude As Object) As Object
        'vmin, vmax are ranges of values
        'used if need to select the area when one of the impact string categories is required for the spatial niche map 
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_area_data_for_indicator_in_value_range = 0
        ' With no database path set, the function returns 0 without opening anything.
        If modMain.current_fmdb = "" Then Exit Function
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        ' Equal bounds pick an exact match on the value; a single category is then selected.
        If vmin = vmax Then
            SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and [Value] =" & vmax
        Else
            ' With no lower bound, cat_exclude 1 gives 0 ≤ Value ≤ vmax, 2 gives 0 < Value ≤ vmax,
            ' 4 gives vmax ≤ Value ≤ 0 and 5 gives vmax ≤ Value < 0. For example, cat_exclude 4
            ' with vmax = -3 selects values from -3 to 0. Any other code gives Value < vmax.
            If IsNothing(vmin) Then
                If cat_exclude = 1 Then
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and ([Value] >=0 and [Value] <=" & vmax & ")"
                ElseIf cat_exclude = 2 Then
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and ([Value] >0 and [Value] <=" & vmax & ")"
                ElseIf cat_exclude = 4 Then
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and ([Value] <=0 and [Value] >=" & vmax & ")"
                ElseIf cat_exclude = 5 Then
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and ([Value] <0 and [Value] >=" & vmax & ")"
                Else
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and [Value] <" & vmax
                End If
            Else
                ' With no upper bound, the lower bound is exclusive; with both bounds set, the
                ' range includes both ends.
                If IsNothing(vmax) Then
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and [Value] >" & vmin
                Else
                    SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and ([Value] >=" & vmin & " and [Value] <=" & vmax & ")"
                End If
            End If
        End If
        rs = db.OpenRecordset(SSQL)
        Dim result As Object
        result = 0
        If Not rs.EOF Then
            rs.MoveLast()
            Dim totalCount As Object = rs.RecordCount
            rs.MoveFirst()

            Dim val As Object
            Dim i As Object
            i = 0
            Do
                i = i + 1
                'loop through each low unit
                val = rs.Fields("LID").Value
                'add the area of that low unit to the result value (ha)
                If rs.Fields("Value").Value <> 0 Then result = result + (Land_Area_data_dictionary(val) / 10000)
                If i = totalCount Then Exit Do 'stop when reach end of impact entries
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        db.Close()
        db = Nothing

        get_area_data_for_indicator_in_value_range = Math.Round(result, 2)
    End Function

    ''' <summary>
    ''' Adds the dictionary area of each unit with a positive value for IID, then converts the total
    ''' and rounds it to 2 decimals.
    ''' </summary>
    Function get_area_data_for_spatialhsi_indicator(ByVal IID As Object) As Object
        'for Spatial HSI indicators we select the part of the area in which HSI is greater than zero (HSI is given for spatial scenarios (indicators as layers)
        Dim SSQL As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_area_data_for_spatialhsi_indicator = 0
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and [Value] >0"

        rs = db.OpenRecordset(SSQL)
        Dim result As Object
        result = 0
        If Not rs.EOF Then
            rs.MoveLast()
            Dim totalCount As Object = rs.RecordCount
            rs.MoveFirst()

            Dim val As Object
            Dim i As Object
            i = 0
            Do
                i = i + 1
                'loop through each low unit
                val = rs.Fields("LID").Value
                'add the area of that low unit to the result value (ha)
                result = result + Land_Area_data_dictionary(val)
                If i = totalCount Then Exit Do 'stop when reach end of impact entries
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        db.Close()
        db = Nothing

        ' The division happens once on the total, so 12000 + 3456 becomes 1.5456, which rounds to
        ' 1.55.
        result = result / 10000
        get_area_data_for_spatialhsi_indicator = Math.Round(result, 2)
    End Function
    ''' <summary>
    ''' The result is a sum of Scaled values taken from the linked indicator's rows, not a land area
    ''' from the dictionary. Each unit that has a row for IID adds the Scaled value of its
    ''' Linked_IID row, as long as that row's Value is at least 0.5.
    ''' </summary>
    Function get_area_data_for_indicator(ByVal IID As Integer, ByVal spatialHSIgreaterthanzero As Boolean, ByVal Linked_IID As Integer, ByVal HSI_weighted As Boolean) As Object
        'used when a layer of values is chosen eg need to select the area when one of the impact string categories is required for the spatial niche map 
        'basically get the area in which the scaled value of indicator IID is above a given value
        Dim SSQL, SSQL_linked_value As String
        Dim rs, rs_linked_value As DAO.Recordset
        Dim db As DAO.Database
        Dim mydbEngine As DAO.DBEngine

        get_area_data_for_indicator = 0
        mydbEngine = New DAO.DBEngine
        db = mydbEngine.OpenDatabase(modMain.current_fmdb)
        ' When the flag is True, only units whose IID value is above zero are visited; otherwise
        ' every unit with an IID row is visited.
        If spatialHSIgreaterthanzero = True Then
            SSQL = "SELECT * from [Impact] where [IID] = " & IID & " and [Value] >0"
        Else
            SSQL = "SELECT * from [Impact] where [IID] = " & IID
        End If
        rs = db.OpenRecordset(SSQL)
        Dim result As Object
        result = 0
        If Not rs.EOF Then
            rs.MoveLast()
            Dim totalCount As Object = rs.RecordCount
            rs.MoveFirst()
            Dim i As Object
            i = 0
            Do
                i = i + 1
                'loop through each low unit
                SSQL_linked_value = "SELECT * from [Impact] where [LID] = " & rs.Fields("LID").Value & " and [IID] = " & Linked_IID & " and [Value] >=0.5"
                rs_linked_value = db.OpenRecordset(SSQL_linked_value)
                If Not rs_linked_value.EOF Then
                    If rs_linked_value.Fields("Value").Value > 0 Then
                        ' Unweighted mode divides Scaled by Value and weighted mode adds Scaled as
                        ' it is. For example, Scaled 0.8 with Value 2 adds 0.4 in unweighted mode
                        ' and 0.8 in weighted mode.
                        If HSI_weighted = False Then
                            result = result + (rs_linked_value.Fields("Scaled").Value / rs_linked_value.Fields("Value").Value)
                        Else
                            result = result + rs_linked_value.Fields("Scaled").Value
                        End If
                    End If
                End If
                ' Closed in every pass so that only one linked recordset is open at a time while
                ' the outer recordset keeps its place.
                rs_linked_value.Close()
                If i = totalCount Then Exit Do 'stop when reach end of impact entries
                rs.MoveNext()
            Loop
        End If

        rs.Close()
        db.Close()
        db = Nothing

        ' No conversion to hectares is applied here, unlike the two functions above; only rounding
        ' to 2 decimals.
        get_area_data_for_indicator = Math.Round(result, 2)
    End Function

End Module
