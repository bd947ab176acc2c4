Imports FEAST

' The report builder as the home screen opens it, on a data file with a group of two features made
' in the land manager; each test starts the program on a fresh data folder.
Public Class ReportBuilderTests
    Inherits ProgramTest

    Private ReadOnly data_home As String = Path.Combine(Path.GetTempPath(), "feast-reports-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data_home)
        modMain.start_up()
        current_project = "" : current_feature = Nothing : current_group = Nothing
        ' the features' types are not chosen: the central database of a clean start has none
        Dim lm As New frmLandManager
        lm.Show()
        answering(Sub(f) save_as(f, Path.Combine(data_home, "farm.efa")), Sub() lm.NewToolStripMenuItem.PerformClick())
        lm.ToolStripButton1.PerformClick()
        lm.ToolStripButton2.PerformClick()
        lm.ToolStripButton2.PerformClick()
        lm.Dispose()
    End Sub

    <Fact>
    Public Sub Report_is_written_with_its_export_links()
        Dim file = current_fmdb
        US_ShowSplash = False
        Dim home As New frmMain
        home.Show()
        current_fmdb = file
        Dim contents As String = ""
        answering(Sub(f)
                      Dim rb As frmReportBuilder = f
                      contents = String.Join("|", rb.CheckedListBox1.CheckedItems.Cast(Of Object))
                      rb.ToolStripButton1.PerformClick()
                      rb.Close()
                  End Sub, Sub() home.ToolStripButton9.PerformClick())
        home.Dispose()

        Assert.Equal("Group name|Land table", contents)
        Dim report = IO.File.ReadAllText(LAD_path.Replace("\", "/") & "/report_builder.htm")
        Assert.Contains("<h2>New Group 1</h2>", report)
        Assert.Contains("<td class=s1><a href=1.fea>New feature 1</a></td>", report)
        Assert.Contains("<td class=s1><a href=2.fea>New feature 2</a></td>", report)
        ' a feature with no size recorded: no markup written as text
        Assert.Contains("<td class=s1>No data</td>", report)
        Assert.DoesNotContain("&lt;", report)
        Assert.Contains("""2-1.csv""", report)
        Assert.Contains("""2-1.xls""", report)
    End Sub

    <Fact>
    Public Sub Feature_report_of_a_new_feature_lists_its_parameters()
        Dim rb As New frmReportBuilder
        rb.Show()
        pick(rb.ListBox1.Items, "Feature", Sub(i) rb.ListBox1.SelectedIndex = i)
        pick(rb.ListBox3.Items, "New feature 2", Sub(i) rb.ListBox3.SelectedIndex = i)
        rb.ToolStripButton1.PerformClick()

        ' every new feature starts with the pasture base of the shipped central database
        Dim report = IO.File.ReadAllText(LAD_path.Replace("\", "/") & "/report_builder.htm")
        Assert.Contains("<h2>Feature parameters</h2>", report)
        Assert.Contains("<td class=s1>Pasture base</td>", report)
        Assert.Contains("<h2>Impacts of the feature</h2>", report)
    End Sub

    <Fact>
    Public Sub Land_table_is_saved_as_a_workbook_from_its_link()
        Dim rb As New frmReportBuilder
        rb.Show()
        Dim xlsx = Path.Combine(data_home, "land.xlsx")
        Dim e As New WebBrowserNavigatingEventArgs(New Uri("file:///" & LAD_path & "/2-1.xls"), "")
        answering(Sub(f) save_as(f, xlsx), Sub() rb.GetType().GetMethod("WebBrowser1_Navigating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(rb, {rb.WebBrowser1, e}))

        Assert.True(e.Cancel)
        Using wb As New ClosedXML.Excel.XLWorkbook(xlsx)
            Dim sheet = wb.Worksheet(1)
            Assert.Equal({"Name", "New feature 1", "New feature 2", ""}, Enumerable.Range(1, 4).Select(Function(r) sheet.Cell(r, 1).GetString()))
        End Using
    End Sub

End Class
