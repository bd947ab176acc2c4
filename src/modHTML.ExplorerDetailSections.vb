' Writes HTML fragments for explorer detail pages: the species groups of a monitoring method, the
' monitoring methods of an indicator, an indicator's description and relevant features, its
' parameters, and a country/year heading. Every sub except efa_explore_header opens its own DAO
' connection to efadb, queries one table filtered by the given IDs, and walks the recordset with a
' counter against RecordCount. Each row becomes a list item written to the caller's writer. Names
' come from module-level dictionaries and get_* helpers. Hyperlink flags choose between anchors to
' "<id>.iid", "<id>.met" or "<id>.fea" pages and plain text.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Microsoft.Win32
Imports System.IO

Partial Module modHTML

    ''' <summary>
    ''' Writes a Species heading, then a bulleted list of the species groups (IGIDs) joined to
    ''' MethID in [M03 MethID-IGID].
    ''' </summary>
    Public Sub method_explore_species_html(writer As StreamWriter, MethID As Integer, hyperlink As Boolean)

        '--------------------------------------------------
        ' 21 MAR 2013 
        'writes the species for a monitoring method into HTML writer object
        '--------------------------------------------------

        Dim sql As String
        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim rstRecordCount, i, spatial_IID, row_IGID, method_description As Object

        writer.WriteLine("<h2>Species</h2>")

        'get method details
        method_description = modGetDataCore.get_method_details(MethID, 2)

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        sql = "SELECT * from [M03 MethID-IGID] where [MethID] = " & MethID

        rst = db.OpenRecordset(sql)
        ' With no matching rows only the heading is written, never an empty list.
        If rst.EOF = False Then

            writer.WriteLine("<ul>")
            'write html for each record
            rst.MoveLast()
            rstRecordCount = rst.RecordCount
            rst.MoveFirst()
            i = 0

            ' The loop stops when the counter reaches the record count rather than on EOF; with 3
            ' rows it writes three items and exits after the third without calling MoveNext.
            Do
                i = i + 1
                row_IGID = rst.Fields("IGID").Value

                ' IGID 59 skips the dictionary and always links to indicator 390; every other IGID
                ' takes its link target from IGID_Spatial_IID_data_dictionary.
                If row_IGID = 59 Then
                    spatial_IID = 390
                Else
                    spatial_IID = IGID_Spatial_IID_data_dictionary.Item(row_IGID)
                End If


                ' The item text is the IGID's name in both branches; only the anchor to the
                ' spatial indicator page differs.
                If hyperlink Then
                    writer.writeline("<li><a href=" & spatial_IID & ".iid>" & IGID_Names_data_dictionary(row_IGID) & "</a></li>")
                Else
                    writer.writeline("<li>" & IGID_Names_data_dictionary(row_IGID) & "</li>")
                End If

                If i = rstRecordCount Then
                    Exit Do
                End If

                rst.MoveNext()

            Loop

            writer.WriteLine("</ul>")

        End If

        'Destroy recordset
        rst.Close()
        rst = Nothing

        'Destroy db
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Lists the monitoring methods for indicator IID. It maps IID to its IGID, finds the MethIDs
    ''' for that IGID, and names each one with get_method_details(meth_ID, 1).
    ''' </summary>
    Public Sub indi_explore_mon_methods_html(writer, IID, hyperlink_features)

        '3 Apr 2012

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim sql As String
        Dim IGID, meth_ID, rstRecordCount, i As Object

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        IGID = Nothing

        ' An IID that is missing from the dictionary leaves IGID as Nothing, so no query runs and
        ' nothing is written.
        If IID_IGID_data_dictionary.ContainsKey(IID) Then
            IGID = IID_IGID_data_dictionary.Item(IID)
        Else
            IGID = Nothing
        End If

        If Not IsNothing(IGID) Then

            sql = "SELECT * from [M03 MethID-IGID] where [IGID] = " & CLng(IGID)
            rst = db.OpenRecordset(sql)
            ' The heading is written only when at least one method exists, unlike the species sub,
            ' which writes its heading unconditionally.
            If rst.EOF = False Then

                writer.WriteLine("<h2>Monitoring methods</h2>")
                writer.WriteLine("<ul>")
                'write html for each record
                rst.MoveLast()
                rstRecordCount = rst.RecordCount
                rst.MoveFirst()
                i = 0

                Do
                    i = i + 1
                    meth_ID = rst.Fields("MethID").Value
                    If hyperlink_features = True Then
                        writer.WriteLine("<li><a href=" & meth_ID & ".met>" & get_method_details(meth_ID, 1) & "</a></li>")
                    Else
                        writer.WriteLine("<li>" & get_method_details(meth_ID, 1) & "</li>")
                    End If

                    If i = rstRecordCount Then
                        Exit Do
                    End If

                    rst.MoveNext()

                Loop

                writer.WriteLine("</ul>")

            End If

            ' The recordset is closed only inside this branch because it is opened only there.
            rst.Close()

        End If

        rst = Nothing

        'Destroy db
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Writes the indicator's type and group, then either every feature linked to the indicator
    ''' (FID = 0) or the calculation type for one feature.
    ''' </summary>
    Public Sub indi_explore_desc_html(writer, IID, FID, hyperlink_features)

        writer.writeline("<h2>Description</h2>")

        Dim db As DAO.Database
        Dim ws As DAO.DBEngine
        Dim rst As DAO.Recordset
        Dim sql As String
        Dim i, tmp, IT, dims, ESG, es_group_name, SPG, rstRecordCount, equation_factors, row_FID As Object

        'indi core info
        dims = get_indicator_details(IID, 4)
        IT = get_indicator_details(IID, 7)

        ' Type codes other than "E" or "B" leave tmp empty, so the line reads "Indicator type: "
        ' with no text after it.
        tmp = ""
        If IT = "E" Then tmp = "Ecosystem service"
        If IT = "B" Then tmp = "Biodiversity"

        writer.WriteLine("<p>Indicator type: " & tmp & "</p>")

        ' Ecosystem service indicators show the CICES group name from field 8; biodiversity
        ' indicators show the species group name from field 9.
        If IT = "E" Then
            writer.WriteLine("<p>Ecosystem service group (CICES): ")
            ESG = get_indicator_details(IID, 8)
            es_group_name = get_es_group_details(ESG, 4)
            writer.WriteLine(es_group_name & "</p>")
        ElseIf IT = "B" Then
            writer.WriteLine("<p>Biodiversity species group: ")
            SPG = get_indicator_details(IID, 9)
            Dim species_group_name As Object = get_species_group_info(SPG, 4)
            writer.WriteLine(species_group_name & "</p>")
        End If

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        'query depends on spatial or not
        If FID = 0 Then

            sql = "SELECT * from [I01 Feature-Impact] where [IID] = " & CLng(IID)
            rst = db.OpenRecordset(sql)
            If rst.EOF = False Then

                Dim FIDList As Object
                ' List items are collected in one string and written after the loop. If every
                ' feature is hidden, an empty <ul></ul> is still written under the heading.
                FIDList = "<ul>"

                If dims = "S" Then
                    writer.WriteLine("<h2>Relevant features</h2>")
                Else
                    writer.WriteLine("<h2>Relevant features</h2>")
                End If

                'write html for each record
                rst.MoveLast()
                rstRecordCount = rst.RecordCount
                rst.MoveFirst()
                i = 0

                Do

                    i = i + 1
                    equation_factors = ""
                    row_FID = rst.Fields("FID").Value
                    ' Equation factors are looked up only when dims is not "S"; the item written
                    ' for a feature is the same either way.
                    If dims <> "S" Then equation_factors = get_impact_equation_factors_details(row_FID, IID, 1)

                    Dim hidden As Object = is_feature_hidden(row_FID)

                    ' Hidden features are left out of the list but still counted by i, so the exit
                    ' test against RecordCount stays correct.
                    If hidden = False Then
                        If equation_factors = "" Then
                            If hyperlink_features = True Then
                                FIDList = FIDList & "<li><a href=" & row_FID & ".fea>" & Feature_Type_Name_data_dictionary.Item(row_FID) & "</a></li>"
                            Else
                                FIDList = FIDList & "<li>" & Feature_Type_Name_data_dictionary.Item(row_FID) & "</li>"
                            End If
                        Else
                            If hyperlink_features = True Then
                                FIDList = FIDList & "<li><a href=" & row_FID & ".fea>" & Feature_Type_Name_data_dictionary.Item(row_FID) & "</a></li>"
                            Else
                                FIDList = FIDList & "<li>" & Feature_Type_Name_data_dictionary.Item(row_FID) & "</li>"
                            End If
                        End If
                    End If

                    If i = rstRecordCount Then Exit Do

                    rst.MoveNext()

                Loop

                FIDList = FIDList & "</ul>"
                writer.WriteLine(FIDList)

            End If

            rst.Close()

        Else

            ' With a specific FID the query only confirms that the indicator-feature pair exists;
            ' if it does not, nothing follows the group line.
            sql = "SELECT * from [I01 Feature-Impact] where [IID] = " & CLng(IID) & " and [FID] = " & CLng(FID)
            rst = db.OpenRecordset(sql)
            If rst.EOF = False Then

                Dim FIDList As Object
                FIDList = "<ul>"

                ' This heading always links to the feature page, whatever hyperlink_features says.
                writer.WriteLine("<h2>Calculation type for " & "<a href=" & FID & ".fea>" & Feature_Type_Name_data_dictionary.Item(FID) & "</a></h2>")

                equation_factors = ""
                equation_factors = get_impact_equation_factors_details(FID, IID, 1)
                writer.WriteLine("<p>" & equation_factors & "</p>")

            End If

            rst.Close()

        End If

        'Destroy recordset
        rst = Nothing

        'Destroy db
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Writes the parameters assigned to IID, for all features when FID is 0 or for one feature
    ''' otherwise. The list box lst is used to keep each PID once and to hold the names in order.
    ''' </summary>
    Public Sub indi_explore_paramaters_html(writer As StreamWriter, IID As Integer, FID As Integer, lst As ListBox, title_option As Integer)

        'Used to populate list box for an indicator with any assigned parameters
        Dim db As DAO.Database


        Dim ws As DAO.DBEngine
        Dim rst As DAO.Recordset

        Dim sql As String
        Dim rstRecordCount, i, param_list, param_Name, j, k, indiName As Object

        ' title_option 1 gives an h2 naming the feature scope; any other value gives an h3 naming
        ' the indicator.
        If title_option = 1 Then
            If FID = 0 Then
                writer.WriteLine("<h2>Parameters used (all features)</h2>")
            Else
                writer.WriteLine("<h2>Parameters used (" & Feature_Type_Name_data_dictionary.Item(FID) & ")</h2>")
            End If
        Else
            indiName = get_indicator_details(IID, 1)
            writer.WriteLine("<h3>Parameters used for " & indiName & "</h3>")
        End If

        ws = New DAO.DBEngine
        db = ws.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DATABASE_PASSWORD")

        'get records from Indicator-Params
        If FID = 0 Then
            sql = "SELECT * from [A02 Indicator-Parameters] where [IID] = " & IID
        Else
            sql = "SELECT * from [A02 Indicator-Parameters] where [IID] = " & IID & " and [FID] = " & FID
        End If

        rst = db.OpenRecordset(sql)
        ' The list box is cleared and then used to keep each PID once. It stays filled for the
        ' caller after this sub returns.
        lst.Items.Clear()
        If rst.EOF = False Then

            rst.MoveLast()
            rstRecordCount = rst.RecordCount
            rst.MoveFirst()
            i = 0

            Do
                i = i + 1

                ' Linear search of the items already added for the current PID; a match jumps to
                ' label 10 and skips the add. Rows with PIDs 5, 5, -2 leave two items, 5 and -2.
                If lst.Items.Count > 0 Then
                    j = -1
                    Do
                        j = j + 1
                        k = CInt(CType(lst.Items(j), clsItemData).ItemData)
                        If rst.Fields("PID").Value = k Then
                            GoTo 10
                        End If
                        If j = lst.Items.Count - 1 Then
                            Exit Do
                        End If
                    Loop
                End If

                ' Positive PIDs are named from the parameter table; zero or negative PIDs are
                ' named by get_data_item_details field 1.
                If rst.Fields("PID").Value > 0 Then
                    lst.Items.Add(New clsItemData(CStr(get_parameter_name_fromID(rst.Fields("PID").Value)), CLng(rst.Fields("PID").Value)))
                Else
                    lst.Items.Add(New clsItemData(CStr(get_data_item_details(rst.Fields("PID").Value, 1)), CLng(rst.Fields("PID").Value)))
                End If

