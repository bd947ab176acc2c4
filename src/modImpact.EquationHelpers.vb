' Evaluates parts of equation strings and reads crop data for them. get_MAXOF and get_MINOF
' replace a MAXOF[...] or MINOF[...] term with the largest or smallest of its semicolon-separated
' numbers. replace_handle substitutes a value for a whole-word handle, and LocaleRep turns commas
' into points. Two functions open the databases at efadb and current_fmdb through DAO, walk the
' Data rows for a LID and look up the linked crop records. Three subs reset DataGridView controls
' to fixed column sets.
Partial Module modImpact


    Public Function [get_MAXOF](ByVal QE2) As String
        Dim lint_MAXOF As Double
        Dim lMAXOF_start As Object
        Dim lbracket_open As Object
        Dim lbracket_close As Object
        Dim MAXOF_string As Object
        Dim lcount_max As Object
        Dim a() As String
        Dim lsymbol_1_end As Object
        Dim ltemp_val As Object
        Dim lcount As Object
        Dim lMAXOF_span As Object

        Dim result As String
        result = ""

        ' InStr gives the 1-based position of the first match in QE2 for each search.
        lMAXOF_start = InStr(QE2, "MAXOF")
        lbracket_open = InStr(QE2, "[")
        lbracket_close = InStr(QE2, "]")
        ' Length from the M of MAXOF through the closing bracket inclusive; for "MAXOF[3;7;5]+1"
        ' it is 12 - (1 - 1) = 12.
        Dim lq_length As Object = lbracket_close - (lMAXOF_start - 1)


        ' The 1-based "[" position equals the 0-based index of the next character, so this takes
        ' exactly the text between the brackets: "[" at 6 and "]" at 12 give Substring(6, 5) =
        ' "3;7;5".
        MAXOF_string = QE2.substring(lbracket_open, lbracket_close - lbracket_open - 1)
        'get the MAXOF list of values ready for analysis, strip out the current symbol
        a = Split(MAXOF_string, ";")

        ' One count per list item, e.g. 3 for "3;7;5"; the loop stops after reading that many.
        lcount_max = a.Length - 1 + 1

        lint_MAXOF = 0

        lcount = 0

        Do

            lcount = lcount + 1
            ' The last item has no trailing semicolon, so the whole remaining text is the value.
            If lcount = lcount_max Then
                ltemp_val = MAXOF_string
                lsymbol_1_end = 0
            Else
                
                lsymbol_1_end = InStr(MAXOF_string, ";")

                ' Text before the first semicolon: for "3;7;5" InStr gives 2 and Substring(0, 1) =
                ' "3".
                ltemp_val = MAXOF_string.substring(0, lsymbol_1_end - 1)

            End If
            If CDbl(ltemp_val) > lint_MAXOF Then
                lint_MAXOF = ltemp_val
            End If
            
            If lcount = lcount_max Then Exit Do
            ' Drops the item just read and its semicolon, turning "3;7;5" into "7;5".
            MAXOF_string = MAXOF_string.substring(lsymbol_1_end, MAXOF_string.length - lsymbol_1_end)

        Loop
        lMAXOF_span = QE2.substring(lMAXOF_start - 1, lq_length)

        ' Every copy of the span, here "MAXOF[3;7;5]", becomes the maximum converted to text,
        ' giving "7+1".
        QE2 = Replace(QE2, lMAXOF_span, lint_MAXOF)

        result = QE2
        Return result


    End Function


