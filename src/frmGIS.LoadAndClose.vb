' Sets up the map editor form when it opens and saves its layout when it closes. The load handler
' reads user settings to tick menus, size the split panels and pick the background map, then opens
' the current project or its data files. NoCloseFlag and the wait cursor block the closing handler
' while loading is under way. On close, the user may be asked to save, the error handlers are
' detached, and the splitter positions are saved as fractions that the next load turns back into
' pixels. The feature report code either writes a short HTML page or builds an impact report, then
' shows it.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports System.IO
Imports System.Windows.Forms
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Drawing

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form

    Private Sub frmGIS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NoCloseFlag = True ' block FormGIS from closing part of program is operating - side affect of the event based misc update
        ' Both handlers are removed again in frmGIS_FormClosing, so the pair is attached exactly
        ' once for each time the form is opened and closed.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        ' skipflag stays at 1 for the whole load and is set back to 0 only at its last steps.
        skipflag = 1
        Cursor.Current = Cursors.WaitCursor
        UseWaitCursor = True
        Me.Text = My.Application.Info.Title + " - " + dev_version + " Version: " + My.Application.Info.Version.ToString + ": Map editor"
        ' Any HQ_flag value other than 1 hides the development and admin menus and removes tabs.
        If (HQ_flag = 1) Then
            DevelopmentToolStripMenuItem.Visible = True
            Dev2ToolStripMenuItem.Visible = True
        Else
            DevelopmentToolStripMenuItem.Visible = False
            Dev2ToolStripMenuItem.Visible = False
            ' Index 2 is removed twice because the pages after it move down one place after the
            ' first removal, so the first call takes the original third page and the second call
            ' takes the original fourth page.
            TabControl3.TabPages.Remove(TabControl3.TabPages(2)) 'remove feature tab
            TabControl3.TabPages.Remove(TabControl3.TabPages(2)) 'Remove Cat Tab from the SIM tab
            TabControl5.TabPages.Remove(TabControl5.TabPages(2)) 'Remove LIS Tab from bottom control
            AdminToolStripMenuItem.Visible = False
            ToolStripMenuItem10.Visible = False
            DisplayDiagnosticInfoToolStripMenuItem.Visible = False
        End If

        recent_files_menu() 'load the recently opened files/maps

        distance_fudge_factor = True 'start the distance snap fudge factor

        AxMap1.Tiles.DiskCacheFilename = tile_cache_file

        'setup the mem cat copies and grid
        setup_MemCatSettingsGrid()
        'setup the copy layer flag
        copy_layer_handle = -1
        copy_shape_index = -1

        'check size of cache
        Dim max_cache_mb As Object = 20
        ' The file at tile_cache_file must exist at this point, because FileInfo.Length is read
        ' from it.
        Dim fi As New FileInfo(tile_cache_file)
        ' Dividing by 1,000,000 gives a Double, which is rounded when stored in a Long. For
        ' example, 19,600,000 bytes becomes 19.6 and is stored as 20, so the user is asked about
        ' clearing the cache even though the cache is still under 20 MB.
        Dim fsize As Long = fi.Length / 1000000
        ClearCachedMapsToolStripMenuItem.Text = "Clear cached maps (" & fsize & " MB)"
        If fsize >= max_cache_mb Then
            Dim response_fs As Object
            response_fs = MsgBox("The size of the background maps stored in the cache is now over " & max_cache_mb & " MB. Would you like to clear the cache?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Background maps")
            If response_fs = MsgBoxResult.Yes Then
                ClearTileCache(AxMap1)
            Else
                'ignore
            End If
        End If

        'Load variables
        With AxMap1
            .Projection = MapWinGIS.tkMapProjection.PROJECTION_NONE
            .SendMouseDown = True
            .SendSelectBoxFinal = True
            .CursorMode = MapWinGIS.tkCursorMode.cmNone
            .ScalebarUnits = MapWinGIS.tkScalebarUnits.Metric
            .ScalebarVisible = True
            .MapUnits = MapWinGIS.tkUnitsOfMeasure.umMeters
        End With

        ' Spherical Mercator in metres, which matches the MapUnits value set just above.
        mapProj = "+proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"
        ' The default of 13 is the code that BackgroundMapMenuHub ticks as ESRI World Imagery.
        BM = GetSetting(Application.ProductName, "Settings", "US_BackgroundMap", 13)
        ZoomToShape = GetSetting(Application.ProductName, "Settings", "ZoomToShape", True)
        SelectPolyList = GetSetting(Application.ProductName, "Settings", "SelectPolyList", False)
        ZoomToShapeToolStripMenuItem.Checked = ZoomToShape
        SelectPolygonToolStripMenuItem.Checked = SelectPolyList

        AllLayerSelect = GetSetting(Application.ProductName, "Settings", "AllLayerSelect", False)
        SelectedFeaturesOnlyforSM = GetSetting(Application.ProductName, "Settings", "SelectedFeaturesOnlyforSM", False)
        SelectShapeOnly = GetSetting(Application.ProductName, "Settings", "SelectShapeOnly", False)

        SelectShapesInAllLayersToolStripMenuItem.Checked = AllLayerSelect
        ' When PromptToLink is off, AutoAdd is set to True here, so one of the two ways of linking
        ' new shapes is always ticked.
        If PromptToLink = True Then
            PromptToLinkNewShapesToLandscapeFeatureDataToolStripMenuItem.Checked = True
        Else
            AutoAdd = True
            AutoAddUsingSelectedFeatureAndGroupToolStripMenuItem.Checked = True
        End If
        AutomaticallyGetAreaForNewShapesToolStripMenuItem.Checked = AutoArea
        DisplayFeatureImpactsToolStripMenuItem.Checked = US_DisplayImpactsLFM

        If US_AutoCatsHSIResults = 1 Then
            AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Checked = True
        Else
            AutomaticallyCategoriseSpatialHSIResultsToolStripMenuItem.Checked = False
        End If

        ' These two menu items work as a radio pair, and so do the pair under SelectShapeOnly
        ' below.
        If SelectedFeaturesOnlyforSM = True Then
            SelectedFeaturesOnMapLayerToolStripMenuItem.Checked = True
            AllFeaturesOnMapLayerToolStripMenuItem.Checked = False
        Else
            AllFeaturesOnMapLayerToolStripMenuItem.Checked = True
            SelectedFeaturesOnMapLayerToolStripMenuItem.Checked = False
        End If
        If SelectShapeOnly = True Then
            OnlySelectShapefasterToolStripMenuItem.Checked = True
            IdentifyloadDataForShapeslowerToolStripMenuItem.Checked = False
        Else
            IdentifyloadDataForShapeslowerToolStripMenuItem.Checked = True
            OnlySelectShapefasterToolStripMenuItem.Checked = False
        End If

        'set metrics settings
        Display_Diagnostics = GetSetting(Application.ProductName, "Settings", "Display_Diagnostics", False)
        DisplayDiagnosticInfoToolStripMenuItem.Checked = Display_Diagnostics
        ShowCloseMetricsPanelTip = True

        Dim tab_select As Object
        tab_select = GetSetting(Application.ProductName, "Settings", "GISTB5Tab", 0)
        TabControl5.SelectedIndex = tab_select

        Dim x1, y1, y2, x2 As Object
        x1 = 0.25
        y1 = 0.5
        y2 = 0.5
        x2 = 0.75
        x1 = GetSetting(Application.ProductName, "Settings", "GIS_SP1", x1)
        y1 = GetSetting(Application.ProductName, "Settings", "GIS_SP2", y1)
        y2 = GetSetting(Application.ProductName, "Settings", "GIS_SP3", y2)
        x2 = GetSetting(Application.ProductName, "Settings", "GIS_SP4", x2)
        ' The stored values are fractions of the container size, so the layout scales with the
        ' window. For example, a width of 1200 with x1 = 0.25 gives a splitter at 300. On close,
        ' 300 / 1200 gives back 0.25.
        SplitContainer1.SplitterDistance = SplitContainer1.Width * x1
        SplitContainer2.SplitterDistance = y1 * SplitContainer2.Height
        SplitContainer3.SplitterDistance = y2 * SplitContainer3.Height
        SplitContainer5.SplitterDistance = x2 * SplitContainer5.Width
        ' The value stored under GISMetricsPanelShow is the collapsed state itself, which is
        ' exactly what FormClosing saves under that key. When the panel is collapsed, both of its
        ' toggles are unticked.
        SplitContainer5.Panel2Collapsed = GetSetting(Application.ProductName, "Settings", "GISMetricsPanelShow", True)
        If SplitContainer5.Panel2Collapsed = False Then
            MetricsPanelToolStripMenuItem.Checked = True
            ToolStripButton14.Checked = True
        Else
            MetricsPanelToolStripMenuItem.Checked = False
            ToolStripButton14.Checked = False
        End If
        SplitContainer3.Panel2Collapsed = GetSetting(Application.ProductName, "Settings", "GISDataPanelShow", True)
        'Set the view data check button
        If SplitContainer3.Panel2Collapsed = False Then
            DataTableToolStripMenuItem.Checked = True
        Else
            DataTableToolStripMenuItem.Checked = False
        End If
        ' The DataTable setting decides the final state of the data panel. It overrides both the
        ' collapsed state just read from GISDataPanelShow and the tick set from it.
        DataTableToolStripMenuItem.Checked = GetSetting(Application.ProductName, "Settings", "DataTable", False)
        If DataTableToolStripMenuItem.Checked = True Then
            SplitContainer3.Panel2Collapsed = False
            ToolStripButton13.Checked = True
        Else
            SplitContainer3.Panel2Collapsed = True
            ToolStripButton13.Checked = False
        End If
        'snap to pixel on
        ToolStrip16.Visible = False
        'Deal with the auto save/save buttons
        If US_AutoSave Then
            ToolStripButton34.Enabled = False
            ToolStripButton44.Visible = True
            ToolStripButton45.Visible = False
        Else
            ToolStripButton34.Enabled = True
            ToolStripButton44.Visible = False
            ToolStripButton45.Visible = True
        End If

        'snap tool off
        ToolStrip14.Visible = False

        'Network toolbar set
        ToolStripLabel6.Visible = False
        ToolStripComboBox1.Visible = False
        ToolStripButton32.Visible = False
        ToolStripLabel8.Visible = False

        cat_setup_CatSettingsGrid()

        current_shape = -1
        current_layer = -1
        current_layer_SFT = -1

        ' A stored value of 1 ticks Area, and any other value ticks Distance.
        MeasureType = GetSetting(Application.ProductName, "Settings", "MeasureType", 1)
        If MeasureType = 1 Then
            AreaToolStripMenuItem.Checked = True
        Else
            DistanceToolStripMenuItem.Checked = True
        End If

        ' A default latitude of -1000 hides the zoom-to-default menu item.
        If US_DefaultLat = -1000 Then
            ZoomToDefaultLocatonToolStripMenuItem.Visible = False
        Else
            ZoomToDefaultLocatonToolStripMenuItem.Visible = True
        End If

        current_cursor = 1
        set_map_cursor(True)

        'Set up Fcluster combobox and add to LIS view - Should be moved to appropriate toolbar
        IID_Cat01_toolstripcombo(ToolStripComboBox4)
        setup_MetSetGrid() 'Setup metric settings grid 

        ' Nodes(0) must exist once SpGH_treeview has filled the tree, so that the root can be
        ' selected.
        SpGH_treeview(TreeView1, "All", "All", True)
        TreeView1.SelectedNode = TreeView1.Nodes(0) 'set root node

        'set up feature table
        initialise_dgv_input_single(FeatureDataGrid, False, False)

        ' An open project is loaded in preference to anything else. Only when there is no project
        ' are the two database files loaded, each one on its own whenever its path is set.
        If current_project <> "" Then
            open_project_file_local(current_project, False, True)
        Else
            If current_fmdb <> "" Then load_EFA_file_local(current_fmdb, False)
            If current_BMDB <> "" Then load_BMD_file_local(current_BMDB)
        End If

        'set background to selected
        BackgroundMapMenuHub(BM)
        ' The map scale is recorded after the background map has been applied.
        AMCS = AxMap1.CurrentScale
        'Setup the interface
        status_text()

        'Resize the tool strip windows
        ToolStrip12_Resize(sender, New System.EventArgs)
        Cursor.Current = Cursors.Default
        UseWaitCursor = False
        skipflag = 0
        ' The form can be closed only from this point on.
        NoCloseFlag = False
    End Sub

    ''' <summary>
    ''' Fills the ten recent-file menu items from recent_files(1) to recent_files(10), showing only
    ''' the ones with a path.
    ''' </summary>
    Private Sub recent_files_menu()
        File1ToolStripMenuItem.Visible = False
        File2ToolStripMenuItem.Visible = False
        File3ToolStripMenuItem.Visible = False
        File4ToolStripMenuItem.Visible = False
        File5ToolStripMenuItem.Visible = False
        File6ToolStripMenuItem.Visible = False
        File7ToolStripMenuItem.Visible = False
        File8ToolStripMenuItem.Visible = False
        File9ToolStripMenuItem.Visible = False
        File10ToolStripMenuItem.Visible = False

        File1ToolStripMenuItem.Text = recent_files(1)
        File2ToolStripMenuItem.Text = recent_files(2)
        File3ToolStripMenuItem.Text = recent_files(3)
        File4ToolStripMenuItem.Text = recent_files(4)
        File5ToolStripMenuItem.Text = recent_files(5)
        File6ToolStripMenuItem.Text = recent_files(6)
        File7ToolStripMenuItem.Text = recent_files(7)
        File8ToolStripMenuItem.Text = recent_files(8)
        File9ToolStripMenuItem.Text = recent_files(9)
        File10ToolStripMenuItem.Text = recent_files(10)

        If recent_files(1) <> "" Then File1ToolStripMenuItem.Visible = True
        If recent_files(2) <> "" Then File2ToolStripMenuItem.Visible = True
        If recent_files(3) <> "" Then File3ToolStripMenuItem.Visible = True
        If recent_files(4) <> "" Then File4ToolStripMenuItem.Visible = True
        If recent_files(5) <> "" Then File5ToolStripMenuItem.Visible = True
        If recent_files(6) <> "" Then File6ToolStripMenuItem.Visible = True
        If recent_files(7) <> "" Then File7ToolStripMenuItem.Visible = True
        If recent_files(8) <> "" Then File8ToolStripMenuItem.Visible = True
        If recent_files(9) <> "" Then File9ToolStripMenuItem.Visible = True
        If recent_files(10) <> "" Then File10ToolStripMenuItem.Visible = True

        ' When the first entry is empty, File1 is shown with the text "None", so the submenu never
        ' looks empty.
        If recent_files(1) = "" Then
            File1ToolStripMenuItem.Visible = True
            File1ToolStripMenuItem.Text = "None"
        End If

    End Sub

    ''' <summary>
    ''' Ticks the background map menu for code tp, applies that map through Background_Map, and
    ''' saves the code that was actually used.
    ''' </summary>
    Private Sub BackgroundMapMenuHub(ByVal tp)
