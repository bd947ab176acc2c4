' Keeps FEAST projects and their files as Access databases driven through DAO: it creates project
' (.feast), data (.efa) and biodiversity monitoring (.bmd) files with fixed table layouts, brings
' older files up to the layout the program expects, and records which files belong to a project in
' its "A01 Project files" and "M02 Map details" tables. A project can be packed into a zip with
' its files and unpacked elsewhere, with the stored paths rewritten to point at the new folder.
' State is shared through module globals held elsewhere, chiefly current_project, current_fmdb,
' current_BMDB, the lastpath_ folders and the US_ option values, which these methods read and set.
' Most project methods open current_project themselves, so it must already name a project database
' before they run. Option values move between those globals, each data file's Settings table, the
' central efadb options list and the registry through SaveSetting.
Imports FEAST.modUtilities
Imports FEAST.modCreateFile
Imports FEAST.modProgressBar
Imports FEAST.modBMDB
Imports FEAST.modMain
Imports FEAST.modImpact
Imports FEAST.modGetData
Imports FEAST.modGetDataGIS
Imports FEAST.modGISCore
Imports DAO
Imports FEAST.modGetDataUser
Imports Ionic

Module modCreateFile
    ''' <summary>
    ''' Format codes given to DAO CreateDatabase; every call in this module that creates a database
    ''' passes dbVersion40. dbVersion10 also serves as a type code: it equals 1, so
    ''' set_file_version(FileName, dbVersion10) selects the data file version rather than the
    ''' project file version.
    ''' </summary>
    Public Const dbVersion10 = 1
    Public Const dbVersion11 = 8
    Public Const dbVersion20 = 16
    Public Const dbVersion30 = 32
    Public Const dbVersion40 = 64
    'make sure you update the utility function 'dbase_type' when adding to this list

    Public Function is_field_in_DBF_file(ByVal sfile As String, ByVal fname As String)
        ' checks whether the given field name exists in the given shapefile DBF file
        is_field_in_DBF_file = False
        ' Scans the attribute table's field names from index 0 upward and returns True on the
        ' first exact name match. A file with no fields, or with no matching field, gives False.
        ' The shapefile is closed again before returning.
        Dim fs As New MapWinGIS.Shapefile
        fs.Open(sfile)
        If IsNothing(fs) Then
        Else

            If fs.NumFields = 0 Then

            Else
                Dim k
                ' k starts at -1 so that the first pass tests index 0, and the second exit stops
                ' after the last index. Example: with 3 fields the loop tests 0, 1 and 2 and then
                ' leaves.
                k = -1
                Do
                    k = k + 1
                    If fs.Table.Field(k).Name = fname Then
                        is_field_in_DBF_file = True
                        Exit Do
                    End If

                    If k = fs.NumFields - 1 Then
                        Exit Do
                    End If
                Loop
            End If
            fs.Close()
        End If
    End Function

    ''' <summary>
    ''' Runs the same field-name search as is_field_in_DBF_file, but through DAO's dBASE driver
    ''' instead of MapWinGIS. sfile_path is the folder, which DAO opens as the database, and tbname
    ''' selects the .dbf inside it. The result is True on the first exact match and False otherwise.
    ''' </summary>
    Public Function is_field_in_DBF_file_OLD(ByVal sfile_path As String, ByVal tbname As String, ByVal fname As String)
        'tbname is name of table in dbf
        'no extension either for the file or the table
        ' All we need here to read the dbf file is a Recordset.
        Dim RstEmp As DAO.Recordset

        ' Variables for counting.
        Dim fnum
        Dim findex

        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        is_field_in_DBF_file_OLD = False

        ' Create the engine and database objects.
        DBEngine = New DAO.DBEngine
        ' The "dBASE IV;" connect string makes DAO treat the folder as a database whose tables are
        ' the .dbf files in it, which is why the table is then selected by its bare name.
        DB = DBEngine.OpenDatabase(sfile_path, False, False, "dBASE IV;")

        ' Open the table using all the default values.
        RstEmp = DB.OpenRecordset("Select * From [" & tbname & "]")
        ' Field indexes run from 0 to fnum - 1. The loop walks them in order and stops at the last
        ' one, like the loop in is_field_in_DBF_file.
        fnum = RstEmp.Fields.Count
        findex = -1
        Do
            findex = findex + 1
            If fname = RstEmp.Fields(findex).Name Then
                is_field_in_DBF_file_OLD = True
                Exit Do
            End If

            If findex = fnum - 1 Then
                Exit Do
            End If
        Loop


        RstEmp.Close()
        DB.Close()

    End Function

    ''' <summary>
    ''' Passes sfile through GetShortName, then returns one piece of the converted path chosen by
    ''' tp; any tp outside 1 to 4 returns an empty string. Example: if the converted path is
    ''' X\Y.shp, tp 1 gives X\Y.shp, tp 2 gives X, tp 3 gives Y and tp 4 gives Y.dbf. All four
    ''' pieces are computed before tp is looked at.
    ''' </summary>
    Public Function get_DBF_short_name(ByVal sfile, ByVal tp)
        'for full path shp name, tp=1
        'for full path for folder only, tp=2
        'for file name only, tp=3
        'for dbf file name only, tp = 4

        get_DBF_short_name = ""

        Dim fullshp_short = GetShortName(sfile)

        Dim sfolder = System.IO.Path.GetDirectoryName(fullshp_short)
        Dim sname = System.IO.Path.GetFileNameWithoutExtension(fullshp_short)
        ' The .dbf name is built from the base name alone, so any input extension is dropped: both
        ' Y.shp and Y.prj give Y.dbf.
        Dim sDBF = sname & ".dbf"

        If tp = 1 Then
            get_DBF_short_name = fullshp_short
        End If

        If tp = 2 Then
            get_DBF_short_name = sfolder
        End If

        If tp = 3 Then
            get_DBF_short_name = sname
        End If

        If tp = 4 Then
            get_DBF_short_name = sDBF
        End If


    End Function

    ''' <summary>
    ''' Packs the open project into zip_file, handling each row of "A01 Project files" by its Type.
    ''' Layer rows contribute the .shp, .dbf, .shx and .prj files that exist beside the listed path.
    ''' Data and BioMonData rows contribute the listed file if it exists, and rows of any other Type
    ''' are left out. The project database is added last. Nothing is written when the table has no
    ''' rows.
    ''' </summary>
    Public Sub project_zip(ByVal zip_file)
        'archive the current project
        'need to read every file listed in the project table
        'whether or not they actually exist

        Dim sql As String
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        ' current_project must already name the project database; it is both the file read here
        ' and the file added to the archive at the end.
        DB = DBEngine.OpenDatabase(current_project, False, False)

        Dim RstEmp As DAO.Recordset
        sql = "SELECT * from [A01 Project files]"
        RstEmp = DB.OpenRecordset(sql)

        If RstEmp.EOF = False Then
            ' Calling MoveLast and then MoveFirst makes DAO's RecordCount the full row count,
            ' because it only counts the rows visited so far. The loop then counts rows in k and
            ' stops when k reaches that count instead of testing EOF. The same pattern is used
            ' throughout this module.
            RstEmp.MoveLast()
            Dim RecordCount = RstEmp.RecordCount
            RstEmp.MoveFirst()

            Dim ZipFile As New Ionic.Zip.ZipFile
            ' Sets the top folder inside the archive, named after the project file. Example:
            ' current_project C:\p\Farm.feast gives "Farm", so a layer lands at Farm\Layers\a.shp,
            ' a data file at Farm\Data\x.efa and the project at Farm\Farm.feast. This is the
            ' layout project_unzip expects.
            Dim project_sfolder = System.IO.Path.GetFileNameWithoutExtension(current_project)
            Dim k, fullshp, shp_dir, shp_name, file_found

            k = 0
            Do
                k = k + 1
                If RstEmp.Fields("Type").Value = "Layer" Then
                    'it is assumed that all input layers are shapefiles
                    fullshp = RstEmp.Fields("File Name").Value
                    ' Only the folder and base name of the listed layer are used, so a row naming
                    ' a.shp also brings in a.dbf, a.shx and a.prj from the same folder. Each part
                    ' is added only if it exists.
                    shp_name = System.IO.Path.GetFileNameWithoutExtension(fullshp)
                    shp_dir = System.IO.Path.GetDirectoryName(fullshp)

                    'first find the shapefile
                    If System.IO.File.Exists(shp_dir & "\" & shp_name & ".shp") = True Then
                        ZipFile.AddFile(shp_dir & "\" & shp_name & ".shp", project_sfolder & "\Layers")
                    End If

                    If System.IO.File.Exists(shp_dir & "\" & shp_name & ".dbf") = True Then
                        ZipFile.AddFile(shp_dir & "\" & shp_name & ".dbf", project_sfolder & "\Layers")
                    End If

                    If System.IO.File.Exists(shp_dir & "\" & shp_name & ".shx") = True Then
                        ZipFile.AddFile(shp_dir & "\" & shp_name & ".shx", project_sfolder & "\Layers")
                    End If

                    If System.IO.File.Exists(shp_dir & "\" & shp_name & ".prj") = True Then
                        ZipFile.AddFile(shp_dir & "\" & shp_name & ".prj", project_sfolder & "\Layers")
                    End If
                ElseIf RstEmp.Fields("Type").Value = "Data" Then
                    fullshp = RstEmp.Fields("File Name").Value
                    file_found = System.IO.File.Exists(fullshp)
                    If file_found = True Then
                        ZipFile.AddFile(fullshp, project_sfolder & "\Data")
                    End If
                ElseIf RstEmp.Fields("Type").Value = "BioMonData" Then
                    fullshp = RstEmp.Fields("File Name").Value
                    file_found = System.IO.File.Exists(fullshp)
                    If file_found = True Then
                        ZipFile.AddFile(fullshp, project_sfolder & "\BioMonData")
                    End If
                End If

                ' k equals RecordCount once the last row has been handled, so the exit comes
                ' before MoveNext would step past the end.
                If k = RecordCount Then
                    Exit Do
                End If

                RstEmp.MoveNext()
            Loop

            ' Adding the project database itself at the top folder is what lets
            ' find_project_file_in_zip and project_unzip find it by its .feast ending.
            ZipFile.AddFile(current_project, project_sfolder)

            ZipFile.Save(zip_file)

        End If
        RstEmp.Close()
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

    End Sub


    ''' <summary>
    ''' Checks whether any entry in the archive has a name ending in ".feast", and returns True if
    ''' one does. An error while reading is shown in a message box and leaves the result False, so a
    ''' bad archive also ends with the not-found message.
    ''' </summary>
    Public Function find_project_file_in_zip(ByVal ZipFileToExtract) As Object
        find_project_file_in_zip = False

        Dim iname
        Dim ext
        Dim found_proj_file = False

        Try
            Using zip As Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipFileToExtract)
                Dim e As Zip.ZipEntry
                For Each e In zip
                    iname = e.FileName
                    ' Takes the last six characters, the length of ".feast". Example:
                    ' "Farm/Farm.feast" gives ".feast", while "Farm/Data/x.efa" gives "/x.efa".
                    ext = iname.Substring(iname.Length - 6)
                    If ext = ".feast" Then
                        found_proj_file = True
                    End If
                Next
            End Using
        Catch exc1 As Exception
            MsgBox(exc1.ToString)
        End Try

        ' The result is set before the message, so the Exit Function below keeps it.
        find_project_file_in_zip = found_proj_file

        If found_proj_file = False Then
            MsgBox("Unable to find a FEAST project file in this zip file." & vbNewLine & vbNewLine & "Please select a different file.", MsgBoxStyle.Critical, "Invalid file")
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Extracts the archive into TargetDir, then repoints the paths stored in the extracted project
    ''' database at the extracted copies. Entries whose resolved path would fall outside TargetDir
    ''' are skipped. Returns the path of the extracted project file, or Nothing when reading or
    ''' extracting the archive throws.
    ''' </summary>
    Public Function project_unzip(ByVal ZipFileToExtract, ByVal TargetDir) As Object
        'unzips a copy of the project zip file
        project_unzip = Nothing
        Dim ext
        Dim entry_name

        Dim project_dir = ""
        Dim project_file = ""

        Try
            Using zip As Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipFileToExtract)
                Dim e As Zip.ZipEntry
                For Each e In zip
                    entry_name = e.FileName
                    ' Zip entry names use "/". Switching to "\" lets is_entry_inside_folder and
                    ' the path methods below treat them as Windows paths.
                    entry_name = Replace(entry_name, "/", "\")
                    ' Entries such as "..\x", or an absolute path, resolve outside TargetDir and
                    ' are skipped without being written.
                    If Not is_entry_inside_folder(CStr(TargetDir), entry_name) Then
                        Continue For
                    End If
                    ' A file already in TargetDir at the same relative path is replaced without
                    ' asking.
                    e.Extract(TargetDir, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)

                    ' entry_name already uses backslashes, so project_file is a normal Windows path. If
                    ' several .feast entries exist, the last one extracted wins.
                    ext = entry_name.Substring(entry_name.Length - 6)
                    If ext = ".feast" Then
                        ' This layout mirrors project_zip. Zipping C:\p\Farm.feast stores
                        ' "Farm/Farm.feast" and "Farm/Layers/a.shp". Unzipping to D:\t then gives
                        ' project_file D:\t\Farm\Farm.feast and project_dir D:\t\Farm.
                        project_file = TargetDir & "\" & entry_name
                        project_dir = System.IO.Path.GetDirectoryName(TargetDir & "\" & entry_name)
                    End If
                Next
            End Using
        Catch exc1 As Exception
            MsgBox(exc1.ToString)
            ' Leaves with Nothing, the value set at the start, so the caller can tell a failure
            ' apart from a path.
            Exit Function
        End Try


        'fix the file paths in the project file
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        ' The database opened here is the project file just extracted into TargetDir, and every
        ' path rewrite below goes into it.
        DB = DBEngine.OpenDatabase(project_file)

        Dim sql As String
        Dim RstEmp As DAO.Recordset
        Dim RstEmp2 As DAO.Recordset


        sql = "SELECT * from [A01 Project files]"
        RstEmp = DB.OpenRecordset(sql)

        If RstEmp.EOF = False Then
            RstEmp.MoveLast()
            Dim RecordCount = RstEmp.RecordCount
            RstEmp.MoveFirst()
            Dim k
            k = 0
            Do
                k = k + 1
                'get the short filename
                Dim orig_full_name = RstEmp.Fields("File Name").Value
                ' Only the last path segment is kept. Example: "C:\old\maps\a.shp" gives "a.shp",
                ' which becomes project_dir\Layers\a.shp below.
                Dim fname = System.IO.Path.GetFileName(orig_full_name)

                RstEmp.Edit()
                ' Only the file name is kept and the folder is rebuilt under project_dir. Every type
                ' other than Data and BioMonData is treated as a layer, matching the folders
                ' project_zip writes to.
                If RstEmp.Fields("Type").Value = "Data" Then
                    RstEmp.Fields("File Name").Value = project_dir & "\Data\" & fname
                ElseIf RstEmp.Fields("Type").Value = "BioMonData" Then
                    RstEmp.Fields("File Name").Value = project_dir & "\BioMonData\" & fname
                Else
                    RstEmp.Fields("File Name").Value = project_dir & "\Layers\" & fname
                End If

                RstEmp.Update()

                'change the path in the map details table as well if necessary
                Dim fileID = RstEmp.Fields("FileID").Value

                ' Map detail rows are matched by FileID, the link between the two tables, and
                ' always get the Layers path whatever the Type of the project row. FileID is
                ' numeric, so it goes into the SQL without quotes.
                Dim sql2 As String = "SELECT * from [M02 Map details] where [FileID] = " & fileID

                RstEmp2 = DB.OpenRecordset(sql2)
                If RstEmp2.EOF = False Then
                    RstEmp2.MoveLast()
                    Dim RecordCount2 = RstEmp2.RecordCount
                    RstEmp2.MoveFirst()
                    Dim k2
                    k2 = 0
                    Do
                        k2 = k2 + 1

                        RstEmp2.Edit()
                        RstEmp2.Fields("File Name").Value = project_dir & "\Layers\" & fname
                        RstEmp2.Update()

                        If k2 = RecordCount2 Then
                            Exit Do
                        End If
                        RstEmp2.MoveNext()
                    Loop
                End If
                ' RstEmp2 is opened and closed once for each project row.
                RstEmp2.Close()


                If k = RecordCount Then
                    Exit Do
                End If
                RstEmp.MoveNext()
            Loop
        End If
        RstEmp.Close()
        RstEmp = Nothing
        RstEmp2 = Nothing


        DB.Close()
        DB = Nothing

        project_unzip = project_file

    End Function

    ''' <summary>
    ''' Decides whether entry_name, joined to base_dir, stays inside base_dir once both are made
    ''' absolute with GetFullPath; this resolves any ".." segments before the test. An empty
    ''' base_dir stands for the current folder. The trailing separator stops "D:\t" from also
    ''' matching "D:\t2\x". Example: base "D:\t" with "Farm\a.shp" gives "D:\t\Farm\a.shp", which is
    ''' inside, while "..\x" gives "D:\x", which is outside.
    ''' </summary>
    Private Function is_entry_inside_folder(ByVal base_dir As String, ByVal entry_name As String) As Boolean
        Dim base_full = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(base_dir), ".", base_dir))
        If Not base_full.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            base_full = base_full & System.IO.Path.DirectorySeparatorChar
        End If
        Dim target_full = System.IO.Path.GetFullPath(System.IO.Path.Combine(base_full, entry_name))
        ' Case is ignored because Windows paths are not case-sensitive.
        Return target_full.StartsWith(base_full, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Repoints the project file with this fileID at a file the user picks, and moves the map
    ''' detail rows of that FileID with it. It then reloads the project. If other listed files are
    ''' still missing, it offers to assume they sit in the chosen file's folder and rewrites those
    ''' paths in both tables. The dialog filter follows the row's Type: Data picks .efa, BioMonData
    ''' picks .bmd, and anything else picks a shapefile.
    ''' </summary>
    Public Sub update_project_files(ByVal fileID As Integer)
        'this function is used if the project files are saved to new locations

        Dim sql As String
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_project, False, False)

        Dim sfile
        Dim k
        Dim RecordCount
        Dim fexists

        Dim RstEmp As DAO.Recordset

        'use openfile dialog to select current location
        Dim OpenFileDialog1 As New OpenFileDialog
        ' fileID is numeric, so it goes into the SQL unquoted. The Type of this row drives both
        ' the dialog and the folder that is remembered afterwards.
        sql = "SELECT * from [A01 Project files] where [FileID] = " & fileID
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.Fields("Type").Value = "Data" Then
            OpenFileDialog1.Filter = "FEAST Data File (*.efa)|*.efa"
            OpenFileDialog1.Title = "Select FEAST Data File"
            ' lastpath is a shared scratch global whose only job here is to supply the dialog's
            ' start folder.
            lastpath = lastpath_efa
        ElseIf RstEmp.Fields("Type").Value = "BioMonData" Then
            OpenFileDialog1.Filter = "FEAST Biodiversity Monitoring Database (*.bmd)|*.bmd"
            OpenFileDialog1.Title = "Open FEAST BMD File"
            lastpath = lastpath_bmd
        Else
            OpenFileDialog1.Filter = "Shapefile (*.shp)|*.shp"
            OpenFileDialog1.Title = "Select Shapefile"
            lastpath = lastpath_shp
        End If

        If lastpath = "" Then
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            OpenFileDialog1.InitialDirectory = lastpath
        End If
        ' A cancelled dialog leaves FileName empty, and that is what sends control to finish with
        ' nothing changed.
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            sfile = OpenFileDialog1.FileName
        Else
            GoTo finish
        End If

        ' The chosen folder is kept for each kind of file, both in the global and in the registry,
        ' so the next dialog of that kind opens there.
        If RstEmp.Fields("Type").Value = "Data" Then
            lastpath_efa = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)
        ElseIf RstEmp.Fields("Type").Value = "BioMonData" Then
            lastpath_bmd = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
        Else
            lastpath_shp = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)
        End If

        'check whether files are different
        Dim fn_project
        Dim fn_selected
        Dim resp

        ' Only file names are compared. The same name in a new folder goes ahead without a
        ' question, while a different name needs a Yes.
        fn_project = System.IO.Path.GetFileName(RstEmp.Fields("File name").Value)
        fn_selected = System.IO.Path.GetFileName(sfile)

        If fn_project <> fn_selected Then

            resp = MsgBox("File names are different. Are you sure you want to replace " & fn_project & " with " & fn_selected & " in the project file?", vbYesNoCancel + vbQuestion, "Different files")
            ' No and Cancel both leave every table untouched; only Yes carries on.
            If resp = vbCancel Or resp = vbNo Then
                RstEmp.Close()
                GoTo finish
            End If
        End If

        RstEmp.Edit()
        RstEmp.Fields("File name").Value = sfile
        RstEmp.Update()
        RstEmp.Close()

        'do the same in the map definitions table
        sql = "SELECT * from [M02 Map details] where [FileID] = " & fileID
        ' Every map detail row of this FileID gets the same new path, so maps that draw the file
        ' follow it.
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = False Then
            RstEmp.MoveLast()
            RecordCount = RstEmp.RecordCount
            RstEmp.MoveFirst()

            k = 0
            Do
                k = k + 1
                RstEmp.Edit()
                RstEmp.Fields("File name").Value = sfile
                RstEmp.Update()

                If k = RecordCount Then
                    Exit Do
                End If
                RstEmp.MoveNext()
            Loop
        End If
        RstEmp.Close()

        ' Reloads current_fmdb and current_BMDB from the updated table before looking for other
        ' missing files.
        open_project_file(current_project)

        'loop to see whether other files missing
        sql = "SELECT * from [A01 Project files]"
        ' Every listed path is tested, and a single missing file is enough to ask the question
        ' below.
        RstEmp = DB.OpenRecordset(sql)
        RstEmp.MoveLast()
        RecordCount = RstEmp.RecordCount
        RstEmp.MoveFirst()
        Dim missing_files = False
        k = 0
        Do
            k = k + 1
            fexists = System.IO.File.Exists(RstEmp.Fields("File name").Value)
            If fexists = False Then
                missing_files = True
            End If

            If k = RecordCount Then
                Exit Do
            End If
            RstEmp.MoveNext()
        Loop
        RstEmp.Close()

        Dim sdir
        Dim sfname

        If missing_files = True Then
            resp = MsgBox("Are the other missing files within the same folder as the one just selected?", vbQuestion + vbYesNo, "Missing files")
            If resp = vbYes Then
                ' Each missing row keeps its own file name and takes the chosen file's folder.
                ' Rows whose file exists are left as they are, and the new paths are not checked.
                ' Example: choosing D:\new\a.shp while C:\old\b.efa is missing gives D:\new\b.efa.
                sdir = System.IO.Path.GetDirectoryName(sfile)

                sql = "SELECT * from [A01 Project files]"
                RstEmp = DB.OpenRecordset(sql)
                RstEmp.MoveLast()
                RecordCount = RstEmp.RecordCount
                RstEmp.MoveFirst()

                k = 0
                Do
                    k = k + 1
                    fexists = System.IO.File.Exists(RstEmp.Fields("File name").Value)

                    If fexists = False Then
                        sfname = System.IO.Path.GetFileName(RstEmp.Fields("File name").Value)

                        RstEmp.Edit()
                        RstEmp.Fields("File name").Value = sdir & "\" & sfname
                        RstEmp.Update()

                    End If

                    If k = RecordCount Then
                        Exit Do
                    End If
                    RstEmp.MoveNext()
                Loop
                RstEmp.Close()

                'check whether there is an entry with a wrong filename in the map details
                sql = "SELECT * from [M02 Map details]"
                ' Here every map detail row is scanned, not only those of fileID, and each one
                ' whose file is missing is moved to the same folder.
                RstEmp = DB.OpenRecordset(sql)
                If RstEmp.EOF = False Then
                RstEmp.MoveLast()
                RecordCount = RstEmp.RecordCount
                RstEmp.MoveFirst()

                k = 0
                Do
                    k = k + 1
                    fexists = System.IO.File.Exists(RstEmp.Fields("File name").Value)

                    If fexists = False Then
                        sfname = System.IO.Path.GetFileName(RstEmp.Fields("File name").Value)

                        RstEmp.Edit()
                        RstEmp.Fields("File name").Value = sdir & "\" & sfname
                        RstEmp.Update()

                    End If

                    If k = RecordCount Then
                        Exit Do
                    End If
                    RstEmp.MoveNext()
                Loop
                End If
                RstEmp.Close()

                ' Reloads once more so the globals reflect the second set of rewrites.
                open_project_file(current_project)

            End If
        End If

' Both the cancel jumps and the normal path end here, where the project database is closed.
finish:
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Adds sfile to the open project as a new "A01 Project files" row, and returns True only when
    ''' a row was added. Nothing is written and the result is False when no project is open, when a
    ''' shapefile is of a type that is not accepted, or when the path is already listed. tp 1 stores
    ''' Type "Data", tp 2 "BioMonData" and tp 3 "Layer".
    ''' </summary>
    Public Function add_file_to_FEAST_project(ByVal tp As Integer, ByVal sfile As String) As Object
        add_file_to_FEAST_project = False

        ' An empty current_project means no project is open, and the jump skips all database work.
        If current_project = "" Then
            GoTo finish
        End If
        'add the selected file to the current project file
        'tp = 1 for data file
        'tp = 2 for biomondata file
        'tp = 3 for gis layer file

        'get the GIS type from the file if a shapefile

        Dim GIS_type = 0
        ' Data and biodiversity files carry GIS Type 0; only layers get a type read from the file.
        If tp = 1 Then
            GIS_type = 0
        ElseIf tp = 2 Then
            GIS_type = 0
        ElseIf tp = 3 Then
            Dim fullshp = sfile
            Dim shp_name = System.IO.Path.GetFileNameWithoutExtension(fullshp)
            Dim shp_dir = System.IO.Path.GetDirectoryName(fullshp)
            ' The type is read from the .dbf beside the shapefile, found from the .shp's folder
            ' and base name, without opening the shapefile itself.
            GIS_type = get_shapefile_type_without_opening_file(shp_dir & "\" & shp_name & ".dbf")

            Dim igt
            ' Only GIS_type 1 or 2 is accepted. Any other value shows the message and returns
            ' False before the project database is opened.
            If GIS_type = 1 Then
                igt = 7
            ElseIf GIS_type = 2 Then
                igt = 8
            Else
                MsgBox("This shapefile cannot be added to the project. It must be a landscape feature or biodiversity monitoring shapefile." & vbNewLine & vbNewLine & "Note: You can use the Map editor to convert the file (open it as a layer and then following the on-screen instructions).", MsgBoxStyle.Critical, "Invalid shapefile")
                GoTo finish
            End If
        End If

        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_project, False, False)

        Dim RstEmp As DAO.Recordset

        Dim sql As String

        'check whether the file has already been added to the project
        sql = "SELECT * from [A01 Project files] where [File name] = '" & Replace(sfile, "'", "''") & "'"

        ' Single quotes in the path are doubled so that it fits inside the SQL string literal; for
        ' example C:\O'Neil\a.shp becomes C:\O''Neil\a.shp. The match is on the exact stored path,
        ' so the same file reached through a differently spelled path counts as new.
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = False Then
            MsgBox("That file has already been added to the project", vbInformation, "File already in project")
        Else
            'do the data file
            RstEmp.AddNew()
            ' FileID is an autonumber, so the engine assigns it when Update runs.
            RstEmp.Fields("File name").Value = sfile

            If tp = 1 Then
                RstEmp.Fields("Type").Value = "Data"
            ElseIf tp = 2 Then
                RstEmp.Fields("Type").Value = "BioMonData"
            ElseIf tp = 3 Then
                RstEmp.Fields("Type").Value = "Layer"
            End If

            RstEmp.Fields("GIS Type").Value = GIS_type

            If tp = 1 Or tp = 2 Then
            End If
            RstEmp.Update()
            ' The result becomes True only on this branch; the duplicate branch keeps the False
            ' set at the start.
            add_file_to_FEAST_project = True
        End If

        RstEmp.Close()
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

' Target of both early exits, which leave the result False without opening the database.
finish:

    End Function

    ''' <summary>
    ''' Settles a data file (tp = 1) or biodiversity monitoring file (tp = 2) that was made or chosen
    ''' outside the project explorer with the open project, then makes it the open file of its type.
    ''' With a project open the user decides: Yes adds the file to the project as its current file
    ''' of that type; No closes the project, so the file is opened on its own. A file opened without
    ''' a project goes to the recent files.
    ''' </summary>
    Public Sub open_file_in_project_decision(ByVal sfile, ByVal tp)
        If current_project <> "" Then
            Dim resp = MsgBox("Do you want to add this file to the open FEAST project as its current file?" & vbNewLine & vbNewLine & "If not, the project is closed and the file is opened on its own.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Open file")
            If resp = vbYes Then
                add_file_to_FEAST_project(tp, sfile)
                ' After the file is added, its FileID is found by name and it is marked as the
                ' current file of its type. tp here is the file type for set_data_file_status, and
                ' 1 selects the Current column.
                set_data_file_status(get_layer_dbid_from_filename(sfile), tp, 1)
            Else
                current_project = ""
                current_fmdb = ""
                current_BMDB = ""
            End If
        End If

        ' current_fmdb is changed only after set_data_file_status has run. That call therefore
        ' still compares against the previously open data file, and copies its settings into the
        ' new one when the two differ.
        If tp = 1 Then
            current_fmdb = sfile
        Else
            current_BMDB = sfile
        End If
        ' A file that went into a project is not added to the recent list here. A file opened on
        ' its own, or after the project was closed, is added.
        If current_project = "" Then add_to_recent_files(sfile)
    End Sub

    ''' <summary>
    ''' tp must be 1 or 2 and ftype must be 1 or 2; other values leave sfld or file_type empty.
    ''' </summary>
    Public Sub set_data_file_status(ByVal fileID, ByVal ftype, ByVal tp)
        'tp = 1 for current file
        'tp = 2 for baseline file
        'ftype = 1 for data file
        'ftype = 2 for biomondata file

        Dim sfld = ""
        Dim file_type = ""
        ' tp selects the column to move: 1 is Current and 2 is Baseline.
        If tp = 1 Then
            sfld = "Current"
        End If
        If tp = 2 Then
            sfld = "Baseline"
        End If

        If ftype = 1 Then
            file_type = "Data"
        End If

        If ftype = 2 Then
            file_type = "BioMonData"
        End If

        Dim sql As String
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_project, False, False)

        Dim RstEmp As DAO.Recordset

        ' First clears the chosen column to "N" on every row of this Type, then sets it on the
        ' chosen row, so afterwards only that row of the Type holds "Y" there. Example: Data rows
        ' 3 (Current Y) and 5, called with fileID 5 and tp 1: row 3 becomes Current N, and row 5
        ' becomes Current Y and Baseline N.
        sql = "SELECT * from [A01 Project files] where [Type] = '" & file_type & "'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = False Then
            RstEmp.MoveLast()
            Dim RecordCount = RstEmp.RecordCount
            RstEmp.MoveFirst()
            Dim k
            k = 0
            Do
                k = k + 1
                RstEmp.Edit()
                RstEmp.Fields(sfld).Value = "N"
                RstEmp.Update()

                If k = RecordCount Then
                    Exit Do
                End If

                RstEmp.MoveNext()
            Loop

        End If

        RstEmp.Close()

        ' A row with this fileID must exist, since Edit is called without an EOF check.
        sql = "SELECT * from [A01 Project files] where [FileID] = " & fileID
        RstEmp = DB.OpenRecordset(sql)
        RstEmp.Edit()

        Dim sfilename = ""
        ' The other column is set to "N" on the chosen row, so the row is not left marked both
        ' Current and Baseline. sfilename is read only for tp 1, because settings are harmonised
        ' only for current data files.
        If tp = 1 Then
            RstEmp.Fields("Current").Value = "Y"
            RstEmp.Fields("Baseline").Value = "N"
            sfilename = RstEmp.Fields("File name").Value
        Else
            RstEmp.Fields("Current").Value = "N"
            RstEmp.Fields("Baseline").Value = "Y"
        End If
        RstEmp.Update()
        RstEmp.Close()
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

        'check whether settings need to be updated from file. only updated for data source files
        If tp = 1 Then
            ' Only when another data file becomes Current are its settings replaced by those of
            ' the previously loaded current_fmdb. This runs after the project database is closed.
            If ftype = 1 And sfilename <> current_fmdb Then
                'get settings from current data file
                harmonise_settings_in_data_files(sfilename, current_fmdb)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the loaded files and puts sfile at the top of the recent list. It then reloads the
    ''' data and biodiversity files listed by the open project. sfile itself is used only for the
    ''' recent list, since the two lookups take no argument. A data file is kept only if it exists
    ''' and passes is_EFA_file_valid, while a biodiversity file only needs to exist.
    ''' </summary>
    Public Sub open_project_file(ByVal sfile)
        current_fmdb = ""
        current_BMDB = ""
        ' current_user_map is reset to 0 together with the two file paths.
        current_user_map = 0

        add_to_recent_files(sfile)

        'the project file is either a project_template file or a FEAST EFA project file

        Dim resp, fexists, file_path


        file_path = get_EFA_file_from_project()
        fexists = System.IO.File.Exists(file_path)
        If fexists = True Then
            If file_path <> "" Then
                ' silent is True, so an invalid data file just leaves current_fmdb empty, with no
                ' message.
                resp = is_EFA_file_valid(file_path, True)
                If resp = True Then
                    current_fmdb = file_path
                End If
            End If
        Else
            current_fmdb = ""
        End If

        file_path = get_biomon_file_from_project()
        fexists = System.IO.File.Exists(file_path)
        If fexists = True Then
            If file_path <> "" Then
                current_BMDB = file_path
            End If
        End If

    End Sub

    ''' <summary>
    ''' Puts sfile at the top of the recent files (recent_files(1)), moving the others down and
    ''' dropping an earlier entry of the same file, so at most ten remain. The list is saved under
    ''' the "Recent files" section as File1 to File10, where the start reads it back.
    ''' </summary>
    Public Sub add_to_recent_files(ByVal sfile)
        If sfile = "" Then Exit Sub
        Dim i, j As Integer
        ' j is the slot the file leaves: its old place, or the last slot when it is new.
        j = 10
        For i = 1 To 10
            If recent_files(i) = sfile Then
                j = i
                Exit For
            End If
        Next
        ' Moves the entries above slot j down one place, which overwrites the old copy of sfile or
        ' drops slot 10. Example: with A, B, C, D and sfile = C, j is 3 and the list becomes C, A,
        ' B, D. A new file X gives j = 10 and X, A, B, C, with the tenth entry lost.
        For i = j To 2 Step -1
            recent_files(i) = recent_files(i - 1)
        Next
        recent_files(1) = sfile
        ' All ten slots are written back each time, including empty ones.
        For i = 1 To 10
            SaveSetting(Application.ProductName, "Recent files", "File" & i, recent_files(i))
        Next
    End Sub

    ''' <summary>
    ''' Asks for a shapefile path and returns it, or "" when the dialog is cancelled or left empty.
    ''' A path equal to cfile is refused, and the dialog is shown again until another path or a
    ''' cancel is given. With overwrite True, any existing .shp, .dbf, .shx and .prj files of the
    ''' chosen base name are deleted before returning. tp only changes the title.
    ''' </summary>
    Public Function save_shp_dialog(ByVal filedlg As SaveFileDialog, ByVal tp As Integer, ByVal cfile As String, ByVal overwrite As Boolean) As Object
        'tp = 1 for use returning a file name to use to save a layer as
        'tp = 2 for use when it asks where to save the file to but the file is not yet in a project
        'cfile is the current full path file name from which the conversion is being made
        save_shp_dialog = ""
        Dim sfile
        'use the SaveFileDialog to request a path and file name to save to.
redo:
        filedlg.Filter = "Shapefile (*.shp)|*.shp"
        If tp = 1 Then
            filedlg.Title = "Save Shapefile"
        Else
            filedlg.Title = "Save Shapefile as..."
        End If
        ' The prompt warns only about an existing .shp. Its companion files are handled by
        ' delete_shapefile_files when overwrite is True.
        filedlg.OverwritePrompt = True
        If lastpath_shp = "" Then
            filedlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            filedlg.InitialDirectory = lastpath_shp
        End If

        If filedlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Function
        End If

        If filedlg.FileName <> "" Then
            sfile = filedlg.FileName
        Else
            Exit Function
        End If

        'force a new filename if overwriting the same name
        If cfile <> "" Then
            ' The test is an exact match of the two full path strings.
            If sfile = cfile Then
                MsgBox("You cannot overwrite the source file. Please enter a different filename.", MsgBoxStyle.Critical, "Invalid file")
                GoTo redo
            End If
        End If

        If overwrite = True Then
            delete_shapefile_files(sfile)
        End If

        ' The folder is remembered, in the global and in the registry, only after a path has been
        ' accepted.
        lastpath_shp = System.IO.Path.GetDirectoryName(sfile)
        SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)

        save_shp_dialog = sfile

    End Function

    ''' <summary>
    ''' Deletes the .shp, .dbf, .shx and .prj files that share sfile's folder and base name,
    ''' whatever extension sfile has. Each file is deleted only if present, and any other file with
    ''' that base name is left alone.
    ''' </summary>
    Public Sub delete_shapefile_files(ByVal sfile)
        Dim sfolder
        Dim sname

        sname = System.IO.Path.GetFileNameWithoutExtension(sfile)
        sfolder = System.IO.Path.GetDirectoryName(sfile)

        If System.IO.File.Exists(sfolder & "\" & sname & ".shp") = True Then
            System.IO.File.Delete(sfolder & "\" & sname & ".shp")
        End If

        If System.IO.File.Exists(sfolder & "\" & sname & ".dbf") = True Then
            System.IO.File.Delete(sfolder & "\" & sname & ".dbf")
        End If

        If System.IO.File.Exists(sfolder & "\" & sname & ".shx") = True Then
            System.IO.File.Delete(sfolder & "\" & sname & ".shx")
        End If

        If System.IO.File.Exists(sfolder & "\" & sname & ".prj") = True Then
            System.IO.File.Delete(sfolder & "\" & sname & ".prj")
        End If

    End Sub

    ''' <summary>
    ''' Shows a save dialog for a data file (tp 1), a project file (tp 2) or a biodiversity file (tp
    ''' 3), and returns the chosen path or "" on cancel. With saveas, the open file of that kind is
    ''' copied to the new path, replacing any file there, unless the path is the open file itself.
    ''' Without saveas, any file at the path is deleted so the caller can create a new one. The
    ''' chosen folder is not remembered here.
    ''' </summary>
    Public Function save_User_file_dialog(ByVal filedlg As SaveFileDialog, ByVal tp As Integer, ByVal saveas As Boolean, ByVal delete_existing As Boolean) As Object
        'tp = 1 for efa file
        'tp = 2 for project file
        'tp = 3 for bmd file
        'saveas = TRUE for SAVEAS
        'delete_existing used for creation of new file and checks whether file should be deleted or not

        Dim sfile
        Dim current_file

        save_User_file_dialog = ""
        current_file = ""

        If tp = 1 Then
            filedlg.Filter = "FEAST Data File (*.efa)|*.efa"
            If saveas = True Then
                filedlg.Title = "Save FEAST Data File As..."
            Else
                filedlg.Title = "Save FEAST Data File"
            End If
            current_file = current_fmdb
            lastpath = lastpath_efa

        ElseIf tp = 2 Then
            filedlg.Filter = "FEAST Project File (*.feast)|*.feast"
            If saveas = True Then
                filedlg.Title = "Save FEAST Project File As..."
            Else
                filedlg.Title = "Save FEAST Project File"
            End If
            current_file = current_project
            lastpath = lastpath_project
        ElseIf tp = 3 Then
            filedlg.Filter = "FEAST Biodiversity Monitoring Database (*.bmd)|*.bmd"
            If saveas = True Then
                filedlg.Title = "Save FEAST BMD File As..."
            Else
                filedlg.Title = "Save FEAST BMD File"
            End If
            current_file = current_BMDB
            lastpath = lastpath_bmd
        End If

        ' OverwritePrompt makes the user confirm before an existing file is chosen; that file is
        ' then deleted or replaced below.
        filedlg.OverwritePrompt = True
        If lastpath = "" Then
            filedlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            filedlg.InitialDirectory = lastpath
        End If

        Dim result1

        result1 = filedlg.ShowDialog


        If result1 = Windows.Forms.DialogResult.Cancel Then
            Exit Function
        End If

        If filedlg.FileName <> "" Then
            sfile = filedlg.FileName
        Else
            GoTo finish
        End If

        ' Example: with open data file C:\f\a.efa and saveas, choosing C:\f\b.efa deletes any
        ' existing b.efa and copies a.efa over it. Choosing C:\f\a.efa itself copies and deletes
        ' nothing.
        If saveas = True Then
            If sfile <> current_file Then
                If System.IO.File.Exists(sfile) = True Then
                    System.IO.File.Delete(sfile)
                End If
                System.IO.File.Copy(current_file, sfile)
            End If
        Else
            If System.IO.File.Exists(sfile) = True Then
                System.IO.File.Delete(sfile)
            End If
        End If

        ' Reached only after a path was chosen; a cancel or an empty name leaves the "" set at the
        ' start.
        save_User_file_dialog = sfile

finish:
    End Function

    ''' <summary>
    ''' Shows an open dialog for a data file (tp 1), a biodiversity file (tp 2), a shapefile (tp 3)
    ''' or, for any other tp, a project file. It returns the chosen path or "". The folder of a
    ''' chosen file is stored for its kind, both in its global and in the registry.
    ''' </summary>
    Public Function open_User_file_dialog(ByVal filedlg As OpenFileDialog, ByVal tp As Integer) As Object
        'tp = 1 for efa file
        'tp = 2 for bmd file
        'tp = 3 for shapefile
        'any other value for project file

        open_User_file_dialog = ""

        Dim sfile

        If tp = 1 Then
            filedlg.Filter = "FEAST Data File (*.efa)|*.efa"
            filedlg.Title = "Open FEAST Data File"
            lastpath = lastpath_efa
        ElseIf tp = 2 Then
            filedlg.Filter = "FEAST Biodiversity Monitoring Database (*.bmd)|*.bmd"
            filedlg.Title = "Open FEAST BMD File"
            lastpath = lastpath_bmd
        ElseIf tp = 3 Then
            filedlg.Filter = "Shapefile (*.shp)|*.shp"
            filedlg.Title = "Open Shapefile (map layer)"
            lastpath = lastpath_shp
        Else
            filedlg.Filter = "FEAST Project File (*.feast)|*.feast"
            filedlg.Title = "Open FEAST Project File"
            lastpath = lastpath_project
        End If

        If lastpath = "" Then
            filedlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            filedlg.InitialDirectory = lastpath
        End If

        ' Clearing FileName stops an earlier choice in the same dialog object from being returned
        ' when the user picks nothing.
        filedlg.FileName = ""

        Dim result1

        result1 = filedlg.ShowDialog


        If result1 = Windows.Forms.DialogResult.Cancel Then
            Exit Function
        End If

        If filedlg.FileName <> "" Then
            sfile = filedlg.FileName
        Else
            Exit Function
        End If

        open_User_file_dialog = sfile

        If tp = 1 Then
            lastpath_efa = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)
        ElseIf tp = 2 Then
            lastpath_bmd = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_bmd", lastpath_bmd)
        ElseIf tp = 3 Then
            lastpath_shp = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_shp", lastpath_shp)
        Else
            lastpath_project = System.IO.Path.GetDirectoryName(sfile)
            SaveSetting(Application.ProductName, "Settings", "lastpath_project", lastpath_project)
        End If

    End Function

    ''' <summary>
    ''' Lets the user pick a project file and makes it current_project, then adds any tables and
    ''' fields its layout lacks. It does not load the project's data files; open_project_file does
    ''' that.
    ''' </summary>
    Public Sub open_FEAST_project(ByVal filedlg As OpenFileDialog)

        ' tp 0 falls through to the project-file branch of open_User_file_dialog.
        Dim fname = open_User_file_dialog(filedlg, 0)
        If fname = "" Then
            Exit Sub
        End If

        current_project = fname

        update_feast_dbstructure(fname)

    End Sub


    ''' <summary>
    ''' Builds a new project from a chosen path. It creates the project database, then a data file
    ''' and a biodiversity file beside it with the same base name, and finally writes both into the
    ''' project's file list as current files. Example: D:\p\Farm.feast gives D:\p\Farm.efa and
    ''' D:\p\Farm.bmd. An existing data or biodiversity file is replaced only if the user agrees;
    ''' otherwise the existing file becomes the project's file.
    ''' </summary>
    Public Sub create_new_FEAST_project(ByVal filedlg As SaveFileDialog)
        Dim resp
        Dim fexists

        'get the project file name
        Dim fname
        ' saveas is False, so any file already at the chosen path is deleted by the dialog helper
        ' before the new project is created there.
        fname = save_User_file_dialog(filedlg, 2, False, True)
        If fname = "" Then
            Exit Sub
        End If

        'create the project file
        CreateNewMDB_FEAST(fname, dbVersion40, 2)

        ' Set before the data file is made, so that later calls reading current_project see the
        ' new project.
        current_project = fname

        'create the data file
        Dim create_new_file = False

        Dim project_fname_only = System.IO.Path.GetFileNameWithoutExtension(fname)
        Dim project_directory = System.IO.Path.GetDirectoryName(fname)
        Dim fname3

        ' create_new_file is False at this point, so this block always runs.
        If create_new_file = False Then

            fname3 = project_directory & "\" & project_fname_only & ".efa"

            ' Set before the existence check. Declining to overwrite therefore still makes the
            ' existing data file the project's data file, and skips the reset of settings below.
            current_fmdb = fname3

            fexists = System.IO.File.Exists(fname3)
            If fexists = True Then
                'check whether user wants to overwrite file

                resp = MsgBox("The data file already exists. Do you want to overwrite it?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File exists")
                If resp = vbYes Then
                    System.IO.File.Delete(fname3)
                Else
                    GoTo projectfile
                End If
            End If

            ' Type 2 builds the data-file tables, adds the default indicators and stamps the data
            ' file version. The settings globals are then reset to defaults.
            CreateNewMDB(fname3, dbVersion40, 2)
            harmonise_decimal_sym()

            current_MSID = US_default_MSID
            arable_area = 0
            QuESSA_arable_area = 0
            farm_area = 0
            QuESSA_SE_Baseline = US_defaultQuESSASEBaseline

            ' The new file's Settings table is empty, so every settings row is added here from the
            ' globals just reset.
            store_file_settings(current_fmdb)
        End If

projectfile:

        'create the BMD file
        create_new_file = False

        If create_new_file = False Then

            fname3 = project_directory & "\" & project_fname_only & ".bmd"
            current_BMDB = fname3
            fexists = System.IO.File.Exists(fname3)

            If fexists = True Then
                'check whether user wants to overwrite file

                resp = MsgBox("The biodiversity monitoring data file already exists. Do you want to overwrite it?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "File exists")
                If resp = vbYes Then
                    System.IO.File.Delete(fname3)
                Else
                    ' Declining keeps the existing file as current_BMDB, and the jump still
                    ' reaches save_project_details.
                    GoTo finish
                End If
            End If

            CreateNewMDB_BMDB(fname3, dbVersion40, 4)

        End If

finish:

        ' newproject is True, so both files are marked Current "Y" and Baseline "N".
        save_project_details(True)

    End Sub

    ''' <summary>
    ''' Writes current_fmdb and current_BMDB into the open project's file list, one row per Type.
    ''' The first existing row of that Type is overwritten, or a new row is added when there is
    ''' none. A global that is empty leaves its row alone. Current and Baseline are set only for a
    ''' new project; otherwise they keep their stored values.
    ''' </summary>
    Public Sub save_project_details(ByVal newproject As Boolean)
        'adds or updates the entries for the current FEAST file and BMD file
        Dim sql As String
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(current_project, False, False)

        Dim RstEmp As DAO.Recordset

        If current_fmdb <> "" Then
            sql = "SELECT * from [A01 Project files] where [Type] = 'Data'"
            ' When there are several rows of this Type, only the first one the query returns is
            ' changed.
            RstEmp = DB.OpenRecordset(sql)
            If RstEmp.EOF = True Then
                RstEmp.AddNew()
            Else
                RstEmp.Edit()
            End If
            RstEmp.Fields("File name").Value = current_fmdb
            RstEmp.Fields("Type").Value = "Data"
            If newproject = True Then
                RstEmp.Fields("Current").Value = "Y"
                RstEmp.Fields("Baseline").Value = "N"
            End If
            RstEmp.Update()
            RstEmp.Close()
        End If

        If current_BMDB <> "" Then
            sql = "SELECT * from [A01 Project files] where [Type] = 'BioMonData'"
            RstEmp = DB.OpenRecordset(sql)
            If RstEmp.EOF = True Then
                RstEmp.AddNew()
            Else
                RstEmp.Edit()
            End If
            RstEmp.Fields("File name").Value = current_BMDB
            RstEmp.Fields("Type").Value = "BioMonData"
            If newproject = True Then
                RstEmp.Fields("Current").Value = "Y"
                RstEmp.Fields("Baseline").Value = "N"
            End If
            RstEmp.Update()
            RstEmp.Close()
        End If

        RstEmp = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' A file counts as valid when get_version returns anything but -1. When silent is False, a
    ''' failure also shows a message.
    ''' </summary>
    Public Function is_project_file_valid(ByVal sfile, ByVal silent) As Object
        is_project_file_valid = False

        Dim resp = modGetDataUser.get_version(sfile)
        If resp = -1 Then
            If silent = False Then
                MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            End If
            is_project_file_valid = False
        Else
            is_project_file_valid = True
        End If

    End Function

    ''' <summary>
    ''' Applies the same test as is_project_file_valid, this time to a data file.
    ''' </summary>
    Public Function is_EFA_file_valid(ByVal sfile As String, ByVal silent As Boolean) As Object
        Dim save_filedlg As New SaveFileDialog
        Dim resp

        is_EFA_file_valid = False

        resp = modGetDataUser.get_version(sfile)
        If resp = -1 Then
            If silent = False Then
                MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            End If
            is_EFA_file_valid = False
        Else
            is_EFA_file_valid = True
        End If

    End Function

    ''' <summary>
    ''' Runs the same -1 check as is_EFA_file_valid. When the version differs from
    ''' current_userfile_version, it either fails (in silent mode) or walks the user through
    ''' choosing a new path. It returns True for a matching version, and also once a new path has
    ''' been chosen.
    ''' </summary>
    Public Function is_EFA_file_valid_old(ByVal sfile As String, ByVal silent As Boolean) As Object
        Dim save_filedlg As New SaveFileDialog
        Dim resp

        is_EFA_file_valid_old = False

        resp = modGetDataUser.get_version(sfile)
        If resp = -1 Then
            If silent = False Then
                MsgBox("Cannot open this file. This is either an invalid file or an old file type that is no longer supported", MsgBoxStyle.Critical, "Open file")
            End If
            is_EFA_file_valid_old = False
            Exit Function
        End If

        'this following section is inactive as should already have been converted in open_Feast_project module
        'but this might be useful for future updates

        If current_userfile_version <> resp Then
            ' In silent mode an older version is reported as invalid, with no questions asked.
            If silent = True Then
                is_EFA_file_valid_old = False
                Exit Function
            End If

            resp = MsgBox("The file you are trying to open was created with an earlier version of the software. The file needs to be updated. Would you like to do this now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Old file version")
            If resp = vbNo Then
                MsgBox("You cannot open this file until it has been updated.", MsgBoxStyle.Critical, "Old file version")
                is_EFA_file_valid_old = False
                Exit Function
            End If

            MsgBox("It is recommended that you save the file as a new file before updating, thus keeping the original as a backup.", MsgBoxStyle.Critical, "Old file version")

            'save as dialog
            Dim tresp = save_User_file_dialog(save_filedlg, 1, False, True)
            ' With saveas False, save_User_file_dialog deletes any file at the chosen path and
            ' copies nothing into it. An empty result means the user cancelled.
            If tresp = "" Then
                MsgBox("File update cancelled.", MsgBoxStyle.Critical, "Old file version")
                is_EFA_file_valid_old = False
                Exit Function
            End If

            sfile = tresp
            is_EFA_file_valid_old = True
        End If

        is_EFA_file_valid_old = True

    End Function

    ''' <summary>
    ''' Creates an empty Access file through a late-bound DAO 3.6 engine, then adds the biodiversity
    ''' tables. Format is the DAO format code; create_new_FEAST_project passes dbVersion40.
    ''' CreateDatabase will not overwrite, so the path must not exist yet, which is why
    ''' create_new_FEAST_project deletes an existing file first. No version row is written here.
    ''' </summary>
    Public Sub CreateNewMDB_BMDB(ByVal FileName, ByVal Format, ByVal tp)
        ' Create an empty MDB file.
        Dim DBE
        DBE = CreateObject("DAO.DBEngine.36")
        DBE.CreateDatabase(FileName, _
         ";LANGID=0x0409;CP=1252;COUNTRY=0", Format)

        'create new database structure

        create_feast_BMDB_structure(FileName)

    End Sub

    ''' <summary>
    ''' Defines the "BioMonData" table, with BID as an autonumber, and an empty "Version" table.
    ''' update_bmd_dbstructure lists the same layout for older files, so the two must be changed
    ''' together.
    ''' </summary>
    Public Sub create_feast_BMDB_structure(ByVal sFile)

        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim fldNew As DAO.Field
        Dim tdfNew As DAO.TableDef

        ' Insert the biodiversity monitoring table into the database.
        tdfNew = DB.CreateTableDef("BioMonData")
        With tdfNew
            fldNew = .CreateField("BID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Latitude", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Longitude", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Institution", DAO.DataTypeEnum.dbText, 255)
            ' AllowZeroLength lets these text fields store "" as well as Null.
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Kingdom", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Phylum", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Class", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Order", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Family", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Genus", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Species", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Species group", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("SGID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("IUCN Status", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Year", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Common name", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("nubkey", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)

        End With

        ' A TableDef becomes part of the file only when it is appended, after its fields have been
        ' added.
        DB.TableDefs.Append(tdfNew)

        'create the version table
        tdfNew = DB.CreateTableDef("Version")
        With tdfNew
            fldNew = .CreateField("Version", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)

        End With

        DB.TableDefs.Append(tdfNew)

        DB.Close()
        fldNew = Nothing
        tdfNew = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Brings a biodiversity file up to the layout listed in database_structure by adding any
    ''' missing table or field. It compares names only: existing fields keep their type and size,
    ''' and nothing is removed. Example: a file lacking "nubkey" gains it as text 255, while a file
    ''' with every field is left unchanged. Each tuple holds the name, the DAO type, the text size
    ''' and the attribute, where 1 means autonumber.
    ''' </summary>
    Public Sub update_bmd_dbstructure(ByVal sFile As String)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef
        Dim fld_name As String
        Dim fld_type As Integer
        Dim fld_size As Integer
        Dim field_attributes As Integer

        'Create a dictionary to store all of the table, field, and index definitions needed
        '(Add entries to the dictionary here as needed for future changes)
        Dim database_structure As New Dictionary(Of String, List(Of Tuple(Of String, Integer, Integer, Integer)))
        'Table name, field name, field data type, field size, field attribute (1 = auto increment)
        database_structure.Add("BioMonData", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("BID", dbLong, 0, 1),
            Tuple.Create("Latitude", dbDouble, 0, 0),
            Tuple.Create("Longitude", dbDouble, 0, 0),
            Tuple.Create("Institution", dbText, 255, 0),
            Tuple.Create("Kingdom", dbText, 255, 0),
            Tuple.Create("Phylum", dbText, 255, 0),
            Tuple.Create("Class", dbText, 255, 0),
            Tuple.Create("Order", dbText, 255, 0),
            Tuple.Create("Family", dbText, 255, 0),
            Tuple.Create("Genus", dbText, 255, 0),
            Tuple.Create("Species", dbText, 255, 0),
            Tuple.Create("Species group", dbText, 255, 0),
            Tuple.Create("SGID", dbLong, 0, 0),
            Tuple.Create("IUCN Status", dbText, 255, 0),
            Tuple.Create("Year", dbLong, 0, 0),
            Tuple.Create("Common name", dbMemo, 0, 0),
            Tuple.Create("nubkey", dbText, 255, 0)
        })

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        'Check the database_structure dictionary against the current database tables and fields
        Dim tableExists As Boolean
        For Each tableName As String In database_structure.Keys
            'Find the table object in the current database
            tableExists = False
            ' TableDef is reset for each table, so a table found on the previous pass is not
            ' reused.
            TableDef = Nothing
            For Each td As Object In DB.TableDefs
                If td.Name = tableName Then
                    tableExists = True
                    TableDef = td
                    Exit For
                End If
            Next
            If Not tableExists Then
                'Create the table if it doesn't exist
                TableDef = DB.CreateTableDef(tableName)
                'Create the first field of the new table
                Dim first_field As Tuple(Of String, Integer, Integer, Integer) = database_structure.Item(tableName)(0)
                ' A new table gets only its first listed field before it is appended, because DAO
                ' will not append a table with no fields. The other fields are added by the loop
                ' below.
                Dim new_field As DAO.Field = TableDef.CreateField(first_field.Item1, first_field.Item2)
                ' Size is applied only to text fields with a positive size; other types keep their
                ' natural size.
                If first_field.Item2 = dbText And first_field.Item3 > 0 Then new_field.Size = first_field.Item3
                If first_field.Item4 <> 0 Then new_field.Attributes = dbAutoIncrField
                TableDef.Fields.Append(new_field)
                'Add the new table to the current database
                DB.TableDefs.Append(TableDef)
            End If

            'Create a hashset to check whether the table contains a particular field
            Dim fieldNames As New HashSet(Of String)(
                From f As DAO.Field In TableDef.Fields
                Select f.Name)

            ' fieldNames is built after any new table was created, so the new table's first field
            ' is already listed and is not added a second time.
            For Each fldtuple As Tuple(Of String, Integer, Integer, Integer) In database_structure.Item(tableName)
                fld_name = fldtuple.Item1
                fld_type = fldtuple.Item2
                fld_size = fldtuple.Item3
                field_attributes = fldtuple.Item4

                'Check if the current field, as defined in database_structure, exists
                If Not fieldNames.Contains(fld_name) Then
                    'Create the field if it doesn't exist
                    Field = TableDef.CreateField(fld_name, fld_type)
                    If fld_type = dbText And fld_size > 0 Then Field.Size = fld_size
                    If field_attributes = 1 Then Field.Attributes = dbAutoIncrField
                    'Add the new field to the current table object
                    TableDef.Fields.Append(Field)
                End If
            Next
        Next

        DB.Close()
        DB = Nothing
        DBEngine = Nothing
    End Sub
    ''' <summary>
    ''' Creates a project database, adds its tables and stamps it with the project file version: 2
    ''' in set_file_version selects current_user_project_file_version.
    ''' </summary>
    Public Sub CreateNewMDB_FEAST(ByVal FileName, ByVal Format, ByVal tp)
        ' Create an empty MDB file.
        Dim DBE
        DBE = CreateObject("DAO.DBEngine.36")
        DBE.CreateDatabase(FileName, _
         ";LANGID=0x0409;CP=1252;COUNTRY=0", Format)

        'create new database structure

        create_feast_dbstructure(FileName)

        set_file_version(FileName, 2)

    End Sub
    ''' <summary>
    ''' Defines the project tables. "A01 Project files" lists each file with an autonumber FileID,
    ''' and "M02 Map details" rows point back to it through a plain FileID field, the link used by
    ''' project_unzip and update_project_files. update_feast_dbstructure lists the same layout, so
    ''' the two must be changed together.
    ''' </summary>
    Public Sub create_feast_dbstructure(ByVal sFile)

        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim fldNew As DAO.Field
        Dim tdfNew As DAO.TableDef

        ' Insert the project files table into the database.
        tdfNew = DB.CreateTableDef("A01 Project files")
        With tdfNew
            fldNew = .CreateField("FileID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            ' File name is a memo field, so stored paths are not limited to 255 characters.
            fldNew = .CreateField("File name", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Type", DAO.DataTypeEnum.dbText, 30)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("GIS Type", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            ' Current and Baseline hold "Y" or "N", as written by set_data_file_status and
            ' save_project_details.
            fldNew = .CreateField("Current", DAO.DataTypeEnum.dbText, 30)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Baseline", DAO.DataTypeEnum.dbText, 30)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)

        End With

        DB.TableDefs.Append(tdfNew)

        'add a maps entry table
        tdfNew = DB.CreateTableDef("M01 Maps")
        With tdfNew
            fldNew = .CreateField("MapID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Map name", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Current", DAO.DataTypeEnum.dbText, 5)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Date created", DAO.DataTypeEnum.dbDate)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Date modified", DAO.DataTypeEnum.dbDate)
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        'add a maps details file
        'the names are for the particular version/dataset/project selected

        'one FEAST project/data file should be created for each year with data and
        'one set of map definitions

        'each map will also have an entry in the user file, 
        'contextually linked to the particular data/project file used to create it
        'and also potentially an associated original GIS shapefile for 
        'adding responses to 
        'eg 'map ID' (basic case), 'data/project file', 'map', 'layer'(1,2,...), 
        '   'GIS shapefile', 'type','colour', 'transaparency', 'levels','stroke colour'

        'eg 'map ID', 'data file', 'vertexID','x', 'y','line ID (for line data)', 
        ' 'polygon ID (for polygon data), 'response (for current AND baseline data?)

        'the baseline data needs to be in a separate table because
        'it has to be associated with a particular data file but
        'the association may change

        tdfNew = DB.CreateTableDef("M02 Map details")
        With tdfNew
            fldNew = .CreateField("MapID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("FileID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("File name", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("GIS Type", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Order", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Visible", DAO.DataTypeEnum.dbText, 5)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Current", DAO.DataTypeEnum.dbText, 5)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("FillColour", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Transparency", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("LineColour", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("LineWidth", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Labels", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("IID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Map data", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Source FileID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Baseline FileID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Colour", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Number", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Exclude NA", DAO.DataTypeEnum.dbText, 5)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Range Type", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Range Min", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Cat Range Max", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        'create the version table
        tdfNew = DB.CreateTableDef("Version")
        With tdfNew
            fldNew = .CreateField("Version", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)

        End With

        DB.TableDefs.Append(tdfNew)

        DB.Close()
        fldNew = Nothing
        tdfNew = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Brings a project database up to the layout of create_feast_dbstructure, adding missing
    ''' tables and fields by name in the same way as update_bmd_dbstructure. open_FEAST_project runs
    ''' it on every project it opens.
    ''' </summary>
    Public Sub update_feast_dbstructure(ByVal sFile As String)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef
        Dim fld_name As String
        Dim fld_type As Integer
        Dim fld_size As Integer
        Dim field_attributes As Integer

        'Create a dictionary to store all of the table, field, and index definitions needed
        '(Add entries to the dictionary here as needed for future changes)
        Dim database_structure As New Dictionary(Of String, List(Of Tuple(Of String, Integer, Integer, Integer)))
        'Table name, field name, field data type, field size, field attribute (1 = auto increment)
        database_structure.Add("A01 Project files", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("FileID", dbLong, 0, 1),
            Tuple.Create("File name", dbMemo, 0, 0),
            Tuple.Create("Type", dbText, 30, 0),
            Tuple.Create("GIS Type", dbLong, 0, 0),
            Tuple.Create("Current", dbText, 30, 0),
            Tuple.Create("Baseline", dbText, 30, 0)
        })
        database_structure.Add("M01 Maps", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("MapID", dbLong, 0, 1),
            Tuple.Create("Map name", dbMemo, 0, 0),
            Tuple.Create("Current", dbText, 5, 0),
            Tuple.Create("Date created", dbDate, 0, 0),
            Tuple.Create("Date modified", dbDate, 0, 0)
        })
        database_structure.Add("M02 Map details", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("MapID", dbLong, 0, 0),
            Tuple.Create("FileID", dbLong, 0, 0),
            Tuple.Create("File name", dbMemo, 0, 0),
            Tuple.Create("GIS Type", dbLong, 0, 0),
            Tuple.Create("Order", dbLong, 0, 0),
            Tuple.Create("Visible", dbText, 5, 0),
            Tuple.Create("Current", dbText, 5, 0),
            Tuple.Create("FillColour", dbText, 255, 0),
            Tuple.Create("Transparency", dbDouble, 0, 0),
            Tuple.Create("LineColour", dbText, 255, 0),
            Tuple.Create("LineWidth", dbLong, 0, 0),
            Tuple.Create("Labels", dbMemo, 0, 0),
            Tuple.Create("IID", dbLong, 0, 0),
            Tuple.Create("Map data", dbLong, 0, 0),
            Tuple.Create("Source FileID", dbLong, 0, 0),
            Tuple.Create("Baseline FileID", dbLong, 0, 0),
            Tuple.Create("Cat Colour", dbLong, 0, 0),
            Tuple.Create("Cat Number", dbLong, 0, 0),
            Tuple.Create("Cat Exclude NA", dbText, 5, 0),
            Tuple.Create("Cat Range Type", dbLong, 0, 0),
            Tuple.Create("Cat Range Min", dbDouble, 0, 0),
            Tuple.Create("Cat Range Max", dbDouble, 0, 0)
        })
        ' Listing Version here gives older projects the table, but this method writes no version
        ' row.
        database_structure.Add("Version", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("Version", dbLong, 0, 0)
        })

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        'Check the database_structure dictionary against the current database tables and fields
        Dim tableExists As Boolean
        For Each tableName As String In database_structure.Keys
            'Find the table object in the current database
            tableExists = False
            TableDef = Nothing
            For Each td As Object In DB.TableDefs
                If td.Name = tableName Then
                    tableExists = True
                    TableDef = td
                    Exit For
                End If
            Next
            If Not tableExists Then
                'Create the table if it doesn't exist
                TableDef = DB.CreateTableDef(tableName)
                'Create the first field of the new table
                Dim first_field As Tuple(Of String, Integer, Integer, Integer) = database_structure.Item(tableName)(0)
                Dim new_field As DAO.Field = TableDef.CreateField(first_field.Item1, first_field.Item2)
                If first_field.Item2 = dbText And first_field.Item3 > 0 Then new_field.Size = first_field.Item3
                If first_field.Item4 <> 0 Then new_field.Attributes = dbAutoIncrField
                TableDef.Fields.Append(new_field)
                'Add the new table to the current database
                DB.TableDefs.Append(TableDef)
            End If

            'Create a hashset to check whether the table contains a particular field
            Dim fieldNames As New HashSet(Of String)(
                From f As DAO.Field In TableDef.Fields
                Select f.Name)

            For Each fldtuple As Tuple(Of String, Integer, Integer, Integer) In database_structure.Item(tableName)
                fld_name = fldtuple.Item1
                fld_type = fldtuple.Item2
                fld_size = fldtuple.Item3
                field_attributes = fldtuple.Item4

                'Check if the current field, as defined in database_structure, exists
                If Not fieldNames.Contains(fld_name) Then
                    'Create the field if it doesn't exist
                    Field = TableDef.CreateField(fld_name, fld_type)
                    If fld_type = dbText And fld_size > 0 Then Field.Size = fld_size
                    If field_attributes = 1 Then Field.Attributes = dbAutoIncrField
                    'Add the new field to the current table object
                    TableDef.Fields.Append(Field)
                End If
            Next
        Next

        DB.Close()
        DB = Nothing
        DBEngine = Nothing
    End Sub

    ''' <summary>
    ''' Applies the upgrade steps in order, each guarded by the file's version, then stamps the
    ''' current data file version (dbVersion10 is 1, which set_file_version reads as the data file).
    ''' Example: user_version 5 runs the 5to6, 6to7, FS_to_AA and 7to8 steps, while version 8 or
    ''' later runs none and only restamps. The steps do not check whether their tables or fields
    ''' exist, so the version test is what keeps them from running twice.
    ''' </summary>
    Public Sub file_structure_update(ByVal sfile, ByVal user_version)

        If user_version < 5 Then
            FSU_4to5(sfile)
        End If

        If user_version < 6 Then
            FSU_5to6(sfile)
        End If

        If user_version < 7 Then
            FSU_6to7(sfile)
            ' The Farm Size to Arable Area rename runs together with the version 7 step, before
            ' 7to8.
            FS_to_AA(sfile)

        End If

        If user_version < 8 Then
            FSU_7to8(sfile)
        End If

        set_file_version(sfile, dbVersion10)

    End Sub

    ''' <summary>
    ''' Adds the long field AID to "Impact (aggregated) Group"; that table must already exist.
    ''' </summary>
    Public Sub FSU_4to5(ByVal sfile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sfile), False, False)

        TableDef = DB.TableDefs("Impact (aggregated) Group")
        With TableDef
            'add impact aggregation field
            Field = .CreateField("AID", dbLong)
            TableDef.Fields.Append(Field)
        End With

        DB.Close()
        Field = Nothing
        TableDef = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Adds the "Ranking List" and "Ranking Settings" tables, an RID field in "Ranking" and
    ''' "Criteria", and a Weight field in Criteria. RID is an autonumber in Ranking List and a plain
    ''' long in the other three tables.
    ''' </summary>
    Public Sub FSU_5to6(ByVal sfile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sfile), False, False)

        TableDef = DB.CreateTableDef("Ranking List")
        With TableDef
            'add ranking list table
            Field = .CreateField("RID", dbLong)
            Field.Attributes = dbAutoIncrField
            TableDef.Fields.Append(Field)
            ' Ranking name is limited to 31 characters and may not be an empty string.
            Field = .CreateField("Ranking name", dbText, 31)
            Field.AllowZeroLength = False
            TableDef.Fields.Append(Field)
        End With
        DB.TableDefs.Append(TableDef)

        TableDef = DB.CreateTableDef("Ranking Settings")
        With TableDef
            'add ranking settings table
            Field = .CreateField("RID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("Setting", dbText, 255)
            Field.AllowZeroLength = True
            TableDef.Fields.Append(Field)
            Field = .CreateField("Value", dbDouble)
            TableDef.Fields.Append(Field)
        End With
        DB.TableDefs.Append(TableDef)

        TableDef = DB.TableDefs("Ranking")
        With TableDef
            'add ranking ID field
            Field = .CreateField("RID", dbLong)
            TableDef.Fields.Append(Field)
        End With

        TableDef = DB.TableDefs("Criteria")
        With TableDef
            'add ranking ID and weight fields
            Field = .CreateField("RID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("Weight", dbDouble)
            TableDef.Fields.Append(Field)
        End With

        DB.Close()
        Field = Nothing
        TableDef = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Adds the "QuESSA Impact" table, which has the same fields as a data file's "Impact" table
    ''' plus SNHID after FID.
    ''' </summary>
    Public Sub FSU_6to7(ByVal sfile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sfile), False, False)

        TableDef = DB.CreateTableDef("QuESSA Impact")
        With TableDef
            'add QuESSA impact table
            Field = .CreateField("LID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("FID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("SNHID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("IType", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("IID", dbLong)
            TableDef.Fields.Append(Field)
            Field = .CreateField("Range1", dbText, 255)
            Field.AllowZeroLength = True
            TableDef.Fields.Append(Field)
            Field = .CreateField("Value", dbDouble)
            TableDef.Fields.Append(Field)
            Field = .CreateField("Range2", dbText, 255)
            Field.AllowZeroLength = True
            TableDef.Fields.Append(Field)
            Field = .CreateField("Scaled", dbDouble)
            TableDef.Fields.Append(Field)
        End With
        DB.TableDefs.Append(TableDef)

        DB.Close()
        Field = Nothing
        TableDef = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Adds the Value field to "Whole Farm Parameters". New data files get the same field from
    ''' create_dbstructure_fieldman.
    ''' </summary>
    Public Sub FSU_7to8(ByVal sfile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sfile), False, False)

        TableDef = DB.TableDefs("Whole Farm Parameters")
        With TableDef
            Field = .CreateField("Value", dbDouble)
            TableDef.Fields.Append(Field)
        End With

        DB.Close()
        Field = Nothing
        TableDef = Nothing
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Creates an empty Access file and fills it according to tp: 1 a sample table, 2 a data file
    ''' with default indicators, 3 a template. Only types 1 and 2 get a version row, since the
    ''' template layout has no Version table.
    ''' </summary>
    Public Sub CreateNewMDB(ByVal FileName, ByVal Format, ByVal tp)
        ' Create an empty MDB file.
        Dim DBE
        DBE = CreateObject("DAO.DBEngine.36")
        DBE.CreateDatabase(FileName, _
         ";LANGID=0x0409;CP=1252;COUNTRY=0", Format)

        'create new database structure

        If tp = 1 Then
            create_dbstructure(FileName)
        ElseIf tp = 2 Then
            create_dbstructure_fieldman(FileName)
            ' add_default_indicators_to_user_file takes no path. When create_new_FEAST_project
            ' calls here, it has already set current_fmdb to this file.
            add_default_indicators_to_user_file()
        ElseIf tp = 3 Then
            create_dbstructure_template(FileName)
        End If

        If tp <> 3 Then
            set_file_version(FileName, dbVersion10)
        End If

    End Sub

    ''' <summary>
    ''' Writes the file's single version number: the first Version row is edited, or one is added
    ''' when the table is empty. tp 1 stores current_userfile_version, and any other tp stores
    ''' current_user_project_file_version. Example: CreateNewMDB_FEAST passes 2, so projects get the
    ''' project version, while CreateNewMDB passes dbVersion10, which is 1.
    ''' </summary>
    Public Sub set_file_version(ByVal sFile, ByVal tp)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase(sFile, False, False)

        ' Declare variables.
        Dim RstEmp As DAO.Recordset

        Dim sql = "SELECT * from [Version]"

        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = False Then
            RstEmp.Edit()
        Else
            RstEmp.AddNew()
        End If
        If tp = 1 Then
            RstEmp.Fields("Version").Value = current_userfile_version
        Else
            RstEmp.Fields("Version").Value = current_user_project_file_version
        End If

        RstEmp.Update()


        RstEmp.Close()
        RstEmp = Nothing

        DB.Close()
        DB = Nothing


    End Sub

    ''' <summary>
    ''' Template layout: an "Options" table of text pairs, plus three tables with one long column
    ''' each (FID, DID and PID). It has no Version table, so CreateNewMDB does not stamp a version
    ''' for tp 3.
    ''' </summary>
    Public Sub create_dbstructure_template(ByVal sFile)

        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim fldNew As DAO.Field
        Dim tdfNew As DAO.TableDef

        ' Insert the options table into the database.
        tdfNew = DB.CreateTableDef("Options")
        With tdfNew
            fldNew = .CreateField("Option", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Setting", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Features")
        With tdfNew
            fldNew = .CreateField("FID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Data items")
        With tdfNew
            fldNew = .CreateField("DID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Parameters")
        With tdfNew
            fldNew = .CreateField("PID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
        End With

        DB.TableDefs.Append(tdfNew)

        DB.Close()
        fldNew = Nothing
        tdfNew = Nothing
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Layout of a new data (.efa) file. update_efa_dbstructure lists the same tables for existing
    ''' files, so a field added here belongs there too.
    ''' </summary>
    Public Sub create_dbstructure_fieldman(ByVal sFile)

        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim fldNew As DAO.Field
        Dim tdfNew As DAO.TableDef

        'settings - mixed data table
        tdfNew = DB.CreateTableDef("Settings")
        With tdfNew
            fldNew = .CreateField("Setting", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            ' Settings holds pairs of a name and a numeric value, found by their Setting text in
            ' load_file_settings, store_file_settings, change_MSID and FS_to_AA.
            fldNew = .CreateField("Value", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)


        tdfNew = DB.CreateTableDef("Groups")
        With tdfNew
            ' GID, LID and FAID are autonumbers in their own tables; fields with the same names in
            ' other tables are plain longs.
            fldNew = .CreateField("GID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Group name", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Description", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Level", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)

            fldNew = .CreateField("Parent ID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)

        End With
        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Land")
        With tdfNew
            fldNew = .CreateField("LID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Land name", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("GID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)

        End With
        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Data")
        With tdfNew
            fldNew = .CreateField("LID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("PID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Parameter name", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value ID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Impact")
        With tdfNew
            fldNew = .CreateField("LID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("FID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("IType", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("IID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Range1", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Range2", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Scaled", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        ' Value is part of the table from the start here; FSU_7to8 adds the same field to older
        ' files.
        tdfNew = DB.CreateTableDef("Whole Farm Parameters")
        With tdfNew
            fldNew = .CreateField("PID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("CID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        ' Left empty here; CreateNewMDB writes the version row afterwards.
        tdfNew = DB.CreateTableDef("Version")
        With tdfNew
            fldNew = .CreateField("Version", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        ' add field activity tables
        tdfNew = DB.CreateTableDef("Field activity list")
        With tdfNew
            fldNew = .CreateField("FAID", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Activity name", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        tdfNew = DB.CreateTableDef("Field activity record")
        With tdfNew
            fldNew = .CreateField("FAID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Activity date", DAO.DataTypeEnum.dbDate)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Substance type", DAO.DataTypeEnum.dbText, 255)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Substance ID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Amount", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Amount DFP", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)

        'the amount of active ingredient is entered by the user and scaled to a DFP (amount DFP) yearly rate

        tdfNew = DB.CreateTableDef("Field activity impact")
        With tdfNew
            fldNew = .CreateField("FAID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Substance ID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("IID", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)


        DB.Close()
        fldNew = Nothing
        tdfNew = Nothing
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Brings a data file up to the layout of create_dbstructure_fieldman by adding missing tables
    ''' and fields, in the same way as update_bmd_dbstructure. Tables added only by the FSU_ steps,
    ''' such as "Ranking List" or "QuESSA Impact", are not in this list, so they are neither created
    ''' nor checked here.
    ''' </summary>
    Public Sub update_efa_dbstructure(ByVal sFile As String)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim Field As DAO.Field
        Dim TableDef As DAO.TableDef
        Dim fld_name As String
        Dim fld_type As Integer
        Dim fld_size As Integer
        Dim field_attributes As Integer

        'Create a dictionary to store all of the table, field, and index definitions needed
        '(Add entries to the dictionary here as needed for future changes)
        Dim database_structure As New Dictionary(Of String, List(Of Tuple(Of String, Integer, Integer, Integer)))
        'Table name, field name, field data type, field size, field attribute (1 = auto increment)
        database_structure.Add("Settings", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("Setting", dbText, 255, 0),
            Tuple.Create("Value", dbDouble, 0, 0)
        })
        database_structure.Add("Groups", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("GID", dbLong, 0, 1),
            Tuple.Create("Group name", dbText, 255, 0),
            Tuple.Create("Description", dbMemo, 0, 0),
            Tuple.Create("Level", dbLong, 0, 0),
            Tuple.Create("Parent ID", dbLong, 0, 0)
        })
        database_structure.Add("Land", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("LID", dbLong, 0, 1),
            Tuple.Create("Land name", dbText, 255, 0),
            Tuple.Create("GID", dbLong, 0, 0)
        })
        database_structure.Add("Data", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("LID", dbLong, 0, 0),
            Tuple.Create("PID", dbLong, 0, 0),
            Tuple.Create("Parameter name", dbText, 255, 0),
            Tuple.Create("Value ID", dbLong, 0, 0),
            Tuple.Create("Value", dbText, 255, 0)
        })
        database_structure.Add("Impact", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("LID", dbLong, 0, 0),
            Tuple.Create("FID", dbLong, 0, 0),
            Tuple.Create("IType", dbLong, 0, 0),
            Tuple.Create("IID", dbLong, 0, 0),
            Tuple.Create("Range1", dbText, 255, 0),
            Tuple.Create("Value", dbDouble, 0, 0),
            Tuple.Create("Range2", dbText, 255, 0),
            Tuple.Create("Scaled", dbDouble, 0, 0)
        })
        database_structure.Add("Whole Farm Parameters", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("PID", dbLong, 0, 0),
            Tuple.Create("CID", dbLong, 0, 0),
            Tuple.Create("Value", dbDouble, 0, 0)
        })
        database_structure.Add("Version", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("Version", dbLong, 0, 0)
        })
        database_structure.Add("Field activity list", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("FAID", dbLong, 0, 1),
            Tuple.Create("Activity name", dbText, 255, 0)
        })
        database_structure.Add("Field activity record", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("FAID", dbLong, 0, 0),
            Tuple.Create("Activity date", dbDate, 0, 0),
            Tuple.Create("Substance type", dbText, 255, 0),
            Tuple.Create("Substance ID", dbLong, 0, 0),
            Tuple.Create("Amount", dbDouble, 0, 0),
            Tuple.Create("Amount DFP", dbDouble, 0, 0)
        })
        database_structure.Add("Field activity impact", New List(Of Tuple(Of String, Integer, Integer, Integer)) From {
            Tuple.Create("FAID", dbLong, 0, 0),
            Tuple.Create("Substance ID", dbLong, 0, 0),
            Tuple.Create("IID", dbLong, 0, 0),
            Tuple.Create("Value", dbDouble, 0, 0)
        })

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        'Check the database_structure dictionary against the current database tables and fields
        Dim tableExists As Boolean
        For Each tableName As String In database_structure.Keys
            'Find the table object in the current database
            tableExists = False
            TableDef = Nothing
            For Each td As Object In DB.TableDefs
                If td.Name = tableName Then
                    tableExists = True
                    TableDef = td
                    Exit For
                End If
            Next
            If Not tableExists Then
                'Create the table if it doesn't exist
                TableDef = DB.CreateTableDef(tableName)
                'Create the first field of the new table
                Dim first_field As Tuple(Of String, Integer, Integer, Integer) = database_structure.Item(tableName)(0)
                Dim new_field As DAO.Field = TableDef.CreateField(first_field.Item1, first_field.Item2)
                If first_field.Item2 = dbText And first_field.Item3 > 0 Then new_field.Size = first_field.Item3
                If first_field.Item4 <> 0 Then new_field.Attributes = dbAutoIncrField
                TableDef.Fields.Append(new_field)
                'Add the new table to the current database
                DB.TableDefs.Append(TableDef)
            End If

            'Create a hashset to check whether the table contains a particular field
            Dim fieldNames As New HashSet(Of String)(
                From f As DAO.Field In TableDef.Fields
                Select f.Name)

            For Each fldtuple As Tuple(Of String, Integer, Integer, Integer) In database_structure.Item(tableName)
                fld_name = fldtuple.Item1
                fld_type = fldtuple.Item2
                fld_size = fldtuple.Item3
                field_attributes = fldtuple.Item4

                'Check if the current field, as defined in database_structure, exists
                If Not fieldNames.Contains(fld_name) Then
                    'Create the field if it doesn't exist
                    Field = TableDef.CreateField(fld_name, fld_type)
                    If fld_type = dbText And fld_size > 0 Then Field.Size = fld_size
                    If field_attributes = 1 Then Field.Attributes = dbAutoIncrField
                    'Add the new field to the current table object
                    TableDef.Fields.Append(Field)
                End If
            Next
        Next

        DB.Close()
        DB = Nothing
        DBEngine = Nothing
    End Sub

    ''' <summary>
    ''' Writes MSID into the data file's existing "MSID" settings row. The row must exist, since
    ''' Edit runs without an EOF check. current_MSID is not changed.
    ''' </summary>
    Public Sub change_MSID(ByVal sFile, ByVal MSID)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim RstEmp As DAO.Recordset

        Dim sql = "SELECT * from [Settings] where [Setting] = 'MSID'"

        RstEmp = DB.OpenRecordset(sql)

        RstEmp.Edit()
        RstEmp.Fields("Value").Value = MSID
        RstEmp.Update()

        RstEmp.Close()
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Renames the "Farm Size" settings row to "Arable Area", keeping its value; a file without
    ''' that row is left unchanged. Example: ("Farm Size", 120) becomes ("Arable Area", 120). After
    ''' that, load_file_settings reads farm_area as 0 until a new "Farm Size" row is stored.
    ''' </summary>
    Public Sub FS_to_AA(ByVal sFile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database

        ' Create database workspace
        DBEngine = New DAO.DBEngine

        ' Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim RstEmp As DAO.Recordset

        Dim sql = "SELECT * from [Settings] where [Setting] = 'Farm Size'"

        RstEmp = DB.OpenRecordset(sql)

        If RstEmp.EOF = True Then
            RstEmp.Close()
        Else
            RstEmp.Edit()
            RstEmp.Fields("Setting").Value = "Arable Area"
            RstEmp.Update()

            RstEmp.Close()
        End If
        RstEmp = Nothing

        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Takes the biodiversity file listed in the open project, adds any missing tables or fields,
    ''' and makes it current_BMDB. A missing file clears current_BMDB.
    ''' </summary>
    Public Sub load_BMD_file_central()
        Dim fexists, file_path

        file_path = get_biomon_file_from_project()
        fexists = System.IO.File.Exists(file_path)
        If fexists = True Then
            If file_path <> "" Then
                current_BMDB = file_path
                ' The layout check runs on every load, so an older file gains its missing fields
                ' before it is used.
                update_bmd_dbstructure(file_path)
            End If
        Else
            current_BMDB = ""
        End If
    End Sub

    ''' <summary>
    ''' Compacts the open data file: the engine writes a compacted copy of it, which then takes the
    ''' file's place.
    ''' </summary>
    Public Sub compact_database()
        ' Example: C:\f\Farm.efa is compacted into C:\f\Farm.efa.compact. Any leftover file of
        ' that name is deleted first, because CompactDatabase writes only to a new file.
        Dim compacted_file As String = current_fmdb & ".compact"
        If System.IO.File.Exists(compacted_file) Then System.IO.File.Delete(compacted_file)
        Dim DBEngine As New DAO.DBEngine
        DBEngine.CompactDatabase(current_fmdb, compacted_file)
        ' The original is removed only after compaction has returned, and the compacted copy then
        ' takes its name. The data file must not be open when this runs.
        System.IO.File.Delete(current_fmdb)
        System.IO.File.Move(compacted_file, current_fmdb)
    End Sub

    ''' <summary>
    ''' Opens a data file outside a project and prepares it for use, in an order that matters.
    ''' current_fmdb is set first because compact_database works on it. Settings are loaded into the
    ''' globals before store_file_settings writes them back, so any settings row the file lacks is
    ''' created from the value just loaded or from its default. Example: a file without
    ''' "QuESSA_SE_Baseline" loads 1 and then gets a row holding 1.
    ''' </summary>
    Public Sub load_EFA_file_central(ByVal sfile)
        'this code is called when you open the efa file directly not via the project file
        'so should not be using opening_new_project which causes things to load twice

        current_fmdb = sfile
        ' The folder is remembered in the same way as for an .efa chosen in the open dialog.
        lastpath_efa = System.IO.Path.GetDirectoryName(sfile)
        SaveSetting(Application.ProductName, "Settings", "lastpath_efa", lastpath_efa)

        'update the database structure
        update_efa_dbstructure(sfile)

        'compact the database to save space
        compact_database()
        harmonise_decimal_sym()
        load_land_feature_data_dictionary()
        load_land_Area_data_dictionary()

        load_file_settings(sfile)

        'load current and baseline selection here 
        update_user_indicator_selection_storage()
        update_user_indicators_selected()

        store_file_settings(sfile)

        'finally update and load the selection table for each year
        load_User_IID_Selection_data_dictionary()

    End Sub

    ''' <summary>
    ''' Replaces every row of the Settings table in new_data_file with copies of the rows in
    ''' old_data_file, copying Setting and Value only. set_data_file_status calls it with the newly
    ''' current file and the previously loaded one. If the old file has no settings, the new one
    ''' ends up with none.
    ''' </summary>
    Public Sub harmonise_settings_in_data_files(ByVal new_data_file, ByVal old_data_file)
        Dim DBEngine As DAO.DBEngine
        Dim DB_old As DAO.Database
        Dim DB_new As DAO.Database

        Dim RstEmp As DAO.Recordset
        Dim Rst_update As DAO.Recordset
        Dim sql As String

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the old data file
        DB_old = DBEngine.OpenDatabase((old_data_file), False, False)

        DBEngine = New DAO.DBEngine
        DB_new = DBEngine.OpenDatabase((new_data_file), False, False)

        Dim k, rec_count

        'delete all setting entries in the current database
        sql = "SELECT * from [Settings]"
        ' Rst_update stays open after the deletions and is reused below to add the copied rows.
        Rst_update = DB_new.OpenRecordset(sql)
        If Rst_update.EOF = False Then
            Rst_update.MoveLast()
            rec_count = Rst_update.RecordCount
            Rst_update.MoveFirst()
            k = 0
            Do
                k = k + 1
                Rst_update.Delete()
                If k = rec_count Then
                    Exit Do
                End If
                Rst_update.MoveNext()
            Loop
        End If


        sql = "SELECT * from [Settings]"
        RstEmp = DB_old.OpenRecordset(sql)
        If RstEmp.EOF = False Then
            RstEmp.MoveLast()
            rec_count = RstEmp.RecordCount
            RstEmp.MoveFirst()
            k = 0
            Do
                k = k + 1
                ' Rows are added to the new file in the order the old file's recordset returns
                ' them.
                Rst_update.AddNew()
                Rst_update.Fields("Setting").Value = RstEmp.Fields("Setting").Value
                Rst_update.Fields("Value").Value = RstEmp.Fields("Value").Value
                Rst_update.Update()
                If k = rec_count Then
                    Exit Do
                End If
                RstEmp.MoveNext()
            Loop

        End If

        RstEmp.Close()
        Rst_update.Close()

        RstEmp = Nothing
        DB_old.Close()
        DB_old = Nothing
        Rst_update = Nothing
        DB_new.Close()
        DB_new = Nothing

    End Sub

    ''' <summary>
    ''' Loads a data file's settings into the globals. The fixed rows come first, each with a
    ''' default when absent: MSID falls back to US_default_MSID, the areas to 0 and
    ''' QuESSA_SE_Baseline to 1. Then each option that the central database flags as stored in the
    ''' user file is looked up as "Setting-&lt;OPID&gt;", and its value is copied into the matching
    ''' US_ global. Example: a row "Setting-14" with value 2 sets US_WorstBestCase to 2. A missing
    ''' row leaves its global unchanged.
    ''' </summary>
    Public Sub load_file_settings(ByVal sFile)
        Dim DBEngine As DAO.DBEngine
        Dim DB As DAO.Database
        Dim RstEmp As DAO.Recordset
        Dim RstGlobal As DAO.Recordset
        Dim DBGlobal As DAO.Database
        Dim DBEngineGlobal As DAO.DBEngine

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        Dim sql As String
        sql = "SELECT * from [Settings] where [Setting] = 'MSID'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            ' The default is the US_default_MSID held before this call, because "Setting-1" is
            ' read only further down.
            current_MSID = US_default_MSID
        Else
            current_MSID = RstEmp.Fields("Value").Value
        End If
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            farm_area = 0
        Else
            farm_area = RstEmp.Fields("Value").Value
        End If
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            arable_area = 0
        Else
            arable_area = RstEmp.Fields("Value").Value
        End If
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA arable Area'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            QuESSA_arable_area = 0
        Else
            QuESSA_arable_area = RstEmp.Fields("Value").Value
        End If
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA_SE_Baseline'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            QuESSA_SE_Baseline = 1
        Else
            QuESSA_SE_Baseline = RstEmp.Fields("Value").Value
        End If
        RstEmp.Close()

        'get global user file settings
        DBEngineGlobal = New DAO.DBEngine
        ' The list of options comes from the central database efadb, while the values come from
        ' sFile.
        DBGlobal = DBEngineGlobal.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim i, rcount, OPID
        sql = "SELECT * from [O1 Options and settings] where [Stored in user file] = 'Y'"
        RstGlobal = DBGlobal.OpenRecordset(sql)

        If RstGlobal.EOF = False Then
            RstGlobal.MoveLast()
            rcount = RstGlobal.RecordCount
            RstGlobal.MoveFirst()
            i = 0
            Do
                i = i + 1

                OPID = RstGlobal.Fields("OPID").Value

                sql = "SELECT * from [Settings] where [Setting] = 'Setting-" & OPID & "'"
                RstEmp = DB.OpenRecordset(sql)
                If RstEmp.EOF = False Then
                    ' Only the OPIDs tested here are copied; any other flagged option is looked up
                    ' and then skipped.
                    If OPID = 1 Then
                        US_default_MSID = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 10 Then
                        US_UseMgCoeff = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 14 Then
                        US_WorstBestCase = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 17 Then
                        US_ForageRangePoll = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 18 Then
                        US_ForageRangePCAerial = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 19 Then
                        US_ForageRangePCGround = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 20 Then
                        US_CAPPestControl = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 21 Then
                        US_CroplandInHabDiv = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 23 Then
                        US_IndiValuetoDisplay = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 24 Then
                        US_IndiNormType = RstEmp.Fields("Value").Value
                    End If
                    If OPID = 32 Then
                        US_SHSI_Index_Calc_Type = RstEmp.Fields("Value").Value
                    End If
                End If
                RstEmp.Close()

                If i = rcount Then
                    Exit Do
                End If
                RstGlobal.MoveNext()
            Loop

            RstGlobal.Close()
        End If
        RstGlobal = Nothing
        DBGlobal.Close()
        RstEmp = Nothing
        DB.Close()
        DB = Nothing

    End Sub

    ''' <summary>
    ''' Writes the globals into a data file's Settings table, the reverse of load_file_settings.
    ''' Each fixed row and each flagged "Setting-&lt;OPID&gt;" row is updated, or added when
    ''' missing, and the option values are also saved in the registry. Writing can reset indicators:
    ''' a new "Setting-32" row resets type 2 indicators, and a changed OPID 14 value resets both
    ''' types.
    ''' </summary>
    Public Sub store_file_settings(ByVal sFile)
        Dim DBEngine As DAO.DBEngine
        Dim DBEngineGlobal As DAO.DBEngine
        Dim DB As DAO.Database
        Dim DBGlobal As DAO.Database
        Dim RstEmp As DAO.Recordset
        Dim RstGlobal As DAO.Recordset
        Dim OldValue

        'Create database workspace
        DBEngine = New DAO.DBEngine

        'Open the current database
        DB = DBEngine.OpenDatabase((sFile), False, False)

        Dim sql As String

        'update the MSID entry
        sql = "SELECT * from [Settings] where [Setting] = 'MSID'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            RstEmp.AddNew()
        Else
            RstEmp.Edit()
        End If
        RstEmp.Fields("Setting").Value = "MSID"
        RstEmp.Fields("Value").Value = current_MSID
        RstEmp.Update()
        RstEmp.Close()

        'update the Area values
        sql = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            RstEmp.AddNew()
        Else
            RstEmp.Edit()
        End If
        RstEmp.Fields("Setting").Value = "Farm Size"
        RstEmp.Fields("Value").Value = farm_area
        RstEmp.Update()
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'Arable Area'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            RstEmp.AddNew()
        Else
            RstEmp.Edit()
        End If
        RstEmp.Fields("Setting").Value = "Arable Area"
        RstEmp.Fields("Value").Value = arable_area
        RstEmp.Update()
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA arable Area'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            RstEmp.AddNew()
        Else
            RstEmp.Edit()
        End If
        RstEmp.Fields("Setting").Value = "QuESSA arable Area"
        RstEmp.Fields("Value").Value = QuESSA_arable_area
        RstEmp.Update()
        RstEmp.Close()

        sql = "SELECT * from [Settings] where [Setting] = 'QuESSA_SE_Baseline'"
        RstEmp = DB.OpenRecordset(sql)
        If RstEmp.EOF = True Then
            RstEmp.AddNew()
        Else
            RstEmp.Edit()
        End If
        RstEmp.Fields("Setting").Value = "QuESSA_SE_Baseline"
        RstEmp.Fields("Value").Value = QuESSA_SE_Baseline
        RstEmp.Update()
        RstEmp.Close()

        'update the global user file settings
        DBEngineGlobal = New DAO.DBEngine
        DBGlobal = DBEngineGlobal.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")

        Dim i, rcount, OPID
        sql = "SELECT * from [O1 Options and settings] where [Stored in user file] = 'Y'"
        RstGlobal = DBGlobal.OpenRecordset(sql)
        ' Unlike load_file_settings, there is no empty-table check here, so at least one option
        ' must be flagged as stored in the user file.
        RstGlobal.MoveLast()
        rcount = RstGlobal.RecordCount
        RstGlobal.MoveFirst()
        i = 0
        Do
            i = i + 1

            OPID = RstGlobal.Fields("OPID").Value
            sql = "SELECT * from [Settings] where [Setting] = 'Setting-" & OPID & "'"
            RstEmp = DB.OpenRecordset(sql)
            If RstEmp.EOF = True Then
                RstEmp.AddNew()

                ' The reset for OPID 32 runs when its row is first created, before the value is
                ' written below.
                If OPID = 32 Then
                    'load the default SHSI index calculations for each indicator type
                    reset_indicator_save_status(2)
                    reset_indicator_data_to_zero(2)
                End If

                ' -1 marks a new row, so a new OPID 14 row counts as a change unless
                ' US_WorstBestCase is itself -1. Example: a stored 1 that is now 2 triggers the
                ' reset, while a stored 2 that is still 2 does not.
                OldValue = -1
            Else
                RstEmp.Edit()
                OldValue = RstEmp.Fields("Value").Value
            End If
            ' The name is written on every pass; for an edited row it is already the same.
            RstEmp.Fields("Setting").Value = "Setting-" & OPID

            If OPID = 1 Then
                RstEmp.Fields("Value").Value = US_default_MSID
            End If
            If OPID = 1 Then
                SaveSetting(Application.ProductName, "Settings", "US_default_MSID", US_default_MSID)
            End If

            If OPID = 10 Then
                RstEmp.Fields("Value").Value = US_UseMgCoeff
            End If
            If OPID = 10 Then
                SaveSetting(Application.ProductName, "Settings", "US_UseMgCoeff", US_UseMgCoeff)
            End If

            If OPID = 14 Then
                RstEmp.Fields("Value").Value = US_WorstBestCase
            End If
            If OPID = 14 Then
                SaveSetting(Application.ProductName, "Settings", "US_WorstBestCase", US_WorstBestCase)
            End If
            If OPID = 14 Then
                If OldValue <> US_WorstBestCase Then
                    reset_indicator_save_status(1)
                    reset_indicator_save_status(2)
                End If
            End If

            If OPID = 17 Then
                RstEmp.Fields("Value").Value = US_ForageRangePoll
            End If
            If OPID = 17 Then
                SaveSetting(Application.ProductName, "Settings", "US_ForageRangePoll", US_ForageRangePoll)
            End If

            If OPID = 18 Then
                RstEmp.Fields("Value").Value = US_ForageRangePCAerial
            End If
            If OPID = 18 Then
                SaveSetting(Application.ProductName, "Settings", "US_ForageRangePCAerial", US_ForageRangePCAerial)
            End If
            If OPID = 19 Then
                RstEmp.Fields("Value").Value = US_ForageRangePCGround
            End If
            If OPID = 19 Then
                SaveSetting(Application.ProductName, "Settings", "US_ForageRangePCGround", US_ForageRangePCGround)
            End If
            If OPID = 20 Then
                RstEmp.Fields("Value").Value = US_CAPPestControl
            End If
            If OPID = 20 Then
                SaveSetting(Application.ProductName, "Settings", "US_CAPPestControl", US_CAPPestControl)
            End If
            If OPID = 21 Then
                RstEmp.Fields("Value").Value = US_CroplandInHabDiv
            End If
            If OPID = 21 Then
                SaveSetting(Application.ProductName, "Settings", "US_CroplandInHabDiv", US_CroplandInHabDiv)
            End If
            If OPID = 23 Then
                RstEmp.Fields("Value").Value = US_IndiValuetoDisplay
            End If
            If OPID = 23 Then
                SaveSetting(Application.ProductName, "Settings", "US_IndiValuetoDisplay", US_IndiValuetoDisplay)
            End If

            If OPID = 24 Then
                RstEmp.Fields("Value").Value = US_IndiNormType
            End If
            If OPID = 24 Then
                SaveSetting(Application.ProductName, "Settings", "US_IndiNormType", US_IndiNormType)
            End If

            If OPID = 32 Then
                RstEmp.Fields("Value").Value = US_SHSI_Index_Calc_Type
            End If
            If OPID = 32 Then
                SaveSetting(Application.ProductName, "Settings", "US_SHSI_Index_Calc_Type", US_SHSI_Index_Calc_Type)
            End If

            RstEmp.Update()

            If i = rcount Then
                Exit Do
            End If
            RstGlobal.MoveNext()
        Loop

        RstGlobal.Close()
        RstGlobal = Nothing
        DBGlobal.Close()

        RstEmp.Close()
        RstEmp = Nothing
        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Builds the sample layout used for tp 1 in CreateNewMDB: a single table with a column of each
    ''' DAO type (autonumber, long, single, double, date, text 30 and memo).
    ''' </summary>
    Public Sub create_dbstructure(ByVal sFile)
        Dim DB As DAO.Database
        Dim DBEngine As DAO.DBEngine
        DBEngine = New DAO.DBEngine
        DB = DBEngine.OpenDatabase((sFile), False, False)

        ' Declare variables.
        Dim fldNew As DAO.Field
        Dim tdfNew As DAO.TableDef

        ' Insert a test table into the database.
        tdfNew = DB.CreateTableDef("Test Table")
        With tdfNew
            fldNew = .CreateField("ID (autonumber)", DAO.DataTypeEnum.dbLong)
            fldNew.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value (long integer)", DAO.DataTypeEnum.dbLong)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value (single)", DAO.DataTypeEnum.dbSingle)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value (double)", DAO.DataTypeEnum.dbDouble)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Value (date)", DAO.DataTypeEnum.dbDate)
            .Fields.Append(fldNew)
            fldNew = .CreateField("Name (text)", DAO.DataTypeEnum.dbText, 30)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
            fldNew = .CreateField("Description (memo)", DAO.DataTypeEnum.dbMemo)
            fldNew.AllowZeroLength = True
            .Fields.Append(fldNew)
        End With
        DB.TableDefs.Append(tdfNew)
        DB.Close()
        fldNew = Nothing
        tdfNew = Nothing
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Makes each central database (efadb, FEAST_species_data_db and FEAST_contacts_db) that does
    ''' not exist yet, running the statements of its schema file, shipped in the dbases folder next to
    ''' the program. A database that exists is left as it is.
    ''' </summary>
    Public Sub create_central_databases()
        ' The two arrays are paired by index, so efadb is built from FEAST.sql, the species
        ' database from FEAST_species_data.sql and the contacts database from FEAST_contacts.sql.
        Dim db_files() As String = {efadb, FEAST_species_data_db, FEAST_contacts_db}
        Dim sql_files() As String = {"FEAST.sql", "FEAST_species_data.sql", "FEAST_contacts.sql"}
        Dim DBE
        Dim DB As DAO.Database
        Dim i As Integer
        Dim sql_text, statement As String

        For i = 0 To db_files.Length - 1
            If System.IO.File.Exists(db_files(i)) = False Then
                ' CreateDatabase does not make folders, so the database's folder is created first;
                ' CreateDirectory does nothing if the folder already exists.
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(db_files(i)))

                ' Create an empty MDB file.
                DBE = CreateObject("DAO.DBEngine.36")
                ' The statements run against the Database object returned here, which is closed
                ' before the next file is handled.
                DB = DBE.CreateDatabase(db_files(i), _
                 ";LANGID=0x0409;CP=1252;COUNTRY=0", dbVersion40)

                ' The schema file holds one statement per ";", with comment lines starting "--".
                sql_text = System.IO.File.ReadAllText(Application.StartupPath & "\dbases\" & sql_files(i))
                ' Removes whole lines whose first non-blank characters are "--"; Multiline makes ^
                ' and $ match at each line. A "--" that follows code on the same line is kept.
                ' Example: "-- tables" on a line of its own is cleared, while "CREATE TABLE A (x
                ' LONG);" is kept.
                sql_text = System.Text.RegularExpressions.Regex.Replace(sql_text, "^\s*--.*$", "", System.Text.RegularExpressions.RegexOptions.Multiline)
                ' Every ";" ends a statement, so no statement may contain one anywhere else, such
                ' as inside a quoted value.
                For Each statement In sql_text.Split(";"c)
                    ' Blank pieces, such as the text after the last ";", are skipped.
                    If statement.Trim() <> "" Then DB.Execute(statement)
                Next

                DB.Close()
                DB = Nothing
            End If
        Next

    End Sub

End Module
