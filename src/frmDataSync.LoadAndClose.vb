' Manages the lifetime and a few shared tools of the data sync form. Load registers form-level
' handlers for unhandled exceptions, sets up both map controls alike, restores and saves the
' background map choice, fills the option combos and opens the first layer listed in
' ToolStripComboBox5. Closing asks before discarding unsaved imported data and then clears both
' maps, and the closed event removes the error handlers again. The file also toggles selection of
' clicked shapes on AxMap2, pastes tab-separated clipboard text into a grid, and writes the impact
' grid out as an HTML page shown in WebBrowser1. skipflag stays 1 for the whole load and is set
' back to 0 only as its last step.
Imports System.Data.OleDb
Imports System.IO
Imports MapWinGIS
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

#Region "Error handling"
    ''' <summary>
    ''' Reports an exception from the UI thread and then closes the form. The error number is the
    ''' exception's HResult, read through the non-public _HResult field, and it falls back to 0 when
    ''' that field cannot be found.
    ''' </summary>
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim err_detail = "", err_num = 0
        Dim hr As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim er As Integer = If(hr Is Nothing, 0, CInt(hr.GetValue(e.Exception)))
        ' The HResult is passed as the error number.
        err_num = er
        Dim err_msg = "Form level: Exception: " & e.Exception.Message
        ' Passing True asks for file and line information in each frame where it is available.
        Dim trace As New System.Diagnostics.StackTrace(e.Exception, True)
        Dim stackTraceData = trace.ToString()
        err_detail = "Exception:" & vbNewLine & stackTraceData
        unhandled_error_reporting(err_msg, "Data sync", err_num, err_detail, False)
        ' Close raises FormClosing, so the unsaved-import prompt can still appear and cancel the
        ' close.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Same reporting for exceptions anywhere in the app domain. This one also adds the inner
    ''' exception's message and stack trace, using empty text when there is no inner exception.
    ''' </summary>
    Private Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        Dim hr As System.Reflection.FieldInfo = GetType(Exception).GetField("_HResult", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim er As Integer = If(hr Is Nothing, 0, CInt(hr.GetValue(ex)))
        Dim stack As Object = ex.StackTrace.ToString
        Dim inner_stack As Object = If(ex.InnerException Is Nothing, "", ex.InnerException.StackTrace.ToString)
        Dim err_detail = "Exception:" & vbNewLine & stack & vbNewLine & vbNewLine & "Inner exception:" & vbNewLine & inner_stack
        Dim err_num = er
        Dim err_msg = "Form level: Exception: " & ex.Message & "; Inner exception: " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message)
        unhandled_error_reporting(err_msg, "Data sync", err_num, err_detail, False)
        Me.Close()
    End Sub
#End Region

    Private Sub frmDataSync_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a status of 1 triggers the prompt. Any other value closes without asking.
        If Import_file_Save_Status = 1 Then

            Dim a = MsgBox("The imported data has not been saved yet. Do you want to proceed with closing import screen?", vbQuestion + vbYesNoCancel, "Shapefile import")

            ' Cancel and No both keep the form open. Only Yes goes on to close.
            If a = vbCancel Or a = vbNo Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Reached only when the close goes ahead, because a cancelled close has already exited.
        Me.AxMap1.RemoveAllLayers()
        Me.AxMap2.RemoveAllLayers()

    End Sub
    ''' <summary>
    ''' The error handlers the load added go with the form, so errors after it has closed are not
    ''' reported as errors of this screen.
    ''' </summary>
    Private Sub frmDataSync_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' RemoveHandler with the same AddressOf targets removes the delegates that were added in
        ' Load.
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub
    Private Sub frmDataSync_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'Application level error handling
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
        ' Both handlers are attached before any other setup, so a failure later in Load is
        ' reported through them.
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        skipflag = 1
        ' AxMap1 and AxMap2 get identical settings: no projection, raised mouse-down and
        ' select-box events, and a metric scale bar over map units in meters.
        With AxMap1
            .Projection = tkMapProjection.PROJECTION_NONE
            .SendMouseDown = True
            .SendSelectBoxFinal = True
            .CursorMode = MapWinGIS.tkCursorMode.cmNone
            'Set up scale bar
            .ScalebarUnits = tkScalebarUnits.suMetric
            .ScalebarVisible = True
            .MapUnits = MapWinGIS.tkUnitsOfMeasure.umMeters

        End With

        With AxMap2
            .Projection = tkMapProjection.PROJECTION_NONE
            .SendMouseDown = True
            .SendSelectBoxFinal = True
            .CursorMode = MapWinGIS.tkCursorMode.cmNone
            'Set up scale bar
            .ScalebarUnits = tkScalebarUnits.suMetric
            .ScalebarVisible = True
            .MapUnits = MapWinGIS.tkUnitsOfMeasure.umMeters

        End With

        'Set up background map
        Dim bmap = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", CStr(13))
        ' The value returned for AxMap1 is the one passed to AxMap2, and the value from the second
        ' call is the one saved. Both maps therefore follow whatever the first call settles on.
        bmap = FEAST.Background_Map(bmap, True, AxMap1, Me.Label1)
        bmap = FEAST.Background_Map(bmap, True, AxMap2, Me.Label5)

        SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", bmap)

        'dgv options - for review/commit stage 1 import
        ToolStripComboBox16.Items.Add(New clsItemData("All features", 1))
        ToolStripComboBox16.Items.Add(New clsItemData("Unallocated (this layer)", 2))
        ToolStripComboBox16.Items.Add(New clsItemData("Unallocated (all layers)", 3))
        ToolStripComboBox16.SelectedIndex = 0

        'dgv options - for review/commit stage 2 import
        ToolStripComboBox6.Items.Add(New clsItemData("All shapes", 1))
        ToolStripComboBox6.Items.Add(New clsItemData("Unallocated shapes", 2))
        ToolStripComboBox6.SelectedIndex = 0

        ' Splitters are sized from the form at load. For example, a form 1200 wide and 800 high
        ' gets 600 for the vertical splits and 280 for the 0.35 splits. The lower panels of
        ' SplitContainer2 and SplitContainer3 start collapsed.
        Me.SplitContainer1.SplitterDistance = CInt(Me.Width / 2)
        Me.SplitContainer2.SplitterDistance = CInt(Me.Height * 0.35)
        Me.SplitContainer3.SplitterDistance = CInt(Me.Height * 0.35)
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer4.SplitterDistance = CInt(Me.Width / 2)
        'Open project feature shape files and attribute tables
        open_project_files(False)

        'Load Land_Groups
        land_groups_toolstripcombo(ToolStripComboBox3, True, 0)

        ' When the combo is empty, no layer is opened, the status labels are left unchanged, and
        ' neither the field list nor the shape list is built.
        If Me.ToolStripComboBox5.Items.Count > 0 Then
            Me.ToolStripComboBox5.SelectedIndex = 0
            Dim idx = Me.ToolStripComboBox5.SelectedIndex
            ' The combo item's ItemData holds the FileID, which is used to look up the layer file to
            ' open.
            Dim FileID = CInt(CType(ToolStripComboBox5.Items(idx), clsItemData).ItemData)
            ' The FileID from the first combo item is used to look up a layer file. The result is
            ' shown in the status bar and then opened as a shapefile on AxMap1.
            Dim layer_file = get_layer_details_from_db(0, FileID, 1)
            Me.ToolStripStatusLabel3.Text = CStr(layer_file)
            Me.ToolStripStatusLabel2.Text = current_fmdb

            layer_file = OpenShapeFile(CStr(layer_file), Me.AxMap1, True)
            shp_fields_combobox_list(Me.ToolStripComboBox1, 0)
            ShapeList()

        End If

        colour_code_FeatureGrid()
        setup_FeatureGrid()
        'Fill with defaults
        ToolStripComboBox4.Items.Clear()
        ' Both percentage combos are cleared first so entries are never doubled. They then get
        ' eleven steps from 0 to 100, with the integer percent kept as ItemData, and they start at
        ' 0%.
        ToolStripComboBox4.Items.Add(New clsItemData("0%", 0))
        ToolStripComboBox4.Items.Add(New clsItemData("10%", 10))
        ToolStripComboBox4.Items.Add(New clsItemData("20%", 20))
        ToolStripComboBox4.Items.Add(New clsItemData("30%", 30))
        ToolStripComboBox4.Items.Add(New clsItemData("40%", 40))
        ToolStripComboBox4.Items.Add(New clsItemData("50%", 50))
        ToolStripComboBox4.Items.Add(New clsItemData("60%", 60))
        ToolStripComboBox4.Items.Add(New clsItemData("70%", 70))
        ToolStripComboBox4.Items.Add(New clsItemData("80%", 80))
        ToolStripComboBox4.Items.Add(New clsItemData("90%", 90))
        ToolStripComboBox4.Items.Add(New clsItemData("100%", 100))
        ToolStripComboBox4.SelectedIndex = 0

        ToolStripComboBox10.Items.Clear()
        ToolStripComboBox10.Items.Add(New clsItemData("0%", 0))
        ToolStripComboBox10.Items.Add(New clsItemData("10%", 10))
        ToolStripComboBox10.Items.Add(New clsItemData("20%", 20))
        ToolStripComboBox10.Items.Add(New clsItemData("30%", 30))
        ToolStripComboBox10.Items.Add(New clsItemData("40%", 40))
        ToolStripComboBox10.Items.Add(New clsItemData("50%", 50))
        ToolStripComboBox10.Items.Add(New clsItemData("60%", 60))
        ToolStripComboBox10.Items.Add(New clsItemData("70%", 70))
        ToolStripComboBox10.Items.Add(New clsItemData("80%", 80))
        ToolStripComboBox10.Items.Add(New clsItemData("90%", 90))
        ToolStripComboBox10.Items.Add(New clsItemData("100%", 100))
        ToolStripComboBox10.SelectedIndex = 0

        ' Pan replaces the cmNone cursor mode set earlier in the load.
        AxMap1.CursorMode = tkCursorMode.cmPan
        AxMap2.CursorMode = tkCursorMode.cmPan

        ' The grid is initialised first and only then made read-only.
        initialise_dgv_input_single(FeatureDataGrid, False, False)
        FeatureDataGrid.ReadOnly = True
        skipflag = 0

    End Sub

    ''' <summary>
    ''' Toggles the selection of each shape identified on AxMap2. Layers are walked from the highest
    ''' index down to 0, and every identified shape whose layer handle matches the current layer is
    ''' flipped.
    ''' </summary>
    Private Sub Axmap_Select_Only(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_ShapeIdentifiedEvent)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim layerhandle, sIndex As Integer
        With Me.AxMap2
            If .IdentifiedShapes.Count > 0 Then
                ' i starts at the layer count and is decremented before use. With 3 layers, the
                ' indices visited are 2, 1 and 0, and the check on 0 then ends the loop.
                Dim i = .NumLayers()
                While i > 0
                    i = i - 1
                    layerhandle = .LayerHandle(i)

                    For h = 0 To .IdentifiedShapes.Count - 1

                        If .IdentifiedShapes.LayerHandle(h) = layerhandle Then
                            sIndex = .IdentifiedShapes.ShapeIndex(h)
                            Dim s As MapWinGIS.Shapefile = .Shapefile(layerhandle)
                            ' Clicking a shape that is already selected deselects it, so a second
                            ' click undoes the first. The map is redrawn after each toggle.
                            If s.ShapeSelected(sIndex) = True Then
                                s.ShapeSelected(sIndex) = False
                            Else
                                s.ShapeSelected(sIndex) = True
                            End If

                            .Redraw()
                        End If
                    Next

                    If i = 0 Then Exit While
                End While

            End If
        End With
        ' The report below is refreshed even when nothing was identified.
        System.Windows.Forms.Cursor.Current = Cursors.Default

        'Refresh feature records report
        import_report(Me.WebBrowser4, 1)
    End Sub
    ''' <summary>
    ''' Writes clipboard text into dgv. Rows are split on Environment.NewLine and cells on tabs, and
    ''' trailing CR/LF is trimmed first so a final newline adds no empty row.
    ''' </summary>
    Public Sub PasteData(ByRef dgv As DataGridView)

        Dim rowIndex As Integer, colIndex As Integer, startCol As Integer
        Dim rows() As String
        ' Get the text from clipboard
        Dim pastedData As String = Clipboard.GetText
        ' Split the text into rows
        rows = pastedData.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(New String() {Environment.NewLine}, StringSplitOptions.None)

        ' With more than one cell selected, every pasted value is written into every selected cell
        ' in turn. Each selected cell therefore ends up holding the last value in the clipboard
        ' text.
        Dim multiCell = False
        If dgv.SelectedCells.Count > 1 Then
            multiCell = True
        End If
        ' Any exception ends the paste with a message. This includes having no selected cell or
        ' writing past the last row or column, and cells written before the error keep their new
        ' values.
        Try
            ' The start position is used only in single-cell mode. For example, "a<tab>b" and
            ' "c<tab>d" pasted at column 2, row 5 put a in (2,5), b in (3,5), c in (2,6) and d in
            ' (3,6).
            rowIndex = dgv.SelectedCells(0).RowIndex
            startCol = dgv.SelectedCells(0).ColumnIndex

            For i As Integer = 0 To rows.Length - 1

                ' Split row into cell values
                Dim cells() As String = rows(i).Split(New Char() {ControlChars.Tab})
                colIndex = startCol

                For j As Integer = 0 To cells.Length - 1

                    If multiCell = False Then 'cannot assign multiple values to one cell!
                        With dgv.Item(colIndex, rowIndex)
                            ' Only leading whitespace is removed, and trailing spaces are kept.
                            .Value = cells(j).TrimStart
                        End With
                    Else
                        For Each cell As DataGridViewCell In dgv.SelectedCells
                            cell.Value = cells(j).TrimStart
                        Next

                    End If
                    colIndex = colIndex + 1

                Next j

                rowIndex = rowIndex + 1
            Next i
        Catch ex As Exception
            MsgBox("The paste could not be completed: " & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Paste")
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds FeatureImpactGrid for the given LID and sorts it by its Impact column in ascending
    ''' order. The sort relies on the table call having created a column named "Impact". The grid is
    ''' then written as an HTML report and shown in WebBrowser1.
    ''' </summary>
    Private Sub impact_report(ByVal LID As Object)

        FeatureImpactGrid.Rows.Clear()
        FeatureImpactGrid.Columns.Clear()

        'Create data grid structure for LID
        LID_impact_report_data_table(Me.FeatureImpactGrid, LID, Me.ListBox4)
        'Sort dgv
        FeatureImpactGrid.Sort(FeatureImpactGrid.Columns("Impact"), System.ComponentModel.ListSortDirection.Ascending)
        ' The file name is fixed, so each call overwrites the previous report.
        Dim fullfilename As String = LAD_path + "\impact_data.htm"
        Using writer As New StreamWriter(fullfilename)
            General_header(writer, "core")
            writer.WriteLine("<div id=""maincontent"" style=""top: 0px; background: #E8EBEE;"">")
            html_grid(writer, Me.FeatureImpactGrid)
            writer.WriteLine("</div>")
            Endrep(writer)
        End Using

        ' Navigate runs after the Using block has closed the writer, so the page is complete on
        ' disk when it is loaded.
        Me.WebBrowser1.Navigate(fullfilename) 'REPORT TABS

    End Sub

End Class
