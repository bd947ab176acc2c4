''' <summary>
''' The program's input box. myinputbox_Type, set by the caller before ShowDialog, picks what it
''' asks for:
''' 1 = the arable area of the open file (TextBox1), kept in arable_area;
''' 2 = allocate the shapes of the map layer layertoview (in Amap_trans) to the features of the
'''     data file, and the PromptToLink choice;
''' 3 = a class of parameter myinputbox_PID (the crop species), starting from myinputbox_Text;
''' 4 = a line of text (TextBox1), under the caller's title and prompt (Label1), returned in
'''     myinputbox_Text;
''' 5 = the setting of option current_OPID, saved under its software variable name;
''' 6 = one item of ListBox3, filled by the caller, returned in myinputbox_ID and myinputbox_Text.
''' myinputbox_Cancel is True unless the box is closed with OK.
''' </summary>
Public Class frmMyInputBox

    Dim skipflag As Integer
    ' The shapefile being allocated (type 2), found in Amap_trans by its file name.
    Dim alloc_sf As MapWinGIS.Shapefile
    ' The option being set (type 5): its variable, data type, whether it is also kept in the
    ' user file, and the stored values behind the items of ComboBox1.
    Dim option_variable As String
    Dim option_type As String
    Dim option_in_user_file As Boolean
    Dim option_values As New List(Of Object)

    Private Sub frmMyInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Closing the box any other way than with OK counts as a cancel.
        myinputbox_Cancel = True
        skipflag = 1
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False

        Select Case myinputbox_Type
            Case 1
                Panel1.Visible = True
                Me.Text = "Arable area"
                Me.ClientSize = New Size(420, 150)
            Case 2
                Panel2.Visible = True
                Me.ClientSize = New Size(760, 480)
                setup_allocation()
            Case 3
                Panel3.Visible = True
                Me.ClientSize = New Size(480, 420)
                TextBox2.Text = ""
                parameter_classes_list(ListBox1, myinputbox_PID, "")
                select_current_class()
            Case 4
                Panel1.Visible = True
                Me.ClientSize = New Size(420, 150)
            Case 5
                Panel5.Visible = True
                Me.ClientSize = New Size(480, 300)
                setup_option()
            Case 6
                Panel6.Visible = True
                Me.Text = "Select"
                Me.ClientSize = New Size(420, 360)
                If ListBox3.Items.Count > 0 Then ListBox3.SelectedIndex = 0
        End Select
        ' Callers that give no place get the box in the middle of the screen.
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        skipflag = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' OK: the entry is checked and handed back; a box left open after a message keeps the
        ' caller waiting until the entry is right or the box is cancelled.
        Select Case myinputbox_Type
            Case 1
                Dim area_text As String = Trim(TextBox1.Text)
                ' An empty entry clears the area, which is shown blank as 0 is.
                If area_text = "" Then
                    arable_area = 0
                ElseIf IsNumeric(area_text) Then
                    arable_area = CDbl(area_text)
                Else
                    MsgBox("Please enter the arable area as a number of hectares.", MsgBoxStyle.Critical, "Arable area")
                    Exit Sub
                End If
                myinputbox_Text = area_text
            Case 2
                PromptToLink = CheckBox1.Checked
            Case 3
                If ListBox1.SelectedIndex = -1 Then
                    MsgBox("Please select an item from the list.", MsgBoxStyle.Critical, Me.Text)
                    Exit Sub
                End If
                myinputbox_Text = ListBox1.SelectedItem.ToString
                myinputbox_ID = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
            Case 4
                myinputbox_Text = Trim(TextBox1.Text)
            Case 5
                If save_option() = False Then Exit Sub
            Case 6
                If ListBox3.SelectedIndex = -1 Then
                    MsgBox("Please select an item from the list.", MsgBoxStyle.Critical, Me.Text)
                    Exit Sub
                End If
                myinputbox_ID = CInt(CType(ListBox3.SelectedItem, clsItemData).ItemData)
                myinputbox_Text = ListBox3.SelectedItem.ToString
        End Select
        myinputbox_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        myinputbox_Cancel = True
        Me.Close()
    End Sub

#Region "Type 3 - parameter classes"

    Private Sub select_current_class()
        ' The class the cell holds now is selected, e.g. the crop already chosen for the field.
        Dim i As Object
        If IsNothing(myinputbox_Text) Then Exit Sub
        For i = 0 To ListBox1.Items.Count - 1
            If ListBox1.Items(i).ToString = myinputbox_Text Then
                ListBox1.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If skipflag = 1 Then Exit Sub
        parameter_classes_list(ListBox1, myinputbox_PID, TextBox2.Text)
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex <> -1 Then Button1_Click(sender, New System.EventArgs)
    End Sub

#End Region

#Region "Type 6 - pick from ListBox3"

    Private Sub ListBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox3.DoubleClick
        If ListBox3.SelectedIndex <> -1 Then Button1_Click(sender, New System.EventArgs)
    End Sub

#End Region

#Region "Type 5 - option setting"

    Private Sub setup_option()
        Dim DBE As DAO.DBEngine
        Dim db As DAO.Database
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset
        Dim stored As Object
        Dim i As Object

        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=<password>")

        qdf = db.CreateQueryDef("", "PARAMETERS [which_OPID] Long; SELECT * from [O1 Options and settings] where [OPID] = [which_OPID]")
        qdf.Parameters("which_OPID").Value = CLng(current_OPID)
        rs = qdf.OpenRecordset()
        If rs.EOF Then
            rs.Close()
            db.Close()
            MsgBox("This setting is not in the options table.", MsgBoxStyle.Critical, "Options and settings")
            Button1.Enabled = False
            Exit Sub
        End If
        Me.Text = rs.Fields("Option title").Value & ""
        Label2.Text = rs.Fields("Option title").Value & ""
        Label3.Text = rs.Fields("Description").Value & ""
        option_variable = rs.Fields("Software variable name").Value & ""
        option_type = rs.Fields("Data type").Value & ""
        option_in_user_file = (rs.Fields("Stored in user file").Value & "" = "Y")
        rs.Close()

        ' An option with items is set by picking one; the item's conversion value is what is
        ' stored, e.g. the number of a background map.
        ComboBox1.Items.Clear()
        option_values.Clear()
        qdf = db.CreateQueryDef("", "PARAMETERS [which_OPID] Long; SELECT * from [O2 Option items] where [OPID] = [which_OPID]")
        qdf.Parameters("which_OPID").Value = CLng(current_OPID)
        rs = qdf.OpenRecordset()
        Do While Not rs.EOF
            ComboBox1.Items.Add(rs.Fields("Item name").Value & "")
            option_values.Add(rs.Fields("Conversion value").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        db = Nothing

        ' The stored setting is the one in the user's settings; the loaded value stands in
        ' while none has been saved yet.
        stored = ""
        If Options_dictionary.ContainsKey(option_variable) Then stored = Options_dictionary(option_variable)
        stored = GetSetting(Application.ProductName, "Settings", option_variable, stored & "")

        ComboBox1.Visible = False
        CheckBox2.Visible = False
        TextBox3.Visible = False
        If option_values.Count > 0 Then
            ComboBox1.Visible = True
            For i = 0 To option_values.Count - 1
                If same_option_value(option_values(i), stored) Then
                    ComboBox1.SelectedIndex = i
                    Exit For
                End If
            Next
        ElseIf option_type = "Boolean" Then
            CheckBox2.Visible = True
            CheckBox2.Text = Label2.Text
            If stored & "" <> "" Then CheckBox2.Checked = CBool(stored)
        Else
            TextBox3.Visible = True
            TextBox3.Text = stored & ""
        End If
    End Sub

    Private Function same_option_value(ByVal a As Object, ByVal b As Object) As Boolean
        ' Numbers match by value, so a stored "13" finds the item with conversion value 13.
        If IsNumeric(a) And IsNumeric(b) Then Return CDbl(a) = CDbl(b)
        Return (a & "") = (b & "")
    End Function

    Private Function save_option() As Boolean
        Dim newvalue As Object
        If option_variable = "" Then Return False
        If ComboBox1.Visible Then
            If ComboBox1.SelectedIndex = -1 Then
                MsgBox("Please select a setting from the list.", MsgBoxStyle.Critical, Me.Text)
                Return False
            End If
            newvalue = option_values(ComboBox1.SelectedIndex)
        ElseIf CheckBox2.Visible Then
            newvalue = CheckBox2.Checked
        Else
            newvalue = Trim(TextBox3.Text)
            If option_type = "Integer" Or option_type = "Double" Then
                If Not IsNumeric(newvalue) Then
                    MsgBox("Please enter a number.", MsgBoxStyle.Critical, Me.Text)
                    Return False
                End If
                If option_type = "Integer" Then
                    newvalue = CInt(newvalue)
                Else
                    newvalue = CDbl(newvalue)
                End If
            End If
        End If

        SaveSetting(Application.ProductName, "Settings", option_variable, CStr(newvalue))
        ' The program's variable of the same name takes the new setting (an option such as
        ' US_BackgroundMap that is only kept in the settings has none), and options that travel
        ' with the data file are written into the open file as well.
        Options_dictionary(option_variable) = newvalue
        Dim setting_variable As System.Reflection.FieldInfo = GetType(modMain).GetField(option_variable)
        If Not IsNothing(setting_variable) Then setting_variable.SetValue(Nothing, CTypeDynamic(newvalue, setting_variable.FieldType))
        If option_in_user_file = True And current_fmdb <> "" Then store_file_settings(current_fmdb)
        myinputbox_Text = CStr(newvalue)
        Return True
    End Function

#End Region

#Region "Type 2 - allocate map shapes to features"

    Private Sub setup_allocation()
        Dim i As Object
        Dim lh As Object
        Dim sf As MapWinGIS.Shapefile

        alloc_sf = Nothing
        If Not IsNothing(Amap_trans) Then
            For i = 0 To Amap_trans.NumLayers - 1
                lh = Amap_trans.get_LayerHandle(i)
                sf = Amap_trans.get_Shapefile(lh)
                If Not IsNothing(sf) Then
                    If sf.Filename = layertoview Then
                        alloc_sf = sf
                        Exit For
                    End If
                End If
            Next
        End If
        CheckBox1.Checked = PromptToLink
        If IsNothing(alloc_sf) Or current_fmdb = "" Then
            ToolStripButton1.Enabled = False
            ToolStripButton2.Enabled = False
            Exit Sub
        End If

        ToolStripComboBox16.Items.Clear()
        ToolStripComboBox16.Items.Add(New clsItemData("All features", 1))
        ToolStripComboBox16.Items.Add(New clsItemData("Unallocated (this layer)", 2))
        ToolStripComboBox16.Items.Add(New clsItemData("Unallocated (all layers)", 3))
        ToolStripComboBox16.SelectedIndex = 0

        ShapeGrid.Columns.Clear()
        ShapeGrid.Columns.Add("SID", "SID")
        ShapeGrid.Columns.Add("LID", "LID")
        ShapeGrid.Columns.Add("Land name", "Land name")
        FeatureGrid.Columns.Clear()
        FeatureGrid.Columns.Add("LID", "LID")
        FeatureGrid.Columns.Add("Land name", "Land name")

        load_ShapeGrid()
        load_FeatureGrid()
    End Sub

    Private Sub load_ShapeGrid()
        ' One row per shape of the layer, with the feature it is linked to. LID 0 is a shape not
        ' yet linked, e.g. one just drawn.
        Dim LID_idx As Object = get_field_index_from_name(alloc_sf, "LID")
        Dim name_idx As Object = get_field_index_from_name(alloc_sf, "Land name")
        Dim i, j As Object
        ShapeGrid.Rows.Clear()
        For i = 0 To alloc_sf.NumShapes - 1
            j = ShapeGrid.Rows.Add()
            ShapeGrid.Rows(j).Cells("SID").Value = i
            If LID_idx <> -1 Then ShapeGrid.Rows(j).Cells("LID").Value = alloc_sf.CellValue(LID_idx, i)
            If name_idx <> -1 Then ShapeGrid.Rows(j).Cells("Land name").Value = alloc_sf.CellValue(name_idx, i)
        Next
        ShapeGrid.Columns("Land name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub load_FeatureGrid()
        Dim db As DAO.Database
        Dim DBE As DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim case_area, LID, include As Object
        Dim j As Object

        case_area = CInt(CType(ToolStripComboBox16.SelectedItem, clsItemData).ItemData)
        FeatureGrid.Rows.Clear()
        DBE = New DAO.DBEngine
        db = DBE.OpenDatabase(current_fmdb)
        rs = db.OpenRecordset("SELECT * from [Land]")
        Do While Not rs.EOF
            LID = rs.Fields("LID").Value
            include = True
            ' 2 leaves out features already on this layer, 3 those on any layer of the project.
            If case_area = 2 Or (case_area = 3 And current_project = "") Then
                If is_LID_on_map(LID, alloc_sf.Filename) = True Then include = False
            ElseIf case_area = 3 Then
                If is_LID_on_any_layers(LID) = True Then include = False
            End If
            If include = True Then
                j = FeatureGrid.Rows.Add()
                FeatureGrid.Rows(j).Cells("LID").Value = LID
                FeatureGrid.Rows(j).Cells("Land name").Value = rs.Fields("Land name").Value
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        db = Nothing
        FeatureGrid.Columns("Land name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub ToolStripComboBox16_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox16.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        load_FeatureGrid()
    End Sub

    Private Sub ShapeGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShapeGrid.SelectionChanged
        ' The chosen shapes are selected on the map too, so the user can see which one is which.
        If skipflag = 1 Or IsNothing(alloc_sf) Then Exit Sub
        Dim r As DataGridViewRow
        alloc_sf.SelectNone()
        For Each r In ShapeGrid.SelectedRows
            alloc_sf.ShapeSelected(CInt(r.Cells("SID").Value)) = True
        Next
        Amap_trans.Redraw()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Links the selected shapes to the selected feature: its LID and land name go into the
        ' shapes' attribute table.
        If IsNothing(FeatureGrid.CurrentRow) Then
            MsgBox("Please select the feature to link the shapes to.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        If ShapeGrid.SelectedRows.Count = 0 Then
            MsgBox("Please select the shapes to link.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        set_shapes_LID(FeatureGrid.CurrentRow.Cells("LID").Value, FeatureGrid.CurrentRow.Cells("Land name").Value & "")
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Unlinks the selected shapes: LID 0 with no land name.
        If ShapeGrid.SelectedRows.Count = 0 Then
            MsgBox("Please select the shapes to unlink.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        set_shapes_LID(0, "")
    End Sub

    Private Sub set_shapes_LID(ByVal LID As Object, ByVal land_name As String)
        Dim LID_idx As Object = get_field_index_from_name(alloc_sf, "LID")
        Dim name_idx As Object = get_field_index_from_name(alloc_sf, "Land name")
        Dim r As DataGridViewRow
        Dim sid As Object
        If LID_idx = -1 Or name_idx = -1 Then
            MsgBox("This map layer has no LID and Land name fields to link features with.", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        alloc_sf.StartEditingTable()
        For Each r In ShapeGrid.SelectedRows
            sid = CInt(r.Cells("SID").Value)
            alloc_sf.EditCellValue(LID_idx, sid, LID)
            alloc_sf.EditCellValue(name_idx, sid, land_name)
            r.Cells("LID").Value = LID
            r.Cells("Land name").Value = land_name
        Next
        alloc_sf.StopEditingTable(True)
        ' The unallocated lists change with every link.
        If CInt(CType(ToolStripComboBox16.SelectedItem, clsItemData).ItemData) <> 1 Then load_FeatureGrid()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The choice holds however the box is closed.
        If skipflag = 1 Then Exit Sub
        PromptToLink = CheckBox1.Checked
    End Sub

#End Region

End Class
