' Reads lookup data through DAO from the Access database at efadb. It either answers single
' questions about a parameter or a feature-impact pair, or fills module-level dictionaries that
' other code reads by key. Every routine opens its own DBEngine and Database, runs one or more
' SELECT queries, and closes the database at the end, so calls never share a connection. The
' loaders clear their dictionary first, then walk the recordset by count: MoveLast fills in
' RecordCount, MoveFirst rewinds, and a counter stops the loop after the last row.
' load_IGID_Spatial_IID_data_dictionary reads IID_Type_data_dictionary, so that dictionary must be
' loaded before it is called.
Partial Module modGetDataCore

    ''' <summary>
    ''' Counts the parameter class combinations for feature FID and impact IID as the product of the
    ''' class counts of each parameter row found. TID is pasted into the table name, so it selects
    ''' which Feature-Impact-Parameters table is read. Example: three parameter rows whose PIDs have
    ''' 2, 3 and 4 classes give 2 × 3 × 4 = 24.
    ''' </summary>
    Public Function get_combo_number(ByVal FID, ByVal TID, ByVal IID)

        ' Stays 0 when the pair has no parameter rows, which callers can tell apart from a real
        ' count because the product below starts at 1.
        get_combo_number = 0

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        ' Opened non-exclusive and writable with the Access connect string; the handle lives only
        ' for this call and is closed at the end.
        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        'get all the parameter IDs
        query = "SELECT * from [Feature-Impact-Parameters_" & TID & "] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID)
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If rst.EOF Then
            rst.Close()
        Else
            ' DAO reports RecordCount only for rows already visited, so the cursor goes to the end
            ' to get the full count and then back to the start.
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()

            Dim total_combo As Object = 1
            Dim c As Object = 0
            Do
                c = c + 1

                ' A parameter with no rows in P02 keeps this factor at 1, so it leaves the product
                ' unchanged instead of zeroing it.
                Dim combos_here As Object = 1
                Dim PID = rst.Fields("PID").Value
                query = "SELECT * from [P02 Parameter classes] where [PID] = " & CLng(PID)
                Dim rst2 As DAO.Recordset
                rst2 = g.OpenRecordset(query)
                If rst2.EOF Then
                    rst2.Close()
                Else
                    rst2.MoveLast()
                    combos_here = rst2.RecordCount
                    rst2.Close()
                End If
                total_combo = total_combo * combos_here
                ' The loop ends when the counter reaches RC rather than on EOF, so exactly RC
                ' parameter rows are multiplied in.
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
            ' Only reached when at least one parameter row exists, and every factor is at least 1,
            ' so the result here is at least 1.
            get_combo_number = total_combo
        End If
        rst = Nothing
        g.Close()
        g = Nothing
    End Function


    ''' <summary>
    ''' Returns the Sorted field of the P01 row for PID, or False when the field is Null; when no
    ''' row matches it returns 0, which also reads as False.
    ''' </summary>
    Public Function is_parameter_sorted(ByVal PID)
        is_parameter_sorted = False

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine
        Dim g As DAO.Database
        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String = "SELECT * from [P01 Parameters] where [PID] = " & CLng(PID)
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)

        If rst.EOF Then
            rst.Close()
            is_parameter_sorted = 0
        Else
            If Not IsDBNull(rst.Fields("Sorted").Value) Then
                is_parameter_sorted = rst.Fields("Sorted").Value
            Else
                is_parameter_sorted = False
            End If
            rst.Close()
        End If

        rst = Nothing
        g.Close()
        g = Nothing
    End Function


    ''' <summary>
    ''' Returns the non-zero Synch value of the P01 row for PID, and 0 when the row is missing, the
    ''' field is Null or the stored value is zero.
    ''' </summary>
    Public Function is_parameter_synched(ByVal PID)
        is_parameter_synched = 0

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine
        Dim g As DAO.Database
        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String = "SELECT * from [P01 Parameters] where [PID] = " & CLng(PID)
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)

        If rst.EOF Then
            rst.Close()
            is_parameter_synched = 0
        Else
            If Not IsDBNull(rst.Fields("Synch").Value) Then
                ' A zero value skips the assignment and falls back to the 0 set at the top, so the
                ' result is either 0 or the stored non-zero value.
                If rst.Fields("Synch").Value <> 0 Then
                    is_parameter_synched = rst.Fields("Synch").Value
                End If
            Else
                is_parameter_synched = 0
            End If
            rst.Close()
        End If

        rst = Nothing
        g.Close()
        g = Nothing
    End Function

    ''' <summary>
    ''' Same lookup as is_parameter_synched but on the Clone field: the stored non-zero value, or 0
    ''' for a missing row, a Null field or zero.
    ''' </summary>
    Public Function is_parameter_a_clone(ByVal PID)
        is_parameter_a_clone = 0

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine
        Dim g As DAO.Database
        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String = "SELECT * from [P01 Parameters] where [PID] = " & CLng(PID)
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)

        If rst.EOF Then
            rst.Close()
            is_parameter_a_clone = 0
        Else
            If Not IsDBNull(rst.Fields("Clone").Value) Then
                If rst.Fields("Clone").Value <> 0 Then
                    is_parameter_a_clone = rst.Fields("Clone").Value
                End If
            Else
                is_parameter_a_clone = 0
            End If
            rst.Close()
        End If

        rst = Nothing
        g.Close()
        g = Nothing
    End Function

    ''' <summary>
    ''' Adds six keys for each feature-impact row, e.g. F12I3Min, F12I3Max, F12I3MinBase,
    ''' F12I3MaxBase, F12I3MinMGT and F12I3MaxMGT. Null fields are stored as Nothing. The dictionary
    ''' is cleared first, so a repeated call starts from empty.
    ''' </summary>
    Public Sub load_feature_impact_max_min_dictionary()
        Feature_Impact_MaxMin_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [I01 Feature-Impact]"
        Dim rst As DAO.Recordset
        Dim qrst As DAO.Recordset
        rst = g.OpenRecordset(query)
        ' MoveLast raises a DAO error when the recordset is empty, so this loader and the ones below
        ' skip an empty query.
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                Dim minVal As Object
                If Not IsDBNull(rst.Fields("Min value").Value) Then
                    minVal = rst.Fields("Min value").Value
                Else
                    minVal = Nothing
                End If
                ' Keys are plain string concatenations with no padding or separators, so any
                ' reader must build exactly the same form to find a value.
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "Min", minVal)

                Dim maxVal As Object
                If Not IsDBNull(rst.Fields("Max value").Value) Then
                    maxVal = rst.Fields("Max value").Value
                Else
                    maxVal = Nothing
                End If
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "Max", maxVal)

                Dim minValBase As Object
                If Not IsDBNull(rst.Fields("Min value (baseline)").Value) Then
                    minValBase = rst.Fields("Min value (baseline)").Value
                Else
                    minValBase = Nothing
                End If
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "MinBase", minValBase)

                Dim maxValBase As Object
                If Not IsDBNull(rst.Fields("Max value (baseline)").Value) Then
                    maxValBase = rst.Fields("Max value (baseline)").Value
                Else
                    maxValBase = Nothing
                End If
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "MaxBase", maxValBase)

                Dim minMGT As Object
                If Not IsDBNull(rst.Fields("Min value (mgt coeff)").Value) Then
                    minMGT = rst.Fields("Min value (mgt coeff)").Value
                Else
                    minMGT = Nothing
                End If
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "MinMGT", minMGT)

                Dim maxMGT As Object
                If Not IsDBNull(rst.Fields("Max value (mgt coeff)").Value) Then
                    maxMGT = rst.Fields("Max value (mgt coeff)").Value
                Else
                    maxMGT = Nothing
                End If
                Feature_Impact_MaxMin_dictionary.Add("F" & rst.Fields("FID").Value & "I" & rst.Fields("IID").Value & "MaxMGT", maxMGT)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        ' Second pass: for each active indicator, store the range across all features under
        ' feature number 0.
        query = "SELECT * from [A01 Indicator List] where [Active] = 'Y'"
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC2 As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c2 As Object = 0
            Do
                c2 = c2 + 1
                Dim IID = rst.Fields("IID").Value
                Dim pc As Object = 0
                ' pc runs from 1 to 6, and each step picks the aggregate (x), the column (y), the
                ' column alias (z) and the key suffix (v), matching the six per-row keys built
                ' above.
                Do
                    pc = pc + 1
                    Dim x As String = ""
                    Dim y As String = ""
                    Dim z As String = ""
                    Dim v As String = ""

                    If pc = 1 Then
                        x = "MIN"
                        y = "Min value"
                        z = "MinVal"
                        v = "Min"
                    End If

                    If pc = 2 Then
                        x = "MAX"
                        y = "Max value"
                        z = "MaxVal"
                        v = "Max"
                    End If

                    If pc = 3 Then
                        x = "MIN"
                        y = "Min value (baseline)"
                        z = "MinVal"
                        v = "MinBase"
                    End If

                    If pc = 4 Then
                        x = "MAX"
                        y = "Max value (baseline)"
                        z = "MaxVal"
                        v = "MaxBase"
                    End If

                    If pc = 5 Then
                        x = "MIN"
                        y = "Min value (mgt coeff)"
                        z = "MinVal"
                        v = "MinMGT"
                    End If

                    If pc = 6 Then
                        x = "MAX"
                        y = "Max value (mgt coeff)"
                        z = "MaxVal"
                        v = "MaxMGT"
                    End If

                    ' For IID 3 and pc = 2 this builds SELECT MAX([Max value]) AS MaxVal from [I01
                    ' Feature-Impact] where [IID] = 3, and the result is stored under F0I3Max.
                    query = "SELECT " & x & "([" & y & "]) AS " & z & " from [I01 Feature-Impact] where [IID] = " & CLng(IID)
                    ' An aggregate query returns one row even when no feature row has this IID, so
                    ' there is no EOF check; the value is then Null and is stored as Nothing.
                    qrst = g.OpenRecordset(query)
                    Dim range_val As Object
                    If Not IsDBNull(qrst.Fields(z).Value) Then
                        range_val = qrst.Fields(z).Value
                    Else
                        range_val = Nothing
                    End If
                    Feature_Impact_MaxMin_dictionary.Add("F0" & "I" & IID & v, range_val) 'feature 0 because impacts not defined for registered combinations
                    qrst.Close()
                    ' Leaving after the sixth pass gives each active indicator exactly six F0
                    ' entries.
                    If pc = 6 Then Exit Do
                Loop
                If c2 = RC2 Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        qrst = Nothing
        g.Close()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Maps each non-hidden feature's FID to its Include HabCon field as stored; unlike the max-min
    ''' loader, a Null value is not converted to Nothing.
    ''' </summary>
    Public Sub load_HabCon_data_dictionary()
        HabCon_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [F01 Features] where [Hidden] = 'N'"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                HabCon_data_dictionary.Add(rst.Fields("FID").Value, rst.Fields("Include HabCon").Value)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Fills two dictionaries from the same pass over A03: IGID to group name, and 1-based row
    ''' position to IGID, so callers can walk the groups by index from 1 to the count.
    ''' </summary>
    Public Sub load_IGID_Details_data_dictionary()
        IGID_Names_data_dictionary.Clear()
        IGID_Loop_IDs_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [A03 Indicator Groups]"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                IGID_Names_data_dictionary.Add(rst.Fields("IGID").Value, rst.Fields("Indicator group name").Value)
                ' c is the position in recordset order; if the third row has IGID 7, the entry has
                ' key 3 and value 7.
                IGID_Loop_IDs_data_dictionary.Add(c, rst.Fields("IGID").Value)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Keeps only the IGID-IID links whose IID has type "S" in IID_Type_data_dictionary, which must
    ''' already be loaded for the type lookup to find each IID.
    ''' </summary>
    Public Sub load_IGID_Spatial_IID_data_dictionary()
        IGID_Spatial_IID_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [A04 Indicator Groups IGID-IID Links]"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                Dim IT As Object = IID_Type_data_dictionary(rst.Fields("IID").Value)
                If IT = "S" Then
                    ' The key is the IGID, so each group maps to a single spatial IID.
                    IGID_Spatial_IID_data_dictionary.Add(rst.Fields("IGID").Value, rst.Fields("IID").Value)
                End If
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Maps the key FID &amp; "-" &amp; IID, for example "12-3", to the stored Equation text.
    ''' </summary>
    Public Sub load_IID_FID_impact_equation_data_dictionary()
        IID_FID_impact_equation_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [I03 Impact Equations]"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                IID_FID_impact_equation_data_dictionary.Add(rst.Fields("FID").Value & "-" & rst.Fields("IID").Value, rst.Fields("Equation").Value)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub


    ''' <summary>
    ''' Uses the same "FID-IID" key as the equation dictionary but stores 1 as the value, so the
    ''' dictionary serves as a set of the feature-impact pairs present in I01.
    ''' </summary>
    Public Sub load_IID_FID_combo_data_dictionary()
        IID_FID_combo_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [I01 Feature-Impact]"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                IID_FID_combo_data_dictionary.Add(rst.Fields("FID").Value & "-" & rst.Fields("IID").Value, 1)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub

    ''' <summary>
    ''' Reads the A04 links in the reverse direction: the key is the IID and the value its IGID, so
    ''' each IID maps to one group.
    ''' </summary>
    Public Sub load_IID_IGID_data_dictionary()
        IID_IGID_data_dictionary.Clear()

        Dim gdb As DAO.DBEngine
        gdb = New DAO.DBEngine

        Dim g As DAO.Database

        g = gdb.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim query As String

        query = "SELECT * from [A04 Indicator Groups IGID-IID Links]"
        Dim rst As DAO.Recordset
        rst = g.OpenRecordset(query)
        If Not rst.EOF Then
            rst.MoveLast()
            Dim RC As Object = rst.RecordCount
            rst.MoveFirst()
            Dim c As Object = 0
            Do
                c = c + 1
                IID_IGID_data_dictionary.Add(rst.Fields("IID").Value, rst.Fields("IGID").Value)
                If c = RC Then Exit Do
                rst.MoveNext()
            Loop
        End If
        rst.Close()

        rst = Nothing
        g.Close()
        g = Nothing
    End Sub


End Module
