' Writes HTML fragments for the program's report pages to a stream writer: an icon followed by a
' pair of vertical value bars, a two-column table of parameters and classes taken from a grid, a
' feature's description and guidance, a linked list of features, and a pair of horizontal value
' bars. The feature text and list are read from the database at efadb through DAO, while the bar
' routines share the US_IconSize setting and the user's negative and positive colours read with
' GetSetting. Links are written as an ID followed by a suffix (.ii, .ppp, .fff), and the caller
' must open and close the surrounding document.
Partial Module modHTML

    Public Sub html_icon_with_bars(ByVal writer As IO.StreamWriter, ByVal TID As Integer, ByVal SID As Integer, ByVal Vneg As Double, ByVal Vpos As Double, ByVal MVal As Double, ByVal ILevel As Integer, ByVal floattable As Boolean, ByVal hyperlink As Boolean)

        ' With floattable set, the outer table floats left so that successive icons line up in a
        ' row; its width is the icon size plus 10, e.g. 42px for 32px icons.
        If floattable = True Then
            writer.WriteLine("<table style=" & """" & "text-align: left; width: " & US_IconSize + 10 & "px; height: " & US_IconSize & "px; float: left;" & """" & " border=" & """" & "0" & """" & " cellpadding=" & """" & "0" & """" & " cellspacing=" & """" & "0" & """" & ">")
        Else
            writer.WriteLine("<table style=" & """" & "text-align: left; width: " & US_IconSize + 10 & "px; height: " & US_IconSize & "px;" & """" & " border=" & """" & "0" & """" & " cellpadding=" & """" & "0" & """" & " cellspacing=" & """" & "0" & """" & ">")

        End If

        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")

        ' GetSetting returns the colour the user saved under Settings, or the given default when
        ' none has been saved.
        Dim NegColour As Object = GetSetting(Application.ProductName, "Settings", "US_NegColour", "#FF0000")
        Dim PosColour As Object = GetSetting(Application.ProductName, "Settings", "US_PosColour", "#228B22")

        Dim IconFilename As Object = ""
        Dim IconName As Object = ""

        ' A top-level entry (TID = SID, level 0) uses the fixed theme graphic for TID 1 or 2; any
        ' other entry is named by get_indicator_details and uses impact_ES_ or impact_BD_ plus
        ' SID, e.g. TID 2, SID 7 gives graphics/impact_BD_7.png.
        If TID = SID And ILevel = 0 Then

            If TID = 1 Then IconName = "Ecosystem services"
            If TID = 2 Then IconName = "Biodiversity"

            If TID = 1 Then IconFilename = "es"
            If TID = 2 Then IconFilename = "bd"


            IconFilename = "graphics/" & IconFilename & ".png"

        Else

            IconName = get_indicator_details(SID, 1)
            ' The name goes unescaped into the alt attribute, so any ampersand is written out as
            ' the word instead.
            IconName = Replace(IconName, "&", "and")
            IconFilename = "impact_"

            If TID = 1 Then IconFilename = IconFilename & "ES_"
            If TID = 2 Then IconFilename = IconFilename & "BD_"


            IconFilename = IconFilename & SID


            IconFilename = "graphics/" & IconFilename & ".png"

        End If

        Dim negheight As Integer
        Dim posheight As Integer

        ' Each bar is scaled so that a magnitude equal to MVal fills the icon height, and
        ' assigning to Integer rounds the result: Vneg -3, Vpos 4.5, MVal 6 and a 32px icon give
        ' 16 and 24. If MVal is zero or negative, both bars are empty and no division takes place.
        If MVal > 0 Then
            negheight = Math.Abs(Vneg) / MVal * US_IconSize
            posheight = Math.Abs(Vpos) / MVal * US_IconSize
        Else
            negheight = 0
            posheight = 0
        End If


        ' The empty spacer cell above each bar takes the rest of the height, so the coloured cell
        ' sits at the bottom, e.g. 32 - 16 = 16.
        Dim negdif As Object = US_IconSize - negheight
        Dim posdif As Object = US_IconSize - posheight


        ' Bars are 10px wide for 48px icons and 15px wide for 64px icons; every other size keeps
        ' 5px.
        Dim bwidth As Object = 5
        If US_IconSize = 32 Then bwidth = 5
        If US_IconSize = 48 Then bwidth = 10
        If US_IconSize = 64 Then bwidth = 15


        ' The link is SID, then .ii, then 0 for a top-level theme icon or TID otherwise, e.g. SID
        ' 7 with TID 2 gives 7.ii2.
        If hyperlink = True Then

            Dim hrefID As Object
            If TID = SID And ILevel = 0 Then
                hrefID = 0
            Else
                hrefID = TID
            End If
            writer.WriteLine("<td style=" & """" & "width: " & US_IconSize & "px; text-align: center; height: " & US_IconSize & "px;" & """" & ">" & "<a href=" & SID & ".ii" & hrefID & ">" & "<img alt=" & """" & IconName & """" & " style=" & """" & "border: 0px; width: " & US_IconSize & "px; height: " & US_IconSize & "px;" & """" & " src=" & """" & IconFilename & """" & "></a>" & "</td>")

        Else

            writer.WriteLine("<td style=" & """" & "width: " & US_IconSize & "px; text-align: center; height: " & US_IconSize & "px;" & """" & ">" & "<img alt=" & """" & IconName & """" & " style=" & """" & "border: 0px; width: " & US_IconSize & "px; height: " & US_IconSize & "px;" & """" & " src=" & """" & IconFilename & """" & ">" & "</td>")

        End If


        ' Each bar cell holds a nested one-column table with a spacer row above a coloured row;
        ' the negative bar comes first and the positive bar after it.
        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; height: " & US_IconSize & "px;" & """" & ">")

        writer.WriteLine("<table style=" & """" & "text-align: left; width: " & bwidth & "px; height: " & US_IconSize & "px;" & """" & " border=" & """" & "0" & """" & " cellpadding=" & """" & "0" & """" & " cellspacing=" & """" & "0" & """" & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; height: " & negdif & "px;" & """" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; background-color: " & NegColour & "; height: " & negheight & "px;" & """" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("</td>")


        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; height: " & US_IconSize & "px;" & """" & ">")

        writer.WriteLine("<table style=" & """" & "text-align: left; width: " & bwidth & "px; height: " & US_IconSize & "px;" & """" & " border=" & """" & "0" & """" & " cellpadding=" & """" & "0" & """" & " cellspacing=" & """" & "0" & """" & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; height: " & posdif & "px;" & """" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & """" & "width: " & bwidth & "px; background-color: " & PosColour & "; height: " & posheight & "px;" & """" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        writer.WriteLine("</td>")

        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")

        writer.WriteLine("</table>")


    End Sub

    Public Sub html_featurewiz_selected(ByVal writer As IO.StreamWriter, ByVal dgv As DataGridView)

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")

        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Parameter</th>")
        writer.WriteLine("<th>Class</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")



        ' EndValue is the last row index, so an empty grid (-1) skips the loop and only the header
        ' is written. Otherwise f runs from 0 up to EndValue, with each row giving a parameter ID
        ' in column 0 and a class ID in column 1.
        Dim EndValue As Object = dgv.Rows.Count - 1
        Dim f As Object
        Dim PID As Object
        Dim CID As Object

        If EndValue <> -1 Then

            f = -1

            Do

                f = f + 1

                writer.WriteLine("<tr>")

                PID = dgv.Rows(f).Cells(0).Value
                ' The parameter name links to its ID with a .ppp suffix, and the class text comes
                ' from parameter_class_from_ID using that same ID.
                writer.WriteLine("<td class=s1>" & "<a href=" & PID & ".ppp" & ">" & get_parameter_name_fromID(PID) & "</a></td>")

                CID = dgv.Rows(f).Cells(1).Value

                writer.WriteLine("<td class=s1>" & parameter_class_from_ID(PID, CID, 1) & "</td>")

                writer.WriteLine("</tr>")

                If f = EndValue Then
                    Exit Do
                End If


            Loop

        End If

        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

    Public Sub wiz_feature_report_html(ByVal writer As Object, ByVal FID As Object)

        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine, sSQL As String, rs As DAO.Recordset
        Dim qd As DAO.QueryDef

        dbe = New DAO.DBEngine
        ' A new DBEngine is created and the database is opened on each call, then closed before
        ' returning.
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        ' FID is bound through the pFID parameter rather than joined into the SQL text.
        sSQL = "SELECT * from [F01 Features] where [FID] = [pFID]"
        qd = db.CreateQueryDef("", sSQL)
        qd.Parameters("pFID").Value = FID
        rs = qd.OpenRecordset()

        ' Only the current record is read, which is the first feature with that FID.
        writer.WriteLine("<p>" & rs.Fields("Desc").Value & "</p>")
        ' The Guidance paragraph is left open so that the fixed text written next ends up in the
        ' same paragraph and closes it.
        writer.WriteLine("<p>" & rs.Fields("Guidance").Value)
        writer.WriteLine(" The feature can be an existing feature on the farm or a new feature that will be created on the farm. In the first instance it is recommended that you start with existing features (you can always add new features after some assessments and analysis have been undertaken).</p>")

        ' The objects are released in the reverse order of opening: recordset, then query, then
        ' database.
        rs.Close()
        rs = Nothing
        qd.Close()
        qd = Nothing
        db.Close()
        db = Nothing


    End Sub

    Public Sub html_featurewiz_featurelist(ByVal writer As IO.StreamWriter)

        writer.WriteLine("<h1>Features</h1>")

        writer.WriteLine("<ul>")


        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine, sSQL As String, rs As DAO.Recordset

        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=<database-password>")

        sSQL = "SELECT * from [F01 Features]"
        rs = db.OpenRecordset(sSQL)

        ' When there are no features, only the closing tag is written, so the list stays empty but
        ' valid.
        If rs.EOF = True Then
            writer.WriteLine("</ul>")
            rs.Close()
        Else

            ' Moving to the last record makes RecordCount include all rows before the loop uses it
            ' as its bound; MoveFirst then puts the cursor back at the start.
            rs.MoveLast()
            Dim recordCount As Object = rs.RecordCount
            Dim FID As Object, FNAME As Object
            rs.MoveFirst()

            Dim fc

            For fc = 1 To recordCount


                ' Features marked N under Can create new, and features without a name, are left
                ' out. The GoTo lands before MoveNext so the cursor still advances and the count
                ' stays in step.
                If rs.Fields("Can create new").Value = "N" Then GoTo skip_feature
                If IsDBNull(rs.Fields("Feature name").Value) = True Then GoTo skip_feature
                FID = rs.Fields("FID").Value
                FNAME = rs.Fields("Feature name").Value
                ' Each feature listed links to its FID with a .fff suffix.
                writer.WriteLine("<li><a href=" & FID & ".fff" & ">" & FNAME & "</a></li>")
skip_feature:

                rs.MoveNext()
            Next

            writer.WriteLine("</ul>")

            rs.Close()

        End If

        ' The recordset variable and the database are cleared in both branches.
        rs = Nothing
        db.Close()
        db = Nothing


    End Sub


    ''' <summary>
    ''' Writes a negative bar and a positive bar side by side in the colours of the icons, the
    ''' negative one growing leftwards and the positive one rightwards from the middle. Each is as
    ''' long as its value against MVal, e.g. -3 with MVal 6 fills half of its side.
    ''' </summary>
    Public Sub html_impact_horizontal_bars(ByVal writer As IO.StreamWriter, ByVal Vneg As Double, ByVal Vpos As Double, ByVal MVal As Double)

        Dim NegColour As Object = GetSetting(Application.ProductName, "Settings", "US_NegColour", "#FF0000")
        Dim PosColour As Object = GetSetting(Application.ProductName, "Settings", "US_PosColour", "#228B22")

        ' each side is as wide as an icon
        Dim negwidth As Integer
        Dim poswidth As Integer
        ' The widths use the same scaling and rounding as the vertical bars. A zero or negative
        ' MVal leaves only the two spacer cells.
        If MVal > 0 Then
            negwidth = Math.Abs(Vneg) / MVal * US_IconSize
            poswidth = Math.Abs(Vpos) / MVal * US_IconSize
        Else
            negwidth = 0
            poswidth = 0
        End If

        ' The row has four cells: a left spacer, the negative bar, the positive bar and a right
        ' spacer. Each side adds up to one icon width, so the bars meet in the middle. With a 32px
        ' icon, Vneg -3, Vpos 2 and MVal 6, the cells are 16, 16, 11 and 21.
        writer.WriteLine("<table style=" & """" & "text-align: left; width: " & US_IconSize * 2 & "px;" & """" & " border=" & """" & "0" & """" & " cellpadding=" & """" & "0" & """" & " cellspacing=" & """" & "0" & """" & ">")
        writer.WriteLine("<tbody>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<td style=" & """" & "width: " & US_IconSize - negwidth & "px; height: 10px;" & """" & "></td>")
        writer.WriteLine("<td style=" & """" & "width: " & negwidth & "px; background-color: " & NegColour & "; height: 10px;" & """" & "></td>")
        writer.WriteLine("<td style=" & """" & "width: " & poswidth & "px; background-color: " & PosColour & "; height: 10px;" & """" & "></td>")
        writer.WriteLine("<td style=" & """" & "width: " & US_IconSize - poswidth & "px; height: 10px;" & """" & "></td>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

    End Sub

End Module
