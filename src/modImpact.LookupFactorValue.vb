Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MapWinGIS
Imports Microsoft.VisualBasic.FileIO


Partial Module modImpact
    Function get_lookup_factor_value(ByVal LID, ByVal FID, ByVal IID, ByVal FactorID, ByVal BestCaseDir, ByVal BestorWorst, ByVal baseline, ByVal bPID, ByVal bCID) As Object
        ' The result is 0 whenever no lookup row or no matching value is found.
        get_lookup_factor_value = 0
        Dim lookup_value As Object = 0

        'get the methodological parameters database and open it
        Dim efa_db As DAO.Database
        Dim dbeng As New DAO.DBEngine
        Dim db As DAO.Database
        efa_db = dbeng.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        db = dbeng.OpenDatabase(current_fmdb, False, False)

        Dim SQL As String
        SQL = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
        Dim look_valrs As DAO.Recordset
        look_valrs = efa_db.OpenRecordset(SQL)
        If look_valrs.EOF = True Then
            'if nothing found
            look_valrs.Close()
        Else
            'if some data found gather all the unique combos of look-up parameters
            look_valrs.MoveLast()
            ' MoveLast is needed before reading RecordCount, because a DAO recordset reports only
            ' the rows visited so far. MoveFirst then rewinds it.
            Dim i As Object
            i = look_valrs.RecordCount
            look_valrs.MoveFirst()
            ' With a single row, its value is used whatever the location's classes are.
            If i = 1 Then
                'if we only get one value in the Lookup Factor Values table
                lookup_value = look_valrs.Fields("Value").Value
                look_valrs.Close()
            Else
                SQL = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
                Dim look_params As DAO.Recordset
                look_params = efa_db.OpenRecordset(SQL)
                If look_params.EOF = True Then
                    'if nothing found
                    look_params.Close()
                Else
                    'if some data found gather all the unique combos of look-up parameters
                    look_params.MoveLast()
                    Dim l
                    l = look_params.RecordCount
                    look_params.MoveFirst()
                    ' Holds one class ID per lookup parameter. A 0 marks a parameter with no known
                    ' class, and 0 adds no filter below.
                    Dim g(l - 1) As Integer
                    Dim uCODE
                    uCODE = ""
                    Dim c
                    c = 0
                    Do
                        c = c + 1
                        'if we're not doing baseline, only look at impact params
                        If baseline = True Then
                            'if we are but this one is a possible reference, save it and move on
                            If look_params.Fields("PID").Value = bPID Then
                                'the baseline value should be entered in the Data table
                                'check to see if there is already a baseline entered
                                If IsNothing(bCID) = True Then
                                    ' For the baseline reference parameter, the class comes from
                                    ' bCID, not the Data table. If bCID is Nothing, the code
                                    ' becomes "Unknown" and that slot stays 0.
                                    uCODE = "Unknown"
                                    g(c - 1) = 0
                                Else
                                    g(c - 1) = bCID
                                End If
                                GoTo nexth
                            End If
                        End If
                        Dim strsql1 As String
                        strsql1 = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = " & CLng(look_params.Fields("PID").Value)
                        Dim look_indata As DAO.Recordset
                        look_indata = db.OpenRecordset(strsql1)
                        If look_indata.EOF = True Then
                            ' With no Data row, g keeps its default 0, so this parameter does not
                            ' narrow the range search.
                            uCODE = "Unknown"
                            look_indata.Close()
                        Else
                            If IsDBNull(look_indata.Fields("Value ID").Value) = True Then
                                uCODE = "Unknown"
                                g(c - 1) = 0
                            Else
                                g(c - 1) = look_indata.Fields("Value ID").Value
                            End If
                            look_indata.Close()
                        End If
nexth:
                        ' The loop leaves on the last parameter before MoveNext, so it never moves
                        ' past the final record.
                        If c = l Then
                            GoTo nexti
                        End If
                        look_params.MoveNext()
                    Loop
