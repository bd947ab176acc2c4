' Writes HTML fragments that describe a landscape feature, a biomonitoring data item, a parameter
' with its classes, or a group, and builds a sortable table of per-feature impact results from a
' grid. Each routine only appends lines to a writer that is already open, so the caller opens and
' closes it and places the fragment in a page. Names and values come from lookup helpers elsewhere
' in the module, while parameter classes are read from the database through DAO. In the table
' header, every column except the one recorded in ImpactLIDGrid_SortFlag becomes a sort link.
Option Strict Off
Option Explicit On

Imports System.IO
Imports DAO
Partial Module modHTML

    ''' <summary>
    ''' Writes the feature's name, its type, and a Size line built from the length, width, area and
    ''' tree count values that are not zero, joined by "; ".
    ''' </summary>
    Public Sub land_desc_html(ByVal writer, ByVal LID)
        writer.WriteLine("<p align=left><h2>" & get_land_name(LID) & "</h2></p>")
        Dim FID As Object = get_land_feature_ID(LID)
        ' A feature whose type is not chosen yet (-1) shows no type name.
        writer.WriteLine("<p align=left>Feature type: " & If(Feature_Type_Name_data_dictionary.ContainsKey(FID), Feature_Type_Name_data_dictionary(FID), "") & "<br>")
        Dim area_value, length_value, width_value, trees_value As Object
        Dim dim_text As Object
        area_value = Nothing
        width_value = Nothing
        length_value = Nothing
        trees_value = Nothing
        area_value = get_land_size(LID, DATA_FIELD.Feature_Area)
        width_value = get_land_size(LID, DATA_FIELD.Feature_Width)
        length_value = get_land_size(LID, DATA_FIELD.Feature_Length)
        trees_value = get_land_size(LID, DATA_FIELD.Feature_No_Trees)
        dim_text = ""
        ' A measure is added only when it is present and not zero, rounded to one decimal; e.g.
        ' length 12.34 with width and area 0 gives "Length: 12.3m".
        If Not IsNothing(length_value) And length_value <> 0 Then
            dim_text = dim_text & "Length: " & Math.Round(length_value, 1) & "m"
        End If
        If Not IsNothing(width_value) And width_value <> 0 Then
            ' The separator is added only when some text already exists, so the first measure
            ' shown never starts with "; ".
            If dim_text <> "" Then dim_text = dim_text & "; "
            dim_text = dim_text & "Width: " & Math.Round(width_value, 1) & "m"
        End If
        If Not IsNothing(area_value) And area_value <> 0 Then
            If dim_text <> "" Then dim_text = dim_text & "; "
            dim_text = dim_text & "Area: " & Math.Round(area_value, 1) & "m²"
        End If
        If Not IsNothing(trees_value) And trees_value <> 0 Then
            If dim_text <> "" Then dim_text = dim_text & "; "
            dim_text = dim_text & "Trees: " & Math.Round(trees_value, 1)
        End If
        ' If every measure was missing or zero, the Size line reads Not specified instead of being
        ' left empty.
        If dim_text = "" Then
            dim_text = "Not specified"
        End If
        writer.WriteLine("Size: " & dim_text & "<br>")
    End Sub

    ''' <summary>
    ''' The heading and the paragraph come from the same details lookup and differ only in the
    ''' column requested.
    ''' </summary>
    Public Sub biomon_parameter_desc_html(ByVal writer, ByVal DID)
        writer.WriteLine("<h2>" & get_biomon_dataitem_details(DID, DID_COLUMN_ENUM.did_name) & "</h2>") 'name of the data item
        writer.WriteLine("<p>" & get_biomon_dataitem_details(DID, DID_COLUMN_ENUM.did_notes) & "</p>") 'description of the data item
    End Sub

    Public Sub parameter_desc_html(ByVal writer, ByVal PID)
        Dim desc
        writer.WriteLine("<h2>" & get_parameter_name_fromID(PID) & "</h2>") 'name of the parameter
        desc = get_parameter_desc(PID)
        ' An empty description gets no paragraph, but the class list is still written after it.
        If desc <> "" Then
            writer.WriteLine("<p>" & desc & "</p>") 'description of the parameter
        End If
        parameter_classes_html(writer, PID)
    End Sub
    Public Sub parameter_classes_html(ByVal writer, ByVal PID)
        'loops through the classes of a parameter and writes them as a list
        Dim sqlstr As String
        Dim mydb As DAO.Database
        Dim dbE As DAO.DBEngine
        Dim i, myextra, ncount
        Dim myrs As DAO.Recordset
        ' Each call opens its own DAO connection to the application database and closes it before
        ' returning, so no connection is kept between calls.
        dbE = New DAO.DBEngine
        mydb = dbE.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=PASSWORD_PLACEHOLDER")

        sqlstr = "SELECT * from [P02 Parameter classes] where [PID] = " & CLng(PID)
        myrs = mydb.OpenRecordset(sqlstr)
        ' When the parameter has no classes, neither the Options heading nor the list is written.
        If myrs.EOF Then
            myrs.Close()
        Else
            ' A DAO recordset reports its full RecordCount only after the last row has been
            ' reached, so MoveLast comes first and MoveFirst then rewinds for the loop.
            myrs.MoveLast(0)
            ncount = myrs.RecordCount
            myrs.MoveFirst()
            writer.WriteLine("<p>Options available:</p>")
            i = 0

            writer.WriteLine("<ul>")
            Do
                i = i + 1
                ' For these parameter IDs, each item shows the first extended field in italics
                ' with the second in brackets, and the class name is left out.
                If (PID = 58) Or (PID = 59) Or (PID = 60) Or (PID = 61) Then
                    writer.WriteLine("<li><i>" & myrs.Fields("Extended data 1").Value & "</i> (" & myrs.Fields("Extended data 2").Value & ")</li>")
                Else
                    ' The class name is followed by whichever extended fields are not null, in
                    ' brackets; e.g. name "A" with fields "x" and "y" gives "A (x y)", and with
                    ' only "x" it gives "A (x)".
                    If PID = 36 Then
                        myextra = ""
                        myextra = myrs.Fields("Class name").Value
                        If Not IsDBNull(myrs.Fields("Extended data 1").Value) Or Not IsDBNull(myrs.Fields("Extended data 2").Value) Then myextra = myextra & " ("
                        If Not IsDBNull(myrs.Fields("Extended data 1").Value) Then myextra = myextra & myrs.Fields("Extended data 1").Value
                        If Not IsDBNull(myrs.Fields("Extended data 1").Value) And Not IsDBNull(myrs.Fields("Extended data 2").Value) Then
                            If myrs.Fields("Extended data 2").Value <> "" Then myextra = myextra & " "
                        End If
                        If Not IsDBNull(myrs.Fields("Extended data 2").Value) Then myextra = myextra & myrs.Fields("Extended data 2").Value
                        If Not IsDBNull(myrs.Fields("Extended data 1").Value) Or Not IsDBNull(myrs.Fields("Extended data 2").Value) Then myextra = myextra & ")"
                        writer.WriteLine("<li>" & myextra & "</li>")
                    Else
                        writer.WriteLine("<li>" & myrs.Fields("Class name").Value & "</li>")
                    End If
                End If
                ' The loop ends by counting up to ncount instead of testing EOF, so it stops on
                ' the last row without moving past it.
                If i = ncount Then Exit Do
                myrs.MoveNext()
            Loop
            writer.WriteLine("</ul>")
            myrs.Close()
        End If
        mydb.Close()
        myrs = Nothing
        mydb = Nothing
    End Sub
    Public Sub group_desc_html(ByVal writer, ByVal GID)
        writer.WriteLine("<p align=left><h2>" & get_group_name(GID) & "</h2></p>")
    End Sub

    ''' <summary>
    ''' Builds the impact table from the grid rows, reading the cells by column name: LID, LIDName,
    ''' Ftype, USize, Impact and Impactha.
    ''' </summary>
    Public Sub QuESSA_impact_LID_html(ByVal writer As StreamWriter, ByVal ILIDGrid As System.Windows.Forms.DataGridView, ByVal impact_unit As String)
        'QuESSA - table of outputs for individual landscape features
        Dim lid, ftype, usizeval, impact_value
        Dim i
        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")

        ' Flag 0 is Feature, 4 is Type of SNH, 3 is Size, 1 is the impact column and 2 is impact
        ' per hectare; the column that matches the flag shows plain text, and each other header
        ' links to "<flag>.srt".
        If ImpactLIDGrid_SortFlag <> 0 Then
            writer.WriteLine("<th>Feature <a href=0.srt><img alt=""Sort table (A to Z)"" style=""border: 0px; width: 16px; height: 16px;"" src=""graphics/sortatoz.png""></a></th>")
        Else
            writer.WriteLine("<th>Feature</th>")
        End If

        If ImpactLIDGrid_SortFlag <> 4 Then
            writer.WriteLine("<th>Type of SNH <a href=4.srt><img alt=""Sort table (A to Z)"" style=""border: 0px; width: 16px; height: 16px;"" src=""graphics/sortatoz.png""></a></th>")
        Else
            writer.WriteLine("<th>Type of SNH</th>")
        End If

        If ImpactLIDGrid_SortFlag <> 3 Then
            writer.WriteLine("<th>Size <a href=3.srt><img alt=""Sort table (high to low)"" style=""border: 0px; width: 16px; height: 16px;"" src=""graphics/sorted_down.gif""></a></th>")
        Else
            writer.WriteLine("<th>Size</th>")
        End If

        If ImpactLIDGrid_SortFlag <> 1 Then
            writer.WriteLine("<th>" & impact_unit & " <a href=1.srt><img alt=""Sort table (high to low)"" style=""border: 0px; width: 16px; height: 16px;"" src=""graphics/sorted_down.gif""></a></th>")
        Else
            writer.WriteLine("<th>" & impact_unit & "</th>")
        End If

        If ImpactLIDGrid_SortFlag <> 2 Then
            writer.WriteLine("<th>" & impact_unit & "/ha <a href=2.srt><img alt=""Sort table (high to low)"" style=""border: 0px; width: 16px; height: 16px;"" src=""graphics/sorted_down.gif""></a></th>")
        Else
            writer.WriteLine("<th>" & impact_unit & "/ha</th>")
        End If

        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        ' The loop only stops after it has handled a row, so this check keeps an empty grid from
        ' reading row 0.
        If ILIDGrid.Rows.Count > 0 Then
            i = -1
            Do
                i = i + 1
                writer.WriteLine("<tr>")

                lid = ILIDGrid.Rows(CInt(i)).Cells("LID").Value
                'CSng causes rounding issues when comparing, so don't do it for the size
                usizeval = CDbl(ILIDGrid.Rows(CInt(i)).Cells("USize").Value)
                impact_value = Round_By_Size(ILIDGrid.Rows(CInt(i)).Cells("Impact").Value)

                ' Each feature name links to "<LID>.fea".
                writer.WriteLine("<td class=s1><a href=" & lid & ".fea>" & ILIDGrid.Rows(CInt(i)).Cells("LIDName").Value & "</a></td>")

                ftype = ILIDGrid.Rows(CInt(i)).Cells("Ftype").Value
                writer.WriteLine("<td class=s1>" & ftype & "</td>")
                ' Size is rounded to whole units for display, while both impact columns are
                ' rounded with Round_By_Size.
                writer.WriteLine("<td class=s1>" & Math.Round(usizeval, 0) & "</td>")
                writer.WriteLine("<td class=s1>" & impact_value & "</td>")
                impact_value = Round_By_Size(ILIDGrid.Rows(CInt(i)).Cells("Impactha").Value)
                writer.WriteLine("<td class=s1>" & impact_value & "</td>")

                writer.WriteLine("</tr>")
                If i = ILIDGrid.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
        End If
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")
    End Sub
End Module
