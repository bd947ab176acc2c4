' Maintains the parameter, class, crop and map-conversion records of an Access database through
' DAO. Each handler reads the chosen record's ID from the ItemData of a clsItemData list item,
' opens the database at efadb, reads or edits rows, closes it, and then refills the affected list
' or grid. ParamDisplay fills ParamDetailsGrid rows 0 to 13 in the order save_parameter_details
' reads them back. Selecting a class reads row 13 of that grid, so the parameter's details must be
' shown before its classes are picked. The shared skipflag, when 1, stops the selection-change
' handlers from reloading while lists are refilled in code.
Partial Public Class frmAdminParameters
    Inherits System.Windows.Forms.Form

#Region "Parameters"

    ''' <summary>
    ''' Reads ParamDetailsGrid by row number, so it depends on the row order ParamDisplay builds. It
    ''' refuses a blank name or a name another parameter holds. Coded cells outside their allowed
    ''' words are reset in the grid to a default before they are stored, so the grid shows what was
    ''' saved. Finally ListBox6 is refilled with NewName selected.
    ''' </summary>
    Private Sub save_parameter_details(ByVal PID)

        ' Commits the cell being edited so that its typed text is in Cells().Value; without this
        ' the last edit would not be saved.
        ParamDetailsGrid.EndEdit()

        'get and save the parameter details
        Dim NewName As Object = ParamDetailsGrid.Rows(0).Cells("Value").Value
        ' An empty cell holds Nothing, which compares equal to "" in Visual Basic, so an untouched
        ' name cell is refused as well.
        If NewName = "" Then MsgBox("Parameter name cannot be blank", MsgBoxStyle.Critical, "Parameter name") : Exit Sub

        Dim sql As String
        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, , , "MS Access;PWD=PASSWORD_PLACEHOLDER")

        ' Doubling single quotes keeps a name such as O'Brien inside the SQL literal as
        ' 'O''Brien'; the & "" turns a Nothing value into an empty string first.
        sql = "SELECT * from [P01 Parameters] where [Parameter name] = '" & Replace(NewName & "", "'", "''") & "'"
        Dim rs As DAO.Recordset = db.OpenRecordset(sql)

        If Not rs.EOF Then

            ' A DAO recordset counts only the rows visited so far, so it moves to the last row
            ' before RecordCount is read and then returns to the first.
            rs.MoveLast()
            Dim count As Object = rs.RecordCount
            rs.MoveFirst()

            ' Checks every row with this name. Only a row with a different PID is a clash, so
            ' saving a parameter under its unchanged name passes. For example, saving PID 5 as
            ' "Soil" is refused only if some other PID is also named "Soil".
            For i = 1 To count

                ' On a clash the edit is skipped by jumping to theend, where the connection is
                ' closed and the list refreshed.
                If Not rs.Fields("PID").Value = PID Then MsgBox("That parameter name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists") : rs.Close() : GoTo theend

                rs.MoveNext()

            Next

            rs.Close()

        End If

        ' PID goes into the SQL as a bare number, so it must hold a numeric ID.
        sql = "SELECT * from [P01 Parameters] where [PID] = " & PID
        rs = db.OpenRecordset(sql)

        ' Edits the first row found for PID. The row must exist, because Edit needs a current
        ' record.
        rs.Edit()

        rs.Fields("Parameter name").Value = NewName
        rs.Fields("Description").Value = ParamDetailsGrid.Rows(1).Cells("Value").Value
        rs.Fields("URL").Value = ParamDetailsGrid.Rows(2).Cells("Value").Value


        ' Any text other than Fixed or Variable becomes Fixed. Fixed is stored as FV 2 and
        ' Variable as FV 1, the codes ParamDisplay turns back into words.
        If ParamDetailsGrid.Rows(3).Cells("Value").Value <> "Fixed" And ParamDetailsGrid.Rows(3).Cells("Value").Value <> "Variable" Then ParamDetailsGrid.Rows(3).Cells("Value").Value = "Fixed"
        If ParamDetailsGrid.Rows(3).Cells("Value").Value = "Fixed" Then
            rs.Fields("Parameter FV").Value = 2
        Else
            rs.Fields("Parameter FV").Value = 1
        End If

        ' Sorted defaults to Y, which is stored as True; N is stored as False.
        If ParamDetailsGrid.Rows(4).Cells("Value").Value <> "Y" And ParamDetailsGrid.Rows(4).Cells("Value").Value <> "N" Then ParamDetailsGrid.Rows(4).Cells("Value").Value = "Y"
        If ParamDetailsGrid.Rows(4).Cells("Value").Value = "Y" Then
            rs.Fields("Sorted").Value = True
        Else
            rs.Fields("Sorted").Value = False
        End If

        ' Whole farm defaults to N and is stored as 0, or 1 for Y.
        If ParamDetailsGrid.Rows(5).Cells("Value").Value <> "Y" And ParamDetailsGrid.Rows(5).Cells("Value").Value <> "N" Then ParamDetailsGrid.Rows(5).Cells("Value").Value = "N"
        If ParamDetailsGrid.Rows(5).Cells("Value").Value = "N" Then
            rs.Fields("Whole farm").Value = 0
        Else
            rs.Fields("Whole farm").Value = 1
        End If

        ' Parameter SEI defaults to Standard, stored as 1; Impact only is stored as 3.
        If ParamDetailsGrid.Rows(6).Cells("Value").Value <> "Standard" And ParamDetailsGrid.Rows(6).Cells("Value").Value <> "Impact only" Then ParamDetailsGrid.Rows(6).Cells("Value").Value = "Standard"
        If ParamDetailsGrid.Rows(6).Cells("Value").Value = "Standard" Then
            rs.Fields("Parameter SEI").Value = 1
        Else
            rs.Fields("Parameter SEI").Value = 3
        End If

        ' Multi-select defaults to N, stored as 0; Y is stored as 1.
        If ParamDetailsGrid.Rows(7).Cells("Value").Value <> "Y" And ParamDetailsGrid.Rows(7).Cells("Value").Value <> "N" Then ParamDetailsGrid.Rows(7).Cells("Value").Value = "N"
        If ParamDetailsGrid.Rows(7).Cells("Value").Value = "Y" Then
            rs.Fields("Multi-select").Value = 1
        Else
            rs.Fields("Multi-select").Value = 0
        End If

        ' Class group is stored as the Y or N text itself, with N as the default.
        If ParamDetailsGrid.Rows(8).Cells("Value").Value <> "Y" And ParamDetailsGrid.Rows(8).Cells("Value").Value <> "N" Then ParamDetailsGrid.Rows(8).Cells("Value").Value = "N"

        rs.Fields("Class group").Value = ParamDetailsGrid.Rows(8).Cells("Value").Value

        ' Class source is stored as the words Core or User, defaulting to Core.
        If ParamDetailsGrid.Rows(9).Cells("Value").Value <> "Core" And ParamDetailsGrid.Rows(9).Cells("Value").Value <> "User" Then ParamDetailsGrid.Rows(9).Cells("Value").Value = "Core"

        rs.Fields("Class source").Value = ParamDetailsGrid.Rows(9).Cells("Value").Value
        ' Rows 10 to 12 are stored exactly as typed, with no check.
        rs.Fields("User class table").Value = ParamDetailsGrid.Rows(10).Cells("Value").Value
        rs.Fields("User class ID field").Value = ParamDetailsGrid.Rows(11).Cells("Value").Value
        rs.Fields("User class name field").Value = ParamDetailsGrid.Rows(12).Cells("Value").Value

        ' A grouped parameter needs row 13, because ListBox7_SelectedIndexChanged passes that
        ' value to crops_in_group, and only when it is numeric.
        If ParamDetailsGrid.Rows(8).Cells("Value").Value = "Y" Then
            If IsNothing(ParamDetailsGrid.Rows(13).Cells("Value").Value) Then MsgBox("No PID has been entered for the group.", MsgBoxStyle.Critical, "Missing CID")

        End If

        rs.Fields("PID grouped").Value = ParamDetailsGrid.Rows(13).Cells("Value").Value

        ' dbUpdateRegular writes the edited row to the table at once.
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        rs.Close()

