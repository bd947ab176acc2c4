' Links crops to parameter classes, groups one parameter's classes under a class of another
' parameter, removes GeoData map conversions and edits equation factors, all through DAO against
' the Access file at efadb. Handlers take their IDs from the ItemData of the selected clsItemData
' entries in ListBox6 (parameter), ListBox7 (class), ListBox11 (crop) and ListBox1 (factor).
' Methods that query the database open their own connection and close it before returning
' normally. Crop groups are built up in ListBox12 by ToolStripButton18 and ToolStripButton34, and
' stored only when ToolStripButton19 replaces the group's P06 rows. Factor details travel between
' EqFactorsDetailsGrid and the factor's table row one grid row at a time, and each row names its
' own field.
Partial Public Class frmAdminParameters
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes a parameter's mapping to the GeoData set chosen in ToolStripComboBox3. G05 detail
    ''' rows are deleted only when their "Do not delete" field is "N", but the G03 link row is
    ''' deleted even when some detail rows were kept.
    ''' </summary>
    Private Sub delete_map_conversion(ByVal PID)
        Dim sql As String
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Dim dbEngine As Object
        Dim GeoDataID, rowcount As Object
        Dim n As Object

        GeoDataID = CInt(CType(ToolStripComboBox3.SelectedItem, clsItemData).ItemData)
        dbEngine = New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        'delete the mapping details
        sql = "SELECT * from [G05_GeoData conversion] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID
        rs = dbs.OpenRecordset(sql)
        ' MoveLast comes before RecordCount because a DAO recordset reports its full count only
        ' after the last record has been reached. The count, not EOF, ends the loop below: with 3
        ' matching rows the loop stops after n reaches 3, whether or not those rows were deleted.
        If rs.EOF = False Then
            rs.MoveLast()
            rowcount = rs.RecordCount
            rs.MoveFirst()
            n = 0
            Do
                n = n + 1
                'code here to delete the record:
                If rs.Fields("Do not delete").Value = "N" Then
                    rs.Delete()
                End If

                If n = rowcount Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

        End If
        rs.Close()

        'update the main map conversion table:
        sql = "SELECT * from [G03 PID-GeoDataID] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID
        rs = dbs.OpenRecordset(sql)
        ' Only the first matching G03 row is deleted.
        If rs.EOF = False Then
            rs.Delete()
        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        Dim PID

        ' Both a parameter and a GeoData set must be selected, because delete_map_conversion reads
        ' the combo box selection itself.
        If ListBox6.SelectedIndex = -1 Then
            Exit Sub
        End If
        If ToolStripComboBox3.SelectedIndex = -1 Then
            Exit Sub
        End If

        PID = CType(ListBox6.SelectedItem, clsItemData).ItemData
        delete_map_conversion(PID)
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim PID, CropID, n As Object
        Dim result As Object

        ' The loop below reads item 0 before any bounds test, so an empty ListBox11 has to be
        ' caught here.
        If ListBox6.SelectedIndex = -1 Or ListBox11.Items.Count = 0 Then
            Exit Sub
        End If
        result = MsgBox("Are you sure you want to add all the crops listed to the classes for this parameter?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Add all")
        ' Cancel and No both abort, so only Yes adds the crops.
        If result = vbCancel Or result = vbNo Then
            Exit Sub
        End If

        PID = CInt(CType(ListBox6.SelectedItem, clsItemData).ItemData)
        n = -1
        ' Visits indexes 0 to Count-1. Crops that are already linked are skipped inside
        ' add_crop_to_parameter, so running this again adds only the missing ones.
        Do
            n = n + 1
            CropID = CInt(CType(ListBox11.Items(CInt(n)), clsItemData).ItemData)
            add_crop_to_parameter(PID, CropID)
            If n = ListBox11.Items.Count - 1 Then
                Exit Do
            End If
        Loop
        ' ListBox7 is refilled once, after all the crops have been added.
        parameter_classes_list(ListBox7, PID, "")

    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        Dim CropID As Object
        Dim PID As Object

        ' Both ListBox6 and ListBox11 need a selection, since SelectedItem is cast without a
        ' check.
        PID = CInt(CType(ListBox6.SelectedItem, clsItemData).ItemData)
        CropID = CInt(CType(ListBox11.SelectedItem, clsItemData).ItemData)
        add_crop_to_parameter(PID, CropID)
        parameter_classes_list(ListBox7, PID, "")

    End Sub

    ''' <summary>
    ''' Makes one class for a crop in a parameter and links the two, but does nothing when a P05
    ''' link for this PID and CropID already exists. The P02 class row is written first so that its
    ''' CID can be read back and stored in the P05 link.
    ''' </summary>
    Private Sub add_crop_to_parameter(ByVal PID, ByVal CropID)
        Dim sql As String
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Dim dbEngine As Object
        Dim CropName, Defn As Object
        Dim toAdd As Object
        Dim CID As Object

        dbEngine = New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & PID & " and [CropID] = " & CropID
        rs = dbs.OpenRecordset(sql)
        toAdd = False
        If rs.EOF = True Then
            toAdd = True
        End If
        rs.Close()

        If toAdd = True Then
            ' Details 1 and 2 form the class name: for example, a name of Wheat and a definition
            ' of Winter give "Wheat (Winter)", which is also stored in P05's Crop field.
            CropName = get_crop_details(CropID, 1)
            Defn = get_crop_details(CropID, 2)

            'add to the P02 parameter classes table:
            sql = "SELECT * from [P02 Parameter classes] where [PID] = " & PID
            rs = dbs.OpenRecordset(sql)
            rs.AddNew()
            rs.Fields("PID").Value = PID
            rs.Fields("Class name").Value = CropName & " (" & Defn & ")"
            rs.Fields("Extended data 1").Value = CropName
            rs.Fields("Extended data 2").Value = Defn
            rs.Update()
            ' After Update the recordset stays on its old current record. The code relies on the
            ' new row coming last, moving there to read the CID that the database assigned.
            rs.MoveLast()
            CID = rs.Fields("CID").Value
            rs.Close()

            'add to the P05 crop-pid-cid links table:
            sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & PID & " and [CropID] = " & CropID
            rs = dbs.OpenRecordset(sql)
            rs.AddNew()
            rs.Fields("CropID").Value = CropID
            rs.Fields("PID").Value = PID
            ' Stores ListBox6's display text, so the caller's PID must belong to the parameter
            ' currently selected there.
            rs.Fields("Parameter").Value = ListBox6.SelectedItem.ToString
            rs.Fields("CID").Value = CID
            rs.Fields("Crop").Value = CropName & " (" & Defn & ")"
            rs.Update()
            rs.Close()
        End If


        ' Both paths have already closed rs by this point.
        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    ''' <summary>
    ''' Checks whether the class selected in ListBox7 is used by impact data. It counts as used when
    ''' an I06 ClassCode contains the CID as one of its dash-separated numbers, or when any I08 row
    ''' has that CID. A used class gets a blocking message.
    ''' </summary>
    Private Sub ToolStripButton16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Dim SelectedCID, CID, rflag, n, a As Object
        Dim sql As String
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Dim dbEngine As Object
        Dim CIDlist As ListBox
        Dim classcode As Object
        Dim vardetails As Object
        Dim ClassID As Object

        ' Here SelectedCID holds the class ID selected in ListBox7, not a parameter ID.
        SelectedCID = CType(ListBox7.SelectedItem, clsItemData).ItemData
        dbEngine = New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' The LIKE pattern matches substrings, so CID 5 also matches a code such as "15-25". Each
        ' code is split below so that whole numbers are compared exactly.
        sql = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [ClassCode] like '*" & SelectedCID & "*'"
        rs = dbs.OpenRecordset(sql)
        rflag = False
        ' A ListBox serves only as a list here. It is never cleared, so each record's search also
        ' covers IDs from earlier records, and any exact match sets rflag.
        CIDlist = New ListBox

        Do While rs.EOF = False
            classcode = rs.Fields("ClassCode").Value

            ' InStr is 1-based, hence substring(0, a - 1). Tracing "12-5-30": a=3 adds 12 and
            ' leaves "5-30", then a=2 adds 5 and leaves "30", and with no dash left 30 is added
            ' and the loop exits.
            Do
                a = InStr(1, classcode, "-", CompareMethod.Text)
                If a = 0 Then
                    vardetails = classcode
                    ClassID = CInt(vardetails)
                    CIDlist.Items.Add(New clsItemData(CStr(ClassID), CLng(ClassID)))
                    Exit Do
                Else
                    vardetails = classcode
                    ClassID = CInt(vardetails.substring(0, a - 1))
                    CIDlist.Items.Add(New clsItemData(CStr(ClassID), CLng(ClassID)))
                    vardetails = classcode
                    classcode = vardetails.substring(a)
                End If
            Loop

            If CIDlist.Items.Count > 0 Then
                n = -1
                Do
                    n = n + 1
                    CID = CInt(CType(CIDlist.Items(CInt(n)), clsItemData).ItemData)
                    If SelectedCID = CID Then
                        rflag = True
                        Exit Do
                    End If
                    If n = CIDlist.Items.Count - 1 Then
                        Exit Do
                    End If
                Loop
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' I08 is queried only when no class code matched.
        If rflag = False Then
            sql = "SELECT * from [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] where [CID] = " & SelectedCID
            rs = dbs.OpenRecordset(sql)
            If rs.EOF = False Then
                rflag = True
            End If
            rs.Close()
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing
        If rflag = True Then
            MsgBox("This class is used in an impact assessment. Delete it from the assessment first.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cannot remove class")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Adds the selected crop's class in the grouped parameter (catvalue) to ListBox12, the pending
    ''' member list. The crop's CID is taken from its P05 link in that parameter. Adding is refused
    ''' when P06 already groups that CID under any class of the current parameter, and an entry
    ''' already in ListBox12 is not added twice.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        Dim sql As String
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Dim dbEngine As Object
        Dim catvalue As Object
        Dim PID As Object
        Dim CIDgroup1 As Object
        Dim CIDgroup2 As Object
        Dim group2_flag As Object
        Dim CropID As Object
        Dim n As Object

        CropID = CType(ListBox11.SelectedItem, clsItemData).ItemData
        ' Row 13 of the details grid (PID grouped) holds the ID of the parameter whose classes are
        ' grouped here; CLng fails if that cell is not numeric.
        catvalue = ParamDetailsGrid.Rows(13).Cells("Value").Value
        PID = CType(ListBox6.SelectedItem, clsItemData).ItemData
        dbEngine = New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & CLng(catvalue) & " and [CropID] = " & CropID
        rs = dbs.OpenRecordset(sql)
        If rs.EOF = False Then
            CIDgroup1 = rs.Fields("CID").Value
            rs.Close()
            'see if it is already in the group:
            sql = "SELECT * from [P06 Crop groups] where [PID] = " & PID & " and [PID grouped] = " & CLng(catvalue) & " and [CID] = " & CIDgroup1
            rs = dbs.OpenRecordset(sql)
            If rs.EOF = False Then
                MsgBox("This crop is already in another group: " & parameter_class_from_ID(rs.Fields("PID").Value, rs.Fields("GCID").Value, 1), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Already grouped")
                rs.Close()
            Else
                rs.Close()
                'use this info to add the crop link:
                group2_flag = False
                If ListBox12.Items.Count > 0 Then
                    n = -1
                    Do
                        n = n + 1
                        CIDgroup2 = CInt(CType(ListBox12.Items(CInt(n)), clsItemData).ItemData)
                        If CIDgroup1 = CIDgroup2 Then
                            group2_flag = True
                            Exit Do
                        End If
                        If n = ListBox12.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If

                If group2_flag = False Then
                    ListBox12.Items.Add(New clsItemData(parameter_class_from_ID(PID, CIDgroup1, 1), CLng(CIDgroup1)))
                End If
            End If

        Else
            ' Reached when the crop has no class in the grouped parameter.
            MsgBox("This crop not listed in parameter: " & get_parameter_name_fromID(catvalue), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Invalid selection")
            rs.Close()
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing

    End Sub

    Private Sub ToolStripButton34_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton34.Click
        ' Removes the entry from the pending list only. The database changes only when
        ' ToolStripButton19 saves.
        If ListBox12.Items.Count > 0 And ListBox12.SelectedIndex >= 0 Then
            Dim n As Object
            n = ListBox12.SelectedIndex
            ListBox12.Items.RemoveAt(CInt(n))
        End If
        Exit Sub


    End Sub

    ''' <summary>
    ''' Saves ListBox12 as the members of group GCID (the ListBox7 class) in parameter PID. All P06
    ''' rows for this PID, GCID and grouped parameter are deleted, then one row per ListBox12 entry
    ''' is added through the same recordset. An empty ListBox12 leaves the group with no rows.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        Dim sql As String
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Dim dbEngine As DAO.DBEngine
        Dim rowcount As Object
        Dim catvalue As Object
        Dim GCID As Object
        Dim PID As Object
        Dim n, i As Object


        PID = CInt(CType(ListBox6.SelectedItem, clsItemData).ItemData)
        GCID = CInt(CType(ListBox7.SelectedItem, clsItemData).ItemData)
        catvalue = ParamDetailsGrid.Rows(13).Cells("Value").Value

        dbEngine = New DAO.DBEngine
        dbs = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [P06 Crop groups] where [PID] = " & PID & " and [GCID] = " & GCID & " and [PID grouped] = " & CLng(catvalue)
        rs = dbs.OpenRecordset(sql)


        If rs.EOF = False Then
            ' Uses the same MoveLast and RecordCount count as delete_map_conversion, so every
            ' matching row is deleted.
            rs.MoveLast()
            rowcount = rs.RecordCount
            rs.MoveFirst()
            n = 0
            Do
                n = n + 1
                rs.Delete()
                If n = rowcount Then
                    Exit Do
                End If
                rs.MoveNext()
            Loop

        End If

        If ListBox12.Items.Count > 0 Then
            n = -1
            Do
                n = n + 1
                rs.AddNew()
                i = CInt(CType(ListBox12.Items(CInt(n)), clsItemData).ItemData)
                rs.Fields("PID").Value = PID
                rs.Fields("GCID").Value = GCID
                ' The raw grid value is stored, while the query above matched CLng(catvalue).
                rs.Fields("PID grouped").Value = catvalue
                rs.Fields("CID").Value = i
                rs.Update()
                If n = ListBox12.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

        End If

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub HTMLReferenceGuideToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HTMLReferenceGuideToolStripMenuItem.Click
        html_reference_guide(ListBox6)
    End Sub

    Private Sub HTMLIndicatorUseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HTMLIndicatorUseToolStripMenuItem.Click
        html_indicator_use()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Refills ListBox1 using the text in ToolStripTextBox6, with no factor name passed to
        ' reselect.
        Factor_list(ListBox1, "", ToolStripTextBox6.Text, False, 0, 0)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim FactorID As Object

        ' While skipflag is 1 the change loads nothing, and the grid keeps its current values.
        If skipflag = 1 Then
            Exit Sub
        End If

        FactorID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        load_EqFactorsDetailsGrid(FactorID)

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim FactorID As Object
        FactorID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        save_EqFactor_details(FactorID)

    End Sub

    Private Sub HTMLFactorUseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLFactorUseToolStripMenuItem.Click
        html_factor_use(ListBox1)
    End Sub

    Private Sub load_EqFactorsDetailsGrid(ByVal FactorID)
        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' FactorID is bound as a query parameter instead of being joined into the SQL text.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [I02 Impact Equation Factors List] where [FactorID] = [pFactorID]")
        qdf.Parameters("pFactorID").Value = FactorID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' Here FactorID holds the factor's ID, as in the selection handler. Each row's Parameter cell
        ' names the field it shows.
        Dim xrow As Object = -1
        ' Every row's Parameter cell has to name a field of the table. If no factor row matches,
        ' there is no current record to read, and the first field access fails.
        Do
            xrow = xrow + 1
            EqFactorsDetailsGrid.Rows(xrow).Cells("Value").Value = rs.Fields(EqFactorsDetailsGrid.Rows(xrow).Cells("Parameter").Value).Value
            If xrow = EqFactorsDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    ''' <summary>
    ''' Writes the factor details grid back to the factor's row. A blank name, or one another factor
    ''' already has, is refused as the impact screen refuses it.
    ''' </summary>
    Private Sub save_EqFactor_details(ByVal FactorID)
        ' EndEdit commits a cell that is still being typed in, so its text is the value read and
        ' saved.
        EqFactorsDetailsGrid.EndEdit()
        Dim NewName As Object = EqFactorsDetailsGrid.Rows(0).Cells("Value").Value
        If NewName = "" Then Exit Sub

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        ' Rows with the same FactorID are excluded, so saving a factor under its unchanged name
        ' passes the check.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [I02 Impact Equation Factors List] where [Factor name] = [pname] and [FactorID] <> [pFactorID]")
        qdf.Parameters("pname").Value = NewName
        qdf.Parameters("pFactorID").Value = FactorID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()
        If Not rs.EOF Then
            MsgBox("That Factor name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            Exit Sub
        End If
        rs.Close()

        qdf = db.CreateQueryDef("", "SELECT * from [I02 Impact Equation Factors List] where [FactorID] = [pFactorID]")
        qdf.Parameters("pFactorID").Value = FactorID
        rs = qdf.OpenRecordset()
        ' One Edit/Update pair writes every grid row into the field named by its Parameter cell,
        ' including the name in row 0.
        rs.Edit()
        Dim xrow As Object = -1
        Do
            xrow = xrow + 1
            rs.Fields(EqFactorsDetailsGrid.Rows(xrow).Cells("Parameter").Value).Value = EqFactorsDetailsGrid.Rows(xrow).Cells("Value").Value
            If xrow = EqFactorsDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' The factor list is refilled so a new name shows, with the factor still selected.
        Factor_list(ListBox1, NewName, ToolStripTextBox6.Text, False, 0, 0)
    End Sub
End Class
