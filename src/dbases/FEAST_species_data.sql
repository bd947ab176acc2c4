-- The FEAST species database (FEAST_species_data_db): the tables and columns the program reads
-- and writes, in SQLite with the Access type names the DAO stand-in reads back.

CREATE TABLE [GBIF_cnames_en] (
    [speciesKey] LONG,
    [Scientific name] TEXT(255),
    [Common name] LONGTEXT
);

CREATE TABLE [Other_cnames_en] (
    [speciesKey] LONG,
    [Scientific name] TEXT(255),
    [Common name] LONGTEXT,
    [Source] TEXT(255)
);

CREATE TABLE [GBIF IUCN Euro species] (
    [speciesKey] LONG,
    [species] TEXT(255),
    [iucnRedListCategory] TEXT(255)
);

CREATE TABLE [IUCN] (
    [nubKey] LONG,
    [scientificName] TEXT(255),
    [threatStatus] TEXT(255)
);

CREATE TABLE [Search shortcuts] (
    [SSID] LONG,
    [SS Name] TEXT(255),
    [BM Field] TEXT(255),
    [BM Value] TEXT(255)
);

CREATE TABLE [Version] (
    [Version type] TEXT(255),
    [Version] TEXT(255)
);

-- The version the start reads with get_FEAST_species_database_version.
INSERT INTO [Version] ([Version type], [Version]) VALUES ('Species data', '2026-12-15');