' Both the saving path and the duplicate-name path arrive here with rs already closed, so it is
' only released.
theend:
        rs = Nothing
        db.Close()
        db = Nothing

        'update the list of parameters
        parameter_list(Me.ListBox6, NewName, "")

    End Sub


    ''' <summary>
    ''' Shows the chosen crop unless skipflag marks a refill in progress.
    ''' </summary>
    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        crop_info_display()
    End Sub

    ''' <summary>
    ''' A crop must be selected in ListBox5, because its ItemData supplies the CropID.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click


        CropDetailsGrid.EndEdit()

        'save the crop's details
        Dim SelectedCrop As Object = DirectCast(Me.ListBox5.SelectedItem, clsItemData).ItemData
        save_crop_data(SelectedCrop)

    End Sub

    ''' <summary>
    ''' Writes each CropDetailsGrid row to the [P04 Crops] field named in its Parameter cell, so the
    ''' grid's rows decide which fields are saved. The loop reads row 0 before it checks the count,
    ''' so the grid needs at least one row.
    ''' </summary>
    Private Sub save_crop_data(ByVal CropID)
        Dim ColName As Object
        Dim dbEngine As New DAO.DBEngine

        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, , , "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim sql As String
        sql = "SELECT * from [P04 Crops] where [CropID] = " & CropID
        Dim rs As DAO.Recordset = db.OpenRecordset(sql)

        rs.Edit()

        ' Starting at -1 makes the first pass use row 0. With 4 rows it writes rows 0, 1, 2 and 3,
        ' then exits when xrow equals Count - 1.
        Dim xrow As Object = -1

        Do
            xrow = xrow + 1
            ColName = CropDetailsGrid.Rows(xrow).Cells("Parameter").Value
            rs.Fields(ColName).Value = CropDetailsGrid.Rows(xrow).Cells("Value").Value
            If xrow = CropDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        rs.Close()

        rs = Nothing
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Character code 13 is the Enter key, which runs the same filter as the button.
    ''' </summary>
    Private Sub ToolStripTextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox2.KeyPress

        If Asc(e.KeyChar) = 13 Then

            'filter the parameters list
            ToolStripButton7_Click(sender, New System.EventArgs())

        End If

    End Sub

    ''' <summary>
    ''' An empty second argument means no name is preselected; the text box supplies the filter.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click

        'list the parameters
        parameter_list(Me.ListBox6, "", Me.ToolStripTextBox2.Text)

    End Sub


    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        'add a parameter
        add_parameter(Me.ToolStripTextBox2.Text)

    End Sub

    ''' <summary>
    ''' Selecting a parameter shows its fields and refills its class list in ListBox7.
    ''' </summary>
    Private Sub ListBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox6.SelectedIndexChanged


        If skipflag = 1 Then Exit Sub

        'display details of a parameter and the classes
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        ' The status bar shows the selected PID.
        Me.ToolStripStatusLabel1.Text = PID

        'display the parameter's details
        ParamDisplay()

        'display the parameter's classes
        parameter_classes_list(Me.ListBox7, PID, "")

    End Sub

    ''' <summary>
    ''' For each class in lst, finds the crop linked to PID and CID in [P05 CropID-PID-CID links].
    ''' If one is found, its names are copied into the class row: Class name becomes "Scientific
    ''' (Common)" and the two names go to Extended data 1 and 2. Classes with no linked crop are
    ''' left unchanged. lst needs at least one item, since item 0 is read before the count is
    ''' checked.
    ''' </summary>
    Private Sub sync_crop_class_names(ByVal PID As Integer, ByVal lst As ListBox)

        Dim dbEngine As Object = New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim CID As Object
        Dim CropID As Object = 0
        Dim ClassName As Object
        Dim sql As String

        Dim xrow As Object = -1
        Do
            xrow = xrow + 1

            ' Reset on each pass, so a class without a link does not reuse the previous class's
            ' crop.
            CropID = 0
            CID = CInt(DirectCast(lst.Items(xrow), clsItemData).ItemData)

            'get the crop id recorded in the parameter list
            sql = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & PID & " and [CID] =" & CID
            Dim rs As DAO.Recordset = db.OpenRecordset(sql)
            ' Only the first link row is used if a class has several.
            If Not rs.EOF Then
                CropID = rs.Fields("CropID").Value
            End If
            rs.Close()

            If Not CropID = 0 Then

                sql = "SELECT * from [P04 Crops] where [CropID] = " & CropID
                rs = db.OpenRecordset(sql)

                ' For example, Scientific name "Zea mays" and Common name "maize" give the class
                ' name "Zea mays (maize)".
                ClassName = rs.Fields("Scientific name").Value & " (" & rs.Fields("Common name").Value & ")"

                Dim SciName As Object = rs.Fields("Scientific name").Value
                Dim CommonName As Object = rs.Fields("Common name").Value

                rs.Close()

                ' The class row is expected to exist because CID came from lst, which lists this
                ' parameter's classes.
                sql = "SELECT * from [P02 Parameter classes] where [CID] = " & CID & " and [PID] = " & PID

                rs = db.OpenRecordset(sql)

                rs.Edit()

                rs.Fields("Class name").Value = ClassName
                rs.Fields("Extended data 1").Value = SciName
                rs.Fields("Extended data 2").Value = CommonName

                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
                rs.Close()


            End If


            If xrow = lst.Items.Count - 1 Then Exit Do
        Loop

        ' Refills lst so that the renamed classes appear.
        parameter_classes_list(lst, PID, "")


        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Needs a parameter selected in ListBox6 as well as the class, because both IDs key the class
    ''' row.
    ''' </summary>
    Private Sub ListBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox7.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        'display a parameter class's details (and crops)
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        Dim CID As Object = DirectCast(Me.ListBox7.SelectedItem, clsItemData).ItemData

        'set up the class details grid
        setup_ClassDetailsGrid()

        'load the class details grid
        load_ClassDetailsGrid(PID, CID)

        ' The selected class's CID serves as the group whose crops are listed.
        Dim GroupID As Object = CID
        ' Row 13 is PID grouped, put there by ParamDisplay for the selected parameter;
        ' ParamDisplay turns numbers into text, and IsNumeric still accepts such text.
        Dim PIDGroup As Object = ParamDetailsGrid.Rows(13).Cells("Value").Value

        ' Cleared first, so that a non-numeric group leaves the list empty rather than showing
        ' crops from the previous class.
        Me.ListBox12.Items.Clear()
        If IsNumeric(PIDGroup) Then

            'crops linked to parameter PID  in group PIDgroup in class group CID (or PID) 
            crops_in_group(PID, GroupID, PIDGroup, Me.ListBox12)

        End If

    End Sub

    ''' <summary>
    ''' Copies crop names into the classes now listed in ListBox7 for the selected parameter.
    ''' </summary>
    Private Sub ToolStripButton14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click

        Dim PID As Object = CInt(DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData)

        sync_crop_class_names(PID, ListBox7)

    End Sub

    ''' <summary>
    ''' The group filter comes from the combo box's ItemData, so an item must be selected there.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click

        'filter classes list
        Dim ParamGroup As Object = CInt(DirectCast(Me.ToolStripComboBox1.SelectedItem, clsItemData).ItemData)

        crops_listbox(Me.ListBox11, Me.ToolStripTextBox5.Text, 0, ParamGroup)


    End Sub

    Private Sub ToolStripTextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox5.KeyPress

        If Asc(e.KeyChar) = 13 Then

            'filter the classes list
            ToolStripButton13_Click(sender, New System.EventArgs())

        End If

    End Sub

    ''' <summary>
    ''' Shows the selected parameter's fields in ParamDetailsGrid, one row per field in the order
    ''' save_parameter_details reads them back (rows 0 to 13). Coded fields are shown as the text
    ''' the save expects: Fixed/Variable, Y/N and Standard/Impact only. Values are shown as text,
    ''' and a Null field as an empty cell.
    ''' </summary>
    Private Sub ParamDisplay()
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        ' [pPID] is not a field of the table, so DAO treats it as a parameter; the value is passed
        ' without building it into the SQL text.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P01 Parameters] where [PID] = [pPID]")
        qdf.Parameters("pPID").Value = PID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' Columns and rows are rebuilt on every call, so the grid always has the same 14 rows in
        ' the same order.
        ParamDetailsGrid.Rows.Clear()
        ParamDetailsGrid.Columns.Clear()
        ParamDetailsGrid.Columns.Add("Parameter", "Parameter")
        ParamDetailsGrid.Columns.Add("Value", "Value")
        ' The Parameter column only labels each row; the save goes by row number, so editing a
        ' label would change nothing.
        ParamDetailsGrid.Columns("Parameter").ReadOnly = True

        Dim fldname, fldvalue
        ' This array's order is the row-number contract with save_parameter_details; reordering it
        ' would make the save write values into the wrong fields.
        For Each fldname In New String() {"Parameter name", "Description", "URL", "Parameter FV", "Sorted", "Whole farm", "Parameter SEI", "Multi-select", "Class group", "Class source", "User class table", "User class ID field", "User class name field", "PID grouped"}
            fldvalue = rs.Fields(fldname).Value
            If IsDBNull(fldvalue) Then
                fldvalue = Nothing
            Else
                ' The stored codes are turned into the words save_parameter_details turns back:
                ' FV 2 is Fixed, SEI 3 is Impact only, and the flags are Y or N.
                Select Case fldname
                    Case "Parameter FV"
                        ' Any FV other than 2 shows as Variable; for example, a stored 1 shows as
                        ' "Variable".
                        If fldvalue = 2 Then fldvalue = "Fixed" Else fldvalue = "Variable"
                    Case "Parameter SEI"
                        If fldvalue = 3 Then fldvalue = "Impact only" Else fldvalue = "Standard"
                    Case "Sorted", "Whole farm", "Multi-select"
                        ' CBool accepts both the True/False of Sorted and the 0/1 of the other two
                        ' flags, so a stored 1 shows as "Y".
                        If CBool(fldvalue) Then fldvalue = "Y" Else fldvalue = "N"
                    Case Else
                        ' Other values become text; a PID grouped of 12 shows as "12".
                        fldvalue = CStr(fldvalue)
                End Select
            End If
            ' Each row gets the field name in the Parameter column and its value in the Value
            ' column.
            ParamDetailsGrid.Rows.Add(fldname, fldvalue)
        Next

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' The label column fits its text and the value column takes the remaining width.
        ParamDetailsGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ParamDetailsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Adds a parameter named pname to [P01 Parameters] and lists it selected. A blank name, or a
    ''' name another parameter already has, is refused with the messages save_parameter_details
    ''' gives. The new parameter goes last in the parameter order, so parameter_list_grid still
    ''' finds every Order from 1 to the number of parameters.
    ''' </summary>
    Private Sub add_parameter(ByVal pname)
        ' Blank names are refused before the database is opened.
        If pname = "" Then MsgBox("Parameter name cannot be blank", MsgBoxStyle.Critical, "Parameter name") : Exit Sub

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        ' The name is passed as a query parameter, so an apostrophe in it needs no doubling.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P01 Parameters] where [Parameter name] = [pname]")
        qdf.Parameters("pname").Value = pname
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' Any existing row with this name is a clash, since the new parameter has no PID yet.
        If Not rs.EOF Then
            MsgBox("That parameter name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            ' Focus goes back to the name box so another name can be typed.
            Me.ToolStripTextBox2.Focus()
            Exit Sub
        End If

        Dim count As Object = 0
        ' Counts the whole table to place the new parameter last. MoveLast is needed for a full
        ' RecordCount, and an empty table leaves count at 0, so the first parameter gets Order 1.
        ' With 12 parameters the new one gets Order 13.
        Dim allrs As DAO.Recordset = db.OpenRecordset("P01 Parameters")
        If Not allrs.EOF Then
            allrs.MoveLast()
            count = allrs.RecordCount
        End If
        allrs.Close()
        allrs = Nothing

        ' New parameters start as the blank parameter save_parameter_details would store: variable,
        ' standard, single-select, not whole farm and with core classes.
        rs.AddNew()
        rs.Fields("Parameter name").Value = pname
        ' These values match what save_parameter_details stores for its defaults: FV 1 is
        ' Variable, SEI 1 is Standard, and Sorted is True as for Y.
        rs.Fields("Parameter FV").Value = 1
        rs.Fields("Sorted").Value = True
        rs.Fields("Whole farm").Value = 0
        rs.Fields("Parameter SEI").Value = 1
        rs.Fields("Multi-select").Value = 0
        rs.Fields("Class group").Value = "N"
        rs.Fields("Class source").Value = "Core"
        rs.Fields("Order").Value = count + 1
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' Refills the parameter list with the new name selected, and the order grid so that it
        ' shows the new last row.
        parameter_list(Me.ListBox6, pname, "")
        parameter_list_grid(ParamGrid)

    End Sub

    ''' <summary>
    ''' Shows the crop selected in ListBox5 in the crop details grid, one value per field row set
    ''' up by setup_CropDetailsGrid.
    ''' </summary>
    Private Sub crop_info_display()
        ' Nothing is selected while the list is being cleared or refilled, so it stops here.
        If Me.ListBox5.SelectedIndex = -1 Then Exit Sub
        Dim CropID As Object = DirectCast(Me.ListBox5.SelectedItem, clsItemData).ItemData

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P04 Crops] where [CropID] = [pCropID]")
        qdf.Parameters("pCropID").Value = CropID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' Reads the same field names from the grid's Parameter column that save_crop_data writes
        ' back. The grid rows must already be set up, and the crop row must exist.
        Dim xrow As Object = -1
        Do
            xrow = xrow + 1
            CropDetailsGrid.Rows(xrow).Cells("Value").Value = rs.Fields(CropDetailsGrid.Rows(xrow).Cells("Parameter").Value).Value
            If xrow = CropDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' Saving needs a selected parameter, whose PID names the row to edit.
        If Me.ListBox6.SelectedIndex = -1 Then Exit Sub

        'save the parameter's details
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        save_parameter_details(PID)

    End Sub

    ''' <summary>
    ''' A crop group must be selected in ToolStripComboBox2, as its ItemData is converted with CInt.
    ''' </summary>
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click

        'filter the crops list
        Dim CropGroup As Object = CInt(DirectCast(Me.ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        crops_listbox(Me.ListBox5, Me.ToolStripTextBox1.Text, 0, CropGroup)

    End Sub

    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress

        If Asc(e.KeyChar) = 13 Then

            'filter the crops list
            ToolStripButton9_Click(sender, New System.EventArgs())

        End If

    End Sub

    ''' <summary>
    ''' Lists in ListBox4 the crops grouped under the crop group (a class of parameter 106)
    ''' selected in ListBox3. The grouped classes belong to the parameter named in parameter
    ''' 106's PID grouped field.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        If Me.ListBox3.SelectedIndex = -1 Then Exit Sub

        ' The selected crop group's CID.
        Dim GCID As Object = CInt(DirectCast(Me.ListBox3.SelectedItem, clsItemData).ItemData)

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P01 Parameters] where [PID] = [pPID]")
        ' The grouped-classes parameter is read from the PID grouped field of parameter 106's row.
        qdf.Parameters("pPID").Value = 106
        Dim rs As DAO.Recordset = qdf.OpenRecordset()
        Dim PIDGroup As Object = Nothing
        ' If no row is found, PIDGroup stays Nothing; IsNumeric then returns False, and the list
        ' is left empty.
        If Not rs.EOF Then PIDGroup = rs.Fields("PID grouped").Value
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Me.ListBox4.Items.Clear()
        ' A Null or text PID grouped fails IsNumeric, so no crops are listed.
        If IsNumeric(PIDGroup) Then crops_in_group(106, GCID, PIDGroup, Me.ListBox4)

    End Sub

    ''' <summary>
    ''' Each tab is refilled when it is shown: the parameter order grid and the crop list.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub

        ' Tab 1 is the order grid and tab 2 the crop list; other tabs are not refilled here. The
        ' crop refill needs a selection in ToolStripComboBox2.
        If Me.TabControl1.SelectedIndex = 1 Then
            parameter_list_grid(ParamGrid)
        ElseIf Me.TabControl1.SelectedIndex = 2 Then
            ToolStripButton9_Click(sender, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected parameter up the order grid by the number of places in ToolStripTextBox3.
    ''' </summary>
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        ' Val turns non-numeric text into 0, which moves nothing; "3" moves the row up by three
        ' places.
        move_parameter_order(-Val(Me.ToolStripTextBox3.Text))
    End Sub

    ''' <summary>
    ''' Moves the selected parameter down the order grid by the number of places in
    ''' ToolStripTextBox3.
    ''' </summary>
    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        ' Val reads the leading number, so "2" moves two places down and "abc" moves none.
        move_parameter_order(Val(Me.ToolStripTextBox3.Text))
    End Sub

    ''' <summary>
    ''' Moves the current row of ParamGrid by places rows (negative is up), stopping at either end,
    ''' and renumbers the Order column 1, 2, 3... in grid order.
    ''' </summary>
    Private Sub move_parameter_order(ByVal places)
        ' With no current cell there is no row to move.
        If IsNothing(ParamGrid.CurrentCell) Then Exit Sub
        Dim oldrow As Integer = ParamGrid.CurrentCell.RowIndex
        ' A fractional Val result is rounded when it is stored in the Integer: row 4 plus 2.5 is
        ' 6.5, which rounds to the even value 6.
        Dim newrow As Integer = oldrow + places
        ' The target is clamped to the grid: row 1 moved by -3 would be -2, so it goes to 0.
        If newrow < 0 Then newrow = 0
        If newrow > ParamGrid.Rows.Count - 1 Then newrow = ParamGrid.Rows.Count - 1

        ' The row is removed and then inserted at newrow. Because the count is restored, newrow is
        ' its final index. In 5 rows, moving row 1 by +2 removes it, leaving 4 rows, then inserts
        ' it at 3.
        Dim rw As DataGridViewRow = ParamGrid.Rows(oldrow)
        ParamGrid.Rows.RemoveAt(oldrow)
        ParamGrid.Rows.Insert(newrow, rw)

        ' Renumbers every row so that Order runs 1 to n with no gaps. Only the grid changes;
        ' ToolStripButton28_Click saves it.
        For i = 0 To ParamGrid.Rows.Count - 1
            ParamGrid.Rows(i).Cells("Order").Value = i + 1
        Next
        ' The current cell follows the moved row, so repeated clicks keep moving the same
        ' parameter.
        ParamGrid.CurrentCell = ParamGrid.Rows(newrow).Cells("Parameter")
    End Sub

    ''' <summary>
    ''' Saves the parameter order: each parameter's Order in [P01 Parameters] becomes its row's
    ''' Order in the grid.
    ''' </summary>
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        ' Commits any Order value still being typed before the rows are read.
        ParamGrid.EndEdit()
        If ParamGrid.Rows.Count = 0 Then Exit Sub

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        ' Each grid row's Order is written to the parameter row whose PID is in that grid row's
        ' PID cell.
        For i = 0 To ParamGrid.Rows.Count - 1
            qdf = db.CreateQueryDef("", "SELECT * from [P01 Parameters] where [PID] = [pPID]")
            qdf.Parameters("pPID").Value = ParamGrid.Rows(i).Cells("PID").Value
            rs = qdf.OpenRecordset()
            rs.Edit()
            rs.Fields("Order").Value = ParamGrid.Rows(i).Cells("Order").Value
            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            rs.Close()
        Next

        ' Every recordset was closed inside the loop; this releases only the last reference.
        rs = Nothing
        db.Close()
        db = Nothing

        ' Reloads the grid from the database so that it shows the order as saved.
        parameter_list_grid(ParamGrid)
    End Sub


