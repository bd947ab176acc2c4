-- The central FEAST database (efadb): the tables and columns the program reads and writes, in
-- SQLite with the Access type names the DAO stand-in reads back. The administration screens fill
-- it; the rows below are only those the program needs before any administrator has done so.

CREATE TABLE [A01 Indicator List] (
    [IID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Indicator name] TEXT(255),
    [Type] TEXT(255),
    [Group] LONG DEFAULT 0,
    [Category 01] TEXT(255),
    [ESID] LONG,
    [SGID] LONG,
    [DBF name] TEXT(255),
    [Unit] TEXT(255),
    [Description] LONGTEXT,
    [Origins] LONGTEXT,
    [Output type] TEXT(255),
    [Impact direction] TEXT(255),
    [Scaling] TEXT(255),
    [Area importance] TEXT(255),
    [Active] TEXT(255),
    [Original ID] LONG,
    [Selected] TEXT(255)
);

CREATE TABLE [A02 Indicator-Parameters] (
    [IID] LONG,
    [FID] LONG,
    [PID] LONG,
    [Mgt Coeff] LONG
);

CREATE TABLE [A03 Indicator Groups] (
    [IGID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Indicator group name] TEXT(255)
);

CREATE TABLE [A04 Indicator Groups IGID-IID Links] (
    [IGID] LONG,
    [IID] LONG
);

CREATE TABLE [A05 Indicator-Biblio] (
    [IID] LONG,
    [RID] LONG
);

CREATE TABLE [A06 Indicator Groups IGID-GBIF nubkey Links] (
    [IGID] LONG,
    [nubkey] LONG,
    [SciName] TEXT(255)
);

CREATE TABLE [A07 Indicator Groups IGID-Specific searches] (
    [IGID] LONG,
    [Field name] TEXT(255),
    [Search text] TEXT(255)
);

CREATE TABLE [A10_BioMon_Data_Items] (
    [DID] LONG,
    [Data Item Name] TEXT(255),
    [Data type] TEXT(255),
    [Description] LONGTEXT,
    [Hidden] TEXT(255),
    [Tools] TEXT(255),
    [Order] LONG
);

CREATE TABLE [A11 Colours] (
    [ColourID] LONG,
    [Code] TEXT(255)
);

CREATE TABLE [A12 Member States] (
    [Member State ID] LONG,
    [Member State Name] TEXT(255),
    [Member State Code] TEXT(255)
);

CREATE TABLE [B01 Biblio] (
    [RID] LONG,
    [Main author] TEXT(255),
    [Other authors] LONGTEXT,
    [Publication date] TEXT(255),
    [Unique ID] TEXT(255),
    [Title] LONGTEXT,
    [Document type] TEXT(255),
    [Journal] TEXT(255),
    [Volume] TEXT(255),
    [Issue] TEXT(255),
    [Page start] TEXT(255),
    [Page end] TEXT(255),
    [Other identifiers] TEXT(255),
    [Publisher] TEXT(255),
    [Place published] TEXT(255),
    [URL] LONGTEXT,
    [Date last accessed] DATETIME,
    [DOI] TEXT(255)
);

CREATE TABLE [B02_Biblio_Terms_Links] (
    [RID] LONG,
    [Term] TEXT(255),
    [Embed in text] TEXT(255)
);

CREATE TABLE [D01 Definitions] (
    [DID] LONG,
    [Term] TEXT(255),
    [Definition] LONGTEXT,
    [Image] TEXT(255)
);

CREATE TABLE [E01 ES CICES] (
    [ESID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ES parent ID] LONG DEFAULT 0,
    [ES name] TEXT(255),
    [ES name plain english] TEXT(255),
    [ES Level] LONG,
    [Icon ID] LONG
);

CREATE TABLE [F01 Features] (
    [FID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Feature name] TEXT(255),
    [Not in production] TEXT(255),
    [Can create new] TEXT(255) DEFAULT 'Y',
    [Desc] LONGTEXT,
    [Guidance] LONGTEXT,
    [QuESSA only] TEXT(255),
    [Cropland] TEXT(255),
    [Include HabCon] YESNO DEFAULT 0,
    [Hidden] TEXT(255) DEFAULT 'N'
);

CREATE TABLE [F02 Feature-Parameters] (
    [FID] LONG,
    [PID] LONG
);

CREATE TABLE [F03 Feature-Data Items] (
    [FID] LONG,
    [DID] LONG
);

CREATE TABLE [F04 Feature-Biblio] (
    [FID] LONG,
    [RID] LONG
);

CREATE TABLE [F06 Feature Import Schema] (
    [FID] LONG,
    [Import data] LONGTEXT
);

