Imports System.IO

''' <summary>
''' The Indicator and Biodiversity Monitoring Methods Explorer: lists the indicators, the feature
''' types, the monitoring methods, the ecosystem-service groups and the species groups, and shows
''' the page of the one chosen, with links between them (".iid" an indicator, ".fea" a feature
''' type, ".met" a method). When Label1 holds the LID of a feature of the open data file, it opens
''' on the page of that feature's type.
''' </summary>
Public Class frmIndExp

    Dim skipflag As Integer

    Private Sub frmIndExp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        skipflag = 1
        If Me.Location = Point.Empty Then Me.CenterToScreen()
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(New clsItemData("Indicators", 1))
        ComboBox1.Items.Add(New clsItemData("Features", 2))
        ComboBox1.Items.Add(New clsItemData("Monitoring methods", 3))
        ComboBox1.Items.Add(New clsItemData("Ecosystem services", 4))
        ComboBox1.Items.Add(New clsItemData("Species groups", 5))

        Dim FID As Object = -1
        If IsNumeric(Label1.Text) And current_fmdb <> "" Then FID = get_land_feature_ID(CInt(Label1.Text))
        If FID > 0 Then
            ComboBox1.SelectedIndex = 1
            load_list()
            select_in_list(FID)
            feature_page(FID)
        Else
            ComboBox1.SelectedIndex = 0
            load_list()
            If ListBox1.SelectedIndex <> -1 Then show_selected()
        End If
        skipflag = 0
    End Sub

    Private Sub load_list()
        Select Case ComboBox1.SelectedIndex
            Case 0
                FEAST_indicator_list_listbox(ListBox1, "", 1, TextBox1.Text)
            Case 1
                feature_list_listbox(ListBox1, False)
            Case 2
                methods_search_listbox(ListBox1, TextBox1.Text)
            Case 3
                es_groups_listbox()
            Case 4
                FEAST_species_groups_listbox(ListBox1, False)
        End Select
    End Sub

    ''' <summary>
    ''' The ecosystem-service groups in the order of the admin screen's tree, each under its full
    ''' path, after "All" (0) as the species groups list has it.
    ''' </summary>
    Private Sub es_groups_listbox()
        ListBox1.Items.Clear()
        ListBox1.Items.Add(New clsItemData("All", 0))
        Dim tv As New TreeView
        ES_treeview(tv, "All", "All", False, "ES name plain english")
        add_es_nodes(tv.Nodes(0).Nodes)
        tv.Dispose()
        ListBox1.SelectedIndex = 0
    End Sub

    Private Sub add_es_nodes(ByVal nodes As TreeNodeCollection)
        For Each nd As TreeNode In nodes
            Dim ESID As Integer = CInt(get_details_from_node(nd, 2))
            ListBox1.Items.Add(New clsItemData(get_es_group_details(ESID, 4), ESID))
            add_es_nodes(nd.Nodes)
        Next
    End Sub

    Private Sub select_in_list(ByVal ID As Object)
        Dim i As Object
        For i = 0 To ListBox1.Items.Count - 1
            If CType(ListBox1.Items(i), clsItemData).ItemData = ID Then
                ListBox1.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub show_selected()
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim ID As Integer = CInt(CType(ListBox1.SelectedItem, clsItemData).ItemData)
        Select Case ComboBox1.SelectedIndex
            Case 0
                indicator_page(ID)
            Case 1
                feature_page(ID)
            Case 2
                method_page(ID)
            Case 3
                es_group_page(ID)
            Case 4
                species_group_page(ID)
        End Select
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        skipflag = 1
        load_list()
        skipflag = 0
        show_selected()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ComboBox1_SelectedIndexChanged(sender, New System.EventArgs)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' 13 is the Enter key, so pressing Enter in the box runs the search.
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            Button1_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If skipflag = 1 Then Exit Sub
        show_selected()
    End Sub

#Region "Pages"

    Private Function start_page() As StreamWriter
        Dim sw As StreamWriter = New StreamWriter(LAD_path & "\indexp_rep.htm")
        General_header(sw, "core")
        sw.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #FFFFFF;"">")
        Return sw
    End Function

    Private Sub end_page(ByVal sw As StreamWriter)
        sw.WriteLine("</div>")
        Endrep(sw)
        sw.Close()
        Cursor.Current = Cursors.Default
        WebBrowser1.Navigate(LAD_path & "\indexp_rep.htm")
    End Sub

    Private Sub indicator_page(ByVal IID As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim sw As StreamWriter = start_page()
        indi_explore_header(sw, IID, False, True)
        indi_explore_desc_html(sw, IID, 0, True)
        ListBox2.Items.Clear()
        indi_explore_paramaters_html(sw, IID, 0, ListBox2, 1)
        indi_explore_mon_methods_html(sw, IID, True)
        end_page(sw)
    End Sub

    Private Sub feature_page(ByVal FID As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim sw As StreamWriter = start_page()
        indi_explore_feature_header(sw, FID)
        ListBox2.Items.Clear()
        indi_explore_feature_indicators(sw, FID, ListBox2, True)
        end_page(sw)
    End Sub

    Private Sub method_page(ByVal MethID As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim sw As StreamWriter = start_page()
        method_explore_method_header(sw, MethID)
        method_explore_desc_html(sw, MethID)
        method_explore_species_html(sw, MethID, True)
        method_explore_criteria_html(sw, MethID)
        end_page(sw)
    End Sub

    Private Sub es_group_page(ByVal ESID As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim sw As StreamWriter = start_page()
        indi_explore_es_header(sw, ESID)
        group_indicators(8, ESID)
        indi_explore_indicators(sw, ListBox2, True)
        end_page(sw)
    End Sub

    Private Sub species_group_page(ByVal SGID As Integer)
        Cursor.Current = Cursors.WaitCursor
        Dim sw As StreamWriter = start_page()
        indi_explore_species_group_header(sw, SGID)
        group_indicators(9, SGID)
        indi_explore_indicators(sw, ListBox2, True)
        end_page(sw)
    End Sub

    ''' <summary>
    ''' Leaves in ListBox2 the indicators linked to the group: those whose detail tp (8 the ESID, 9
    ''' the SGID, as the admin indicators screen links them) is GID, or, for GID 0 (All), is any
    ''' group. An empty or 0 link is no link.
    ''' </summary>
    Private Sub group_indicators(ByVal tp As Integer, ByVal GID As Integer)
        FEAST_indicator_list_listbox(ListBox2, "", 1, "")
        For i As Integer = ListBox2.Items.Count - 1 To 0 Step -1
            Dim linked = get_indicator_details(CType(ListBox2.Items(i), clsItemData).ItemData, tp)
            If IsDBNull(linked) Then linked = 0
            If linked = 0 Or (GID <> 0 And linked <> GID) Then ListBox2.Items.RemoveAt(i)
        Next
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        Dim s As String = e.Url.ToString
        If s.Length < 4 Then Exit Sub
        Dim ending As String = s.Substring(s.Length - 3)
        ' e.g. ".../12.iid" shows indicator 12.
        If ending = "iid" Or ending = "fea" Or ending = "met" Then
            e.Cancel = True
            Dim ID As Integer = CInt(Path.GetFileNameWithoutExtension(s))
            skipflag = 1
            If ending = "iid" Then ComboBox1.SelectedIndex = 0
            If ending = "fea" Then ComboBox1.SelectedIndex = 1
            If ending = "met" Then ComboBox1.SelectedIndex = 2
            load_list()
            select_in_list(ID)
            skipflag = 0
            If ending = "iid" Then indicator_page(ID)
            If ending = "fea" Then feature_page(ID)
            If ending = "met" Then method_page(ID)
        End If
    End Sub

#End Region

End Class