Public Function [get_MINOF](ByVal QE2) As String
        Dim lint_MINOF As Double
        Dim lMINOF_start As Object
        Dim lbracket_open As Object
        Dim lbracket_close As Object
        Dim MINOF_string As Object
        Dim lcount_max As Object
        Dim a() As String
        Dim lsymbol_1_end As Object
        Dim ltemp_val As Object
        Dim lcount As Object
    Dim lMINOF_span As Object

    Dim result As String
        result = ""

       lMINOF_start = InStr(QE2, "MINOF")
       lbracket_open = InStr(QE2, "[")
       lbracket_close = InStr(QE2, "]")

       Dim lq_length As Object = lbracket_close - (lMINOF_start - 1)

    ' Same bracket arithmetic as get_MAXOF: the text strictly between the first "[" and the first
    ' "]".
    MINOF_string = QE2.substring(lbracket_open, lbracket_close - lbracket_open - 1)
    'get the MINOF list of values ready for analysis, strip out the current symbol
    a = Split(MINOF_string, ";")

    lcount_max = (a.Length - 1) + 1

    lint_MINOF = 0

    lcount = 0

    Do

        lcount = lcount + 1
        If lcount = lcount_max Then
          ltemp_val = MINOF_string
          lsymbol_1_end = 0
        Else

            lsymbol_1_end = InStr(MINOF_string, ";")
          
           ltemp_val = MINOF_string.substring(0, lsymbol_1_end - 1)

        End If
        ' The first item seeds the minimum, and each later item replaces it only if smaller:
        ' "MINOF[4;2;9]" keeps 4, takes 2, then ignores 9.
        If lcount = 1 Then
        lint_MINOF = ltemp_val
        ElseIf CDbl(ltemp_val) < lint_MINOF Then
        lint_MINOF = ltemp_val
        End If

        If lcount = lcount_max Then Exit Do
        MINOF_string = MINOF_string.substring(lsymbol_1_end, (MINOF_string.length - lsymbol_1_end))

    Loop
    lMINOF_span = QE2.substring(lMINOF_start - 1, lq_length)

    ' Every copy of the MINOF span is replaced by the minimum as text.
    QE2 = Replace(QE2, lMINOF_span, lint_MINOF)

    result = QE2
    Return result