CREATE TABLE [F07 Feature Parameter Import Schema] (
    [PID] LONG,
    [CID] LONG,
    [Import data] LONGTEXT
);

CREATE TABLE [Feature-Impact-Parameter-Class-Scores] (
    [TID] LONG,
    [IID] LONG,
    [FID] LONG,
    [PID] LONG,
    [CID] LONG,
    [Score] DOUBLE
);

CREATE TABLE [Feature-Impact-Parameter-Guidance] (
    [TID] LONG,
    [FID] LONG,
    [IID] LONG,
    [PID] LONG,
    [Guidance] LONGTEXT
);

CREATE TABLE [G01 GeoData Maps] (
    [MapID] LONG
);

CREATE TABLE [G02 GeoData list] (
    [GeoDataID] LONG,
    [GD name] TEXT(255),
    [GD desc] LONGTEXT,
    [GD table] TEXT(255),
    [GD field] TEXT(255),
    [Ref ID] LONG,
    [MapID] LONG,
    [DBFName] TEXT(255),
    [GD conversion type] LONG,
    [No data alt GeoDataID] LONG
);

CREATE TABLE [G03 PID-GeoDataID] (
    [PID] LONG,
    [GeoDataID] LONG,
    [Parameter name] TEXT(255)
);

CREATE TABLE [G05_GeoData conversion] (
    [GeoDataID] LONG,
    [PID] LONG,
    [Parameter name] TEXT(255),
    [GeoData lower] DOUBLE,
    [GeoData upper] DOUBLE,
    [GeoData value] DOUBLE,
    [CID] LONG,
    [Class name] TEXT(255),
    [Colour] TEXT(255),
    [Do not delete] TEXT(255)
);

CREATE TABLE [I01 Feature-Impact] (
    [FID] LONG,
    [IID] LONG,
    [Min value] DOUBLE,
    [Max value] DOUBLE,
    [Min value (baseline)] DOUBLE,
    [Max value (baseline)] DOUBLE,
    [Min value (mgt coeff)] DOUBLE,
    [Max value (mgt coeff)] DOUBLE,
    [Max Guidance] LONGTEXT,
    [Top impact ID] LONG,
    [Type] LONG
);

CREATE TABLE [I02 Impact Equation Factors List] (
    [FactorID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Factor name] TEXT(255),
    [Best case direction] LONG,
    [Best or worst only] LONG
);

CREATE TABLE [I03 Impact Equations] (
    [FID] LONG,
    [IID] LONG,
    [Equation] LONGTEXT,
    [Notes] LONGTEXT
);

CREATE TABLE [I04 Impact Equation Factors Allocated] (
    [FID] LONG,
    [IID] LONG,
    [Factor type] LONG,
    [Factor name] TEXT(255),
    [Factor ID] LONG,
    [Factor handle] TEXT(255),
    [Source] LONG,
    [MultiMinMaxAv] LONG
);

CREATE TABLE [I05 Impact Feature-Lookup-Factor-Parameters] (
    [FID] LONG,
    [IID] LONG,
    [Factor ID] LONG,
    [PID] LONG
);

CREATE TABLE [I06 Impact Feature-Lookup-Factor-Values] (
    [FID] LONG,
    [IID] LONG,
    [Factor ID] LONG,
    [RID] LONG,
    [Value] DOUBLE,
    [ClassCode] TEXT(255)
);

CREATE TABLE [I07 Impact Feature-RF-Factor-Parameter-Weights] (
    [FID] LONG,
    [IID] LONG,
    [Factor ID] LONG,
    [PID] LONG,
    [Weight] DOUBLE
);

CREATE TABLE [I08 Impact Feature-RF-Factor-Parameter-Class-Scores] (
    [FID] LONG,
    [IID] LONG,
    [Factor ID] LONG,
    [PID] LONG,
    [CID] LONG,
    [vPID] LONG,
    [vCID] LONG,
    [Score] DOUBLE
);

CREATE TABLE [I10 Feature-Impact-Factor] (
    [FID] LONG,
    [IID] LONG,
    [Factor ID] LONG
);

CREATE TABLE [M01 Methods] (
    [MethID] LONG,
    [Method name] TEXT(255),
    [Method description] LONGTEXT,
    [Effort] LONG,
    [Ease1] LONG,
    [Ease2] LONG,
    [Accuracy] LONG,
    [Cost1] LONG,
    [Cost2] LONG,
    [Scale1] LONG,
    [Scale2] LONG,
    [Scale3] LONG,
    [Environment1] LONG,
    [Environment2] LONG
);

CREATE TABLE [M03 MethID-IGID] (
    [MethID] LONG,
    [IGID] LONG
);