nexti:
                    look_params.Close()
                    If uCODE = "Unknown" Then
                    Else
                        'we have all the class values for the combo we're looking for
                        'Turn the column into a string called uCODE to match our class code
                        Array.Sort(g)
                        Dim c2
                        For c2 = 0 To l - 1
                            If uCODE <> "" Then
                                uCODE = uCODE & "-"
                            End If
                            uCODE = uCODE & g(c2)
                        Next
                    End If
                    'now that we have our class code, search the Lookup Factor Values table for similar and return an average
                    If uCODE = "Unknown" Then
                        'if the user didn't put in all params then create the parameter set using all the table values
                        Dim table_codeStr As Object
                        table_codeStr = ""
                        Dim c2
                        For c2 = 0 To l - 1
                            If g(c2) <> 0 Then
                                ' Each known class ID must match a whole element of ClassCode,
                                ' whether first, middle or last. For example, 7 matches "7-12",
                                ' "3-7-12" and "3-7", but not "17-3".
                                table_codeStr = table_codeStr & " and ([ClassCode] like '" & g(c2) & "-*' OR [ClassCode] like '*-" & g(c2) & "-*' OR [ClassCode] like '*-" & g(c2) & "')"
                            End If
                        Next
                        Dim maxv As Object
                        maxv = 0
                        Dim minv As Object
                        minv = 0
                        Dim maxvc As Object
                        maxvc = 0
                        Dim minvc As Object
                        minvc = 0
                        SQL = "SELECT MAX(Value) AS MaxVal from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
                        SQL = SQL & table_codeStr
                        look_params = efa_db.OpenRecordset(SQL)
                        maxv = look_params.Fields("MaxVal").Value
                        look_params.Close()

                        SQL = "SELECT MIN(Value) AS MinVal from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID)
                        SQL = SQL & table_codeStr
                        look_params = efa_db.OpenRecordset(SQL)
                        minv = look_params.Fields("MinVal").Value
                        look_params.Close()

                        minvc = minv
                        maxvc = maxv

                        ' MAX and MIN return Null when no row matches the filters, and that case
                        ' is treated as 0.
                        If IsNothing(maxvc) OrElse IsDBNull(maxvc) Then
                            maxvc = 0
                        End If
                        If IsNothing(minvc) OrElse IsDBNull(minvc) Then
                            minvc = 0
                        End If

                        ' With US_WorstBestCase 0 the best value is taken, and with 1 the worst.
                        ' BestCaseDir 1 means a lower value is better.
                        If US_WorstBestCase = 0 Then
                            If BestCaseDir = 1 Then
                                lookup_value = minvc
                            Else
                                lookup_value = maxvc
                            End If
                        ElseIf US_WorstBestCase = 1 Then
                            If BestCaseDir = 1 Then
                                lookup_value = maxvc
                            Else
                                lookup_value = minvc
                            End If
                        Else
                            ' Otherwise, BestorWorst 1 takes the best value and anything else
                            ' takes the midpoint. For example, min 2 and max 8 give 5.
                            If BestorWorst = 1 Then
                                If BestCaseDir = 1 Then
                                    lookup_value = minvc
                                Else
                                    lookup_value = maxvc
                                End If
                            Else
                                lookup_value = (minvc + maxvc) / 2
                            End If
                        End If
                    Else
                        'the uCODE is a full set of combos so find the best value
                        SQL = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID) & " and [Factor ID] = " & CLng(FactorID) & " and [ClassCode] = '" & uCODE & "'"
                        look_params = efa_db.OpenRecordset(SQL)
                        If look_params.EOF = True Then
                            'if nothing found
                            look_params.Close()
                        Else
                            lookup_value = look_params.Fields("Value").Value
                            look_params.Close()
                        End If
                    End If
                End If
            End If
        End If

        look_valrs = Nothing
        get_lookup_factor_value = lookup_value
        ' Both databases are closed before the function returns normally.
        efa_db.Close()
        efa_db = Nothing
        db.Close()
        db = Nothing
    End Function
End Module
