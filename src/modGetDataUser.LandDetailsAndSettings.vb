' Each function here opens its own DAO engine and database on the path in current_fmdb, runs one
' SELECT against the Data, Settings, Land or Groups table, reads one field, and closes the
' database before it returns. Lookups in Data are keyed on LID together with PID. Settings lookups
' are keyed on the Setting name. No connection is kept between calls. Apart from that path, the
' only module state involved is arable_area, QuESSA_SE_Baseline and Land_Feature_data_dictionary.
' A missing row gives -1 in the first two functions and Nothing or an empty string elsewhere.
' Where MoveLast is used, the last matching row supplies the value.
Partial Module modGetDataUser
    ''' <summary>
    ''' Returns the Value ID of this land's Data row with PID -2. It returns -1 when there is no
    ''' such row or when its Value ID is null, so callers have to treat -1 as "not set". For
    ''' example, LID 7 with a row holding Value ID 3 returns 3.
    ''' </summary>
    Public Function get_existing_new(ByVal LID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = -1
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        ' LID is joined into the SQL without quotes, so it must be a numeric land ID.
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -2"
        rs = db.OpenRecordset(sql)
        ' The recordset is closed on both branches, before rs is released below.
        If rs.EOF Then
            rs.Close()
            result = -1
        Else
            fld = rs.Fields("Value ID")
            ' Assigning a null field directly would give DBNull instead of the -1 marker, so null
            ' is mapped to -1 here.
            If Not IsDBNull(fld.Value) Then
                result = rs.Fields("Value ID").Value
            Else
                result = -1
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Uses the same lookup as get_existing_new, but for PID -3, which is where is_feature_included
    ''' looks for land features. Returns -1 when the row is absent or null.
    ''' </summary>
    Public Function get_land_feature_ID(ByVal LID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = -1
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -3"
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
            result = -1
        Else
            fld = rs.Fields("Value ID")
            If Not IsDBNull(fld.Value) Then
                result = rs.Fields("Value ID").Value
            Else
                result = -1
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Reads the QuESSA_SE_Baseline row from Settings. When several rows share that name, the last
    ''' one supplies the value.
    ''' </summary>
    Public Function get_QuESSA_SE_Baseline()
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA_SE_Baseline'"
        rs = db.OpenRecordset(sql)
        ' With no row present, the module value QuESSA_SE_Baseline is set to
        ' US_defaultQuESSASEBaseline and result keeps its starting value of Nothing.
        If rs.EOF Then
            rs.Close()
            QuESSA_SE_Baseline = US_defaultQuESSASEBaseline
        Else
            ' MoveLast picks the last of any duplicate setting rows.
            rs.MoveLast()
            fld = rs.Fields("Value")
            If Not IsDBNull(fld.Value) Then
                result = rs.Fields("Value").Value
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' General Settings lookup by name. It returns Nothing when the name has no row. Otherwise it
    ''' returns the Value of the first match as stored, which may be DBNull because no null test is
    ''' made.
    ''' </summary>
    Public Function get_user_file_setting(ByVal sname)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        ' Single quotes in the name are doubled, so a name containing an apostrophe stays inside
        ' the SQL string literal.
        sql = "SELECT * from [Settings] where [Setting] = '" & Replace(CStr(sname), "'", "''") & "'"
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
        Else
            result = rs.Fields("Value").Value
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Returns the Value of the last US_WorstBestCase row, or Nothing when that value is null.
    ''' </summary>
    Public Function get_WorstBestCase()
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'US_WorstBestCase'"
        rs = db.OpenRecordset(sql)
        ' No EOF test comes before MoveLast, so the setting row is expected to exist whenever this
        ' is called.
        rs.MoveLast()
        fld = rs.Fields("Value")
        If Not IsDBNull(fld.Value) Then
            result = rs.Fields("Value").Value
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Follows the same pattern as get_WorstBestCase, reading the last FullEFAList row.
    ''' </summary>
    Public Function get_FullEFAList()
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'FullEFAList'"
        rs = db.OpenRecordset(sql)
        rs.MoveLast()
        fld = rs.Fields("Value")
        If Not IsDBNull(fld.Value) Then
            result = rs.Fields("Value").Value
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Reads the "QuESSA arable Area" setting and creates it on first use from the module value
    ''' arable_area.
    ''' </summary>
    Public Function get_QuESSA_arable_area()
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA arable Area'"
        rs = db.OpenRecordset(sql)
        ' When the row is missing, a new Settings row is written holding arable_area and that same
        ' value is returned, so later calls read the stored row. For example, arable_area 120 with
        ' no row stores and returns 120.
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("Setting").Value = "QuESSA arable Area"
            rs.Fields("Value").Value = arable_area
            rs.Update()
            result = arable_area
            rs.Close()
        Else
            ' An existing row is read from the first match; there is no MoveLast here.
            fld = rs.Fields("Value")
            If Not IsDBNull(fld.Value) Then
                result = rs.Fields("Value").Value

            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Returns the "Arable Area" setting and falls back to the older "Farm Size" name. It returns
    ''' Nothing if neither exists or if the value is null.
    ''' </summary>
    Public Function get_arable_area()
        'this is the full arable area (not just QuESSA crop areas)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
        rs = db.OpenRecordset(sql)
        ' The first recordset is closed before rs is reassigned to the fallback query.
        If rs.EOF Then
            rs.Close()
            'try previous name for this setting
            sql = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
            rs = db.OpenRecordset(sql)
            ' When neither name has a row, everything is closed and Nothing is returned early,
            ' which skips the MoveLast below.
            If rs.EOF Then
                rs.Close()
                rs = Nothing
                db.Close()
                db = Nothing
                Return result
            End If

        End If
        ' At this point rs belongs to whichever query found rows, and the last of its rows
        ' supplies the value.
        rs.MoveLast()
        fld = rs.Fields("Value")
        If Not IsDBNull(fld.Value) Then
            result = rs.Fields("Value").Value

        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Mirrors get_arable_area with the lookup order reversed: "Farm Size" first, then "Arable
    ''' Area". When both rows exist, the two functions can therefore return different values.
    ''' </summary>
    Public Function get_farm_area()
        'this is the full arable area (not just QuESSA crop areas)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
            'try previous name for this setting
            sql = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
            rs = db.OpenRecordset(sql)
            ' Returning here keeps MoveLast from being reached on an empty recordset.
            If rs.EOF Then
                rs.Close()
                rs = Nothing
                db.Close()
                db = Nothing
                Return result
            End If

        End If
        rs.MoveLast()
        fld = rs.Fields("Value")
        If Not IsDBNull(fld.Value) Then
            result = rs.Fields("Value").Value

        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Returns the GID (tp = 1) or the Group name (tp = 2) of the last row in Groups. Any other tp
    ''' returns the empty string.
    ''' </summary>
    Public Function get_new_group_details(ByVal tp)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = ""

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Groups]"
        rs = db.OpenRecordset(sql)
        ' The newest group is taken to be the last row the recordset returns; no ORDER BY is used.
        rs.MoveLast()
        If tp = 1 Then
            result = rs.Fields("GID").Value
        End If
        If tp = 2 Then
            result = rs.Fields("Group name").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return (result)
    End Function
    ''' <summary>
    ''' Works like get_new_group_details but reads the last Land row, returning its LID (tp = 1) or
    ''' Land name (tp = 2). Any other tp returns "".
    ''' </summary>
    Public Function get_new_land_details(ByVal tp)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = ""

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Land]"
        rs = db.OpenRecordset(sql)
        rs.MoveLast()
        If tp = 1 Then

            result = rs.Fields("LID").Value
        End If
        If tp = 2 Then
            result = rs.Fields("Land name").Value
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return (result)
    End Function
    ''' <summary>
    ''' Returns the GID of the Land row with this LID. The field is read with no EOF test, so the
    ''' LID has to exist in Land.
    ''' </summary>
    Public Function get_group_land_is_in(ByVal LID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = ""


        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Land] where [LID] = " & LID
        rs = db.OpenRecordset(sql)
        result = rs.Fields("GID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Counts the rows in Land and returns 0 when the table is empty.
    ''' </summary>
    Public Function get_number_of_features()
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim cnt = Nothing
        Dim result = 0
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Land]"
        rs = db.OpenRecordset(sql)
        If Not rs.EOF Then

            ' DAO RecordCount only covers every row once the last record has been reached, so
            ' MoveLast comes first. For example, five land rows give 5.
            rs.MoveLast()
            cnt = rs.RecordCount
            result = cnt
        End If

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return (result)
    End Function
    ''' <summary>
    ''' Sums the Value field of every Data row with PID -4. FID 0 includes all rows. Any other FID
    ''' includes only the rows whose land maps to that FID in Land_Feature_data_dictionary.
    ''' </summary>
    Public Function get_land_area_total(ByVal FID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = 0
        Dim cnt = 0
        Dim recs
        Dim ff, ft, landID
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [PID] = -4"
        rs = db.OpenRecordset(sql)
        ff = 0
        If Not rs.EOF Then

            rs.MoveLast()
            ' The count is taken after MoveLast and the cursor is reset with MoveFirst. The loop
            ' then ends after recs rows rather than by testing EOF.
            recs = rs.RecordCount
            rs.MoveFirst()
            cnt = 0
            Do
                cnt = cnt + 1
                ' For example, rows of 2.5 (feature 1) and 4 (feature 2) give 6.5 for FID 0 and 4
                ' for FID 2.
                If FID = 0 Then
                    ff = ff + CDbl(rs.Fields("value").Value)
                Else
                    landID = rs.Fields("LID").Value
                    ' Each LID is mapped to its feature through Land_Feature_data_dictionary, so
                    ' that map has to be loaded before filtering by FID can match.
                    ft = Land_Feature_data_dictionary(landID) 'get land feature ID of this land
                    If FID = ft Then
                        ff = ff + CDbl(rs.Fields("value").Value)
                    End If
                End If
                If cnt = recs Then Exit Do
                rs.MoveNext()
            Loop

        End If

        result = ff
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return (result)
    End Function
    ''' <summary>
    ''' Returns Value for negative PIDs and Value ID for zero or positive ones. Returns Nothing when
    ''' the row is missing or the chosen field is null.
    ''' </summary>
    Public Function get_land_details(ByVal LID, ByVal PID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & PID
        rs = db.OpenRecordset(sql)
        If rs.EOF = True Then
            result = Nothing
        Else
            ' For example, PID -4 reads the Value field, while PID 12 reads Value ID.
            If PID < 0 Then
                fld = rs.Fields("Value")
                If Not IsDBNull(fld.Value) Then
                    result = rs.Fields("Value").Value
                End If
            Else
                fld = rs.Fields("Value ID")
                If Not IsDBNull(fld.Value) Then
                    result = rs.Fields("Value ID").Value
                End If
            End If
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Returns this land's PID -3 Value ID converted to Double, or Nothing when it is absent or
    ''' null.
    ''' </summary>
    Public Function get_land_efa(ByVal LID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        ' Exiting here returns Nothing before a missing LID can be built into the SQL.
        If IsNothing(LID) Then
            Exit Function
        End If
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = -3"
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
            result = Nothing
        Else
            fld = rs.Fields("Value ID")
            If Not IsDBNull(fld.Value) Then
                result = CDbl(rs.Fields("Value ID").Value)
            Else
                result = Nothing
            End If
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Finds the land's Value ID for this PID and passes it, along with FID, TID and IID, to
    ''' is_class_max. Returns False when there is no row or the Value ID is null.
    ''' </summary>
    Public Function is_max_selected(ByVal LID, ByVal FID, ByVal PID, ByVal TID, ByVal IID) As Boolean

        'This is not for the group values but for a single parameter
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result1
        Dim result = False
        Dim valueid
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & PID
        rs = db.OpenRecordset(sql)
        If rs.EOF = True Then
            rs.Close()
            result = False
        Else
            If IsDBNull(rs.Fields("Value ID").Value) Then
                result = False
            Else
                valueid = rs.Fields("Value ID").Value
                ' The recordset is closed before is_class_max runs.
                rs.Close()
                result1 = is_class_max(FID, PID, valueid, TID, IID)
                ' result stays False unless is_class_max returns True.
                If result1 = True Then result = True
            End If
        End If
        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Returns True as soon as Land has at least one row; only EOF is tested, without counting.
    ''' </summary>
    Public Function are_there_any_features() As Boolean

        Dim sql As String

        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine

        Dim result = False

        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Land]"
        rs = db.OpenRecordset(sql)
        If rs.EOF = True Then
            result = False
        Else

            result = True
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Return (result)
    End Function
    ''' <summary>
    ''' A single Data row with PID -3 whose Value ID equals FID is enough to return True.
    ''' </summary>
    Public Function is_feature_included(ByVal FID) As Boolean
        'used to check if feature is selected when show_included_only is "yes" - returns false if not selected

        Dim sql As String
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = False
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)

        'this searches for feature in the data table, under Land Features
        sql = "SELECT * from [Data] where [PID] = -3 and [Value ID] = " & FID
        rs = db.OpenRecordset(sql)
        If rs.EOF = True Then

            result = False
        Else
            result = True
        End If
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing
        Return result

    End Function
    ''' <summary>
    ''' Works like get_land_efa but for any PID. Returns the Value ID as a Double, or Nothing when
    ''' LID is Nothing, the row is missing or the field is null.
    ''' </summary>
    Public Function get_parameter_valueID(ByVal LID, ByVal PID)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        If IsNothing(LID) Then
            Exit Function
        End If
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & PID
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()
        Else
            fld = rs.Fields("Value ID")
            If Not IsDBNull(fld.Value) Then
                result = CDbl(rs.Fields("Value ID").Value)
            Else
                result = Nothing
            End If
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Reads the Value field of this land's row for PID tp and converts it to Double. Returns
    ''' Nothing for a missing row, a null value or an empty string.
    ''' </summary>
    Public Function get_land_size(ByVal LID, ByVal tp)
        Dim sql As String
        Dim fld As DAO.Field
        Dim rs As DAO.Recordset
        Dim db As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim result = Nothing
        If IsNothing(LID) Then
            Exit Function
        End If
        dbE = New DAO.DBEngine
        db = dbE.OpenDatabase(current_fmdb)
        sql = "SELECT * from [Data] where [LID] = " & LID & " and [PID] = " & tp
        rs = db.OpenRecordset(sql)
        If rs.EOF Then
            rs.Close()

        Else
            fld = rs.Fields("Value")
            If Not IsDBNull(fld.Value) Then


                ' The empty string is tested separately because CDbl("") raises a conversion
                ' error. For example, "3.2" gives 3.2 and "" gives Nothing.
                If rs.Fields("Value").Value <> "" Then
                    result = CDbl(rs.Fields("Value").Value)
                Else
                    result = Nothing
                End If
            Else
                result = Nothing
            End If
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing
        Return result
    End Function

End Module