CREATE TABLE [M04 MethID-RID] (
    [MethID] LONG,
    [RID] LONG
);

CREATE TABLE [O1 Options and settings] (
    [OPID] LONG,
    [Option title] TEXT(255),
    [Description] LONGTEXT,
    [Category] TEXT(255),
    [Active] TEXT(255),
    [Data type] TEXT(255),
    [Software variable name] TEXT(255),
    [Stored in user file] TEXT(255)
);

CREATE TABLE [O2 Option items] (
    [OPID] LONG,
    [Item name] TEXT(255),
    [Conversion value] DOUBLE
);

CREATE TABLE [P01 Parameters] (
    [PID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Parameter name] TEXT(255),
    [Description] LONGTEXT,
    [URL] TEXT(255),
    [Parameter FV] LONG,
    [Sorted] YESNO DEFAULT 0,
    [Whole farm] YESNO DEFAULT 0,
    [Parameter SEI] LONG DEFAULT 1,
    [Multi-select] LONG,
    [Class group] TEXT(255),
    [Class source] TEXT(255),
    [User class table] TEXT(255),
    [User class ID field] TEXT(255),
    [User class name field] TEXT(255),
    [PID grouped] LONG,
    [Order] LONG,
    [Synch] LONG,
    [Clone] LONG
);

