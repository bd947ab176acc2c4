Partial Module modGetDataCore
#Region "FEAST PARAMETER RELATED CALLS"

    'formats a numeric ID for use in an sql statement
    Private Function sql_num(ByVal v) As String
        ' Non-numeric input, including Nothing, becomes NULL. Since "= NULL" matches no row, the
        ' caller falls through to its default. For example, "7" gives 7 and "abc" gives NULL.
        If IsNumeric(v) Then Return CStr(CDbl(v))
        Return "NULL"
    End Function

    'takes a feature name and returns a Feature ID
    Public Function get_feature_ID_from_name(ByVal fname, ByVal tp)
        get_feature_ID_from_name = Nothing
        If IsNothing(fname) Then Exit Function
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        ' The database is opened shared and writable, because the second and third arguments are
        ' False. Every function here opens and closes its own connection rather than sharing one.
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Single quotes are doubled, so a name such as O'Neil stays one literal inside the quoted
        ' string.
        sql = "SELECT * from [F01 Features] where [Feature name] = '" & Replace(fname & "", "'", "''") & "'"
        rs = db.OpenRecordset(sql)
        'returns value
        If rs.EOF = False Then get_feature_ID_from_name = rs.Fields("FID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns the parameter description, given parameter ID
    Public Function get_parameter_desc(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        ' A missing parameter or a Null description both come back as an empty string.
        get_parameter_desc = ""
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'parameter not in database 
            rs.Close()
            get_parameter_desc = ""
        Else
            If IsDBNull(rs.Fields("Description").Value) = False Then
                get_parameter_desc = rs.Fields("Description").Value
            Else
                get_parameter_desc = ""
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns the parameter url, given parameter ID
    Public Function get_parameter_url(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        ' The URL lookup uses the same empty-string default as the description lookup.
        get_parameter_url = ""
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'parameter not in database 
            rs.Close()
            get_parameter_url = ""
        Else
            If IsDBNull(rs.Fields("URL").Value) = False Then
                get_parameter_url = rs.Fields("URL").Value
            Else
                get_parameter_url = ""
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns 1 or 0 - multi or single
    Public Function get_parameter_MultiSelect(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        ' A missing parameter or a Null flag reads as single-select (0).
        get_parameter_MultiSelect = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = False Then
            If IsDBNull(rs.Fields("Multi-select").Value) = False Then
                get_parameter_MultiSelect = rs.Fields("Multi-select").Value
            End If
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns 1 or 0 - control is part of SEI or not
    Public Function get_parameter_SEI(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        ' A missing parameter or a Null flag counts as part of SEI (1). This is the opposite
        ' default from the multi-select flag.
        get_parameter_SEI = 1
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'parameter not in database 
            rs.Close()
            get_parameter_SEI = 1
        Else
            If IsDBNull(rs.Fields("Parameter SEI").Value) = False Then
                get_parameter_SEI = rs.Fields("Parameter SEI").Value
            Else
                get_parameter_SEI = 1
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns the Parameter FV value for a PID. A missing parameter or a Null field gives 1.
    ''' </summary>
    Public Function get_parameter_FV(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_parameter_FV = 1
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'parameter not in database 
            rs.Close()
            get_parameter_FV = 1
        Else
            If IsDBNull(rs.Fields("Parameter FV").Value) = False Then
                get_parameter_FV = rs.Fields("Parameter FV").Value
            Else
                get_parameter_FV = 1
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns max score in table for parameter maxmin selection
    Function get_Parameter_maxmin(ByVal FID, ByVal TID, ByVal IID, ByVal PID, ByVal tp) As Double
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_Parameter_maxmin = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        'this is the correct order for the sql select
        sql = ""
        ' Here tp 1 selects the maximum and tp 2 the minimum. get_RF_Class_Score_MaxMin_ALL uses
        ' the reverse mapping.
        If tp = 1 Then sql = "SELECT MAX(Score) AS MaxVal from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [TID] = " & sql_num(TID) & " and [IID] = " & sql_num(IID) & " and [PID] = " & sql_num(PID)
        If tp = 2 Then sql = "SELECT Min(Score) AS MinVal from [Feature-Impact-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [TID] = " & sql_num(TID) & " and [IID] = " & sql_num(IID) & " and [PID] = " & sql_num(PID)

        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            rs.Close()
        Else
            If tp = 1 Then
                ' An aggregate over no matching rows still returns one row holding Null. This
                ' check, not EOF, is what leaves the result at 0.
                If IsDBNull(rs.Fields("MaxVal").Value) = False Then get_Parameter_maxmin = rs.Fields("MaxVal").Value
            End If
            If tp = 2 Then
                If IsDBNull(rs.Fields("MinVal").Value) = False Then get_Parameter_maxmin = rs.Fields("MinVal").Value
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns the weight of PID as a fraction of the summed weights of all parameters for this
    ''' feature, impact and factor.
    ''' </summary>
    Function get_Parameter_Proportion_ALL(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID) As Double
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_Parameter_Proportion_ALL = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        'this is the correct order for the sql select
        sql = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID)

        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            rs.Close()
        Else
            'get the number of records in the recordset
            Dim k, nrow, total, tval, pproportion
            ' MoveLast is needed before RecordCount, because a DAO recordset only counts the rows
            ' it has visited. MoveFirst then rewinds for the loop.
            rs.MoveLast()
            nrow = rs.RecordCount
            rs.MoveFirst()
            total = 0
            tval = 0
            k = 0
            Do
                k = k + 1
                total = total + rs.Fields("Weight").Value
                ' If PID appears on more than one row, the last row's weight wins. If PID is
                ' absent, tval stays 0 and the result is 0.
                If rs.Fields("PID").Value = PID Then tval = rs.Fields("Weight").Value
                ' Leaving on the nrow-th row stops before MoveNext steps past the last record.
                If k = nrow Then Exit Do
                rs.MoveNext()
            Loop

            rs.Close()
            ' For example, weights 2, 3 and 5, with PID on the 3, give 3 / 10 = 0.3.
            pproportion = tval / total
            get_Parameter_Proportion_ALL = CDbl(pproportion)
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'Returns a rating score for the specific feature-impact-Factor-parameter class
    'This function assumes there is only one record with FID, IID, FactorID, PID, CID
    'because when the table was first built - the data year was held constant - each parameter class was unique for all years
    'now there are preprocessed values with some overlapping data elements. 
    'This function is used to identify a rating from the precalculated values.
    Function get_RF_Class_Score_ALL(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID, ByVal CID, ByVal multiVal, ByVal vPID, ByVal vCID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_RF_Class_Score_ALL = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        'this is the correct order for the sql select
        If multiVal = True Then
            ' With multiVal the score is also narrowed to the vPID/vCID pairing, so one class can
            ' carry several precalculated scores.
            sql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID) & " and [CID] = " & sql_num(CID) & " and [vPID] = " & sql_num(vPID) & " and [vCID] = " & sql_num(vCID)
        Else
            sql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID) & " and [CID] = " & sql_num(CID)
        End If
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            rs.Close()
        Else
            ' If several rows still match, the first row returned supplies the score. No match
            ' leaves 0.
            get_RF_Class_Score_ALL = rs.Fields("Score").Value
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'Special query to get min/max taking into account the vPID and vCID
    Function get_RF_Class_Score_MaxMin_ALL(ByVal FID, ByVal IID, ByVal FactorID, ByVal PID, ByVal tp, ByVal multiVal, ByVal vPID, ByVal vCID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_RF_Class_Score_MaxMin_ALL = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        'this is the correct order for the sql select
        sql = ""
        ' Here tp 1 means minimum and any other tp means maximum, unlike get_Parameter_maxmin.
        If multiVal = True Then
            If tp = 1 Then
                sql = "SELECT Min(Score) AS MinScore from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID) & " and [vPID] = " & sql_num(vPID) & " and [vCID] = " & sql_num(vCID)
            Else
                sql = "SELECT MAX(Score) AS MaxScore from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID) & " and [vPID] = " & sql_num(vPID) & " and [vCID] = " & sql_num(vCID)
            End If

        Else
            If tp = 1 Then
                sql = "SELECT Min(Score) AS MinScore from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID)
            Else
                sql = "SELECT MAX(Score) AS MaxScore from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & sql_num(FID) & " and [IID] = " & sql_num(IID) & " and [Factor ID] = " & sql_num(FactorID) & " and [PID] = " & sql_num(PID)
            End If
        End If

        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            rs.Close()
        Else
            'get the min or max score, it is only one row
            If tp = 1 Then
                ' As above, an empty match yields a Null aggregate rather than EOF, so the result
                ' stays 0.
                If IsDBNull(rs.Fields("MinScore").Value) = False Then get_RF_Class_Score_MaxMin_ALL = rs.Fields("MinScore").Value
            Else
                If IsDBNull(rs.Fields("MaxScore").Value) = False Then get_RF_Class_Score_MaxMin_ALL = rs.Fields("MaxScore").Value
            End If
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'returns the name of the parameter name, given parameter ID
    Public Function get_parameter_name_fromID(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_parameter_name_fromID = Nothing
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'returns parameter name
        If rs.EOF = False Then get_parameter_name_fromID = rs.Fields("Parameter name").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'takes a parameter name and returns a parameter id
    Public Function get_parameter_ID_from_name(ByVal Pname)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_parameter_ID_from_name = Nothing
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P01 Parameters] where [Parameter name] = '" & Replace(Pname & "", "'", "''") & "'"
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'this should never happen - parameter is in the database
            rs.Close()
        Else
            'returns parameter id
            get_parameter_ID_from_name = rs.Fields("PID").Value
            rs.Close()
        End If
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    'takes a parameter class id from - either 1, 2, 3 - class code or class value or class description text
    'returns a parameter ID from which to look for values in the #Feature-Impact-Parameter-Class-Scores table.
    'this is also the parameter ID used in the #I05 Impact Feature-RF-Factor-Parameter-Class-Scores table
    '#P04 Parameters-Classes-SortedByScore is a table constructed for this purpose
    Public Function get_parameterID_from_classID(ByVal CID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_parameterID_from_classID = 0
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Returns the PID that owns the class CID in the classes table.
        sql = "SELECT * from [P02 Parameter classes] where [CID] = " & sql_num(CID)
        rs = db.OpenRecordset(sql)
        If rs.EOF = False Then get_parameterID_from_classID = rs.Fields("PID").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns how many classes are defined for a parameter.
    ''' </summary>
    Public Function get_class_count(ByVal PID)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        get_class_count = 0
        Dim ccount
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P02 Parameter classes] where [PID] = " & sql_num(PID)
        rs = db.OpenRecordset(sql)
        'returns record count
        If rs.EOF = False Then rs.MoveLast()
        ccount = rs.RecordCount
        get_class_count = ccount
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns a class attribute chosen by tp: 1 gives the class name, 2 gives Extended data 1 and
    ''' 3 gives Extended data 2. Any other tp, a missing class or a Null extended field gives "".
    ''' </summary>
    Public Function parameter_class_from_ID(ByVal PID, ByVal CID, ByVal tp)
        Dim dbe As DAO.DBEngine = New DAO.DBEngine()
        Dim db As DAO.Database
        Dim sql As String
        Dim rs As DAO.Recordset
        parameter_class_from_ID = ""
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P02 Parameter classes] where [CID] = " & sql_num(CID)
        rs = db.OpenRecordset(sql)
        'check if record exists
        If rs.EOF = True Then
            'no records 
        Else
            If tp = 1 Then 'get the class name
                parameter_class_from_ID = rs.Fields("Class name").Value
            End If
            If tp = 2 Then 'get extended data 1 - could be parameter ID
                If IsDBNull(rs.Fields("Extended data 1").Value) = False Then
                    parameter_class_from_ID = rs.Fields("Extended data 1").Value
                End If
            End If
            If tp = 3 Then 'get extended data 2
                If IsDBNull(rs.Fields("Extended data 2").Value) = False Then
                    parameter_class_from_ID = rs.Fields("Extended data 2").Value
                End If
            End If
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

#End Region

End Module
