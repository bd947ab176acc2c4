' Reads pesticide-property records from an Access database through DAO and turns them into IDs,
' names, colour codes, yes/no checks or risk categories. The interpretation function maps a short
' metric label to a full column name and gets the raw value from get_ppdb_data_specific. It then
' sorts that value into a named band. Each lookup function opens the database at the path in efadb
' and runs one query. It reads the first matching row and closes everything before returning, so
' calls share no open connection and can run in any order.
Imports DAO

Partial Module modGetDataCore

    ''' <summary>
    ''' Returns a category string for one substance and metric: "Unknown" when the stored value is
    ''' DBNull, otherwise the band from the matching block below. A label that matches no block
    ''' leaves the Object result at its default of Nothing.
    ''' </summary>
    Function get_ppdb_data_interp_OLD_OLD(PID, Pamount, fname, tbn)
        Dim out As Object = Nothing
        Dim indata
        ' Rewrites a short label into the column name that get_ppdb_data_specific and the tests
        ' below expect; a label not listed here is passed through unchanged.
        If fname = "Persistence" Then fname = "Soil DT50 select persist"
        If fname = "BCF Score" Then fname = "BCF"
        If fname = "SW Mobility" Then fname = "Mobility (SW Drain flow)"
        If fname = "GW Mobility" Then fname = "Mobility (GW GUS)"
        If fname = "Birds Acute" Then fname = "Birds LD50 (short term) mg/kg BW"
        If fname = "Birds Chronic" Then fname = "Birds (long term)"
        If fname = "Mammals Acute" Then fname = "Mammals LD50 (short term) mg/kg BW"
        If fname = "Mammals Chronic" Then fname = "Mammals NOAEL (long term)"
        If fname = "Fish Acute" Then fname = "Fish LC50 (short term) mg/L"
        If fname = "Fish Chronic" Then fname = "Fish NOEC (long term) mg/L"
        If fname = "Daphnia Acute" Then fname = "Daphnia EC50 (short term) mg/L"
        If fname = "Daphnia Chronic" Then fname = "Daphnia NOEC (long term) mg/L"
        If fname = "Algae" Then fname = "Algae - acute (growth rate, fresh) mg/L"
        If fname = "Aquatic plants" Then fname = "Aquatic plants EC50 mg/L"
        If fname = "Earthworms Acute" Then fname = "Earthworms LC50 (short term) mg/kg soil"
        If fname = "Earthworms Chronic" Then fname = "Earthworms NOEC Reproduction (long term) mg/kg"
        If fname = "Honey bees Contact" Then fname = "Honey bees Contact LD50 μg/bee"
        If fname = "Honey bees Oral" Then fname = "Honey bees oral LD50 μg/bee"
        If fname = "Parasitic wasps" Then fname = "Beneficial insects (Parasitic wasp)"
        If fname = "Predatory mites" Then fname = "Beneficial insects (Predatory mite)"

        indata = get_ppdb_data_specific(PID, fname, tbn)

        ' Only DBNull is treated as missing; any other value goes on to the banding tests.
        If IsDBNull(indata) Then
            get_ppdb_data_interp_OLD_OLD = "Unknown"
        Else
            ' Every test is a strict less-than, so a boundary value falls into the next band up:
            ' 45 gives "Moderately persistent", and exactly 100 gives "Persistent".
            If fname = "Soil DT50 select persist" Then
                If CDbl(indata) < 30 Then
                    get_ppdb_data_interp_OLD_OLD = "Non-persistent"
                ElseIf CDbl(indata) < 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Moderately persistent"
                ElseIf CDbl(indata) < 365 Then
                    get_ppdb_data_interp_OLD_OLD = "Persistent"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Very persistent"
                End If
            End If

            ' The raw value is compared here without CDbl. The range 100 through 5000 inclusive is
            ' "Threshold for concern": 5000 stays there, while 5001 becomes "High potential".
            If fname = "BCF" Then
                If indata < 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low potential"
                ElseIf indata > 5000 Then
                    get_ppdb_data_interp_OLD_OLD = "High potential"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Threshold for concern"
                End If
            End If

            ' A lower value means more mobile. For example, 80 fails the tests for 15 and 75 but
            ' passes the one for 500, giving "Moderately mobile"; 4000 or more is "Non-mobile".
            If fname = "Mobility (SW Drain flow)" Then
                If CDbl(indata) < 15 Then
                    get_ppdb_data_interp_OLD_OLD = "Very mobile"
                ElseIf CDbl(indata) < 75 Then
                    get_ppdb_data_interp_OLD_OLD = "Mobile"
                ElseIf CDbl(indata) < 500 Then
                    get_ppdb_data_interp_OLD_OLD = "Moderately mobile"
                ElseIf CDbl(indata) < 4000 Then
                    get_ppdb_data_interp_OLD_OLD = "Slightly mobile"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Non-mobile"
                End If
            End If

            ' Three bands split at 1.8 and 2.8, so exactly 2.8 gives "High leachability".
            If fname = "Mobility (GW GUS)" Then
                If CDbl(indata) < 1.8 Then
                    get_ppdb_data_interp_OLD_OLD = "Low leachability"
                ElseIf CDbl(indata) < 2.8 Then
                    get_ppdb_data_interp_OLD_OLD = "Transition state"
                Else
                    get_ppdb_data_interp_OLD_OLD = "High leachability"
                End If
            End If

            ' For the toxicity metrics a higher value means lower hazard. For this one, 2000
            ' exactly is "Moderate", 2001 is "Low" and 99 is "High".
            If fname = "Birds LD50 (short term) mg/kg BW" Then
                If indata > 2000 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 100 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' The same scheme with thresholds of 200 and 10.
            If fname = "Birds (long term)" Then
                If indata > 200 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 10 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            If fname = "Mammals LD50 (short term) mg/kg BW" Then
                If indata > 2000 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 100 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' The same scheme with thresholds of 100 and 1, so 0.5 gives "High" and 100 exactly
            ' gives "Moderate".
            If fname = "Mammals NOAEL (long term)" Then
                If indata > 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 1 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' Both acute aquatic metrics share the thresholds 100 and 0.1.
            If fname = "Fish LC50 (short term) mg/L" Or fname = "Daphnia EC50 (short term) mg/L" Then
                If indata > 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 0.1 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' Three metrics share the thresholds 10 and 0.01: 0.01 exactly is "Moderate", 0.009 is
            ' "High".
            If fname = "Fish NOEC (long term) mg/L" Or fname = "Daphnia NOEC (long term) mg/L" Or fname = "Algae - acute (growth rate, fresh) mg/L" Then
                If indata > 10 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 0.01 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            If fname = "Aquatic plants EC50 mg/L" Then
                If indata > 10 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 0.01 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' "High" is tested before "Low" here. Below 10 and above 1000 cannot both hold, so the
            ' order does not change the result.
            If fname = "Earthworms LC50 (short term) mg/kg soil" Then
                If indata < 10 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                ElseIf indata > 1000 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            If fname = "Earthworms NOEC Reproduction (long term) mg/kg" Then
                If indata > 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 0.1 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' Contact and oral bee values share the thresholds 1 and 100.
            If fname = "Honey bees Contact LD50 μg/bee" Or fname = "Honey bees oral LD50 μg/bee" Then
                If indata < 1 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                ElseIf indata > 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If

            ' Both beneficial-insect metrics use the thresholds 100 and 0.1.
            If fname = "Beneficial insects (Parasitic wasp)" Or fname = "Beneficial insects (Predatory mite)" Then
                If indata > 100 Then
                    get_ppdb_data_interp_OLD_OLD = "Low"
                ElseIf indata < 0.1 Then
                    get_ppdb_data_interp_OLD_OLD = "High"
                Else
                    get_ppdb_data_interp_OLD_OLD = "Moderate"
                End If
            End If
        End If

        If out IsNot Nothing Then get_ppdb_data_interp_OLD_OLD = out
    End Function


    ''' <summary>
    ''' Finds the reference substance for a metric by matching [PLI Metric] in the reference table,
    ''' and returns the first row's "PPDB ID" or Nothing when none matches.
    ''' </summary>
    Function get_ppdb_data_ref_substance(fname, tbn)

        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim out As Object = Nothing
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        ' The two False arguments open the database non-exclusively and not read-only; each call
        ' opens its own connection and closes it before returning.
        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The metric is passed as a typed query parameter rather than placed in the SQL text, so
        ' quotes or brackets in the label do not change the statement.
        sql = "PARAMETERS pMetric Text(255); SELECT * from [P11 PLI Ref Subs] where [PLI Metric] = [pMetric]"
        qdf = dbs.CreateQueryDef("", sql)
        ' Prefixing "" turns a Nothing label into an empty string, so the parameter always
        ' receives text.
        qdf.Parameters("pMetric").Value = "" & fname
        rs = qdf.OpenRecordset()
        If Not rs.EOF Then
            out = rs.Fields("PPDB ID").Value
        End If
        ' Closing runs from recordset to query definition to database, so nothing is left open on
        ' a connection that is already closed.
        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        get_ppdb_data_ref_substance = out

    End Function

    ''' <summary>
    ''' Picks the ID of the row holding the extreme value of one metric column in table tbn, and
    ''' returns Nothing when the query returns no row.
    ''' </summary>
    Function get_ppdb_data_ref_substance_OLD(fname, tbn)

        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim out As Object = Nothing
        Dim maxmin As Object
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The choice is made on the short label, so it must come before the renaming below. Max is
        ' used where the interpretation function treats higher values as worse (persistence, BCF,
        ' GUS). Min is used for the toxicity values, where lower means more hazardous.
        If fname = "Persistence" Or fname = "BCF Score" Or fname = "GW Mobility" Then
            maxmin = "Max"
        Else
            maxmin = "Min"
        End If

        If fname = "Persistence" Then fname = "Soil DT50 select persist"
        If fname = "BCF Score" Then fname = "BCF"
        If fname = "SW Mobility" Then fname = "Mobility (SW Drain flow)"
        If fname = "GW Mobility" Then fname = "Mobility (GW GUS)"
        If fname = "Birds Acute" Then fname = "Birds LD50 (short term) mg/kg BW"
        If fname = "Birds Chronic" Then fname = "Birds (long term)"
        If fname = "Mammals Acute" Then fname = "Mammals LD50 (short term) mg/kg BW"
        If fname = "Mammals Chronic" Then fname = "Mammals 21d NOAEL (long term) mg/kg bw/d"
        If fname = "Fish Acute" Then fname = "Fish LC50 (short term) mg/L"
        If fname = "Fish Chronic" Then fname = "Fish NOEC (long term) mg/L"
        If fname = "Daphnia Acute" Then fname = "Daphnia EC50 (short term) mg/L"
        If fname = "Daphnia Chronic" Then fname = "Daphnia NOEC (long term) mg/L"
        If fname = "Algae" Then fname = "Algae - acute (growth rate, fresh) mg/L"
        If fname = "Aquatic plants" Then fname = "Aquatic plants EC50 mg/L"
        If fname = "Earthworms Acute" Then fname = "Earthworms LC50 (short term) mg/kg soil"
        If fname = "Earthworms Chronic" Then fname = "Earthworms NOEC Reproduction (long term) mg/kg"
        If fname = "Honey bees Contact" Then fname = "Honey bees Contact LD50 μg/bee"
        If fname = "Honey bees Oral" Then fname = "Honey bees oral LD50 μg/bee"
        If fname = "Parasitic wasps" Then fname = "Beneficial insects (Parasitic wasp)"
        If fname = "Predatory mites" Then fname = "Beneficial insects (Predatory mite)"

        ' Both the table and column names are spliced into the SQL. For "Fish Acute" and table T
        ' this gives: SELECT [ID] FROM [T] WHERE [Fish LC50 (short term) mg/L] = (SELECT Min([Fish
        ' LC50 (short term) mg/L]) FROM [T]). When several rows tie, only the first one read is
        ' used.
        sql = "SELECT [ID] FROM [" & tbn & "] WHERE [" & fname & "] = (SELECT " & maxmin & "([" & fname & "]) FROM [" & tbn & "])"
        rs = dbs.OpenRecordset(sql)
        If rs.EOF = False Then
            out = rs.Fields("ID").Value
        End If
        rs.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        get_ppdb_data_ref_substance_OLD = out

    End Function

    ''' <summary>
    ''' Takes a numeric ColourID as a Double parameter and returns the "Code" field of the first
    ''' matching colour row, or Nothing.
    ''' </summary>
    Function get_colour(ColourID As Object) As Object
        'get colour code from table given metric colour
        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim out As Object = Nothing
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "PARAMETERS pColourID Double; SELECT * from [A11 Colours] where [ColourID] = [pColourID]"
        qdf = dbs.CreateQueryDef("", sql)
        qdf.Parameters("pColourID").Value = ColourID
        rs = qdf.OpenRecordset()
        If Not rs.EOF Then
            out = rs.Fields("Code").Value
        End If
        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        get_colour = out
    End Function

    ''' <summary>
    ''' Maps a substance name to its "ID" in table tbn using an exact match on [Name]; only the
    ''' first matching row counts. Nothing is returned when there is no match.
    ''' </summary>
    Function get_ppdb_ID_from_name(pname, tbn) As Object

        Dim out As Object = Nothing
        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Only the table name is concatenated into the SQL; the name value goes in as a parameter.
        sql = "PARAMETERS pName Text(255); SELECT * from [" & tbn & "] where [Name] = [pName]"
        qdf = dbs.CreateQueryDef("", sql)
        qdf.Parameters("pName").Value = "" & pname
        rs = qdf.OpenRecordset()

        If rs.EOF = False Then
            out = rs.Fields("ID").Value
        End If

        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        get_ppdb_ID_from_name = out

    End Function

    ''' <summary>
    ''' The reverse of get_ppdb_ID_from_name: the ID is bound as a Double and the first row's "Name"
    ''' is returned, or Nothing when absent.
    ''' </summary>
    Function get_ppdb_name_from_ID(ID, tbn) As Object

        Dim out As Object = Nothing
        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "PARAMETERS pID Double; SELECT * from [" & tbn & "] where [ID] = [pID]"
        qdf = dbs.CreateQueryDef("", sql)
        qdf.Parameters("pID").Value = ID
        rs = qdf.OpenRecordset()

        If rs.EOF = False Then
            out = rs.Fields("Name").Value
        End If

        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        get_ppdb_name_from_ID = out

    End Function

    ''' <summary>
    ''' Reports whether any row in tbn has the given [PUS Type]. The result starts as False and
    ''' becomes True as soon as the recordset is not empty.
    ''' </summary>
    Function check_ppdb_sub_type(ptype, tbn) As Object

        Dim out As Object = False
        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "PARAMETERS pType Text(255); SELECT * from [" & tbn & "] where [PUS Type] = [pType]"
        qdf = dbs.CreateQueryDef("", sql)
        ' The "" prefix keeps a Nothing type from reaching the parameter as null, so such a call
        ' is matched against an empty string.
        qdf.Parameters("pType").Value = "" & ptype
        rs = qdf.OpenRecordset()

        If rs.EOF = False Then
            out = True
        End If

        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        check_ppdb_sub_type = out

    End Function

    ''' <summary>
    ''' Uses the same query as get_ppdb_ID_from_name but returns only whether a row with that exact
    ''' name exists: True or False, never Nothing.
    ''' </summary>
    Function check_ppdb_active(aname, tbn) As Object

        Dim out As Object = False
        Dim sql As String
        Dim dbs As DAO.Database
        Dim DBE As New DAO.DBEngine
        Dim qdf As DAO.QueryDef
        Dim rs As DAO.Recordset

        dbs = DBE.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql = "PARAMETERS pName Text(255); SELECT * from [" & tbn & "] where [Name] = [pName]"
        qdf = dbs.CreateQueryDef("", sql)
        qdf.Parameters("pName").Value = "" & aname
        rs = qdf.OpenRecordset()

        ' Only the presence of a first row is tested, so duplicate names still give True.
        If rs.EOF = False Then
            out = True
        End If

        rs.Close()
        qdf.Close()
        dbs.Close()
        rs = Nothing
        dbs = Nothing

        check_ppdb_active = out

    End Function

End Module
