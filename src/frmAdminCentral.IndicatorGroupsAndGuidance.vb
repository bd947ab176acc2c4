' Edits indicator groups and builds guidance text in a password-protected Access database, which
' each handler opens through DAO and closes itself. Selecting a group in ListBox2 fills ListBox5
' with the indicators whose Group field holds that group's IGID, and ListBox3 with the group's
' linked nubkeys. Saving rewrites both the link table and those Group fields from what ListBox5
' holds. Guidance generation walks every feature-impact row and, for each allocated factor,
' dispatches on its source, passing the open Database down so the helpers share it. When skipflag
' is 1, the selection handlers return without doing any work.
Imports DAO
Imports System.IO.Directory
Imports System.Windows.Forms
Imports vb = Microsoft.VisualBasic
Imports Ionic.Zip

Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the selected group's membership in two passes over ListBox5. It deletes every link row
    ''' for the group and adds one row per list item. It then sets Group to 0 on every indicator
    ''' that currently points at the group and sets it back to IGID for each list item, so an
    ''' indicator removed from ListBox5 ends up with no group.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Dim squery As String
        Dim dbs As Database
        Dim ds As New DAO.DBEngine
        Dim IGID, il, ngi As Object
        Dim rs As Recordset

        If ListBox2.SelectedItem Is Nothing Then Exit Sub

        ''open database
        dbs = ds.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ''Process indicator links
        ''get index of selected indicator
        IGID = CInt(CType(ListBox2.SelectedItem, clsItemData).ItemData)
        squery = "SELECT * from [A04 Indicator Groups IGID-IID Links] where [IGID] = " & IGID
        rs = dbs.OpenRecordset(squery)
        If rs.EOF = False Then
            ' MoveLast makes RecordCount cover the whole result rather than only the rows visited
            ' so far. With 5 link rows, ngi is 5 and the loop deletes exactly 5 times, because the
            ' counter, not EOF, ends it.
            rs.MoveLast()
            ngi = rs.RecordCount
            rs.MoveFirst()
            il = 0
            Do
                il = il + 1
                rs.Delete()
                If il = ngi Then Exit Do
                rs.MoveNext()
            Loop
        End If
        ''get non-children of selected indicator
        Dim IID1 As Object
        ' The same rs stays open after the deletions, so AddNew writes into the link table even
        ' when the group had no links. il starts at -1, so the items used are 0 to Count-1.
        If ListBox5.Items.Count <> 0 Then
            il = -1
            Do
                il = il + 1
                rs.AddNew()
                IID1 = CInt(CType(ListBox5.Items.Item(il), clsItemData).ItemData)
                rs.Fields("IGID").Value = IGID
                rs.Fields("IID").Value = IID1
                rs.Update()
                If il = ListBox5.Items.Count - 1 Then Exit Do
            Loop
        End If

        rs.Close()

        ''Process sub-indiator links
        ''get index of selected indicator
        squery = "SELECT * from [A01 Indicator List] where [Group] = " & IGID
        rs = dbs.OpenRecordset(squery)
        If rs.EOF = False Then
            rs.MoveLast()
            ngi = rs.RecordCount
            rs.MoveFirst()
            il = 0
            Do
                il = il + 1
                rs.Edit()
                ' Zero is the value this code uses for an indicator that is not in any group.
                rs.Fields("Group").Value = 0
                rs.Update()
                If il = ngi Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ''get non-children of selected indicator
        If ListBox5.Items.Count <> 0 Then
            il = -1
            Do
                il = il + 1
                IID1 = CInt(CType(ListBox5.Items.Item(il), clsItemData).ItemData)
                ' Edit runs with no EOF check, so every IID in ListBox5 must match a row in the
                ' indicator list.
                squery = "SELECT * from [A01 Indicator List] where [IID] = " & IID1
                rs = dbs.OpenRecordset(squery)
                rs.Edit()
                rs.Fields("Group").Value = IGID
                rs.Update()
                rs.Close()
                If il = ListBox5.Items.Count - 1 Then Exit Do
            Loop
        End If

        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    ''' <summary>
    ''' Copies the selected group's display text into both toolbar text boxes so it can be renamed.
    ''' </summary>
    Private Sub ListBox2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.DoubleClick
        ''rename indicator box
        ToolStripTextBox3.Text = ListBox2.SelectedItem.ToString
        ToolStripTextBox4.Text = ListBox2.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' Reloads both detail lists for the newly selected group. Both are cleared first, so nothing
    ''' from the previous group remains.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim squery As String
        Dim dbs As Database
        Dim IGID, il, ngi As Object
        Dim rs As Recordset

        If skipflag = 1 Then Exit Sub

        ''get index of selected indicator
        IGID = CInt(CType(ListBox2.SelectedItem, clsItemData).ItemData)
        ListBox5.Items.Clear() 'clear list

        ''open database
        Dim ds As New DAO.DBEngine
        dbs = ds.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ''get non-children of selected indicator
        squery = "SELECT * from [A01 Indicator List] where [Group] = " & IGID
        rs = dbs.OpenRecordset(squery)
        If rs.EOF = False Then
            rs.MoveLast()
            ngi = rs.RecordCount
            rs.MoveFirst()
            il = 0
            Do
                il = il + 1
                ' Each entry shows the indicator name and keeps its IID as ItemData, which the
                ' save handler reads back.
                ListBox5.Items.Add(New clsItemData(rs.Fields("Indicator name").Value, rs.Fields("IID").Value))
                If il = ngi Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        ''List indicator links
        ListBox3.Items.Clear()
        squery = "SELECT * from [A06 Indicator Groups IGID-GBIF nubkey Links] where [IGID] = " & IGID
        rs = dbs.OpenRecordset(squery)
        If rs.EOF = False Then
            rs.MoveLast()
            ngi = rs.RecordCount
            rs.MoveFirst()
            il = 0
            Do
                il = il + 1
                ' The display text is looked up per nubkey through get_species_name_local, and the
                ' raw nubkey is kept as ItemData.
                ListBox3.Items.Add(New clsItemData(get_species_name_local(rs.Fields("nubkey").Value), rs.Fields("nubkey").Value))
                If il = ngi Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()


        rs = Nothing
        dbs.Close()
        dbs = Nothing
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Dim result As Object
        ' The group list is refreshed only when the insert succeeded, so a rejected duplicate name
        ' leaves the list as it was.
        result = add_indicator_group(ToolStripTextBox2.Text)
        If result = True Then Call indicator_group_search()
    End Sub

    ''' <summary>
    ''' Returns True only after inserting a new group row. A name that already exists shows an
    ''' error, puts focus back on the name box and returns False.
    ''' </summary>
    Private Function add_indicator_group(ByVal Iname As Object) As Boolean

        add_indicator_group = False

        Dim squery As String
        Dim dbs As Database
        Dim ds As New DAO.DBEngine
        Dim rsA As Recordset
        Dim Iname0 As Object

        ''open database
        dbs = ds.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Apostrophes are doubled so the name fits inside the quoted SQL literal, so Bird's nest
        ' is searched as Bird''s nest.
        Iname0 = Replace(Iname, "'", "''")

        ''Look for values in the indicator groups table
        squery = "SELECT * from [A03 Indicator Groups] where [Indicator group name] = '" & Iname0 & "'"
        rsA = dbs.OpenRecordset(squery)
        If Not rsA.EOF Then
            MsgBox("An indicator group with that name already exists. Please use a different name.", vb.MsgBoxStyle.Critical, "Cannot add Indicator")
            ToolStripTextBox2.Focus()

            add_indicator_group = False
        Else
            rsA.AddNew()
            ' The unescaped name is stored, because a field assignment is not parsed as SQL.
            rsA.Fields("Indicator group name").Value = Iname
            rsA.Update()

            add_indicator_group = True
        End If

        rsA.Close()
        rsA = Nothing
        dbs.Close()
        dbs = Nothing
    End Function

    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ' Changing either combo box reruns the ToolStripButton1 click handler.
        ToolStripButton1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        ToolStripButton1_Click(sender, New System.EventArgs)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        CSS_hub()
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        Dim proc As System.Diagnostics.Process = New System.Diagnostics.Process()
        ' Launches an executable in LAD_path through the shell, without waiting for it to finish.
        Dim fname As Object = LAD_path & "\FEAST DW Interro.exe"
        Dim startInfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(fname)

        startInfo.UseShellExecute = True
        startInfo.WindowStyle = ProcessWindowStyle.Normal

        proc.StartInfo = startInfo

        proc.Start()
    End Sub

    ''' <summary>
    ''' Regenerates the Max Guidance text for every row of the feature-impact table after the user
    ''' confirms.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim squery As String
        Dim dbs As Database
        Dim FID, IID, il, ngi, mx As Object
        Dim rs As Recordset

        Dim answer As Object = MsgBox("This will create the text for guidance on features, parameters and classes that result in a high/maximum value for an indicator. It will take a few mins to run. Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Update Guidance")
        ' Only Yes continues; No and Cancel both leave before any change.
        If answer = vbCancel Or answer = vbNo Then Exit Sub

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.UseWaitCursor = True
        ToolStripStatusLabel1.Text = "Generating text..."

        ''open database
        Dim ds As New DAO.DBEngine
        dbs = ds.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        squery = "SELECT * from [I01 Feature-Impact]"
        rs = dbs.OpenRecordset(squery)

        ' The full row count sets the progress bar maximum, and the bar advances by one per row.
        rs.MoveLast()
        ngi = rs.RecordCount
        rs.MoveFirst()

        ToolStripProgressBar1.Maximum = ngi
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel1.Visible = True
        ToolStripProgressBar1.Visible = True
        ' Lets the form repaint the status label and progress bar before the long loop blocks the
        ' UI thread.
        System.Windows.Forms.Application.DoEvents()

        ''Process
        il = 0
        Do
            il = il + 1
            FID = rs.Fields("FID").Value
            IID = rs.Fields("IID").Value
            ' The open Database is passed on, so each row's lookups reuse one connection.
            mx = get_max_guidance_hub(FID, IID, dbs)
            rs.Edit()
            rs.Fields("Max Guidance").Value = mx
            rs.Update()
            ToolStripProgressBar1.Value = il
            If il = ngi Then Exit Do
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
        dbs.Close()
        dbs = Nothing

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.UseWaitCursor = False
        ToolStripStatusLabel1.Visible = False
        ToolStripProgressBar1.Visible = False


    End Sub

    ''' <summary>
    ''' Joins one text fragment per allocated factor for the FID/IID pair with "; ", so factors
    ''' giving A and B yield "A; B". When no factor rows exist it returns Nothing.
    ''' </summary>
    Function get_max_guidance_hub(ByVal FID As Integer, ByVal IID As Integer, ByVal db As Database)
        Dim squery As String
        Dim rs As Recordset
        Dim il, ngi, FactorID, source, mx As Object

        get_max_guidance_hub = Nothing

        squery = "SELECT * from [I04 Impact Equation Factors Allocated] where [FID] = " & FID & " and [IID] = " & IID
        rs = db.OpenRecordset(squery)
        If rs.EOF = False Then

            rs.MoveLast()
            ngi = rs.RecordCount
            rs.MoveFirst()

            mx = ""
            il = 0
            Do
                il = il + 1
                If mx <> "" Then mx = mx & "; "
                source = rs.Fields("Source").Value
                FactorID = rs.Fields("Factor ID").Value
                ' Source 2 goes to the lookup helper, and any other source value goes to the other
                ' helper.
                If source = 2 Then  ''lookup
                    mx = mx & get_max_guidance_source2_LF_hub(FID, IID, FactorID, db)
                Else  ''raw feature, else 3 = source random forest
                    mx = mx & get_max_guidance_source1_RF_hub(FID, IID, FactorID, db)
                End If
                If il = ngi Then Exit Do
                rs.MoveNext()
            Loop
            get_max_guidance_hub = mx
        End If

        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Builds a lookup factor's text in one of three ways. With no parameter rows it uses the
    ''' values for PID 0, or " (&lt;0.5)" when there are none. With one parameter it returns the
    ''' name, followed by ": values" when values exist. With several it returns the combined text,
    ''' replaced by a per-parameter summary when that text is over 200 characters.
    ''' </summary>
    Function get_max_guidance_source2_LF_hub(ByVal FID As Integer _
                                             , ByVal IID As Integer _
                                             , ByVal FactorID As Integer _
                                             , ByVal db As Database)

        Dim squery As String
        Dim rs As Recordset
        Dim il, ngi, PID As Object
        Dim parameter_name As Object
        Dim ic As Object
        Dim temp1 As Object
        Dim temp2 As Object
        Dim temp3 As Object
        Dim ValueMembers() As String
        Dim il2 As Integer

        get_max_guidance_source2_LF_hub = Nothing

        squery = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        rs = db.OpenRecordset(squery)
        If rs.EOF = True Then
            PID = 0

            ic = get_max_guidance_source2_LF_values(FID, IID, FactorID, PID, db)
            If IsNothing(ic) Then ic = " (<0.5)"
            get_max_guidance_source2_LF_hub = ic
            ' Jumps to the shared exit so the recordset is still closed.
            GoTo continueout
        End If

        rs.MoveLast()
        ngi = rs.RecordCount

        If ngi = 1 Then  ''a single parameter
            PID = rs.Fields("PID").Value

            ic = get_max_guidance_source2_LF_values(FID, IID, FactorID, PID, db)

            parameter_name = get_parameter_name_fromID(PID)

            If Not IsNothing(ic) Then
                get_max_guidance_source2_LF_hub = parameter_name & ": " & ic
            Else
                get_max_guidance_source2_LF_hub = parameter_name
            End If

        Else

            rs.MoveFirst()

            ' The grid is rebuilt with one column per parameter, named by its PID, so the later
            ' query can read cells by PID.ToString.
            PClassesGrid.Rows.Clear()
            PClassesGrid.Columns.Clear()

            temp1 = "Depends on specific combinations of: "
            il = 0

            Do
                il = il + 1
                PID = rs.Fields("PID").Value
                parameter_name = get_parameter_name_fromID(PID)
                temp1 = temp1 & parameter_name

                PClassesGrid.Columns.Add(PID, parameter_name)

                If il = ngi Then Exit Do
                temp1 = temp1 & ", "
                rs.MoveNext()
            Loop

            ' For example, "Depends on specific combinations of: Depth, Slope. ".
            temp1 = temp1 & ". "

            PID = 0
            ' The combined text is fetched once with PID 0 and False; the summary pass below calls
            ' again per PID with True.
            ic = get_max_guidance_source2_LF_values_MULTI(FID, IID, FactorID, PID, False, db)

            If Not IsNothing(ic) Then
                get_max_guidance_source2_LF_hub = ic
            Else
                get_max_guidance_source2_LF_hub = ""
            End If

            ' Text of 200 characters or fewer, including the empty string used when nothing came
            ' back, is returned as it is. A 350-character result falls through to the summary.
            If get_max_guidance_source2_LF_hub.length <= 200 Then GoTo continueout

            rs.MoveFirst()

            temp2 = ""
            il = 0

            Do
                il = il + 1
                PID = rs.Fields("PID").Value
                parameter_name = get_parameter_name_fromID(PID) & " values: "
                temp2 = temp2 & parameter_name

                temp3 = ""

                ic = get_max_guidance_source2_LF_values_MULTI(FID, IID, FactorID, PID, True, db)

                ' Collects the distinct non-null values in this parameter's grid column. The loop
                ' below skips empty strings, so cells "a", "b", "a", "" give "a, b".
                ValueMembers = (From Rows As DataGridViewRow In PClassesGrid.Rows _
                        Where Rows.Cells(PID.ToString).Value IsNot Nothing _
                        Select CellValue = Rows.Cells(PID.ToString).Value.ToString).Distinct.ToArray

                For il2 = 0 To ValueMembers.GetUpperBound(0)
                    If ValueMembers(il2) <> "" Then
                        If temp3 <> "" Then temp3 = temp3 & ", "
                        temp3 = temp3 & ValueMembers(il2)
                    End If
                Next il2

                temp2 = temp2 & temp3
                If il = ngi Then Exit Do
                temp2 = temp2 & ". "
                rs.MoveNext()
            Loop

            ' For example, "Depends on specific combinations of: Depth, Slope. Depth values: a, b.
            ' Slope values: c".
            get_max_guidance_source2_LF_hub = temp1 & temp2

        End If


' Every path ends here, so the recordset is closed exactly once.
continueout:
        rs.Close()
        rs = Nothing

    End Function
End Class
