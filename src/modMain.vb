Imports System.IO

''' <summary>
''' The start of the program and the globals the other files share: the data folder and the
''' central databases, the open files, the user settings (US_*), the lookups read from the central
''' database, and the flags and counters the screens pass to each other.
''' </summary>
Public Module modMain

#Region "Paths"
    Public LAD_path As String = "" 'the program's data folder (local application data\FEAST): reports, css, graphics and dbases
    Public efadb As String = "" 'central database: features, indicators, parameters, options
    Public FEAST_species_data_db As String = "" 'central species database
    Public FEAST_contacts_db As String = "" 'contacts for the update alerts
    Public DW_XL_data As String = "" 'data warehouse Excel file read by the framework admin screen

    Public current_fmdb As String = "" 'open land manager data file (.efa)
    Public current_project As String = "" 'open project file (.feast)
    Public current_BMDB As String = "" 'open biodiversity monitoring file (.bmd)

    'folders the file dialogs last used, kept under the Settings section with the same names
    Public lastpath As String = ""
    Public lastpath_bmd As String = ""
    Public lastpath_csv As String = ""
    Public lastpath_efa As String = ""
    Public lastpath_project As String = ""
    Public lastpath_shp As String = ""
    Public lastpath_xlsx As String = ""
    Public lastpath_zip_folder As String = ""
    Public lastpath_zip_open As String = ""

    'recent_files(1) is the newest and recent_files(10) the oldest; "" is an empty slot. They are
    'kept under the "Recent files" section as File1 to File10.
    Public recent_files(10) As String

    'style sheets written by CSS_hub into LAD_path; the reports are written there too, so the links are relative
    Public CSS_file_screen As String = "css_stylesheet.css"
    Public CSS_file_print As String = "css_print.css"
#End Region

#Region "Versions and flags"
    Public dev_version As String = "Release" 'shown in the titles: FEAST - Release Version: x.x.x.x
    Public HQ_flag As Integer = 0 '1 = development (HQ) mode: start with the switch /HQ
    Public impactdb_version As Object = "" 'version of the indicator data in efadb ([Version] row "Indicator data")
    Public FEAST_species_version As Object = "" 'version of the species data ([Version] row "Species data")
    Public tordelia_updates As Integer = 0 '1 = a software update is available
    Public impactdb_updates As Integer = 0 '1 = an indicator data update is available
    Public FEAST_species_updates As Integer = 0 '1 = a species data update is available
    Public InstallerDownloadTrigger As Boolean = False 'set by the settings screen when the update is to be installed

    Public Const current_userfile_version As Integer = 8 'data file structure, after FSU_7to8
    Public Const current_user_project_file_version As Integer = 1 'project file structure

    Public Const QU As String = """" 'a double quote for the html writers
#End Region

#Region "Current items"
    Public current_welcome_page As Integer = 1 'welcome page tab (1 = contents)
    Public file_already_opened_flag As Boolean = False
    Public current_feature As Object = Nothing '"L" & LID of the feature being viewed, or Nothing
    Public current_group As Object = Nothing '"G" & group ID of the group being viewed, or Nothing
    Public current_feature_ID As Integer = 0
    Public current_group_ID As Integer = 0
    Public current_IID As Integer = 0 'indicator selected in the lists (0 = the first)
    Public current_MSID As Integer = 0 'Member State of the open file (0 = European Union)
    Public current_OPID As Integer = 0 'option being changed in the input box
    Public current_TID As Integer = 0 'indicator type filter: 1 = ecosystem services, 2 = biodiversity

    'areas of the open file ([Settings] Farm Size, Arable Area, QuESSA arable Area); Nothing until a file is loaded
    Public farm_area As Object = Nothing
    Public arable_area As Object = Nothing
    Public QuESSA_arable_area As Object = Nothing
    Public TeltaFen_arable_area As Object = Nothing
    Public QuESSA_SE_Baseline As Integer = 1 'erosion baseline: 1 = actual value, 2 = relative to baseline
    Public TeltaFen_SE_Baseline As Integer = 1
    Public habitat_features_count As Integer = 0 'set by count_features
#End Region

#Region "Flags and values handed between screens"
    Public DataEditFlag As Integer = 0 '1 = frmDataEditGen edits the whole farm parameters, otherwise a monitoring record
    Public edit_whole_farm As Boolean = True 'the whole farm parameters are rewritten from the grid on save
    Public BioMonDataSearchFlag As Integer = 0 'frmDataAdd mode: 1 = new record, 2 = search
    Public BioMonDataSearchStore As New Dictionary(Of String, Object) 'search results by data item name
    Public species_group_selected As Integer = -1 '-1 = no species group chosen in the list dialog
    Public map_cancel As Boolean = False 'the map viewer was closed without a choice
    Public recalc_flag As Boolean = False
    Public no_impacts_flag As Boolean = False
    Public ImpactLIDGrid_SortFlag As Integer = 0 '0 name, 1 sneg, 2 sneg ha, 3 unit size, 4 feature type

    'the input box (frmMyInputBox): the caller sets the type and value, the box returns them
    Public myinputbox_Type As Integer = 0
    Public myinputbox_Text As String = ""
    Public myinputbox_ID As Integer = 0
    Public myinputbox_PID As Integer = 0
    Public myinputbox_Cancel As Boolean = False

    'charts and reports
    Public ChartCounter As Integer = 0
    Public KeyChartHTMLStore As String = ""
    Public mycounter As Integer = 0
    Public MissingEssentialHabitatsList As ListBox 'missing essential habitats found by the spatial metrics (clsItemData items)

    'map values read by process_and_store_geodata, by GeoDataID
    Public GeoData_store(999, 1) As Object
    Public map_value_number As Object = Nothing

    'decimal symbol of the user's number format
    Public decimal_sym As String = "."
    Public decimal_sym_ascii As Integer = 46
#End Region

#Region "Map viewer modes"
    'MapViewer_Mode values of the map viewer (frmGISGen)
    Public Enum PageItems
        select_target_sites_on_biodiversity_map = 1 'location of a monitoring record
        biodiversity_map_assessment = 3 'map values for the land manager and the whole farm parameters
        download_map_area_xy = 6 'no screen opens the viewer in these two modes
        agri_register_map_user_land = 7
    End Enum

    Public Enum MapViewerMode
        BioMonEditor = 4 'adding monitoring records from the map
    End Enum

    'MapViewer_Source values: where the viewed data is kept
    Public Enum MapViewerDataLocationOf
        Biomonitoring = 4
    End Enum

    'PIDs of the size parameters in [Data]
    Public Enum DATA_FIELD
        Feature_Area = -4
        Feature_Width = -5
        Feature_Length = -6
        Feature_No_Trees = -7
    End Enum

    'fields of [A10_BioMon_Data_Items] read by get_biomon_dataitem_details
    Public Enum DID_COLUMN_ENUM
        did_name = 1
        did_notes = 3
    End Enum
#End Region

#Region "User settings"
    Public US_AutoSave As Boolean = True
    Public US_AutoCatsHSIResults As Integer = 1
    Public US_Bing_Maps_Key As String = ""
    Public US_CAPPestControl As Integer = 0
    Public US_conn_override_connections As Integer = 1 '2 = override off
    Public US_conn_override_HSI_trans As Integer = 1 '2 = override off
    Public US_ConnDirectConTol As Double = 1 'metres
    Public US_ConnPointsSampled As Double = 10 'percent of the vertices
    Public US_ConnPointsSampledMAX As Integer = 15
    Public US_CroplandInHabDiv As Integer = 0
    Public US_CurrentFileDisplayMode As Integer = 1
    Public US_default_MSID As Integer = 0
    Public US_DefaultLat As Double = -1000 '-1000 = Europe
    Public US_DefaultLong As Double = -1000
    Public US_DefaultScale As Double = -1000
    Public US_defaultQuESSASEBaseline As Integer = 1
    Public US_Delete_Encompassed As Integer = 0
    Public US_DisplayImpactsLFM As Boolean = True
    Public US_ForageRangePoll As Double = 500 'metres
    Public US_ForageRangePCAerial As Double = 500
    Public US_ForageRangePCGround As Double = 500
    Public US_GroupIconsOnly As Integer = 0
    Public US_IconSize As Integer = 48 '32, 48 or 64
    Public US_IndiNormType As Integer = 1
    Public US_IndiValuetoDisplay As Integer = 1
    Public US_Opt_Zone_ID_Barriers As Integer = 1 '1 = ask
    Public US_Opt_Zone_ID_Distance As Integer = 3 '3 = ask
    Public US_RecentFilesFullPath As Boolean = False
    Public US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST As Integer = 0
    Public US_Shape_Import_Delete_Small As Integer = 0
    Public US_Shape_Import_Delete_Small_Area As Double = 10 'm²
    Public US_Shape_Import_Grouping As Integer = 0
    Public US_Shape_Import_Selected_Only As Integer = 0
    Public US_ShowNavKey As Boolean = True
    Public US_ShowSplash As Boolean = True
    Public US_SHSI_Index_Calc_Type As Integer = 1
    Public US_UseMgCoeff As Integer = 0
    'the addresses of the web services, before the path each lookup adds
    Public US_WebService_EPSG As String = "http://epsg.io/"
    Public US_WebService_GBIF As String = "http://api.gbif.org/v1/"
    Public US_WebService_LocationIQ As String = "https://us1.locationiq.com/v1/"
    Public US_WorstBestCase As Integer = 2 '0 worst, 1 best, 2 average case

    Public Options_dictionary As New Dictionary(Of String, Object) 'option values by software variable name

    'processing time history, slots 1 to 10 (newest first), and per estimation equation 1 to 4
    Public recent_indicator_processing_features(10) As Integer
    Public recent_indicator_processing_selected(10) As Integer
    Public recent_indicator_processing_calculated(10) As Integer
    Public recent_indicator_processing_time_seconds(10) As Double
    Public recent_processing_combos(4, 10) As Integer
    Public recent_processing_time_seconds(4, 10) As Double
#End Region

#Region "Lookups from the central database"
    Public Feature_Type_Name_data_dictionary As New Dictionary(Of Integer, Object) 'FID - feature name
    Public HabCon_data_dictionary As New Dictionary(Of Integer, Object) 'FID - Include HabCon
    Public Crop_Flowering_data_dictionary As New Dictionary(Of Integer, String) 'CID - flowering months, e.g. "000111100000"
    Public Feature_Impact_MaxMin_dictionary As New Dictionary(Of String, Object) '"F12I5MinMGT" - value
    Public Impact_Factor_Attributes_dictionary As New Dictionary(Of String, Object) 'FactorID & "BCD"/"BWO" - value

    Public IID_Name_data_dictionary As New Dictionary(Of Integer, Object)
    Public IID_Type_data_dictionary As New Dictionary(Of Integer, Object) '"S" = spatial
    Public IID_Area_Importance_data_dictionary As New Dictionary(Of Integer, Object)
    Public IID_DBFName_data_dictionary As New Dictionary(Of Integer, Object)
    Public IID_direction_data_dictionary As New Dictionary(Of Integer, Object)
    Public IID_scaling_data_dictionary As New Dictionary(Of Integer, Object)
    Public IID_IGID_data_dictionary As New Dictionary(Of Integer, Integer)
    Public IID_FID_combo_data_dictionary As New Dictionary(Of String, Integer) '"FID-IID" - 1
    Public IID_FID_impact_equation_data_dictionary As New Dictionary(Of String, Object) '"FID-IID" - equation

    Public IGID_Names_data_dictionary As New Dictionary(Of Integer, Object)
    Public IGID_Loop_IDs_data_dictionary As New Dictionary(Of Integer, Integer) 'position - IGID
    Public IGID_Spatial_IID_data_dictionary As New Dictionary(Of Integer, Integer) 'IGID - spatial IID

    'lookups of the open file
    Public Land_Feature_data_dictionary As New Dictionary(Of Integer, Object) 'LID - FID
    Public Land_Area_data_dictionary As New Dictionary(Of Integer, Object) 'LID - area m²
    Public User_IID_Selection_data_dictionary As New Dictionary(Of Integer, String) 'IID - "X" when selected

    'pesticide properties database (PPDB), by substance ID
    Public PPDB_Active_Name_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_URL_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Soil_DT50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_BCF_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_kfoc_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_GUS_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Birds_LD50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Birds_LongTerm_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Mammals_LD50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Mammals_NOAEL_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Fish_LC50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Fish_NOEC_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Daphnia_EC50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Daphnia_NOEC_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Algae_acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Algae_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Aquatic_plants_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Aquatic_plants_EC50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Earthworms_LC50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Earthworms_NOEC_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Earthworms_Acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Earthworms_Chronic_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Bees_Oral_LD50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Bees_Contact_LD50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Bees_Oral_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Bees_Contact_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Parasitic_wasps_LR50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Predatory_mites_LR50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Parasitic_wasps_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Predatory_mites_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_ON_Plant_Matrix_RL50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_IN_Plant_Matrix_RL50_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Persistence_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_BCF_Score_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_SW_Mob_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_GW_Mob_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Birds_Acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Birds_Chronic_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Mammals_Acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Mammals_Chronic_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Fish_Acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Fish_Chronic_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Daphnia_Acute_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_Daphnia_Chronic_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_AQI_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_AQP_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Fish_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Arthropods_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Pollinators_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Birds_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Mammals_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Soil_data_dictionary As New Dictionary(Of Integer, Object)
    Public PPDB_RTL_Tplants_data_dictionary As New Dictionary(Of Integer, Object)
#End Region

    '---------------------------------------------------------------------
    ' Start of the program
    '---------------------------------------------------------------------
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        start_up()

        'the home screen; closing it ends the program
        Application.Run(New frmMain)
    End Sub

    ''' <summary>
    ''' Everything the start does before the home screen opens: the data folder, the central
    ''' databases, the user settings and the lookups. HQ (development) mode is switched on by
    ''' starting the program with /HQ on the command line, e.g. mono FEAST.exe /HQ
    ''' </summary>
    Public Sub start_up()

        'development (HQ) mode
        HQ_flag = 0
        For Each arg As String In Environment.GetCommandLineArgs()
            If UCase(arg) = "/HQ" Then HQ_flag = 1
        Next

        'the program's data folder
        LAD_path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\FEAST"
        Directory.CreateDirectory(LAD_path)
        Directory.CreateDirectory(LAD_path & "\dbases")
        Directory.CreateDirectory(LAD_path & "\graphics")
        'the pictures the screens load from the data folder (the project explorer's tree icons), copied
        'from the program's graphics folder where missing
        For Each pic As String In Directory.GetFiles(Application.StartupPath & "\graphics")
            If Not File.Exists(LAD_path & "\graphics\" & Path.GetFileName(pic)) Then File.Copy(pic, LAD_path & "\graphics\" & Path.GetFileName(pic))
        Next

        'the central databases, made from the schema where they are missing
        efadb = LAD_path & "\dbases\FEAST.mdb"
        FEAST_species_data_db = LAD_path & "\dbases\FEAST_species_data.mdb"
        FEAST_contacts_db = LAD_path & "\dbases\FEAST_contacts.mdb"
        DW_XL_data = Application.StartupPath & "\dbases\DW_XL_data.xlsx"
        create_central_databases()
        'the background map tiles are cached in this file (ClearTileCache swaps it with mwtiles2.db3)
        tile_cache_file = LAD_path & "\dbases\mwtiles1.db3"

        'style sheets the reports link to
        If Not File.Exists(LAD_path & "\" & CSS_file_screen) Or Not File.Exists(LAD_path & "\" & CSS_file_print) Then
            CSS_hub()
        End If

        load_user_settings()
        'the options the settings screen and the reports read by their variable names
        load_public_setting_variable_dictionary()

        'the number format's decimal symbol, e.g. "," (44) or "." (46)
        decimal_sym = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        decimal_sym_ascii = Asc(decimal_sym)

        current_MSID = US_default_MSID
        MissingEssentialHabitatsList = New ListBox

        'versions of the central data
        impactdb_version = get_database_version("Indicator data", 0)
        FEAST_species_version = get_FEAST_species_database_version("Species data")

        load_central_lookups()

    End Sub

    ''' <summary>
    ''' Fills the lookups from the central database. The start calls it, and the home screen again
    ''' when the admin screens, which write the tables these are read from, are closed.
    ''' </summary>
    Public Sub load_central_lookups()
        'the spatial IIDs need the indicator types first
        load_IID_data_dictionaries()
        load_Feature_Type_Name_data_dictionary()
        load_Crop_Flowering_data_dictionary()
        load_HabCon_data_dictionary()
        load_IGID_Details_data_dictionary()
        load_IGID_Spatial_IID_data_dictionary()
        load_IID_IGID_data_dictionary()
        load_IID_FID_combo_data_dictionary()
        load_IID_FID_impact_equation_data_dictionary()
        load_feature_impact_max_min_dictionary()
        load_PPDB_data_dictionaries()
    End Sub

    ''' <summary>
    ''' Reads the user settings with the names the screens save them under. A setting never saved
    ''' keeps the value it is declared with.
    ''' </summary>
    Public Sub load_user_settings()
        Dim app As String = Application.ProductName

        lastpath = GetSetting(app, "Settings", "lastpath", lastpath)
        lastpath_bmd = GetSetting(app, "Settings", "lastpath_bmd", lastpath_bmd)
        lastpath_csv = GetSetting(app, "Settings", "lastpath_csv", lastpath_csv)
        lastpath_efa = GetSetting(app, "Settings", "lastpath_efa", lastpath_efa)
        lastpath_project = GetSetting(app, "Settings", "lastpath_project", lastpath_project)
        lastpath_shp = GetSetting(app, "Settings", "lastpath_shp", lastpath_shp)
        lastpath_xlsx = GetSetting(app, "Settings", "lastpath_xlsx", lastpath_xlsx)
        lastpath_zip_folder = GetSetting(app, "Settings", "lastpath_zip_folder", lastpath_zip_folder)
        lastpath_zip_open = GetSetting(app, "Settings", "lastpath_zip_open", lastpath_zip_open)

        Dim i As Integer
        For i = 1 To 10
            recent_files(i) = GetSetting(app, "Recent files", "File" & i, "")
        Next

        ImpactLIDGrid_SortFlag = GetSetting(app, "Settings", "ImpactLIDGrid_SortFlag", CStr(ImpactLIDGrid_SortFlag))

        US_AutoSave = GetSetting(app, "Settings", "US_AutoSave", CStr(US_AutoSave))
        US_AutoCatsHSIResults = GetSetting(app, "Settings", "US_AutoCatsHSIResults", CStr(US_AutoCatsHSIResults))
        US_Bing_Maps_Key = GetSetting(app, "Settings", "US_Bing_Maps_Key", US_Bing_Maps_Key)
        US_CAPPestControl = GetSetting(app, "Settings", "US_CAPPestControl", CStr(US_CAPPestControl))
        US_conn_override_connections = GetSetting(app, "Settings", "US_conn_override_connections", CStr(US_conn_override_connections))
        US_conn_override_HSI_trans = GetSetting(app, "Settings", "US_conn_override_HSI_trans", CStr(US_conn_override_HSI_trans))
        US_ConnDirectConTol = GetSetting(app, "Settings", "US_ConnDirectConTol", CStr(US_ConnDirectConTol))
        US_ConnPointsSampled = GetSetting(app, "Settings", "US_ConnPointsSampled", CStr(US_ConnPointsSampled))
        US_ConnPointsSampledMAX = GetSetting(app, "Settings", "US_ConnPointsSampledMAX", CStr(US_ConnPointsSampledMAX))
        US_CroplandInHabDiv = GetSetting(app, "Settings", "US_CroplandInHabDiv", CStr(US_CroplandInHabDiv))
        US_CurrentFileDisplayMode = GetSetting(app, "Settings", "US_CurrentFileDisplayMode", CStr(US_CurrentFileDisplayMode))
        US_default_MSID = GetSetting(app, "Settings", "US_default_MSID", CStr(US_default_MSID))
        US_DefaultLat = GetSetting(app, "Settings", "US_DefaultLat", CStr(US_DefaultLat))
        US_DefaultLong = GetSetting(app, "Settings", "US_DefaultLong", CStr(US_DefaultLong))
        US_DefaultScale = GetSetting(app, "Settings", "US_DefaultScale", CStr(US_DefaultScale))
        US_defaultQuESSASEBaseline = GetSetting(app, "Settings", "US_defaultQuESSASEBaseline", CStr(US_defaultQuESSASEBaseline))
        US_Delete_Encompassed = GetSetting(app, "Settings", "US_Delete_Encompassed", CStr(US_Delete_Encompassed))
        US_DisplayImpactsLFM = GetSetting(app, "Settings", "US_DisplayImpactsLFM", CStr(US_DisplayImpactsLFM))
        US_ForageRangePoll = GetSetting(app, "Settings", "US_ForageRangePoll", CStr(US_ForageRangePoll))
        US_ForageRangePCAerial = GetSetting(app, "Settings", "US_ForageRangePCAerial", CStr(US_ForageRangePCAerial))
        US_ForageRangePCGround = GetSetting(app, "Settings", "US_ForageRangePCGround", CStr(US_ForageRangePCGround))
        US_GroupIconsOnly = GetSetting(app, "Settings", "US_GroupIconsOnly", CStr(US_GroupIconsOnly))
        US_IconSize = GetSetting(app, "Settings", "US_IconSize", CStr(US_IconSize))
        US_IndiNormType = GetSetting(app, "Settings", "US_IndiNormType", CStr(US_IndiNormType))
        US_IndiValuetoDisplay = GetSetting(app, "Settings", "US_IndiValuetoDisplay", CStr(US_IndiValuetoDisplay))
        US_Opt_Zone_ID_Barriers = GetSetting(app, "Settings", "US_Opt_Zone_ID_Barriers", CStr(US_Opt_Zone_ID_Barriers))
        US_Opt_Zone_ID_Distance = GetSetting(app, "Settings", "US_Opt_Zone_ID_Distance", CStr(US_Opt_Zone_ID_Distance))
        US_RecentFilesFullPath = GetSetting(app, "Settings", "US_RecentFilesFullPath", CStr(US_RecentFilesFullPath))
        US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST = GetSetting(app, "Settings", "US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST", CStr(US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST))
        US_Shape_Import_Delete_Small = GetSetting(app, "Settings", "US_Shape_Import_Delete_Small", CStr(US_Shape_Import_Delete_Small))
        US_Shape_Import_Delete_Small_Area = GetSetting(app, "Settings", "US_Shape_Import_Delete_Small_Area", CStr(US_Shape_Import_Delete_Small_Area))
        US_Shape_Import_Grouping = GetSetting(app, "Settings", "US_Shape_Import_Grouping", CStr(US_Shape_Import_Grouping))
        US_Shape_Import_Selected_Only = GetSetting(app, "Settings", "US_Shape_Import_Selected_Only", CStr(US_Shape_Import_Selected_Only))
        US_ShowNavKey = GetSetting(app, "Settings", "US_ShowNavKey", CStr(US_ShowNavKey))
        US_ShowSplash = GetSetting(app, "Settings", "US_ShowSplash", CStr(US_ShowSplash))
        US_SHSI_Index_Calc_Type = GetSetting(app, "Settings", "US_SHSI_Index_Calc_Type", CStr(US_SHSI_Index_Calc_Type))
        US_UseMgCoeff = GetSetting(app, "Settings", "US_UseMgCoeff", CStr(US_UseMgCoeff))
        US_WebService_EPSG = GetSetting(app, "Settings", "US_WebService_EPSG", US_WebService_EPSG)
        US_WebService_GBIF = GetSetting(app, "Settings", "US_WebService_GBIF", US_WebService_GBIF)
        US_WebService_LocationIQ = GetSetting(app, "Settings", "US_WebService_LocationIQ", US_WebService_LocationIQ)
        US_WorstBestCase = GetSetting(app, "Settings", "US_WorstBestCase", CStr(US_WorstBestCase))

        'processing time history of the indicators and of the four estimation equations
        load_indicator_processing_times()
        For i = 1 To 4
            load_processing_times(i)
        Next

    End Sub

    ''' <summary>
    ''' Fills Options_dictionary with the user's setting of every option in the options table, by
    ''' its software variable name. An option never saved keeps the value of the program's
    ''' variable of that name (or the one already in the dictionary).
    ''' </summary>
    Public Sub load_public_setting_variable_dictionary()
        Dim dbE As New DAO.DBEngine
        Dim db As DAO.Database = dbE.OpenDatabase(efadb, False, False, "MS Access;PWD=<DB_PASSWORD>")
        Dim rs As DAO.Recordset = db.OpenRecordset("SELECT * from [O1 Options and settings]")
        Dim OV, data_type, stored As String
        Dim current As Object

        Do While Not rs.EOF
            OV = rs.Fields("Software variable name").Value & ""
            data_type = rs.Fields("Data type").Value & ""
            If OV <> "" Then
                current = ""
                If Options_dictionary.ContainsKey(OV) Then current = Options_dictionary(OV)
                Dim setting_variable As System.Reflection.FieldInfo = GetType(modMain).GetField(OV)
                If Not IsNothing(setting_variable) Then current = setting_variable.GetValue(Nothing)
                stored = GetSetting(Application.ProductName, "Settings", OV, current & "")

                'the value is kept in the option's data type, e.g. "13" as 13 for an Integer option
                If stored = "" Then
                    Options_dictionary(OV) = stored
                ElseIf data_type = "Boolean" Then
                    Options_dictionary(OV) = CBool(stored)
                ElseIf data_type = "Integer" Then
                    Options_dictionary(OV) = CInt(stored)
                ElseIf data_type = "Double" Then
                    Options_dictionary(OV) = CDbl(stored)
                Else
                    Options_dictionary(OV) = stored
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
    End Sub

    ''' <summary>
    ''' Gives each of the program's setting variables the value Options_dictionary holds under its
    ''' name. Options without a variable (such as US_BackgroundMap) and empty values are left out.
    ''' </summary>
    Public Sub set_public_setting_variable_values()
        Dim setting_variable As System.Reflection.FieldInfo
        For Each OV As String In Options_dictionary.Keys
            setting_variable = GetType(modMain).GetField(OV)
            If Not IsNothing(setting_variable) And Options_dictionary(OV) & "" <> "" Then
                setting_variable.SetValue(Nothing, CTypeDynamic(Options_dictionary(OV), setting_variable.FieldType))
            End If
        Next
    End Sub

End Module