End Function

    ''' <summary>
    ''' Turns every comma in the value's text into a point, so "3,5" becomes "3.5".
    ''' </summary>
    Public Function [LocaleRep](ByVal dval)
        Return (Replace(dval, ",", "."))

    End Function

    ''' <summary>
    ''' Replaces each whole occurrence of an equation handle with value, so that replacing F1
    ''' leaves F10 for its own handle, and "F1*F2" becomes "Rainfall*F2" once F1 is Rainfall.
    ''' </summary>
    Public Function replace_handle(ByVal equation, ByVal handle, ByVal value) As String
        ' The \b anchors make the handle match only as a whole word, and the lambda returns value
        ' literally, so characters such as "$" in it are not read as substitution patterns.
        Return System.Text.RegularExpressions.Regex.Replace(CStr(equation), "\b" & System.Text.RegularExpressions.Regex.Escape(CStr(handle)) & "\b", Function(m) CStr(value))
    End Function

    Public Function [get_Crop_N_uptake](ByVal LID)
        Dim SQL As String
        Dim lSQL As String
        Dim lvalue
        Dim lDAO As DAO.DBEngine
        Dim lefaDB As DAO.Database
        Dim fmDB As DAO.Database

        Dim lCropID
        Dim lCropN
        Dim lN_uptake
        Dim lcount_max
        Dim lcount


        lDAO = New DAO.DBEngine()

        lefaDB = lDAO.OpenDatabase(efadb, False, False, "MS Access;PWD=" & "PLACEHOLDER_PASSWORD")
        Try
        ' If this open fails, Finally still closes lefaDB, and the IsNot Nothing check skips fmDB.
        fmDB = lDAO.OpenDatabase(current_fmdb)

        'get total N uptake - loop through diversity values

        lN_uptake = 0

        ' Data rows for this LID with PID 59; each row's Value ID is used as a CID in the link
        ' table.
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = 59"

        Dim rs1 As DAO.Recordset
        rs1 = fmDB.OpenRecordset(SQL)
        If Not rs1.EOF Then

            ' MoveLast before reading RecordCount makes DAO count all rows, not only those
            ' visited; MoveFirst then rewinds for the loop.
            rs1.MoveLast()
            lcount_max = rs1.RecordCount
            rs1.MoveFirst()

            lcount = 0

            Do

                lcount = lcount + 1

                lvalue = rs1.Fields("Value ID").Value

                ' The CID leads to a CropID through the link table, and the CropID to the crop's N
                ' uptake; only the first matching row of each query is read.
                lSQL = "SELECT * from [P05 CropID-PID-CID links] where [PID] = 59 and [CID] =" & CLng(lvalue)

                Dim rs As DAO.Recordset
                rs = lefaDB.OpenRecordset(lSQL)
                lCropID = rs.Fields("CropID").Value
                rs.Close()

                lSQL = "SELECT * from [P04 Crops] where [CropID] = " & CLng(lCropID)

                rs = lefaDB.OpenRecordset(lSQL)

                lCropN = rs.Fields("N uptake").Value

                rs.Close()
                ' Keeps the highest N uptake among the listed crops; with no Data rows the result
                ' stays 0.
                If lCropN > lN_uptake Then lN_uptake = lCropN

                If lcount = lcount_max Then
                    Exit Do

                End If

                rs1.MoveNext()

            Loop

        End If
        rs1.Close()

        get_Crop_N_uptake = lN_uptake

        Finally
        lefaDB.Close()
        lefaDB = Nothing
        If fmDB IsNot Nothing Then
            fmDB.Close()
            fmDB = Nothing
        End If
        End Try


    End Function

    ''' <summary>
    ''' Returns 0.9 when the crops stored for LID under PID_grouped fall into more than one distinct
    ''' GCID of the PID_group_classes grouping, and 1 otherwise, including when there are no rows.
    ''' </summary>
    Public Function [get_Crop_Group_Coefficient](ByVal LID As Object, ByVal PID_group_classes As Object, ByVal PID_grouped As Object)
        Dim lGroup_Coefficient As Object
        Dim lDAO As DAO.DBEngine
        Dim lefaDB As DAO.Database
        Dim fmDB As DAO.Database
        Dim lSQL As String
        Dim SQL As String
        Dim lvalue As Object
        Dim lGCID As Object
        Dim lGCID_list As ListBox
        Dim lcount As Object
        Dim lcount2 As Object
        Dim lcount_max As Object

        lGroup_Coefficient = 1

     

        lDAO = New DAO.DBEngine()

        lefaDB = lDAO.OpenDatabase(efadb, False, False, "MS Access;PWD=" & "PLACEHOLDER_PASSWORD")
        fmDB = lDAO.OpenDatabase(current_fmdb)


        ' The ListBox serves only as a list of the distinct GCIDs found, each held in a
        ' clsItemData.
        lGCID_list = New ListBox

        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = " & CLng(PID_grouped)
        Dim rs1 As DAO.Recordset
        rs1 = fmDB.OpenRecordset(SQL)
        If Not rs1.EOF Then

            rs1.MoveLast()
            ' As in get_Crop_N_uptake, MoveLast makes RecordCount the full row count used to end
            ' the loop.
            lcount_max = rs1.RecordCount
            rs1.MoveFirst()

            lcount = 0

            Do

                lcount = lcount + 1

                lvalue = rs1.Fields("Value ID").Value
                ' A null Value ID skips the lookup and jumps to the end-of-loop check at label
                ' 1976.
                If IsDBNull(lvalue) Then GoTo 1976
                lSQL = "SELECT * from [P06 Crop groups] where [CID] = " & CLng(lvalue) & " and [PID] = " & CLng(PID_group_classes) & " and [PID grouped] = " & CLng(PID_grouped)

                Dim rs As DAO.Recordset
                rs = lefaDB.OpenRecordset(lSQL)
                lGCID = rs.Fields("GCID").Value
                rs.Close()
                ' Each GCID is added only if no stored item has the same ItemData; a match jumps
                ' to 1976, so GCIDs 3, 3, 5 leave two items.
                If lGCID_list.Items.Count = 0 Then
                    Call lGCID_list.Items.Add(New clsItemData(lGCID, lGCID))
                Else

                    lcount2 = -1
                    Do
                        lcount2 = lcount2 + 1

                        lvalue = CInt(CType(lGCID_list.Items(lcount2), clsItemData).ItemData)
                        If lvalue = lGCID Then GoTo 1976
                    
                        If lcount2 = lGCID_list.Items.Count - 1 Then Exit Do

                    Loop
                    Call lGCID_list.Items.Add(New clsItemData(lGCID, lGCID))
                End If
1976:
                If lcount = lcount_max Then Exit Do

                rs1.MoveNext()

            Loop

        End If
        rs1.Close()

        ' Two or more distinct groups give 0.9; one group gives 1.
        If lGCID_list.Items.Count > 1 Then
            lGroup_Coefficient = 0.9
        Else
            lGroup_Coefficient = 1
        End If

        lefaDB.Close()
        lefaDB = Nothing
        fmDB.Close()
        fmDB = Nothing

        get_Crop_Group_Coefficient = lGroup_Coefficient
    End Function


    ''' <summary>
    ''' Clears rows and columns, then adds columns whose names differ from their headers where
    ''' needed, Range1 and Range2 showing as "Range" and "Range Scaled", so cells can be addressed
    ''' by those names.
    ''' </summary>
    Public Sub [setup_impact_FW_grid](ByVal dgv_impact_FW As DataGridView)
        dgv_impact_FW.Rows.Clear()
        dgv_impact_FW.Columns.Clear()

        dgv_impact_FW.Columns.Add("LID", "LID")
        dgv_impact_FW.Columns.Add("FID", "FID")
        dgv_impact_FW.Columns.Add("IID", "IID")
        dgv_impact_FW.Columns.Add("Range1", "Range")
        dgv_impact_FW.Columns.Add("Value", "Value")
        dgv_impact_FW.Columns.Add("Range2", "Range Scaled")
        dgv_impact_FW.Columns.Add("Scaled", "Scaled")

    End Sub
    ''' <summary>
    ''' Same layout as setup_impact_FW_grid plus an IType column between FID and IID.
    ''' </summary>
    Public Sub [setup_impact_grid](ByVal dgv_impact As DataGridView)
        dgv_impact.Rows.Clear()
        dgv_impact.Columns.Clear()

        dgv_impact.Columns.Add("LID", "LID")
        dgv_impact.Columns.Add("FID", "FID")
        dgv_impact.Columns.Add("IType", "IType")
        dgv_impact.Columns.Add("IID", "IID")
        dgv_impact.Columns.Add("Range1", "Range")
        dgv_impact.Columns.Add("Value", "Value")
        dgv_impact.Columns.Add("Range2", "Range Scaled")
        dgv_impact.Columns.Add("Scaled", "Scaled")

    End Sub
    ''' <summary>
    ''' Same column names and headers as setup_impact_FW_grid, applied to the grid passed in.
    ''' </summary>
    Public Sub [setup_impact_QuESSA_grid](ByVal dgv_impact_QuESSA As DataGridView)
        dgv_impact_QuESSA.Rows.Clear()
        dgv_impact_QuESSA.Columns.Clear()

        dgv_impact_QuESSA.Columns.Add("LID", "LID")
        dgv_impact_QuESSA.Columns.Add("FID", "FID")
        dgv_impact_QuESSA.Columns.Add("IID", "IID")
        dgv_impact_QuESSA.Columns.Add("Range1", "Range")
        dgv_impact_QuESSA.Columns.Add("Value", "Value")
        dgv_impact_QuESSA.Columns.Add("Range2", "Range Scaled")
        dgv_impact_QuESSA.Columns.Add("Scaled", "Scaled")

    End Sub

End Module
