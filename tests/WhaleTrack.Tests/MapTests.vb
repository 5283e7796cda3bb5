Option Strict Off
Option Explicit On

''' <summary>
''' The map jobs outside the main window: the ship track exported as a shapefile (J54), the chart
''' layers of the MAPS list (J22, as View_Sightings draws them) and the Sightings window (J28), on a
''' settings file and a data file in a temp folder, opened as SYSMOD's SysDB and DataDB.
''' </summary>
Public Class MapTests

    ''' <summary>
    ''' Every ship position and the first sighting fall on this one day, and the second sighting
    ''' falls on the day after, so the day list and the date column of the export can be checked
    ''' against known values.
    ''' </summary>
    Private Shared ReadOnly D As Date = #6/1/2024#

    ''' <summary>
    ''' Searches the whole control tree by name and takes the first match; a name with no match
    ''' throws at the index, so the test fails at the lookup itself.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' CStr turns each item into a string, so a whole list can be compared in order with
    ''' Assert.Equal against a string array.
    ''' </summary>
    Private Shared Function Items(ByVal l As ListBox) As String()
        Return l.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    ''' <summary>Runs body on the UI thread with fresh SysDB and DataDB files in a temp folder, then closes the forms left open.</summary>
    Friend Shared Sub InTemp(ByVal body As Action(Of String))
        ' The GUID in "N" form gives each run its own folder, so runs never share or inherit
        ' database files.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_tmp_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        UiHelper.Reset()
        Try
            ' The inner Finally closes every open form and then both databases before the outer
            ' Finally deletes the folder, since files still held open could not be removed.
            UiHelper.Run(Sub()
                             Try
                                 SYSMOD.SysDB.CreateSysDB(IO.Path.Combine(dir, "SYSDB.mdb"))
                                 SYSMOD.SysDB.OpenSysDB(IO.Path.Combine(dir, "SYSDB.mdb"))
                                 SYSMOD.DataDB.CreateDataDB(IO.Path.Combine(dir, "data.mdb"))
                                 SYSMOD.DataDB.OpenDataDB(IO.Path.Combine(dir, "data.mdb"))
                                 body(dir)
                             Finally
                                 ' ToList copies the list first, because closing a form removes it
                                 ' from Application.OpenForms while the loop walks it.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     f.Close()
                                 Next
                                 SYSMOD.DataDB.CloseDataDB()
                                 SYSMOD.SysDB.CloseSysDB()
                             End Try
                         End Sub)
        Finally
            ' Runs even when body throws, so a failed test still removes its folder and files.
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>Leg 1 with two positions and leg 2 with one, all on D.</summary>
    Private Shared Sub SeedShipLog()
        ' Local time runs two hours after UTC; leg 1 steps from longitude -20.0 to -19.9 one
        ' minute apart, and leg 2 starts at 9:00 UTC.
        With SYSMOD.DataDB
            .ADD_SHIP_POINT(1, D, #8:00:00 AM#, D, #10:00:00 AM#, 10.0, -20.0, 12.5F, 90.0F)
            .ADD_SHIP_POINT(1, D, #8:01:00 AM#, D, #10:01:00 AM#, 10.0, -19.9, 12.5F, 90.0F)
            .ADD_SHIP_POINT(2, D, #9:00:00 AM#, D, #11:00:00 AM#, 10.2, -19.5, 8.0F, 45.0F)
        End With
    End Sub

    ''' <summary>The map of View_Sightings drawn into a bitmap over box (its own view when Nothing).</summary>
    Private Shared Function Picture(ByVal f As View_Sightings, ByVal dir As String, ByVal box As MapWinGIS.Extents) As Bitmap
        ' Single also checks that the form holds exactly one map control.
        Dim map As AxMapWinGIS.AxMap = f.Controls.OfType(Of AxMapWinGIS.AxMap)().Single()
        Dim file As String = IO.Path.Combine(dir, "map" & Guid.NewGuid().ToString("N") & ".bmp")
        ' If(box, map.Extents) takes the map's own view when box is Nothing; the copy made below
        ' detaches the pixels from the file, so the bitmap read from disk can be disposed and the
        ' file released.
        Assert.True(map.SnapShot(If(box, map.Extents)).Save(file, False, MapWinGIS.ImageType.BITMAP_FILE, Nothing))
        Using b As New Bitmap(file)
            Return New Bitmap(b)
        End Using
    End Function

    ''' <summary>
    ''' Compares whole ARGB values, so only exact colours count and a blended edge pixel does not;
    ''' it returns at the first hit.
    ''' </summary>
    Private Shared Function Has(ByVal b As Bitmap, ByVal c As Color) As Boolean
        For x As Integer = 0 To b.Width - 1
            For y As Integer = 0 To b.Height - 1
                If b.GetPixel(x, y).ToArgb() = c.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub ExportShipShp_PointsAndLines_ReadBack()
        InTemp(Sub(dir)
                   SeedShipLog()
                   Dim points As String = IO.Path.Combine(dir, "points.shp"), lines As String = IO.Path.Combine(dir, "lines.shp")
                   ' The two exports take these answers in order; the asserts below show that Yes
                   ' gave points.shp one point per position and No gave lines.shp one line per
                   ' leg.
                   UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.No)
                   SYSMOD.DataDB.Export_Ship_Shp(points)
                   SYSMOD.DataDB.Export_Ship_Shp(lines)
                   ' Only the two questions: no write failed.
                   Assert.Equal(2, UiHelper.Messages.Count)
                   Dim shp As New MapWinGIS.Shapefile
                   ' The lambda reads field 0 of each shape from whichever file shp has open at
                   ' the time of the call, so it serves both files.
                   Dim legs = Function() Enumerable.Range(0, shp.NumShapes).Select(Function(i) shp.CellValue(0, i)).ToArray()
                   ' One point per position, with its leg, UTC and local date and time.
                   Assert.True(shp.Open(points))
                   Assert.Equal(New Object() {1, 1, 2}, legs())
                   ' For the second point, field 2 holds its UTC time (08:01) and field 4 its
                   ' local time (10:01); x is longitude (-19.9) and y is latitude (10.0).
                   Assert.Equal(Format(D, "dd-MMM-yyyy"), shp.CellValue(1, 1))
                   Assert.Equal("08:01:00", shp.CellValue(2, 1))
                   Assert.Equal("10:01:00", shp.CellValue(4, 1))
                   Assert.Equal(-19.9, shp.Shape(1).Extents.xMin, 6)
                   Assert.Equal(10.0, shp.Shape(1).Extents.yMin, 6)
                   ' One line per leg, from its first to its last position.
                   Assert.True(shp.Open(lines))
                   ' Leg 2 gets a line even though it has only one position.
                   Assert.Equal(New Object() {1, 2}, legs())
                   ' Fields 3 and 4 hold the local times of a leg's first and last fix, so leg 1
                   ' runs from 10:00 to 10:01.
                   Assert.Equal("10:00:00", shp.CellValue(3, 0))
                   Assert.Equal("10:01:00", shp.CellValue(4, 0))
                   Assert.Equal(-20.0, shp.Shape(0).Extents.xMin, 6)
                   Assert.Equal(-19.9, shp.Shape(0).Extents.xMax, 6)
                   shp.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ShowGISLayers_DrawsTheLayerWithLabelsAndColourScheme()
        InTemp(Sub(dir)
                   ' Two squares: NAME labels them, DEPTH 0 and 10 drives the colour scheme.
                   Dim file As String = IO.Path.Combine(dir, "chart.shp")
                   Dim shp As New MapWinGIS.Shapefile
                   ' The fields are inserted before the shapes, so the cell writes in the loop
                   ' have columns to go into.
                   shp.CreateNew(file, MapWinGIS.ShpfileType.SHP_POLYGON)
                   shp.StartEditingShapes()
                   Dim fName As New MapWinGIS.Field With {.Name = "NAME", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 10}
                   Dim fDepth As New MapWinGIS.Field With {.Name = "DEPTH", .Type = MapWinGIS.FieldType.DOUBLE_FIELD, .Width = 8, .Precision = 2}
                   shp.EditInsertField(fName, 0)
                   shp.EditInsertField(fDepth, 1)
                   For i As Integer = 0 To 1
                       Dim s As New MapWinGIS.Shape
                       s.Create(MapWinGIS.ShpfileType.SHP_POLYGON)
                       s.InsertPart(0, 0)
                       ' The ring (0,0) (0,1) (1,1) (1,0) (0,0) closes on itself; shifting x by
                       ' 2*i puts square 0 at x 0..1 and square 1 at x 2..3, with a strip between
                       ' them.
                       Dim ring() As Double = {0, 0, 0, 1, 1, 1, 1, 0, 0, 0}
                       For k As Integer = 0 To 4
                           s.InsertPoint(New MapWinGIS.Point With {.x = ring(2 * k) + 2 * i, .y = ring(2 * k + 1)}, k)
                       Next
                       shp.EditInsertShape(s, i)
                       shp.EditCellValue(0, i, "S" & i)
                       shp.EditCellValue(1, i, 10 * i)
                   Next
                   ' Saves the edits to disk; the settings below then name this saved file.
                   Assert.True(shp.StopEditingShapes(True, True))
                   With SYSMOD.SysDB
                       .Edit_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.MAP_BACKGROUND, Color.White.ToArgb())
                       .ADD_MAP(file)
                       ' Field 0 (NAME) and field 1 (DEPTH) follow the insert order above; against
                       ' a white background the red and blue fills stand out.
                       .EDIT_MAP_FEATURE(file, 0)
                       .EDIT_MAP_COLOR_SCHEME(file, 1)
                       .EDIT_MAP_START_COLOR(file, Color.Red.ToArgb())
                       .EDIT_MAP_END_COLOR(file, Color.Blue.ToArgb())
                   End With
                   Dim f As New View_Sightings
                   f.Show()
                   Dim map As AxMapWinGIS.AxMap = f.Controls.OfType(Of AxMapWinGIS.AxMap)().Single()
                   ' A handle other than -1 at position 0 means the form added the layer.
                   Assert.NotEqual(-1, map.LayerHandle(0))
                   Dim b As Bitmap = Picture(f, dir, Nothing)
                   Dim e As MapWinGIS.Extents = map.Extents
                   ' Maps a map point to a pixel, with y flipped because bitmap rows count
                   ' downward; for example, with x extents 0..3 on a 300-pixel-wide picture, x 0.5
                   ' falls on column 50.
                   Dim at = Function(x As Double, y As Double) b.GetPixel(CInt((x - e.xMin) / (e.xMax - e.xMin) * b.Width), CInt((e.yMax - y) / (e.yMax - e.yMin) * b.Height)).ToArgb()
                   ' The lowest value takes the start colour, the highest the end colour.
                   Assert.Equal(Color.Red.ToArgb(), at(0.5, 0.5))
                   Assert.Equal(Color.Blue.ToArgb(), at(2.5, 0.5))
                   Assert.True(Has(b, Color.Black), "labels drawn")
                   ' No message at all means the layer opened and drew without an error box.
                   Assert.Empty(UiHelper.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub ShowGISLayers_MissingFile_ShowsWhyAndStops()
        InTemp(Sub(dir)
                   ' The settings name a shapefile that was never written.
                   SYSMOD.SysDB.ADD_MAP(IO.Path.Combine(dir, "gone.shp"))
                   Dim f As New View_Sightings
                   ' Show_GISLayers still returns True; the failure shows only as a single message
                   ' and an empty layer position 0 (handle -1).
                   Assert.True(f.Show_GISLayers())
                   Assert.StartsWith("The file, " & IO.Path.Combine(dir, "gone.shp") & " failed to open", UiHelper.Messages.Single())
                   Assert.Equal(-1, f.Controls.OfType(Of AxMapWinGIS.AxMap)().Single().LayerHandle(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub SightingsWindow_ListsTheDay_AndDrawsVisualAcousticAndShip()
        InTemp(Sub(dir)
                   SeedShipLog()
                   With SYSMOD.SysDB
                       ' With 60, leg 1's one-minute step is joined into a track while leg 2's
                       ' hour is not; the asserts fit an interval counted in seconds, where 1.5
                       ' intervals is 90.
                       .Edit_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.SHIP_LOG_TIME, 60)
                       .Add_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, "Sperm Whales")
                       ' The second entry carries the Lime colour that the sighting is expected to
                       ' be drawn in.
                       .Add_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, "Sperm Whales", Color.Lime.ToArgb())
                   End With
                   ' The first argument is the ID that ListBox3 lists: 1 here and 2 for the
                   ' next-day sighting, with 7 from the acoustic contact.
                   SYSMOD.DataDB.Add_Sighting(1, D, #8:03:00 AM#, D, #10:03:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
                   Dim a As DataDBB.ACOUST_PARAM
                   ' The contact (Magenta, size 8, at 10.1 and -19.8) lies on day D and inside the
                   ' view box below.
                   a.DateUTC = D : a.TimeUTC = #8:04:00 AM# : a.DateNow = D : a.TimeNow = #10:04:00 AM#
                   a.ContactID = "7" : a.ContactType = "Sperm" : a.Bearing_Direction = "starboard"
                   a.ContactStarLat = 10.1 : a.ContactStarLong = -19.8 : a.ArrayLat = 10 : a.ArrayLong = -20
                   a.PTSize = 8 : a.Color = Color.Magenta.ToArgb()
                   SYSMOD.DataDB.ADD_ACOUSTICS(a)
                   ' A fix of leg 2 an hour after its first: more than 1.5 log intervals, so not joined.
                   SYSMOD.DataDB.ADD_SHIP_POINT(2, D, #10:00:00 AM#, D, #12:00:00 PM#, 10.4, -19.4, 8.0F, 45.0F)
                   ' Its date, D plus one day, gives ListBox1 its second day and keeps ID 2 out of
                   ' the list once day D is chosen.
                   SYSMOD.DataDB.Add_Sighting(2, D.AddDays(1), #8:00:00 AM#, D.AddDays(1), #10:00:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)

                   Dim f As New View_Sightings
                   f.Show()
                   Assert.Equal(New String() {D.ToShortDateString, D.AddDays(1).ToShortDateString}, Items(Ctl(Of ListBox)(f, "ListBox1")))
                   ' The types list holds the sighting's species and the acoustic ContactType
                   ' together.
                   Assert.Equal(New String() {"Sperm Whales", "Sperm"}, Items(Ctl(Of ListBox)(f, "ListBox2")))
                   Assert.Equal(New String() {"1", "2", "7"}, Items(Ctl(Of ListBox)(f, "ListBox3")))
                   Ctl(Of ListBox)(f, "ListBox1").SelectedIndex = 0
                   Ctl(Of CheckBox)(f, "CheckBox3").Checked = True
                   Dim box As New MapWinGIS.Extents
                   ' SetBounds takes xMin, yMin, zMin, xMax, yMax, zMax: longitude -20.5 to -19.3
                   ' and latitude 9.5 to 10.5 cover every fix, the sighting and the contact.
                   box.SetBounds(-20.5, 9.5, 0, -19.3, 10.5, 0)
                   Dim b As Bitmap = Picture(f, dir, box)
                   Assert.True(Has(b, Color.Lime), "sighting")
                   Assert.True(Has(b, Color.Magenta), "acoustic contact")
                   Assert.True(Has(b, Color.Yellow), "ship positions")
                   Assert.True(Has(b, Color.Red), "ship track")
                   Dim gap As New MapWinGIS.Extents
                   ' This small box sits at the midpoint of leg 2's two fixes: (10.2 + 10.4) / 2 =
                   ' 10.3 and (-19.5 + -19.4) / 2 = -19.45; a joined line would pass through it.
                   gap.SetBounds(-19.46, 10.29, 0, -19.44, 10.31, 0)
                   Assert.False(Has(Picture(f, dir, gap), Color.Red), "no line across the hour's gap")
                   ' Unticking Ship clears the track only.
                   Ctl(Of CheckBox)(f, "CheckBox3").Checked = False
                   b = Picture(f, dir, box)
                   Assert.False(Has(b, Color.Yellow))
                   Assert.True(Has(b, Color.Magenta))
                   ' A type then lists the IDs of that type on the chosen day only.
                   Ctl(Of ListBox)(f, "ListBox2").SelectedIndex = 0
                   Assert.Equal(New String() {"1"}, Items(Ctl(Of ListBox)(f, "ListBox3")))
               End Sub)
    End Sub

    <Fact>
    Public Sub CaptureMap_SavesTheMapAsGif()
        InTemp(Sub(dir)
                   Dim f As New View_Sightings
                   f.Show()
                   Dim file As String = IO.Path.Combine(dir, "capture.gif")
                   UiHelper.Answer(file)
                   Ctl(Of Button)(f, "Button1").PerformClick()
                   ' Every GIF file starts with the ASCII bytes "GIF8", so checking them shows the
                   ' file was written as a GIF.
                   Assert.Equal("GIF8", System.Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(file), 0, 4))
                   Using g As New Bitmap(file)
                       ' The picture has the same pixel size as the map control on the form.
                       Assert.Equal(f.Controls.OfType(Of AxMapWinGIS.AxMap)().Single().Size, g.Size)
                   End Using
                   ' A cancelled dialog (no answer queued) saves nothing and says nothing.
                   Ctl(Of Button)(f, "Button1").PerformClick()
                   ' This covers the whole test, so the first, successful save showed no message
                   ' either.
                   Assert.Empty(UiHelper.Messages)
               End Sub)
    End Sub

End Class
