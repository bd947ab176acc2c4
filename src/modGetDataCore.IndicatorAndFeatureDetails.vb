' Read-only lookups against the database whose path is held in efadb. Each function opens its own
' DAO connection, runs one SELECT against a single table, reads a field from the first matching
' row, and closes the recordset and database before returning. The tables cover indicators,
' features, crop links, parameter classes, report contents, member states, ecosystem services and
' methods. Several functions take a tp selector that picks which column to return. Text keys have
' single quotes doubled before they go into the SQL, while numeric keys are concatenated as they
' are. Functions that never test EOF expect the key to exist; get_MS_from_NUTS3 alone touches no
' database.
Partial Module modGetDataCore

    ''' <summary>
    ''' Returns one column of the indicator row with the given IID, chosen by tp from 1 to 13; any
    ''' other tp leaves tres as Nothing. For example, tp = 5 returns the DBF Name. The row must
    ''' exist, because EOF is not tested before the field is read.
    ''' </summary>
    Public Function get_indicator_details(IID, tp)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        Dim tres
        tres = Nothing

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        SQL = "SELECT * from [A01 Indicator List] where [IID] = " & IID
        rs = db.OpenRecordset(SQL)

        If tp = 1 Then tres = rs.Fields("Indicator name").Value
        If tp = 2 Then tres = rs.Fields("Original ID").Value
        ' Selected is the only column whose DBNull is turned into Nothing, so callers can test it
        ' with IsNothing instead of IsDBNull.
        If tp = 3 Then If Not IsDBNull(rs.Fields("Selected").Value) Then tres = rs.Fields("Selected").Value Else tres = Nothing
        If tp = 4 Then tres = rs.Fields("Type").Value
        If tp = 5 Then tres = rs.Fields("DBF Name").Value
        If tp = 6 Then tres = rs.Fields("Unit").Value
        If tp = 7 Then tres = rs.Fields("Category 01").Value
        If tp = 8 Then tres = rs.Fields("ESID").Value
        If tp = 9 Then tres = rs.Fields("SGID").Value
        If tp = 10 Then tres = rs.Fields("Origins").Value
        If tp = 11 Then tres = rs.Fields("Active").Value
        If tp = 12 Then tres = rs.Fields("Impact direction").Value
        If tp = 13 Then tres = rs.Fields("Scaling").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Return tres
    End Function

    ''' <summary>
    ''' Despite the Boolean-sounding name, returns the Original ID of the first indicator whose DBF
    ''' name matches, or 0 when none does, so callers treat 0 as absent.
    ''' </summary>
    Public Function does_DBF_name_exist(dbf_name)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        Dim tres
        tres = 0

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        ' Doubling single quotes keeps a name such as O'Brien from ending the SQL string literal
        ' early.
        SQL = "SELECT * from [A01 Indicator List] where [DBF name] = '" & Replace(dbf_name, "'", "''") & "'"
        rs = db.OpenRecordset(SQL)

        If rs.EOF = False Then tres = rs.Fields("Original ID").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Return tres
    End Function

    ''' <summary>
    ''' Returns the Not in production flag of a feature, falling back to "N" when no feature has
    ''' that FID, so a missing row reads as in production.
    ''' </summary>
    Public Function get_feature_OutProd(FID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        SQL = "SELECT * from [F01 Features] where [FID] = " & FID
        rs = db.OpenRecordset(SQL)

        If rs.EOF Then 'was an error in the original FEAST so that the feature did not exist 
            ' The recordset is closed in both branches, so only the shared clean-up below sets it
            ' to Nothing and closes the database.
            rs.Close()
            get_feature_OutProd = "N"
        Else
            get_feature_OutProd = rs.Fields("Not in production").Value
            rs.Close()
        End If

        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' True when at least one link row pairs this PID with this CropID; no other field of the link
    ''' row is read.
    ''' </summary>
    Public Function is_crop_valid_for_PID(PID, CropID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_crop_valid_for_PID = False

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        SQL = "SELECT * from [P05 CropID-PID-CID links] where [PID] = " & PID & " and [CropID] = " & CropID
        rs = db.OpenRecordset(SQL)

        If rs.EOF = False Then is_crop_valid_for_PID = True

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' False both for a missing FID and for any Hidden value other than exactly "Y".
    ''' </summary>
    Public Function is_feature_hidden(FID) As Boolean
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_feature_hidden = False

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [F01 Features] where [FID] = " & FID
        rs = db.OpenRecordset(SQL)

        ' AndAlso short-circuits, so the Hidden field is never read on an empty recordset, where
        ' DAO would raise an error.
        If rs.EOF = False AndAlso rs.Fields("Hidden").Value = "Y" Then is_feature_hidden = True

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' True when a feature with exactly this name already exists; the comparison follows the
    ''' database's own text matching.
    ''' </summary>
    Public Function is_feature_name_valid(fname)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_feature_name_valid = False

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = ""
        SQL = "SELECT * from [F01 Features] where [Feature name] = '" & Replace(fname, "'", "''") & "'"
        rs = db.OpenRecordset(SQL)

        If rs.EOF Then is_feature_name_valid = False Else is_feature_name_valid = True

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' True when the parameter PID already has a class with this name, so the same name may exist
    ''' under different PIDs.
    ''' </summary>
    Public Function is_class_name_valid(PID, cname)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_class_name_valid = False

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [P02 Parameter classes] where [PID] = " & PID & " and [Class name] = '" & Replace(cname, "'", "''") & "'"
        rs = db.OpenRecordset(SQL)

        If rs.EOF Then is_class_name_valid = False Else is_class_name_valid = True

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns the EFA only field for a report content row. The "" default is always overwritten,
    ''' and a missing ContID makes the field read fail.
    ''' </summary>
    Public Function is_report_content_efa(ContID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_report_content_efa = ""

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [R03 Reports contents list] where [Content ID] = " & ContID
        rs = db.OpenRecordset(SQL)

        is_report_content_efa = rs.Fields("EFA only").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Same lookup as is_report_content_efa, reading the QuESSA only field instead.
    ''' </summary>
    Public Function is_report_content_quessa(ContID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        is_report_content_quessa = ""

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [R03 Reports contents list] where [Content ID] = " & ContID
        rs = db.OpenRecordset(SQL)

        is_report_content_quessa = rs.Fields("QuESSA only").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns the Content Desc text for a report content ID, which must exist.
    ''' </summary>
    Public Function get_report_content_desc(ContID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String

        get_report_content_desc = ""

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [R03 Reports contents list] where [Content ID] = " & ContID
        rs = db.OpenRecordset(SQL)

        get_report_content_desc = rs.Fields("Content Desc").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Maps a NUTS3 code to a region label using only its prefix. Any code not starting with "UK"
    ''' is taken as Belgian. The code needs at least three characters, or Substring throws.
    ''' </summary>
    Public Function get_MS_from_NUTS3(NUTS3_Code)
        Dim tres = ""
        ' For example, "UKM23" starts with "UK" and then "UKM", giving "UK - Scotland"; a UK code
        ' starting with "UKC" falls to England.
        If NUTS3_Code.substring(0, 2) = "UK" Then
            If NUTS3_Code.substring(0, 3) = "UKM" Then
                tres = "UK - Scotland"
            ElseIf NUTS3_Code.substring(0, 3) = "UKL" Then
                tres = "UK - Wales"
            ElseIf NUTS3_Code.substring(0, 3) = "UKN" Then
                tres = "UK - Northern Ireland"
            Else
                tres = "UK - England"
            End If
        Else
            ' "BE234" starts with "BE2" and gives Flanders; any other non-UK code, such as
            ' "BE100", gets the other Belgian label.
            If NUTS3_Code.substring(0, 3) = "BE2" Then
                tres = "Belgium - Flanders"
            Else
                tres = "Belgium - Walonia"
            End If
        End If
        Return tres
    End Function

    ''' <summary>
    ''' Looks up the member state name for a text code; the code must exist, because EOF is not
    ''' tested.
    ''' </summary>
    Public Function get_MS_name_from_code(MS_code)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        Dim tres
        tres = Nothing

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        SQL = "SELECT * from [A12 Member States] where [Member State Code] = '" & Replace(MS_code, "'", "''") & "'"
        rs = db.OpenRecordset(SQL)

        tres = rs.Fields("Member State Name").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        Return tres
    End Function

    ''' <summary>
    ''' tp = 1 returns the name and tp = 2 the code of a member state. MSID 0 or Nothing stands for
    ''' the EU as a whole and returns "European Union" without opening the database.
    ''' </summary>
    Public Function get_MS_name(MSID, tp)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        If MSID = 0 Or IsNothing(MSID) Then
            get_MS_name = "European Union"
        Else
            get_MS_name = ""
            db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
            SQL = "SELECT * from [A12 Member States] where [Member State ID] = " & MSID
            rs = db.OpenRecordset(SQL)
            If tp = 1 Then get_MS_name = rs.Fields("Member State Name").Value
            If tp = 2 Then get_MS_name = rs.Fields("Member State Code").Value
            rs.Close()
            rs = Nothing
            db.Close()
            db = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the Member State ID for an exact name, or "" when nothing matches, so the result may
    ''' be a number or a string.
    ''' </summary>
    Public Function get_MSID_from_name(MS_name)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        get_MSID_from_name = ""

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [A12 Member States] where [Member State Name] = '" & Replace(MS_name, "'", "''") & "'"
        rs = db.OpenRecordset(SQL)

        If rs.EOF = False Then get_MSID_from_name = rs.Fields("Member State ID").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' Returns the Can create new field of the feature row; the FID must exist.
    ''' </summary>
    Public Function can_feature_be_new(FID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        can_feature_be_new = ""

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [F01 Features] where [FID] = " & FID
        rs = db.OpenRecordset(SQL)

        can_feature_be_new = rs.Fields("Can create new").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Returns a detail of an ecosystem service: tp 1 the name, 2 the plain English name, 3 the
    ''' icon ID, 4 the full ancestry path, 5 the level. ESID 0 or below returns "" without opening
    ''' the database.
    ''' </summary>
    Public Function get_es_group_details(ESID, tp)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        Dim tres = ""

        If ESID <= 0 Then
            Return tres
        End If

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")

        If tp = 4 Then
            ' The recursive helper borrows this open connection, so the whole ancestry is read on
            ' one connection, which is closed below.
            tres = get_es_group_details_recursive(db, ESID)
        Else
            SQL = "SELECT * from [E01 ES CICES] where [ESID] = " & ESID
            rs = db.OpenRecordset(SQL)

            If tp = 1 Then tres = rs.Fields("ES name").Value
            If tp = 2 Then tres = rs.Fields("ES name plain english").Value
            If tp = 3 Then tres = rs.Fields("Icon ID").Value
            If tp = 5 Then tres = rs.Fields("ES Level").Value

            rs.Close()
        End If

        ' rs is unassigned on the tp = 4 path, so this only clears the variable, which is valid in
        ' both branches.
        rs = Nothing
        db.Close()
        db = Nothing

        Return tres
    End Function

    ''' <summary>
    ''' Builds a breadcrumb of plain English names from the root down to ESID by walking ES parent
    ''' ID links until a row with parent 0. For example, ESID 12 with parent 4, whose parent is 0,
    ''' gives "name of 4 &gt; name of 12". The caller owns db and closes it.
    ''' </summary>
    Public Function get_es_group_details_recursive(ByVal db As DAO.Database, ByVal ESID As Integer)
        Dim SQL As String = "SELECT * from [E01 ES CICES] where [ESID] = " & ESID
        Dim rs As DAO.Recordset = db.OpenRecordset(SQL)

        Dim res As Object = rs.Fields("ES name plain english").Value

        If rs.Fields("ES parent ID").Value <> 0 Then
            ' The recursion happens while this recordset is still open, so each level of ancestry
            ' keeps one extra recordset open until the walk ends.
            Dim pres As Object = get_es_group_details_recursive(db, rs.Fields("ES parent ID").Value)
            res = pres & " > " & res
        End If

        rs.Close()

        Return res
    End Function

    ''' <summary>
    ''' tp 1 returns the method name and tp 2 its description; any other tp returns "". MethID -1
    ''' means no method and returns "" without opening the database.
    ''' </summary>
    Public Function get_method_details(MethID, tp)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        get_method_details = ""
        If MethID = -1 Then
            Exit Function
        End If

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [M01 Methods] where [MethID] = " & MethID
        rs = db.OpenRecordset(SQL)

        If tp = 1 Then get_method_details = rs.Fields("Method name").Value
        If tp = 2 Then get_method_details = rs.Fields("Method description").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' FID -1 means no feature and returns "" without a query; any other FID must exist in F01
    ''' Features.
    ''' </summary>
    Public Function get_feature_name(FID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        get_feature_name = ""
        If FID = -1 Then
            Exit Function
        End If

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [F01 Features] where [FID] = " & FID
        rs = db.OpenRecordset(SQL)

        get_feature_name = rs.Fields("Feature name").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

    ''' <summary>
    ''' Same contract as get_feature_name, returning the Desc column instead.
    ''' </summary>
    Public Function get_feature_desc(FID)
        Dim db As DAO.Database, rs As DAO.Recordset, dbe As New DAO.DBEngine, SQL As String
        get_feature_desc = ""
        If FID = -1 Then
            Exit Function
        End If

        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<db_password>")
        SQL = "SELECT * from [F01 Features] where [FID] = " & FID
        rs = db.OpenRecordset(SQL)

        get_feature_desc = rs.Fields("Desc").Value

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Function

End Module