10:             If i = rstRecordCount Then Exit Do

                rst.MoveNext()

            Loop

        End If

        rst.Close()

        ' The HTML list follows the list box order and uses each clsItemData's ToString. With no
        ' parameters only the heading is written.
        If lst.Items.Count > 0 Then

            param_list = "<ul>"

            i = -1
            Do
                i = i + 1
                param_Name = lst.Items(i).ToString()
                param_list = param_list & "<li>" & param_Name & "</li>"
                If i = lst.Items.Count - 1 Then
                    Exit Do
                End If
            Loop

            param_list = param_list & "</ul>"

            writer.WriteLine(param_list)

        End If

        'Destroy recordset
        rst = Nothing

        'Destroy db
        db.Close()
        db = Nothing

    End Sub

    ''' <summary>
    ''' Writes the page heading table with the country name from get_MS_name(MSID, 1), the year, the
    ''' flag image graphics/flags/&lt;MSID&gt;.png, and a rule below it. No database is opened.
    ''' </summary>
    Public Sub efa_explore_header(writer, MSID, efa_year)

        '------------------------
        '14 Apr 2013
        '------------------------

        '---- table start ----
        writer.WriteLine("<table class=heading>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>" & get_MS_name(MSID, 1) & " - " & efa_year & "</th>")
        ' Chr(34) quotes the alt, style and src values, since the name and the style contain
        ' spaces.
        writer.WriteLine("<th class=close><img alt=" & Chr(34) & get_MS_name(MSID, 1) & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px;" & Chr(34) & " src=" & Chr(34) & "graphics/flags/" & MSID & ".png" & Chr(34) & "></th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("<hr>")

    End Sub

End Module