CREATE TABLE [P02 Parameter classes] (
    [CID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [PID] LONG,
    [Class name] TEXT(255),
    [Extended data 1] TEXT(255),
    [Extended data 2] TEXT(255)
);

CREATE TABLE [P03 Data Items] (
    [DID] LONG,
    [Data Item Name] TEXT(255),
    [Guidance] LONGTEXT,
    [Data Handle] TEXT(255),
    [Order] LONG,
    [Whole farm] YESNO DEFAULT 0
);

CREATE TABLE [P04 Crops] (
    [CropID] LONG,
    [Scientific name] TEXT(255),
    [Common name] TEXT(255),
    [Production] TEXT(255),
    [Cover] TEXT(255),
    [N Fix] DOUBLE,
    [N uptake] DOUBLE,
    [C factor] DOUBLE
);

CREATE TABLE [P05 CropID-PID-CID links] (
    [CropID] LONG,
    [PID] LONG,
    [CID] LONG,
    [Parameter] TEXT(255),
    [Crop] TEXT(255)
);

CREATE TABLE [P06 Crop groups] (
    [PID] LONG,
    [GCID] LONG,
    [PID grouped] LONG,
    [CID] LONG
);

CREATE TABLE [P07 Crop flowering] (
    [CID] LONG,
    [Jan] LONG,
    [Feb] LONG,
    [Mar] LONG,
    [Apr] LONG,
    [May] LONG,
    [Jun] LONG,
    [Jul] LONG,
    [Aug] LONG,
    [Sep] LONG,
    [Oct] LONG,
    [Nov] LONG,
    [Dec] LONG
);

CREATE TABLE [P10 PPDB Data Full] (
    [ID] LONG,
    [Name] TEXT(255),
    [URL] TEXT(255),
    [PUS Type] TEXT(255),
    [Exclude] TEXT(255),
    [Metabolite parent] TEXT(255),
    [Max formation fraction] DOUBLE,
    [Soil DT50 select persist] DOUBLE,
    [BCF] DOUBLE,
    [Mobility (SW Drain flow)] DOUBLE,
    [Mobility (GW GUS)] DOUBLE,
    [Birds LD50 (short term) mg/kg BW] DOUBLE,
    [Birds (long term)] DOUBLE,
    [Mammals LD50 (short term) mg/kg BW] DOUBLE,
    [Mammals NOAEL (long term)] DOUBLE,
    [Mammals 21d NOAEL (long term) mg/kg bw/d] DOUBLE,
    [Fish LC50 (short term) mg/L] DOUBLE,
    [Fish NOEC (long term) mg/L] DOUBLE,
    [Daphnia EC50 (short term) mg/L] DOUBLE,
    [Daphnia NOEC (long term) mg/L] DOUBLE,
    [Algae - acute (growth rate, fresh) mg/L] DOUBLE,
    [Aquatic plants EC50 mg/L] DOUBLE,
    [Earthworms LC50 (short term) mg/kg soil] DOUBLE,
    [Earthworms NOEC Reproduction (long term) mg/kg] DOUBLE,
    [Honey bees oral LD50 μg/bee] DOUBLE,
    [Honey bees Contact LD50 μg/bee] DOUBLE,
    [Beneficial insects (Parasitic wasp)] DOUBLE,
    [Beneficial insects (Predatory mite)] DOUBLE,
    [On Plant Matrix RL50] DOUBLE,
    [On/In Plant Matrix RL50] DOUBLE,
    [RTL AQ Invert] DOUBLE,
    [RTL AQ Plants] DOUBLE,
    [RTL Fish] DOUBLE,
    [RTL Birds] DOUBLE,
    [RTL Mammals] DOUBLE,
    [RTL Arth] DOUBLE,
    [RTL Poll] DOUBLE,
    [RTL Soil] DOUBLE,
    [RTL Terr Plants] DOUBLE,
    [Persistence] TEXT(255),
    [BCF Score] TEXT(255),
    [SW Mobility] TEXT(255),
    [GW Mobility] TEXT(255),
    [Birds Acute] TEXT(255),
    [Birds Chronic] TEXT(255),
    [Mammals Acute] TEXT(255),
    [Mammals Chronic] TEXT(255),
    [Fish Acute] TEXT(255),
    [Fish Chronic] TEXT(255),
    [Daphnia Acute] TEXT(255),
    [Daphnia Chronic] TEXT(255),
    [Algae] TEXT(255),
    [Aquatic plants] TEXT(255),
    [Earthworms Acute] TEXT(255),
    [Earthworms Chronic] TEXT(255),
    [Honey bees Oral] TEXT(255),
    [Honey bees Contact] TEXT(255),
    [Parasitic wasps] TEXT(255),
    [Predatory mites] TEXT(255)
);

CREATE TABLE [P10 PPDB Data Gaps] (
    [ID] LONG,
    [Name] TEXT(255),
    [URL] TEXT(255),
    [PUS Type] TEXT(255),
    [Exclude] TEXT(255),
    [Metabolite parent] TEXT(255),
    [Max formation fraction] DOUBLE,
    [Soil DT50 select persist] DOUBLE,
    [BCF] DOUBLE,
    [Mobility (SW Drain flow)] DOUBLE,
    [Mobility (GW GUS)] DOUBLE,
    [Birds LD50 (short term) mg/kg BW] DOUBLE,
    [Birds (long term)] DOUBLE,
    [Mammals LD50 (short term) mg/kg BW] DOUBLE,
    [Mammals NOAEL (long term)] DOUBLE,
    [Mammals 21d NOAEL (long term) mg/kg bw/d] DOUBLE,
    [Fish LC50 (short term) mg/L] DOUBLE,
    [Fish NOEC (long term) mg/L] DOUBLE,
    [Daphnia EC50 (short term) mg/L] DOUBLE,
    [Daphnia NOEC (long term) mg/L] DOUBLE,
    [Algae - acute (growth rate, fresh) mg/L] DOUBLE,
    [Aquatic plants EC50 mg/L] DOUBLE,
    [Earthworms LC50 (short term) mg/kg soil] DOUBLE,
    [Earthworms NOEC Reproduction (long term) mg/kg] DOUBLE,
    [Honey bees oral LD50 μg/bee] DOUBLE,
    [Honey bees Contact LD50 μg/bee] DOUBLE,
    [Beneficial insects (Parasitic wasp)] DOUBLE,
    [Beneficial insects (Predatory mite)] DOUBLE,
    [On Plant Matrix RL50] DOUBLE,
    [On/In Plant Matrix RL50] DOUBLE,
    [RTL AQ Invert] DOUBLE,
    [RTL AQ Plants] DOUBLE,
    [RTL Fish] DOUBLE,
    [RTL Birds] DOUBLE,
    [RTL Mammals] DOUBLE,
    [RTL Arth] DOUBLE,
    [RTL Poll] DOUBLE,
    [RTL Soil] DOUBLE,
    [RTL Terr Plants] DOUBLE,
    [Persistence] TEXT(255),
    [BCF Score] TEXT(255),
    [SW Mobility] TEXT(255),
    [GW Mobility] TEXT(255),
    [Birds Acute] TEXT(255),
    [Birds Chronic] TEXT(255),
    [Mammals Acute] TEXT(255),
    [Mammals Chronic] TEXT(255),
    [Fish Acute] TEXT(255),
    [Fish Chronic] TEXT(255),
    [Daphnia Acute] TEXT(255),
    [Daphnia Chronic] TEXT(255),
    [Algae] TEXT(255),
    [Aquatic plants] TEXT(255),
    [Earthworms Acute] TEXT(255),
    [Earthworms Chronic] TEXT(255),
    [Honey bees Oral] TEXT(255),
    [Honey bees Contact] TEXT(255),
    [Parasitic wasps] TEXT(255),
    [Predatory mites] TEXT(255)
);

CREATE TABLE [P11 PLI Ref Subs] (
    [PLI Metric] TEXT(255),
    [PPDB ID] LONG
);

CREATE TABLE [R01 Reports] (
    [RID] LONG,
    [Report name] TEXT(255),
    [Order] LONG
);

CREATE TABLE [R02 Reports content] (
    [RID] LONG,
    [Content ID] LONG,
    [Order] LONG,
    [Selected] LONG
);

CREATE TABLE [R03 Reports contents list] (
    [Content ID] LONG,
    [Content Desc] TEXT(255),
    [EFA only] TEXT(255),
    [QuESSA only] TEXT(255)
);

CREATE TABLE [S02 Spatial Metrics Settings] (
    [IID] LONG,
    [Direct distance] DOUBLE,
    [Indirect distance] DOUBLE,
    [HSI exclusion threshold] DOUBLE,
    [Features Directly Connected] TEXT(255),
    [Account for indirect connections] TEXT(255),
    [Indirect connections coefficient] DOUBLE,
    [Calculate Indirect Distances] TEXT(255),
    [Calculate HSI transects] TEXT(255),
    [Use proportion coeff] TEXT(255),
    [Notes] LONGTEXT
);

CREATE TABLE [S03 Spatial Metrics IID Links] (
    [IID] LONG,
    [Linked IID] LONG,
    [Setting] TEXT(255),
    [Min Area] DOUBLE,
    [Target proportion] DOUBLE,
    [Direct distance] DOUBLE,
    [Indirect distance] DOUBLE,
    [Number habs required] LONG
);

CREATE TABLE [Soil erosion baselines] (
    [SEB ID] LONG,
    [Land cover factor] DOUBLE
);

CREATE TABLE [Sp01 Species Groups] (
    [SGID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [SG parent ID] LONG,
    [Species group name] TEXT(255),
    [SG Level] LONG,
    [Icon ID] LONG,
    [BM Field] TEXT(255),
    [BM Value] TEXT(255),
    [Child_SGID_Catch_all] LONG,
    [Child_SGID_Catch_all_name] TEXT(255)
);

CREATE TABLE [Version] (
    [Version type] TEXT(255),
    [EFA Year] LONG,
    [Version] TEXT(255)
);

-- The options the settings screen lists (Active 'Y'), by category, each changed through the option
-- box and saved under its software variable name. The spatial metric settings report lists those
-- of "Mapping calculations". Stored in user file 'Y' marks the options load_file_settings and
-- store_file_settings also keep in each data file (as Setting-<OPID>).
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (1, 'Default Member State', 'The Member State, by its ID in the Member States list, that new data files start with and that a data file without one of its own takes. 0 takes the first Member State of the list.', 'Impacts', 'Y', 'Integer', 'US_default_MSID', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (10, 'Use management coefficients', 'Whether the impact calculations apply the management coefficients of the parameters, and the data input screens list the parameters that have one.', 'Impacts', 'Y', 'Integer', 'US_UseMgCoeff', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (14, 'Worst or best case', 'Which value of the range of possible impact values the impact calculations take: the worst case, the best case or the average of the two. Changing it marks the impacts of the open data file for recalculation.', 'Impacts', 'Y', 'Integer', 'US_WorstBestCase', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (17, 'Forage range of pollinators (m)', 'The distance in metres pollinators are taken to fly from their habitat, which weights the pollination services of the habitat features by their distance.', 'Mapping calculations', 'Y', 'Double', 'US_ForageRangePoll', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (18, 'Forage range of flying pest predators (m)', 'The distance in metres flying natural enemies of crop pests are taken to travel from their habitat, which weights the pest control services of the habitat features by their distance.', 'Mapping calculations', 'Y', 'Double', 'US_ForageRangePCAerial', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (19, 'Forage range of ground pest predators (m)', 'The distance in metres ground-dwelling natural enemies of crop pests are taken to travel from their habitat, which weights the pest control services of the habitat features by their distance.', 'Mapping calculations', 'Y', 'Double', 'US_ForageRangePCGround', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (20, 'Cap pest control at 100', 'Whether the values of the pest control indicators are capped at 100.', 'Impacts', 'Y', 'Integer', 'US_CAPPestControl', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (21, 'Cropland in habitat diversity', 'Whether cropland counts as a habitat in the habitat diversity (1 yes, 0 no). It is kept in each data file.', 'Impacts', 'Y', 'Integer', 'US_CroplandInHabDiv', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (23, 'Indicator value to display', 'The number of the indicator value to display. It is kept in each data file.', 'Impacts', 'Y', 'Integer', 'US_IndiValuetoDisplay', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (24, 'Normalisation of indicator values', 'What the indicator values are normalised against: the range of impact values possible for the feature types, or the range of the values of the features of the data file.', 'Impacts', 'Y', 'Integer', 'US_IndiNormType', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (32, 'Spatial habitat suitability index type', 'How the spatial metric calculations score the habitat suitability of a feature for a species: the total weighted by area, that total normalised, the total of the best habitats, or that total normalised.', 'Mapping calculations', 'Y', 'Integer', 'US_SHSI_Index_Calc_Type', 'Y');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (2, 'Save changes automatically', 'Whether the changes to feature data made in the land manager and the map editor are saved to the data file as they are made. When off, the land manager asks for the changes to be saved.', 'General', 'Y', 'Boolean', 'US_AutoSave', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (3, 'Display feature impacts', 'Whether the land manager and the map editor show the impacts of the selected feature.', 'Display', 'Y', 'Boolean', 'US_DisplayImpactsLFM', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (4, 'Impact icons', 'Whether the impact pages show an icon for every indicator or for the indicator groups only.', 'Display', 'Y', 'Integer', 'US_GroupIconsOnly', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (5, 'Icon size', 'The size in pixels of the icons and bars of the impact pages.', 'Display', 'Y', 'Integer', 'US_IconSize', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (6, 'Recent files with full path', 'Whether the home page lists the recent files by their full path, in a wider column, or by their names only.', 'General', 'Y', 'Boolean', 'US_RecentFilesFullPath', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (7, 'Show news and updates on the home page', 'Whether the home page shows the news and updates under the recent files, beside the guide to the main functions.', 'General', 'Y', 'Boolean', 'US_ShowNavKey', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (8, 'Show the splash screen at start', 'Whether the splash screen is shown when the program starts.', 'General', 'Y', 'Boolean', 'US_ShowSplash', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (9, 'Bing Maps key', 'The key the Bing background maps need. The program asks for it when a Bing map is chosen without one.', 'Maps', 'Y', 'String', 'US_Bing_Maps_Key', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (11, 'Default erosion baseline', 'Whether new data files give soil erosion as the actual value or as a value relative to a baseline.', 'Impacts', 'Y', 'Integer', 'US_defaultQuESSASEBaseline', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (15, 'Categorise spatial HSI results automatically', 'Whether the results of a spatial metric calculation are shown categorised on the map without asking.', 'Mapping calculations', 'Y', 'Integer', 'US_AutoCatsHSIResults', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (16, 'Direct connection distance (m)', 'The distance in metres within which two features count as directly connected in the connectivity calculations, and within which polygons of the same feature type are merged on import.', 'Mapping calculations', 'Y', 'Double', 'US_ConnDirectConTol', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (22, 'Points sampled for transects (%)', 'The percentage of the vertices of a feature from which transects to other features are drawn when the habitat suitability between features is calculated.', 'Mapping calculations', 'Y', 'Double', 'US_ConnPointsSampled', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (29, 'Maximum points sampled for transects', 'The largest number of vertices of a feature from which transects to other features are drawn. Fewer points make the calculation faster and less accurate.', 'Mapping calculations', 'Y', 'Integer', 'US_ConnPointsSampledMAX', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (30, 'Override connections calculation', 'Whether indirect connections through other suitable habitats are accounted for as the spatial metric sets, or switched off to speed up the calculation.', 'Mapping calculations', 'Y', 'Integer', 'US_conn_override_connections', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (31, 'Override habitat suitability between features', 'Whether the habitat suitability between features is calculated as the spatial metric sets, or switched off to speed up the calculation.', 'Mapping calculations', 'Y', 'Integer', 'US_conn_override_HSI_trans', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (33, 'Range distance for habitat zones', 'Which range of a species with a minimum and a maximum range the habitat complementation zones are found with: the maximum, the minimum, or ask each time.', 'Mapping calculations', 'Y', 'Integer', 'US_Opt_Zone_ID_Distance', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (34, 'Barriers for habitat zones', 'Whether the habitat complementation zones account for the barriers of a species, ignore them, or ask each time.', 'Mapping calculations', 'Y', 'Integer', 'US_Opt_Zone_ID_Barriers', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (25, 'Default map latitude', 'The latitude the maps open at when there is nothing to zoom to. -1000 shows Europe.', 'Maps', 'Y', 'Double', 'US_DefaultLat', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (26, 'Default map longitude', 'The longitude the maps open at when there is nothing to zoom to. -1000 shows Europe.', 'Maps', 'Y', 'Double', 'US_DefaultLong', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (27, 'Default map scale', 'The scale the maps open at when there is nothing to zoom to. -1000 shows Europe.', 'Maps', 'Y', 'Double', 'US_DefaultScale', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (28, 'Background map', 'The background map the map viewers show under the map layers.', 'Maps', 'Y', 'Integer', 'US_BackgroundMap', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (37, 'Import selected polygons only', 'Whether a shapefile import takes only the polygons selected on the map.', 'Mapping calculations', 'Y', 'Integer', 'US_Shape_Import_Selected_Only', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (38, 'Delete small polygons on import', 'Whether a shapefile import deletes the polygons smaller than the small polygon area.', 'Mapping calculations', 'Y', 'Integer', 'US_Shape_Import_Delete_Small', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (39, 'Small polygon area (m2)', 'The area in square metres below which a shapefile import deletes a polygon, when small polygons are deleted.', 'Mapping calculations', 'Y', 'Double', 'US_Shape_Import_Delete_Small_Area', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (40, 'Groups for imported features', 'Which groups of the data file a shapefile import puts the features in: one new group, the group chosen on the import screen, or one group per feature type.', 'Mapping calculations', 'Y', 'Integer', 'US_Shape_Import_Grouping', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (41, 'Delete data fields not needed on import', 'Whether a shapefile import deletes the data fields of the shapefile that the program does not use.', 'Mapping calculations', 'Y', 'Integer', 'US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (42, 'Delete encompassed polygons on import', 'Whether a shapefile import deletes the polygons that lie wholly within another polygon.', 'Mapping calculations', 'Y', 'Integer', 'US_Delete_Encompassed', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (43, 'GBIF species service', 'The address of the GBIF species web service (http://api.gbif.org/v1/ by default) that the biodiversity monitoring looks species names, keys, common names and details up in.', 'Web services', 'Y', 'String', 'US_WebService_GBIF', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (44, 'Coordinate transformation service', 'The address of the EPSG coordinate transformation web service (http://epsg.io/ by default) that the biodiversity monitoring turns grid coordinates into latitude and longitude with.', 'Web services', 'Y', 'String', 'US_WebService_EPSG', 'N');
INSERT INTO [O1 Options and settings] ([OPID], [Option title], [Description], [Category], [Active], [Data type], [Software variable name], [Stored in user file]) VALUES (45, 'Place search service', 'The address of the LocationIQ place search web service (https://us1.locationiq.com/v1/ by default) that the maps find a place typed by name with.', 'Web services', 'Y', 'String', 'US_WebService_LocationIQ', 'N');

-- The settings an option box offers, by the value the code compares the option against.
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (10, 'No', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (10, 'Yes', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (14, 'Worst case', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (14, 'Best case', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (14, 'Average case', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (20, 'No', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (20, 'Yes', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (24, 'Range of possible impacts', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (24, 'Range of the features of the file', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (32, 'HSI feature total area weighted', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (32, 'HSI feature total area normalised', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (32, 'HSI habitat max total', 3);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (32, 'HSI habitat max total normalised', 4);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (4, 'All indicators', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (4, 'Indicator groups only', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (5, 'Small (32 pixels)', 32);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (5, 'Medium (48 pixels)', 48);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (5, 'Large (64 pixels)', 64);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (11, 'Actual value (no baseline)', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (11, 'Value relative to baseline', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (15, 'No', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (15, 'Yes', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (30, 'As the spatial metric sets', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (30, 'Override off', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (31, 'As the spatial metric sets', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (31, 'Override off', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (33, 'Maximum range', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (33, 'Minimum range', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (33, 'Ask each time', 3);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (34, 'Ask each time', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (34, 'Account for barriers', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (34, 'Ignore barriers', 3);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (37, 'Off', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (37, 'On', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (38, 'Off', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (38, 'On', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (40, 'One new group', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (40, 'The group chosen for the import', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (40, 'One group per feature type', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (41, 'Off', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (41, 'On', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (42, 'Off', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (42, 'On', 1);

-- The data items the land and feature grids list before the parameters, by the IDs and names
-- the grids save them under (the name row, management, feature type, then -4 to -16).
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-1, 'Name', 1);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-2, 'Management', 2);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-3, 'Feature', 3);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-4, 'Area (m²)', 4);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-5, 'Width (m)', 5);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-6, 'Length (m)', 6);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-7, 'Number of trees', 7);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-8, 'Height (m)', 8);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-9, 'Distance to other SNH (m)', 9);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-10, 'Length of edge adjacent/parallel to arable land (no barriers) (m)', 10);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-11, 'Distance to arable land (no barriers) (m)', 11);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-12, 'Length of edge adjacent/parallel to arable land (with barriers) (m)', 12);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-13, 'Distance to arable land (with barriers) (m)', 13);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-14, 'Gradient', 14);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-15, 'Slope length', 15);
INSERT INTO [P03 Data Items] ([DID], [Data Item Name], [Order]) VALUES (-16, 'Rainfall erosivity', 16);

-- The pasture base every new feature is given (add_default_values_to_land: PID 138, Value ID 700),
-- stored as the admin screens store a new parameter.
INSERT INTO [P01 Parameters] ([PID], [Parameter name], [Parameter FV], [Sorted], [Whole farm], [Parameter SEI], [Multi-select], [Class group], [Class source], [Order]) VALUES (138, 'Pasture base', 1, 1, 0, 1, 0, 'N', 'Core', 1);
INSERT INTO [P02 Parameter classes] ([CID], [PID], [Class name]) VALUES (700, 138, 'Permanent pasture');

-- The items of a biodiversity monitoring record: the fields of [BioMonData] in a .bmd file, in
-- field order (the record editor takes DID 2 and 3 as latitude and longitude, 12 as the species
-- group and 14 as the IUCN status); Tools names the look-up its help page offers.
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (1, 'BID', 'Number', 'Y', NULL, 1);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (2, 'Latitude', 'Number', 'N', 'Map', 2);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (3, 'Longitude', 'Number', 'N', 'Map', 3);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (4, 'Institution', 'Text', 'N', NULL, 4);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (5, 'Kingdom', 'Text', 'N', 'DB search', 5);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (6, 'Phylum', 'Text', 'N', 'DB search', 6);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (7, 'Class', 'Text', 'N', 'DB search', 7);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (8, 'Order', 'Text', 'N', 'DB search', 8);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (9, 'Family', 'Text', 'N', 'DB search', 9);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (10, 'Genus', 'Text', 'N', 'DB search', 10);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (11, 'Species', 'Text', 'N', 'DB search', 11);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (12, 'Species group', 'Text', 'N', NULL, 12);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (13, 'SGID', 'Number', 'Y', NULL, 13);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (14, 'IUCN Status', 'Text', 'N', NULL, 14);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (15, 'Year', 'Number', 'N', NULL, 15);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (16, 'Common name', 'Text', 'N', 'DB search', 16);
INSERT INTO [A10_BioMon_Data_Items] ([DID], [Data Item Name], [Data type], [Hidden], [Tools], [Order]) VALUES (17, 'nubkey', 'Text', 'N', 'DB search', 17);

-- The background maps the map viewers offer (option 28), by the number Background_Map takes:
-- 0 none, 1 to 3 Bing, 4 OpenStreetMap, 13 ESRI World Imagery (the default), 14 OpenTopoMap.
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'None', 0);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'Bing Maps', 1);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'Bing Hybrid', 2);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'Bing Satellite', 3);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'OpenStreetMap', 4);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'ESRI World Imagery', 13);
INSERT INTO [O2 Option items] ([OPID], [Item name], [Conversion value]) VALUES (28, 'OpenTopoMap', 14);

-- The version the start reads with get_database_version.
INSERT INTO [Version] ([Version type], [EFA Year], [Version]) VALUES ('Indicator data', 0, '2026-12-15');

-- The report builder's reports and contents. Each content is one thing the report builder writes
-- and exports, by its Content ID: 1 the group's name, 2 the land table of a group, 3 a feature's
-- description, 4 a feature's details, 5 a feature's parameters, 6 the whole farm parameters, 7 the
-- impacts of a feature, 8 the impact icons of a feature, 9 the impacts of an indicator on each
-- feature. A report lists its contents in Order, ticked where Selected is 1.
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (1, 'Group name', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (2, 'Land table', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (3, 'Feature description', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (4, 'Feature details', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (5, 'Feature parameters', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (6, 'Whole farm parameters', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (7, 'Impacts of the feature', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (8, 'Impact icons of the feature', 'N', 'N');
INSERT INTO [R03 Reports contents list] ([Content ID], [Content Desc], [EFA only], [QuESSA only]) VALUES (9, 'Impacts of the indicator', 'N', 'N');
INSERT INTO [R01 Reports] ([RID], [Report name], [Order]) VALUES (1, 'Land and features', 1);
INSERT INTO [R01 Reports] ([RID], [Report name], [Order]) VALUES (2, 'Feature', 2);
INSERT INTO [R01 Reports] ([RID], [Report name], [Order]) VALUES (3, 'Indicator', 3);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (1, 1, 1, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (1, 2, 2, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (1, 6, 3, 0);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (2, 3, 1, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (2, 4, 2, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (2, 5, 3, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (2, 7, 4, 1);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (2, 8, 5, 0);
INSERT INTO [R02 Reports content] ([RID], [Content ID], [Order], [Selected]) VALUES (3, 9, 1, 1);
