' Builds readable "max guidance" summary strings for a feature, impact and factor from three DAO
' tables, plus a button handler that evaluates a MAXOF formula. Each query function opens a
' recordset and returns Nothing when it is empty. Otherwise it counts the rows and walks them
' once, mostly adding one "; "-separated entry per row with the stored value or score in
' parentheses. The RF hub function calls the RF values function for each row with a nonzero PID,
' passing the same FID, IID and factor filters. Parameter and class labels come from
' get_parameterID_from_classID, get_parameter_name_fromID and parameter_class_from_ID.
Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one summary per row whose Value is at least 0.5, joined by "; ", or Nothing when no
    ''' row qualifies. A row's ClassCode may hold several class IDs joined by hyphens, and each ID
    ''' is resolved to its own parameter. The PID argument is therefore overwritten before it is
    ''' ever read.
    ''' </summary>
    Function get_max_guidance_source2_LF_values_MULTI(ByVal FID As Integer, ByVal IID As Integer, ByVal FactorID As Integer, ByVal PID As Integer, ByVal useGrid As Boolean, ByVal db As DAO.Database)
        Dim sql As String
        Dim ClassCode As Object
        Dim result As Object
        Dim results As Object
        result = Nothing
        Dim i As Object
        Dim k As Object

        sql = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [Value] >=0.5"
        Dim rst As DAO.Recordset = db.OpenRecordset(sql)

        Dim F As Object

        If rst.EOF = True Then
        Else
            ' DAO's RecordCount reports only the rows reached so far, so moving to the last row
            ' first gives the full count k that ends the loop; MoveFirst then rewinds.
            rst.MoveLast()
            k = rst.RecordCount
            rst.MoveFirst()

            results = ""
            F = 0
            Do While 1 = 1
                F = F + 1
                ClassCode = rst.Fields("ClassCode").Value
                Dim pc As Object
                Dim spc As Object
                Dim Cl As Object
                Dim Param As Object
                Dim nextres As Object
                Dim pcc As Object

                Dim s = ""
                ' A grid row is added for every record even when useGrid is False. CR is its
                ' index, and its cells are filled only when useGrid is True, in the column keyed
                ' by the parameter ID.
                PClassesGrid.Rows.Add()
                Dim CR = PClassesGrid.Rows.Count - 1
                Do While 1 = 1

                    ' InStr is 1-based. For ClassCode "12-34", i is 3, so the part before the
                    ' hyphen is substring(0, 2) = "12" and the rest is substring(3) = "34", which
                    ' becomes ClassCode for the next pass.
                    i = InStr(1, ClassCode, "-", vbTextCompare)


                    ' With no hyphen left this is the last ID. Only here is the row's Value
                    ' appended, so "12-34" with Value 0.8 reads "name: class, name: class (0.8)".
                    If i = 0 Then
                        pc = ClassCode
                        spc = CInt(pc)
                        PID = get_parameterID_from_classID(spc)
                        Param = get_parameter_name_fromID(PID)
                        Cl = parameter_class_from_ID(PID, spc, 1)
                        If useGrid = True Then
                            PClassesGrid.Rows.Item(CR).Cells(CStr(PID)).Value = Cl
                        End If

                        If s <> "" Then
                            s = s & ", "
                        End If
                        s = s & Param & ": " & Cl
                        s = s & " (" & rst.Fields("Value").Value & ")"

                        Exit Do
                    End If

                    pcc = ClassCode

                    pc = pcc.substring(0, i - 1)
                    spc = CInt(pc)
                    PID = get_parameterID_from_classID(spc)
                    Param = get_parameter_name_fromID(PID)

                    Cl = parameter_class_from_ID(PID, spc, 1)
                    If useGrid = True Then
                        PClassesGrid.Rows.Item(CR).Cells(CStr(PID)).Value = Cl
                    End If

                    If s <> "" Then
                        s = s & ", "
                    End If
                    s = s & Param & ": " & Cl

                    nextres = pcc.substring(i)
                    ClassCode = nextres

                Loop

                If results <> "" Then
                    results = results & "; "
                End If

                results = results & s
                ' F counts the rows processed, so leaving when it reaches k stops before MoveNext
                ' runs past the last record.
                If F = k Then
                    Exit Do
                End If

                rst.moveNext()
            Loop

            result = results

        End If

        ' The recordset is closed on both paths, and result stays Nothing when no row matched.
        rst.Close()
        rst = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Single-parameter variant that treats each row's ClassCode as one class of PID, giving "class
    ''' (value)" entries joined by "; ", or Nothing when no Value reaches 0.5.
    ''' </summary>
    Function get_max_guidance_source2_LF_values(ByVal FID As Integer, ByVal IID As Integer, ByVal FactorID As Integer, ByVal PID As Integer, ByVal db As DAO.Database)
        Dim sql As String
        Dim ClassCode As Object
        Dim result As Object
        Dim results As Object
        result = Nothing

        sql = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [Value] >=0.5"
        Dim rst As DAO.Recordset = db.OpenRecordset(sql)

        Dim F As Object

        If rst.EOF = True Then
        Else
            rst.MoveLast()
            Dim k = rst.RecordCount
            rst.MoveFirst()

            results = ""
            F = 0
            Do While 1 = 1
                F = F + 1

                ' With PID 0 only the values are appended, with no "; " between them, so two rows
                ' with 0.6 and 0.9 give " (0.6) (0.9)".
                If PID = 0 Then
                    'If no parameter IS selected OR no good guide
                    results = results & " (" & rst.Fields("Value").Value & ")"
                Else
                    ClassCode = rst.Fields("ClassCode").Value
                    If results <> "" Then
                        results = results & "; "
                    End If
                    results = results & parameter_class_from_ID(PID, ClassCode, 1)
                    results = results & " (" & rst.Fields("Value").Value & ")"
                End If


                If F = k Then
                    Exit Do
                End If

                rst.moveNext()
            Loop
            result = results

        End If

        rst.Close()
        rst = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Lists each parameter with a nonzero PID in the RF weights table for the feature, impact and
    ''' factor as "name:~scores". The scores come from get_max_guidance_source1_RF_values for that
    ''' parameter, and entries are joined by "; ".
    ''' </summary>
    Function get_max_guidance_source1_RF_hub(ByVal FID As Integer, ByVal IID As Integer, ByVal FactorID As Integer, ByVal db As DAO.Database)
        Dim sql As String
        Dim result As Object
        Dim results As Object
        result = Nothing

        sql = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        Dim rst As DAO.Recordset = db.OpenRecordset(sql)

        Dim F As Object

        If rst.EOF = True Then
        Else
            rst.MoveLast()
            Dim k = rst.RecordCount
            rst.MoveFirst()

            results = ""
            F = 0
            Do While 1 = 1
                F = F + 1
                Dim PID As Object = rst.Fields("PID").Value
                ' Rows with PID 0 add nothing to the result.
                If PID <> 0 Then
                    Dim PScores As Object = get_max_guidance_source1_RF_values(FID, IID, FactorID, PID, db)
                    ' The values function returns Nothing when no class of this parameter scores
                    ' 0.5 or more. Such parameters still appear, marked " (<0.5)".
                    If IsNothing(PScores) Then
                        PScores = " (<0.5)"
                    End If

                    Dim parameterS As Object = get_parameter_name_fromID(PID)
                    If results <> "" Then
                        results = results & "; "
                    End If
                    If Not IsNothing(PScores) Then
                        results = results & parameterS & ":~" & PScores
                    Else
                        results = results & parameterS
                    End If

                Else
                    results = results
                End If

                If F = k Then
                    Exit Do
                End If

                rst.moveNext()
            Loop
            result = results

        End If

        rst.Close()
        rst = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Returns "class (score)" entries for each class of the given parameter scoring at least 0.5,
    ''' joined by "; ". It returns Nothing when none do, and the hub depends on that Nothing.
    ''' </summary>
    Function get_max_guidance_source1_RF_values(ByVal FID As Integer, ByVal IID As Integer, ByVal FactorID As Integer, ByVal PID As Integer, ByVal db As DAO.Database)
        Dim sql As String
        Dim result As Object
        Dim results As Object
        result = Nothing

        sql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [PID] = " & PID & " and [Score] >=0.5"
        Dim rst As DAO.Recordset = db.OpenRecordset(sql)

        Dim F As Object

        If rst.EOF = True Then
        Else
            rst.MoveLast()
            Dim k = rst.RecordCount
            rst.MoveFirst()

            results = ""
            F = 0
            Do While 1 = 1
                F = F + 1
                Dim CID As Object

                CID = rst.Fields("CID").Value
                If results <> "" Then
                    results = results & "; "
                End If
                results = results & parameter_class_from_ID(PID, CID, 1)
                results = results & " (" & rst.Fields("Score").Value & ")"


                If F = k Then
                    Exit Do
                End If

                rst.moveNext()
            Loop
            result = results

        End If

        rst.Close()
        rst = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Replaces the first MAXOF[...] group in a formula with the largest of its semicolon-separated
    ''' numbers. It then passes the remaining arithmetic to DataTable.Compute and shows both the
    ''' rewritten formula and the result in message boxes.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim MAXF As Double = Enumerable.Max(New Double() {5.0226, 1000.85, 520000.589})

        Dim fn As Object
        fn = "MAXOF[F1;F2;F3;F4]*F5"
        fn = Replace(fn, "F1", "5.0226")
        fn = Replace(fn, "F2", "1000.85")
        fn = Replace(fn, "F3", "520000.589")
        fn = Replace(fn, "F4", "1")
        fn = Replace(fn, "F5", "2")

        ' This literal replaces the substituted formula built above, so the handler works on
        ' "(MAXOF[0;0;1])*0".
        fn = "(MAXOF[0;0;1])*0"
        Dim m_start = InStr(fn, "MAXOF")


        Dim f As Object
        Dim p As Object

        Dim sa As Array = Split(fn, "MAXOF")

        Dim y As Object = sa.Length - 1

        If m_start <> 0 Then

            ' Positions are 1-based. In "(MAXOF[0;0;1])*0", m_start is 2, "[" is at 7 and "]" at
            ' 13, so s2 = 12, the length of "MAXOF[0;0;1]". The brackets are searched from the
            ' start of the whole string.
            Dim m_p2 = InStr(fn, "[")
            Dim m_e2 = InStr(fn, "]")
            Dim s2 = m_e2 - (m_start - 1)

            Dim max_in As Object

            ' Starting at 0-based index m_p2 skips the "[", and the length leaves out the "]",
            ' giving "0;0;1".
            max_in = fn.substring(m_p2, m_e2 - m_p2 - 1)

            Dim sb As Array = Split(max_in, ";")
            Dim numelmts As Object = (sb.Length - 1) + 1

            ' maxOf starts at 0, so a list of only negative numbers yields 0.
            Dim maxOf As Double = 0
            Dim TC = 0
            ' Each pass reads the text before the first ";" and then cuts it off; on pass numelmts
            ' the remainder is the last number. For "0;0;1" the passes read "0", "0" and "1", so
            ' maxOf ends as 1.
            Do While 1 = 1
                TC = TC + 1
                If TC = numelmts Then
                    f = max_in
                    p = 0
                Else
                    p = InStr(max_in, ";")
                    f = max_in.substring(0, p - 1)
                End If

                If CDbl(f) > maxOf Then
                    maxOf = f
                End If

                If TC = numelmts Then
                    Exit Do
                End If

                max_in = max_in.substring(p, max_in.length - p)
            Loop
            Dim maxStr As Object = fn.substring(m_start - 1, s2)

            ' Replaces the whole MAXOF group with the maximum, so the example becomes "(1)*0".
            fn = Replace(fn, maxStr, maxOf)

            MsgBox(fn)

        End If

        ' DataTable.Compute evaluates the remaining arithmetic, so "(1)*0" gives 0.
        Dim tres As Object = New DataTable().Compute(fn, Nothing)
        MsgBox(tres)
    End Sub
End Class