#End Region

#Region "Parameter classes"


    ''' <summary>
    ''' The class name is taken from ToolStripTextBox4 and the class is added to the parameter
    ''' selected in ListBox6.
    ''' </summary>
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click

        'add a new class
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        add_class(PID, ListBox7, Me.ToolStripTextBox4.Text)


    End Sub

    ''' <summary>
    ''' Lists only the selected parameter's classes that match the filter text.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click

        'filter the classes list
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        parameter_classes_list(ListBox7, PID, Me.ToolStripTextBox4.Text)


    End Sub

    Private Sub ToolStripTextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox4.KeyPress

        If Asc(e.KeyChar) = 13 Then

            'filter the classes list
            ToolStripButton11_Click(sender, New System.EventArgs())

        End If

    End Sub


    ''' <summary>
    ''' Saves the grid's class-to-map conversions for the selected parameter and map data source.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click

        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData

        'save the map class conversion
        save_map_conversion(PID)

    End Sub

    ''' <summary>
    ''' Deletes this PID and GeoDataID's conversion rows whose "Do not delete" is "N". It then adds
    ''' or edits one row for each MapClassConvertGrid row, keyed by PID, CID and GeoDataID, and
    ''' makes sure [G03 PID-GeoDataID] holds a link row for the pair.
    ''' </summary>
    Private Sub save_map_conversion(ByVal PID)

        ' A map data source must be selected, because its ItemData is converted with CInt.
        Dim GeoDataID As Object = CInt(DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData)

        Dim dbEngine As Object = New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim CID As Object
        Dim sql As String

        'wipe the tables before saving edits
        sql = "SELECT * from [G05_GeoData conversion] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID

        Dim rs As DAO.Recordset = db.OpenRecordset(sql)
        If Not rs.EOF Then


            ' MoveLast makes RecordCount cover every matching row before the counted loop.
            rs.MoveLast()
            Dim count As Object = rs.RecordCount
            rs.MoveFirst()

            ' Visits exactly count rows. With 3 rows it checks rows 1, 2 and 3, and exits before
            ' the third MoveNext. MoveNext also moves past a row just deleted.
            Dim xrow2 As Object = 0
            Do
                xrow2 = xrow2 + 1

                ' Only rows marked "N" are removed; rows with any other mark are kept.
                If rs.Fields("Do not delete").Value = "N" Then rs.Delete()

                If xrow2 = count Then Exit Do

                rs.MoveNext()
            Loop


        End If
        rs.Close()


        ' Starts at row 0 and reads it before checking the count, so the grid must hold at least
        ' one row; setup_ClassConvert fills it with one row per class.
        Dim xrow As Object = -1
        Do


            xrow = xrow + 1
            CID = CInt(MapClassConvertGrid.Rows(xrow).Cells("CID").Value)

            sql = "SELECT * from [G05_GeoData conversion] where [PID] = " & PID & " and [CID] = " & CID & " and [GeoDataID] = " & GeoDataID

            rs = db.OpenRecordset(sql)

            ' New rows are marked "N", so the next save deletes and rewrites them. Edited rows
            ' keep the mark they already had.
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("Do not delete").Value = "N"
            Else
                rs.Edit()
            End If

            rs.Fields("GeoDataID").Value = GeoDataID
            rs.Fields("PID").Value = CType(PID, Integer)
            ' The parameter name is the selected ListBox6 item's text.
            rs.Fields("Parameter name").Value = Me.ListBox6.SelectedItem.ToString
            rs.Fields("GeoData lower").Value = MapClassConvertGrid.Rows(xrow).Cells("Lower").Value
            rs.Fields("GeoData upper").Value = MapClassConvertGrid.Rows(xrow).Cells("Upper").Value
            rs.Fields("GeoData value").Value = MapClassConvertGrid.Rows(xrow).Cells("GeoData value").Value
            rs.Fields("CID").Value = CType(MapClassConvertGrid.Rows(xrow).Cells("CID").Value, Integer)
            rs.Fields("Class name").Value = MapClassConvertGrid.Rows(xrow).Cells("Name").Value

            rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            rs.Close()

            ' Stops after the last grid row.
            If xrow = MapClassConvertGrid.Rows.Count - 1 Then Exit Do

        Loop

        'save to the parameter-geodataID link table
        sql = "SELECT * from [G03 PID-GeoDataID] where [PID] = " & PID & " and [GeoDataID] = " & GeoDataID
        rs = db.OpenRecordset(sql)
        ' Adds the PID and GeoDataID link row only if it is missing; otherwise it rewrites the
        ' same row, so each pair keeps one row.
        If rs.EOF Then
            rs.AddNew()
        Else
            rs.Edit()
        End If

        rs.Fields("PID").Value = CType(PID, Integer)
        rs.Fields("GeoDataID").Value = GeoDataID
        rs.Fields("Parameter name").Value = Me.ListBox6.SelectedItem.ToString
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        rs.Close()
        rs = Nothing

        db.Close()
        db = Nothing

    End Sub

    Private Sub ToolStripComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox3.SelectedIndexChanged

        ' Skipped while skipflag marks a refill in code.
        If skipflag = 1 Then Exit Sub

        'display map conversion
        Call display_map_conversion()

    End Sub

    Private Sub display_map_conversion()

        ' Both a parameter and a map data source are needed, because the grid is keyed by both.
        If Me.ListBox6.SelectedIndex = -1 Then Exit Sub
        If Me.ToolStripComboBox3.SelectedIndex = -1 Then Exit Sub

        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        Dim GeoDataID As Object = DirectCast(Me.ToolStripComboBox3.SelectedItem, clsItemData).ItemData
        setup_ClassConvert(PID, GeoDataID, Me.MapClassConvertGrid)

    End Sub


    ''' <summary>
    ''' Builds the class details grid, one row per field of [P02 Parameter classes] that can be
    ''' edited. The Parameter cell is the field name load_ClassDetailsGrid reads and the class save
    ''' writes.
    ''' </summary>
    Private Sub setup_ClassDetailsGrid()
        ' rowindex tracks the row just added.
        Dim rowindex
        ClassDetailsGrid.Rows.Clear()
        ClassDetailsGrid.Columns.Clear()
        ClassDetailsGrid.Columns.Add("Parameter", "Parameter")
        ClassDetailsGrid.Columns.Add("Value", "Value")
        ClassDetailsGrid.Columns("Parameter").ReadOnly = True

        ' Load and save go by the field name in the Parameter cell, not by row number, so a field
        ' name added here is read and written by load_ClassDetailsGrid and ToolStripButton8_Click
        ' without further changes.
        For Each fldname In New String() {"Class name", "Extended data 1", "Extended data 2"}
            ClassDetailsGrid.Rows.Add()
            rowindex = ClassDetailsGrid.Rows.Count - 1
            ClassDetailsGrid.Rows(rowindex).Cells("Parameter").Value = fldname
        Next

        ClassDetailsGrid.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ClassDetailsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub load_ClassDetailsGrid(ByVal PID, ByVal CID)
        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        ' Both IDs are passed as query parameters, so exactly the class row for this parameter and
        ' class is read.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID] and [CID] = [pCID]")
        qdf.Parameters("pPID").Value = PID
        qdf.Parameters("pCID").Value = CID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' A class listed under the parameter has its row, so the fields are read without an EOF
        ' check, as the other detail grids do.
        Dim xrow As Object = -1
        Do
            xrow = xrow + 1
            ' Each row's Parameter cell names the field whose value fills that row's Value cell.
            ClassDetailsGrid.Rows(xrow).Cells("Value").Value = rs.Fields(ClassDetailsGrid.Rows(xrow).Cells("Parameter").Value).Value
            If xrow = ClassDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' The class row is found by both IDs, so both lists need a selection.
        If Me.ListBox6.SelectedIndex = -1 Or Me.ListBox7.SelectedIndex = -1 Then Exit Sub
        ' Commits the cell being edited so that its typed text is saved.
        ClassDetailsGrid.EndEdit()

        'save the class's details
        Dim PID As Object = DirectCast(Me.ListBox6.SelectedItem, clsItemData).ItemData
        Dim CID As Object = DirectCast(Me.ListBox7.SelectedItem, clsItemData).ItemData
        Dim NewName As Object = ClassDetailsGrid.Rows(0).Cells("Value").Value
        ' Row 0 is Class name, as set up by setup_ClassDetailsGrid; an empty cell counts as blank.
        If NewName = "" Then MsgBox("Class name cannot be blank", MsgBoxStyle.Critical, "Class name") : Exit Sub

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID] and [CID] = [pCID]")
        qdf.Parameters("pPID").Value = PID
        qdf.Parameters("pCID").Value = CID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' Edits the class's existing row.
        rs.Edit()
        Dim xrow As Object = -1
        Do
            xrow = xrow + 1
            ' Each value is written to the field named in its row's Parameter cell.
            rs.Fields(ClassDetailsGrid.Rows(xrow).Cells("Parameter").Value).Value = ClassDetailsGrid.Rows(xrow).Cells("Value").Value
            If xrow = ClassDetailsGrid.Rows.Count - 1 Then Exit Do
        Loop
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' The list is reloaded so a renamed class shows its new name; skipflag keeps the selection
        ' change from reloading the details.
        skipflag = 1
        parameter_classes_list(ListBox7, PID, "")
        For i = 0 To ListBox7.Items.Count - 1
            ' Reselects the saved class by matching CID.
            If DirectCast(ListBox7.Items(i), clsItemData).ItemData = CID Then ListBox7.SelectedIndex = i
        Next
        skipflag = 0

    End Sub

    ''' <summary>
    ''' Adds a class named cname to parameter PID and lists the parameter's classes with the new
    ''' one selected. A blank name, or one the parameter already has, is refused.
    ''' </summary>
    Private Sub add_class(ByVal PID As Object, ByVal lst As ListBox, ByVal cname As Object)
        ' Blank names are refused before the database is opened.
        If cname = "" Then MsgBox("Class name cannot be blank", MsgBoxStyle.Critical, "Class name") : Exit Sub

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        ' The name check is per parameter, so another parameter may already have a class with this
        ' name.
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID] and [Class name] = [pname]")
        qdf.Parameters("pPID").Value = PID
        qdf.Parameters("pname").Value = cname
        Dim rs As DAO.Recordset = qdf.OpenRecordset()

        ' The name is already taken within this parameter.
        If Not rs.EOF Then
            MsgBox("That class name already exists for this parameter. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
            Exit Sub
        End If

        ' Only PID and Class name are set; the other fields of the new class keep their table
        ' defaults.
        rs.AddNew()
        rs.Fields("PID").Value = PID
        rs.Fields("Class name").Value = cname
        rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        ' The new row is the last one; its AutoNumber CID is read from there.
        rs.MoveLast()
        Dim CID As Object = rs.Fields("CID").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' Setting SelectedIndex raises SelectedIndexChanged; skipflag is not set here, so when lst
        ' is ListBox7, as when ToolStripButton10_Click calls this, the new class's details load at
        ' once.
        parameter_classes_list(lst, PID, "")
        For i = 0 To lst.Items.Count - 1
            If DirectCast(lst.Items(i), clsItemData).ItemData = CID Then lst.SelectedIndex = i
        Next

    End Sub

    ''' <summary>
    ''' Fills dgv with one row per class of parameter PID for map data source GeoDataID: the
    ''' class's CID and Name, and the Lower, Upper and GeoData value already saved in [G05_GeoData
    ''' conversion] for it, which save_map_conversion writes back.
    ''' </summary>
    Private Sub setup_ClassConvert(ByVal PID As Object, ByVal GeoDataID As Object, ByVal dgv As DataGridView)
        ' Columns are rebuilt on every call, so the grid matches the names save_map_conversion
        ' reads.
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Columns.Add("CID", "CID")
        dgv.Columns.Add("Name", "Name")
        dgv.Columns.Add("Lower", "Lower")
        dgv.Columns.Add("Upper", "Upper")
        dgv.Columns.Add("GeoData value", "GeoData value")
        ' CID and Name identify the class and are locked; Lower, Upper and GeoData value are the
        ' editable parts.
        dgv.Columns("CID").ReadOnly = True
        dgv.Columns("Name").ReadOnly = True

        Dim dbEngine As New DAO.DBEngine
        Dim db As DAO.Database = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")
        Dim qdf As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [P02 Parameter classes] where [PID] = [pPID]")
        qdf.Parameters("pPID").Value = PID
        Dim rs As DAO.Recordset = qdf.OpenRecordset()
        Dim rsG As DAO.Recordset
        Dim rowindex, CID

        ' One grid row per class of the parameter. Classes with no saved conversion for this
        ' GeoDataID keep empty cells.
        Do While Not rs.EOF
            CID = rs.Fields("CID").Value
            dgv.Rows.Add()
            rowindex = dgv.Rows.Count - 1
            dgv.Rows(rowindex).Cells("CID").Value = CID
            dgv.Rows(rowindex).Cells("Name").Value = rs.Fields("Class name").Value

            ' A temporary QueryDef is made for each class, keyed by PID, CID and GeoDataID.
            qdf = db.CreateQueryDef("", "SELECT * from [G05_GeoData conversion] where [PID] = [pPID] and [CID] = [pCID] and [GeoDataID] = [pGeoDataID]")
            qdf.Parameters("pPID").Value = PID
            qdf.Parameters("pCID").Value = CID
            qdf.Parameters("pGeoDataID").Value = GeoDataID
            rsG = qdf.OpenRecordset()
            ' Only the first matching conversion row is shown.
            If Not rsG.EOF Then
                dgv.Rows(rowindex).Cells("Lower").Value = rsG.Fields("GeoData lower").Value
                dgv.Rows(rowindex).Cells("Upper").Value = rsG.Fields("GeoData upper").Value
                dgv.Rows(rowindex).Cells("GeoData value").Value = rsG.Fields("GeoData value").Value
            End If
            rsG.Close()

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
        ' rsG was closed in the loop, or was never opened if the parameter has no classes.
        rsG = Nothing
        db.Close()
        db = Nothing

        ' All columns size to their content, including the editable ones.
        dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub


#End Region

End Class