set_ticks:
        NoneToolStripMenuItem.Checked = False

        OpenStreetMapToolStripMenuItem.Checked = False
        ESRIWorldImageryToolStripMenuItem.Checked = False
        TopographicOpenTopoMapToolStripMenuItem.Checked = False

        Sentinel2CloudlessToolStripMenuItem.Checked = False

        ToolStripMenuItem16.Checked = False 'Sentinel 
        ToolStripMenuItem17.Checked = False 'Sentinel 
        ToolStripMenuItem18.Checked = False 'Sentinel 
        ToolStripMenuItem19.Checked = False 'Sentinel 
        ToolStripMenuItem20.Checked = False 'Sentinel 
        ToolStripMenuItem21.Checked = False 'Sentinel 
        ToolStripMenuItem22.Checked = False 'Sentinel 
        ToolStripMenuItem23.Checked = False 'Sentinel 

        BingToolStripMenuItem.Checked = False
        MapsToolStripMenuItem.Checked = False
        HybridToolStripMenuItem.Checked = False
        SatelliteToolStripMenuItem.Checked = False

        If tp = 0 Then NoneToolStripMenuItem.Checked = True

        ' Codes 1 to 3 tick both the Bing parent item and one of its Maps, Hybrid or Satellite
        ' children. Codes 15 to 22 tick the Sentinel-2 parent item and one of its yearly children
        ' in the same way.
        If tp = 1 Then BingToolStripMenuItem.Checked = True : MapsToolStripMenuItem.Checked = True
        If tp = 2 Then BingToolStripMenuItem.Checked = True : HybridToolStripMenuItem.Checked = True
        If tp = 3 Then BingToolStripMenuItem.Checked = True : SatelliteToolStripMenuItem.Checked = True
        If tp = 4 Then OpenStreetMapToolStripMenuItem.Checked = True

        If tp = 13 Then ESRIWorldImageryToolStripMenuItem.Checked = True
        If tp = 14 Then TopographicOpenTopoMapToolStripMenuItem.Checked = True

        If tp = 15 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem16.Checked = True 'metres 2017
        If tp = 16 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem17.Checked = True 'metres 2016
        If tp = 17 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem18.Checked = True 'metres 2018
        If tp = 18 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem19.Checked = True 'metres 2019
        If tp = 19 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem20.Checked = True 'metres 2020
        If tp = 20 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem21.Checked = True 'metres 2021
        If tp = 21 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem22.Checked = True 'metres 2022
        If tp = 22 Then Sentinel2CloudlessToolStripMenuItem.Checked = True : ToolStripMenuItem23.Checked = True 'metres 2023

        ' Background_Map receives True as its second argument when no project is open or no layers
        ' are loaded, and False otherwise.
        If current_project = "" Then
            BM = Background_Map(tp, True, AxMap1, Label5)
        Else
            If LayerGrid.Rows.Count = 0 Then
                BM = Background_Map(tp, True, AxMap1, Label5)
            Else
                BM = Background_Map(tp, False, AxMap1, Label5)
            End If
        End If
        ' When Background_Map returns a code other than the one requested, the ticks are cleared
        ' and set again for the returned code. This keeps the menu and the saved setting in line
        ' with the map that was actually applied.
        If BM <> tp Then
            tp = BM
            GoTo set_ticks
        End If

        SaveSetting(Application.ProductName, "Settings", "US_BackgroundMap", tp)
    End Sub

    ''' <summary>
    ''' Returns 0 when no project is open, and otherwise returns the button the user pressed. The
    ''' map is saved before returning only when the user pressed Yes.
    ''' </summary>
    Private Function Save_Map_Prompt()
        Dim Response As Object = 0

        'Prompt the user if there is a project open
        If current_project = "" Then
        Else
            Response = MsgBox("You want to save changes to the map?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Save map")
            If Response = MsgBoxResult.Cancel Then
                Return Response
            ElseIf Response = MsgBoxResult.Yes Then
                save_map()
            End If
        End If

        Return Response
    End Function

    Private Sub frmGIS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while the load is still running or while the application shows the
        ' wait cursor.
        If NoCloseFlag = True Then
            e.Cancel = True
            Exit Sub
        ElseIf Application.UseWaitCursor = True Then
            e.Cancel = True
            Exit Sub
        End If

        'do not exit program without prompting if project and new unsaved shapes 
        If MapSaveFlag = 1 Then
            Dim Response = Save_Map_Prompt()
            If Response = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The error handlers the load added go with the form, so errors after it has closed are
        ' not reported as errors of the map editor.
        RemoveHandler Application.ThreadException, AddressOf Application_ThreadException
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        'Reset the map - none of this is necessary really on closing the 
        AxMap1.RemoveAllLayers()

        Dim x1, y1, y2, x2 As Object
        ' The splitter positions are saved as fractions of the container size, in the same form
        ' frmGIS_Load reads them back. For example, a splitter at 300 in a width of 1200 is saved
        ' as 0.25.
        x1 = SplitContainer1.SplitterDistance / SplitContainer1.Width
        y1 = SplitContainer2.SplitterDistance / SplitContainer2.Height
        y2 = SplitContainer3.SplitterDistance / SplitContainer3.Height
        x2 = SplitContainer5.SplitterDistance / SplitContainer5.Width
        SaveSetting(Application.ProductName, "Settings", "GIS_SP1", x1)
        SaveSetting(Application.ProductName, "Settings", "GIS_SP2", y1)
        SaveSetting(Application.ProductName, "Settings", "GIS_SP3", y2)
        SaveSetting(Application.ProductName, "Settings", "GIS_SP4", x2)
        ' The collapsed states are saved as they are under the "Show" keys, which matches how
        ' frmGIS_Load reads those keys.
        SaveSetting(Application.ProductName, "Settings", "GISMetricsPanelShow", SplitContainer5.Panel2Collapsed)
        SaveSetting(Application.ProductName, "Settings", "GISDataPanelShow", SplitContainer3.Panel2Collapsed)
        SaveSetting(Application.ProductName, "Settings", "GISTB5Tab", TabControl5.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Loads the feature's data into FeatureDataGrid, then builds and shows the feature report for
    ''' the same LID.
    ''' </summary>
    Private Sub load_feature_data_local(ByVal LID)
        load_dgv_input_single(FeatureDataGrid, LID)
        generate_feature_report(LID)
    End Sub

    Private Sub generate_feature_report(ByVal LID)
        Dim lname_d = get_land_name(LID)
        Dim ofile As String

        ' When the impact display is off, a fixed page is written instead of an impact report. It
        ' explains that the function is off and links to impact_display.ion to turn it on.
        If US_DisplayImpactsLFM = False Then
            ofile = LAD_path & "\lfm_impacts_off.htm"
            ' Open the stream to write.
            Using outputFile As System.IO.StreamWriter = New System.IO.StreamWriter(ofile)
                'Set up header
                General_header(outputFile, "core")
                'Report
                outputFile.WriteLine("<div id=" & Chr(34) & "maincontent" & Chr(34) & " style=" & Chr(34) & "top: 0px; background: #E8EBEE;" & Chr(34) & ">")
                outputFile.WriteLine("<h1 style=" & Chr(34) & "text-align: left;" & Chr(34) & ">Impacts</h1>")
                outputFile.WriteLine("<p>Displaying impacts function is currently switched off.</p>")
                outputFile.WriteLine("<p>To switch on the impacts display <a href=impact_display.ion>click here</a> or select it on the options menu.<p>")
                outputFile.WriteLine("</div>")
                Endrep(outputFile)
            End Using
        Else
            impact_report(lname_d, LID, ImpactLIDGrid, ListBox1, US_DisplayImpactsLFM, False)
        End If
        ' Called in both branches, so the report area is updated whether impacts are shown or not.
        feature_report_display()
    End Sub
End Class
