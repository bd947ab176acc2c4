' Lets an administrator manage impact equation factors and the equation stored for each feature
' and impact pair, reading and writing an Access database through DAO. Each database routine opens
' its own DBEngine and database on modMain.efadb, works through one or more recordsets, and closes
' the database before returning. Picking a feature refills the impact combo, and picking a feature
' or a factor then calls display_impact_factor_data, which loads only the tab currently shown. The
' shared skipflag is 1 while the form fills its lists, so the change handlers that test it do
' nothing until loading ends. Equation factor rows are held in EquationGrid until save_equation
' replaces the stored rows for the pair.
Partial Public Class frmAdminImpact
    Inherits System.Windows.Forms.Form

    Private Sub frmAdminImpact_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        ' The form is the primary screen size less 120 pixels each way and sits 60 pixels in,
        ' leaving a 60 pixel margin on every side; a 1920 by 1080 screen gives an 1800 by 960
        ' form.
        Me.Width = Screen.PrimaryScreen.Bounds.Width - 120
        Me.Height = Screen.PrimaryScreen.Bounds.Height - 120
        Me.Location = New Point(60, 60)
        feature_list_toolstrip_combobox(ToolStripComboBox1, False, False)
        ' Relies on the fill call having selected an item; a null SelectedItem makes the ItemData
        ' access throw.
        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        ' Zero is passed in the impact ID position, where the change handler passes the previously
        ' selected impact.
        Impacts_for_feature_toolstripcombo(ToolStripComboBox2, FID, 0, ShowInactiveImpactsToolStripMenuItem.Checked)

        Factor_list(ListBox1, "", "", False, 0, 0)
        parameter_list_Toolstrip(ToolStripComboBox10, 1)
        parameter_list_Toolstrip(ToolStripComboBox5, 0)
        crop_details_toolstripcombo(ToolStripComboBox3)
        crop_details_toolstripcombo(ToolStripComboBox4)

        skipflag = 0
    End Sub

