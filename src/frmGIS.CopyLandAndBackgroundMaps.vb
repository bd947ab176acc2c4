' Copies a land unit's rows from one LID to another in the Access database named by current_fmdb,
' and handles the map form's menu and toolbar clicks. copy_land works through the Data table and
' then the Impact table in the same way: it reads the source LID's rows, deletes any rows the
' target LID already has, and appends copies under the new LID. The menu handlers toggle settings
' that are saved with SaveSetting and raise the shared conn_STOP flag. Other handlers register
' tile providers on AxMap1 or pass a fixed number to BackgroundMapMenuHub to choose the background
' map.
Imports MapWinGIS

Partial Public Class frmGIS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Replaces every Data and Impact row of newLID with copies of oldLID's rows. In Data, the row
    ''' with PID -4 takes Shape_area instead of its copied Value. If oldLID has no rows in a table,
    ''' that table is left unchanged for newLID, and its old rows are not deleted either.
    ''' </summary>
    Private Sub copy_land(ByVal oldLID, ByVal newLID, ByVal Shape_area)
        Dim sSQL, sSQLC As String
        Dim Fmdbs As DAO.Database
        Dim wrkDefault As DAO.DBEngine
        Dim Maxs, inc1, Maxc, inc2 As Object
        Dim RSSs, RSSc, RSIs, RSIc As DAO.Recordset
        wrkDefault = New DAO.DBEngine
        Fmdbs = wrkDefault.OpenDatabase(current_fmdb)
        'Data
        sSQL = "SELECT * from [Data] where [LID] = " & oldLID
        RSSs = Fmdbs.OpenRecordset(sSQL)
        If RSSs.EOF Then
            RSSs.Close()
        Else
            ' DAO's RecordCount counts only the records visited so far, so the code moves to the
            ' last record first to get the full count, then returns to the first before copying.
            RSSs.MoveLast()
            Maxs = RSSs.RecordCount
            RSSs.MoveFirst()
            sSQLC = "SELECT * from [Data] where [LID] = " & newLID
            RSSc = Fmdbs.OpenRecordset(sSQLC)
            If Not RSSc.EOF Then
                RSSc.MoveLast()
                Maxc = RSSc.RecordCount
                RSSc.MoveFirst()
                ' Deletes exactly Maxc rows and moves forward after each delete except the last,
                ' so with 3 existing rows it deletes, moves, deletes, moves, and then deletes and
                ' stops.
                inc2 = 0
                Do
                    inc2 = inc2 + 1
                    RSSc.Delete()
                    If inc2 = Maxc Then Exit Do Else RSSc.MoveNext()
                Loop
            End If
            ' Runs Maxs times, adding one copy for each source row; 4 source rows give 4 new rows
            ' under newLID.
            inc1 = 0
            Do
                inc1 = inc1 + 1
                RSSc.AddNew()
                RSSc.Fields("LID").value = newLID
                RSSc.Fields("PID").value = RSSs.Fields("PID").value
                RSSc.Fields("Parameter name").value = RSSs.Fields("Parameter name").value
                RSSc.Fields("Value ID").value = RSSs.fields("Value ID").value
                ' For example, if the source has PID 5 with Value 12 and PID -4 with Value 80, the
                ' copies hold 12 and Shape_area.
                If RSSs.Fields("PID").value = -4 Then
                    RSSc.Fields("Value").value = Shape_area
                Else
                    RSSc.Fields("Value").value = RSSs.Fields("Value").value
                End If
                RSSc.Update()
                RSSs.MoveNext()
                If inc1 = Maxs Then Exit Do
            Loop
            RSSs.Close()
            RSSc.Close()
        End If
        'Impact
        sSQL = "SELECT * from [Impact] where [LID] = " & oldLID
        RSIs = Fmdbs.OpenRecordset(sSQL)
        If RSIs.EOF Then
            RSIs.Close()
        Else
            RSIs.MoveLast()
            Maxs = RSIs.RecordCount
            RSIs.MoveFirst()
            sSQLC = "SELECT * from [Impact] where [LID] = " & newLID
            RSIc = Fmdbs.OpenRecordset(sSQLC)
            If Not RSIc.EOF Then
                RSIc.MoveLast()
                Maxc = RSIc.RecordCount
                RSIc.MoveFirst()
                inc2 = 0
                Do
                    inc2 = inc2 + 1
                    RSIc.Delete()
                    If inc2 = Maxc Then Exit Do Else RSIc.MoveNext()
                Loop
            End If
            inc1 = 0
            Do
                inc1 = inc1 + 1
                RSIc.AddNew()
                RSIc.Fields("LID").value = newLID
                RSIc.Fields("FID").value = RSIs.Fields("FID").value
                RSIc.Fields("IType").value = RSIs.Fields("IType").value
                RSIc.Fields("IID").value = RSIs.Fields("IID").value
                RSIc.Fields("Range1").value = RSIs.Fields("Range1").value
                RSIc.Fields("Value").value = RSIs.Fields("Value").value
                RSIc.Fields("Range2").value = RSIs.Fields("Range2").value
                RSIc.Fields("Scaled").value = RSIs.Fields("Scaled").value
                RSIc.Update()
                RSIs.MoveNext()
                If inc1 = Maxs Then Exit Do
            Loop
            RSIs.Close()
            RSIc.Close()
        End If
        RSSs = Nothing : RSSc = Nothing
        Fmdbs.Close()
        Fmdbs = Nothing

    End Sub

    Private Sub ZoomToShapeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToShapeToolStripMenuItem.Click
        ' Flips the check mark and saves the new state as the string "True" or "False" under the
        ' product name's Settings section.
        ZoomToShapeToolStripMenuItem.Checked = Not ZoomToShapeToolStripMenuItem.Checked
        ZoomToShape = ZoomToShapeToolStripMenuItem.Checked
        SaveSetting(Application.ProductName, "Settings", "ZoomToShape", CStr(ZoomToShape))
    End Sub

    Private Sub SelectPolygonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectPolygonToolStripMenuItem.Click
        SelectPolygonToolStripMenuItem.Checked = Not SelectPolygonToolStripMenuItem.Checked
        SelectPolyList = SelectPolygonToolStripMenuItem.Checked
        SaveSetting(Application.ProductName, "Settings", "SelectPolyList", CStr(SelectPolyList))
    End Sub

    Private Sub ToolStripStatusLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel2.Click
        ' Only sets the shared conn_STOP flag to 1. The same flag is set by the STOP toolbar
        ' button.
        conn_STOP = 1
    End Sub

    Private Sub ToolStripButton46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton46.Click 'STOP button
        conn_STOP = 1
        ' Invalidate and DoEvents let pending window messages run now, so the toolbar repaints
        ' while a long task is still on the stack.
        ToolStrip1.Invalidate()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub GoogleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleToolStripMenuItem.Click
        ' Updated API call with the correct URL
        Dim createSessionUrl As String = "https://tile.googleapis.com/v1/createSession?key=YOUR_API_KEY"
        ' Registers the provider under ID 1024, which G2ToolStripMenuItem_Click also uses, and
        ' allows zoom levels 0 to 17. RedrawSkipDataLayers redraws the tiles without rendering the
        ' data layers again.
        Dim rc As Integer = AxMap1.Tiles.Providers.Add(1024, "Google", createSessionUrl, tkTileProjection.SphericalMercator, 0, 17, "Esri, DigitalGlobe, GeoEye, i-cubed, USDA FSA, USGS, AEX, Getmapping, Aerogrid, IGN, IGP, swisstopo, and the GIS User Community")
        AxMap1.Tiles.ProviderId = 1024
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers)
    End Sub

    Private Sub G2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G2ToolStripMenuItem.Click
        ' Define the API key
        Dim apiKey As String = "YOUR_API_KEY"
        ' The key is joined with %3F and %3D, which are the URL encodings of ? and =.
        Dim createSessionUrl As String = "https://tile.googleapis.com/v1/map/tiles/{{z}}/{{y}}/{{x}}%3Fkey%3D" & apiKey
        ' Add Google Maps tile provider (encoded key)
        Dim success As Boolean = AxMap1.Tiles.Providers.Add(1024, "Google Maps", createSessionUrl, tkTileProjection.SphericalMercator, 0, 20, "© Google")
        Console.WriteLine("Add Google Maps Result (Encoded Key, YX): " & CStr(success))

        ' Switches to the provider and sets a fixed view (zoom 10 at latitude 51.76, longitude
        ' -0.23) only when Add succeeds; otherwise it shows an error box.
        If success Then
            AxMap1.Tiles.ProviderId = 1024
            AxMap1.CurrentZoom = 10
            'Set the current view using Lat Long
            AxMap1.Latitude = 51.76
            AxMap1.Longitude = -0.23
            AxMap1.Redraw3()
        Else
            MessageBox.Show("Failed to add Google Maps tile provider (encoded key, YX).", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub G3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G3ToolStripMenuItem.Click
    End Sub

    Private Sub EOXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EOXToolStripMenuItem.Click
        Dim tileUrl As String = "https://tiles.maps.eox.at/wmts/1.0.0/s2cloudless-2024_3857/default/GoogleMapsCompatible/{zoom}/{y}/{x}.png"
        ' Uses provider ID 1027, distinct from the 1024 used above, with zoom levels 0 to 17; the
        ' {zoom}/{y}/{x} placeholders take each tile's coordinates.
        Dim rc As Integer = AxMap1.Tiles.Providers.Add(1027, "EOX Sentinel-2", tileUrl, tkTileProjection.SphericalMercator, 0, 17, "© EOX IT Services GmbH")
        Dim EOXSentinel As Integer = 1027
        AxMap1.Tiles.ProviderId = EOXSentinel
        AxMap1.Redraw3(tkRedrawType.RedrawSkipDataLayers)

    End Sub

    Private Sub TopographicOpenTopoMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopographicOpenTopoMapToolStripMenuItem.Click
        ' Each of the handlers from here on only forwards its own fixed number to
        ' BackgroundMapMenuHub, so these handlers set which menu item maps to which number.
        BackgroundMapMenuHub(14)
    End Sub

    Private Sub ToolStripMenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        BackgroundMapMenuHub(15)
    End Sub

    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        BackgroundMapMenuHub(16)
    End Sub

    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        BackgroundMapMenuHub(17)
    End Sub

    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        BackgroundMapMenuHub(18)
    End Sub

    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        BackgroundMapMenuHub(19)
    End Sub

    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        BackgroundMapMenuHub(20)
    End Sub

    Private Sub ToolStripMenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem22.Click
        BackgroundMapMenuHub(21)
    End Sub

    Private Sub ToolStripMenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click
        BackgroundMapMenuHub(22)
    End Sub

    Private Sub MapsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapsToolStripMenuItem.Click
        BackgroundMapMenuHub(1)
    End Sub

    Private Sub HybridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HybridToolStripMenuItem.Click
        BackgroundMapMenuHub(2)
    End Sub

    Private Sub SatelliteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SatelliteToolStripMenuItem.Click
        BackgroundMapMenuHub(3)
    End Sub

    Private Sub TempToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TempToolStripMenuItem.Click ' Temporary button function to test various aspects
        ' Rebuilds the current layer's labels from the [Land name] field, placed at each shape's
        ' centroid. RGB(255, 0, 0) gives red text drawn inside a visible frame.
        Dim shapefile As MapWinGIS.Shapefile = AxMap1.Shapefile(current_layer)
        shapefile.Labels.Clear()
        shapefile.Labels.Generate("[Land name]", tkLabelPositioning.lpCentroid, False)
        shapefile.Labels.Visible = True
        shapefile.Labels.FontSize = 14
        shapefile.Labels.FontColor = RGB(255, 0, 0)
        shapefile.Labels.FrameVisible = True
        AxMap1.Redraw()
    End Sub

End Class
