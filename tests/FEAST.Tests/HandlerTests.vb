Imports System.Reflection
Imports FEAST

' Menu items of the development (HQ) mode joined to the routines that do what their names say.
Public Class HandlerTests
    Inherits ProgramTest

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "feast-handlers-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "data"))
        Directory.CreateDirectory(folder)
        modMain.start_up()
        SaveSetting(program_name, "Settings", "US_BackgroundMap", "0")
        HQ_flag = 1
    End Sub

    Public Overrides Sub Dispose()
        HQ_flag = 0
        MyBase.Dispose()
    End Sub

    ' A FEAST layer (LID, Land name) of one square of the given side, its lower left corner at
    ' (x, y) in web mercator.
    Private Function square_layer(ByVal name As String, ByVal x As Double, ByVal y As Double, ByVal side As Double) As String
        Dim sfile = Path.Combine(folder, name & ".shp")
        Dim sf As New MapWinGIS.Shapefile
        sf.CreateNew(sfile, MapWinGIS.ShpfileType.SHP_POLYGON)
        sf.EditInsertField(New MapWinGIS.Field With {.Name = "LID", .Type = MapWinGIS.FieldType.INTEGER_FIELD}, 0)
        sf.EditInsertField(New MapWinGIS.Field With {.Name = "Land name", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 50}, 1)
        Dim shp As New MapWinGIS.Shape
        shp.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
        For Each p In {({x, y}), ({x, y + side}), ({x + side, y + side}), ({x + side, y}), ({x, y})}
            shp.AddPoint(p(0), p(1))
        Next
        sf.EditCellValue(0, sf.EditAddShape(shp), 1)
        sf.StopEditingShapes(True, True)
        rewrite_projection_file_3857(sfile)
        Return sfile
    End Function

    <Fact>
    Public Sub Admin_Temp_cuts_the_second_layer_out_of_the_first()
        Dim f As New frmGIS
        f.Show()
        Dim open = f.GetType().GetMethod("OpenShapeFile", BindingFlags.Instance Or BindingFlags.NonPublic)
        open.Invoke(f, {square_layer("field", 1113194, 6800125, 400), True, True, False})
        open.Invoke(f, {square_layer("pond", 1113294, 6800225, 100), True, True, False})

        f.TempToolStripMenuItem1.PerformClick()

        Dim n = f.AxMap1.LayerHandle(f.AxMap1.NumLayers - 1)
        Assert.Equal("Shape with hole", f.AxMap1.LayerName(n))
        Dim holed = f.AxMap1.get_Shapefile(n).Shape(0)
        Assert.Equal(2, holed.NumParts)
        Assert.Equal(400 * 400 - 100 * 100, holed.Area, 3)
        f.Close()
    End Sub

End Class