#Region "EQUATION"
    ''' <summary>
    ''' Paste to the data grid 
    ''' </summary>
    ''' <param name="dgv">Datagrid to paste to</param>
    Public Sub PasteData(ByRef dgv As DataGridView)
        Dim MyClipboardText As String
        MyClipboardText = Clipboard.GetText()
        Dim RowSplitter As Char() = New Char() {Environment.NewLine}
        Dim MyData As String() = MyClipboardText.Split(RowSplitter)

        ' Any exception, including running past the last grid row or column, ends pasting with a
        ' message. Cells already written keep their new values.
        Try
            ' The first entry in SelectedCells is the top-left anchor of the paste; with no
            ' selected cell this throws and the catch reports it.
            Dim CurrentRow As Integer = dgv.SelectedCells(0).RowIndex
            Dim CurrentColumn As Integer = dgv.SelectedCells(0).ColumnIndex
            For Line As Integer = 0 To MyData.Length - 1
                ' Clipboard text from a spreadsheet usually ends with a line break, which leaves a
                ' final piece holding only a line feed; skipping it stops an empty row being
                ' written. Example: "a<tab>b CR LF c<tab>d CR LF" splits into "a<tab>b", "LF
                ' c<tab>d" and "LF", and only the first two are pasted.
                If Line = MyData.Length - 1 AndAlso MyData(Line).Replace(vbLf, "") = "" Then Exit For
                Dim ColumnSplitter As Char() = New Char() {vbTab}
                Dim MyData1 As String() = MyData(Line).Split(ColumnSplitter)
                Dim ColumnCounter As Integer = CurrentColumn
                For i As Integer = 0 To MyData1.Length - 1
                    With dgv(ColumnCounter, CurrentRow)
                        ' TrimStart removes the leftover line feed from the first cell of each
                        ' row, and also any leading spaces in every cell.
                        .Value = MyData1(i).TrimStart()
                    End With
                    ColumnCounter += 1
                Next
                ' Each clipboard line fills the next grid row, starting again at the anchor
                ' column; no rows or columns are added to the grid.
                CurrentRow += 1
            Next
        Catch ex As Exception
            MsgBox("The paste could not be completed: " & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Paste")
        End Try
    End Sub

#End Region

#Region "IMPACTS"
    ''' <summary>
    ''' Show list of impacts for a feature when feature is changed
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Then
        Else
            Dim ID As Object
            Dim FID As Object
            FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            ID = Nothing
            ' ID stays Nothing when no impact is selected or the impact list is empty; otherwise
            ' the current impact's ID is passed to the refill call.
            If IsNothing(ToolStripComboBox2.SelectedIndex) = False Then
                If ToolStripComboBox2.SelectedIndex <> -1 Then           'on change
                    If ToolStripComboBox2.Items.Count > 0 Then           'on change
                        ID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
                    End If
                End If
            End If

            Impacts_for_feature_toolstripcombo(ToolStripComboBox2, FID, ID, ShowInactiveImpactsToolStripMenuItem.Checked)

            ' Reloads the active tab for the newly chosen feature, or does nothing if the refill
            ' left no impact or factor selected.
            display_impact_factor_data()
        End If
    End Sub

#End Region

#Region "Impact factors"
    ''' <summary>
    ''' Adds a new factor named from ToolStripTextBox1 to the factors table; a blank name is
    ''' ignored.
    ''' </summary>
    Private Sub ToolStripButton9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        If ToolStripTextBox1.Text = "" Then Exit Sub

        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        'check the Factorname does not already exist - it should be unique.
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [Factor name] = '" & Replace(ToolStripTextBox1.Text, "'", "''") & "'"

        ' Single quotes in the name are doubled so they stay inside the SQL string literal; any
        ' returned row means the name is already in use.
        Dim recset As DAO.Recordset = efaDB.OpenRecordset(sSQL)
        If recset.EOF = False Then
            MsgBox("That Factor name name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
            recset.Close()
            recset = Nothing
            'close database
            efaDB.Close()
            efaDB = Nothing
            Exit Sub
        End If

        ' When no row matched, the recordset from the name check is reused for the insert. New
        ' factors start with Best case direction 1 and Best or worst only 0, which
        ' get_factor_details shows as CheckBox1 checked and CheckBox2 unchecked.
        recset.AddNew()
        recset.Fields("Factor name").Value = ToolStripTextBox1.Text
        recset.Fields("Best case direction").Value = 1
        recset.Fields("Best or worst only").Value = 0
        recset.Update()

        recset.Close()
        recset = Nothing
        'close database
        efaDB.Close()
        efaDB = Nothing

        ' When the menu option is checked the list is reloaded filtered to the current feature and
        ' impact, which needs both combos to have a selection or the ItemData access throws.
        If ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = True Then
            Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
            Factor_list(ListBox1, ToolStripTextBox1.Text, "", True, FID, IID)
        Else
            Factor_list(ListBox1, ToolStripTextBox1.Text, "", False, 0, 0)
        End If
        load_Impact_factor_attributes() 'refresh the list of factors to include the new factor
    End Sub

    ''' <summary>
    ''' Reloads ListBox1 with the textbox text as the second text argument instead of the first,
    ''' using the same feature and impact filter choice as the add and save handlers.
    ''' </summary>
    Private Sub ToolStripButton7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        If ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = True Then
            Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, True, FID, IID)
        Else
            Factor_list(ListBox1, "", ToolStripTextBox1.Text, False, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Saves edits to the selected factor: the name from TextBox3 and the two flags from CheckBox1
    ''' and CheckBox2. A blank name or no selected factor ends the handler unchanged.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        If TextBox3.Text = "" Then Exit Sub
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim ID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData
        Dim nme As Object = ListBox1.SelectedItem.ToString
        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        'check the Factorname does not already exist - it should be unique.
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [Factor name] = '" & Replace(TextBox3.Text, "'", "''") & "'"

        Dim recset As DAO.Recordset = efaDB.OpenRecordset(sSQL)
        If recset.EOF = False Then
            ' DAO's RecordCount only counts rows visited so far, so MoveLast is needed before it
            ' gives the full match count.
            recset.MoveLast()
            Dim ct As Object = recset.RecordCount
            recset.MoveFirst()
            ' Rows with the new name are walked one by one; the selected factor's own row is
            ' allowed, so saving with an unchanged name passes, but any other row with that name
            ' stops the save.
            For j As Object = 1 To ct
                If recset.Fields("FactorID").Value = ID Then
                    'selection is the current item can ignore.
                Else
                    MsgBox("That Factor name already exists. Please enter another name.", MsgBoxStyle.Exclamation, "Name already exists")
                    recset.Close()
                    recset = Nothing
                    'close database
                    efaDB.Close()
                    efaDB = Nothing
                    Exit Sub
                End If
                recset.MoveNext()
            Next
            recset.Close()
        End If
        ' ID goes into the SQL unquoted, so FactorID is compared as a number.
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [FactorID] = " & ID
        recset = efaDB.OpenRecordset(sSQL)
        recset.Edit()
        recset.Fields("Factor name").Value = TextBox3.Text
        ' Checked stores 1 and unchecked stores 2; get_factor_details treats 1 and null as checked
        ' and every other value as unchecked, so the two round-trip.
        If CheckBox1.Checked = True Then
            recset.Fields("Best case direction").Value = 1
        Else
            recset.Fields("Best case direction").Value = 2
        End If

        ' Checked stores 1 and unchecked stores 0; get_factor_details shows null as unchecked.
        If CheckBox2.Checked = True Then
            recset.Fields("Best or worst only").Value = 1
        Else
            recset.Fields("Best or worst only").Value = 0
        End If

        recset.Update()
        recset.Close()
        recset = Nothing
        'close database
        efaDB.Close()
        efaDB = Nothing
        ' The list is reloaded with the saved name passed in, using the same feature and impact
        ' filter choice as after adding a factor.
        If ListFactorsForFeatureimpactOnlyToolStripMenuItem.Checked = True Then
            Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
            Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
            Factor_list(ListBox1, TextBox3.Text, "", True, FID, IID)
        Else
            Factor_list(ListBox1, TextBox3.Text, "", False, 0, 0)
        End If
        load_Impact_factor_attributes() 'refresh the list of factors to include the new factor
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the grid with six columns whose names are the keys used by Cells lookups in
    ''' ToolStripButton35_Click, save_equation and get_equation; renaming a column here breaks those
    ''' lookups.
    ''' </summary>
    Sub setup_EquationGrid()
        EquationGrid.Rows.Clear()
        EquationGrid.Columns.Clear()
        EquationGrid.Columns.Add("Factor type", "Factor type")
        EquationGrid.Columns.Add("Factor", "Factor")
        EquationGrid.Columns.Add("Factor ID", "Factor ID")
        EquationGrid.Columns.Add("Handle", "Handle")
        EquationGrid.Columns.Add("Source", "Source")
        EquationGrid.Columns.Add("Multi-select Data Option", "Multi-select Data Option")
    End Sub

    ''' <summary>
    ''' Appends the selected factor to the equation grid; a feature, an impact and a factor must all
    ''' be selected or the ItemData access throws. The Handle cell is left for the user to fill in.
    ''' </summary>
    Private Sub ToolStripButton35_Click(sender As Object, e As EventArgs) Handles ToolStripButton35.Click
        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        Dim FACID As Object = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        EquationGrid.Rows.Add()
        Dim i As Object = EquationGrid.Rows.Count - 1

        EquationGrid.Rows(i).Cells("Factor type").Value = 1   ' find the required value in the data table associated with the factor
        EquationGrid.Rows(i).Cells("Factor").Value = ListBox1.SelectedItem.ToString
        EquationGrid.Rows(i).Cells("Factor ID").Value = FACID
        ' Source is 2 when the lookup table has a row for this feature, impact and factor, and 1
        ' otherwise.
        EquationGrid.Rows(i).Cells("Source").Value = determine_Factor_Source(FID, IID, FACID) 'look up the value in the table.
        EquationGrid.Rows(i).Cells("Multi-select Data Option").Value = 0 'default 
    End Sub

    ''' <summary>
    ''' Returns 2 if the feature-lookup-factor table holds any row matching all three IDs, else 1;
    ''' the IDs are concatenated unquoted, so they must be numeric.
    ''' </summary>
    Private Function determine_Factor_Source(FID As Object, IID As Object, FactorID As Object) As Object
        determine_Factor_Source = 1
        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        sSQL = "SELECT * from [I06 Impact Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        'Open a table-type/dynaset-type recordset.
        Dim rs As DAO.Recordset
        rs = efaDB.OpenRecordset(sSQL)
        If rs.EOF = False Then
            determine_Factor_Source = 2
        Else
            determine_Factor_Source = 1
        End If
        rs.Close()
        rs = Nothing
        efaDB.Close()
        efaDB = Nothing
    End Function

    ''' <summary>
    ''' Checks handles against the equation text, then inserts or updates the equation row for the
    ''' feature and impact, deletes all allocated factor rows for the pair, and writes one row per
    ''' grid row. Missing handles only raise a warning, and the save goes ahead.
    ''' </summary>
    Private Sub save_equation()
        ' EndEdit commits the cell still being edited, so a handle typed but not yet left is
        ' included in both the check and the save.
        EquationGrid.EndEdit()
        Dim FID As Object = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        Dim IID As Object = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        If EquationGrid.Rows.Count > 0 Then
            Dim tt As Object = -1
            Do
                tt += 1
                Dim hh As Object = EquationGrid.Rows(tt).Cells("Handle").Value
                ' DBNull, "NA" and empty handles are not checked; a cell never set holds Nothing,
                ' which compares as an empty string and is also skipped.
                If IsDBNull(hh) Then
                    'Is NULL
                Else
                    If hh = "NA" Then
                    ElseIf CStr(hh) = "" Then
                    Else
                        ' InStr is a plain substring test, so handle "A" passes for any equation
                        ' containing the letter A, even inside "AB".
                        Dim p As Object = InStr(TextBox5.Text, hh)
                        If p = 0 Then
                            MsgBox("Handle: " & hh & " is not in the equation.", MsgBoxStyle.Critical, "Missing handle")
                        End If
                    End If
                End If
                ' The loop exits once tt reaches the last row index; the Count check before it
                ' keeps an empty grid from reading row 0.
                If tt = EquationGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If

        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        sSQL = "SELECT * from [I03 Impact Equations] where [FID] = " & FID & " and [IID] = " & IID
        'Open a table-type/dynaset-type recordset.
        Dim recset As DAO.Recordset
        recset = efaDB.OpenRecordset(sSQL)

        ' With no stored equation a row is added; otherwise the first matching row is edited.
        If recset.EOF = True Then
            recset.AddNew()
        Else
            recset.Edit()
        End If
        recset.Fields("FID").Value = FID
        recset.Fields("IID").Value = IID
        recset.Fields("Equation").Value = TextBox5.Text
        recset.Fields("Notes").Value = EQnotes.Text
        recset.Update()
        recset.Close()

        sSQL = "SELECT * from [I04 Impact Equation Factors Allocated] where [FID] = " & FID & " and [IID] = " & IID
        recset = efaDB.OpenRecordset(sSQL)
        If recset.EOF = False Then
            ' MoveLast fills RecordCount so the delete loop knows when to stop. With three rows,
            ' each pass deletes the current row and moves on, and the third pass exits before
            ' moving past the end.
            recset.MoveLast()
            Dim ct As Object = recset.RecordCount
            recset.MoveFirst()
            Dim j As Object = 0
            Do
                j += 1
                recset.Delete()
                If j = ct Then Exit Do
                recset.MoveNext()
            Loop
        End If
        ' New rows go through the same recordset that was just emptied; grid cell values are
        ' copied as they are, so empty cells are stored without conversion.
        If EquationGrid.Rows.Count > 0 Then
            Dim tt As Object = -1
            Do
                tt += 1
                recset.AddNew()
                recset.Fields("FID").Value = FID
                recset.Fields("IID").Value = IID
                recset.Fields("Factor type").Value = EquationGrid.Rows(tt).Cells("Factor type").Value
                recset.Fields("Factor name").Value = EquationGrid.Rows(tt).Cells("Factor").Value
                recset.Fields("Factor ID").Value = EquationGrid.Rows(tt).Cells("Factor ID").Value
                recset.Fields("Factor handle").Value = EquationGrid.Rows(tt).Cells("Handle").Value
                recset.Fields("Source").Value = EquationGrid.Rows(tt).Cells("Source").Value
                recset.Fields("MultiMinMaxAv").Value = EquationGrid.Rows(tt).Cells("Multi-select Data Option").Value
                recset.Update()
                If tt = EquationGrid.Rows.Count - 1 Then Exit Do
            Loop
        End If

        recset.Close()
        recset = Nothing
        'close database
        efaDB.Close()
        efaDB = Nothing
    End Sub


    ''' <summary>
    ''' Ignored while skipflag is 1 so that list fills during load do not trigger database reads.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If skipflag = 1 Then
        Else
            display_impact_factor_data()
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless both a factor and an impact are selected, then loads data only for the
    ''' visible tab: factor details, equation, feature lookup data, or parameters and class scores.
    ''' </summary>
    Private Sub display_impact_factor_data()
        Dim fct As Object
        Dim FID As Object
        Dim IID As Object
        If IsNothing(ListBox1.SelectedItem) = True Then Exit Sub
        If IsNothing(ToolStripComboBox2.SelectedItem) = True Then Exit Sub
        FID = CInt(CType(ToolStripComboBox1.SelectedItem, clsItemData).ItemData)
        IID = CInt(CType(ToolStripComboBox2.SelectedItem, clsItemData).ItemData)
        fct = CType(ListBox1.SelectedItem, clsItemData).ItemData

        If TabControl1.SelectedIndex = 0 Then 'check which tab 
            get_factor_details()
        End If

        If TabControl1.SelectedIndex = 1 Then   'check which tab 
            setup_EquationGrid()
            ' get_equation also rebuilds the grid itself before filling it.
            get_equation(FID, IID)
        End If

        If TabControl1.SelectedIndex = 2 Then   'check which tab 
            ' This call takes the impact ID before the feature ID, unlike the other loaders.
            get_feature_lookup_factor_data(IID, FID, fct)
        End If


        If TabControl1.SelectedIndex = 3 Then   'check which tab 
            reset_ParameterWeightGrid()
            reset_ClassScoreGrid(FID, IID, fct, Nothing)
            get_RF_parameters(FID, IID, fct)
        End If

    End Sub

    ''' <summary>
    ''' Fills TextBox3, CheckBox1 and CheckBox2 from the selected factor's row; Button6_Click writes
    ''' the same fields back.
    ''' </summary>
    Private Sub get_factor_details()
        ' Here FACID holds the selected factor's ID, which is matched against FactorID.
        Dim FACID As Object = CType(ListBox1.SelectedItem, clsItemData).ItemData
        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        sSQL = "SELECT * from [I02 Impact Equation Factors List] where [FactorID] = " & FACID
        'Open a table-type/dynaset-type recordset.
        Dim rs As DAO.Recordset
        rs = efaDB.OpenRecordset(sSQL)
        ' Assumes the factor row exists; reading fields from an empty DAO recordset raises an
        ' error.
        TextBox3.Text = rs.Fields("Factor name").Value
        ' A null direction is shown as checked, the same as 1; the 2 that Button6_Click writes for
        ' unchecked shows as unchecked.
        If IsDBNull(rs.Fields("Best case direction").Value) = False Then
            If rs.Fields("Best case direction").Value = 1 Then
                CheckBox1.Checked = True
            Else
                CheckBox1.Checked = False
            End If
        Else
            CheckBox1.Checked = True
        End If
        If IsDBNull(rs.Fields("Best or worst only").Value) = False Then
            If rs.Fields("Best or worst only").Value = 1 Then
                CheckBox2.Checked = True
            Else
                CheckBox2.Checked = False
            End If
        Else
            CheckBox2.Checked = False
        End If
        rs.Close()
        rs = Nothing

        'close database
        efaDB.Close()
        efaDB = Nothing
    End Sub

    ''' <summary>
    ''' Clears the equation text, notes and grid, then fills them from the stored equation row and
    ''' the allocated factor rows for the feature and impact; with no stored rows they stay empty.
    ''' </summary>
    Private Sub get_equation(FID As Object, IID As Object)
        setup_EquationGrid()
        TextBox5.Text = ""
        EQnotes.Text = ""
        Dim j As Object
        Dim ctr As Object
        Dim sSQL As String
        'create a database instance
        Dim efaDBe As New DAO.DBEngine
        'create new db password set (dbname, exclusive mode,read only, connection)
        Dim efaDB As DAO.Database = efaDBe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
        sSQL = "SELECT * from [I03 Impact Equations] where [FID] = " & FID & " and [IID] = " & IID
        'Open a table-type/dynaset-type recordset.
        Dim rs As DAO.Recordset
        rs = efaDB.OpenRecordset(sSQL)
        If rs.EOF = True Then
            rs.Close()
        Else
            TextBox5.Text = rs.Fields("Equation").Value
            ' Notes is checked for null before assignment; Equation is assigned directly.
            If IsDBNull(rs.Fields("Notes").Value) = False Then EQnotes.Text = rs.Fields("Notes").Value
            rs.Close()

        End If


        sSQL = "SELECT * from [I04 Impact Equation Factors Allocated] where [FID] = " & FID & " and [IID] = " & IID
        'Open a table-type/dynaset-type recordset.
        rs = efaDB.OpenRecordset(sSQL)
        If rs.EOF = True Then
            rs.Close()
        Else
            ' MoveLast gives the full RecordCount, and the loop then adds one grid row per record,
            ' stopping at the last one without moving past it.
            rs.MoveLast()
            ctr = rs.RecordCount
            rs.MoveFirst()
            j = 0
            Dim rw As Object

            Do
                j += 1
                EquationGrid.Rows.Add()
                rw = EquationGrid.Rows.Count - 1
                EquationGrid.Rows(rw).Cells("Factor type").Value = rs.Fields("Factor type").Value
                EquationGrid.Rows(rw).Cells("Factor").Value = rs.Fields("Factor name").Value
                EquationGrid.Rows(rw).Cells("Factor ID").Value = rs.Fields("Factor ID").Value
                EquationGrid.Rows(rw).Cells("Handle").Value = rs.Fields("Factor handle").Value
                EquationGrid.Rows(rw).Cells("Source").Value = rs.Fields("Source").Value
                EquationGrid.Rows(rw).Cells("Multi-select Data Option").Value = rs.Fields("MultiMinMaxAv").Value

                If j = ctr Then Exit Do
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        rs = Nothing

        'close database
        efaDB.Close()
        efaDB = Nothing
        ' Autosizing after the fill lets each column fit the text that was loaded.
        EquationGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub


End Class
