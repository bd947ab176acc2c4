Imports MapWinGIS
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Mail
Imports Ionic.Zip
Imports System.Data.SqlClient

Partial Module modGISCore
#Region "search for a location"

    Public Function GetLatLon_locationIQ(ByVal Rquery As String) As clsLatLon

        Dim myLatLon As clsLatLon = Nothing
        Dim pos, poss As Object
        Dim query As String
        Dim search_string, search_stringA As Object
        Dim long_BB_stringB As Object
        Dim lat_BB_string, long_BB_string, lat_BB_stringA, long_BB_stringA As Object

        Dim key = "YOUR_LOCATIONIQ_API_KEY"
        ' Rquery is escaped, so symbols such as & or # stay part of the place name.
        query = US_WebService_LocationIQ + "search?key=" + key + "&q=" + Uri.EscapeDataString(Rquery) + "&format=json"

        'get, read from web site data-----------------------------------------------------------------

        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(query)
        Dim response As System.Net.HttpWebResponse
        ' A place the service cannot find is answered with 404 ("Unable to geocode"), which
        ' GetResponse throws; that response goes on to the status check below.
        Try
            response = request.GetResponse()
        Catch ex As System.Net.WebException When ex.Response IsNot Nothing
            response = ex.Response
        End Try

        If response.StatusCode <> System.Net.HttpStatusCode.OK Then
            myLatLon = Nothing

        Else
            Dim ms As New MemoryStream()
            Dim stream As Stream = response.GetResponseStream()
            ' New Byte(2048) gives 2049 bytes. The loop reads until Read returns 0, so replies of
            ' any length are collected.
            Dim chunk As Byte() = New Byte(2048) {}
            Dim bytesRead As Integer = stream.Read(chunk, 0, chunk.Length)

            While bytesRead > 0
                ms.Write(chunk, 0, bytesRead)
                bytesRead = stream.Read(chunk, 0, chunk.Length)
            End While

            stream.Close()
            ms.Close()

            ' ToArray still returns the bytes after the stream has been closed.
            Dim content As Byte() = ms.ToArray()

            ' The keys and numbers parsed below are ASCII, so other characters turning into "?"
            ' does not affect them.
            Dim encoding As New System.Text.ASCIIEncoding()
            Dim s As String = encoding.GetString(content)

            '  read need data -----------------------------------------------------------------
            ' this is to extract the latitude from the string s.
            search_string = ",""lat"":"""
            pos = InStr(s, search_string, CompareMethod.Binary)

            If pos = 0 Then
                myLatLon = Nothing

            Else
                'convert to numeric--------------------------------------------
                lat_BB_string = s.Substring(pos + 7, s.Length - (pos + 9)) ' 7 is number of characters to get to first " after lat
                poss = InStr(lat_BB_string, """,", CompareMethod.Binary)
                lat_BB_stringA = lat_BB_string.substring(0, poss - 1)
                long_BB_stringA = lat_BB_string
                search_stringA = ",""lon"":"
                pos = InStr(long_BB_stringA, search_stringA, CompareMethod.Binary)
                ' ,"lon": is 7 characters and is followed by an opening quote, so the number again
                ' starts at pos + 7.
                long_BB_string = long_BB_stringA.Substring(pos + 7, long_BB_stringA.Length - (pos + 8))
                poss = InStr(long_BB_string, """,", CompareMethod.Binary)
                long_BB_stringB = long_BB_string.substring(0, poss - 1)

                ' The text between the quotes is converted with the invariant number
                ' format.
                myLatLon = New clsLatLon(Convert.ToDouble(lat_BB_stringA, System.Globalization.CultureInfo.InvariantCulture), Convert.ToDouble(long_BB_stringB, System.Globalization.CultureInfo.InvariantCulture))
            End If
        End If

        Return myLatLon

    End Function


    Public Function GetLatLon_nominatim(ByVal Rquery As String) As clsLatLon

        Dim myLatLon As clsLatLon = Nothing

        Dim pos As Object
        Dim substr As Object
        Dim bbox As Object
        Dim latt As Object
        Dim longg As Object
        Dim posa As Object
        Dim posb As Object
        Dim lat_offset, long_offset As Object
        Dim south_lat, west_long, north_lat, east_long As Object

        Dim format As Object = "json"
        Dim address_details As Object = 0
        Dim limit As Object = 1
        Dim website_email As Object = ""

        ' website_email starts empty, so the prompt is always shown. An empty entry or Cancel
        ' returns Nothing.
        If website_email = "" Then
            website_email = InputBox("Enter email (this is needed to run the search on Open Street Maps):" _
                                & vbNewLine _
                                & vbNewLine _
                                , "Find location")
            If website_email = "" Then Exit Function
        End If


        ' address_details holds 0 and limit holds 1. Only one match is
        ' requested, so the first "boundingbox" is the only one.
        Dim url = (String.Format("https://nominatim.openstreetmap.org/search?q=" & Uri.EscapeDataString(Rquery) & "&format=" & format _
                               & "&addressdetails=" & address_details & "&limit=" & limit))

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 'needed to get url to work.

        Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(url)

        'The HTTP protocol describes how clients should identify themselves using the User-Agent header,
        'so a better answer is to set the UserAgent property (of HTTPWebRequest instance):
        CType(req, Net.HttpWebRequest).UserAgent = "FEAST/1.0" & " (" & website_email & ")"

        Dim resp = CType(req.GetResponse(), System.Net.HttpWebResponse)

        If resp.StatusCode <> System.Net.HttpStatusCode.OK Then
            myLatLon = Nothing
            Exit Function
        End If

        Dim ms As New MemoryStream()
        Dim stream As Stream = resp.GetResponseStream()
        Dim chunk As Byte() = New Byte(2048) {}
        Dim bytesRead As Integer = stream.Read(chunk, 0, chunk.Length)

        While bytesRead > 0
            ms.Write(chunk, 0, bytesRead)
            bytesRead = stream.Read(chunk, 0, chunk.Length)
        End While

        stream.Close()
        ms.Close()

        Dim content As Byte() = ms.ToArray()

        Dim encoding As New System.Text.ASCIIEncoding()
        Dim s As String = encoding.GetString(content)

        pos = InStr(s, "boundingbox", CompareMethod.Binary)
        If pos = 0 Then
            myLatLon = Nothing
            Exit Function
        Else
            ' Substring(pos) starts one character after the "b" of boundingbox. Substring(posa)
            ' below starts just after the "[".
            substr = s.Substring(pos, s.Length - (pos))
            posa = InStr(substr, "[", CompareMethod.Binary)
            posb = InStr(substr, "]", CompareMethod.Binary)

            bbox = substr.Substring(posa, posb - 14)

            Dim words As String() = bbox.Split(",")

            ' By the code, words(0) and words(1) are south and north, and words(2) and words(3)
            ' are west and east.
            south_lat = Double.Parse(Replace(words(0), """", ""), System.Globalization.CultureInfo.InvariantCulture)
            west_long = Double.Parse(Replace(words(2), """", ""), System.Globalization.CultureInfo.InvariantCulture)
            north_lat = Double.Parse(Replace(words(1), """", ""), System.Globalization.CultureInfo.InvariantCulture)
            east_long = Double.Parse(Replace(words(3), """", ""), System.Globalization.CultureInfo.InvariantCulture)

            '' open street maps gives bounding box = S, N, W, E.

            lat_offset = north_lat - south_lat

            ' Half the gap between the two latitudes. For example, S = 51.0 and N = 52.0 give
            ' lat_offset = 0.5 and latt = 51.5.
            lat_offset = lat_offset / 2

            long_offset = east_long - west_long

            ' Half the gap between the two longitudes. For example, W = -1.0 and E = -0.5 give
            ' long_offset = 0.25 and longg = -0.75.
            long_offset = long_offset / 2

            latt = south_lat + lat_offset 'latitude for center of view
            longg = west_long + long_offset 'longitude for center of view

            myLatLon = New clsLatLon(Convert.ToDouble(latt), Convert.ToDouble(longg))

        End If

        Return myLatLon

    End Function

#End Region


#Region "aggregate shapes"

    ''' <summary>
    ''' begin aggregator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Aggregate_Features_central_01_create_aggregate_shape(ByVal source_LH As Integer, ByVal destiny_LH As Integer, ByVal selected_only As Boolean, ByVal Amap As AxMapWinGIS.AxMap) As Object
        ''In this routine the aggregate  pixels on the raster layer WOULD BE SUMMED
        Dim agg As Object
        Dim temp_s_shape As Shape
        Dim shp As Shape
        Dim p, n, n_points, part_end, k As Integer

        Dim s_shp As Shapefile = Amap.Shapefile(source_LH)
        Dim d_shp As Shapefile = Amap.Shapefile(destiny_LH)

        ' Starts at -1 because it is incremented at the top of the loop, so the first shape read
        ' is 0.
        agg = -1

        temp_s_shape = New MapWinGIS.Shape
        temp_s_shape.Create(ShpfileType.SHP_POLYGON)

        Do
            agg = agg + 1

            ' With selected_only, unselected shapes are skipped, so only the selected shapes
            ' are added.
            If selected_only = True AndAlso s_shp.ShapeSelected(agg) = False Then 'has to be false for all shapes
                If agg = s_shp.NumShapes - 1 Then Exit Do
                Continue Do
            End If

            shp = s_shp.Shape(agg)

            'begin part
            For p = 0 To shp.NumParts - 1
                ' find if on last part, if so ending point else end point is start of next part minus 1
                n = shp.Part(p)
                n_points = 0

                If p = shp.NumParts - 1 Then
                    part_end = shp.numPoints - 1 ''end point of last part
                Else
                    ' End point is start of next part minus 1
                    part_end = shp.Part(p + 1) - 1
                End If

                ' Example: parts start at 0 and 5 in a 12-point shape. Part 0 covers points 0..4
                ' (5 points) and part 1 covers 5..11 (7 points).
                n_points = part_end - n + 1 'find number of points
                For k = n To part_end
                    'get coods
                    temp_s_shape.AddPoint(shp.Point(k).x, shp.Point(k).y)
                Next
                ' The new part begins where this part's points were just appended. With the
                ' example above, that is 0 after the first part and 12 - 7 = 5 after the second.
                temp_s_shape.InsertPart(temp_s_shape.numPoints - n_points, temp_s_shape.NumParts)
            Next
            'end part

            If agg = s_shp.NumShapes - 1 Then Exit Do
        Loop


        'add the aggregate shape to the new shapefile
        d_shp.StartEditingShapes(True)
        ' Every part of every source shape becomes a part of this single polygon. g is returned to
        ' the caller unchanged.
        Dim g = d_shp.EditAddShape(temp_s_shape)
        d_shp.Save()

        Return g

    End Function


    ''' <summary>
    ''' delete selected
    ''' </summary>
    ''' <param name="Amap"></param>
    ''' <remarks></remarks>
    Public Sub Aggregate_Features_central_02_delete_selected(ByVal Amap As AxMapWinGIS.AxMap)
        Dim spdS As Shapefile = Amap.Shapefile(current_layer)

        spdS.StartEditingShapes(True)

        ' Deleting from the last index down means each deletion only shifts shapes that have
        ' already been checked.
        For i = spdS.NumShapes - 1 To 0 Step -1

            If spdS.ShapeSelected(i) = True Then spdS.EditDeleteShape(i)
        Next

        spdS.StopEditingShapes(True)
        spdS.Save()
    End Sub

    ''' <summary>
    ''' delte selected
    ''' </summary>
    ''' <param name="Amap"></param>
    ''' <remarks></remarks>
    Public Sub Aggregate_Features_central_02_delete_selectedOLD5(ByVal Amap As AxMapWinGIS.AxMap)
        Dim i As Integer
        Dim spdS As Shapefile = Amap.Shapefile(current_layer)

        spdS.StartEditingShapes(True)
        Dim reco As New List(Of Integer)

        For i = 0 To spdS.NumShapes - 1
            If spdS.ShapeSelected(i) = True Then reco.Add(i)
        Next

        ' Deleting the collected indices in descending order keeps the indices not yet deleted
        ' valid.
        For i = reco.Count - 1 To 0 Step -1
            spdS.EditDeleteShape(reco(i))
        Next

        spdS.StopEditingShapes(True)
        spdS.Save()
    End Sub

    ''' <summary>
    ''' delet ecurrent selected
    ''' </summary>
    ''' <param name="Amap"></param>
    ''' <remarks></remarks>
    Public Sub Aggregate_Features_central_02_delete_selected_OLD4(ByVal Amap As AxMapWinGIS.AxMap)
        Dim i As Integer
        Dim spdS As Shapefile = Amap.Shapefile(current_layer)

        spdS.StartEditingShapes(True)

        For i = spdS.NumShapes - 1 To 0 Step -1
            If spdS.ShapeSelected(i) = True Then spdS.EditDeleteShape(i)
        Next

        spdS.StopEditingShapes(True)
        spdS.Save()
    End Sub

    ''' <summary>
    ''' delete selected
    ''' </summary>
    ''' <param name="Amap"></param>
    ''' <remarks></remarks>
    Public Sub Aggregate_Features_central_02_delete_selected_OLD3(ByVal Amap As AxMapWinGIS.AxMap)
        Dim i As Object
        Dim spdS As Shapefile = Amap.Shapefile(current_layer)

        spdS.StartEditingShapes(True)

        i = spdS.NumShapes
        Do While i > 0

            i = i - 1
            If spdS.ShapeSelected(i) = True Then spdS.EditDeleteShape(i)

            If i = 0 Then Exit Do

        Loop

        spdS.StopEditingShapes(True)
        spdS.Save()
    End Sub

    ''' <summary>
    ''' delete selected
    ''' </summary>
    ''' <param name="Amap"></param>
    ''' <remarks></remarks>
    Public Sub Aggregate_Features_central_02_delete_selected_OLD2(ByVal Amap As AxMapWinGIS.AxMap)
        Dim i As Integer
        Dim spdS As Shapefile = Amap.Shapefile(current_layer)

        spdS.StartEditingShapes(True)


        For i = spdS.NumShapes - 1 To 0 Step -1
            If spdS.ShapeSelected(i) = True Then spdS.EditDeleteShape(i)
        Next
        spdS.StopEditingShapes(True)
        spdS.Save()
    End Sub

#End Region 'aggregate shapes

End Module
