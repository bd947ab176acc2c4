Imports FEAST

' The indicator explorer's group pages, on a central database the start makes afresh and an
' administrator fills on the admin indicators screen.
Public Class IndicatorExplorerTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-indexp-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        HQ_flag = 1
    End Sub

    ' Clicks a node of the screen's group tree, as a person does.
    Private Shared Sub click_node(ByVal fi As frmAdminIndicators, ByVal nd As TreeNode)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, nd.Bounds.X + 2, nd.Bounds.Y + nd.Bounds.Height \ 2, 0)
        For Each what In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(what, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fi.TreeView1, {e})
        Next
    End Sub

    ' A new indicator of the category given, and a new top group of the tree chosen (0 species, 1
    ' ecosystem services) linked to it on the Indicator-Group tab; returns the indicator's IID.
    Private Shared Function add_linked_group(ByVal fi As frmAdminIndicators, ByVal tree As Integer, ByVal group As String, ByVal indicator As String, ByVal category As String) As Integer
        fi.ToolStripTextBox1.Text = indicator
        fi.ToolStripButton1.PerformClick()
        pick(fi.ListBox1.Items, indicator, Sub(i) fi.ListBox1.SelectedIndex = i)
        fi.TabControl1.SelectedIndex = 2
        For Each r As DataGridViewRow In fi.IndiDetailsGrid.Rows
            If r.Cells("Parameter").Value = "Category 01" Then r.Cells("Value").Value = category
        Next
        fi.ToolStripComboBox3.SelectedIndex = tree
        Application.DoEvents()
        click_node(fi, fi.TreeView1.Nodes(0))
        fi.ToolStripTextBox7.Text = group
        fi.ToolStripButton26.PerformClick()
        Application.DoEvents()
        click_node(fi, fi.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = group))
        fi.ToolStripButton11.PerformClick()
        Return CInt(CType(fi.ListBox1.SelectedItem, clsItemData).ItemData)
    End Function

    ' The explorer's page of the group chosen under the list entry.
    Private Shared Function page(ByVal fe As frmIndExp, ByVal entry As String, ByVal group As String) As String
        pick(fe.ComboBox1.Items, entry, Sub(i) fe.ComboBox1.SelectedIndex = i)
        pick(fe.ListBox1.Items, group, Sub(i) fe.ListBox1.SelectedIndex = i)
        Return File.ReadAllText(LAD_path & "\indexp_rep.htm")
    End Function

    <Fact>
    Public Sub Ecosystem_service_and_species_group_pages_list_their_linked_indicators()
        Dim fi As New frmAdminIndicators
        fi.Show()
        Dim visits = add_linked_group(fi, 1, "Crop pollination", "Pollinator visits", "E")
        Dim counts = add_linked_group(fi, 0, "Bumblebees", "Bumblebee counts", "B")
        fi.Close()

        Dim fe As New frmIndExp
        fe.Show()

        Dim es = page(fe, "Ecosystem services", "Crop pollination")
        Assert.Contains("<th>Crop pollination</th>", es)
        Assert.Contains("<a href=" & visits & ".iid>Pollinator visits</a>", es)
        Assert.DoesNotContain("Bumblebee counts", es)

        Dim sg = page(fe, "Species groups", "Bumblebees")
        Assert.Contains("<th>Bumblebees</th>", sg)
        Assert.Contains("<a href=" & counts & ".iid>Bumblebee counts</a>", sg)
        Assert.DoesNotContain("Pollinator visits", sg)
    End Sub

End Class
