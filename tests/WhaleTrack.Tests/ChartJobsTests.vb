Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports WhaleTrack.SysDBB

''' <summary>
''' The chart of the main window (jobs.md J22-J28, J63) driven as a user runs it: its menu items, the
''' mouse on AxMap1, the wheel and the keys, answering its message boxes and dialogs, then reading what
''' AxMap1 holds and the rows of the data file. The window opens on fresh settings as MainWindowTests
''' opens it; settings and today's data are written through the open window's SysDB and DataDB and the
''' window is started again, so its Load draws them.
''' </summary>
Public Class ChartJobsTests

    ''' <summary>
    ''' Reflection needs these flags to reach the private fields of AxMap1 and the protected OnMouse
    ''' and ProcessCmdKey methods.
    ''' </summary>
    Private Const NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>Runs body on the window, started again after seed (when given) wrote settings and data.</summary>
    Private Shared Sub Open(ByVal body As Action(Of Whale.WhaleTrack, String), Optional ByVal seed As Action(Of String) = Nothing, Optional ByVal hour As Integer = 12)
        ' Detections are timed minutes back from the time of day and age out by it, so the window
        ' runs in a zone where the local hour is hour (noon unless a test asks for another),
        ' whatever the hour in UTC.
        UiHelper.InZone("Etc/GMT" & ((Date.UtcNow.Hour - hour + 36) Mod 24 - 12).ToString("+0;-0"), Sub() MainWindowTests.WithWindow(Sub(f, dir)
                                       ' The zone above works like this: with the UTC hour at 15
                                       ' and hour 12, (15 - 12 + 36) Mod 24 - 12 = 3 gives
                                       ' Etc/GMT+3. Under the POSIX sign rule that zone is three
                                       ' hours behind UTC, so local time reads 12.
                                       If seed IsNot Nothing Then
                                           seed(dir)
                                           ' seed writes through the first window's SysDB and
                                           ' DataDB. Closing that window and opening a new one
                                           ' makes Load read and draw what was written.
                                           f.Close()
                                           f = New Whale.WhaleTrack
                                           f.Show()
                                       End If
                                       UiHelper.Activate(f)
                                       ' Message boxes raised while the window started are
                                       ' dropped, so the assertions see only what body causes.
                                       UiHelper.Messages.Clear()
                                       Try
                                           body(f, dir)
                                       Finally
                                           ' A test may already have disposed the window, so it is
                                           ' closed only when it still exists.
                                           If Not f.IsDisposed Then f.Close()
                                       End Try
                                   End Sub))
    End Sub

    ''' <summary>Open with the GPS stand-in serving ship on COM48, the GPS port, plotted every 0.3 s; seed adds settings and data.</summary>
    Private Shared Sub OpenWithGps(ByVal ship As Devices.GpsShip, ByVal body As Action(Of Whale.WhaleTrack, String), ByVal seed As Action(Of String))
        Dim server As Devices.LineServer = Devices.Gps.Start(0, ship, 200)
        ' The port the server listens on is read back from server.Port and mapped to COM48, the
        ' same way AxIO finds any port.
        Environment.SetEnvironmentVariable("WHALETRACK_COM48", "127.0.0.1:" & server.Port)
        Try
            Open(body, Sub(dir)
                           SYSMOD.SysDB.Edit_PREFS_STRING(PREFS_TYPE_STRING.GPS_PORT, "COM48:")
                           SYSMOD.SysDB.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_PLOT_MS, 0.3)
                           seed(dir)
                       End Sub)
        Finally
            ' This runs even when the test fails, so no later test connects to a stopped server
            ' through a leftover COM48 mapping.
            server.Dispose()
            Environment.SetEnvironmentVariable("WHALETRACK_COM48", Nothing)
        End Try
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        ' Public and private instance fields are both found. A misspelt name makes GetField return
        ' Nothing and the call fail.
        Return o.GetType().GetField(name, NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    ''' <summary>What AxMap1 holds (the stand-in's fields): each drawn item as Item gives it, by drawing.</summary>
    Private Shared Function Drawn(ByVal f As Whale.WhaleTrack) As List(Of String)
        ' drawings lists the drawing handles in order, and objects maps each handle to an object
        ' holding Items. The items are flattened in drawing order.
        Dim objects As IDictionary = Field(f.AxMap1, "objects")
        Return CType(Field(f.AxMap1, "drawings"), IEnumerable(Of Integer)).SelectMany(Function(h) CType(Field(objects(h), "Items"), IEnumerable).Cast(Of Object)) _
            .Select(Function(i) Item(Field(i, "Kind"), Field(i, "Color"), Field(i, "Size"), Field(i, "X1"), Field(i, "Y1"))).ToList()
    End Function

    ''' <summary>A drawn item: kind (0 point, 1 line or dot, 2 circle), colour, pixel size and first point.</summary>
    Private Shared Function Item(ByVal kind As Integer, ByVal c As Color, ByVal size As Single, ByVal x As Double, ByVal y As Double) As String
        ' Masking with &HFFFFFF drops alpha, so Color.Red gives "FF0000". Item(0, Color.Yellow, 5,
        ' -52.7, 47.5) gives "0 FFFF00 5 -52.7000 47.5000", and four decimals absorb tiny floating
        ' differences.
        Return kind & " " & Hex(c.ToArgb And &HFFFFFF) & " " & size & " " & Format(x, "0.0000") & " " & Format(y, "0.0000")
    End Function

    Private Shared Function Labels(ByVal f As Whale.WhaleTrack) As String()
        Return CType(Field(f.AxMap1, "labels"), IEnumerable).Cast(Of Object).Select(Function(l) CStr(Field(l, "Text"))).ToArray()
    End Function

    ''' <summary>Shows the map area x0..x1, y0..y1.</summary>
    Private Shared Sub View(ByVal f As Whale.WhaleTrack, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        Dim e As New MapWinGIS.Extents
        e.SetBounds(x0, y0, 0, x1, y1, 0)
        f.AxMap1.Extents = e
    End Sub

    ''' <summary>A mouse press and release of button b on AxMap1 at map position x, y.</summary>
    Private Shared Sub Click(ByVal f As Whale.WhaleTrack, ByVal b As MouseButtons, ByVal x As Double, ByVal y As Double)
        Dim e As MapWinGIS.Extents = f.AxMap1.Extents
        ' Map x maps linearly from xMin to the pixel column. Map y is flipped because pixel rows
        ' grow downward. In the view -53..-52, x = -52.5 lands at half the control's width.
        Dim args As New MouseEventArgs(b, 1, CInt((x - e.xMin) / (e.xMax - e.xMin) * f.AxMap1.Width), CInt((e.yMax - y) / (e.yMax - e.yMin) * f.AxMap1.Height), 0)
        ' Calling the protected handlers raises the control's mouse events as a real press and
        ' release would.
        GetType(Control).GetMethod("OnMouseDown", NonPublic).Invoke(f.AxMap1, New Object() {args})
        GetType(Control).GetMethod("OnMouseUp", NonPublic).Invoke(f.AxMap1, New Object() {args})
    End Sub

    ''' <summary>Key k pressed on the window; True when it was handled.</summary>
    Private Shared Function Key(ByVal f As Whale.WhaleTrack, ByVal k As Keys) As Boolean
        ' The empty Message is enough because only the key value is used by the handlers the tests
        ' reach.
        Return GetType(Form).GetMethod("ProcessCmdKey", NonPublic).Invoke(f, New Object() {New Message(), k})
    End Function

    Private Shared Function ViewKm(ByVal f As Whale.WhaleTrack) As Single
        Dim e As MapWinGIS.Extents = f.AxMap1.Extents
        ' The view height in km is measured along the right edge from yMax down to yMin.
        Return CSng(SYSMOD.Geo_Dist_Between(e.xMax, e.yMax, e.xMax, e.yMin, "km"))
    End Function

    ''' <summary>Answers the next input box titled title with text and OK; the timer stays enabled till then.</summary>
    Private Shared Function AnswerInput(ByVal title As String, ByVal text As String) As Windows.Forms.Timer
        ' The input box is modal, so the answer comes from a timer whose Tick runs while the box's
        ' message loop pumps.
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Text = title)
                               If box Is Nothing Then Return
                               ' The timer stops before clicking so it answers only once; tests
                               ' check Enabled to learn whether a box appeared.
                               t.Stop()
                               box.Controls.OfType(Of TextBox).Single().Text = text
                               box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>The values of column col in the data file's rows that sql selects.</summary>
    Private Shared Function Values(ByVal sql As String, ByVal col As String) As List(Of Object)
        Dim rs As New ADODB.Recordset, l As New List(Of Object)
        ' A static cursor gives a usable RecordCount for the guard below.
        rs.Open(sql, SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' With no rows selected the loop never reads, and an empty list is returned.
        Do While rs.RecordCount > 0 AndAlso Not rs.EOF
            l.Add(rs.Fields(col).Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return l
    End Function

    ''' <summary>A starboard detection of contact Click id, minutes ago today, drawn magenta at size 6.</summary>
    Private Shared Sub Detection(ByVal id As String, ByVal minutes As Integer, ByVal lat As Double, ByVal lon As Double, ByVal track As Boolean)
        Dim a As DataDBB.ACOUST_PARAM
        a.DateUTC = Today : a.DateNow = Today
        ' Times of day are fractions of a day, with 1440 minutes in each. At noon (0.5), 20
        ' minutes back gives 0.5 - 20/1440 ≈ 0.4861, which is 11:40.
        a.TimeUTC = Date.FromOADate(TimeOfDay.ToOADate - minutes / 1440.0) : a.TimeNow = a.TimeUTC
        a.ContactID = id : a.ContactType = "Click" : a.CallType = "Creak" : a.Bearing_Direction = "Starboard"
        a.ContactStarLat = lat : a.ContactStarLong = lon : a.ArrayLat = 47.5 : a.ArrayLong = -52.7
        a.PTSize = 6 : a.Color = Color.Magenta.ToArgb() : a.Track = track
        SYSMOD.DataDB.ADD_ACOUSTICS(a)
    End Sub

    ''' <summary>Contact A: two tracked detections 20 and 15 minutes ago; contact B: one a minute ago.</summary>
    Private Shared Sub Contacts(ByVal dir As String)
        ' Both A detections are tracked, so a size-2 segment joins them. B is a single untracked
        ' point.
        Detection("A", 20, 47.6, -52.6, True)
        Detection("A", 15, 47.61, -52.58, True)
        Detection("B", 1, 47.55, -52.5, False)
    End Sub

    <Fact>
    Public Sub J22_Layers_LoadOnActivationWithLabels_AFileThatFailsStopsTheRest()
        Open(Sub(f, dir)
                 Dim chart As String = Path.Combine(dir, "chart.shp"), gone As String = Path.Combine(dir, "gone.shp")
                 ' The ship position's first value, 4, becomes the map label checked below. Yes
                 ' answers the export's prompt.
                 SYSMOD.DataDB.ADD_SHIP_POINT(4, #6/1/2024#, #8:00:00 AM#, #6/1/2024#, #10:00:00 AM#, 47.5, -52.7, 10, 90)
                 UiHelper.Answer(MsgBoxResult.Yes)
                 SYSMOD.DataDB.Export_Ship_Shp(chart)
                 SYSMOD.SysDB.ADD_MAP(chart)
                 SYSMOD.SysDB.EDIT_MAP_FEATURE(chart, 0)
                 SYSMOD.SysDB.ADD_MAP(gone)
                 ' Setting DoUpdate makes the next activation reload the map layers; finding it
                 ' False afterwards shows the reload ran.
                 SYSMOD.DoUpdate = True
                 UiHelper.Messages.Clear()
                 UiHelper.Activate(f)
                 Assert.False(SYSMOD.DoUpdate)
                 ' Layer 0 is the exported chart. The missing file gets no handle, and the layers
                 ' after it are not tried.
                 Assert.NotEqual(-1, f.AxMap1.get_LayerHandle(0))
                 Assert.Equal(-1, f.AxMap1.get_LayerHandle(1))
                 Assert.Equal(New String() {"4"}, Labels(f))
                 Assert.StartsWith("The file, " & gone & " failed to open", UiHelper.Messages.Single())
             End Sub)
    End Sub

    <Fact>
    Public Sub J23_ZoomPanSelect_FromMenusClicksAndWheel_KeepTheViewHeightAsScale()
        Open(Sub(f, dir)
                 Dim scale As Func(Of Double) = Function() SYSMOD.SysDB.Get_PREFS_SINGLE(PREFS_TYPE_SINGLE.MAP_SCALE)
                 ' The view starts at one degree by one degree, and km holds its height.
                 View(f, -53, 47, -52, 48)
                 Dim km As Double = ViewKm(f)
                 f.MenuItem5.PerformClick()
                 Assert.Equal(MapWinGIS.tkCursorMode.cmZoomIn, f.AxMap1.CursorMode)
                 Assert.Equal(New Boolean() {True, False, False, False, False}, {f.MenuItem5.Checked, f.MenuItem6.Checked, f.MenuItem7.Checked, f.MenuItem8.Checked, f.MenuItem9.Checked})
                 Click(f, MouseButtons.Left, -52.5, 47.5)
                 ' One zoom-in click cuts the view height to 0.7 of what it was.
                 Assert.Equal(km * 0.7, ViewKm(f), 1)
                 ' The saved scale is the view height in nautical miles, at 1.852 km each.
                 Assert.Equal(ViewKm(f) / 1.852, scale(), 2)
                 ' The wheel zooms the map it is over; the scale is kept only in a zoom mode.
                 f.MenuItem7.PerformClick()
                 Assert.Equal(MapWinGIS.tkCursorMode.cmPan, f.AxMap1.CursorMode)
                 Dim kept As Double = scale()
                 f.AxMap1.Focus()
                 ' One wheel notch (120) zooms in again, to 0.7 × 0.7 = 0.49 of the start. In pan
                 ' mode the scale is left alone.
                 GetType(Control).GetMethod("OnMouseWheel", NonPublic).Invoke(f, New Object() {New MouseEventArgs(MouseButtons.None, 0, 10, 10, 120)})
                 Assert.Equal(km * 0.49, ViewKm(f), 1)
                 Assert.Equal(kept, scale())
                 f.MenuItem6.PerformClick()
                 ' A notch back (-120) in zoom-out mode multiplies the height by 1.3: 0.49 × 1.3 =
                 ' 0.637. In this zoom mode the scale is saved again.
                 GetType(Control).GetMethod("OnMouseWheel", NonPublic).Invoke(f, New Object() {New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120)})
                 Assert.Equal(km * 0.637, ViewKm(f), 1)
                 Assert.Equal(ViewKm(f) / 1.852, scale(), 2)
                 f.MenuItem8.PerformClick()
                 Assert.Equal(MapWinGIS.tkCursorMode.cmSelection, f.AxMap1.CursorMode)
                 f.MenuItem9.PerformClick()
                 Assert.Equal(MapWinGIS.tkCursorMode.cmNone, f.AxMap1.CursorMode)
                 ' Choosing no tool clears the check left on the selection item.
                 Assert.False(f.MenuItem8.Checked)
             End Sub)
    End Sub

    <Fact>
    Public Sub J24_ShipTrack_TodaysLegsAtLoad_ThenLiveFixesDrawnAndTheFirstCentresTheMap()
        Dim ship As New Devices.GpsShip(47.5, -52.7, 90, 10)
        OpenWithGps(ship, Sub(f, dir)
                 Dim d As List(Of String) = Drawn(f)
                 ' At load, leg 1's two positions are drawn as yellow points and a red line starts
                 ' from the first one. Leg 2's only position is not among the points.
                 Assert.Contains(Item(0, Color.Yellow, 5, -52.7, 47.5), d)
                 Assert.Contains(Item(0, Color.Yellow, 5, -52.69, 47.51), d)
                 Assert.Contains(Item(1, Color.Red, 3, -52.7, 47.5), d)
                 Assert.DoesNotContain(Item(0, Color.Yellow, 5, -52.68, 47.52), d)
                 ' MenuItem23 starts live plotting from the GPS port, and MenuItem24 stops it at
                 ' the end.
                 f.MenuItem23.PerformClick()
                 Dim lat, lon As Double
                 Assert.True(UiHelper.WaitFor(Function() Drawn(f).Count > d.Count, 10000))
                 ' The expected position is where the simulated ship is now; the first live point
                 ' must match it to three decimals.
                 ship.PositionAt(Date.UtcNow, lat, lon)
                 Dim live As String() = Drawn(f).Skip(d.Count).ToArray()
                 Dim p As String() = live(0).Split(" "c)
                 ' Remove(10) keeps "0 FFFF00 5", which is the kind, colour and size without the
                 ' coordinates.
                 Assert.Equal(Item(0, Color.Yellow, 5, 0, 0).Remove(10), live(0).Remove(10))
                 Assert.Equal(lon, CDbl(p(3)), 3)
                 Assert.Equal(lat, CDbl(p(4)), 3)
                 Dim e As MapWinGIS.Extents = f.AxMap1.Extents
                 Assert.Equal(lat, (e.yMin + e.yMax) / 2, 2)
                 Assert.Equal(lon, (e.xMin + e.xMax) / 2, 2)
                 ' The seeded MAP_SCALE of 10 nautical miles shows as a view 10/60 of a degree
                 ' high, since one minute of latitude is one nautical mile.
                 Assert.Equal(10 / 60, e.yMax - e.yMin, 3)
                 ' A red segment among the live items shows that successive live positions are
                 ' joined.
                 Assert.True(UiHelper.WaitFor(Function() Drawn(f).Skip(d.Count).Any(Function(i) i.StartsWith("1 " & Hex(Color.Red.ToArgb And &HFFFFFF) & " 3 ")), 10000))
                 f.MenuItem24.PerformClick()
             End Sub,
             Sub(dir)
                 With SYSMOD.DataDB
                     .ADD_SHIP_POINT(1, Today, #8:00:00 AM#, Today, #10:00:00 AM#, 47.5, -52.7, 10, 90)
                     .ADD_SHIP_POINT(1, Today, #8:01:00 AM#, Today, #10:01:00 AM#, 47.51, -52.69, 10, 90)
                     .ADD_SHIP_POINT(2, Today, #8:02:00 AM#, Today, #10:02:00 AM#, 47.52, -52.68, 10, 90)
                 End With
                 SYSMOD.SysDB.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.MAP_SCALE, 10)
             End Sub)
    End Sub

    ''' <summary>With the moving map the ship plot shows the view height a zoom saved as the scale.</summary>
    <Fact>
    Public Sub J24_MovingMap_TheZoomedViewHeightIsKeptAtTheNextShipPlot()
        OpenWithGps(New Devices.GpsShip(47.5, -52.7, 90, 10), Sub(f, dir)
                 View(f, -53, 47, -52, 48)
                 f.MenuItem5.PerformClick()
                 Click(f, MouseButtons.Left, -52.5, 47.5)
                 Dim km As Single = ViewKm(f)
                 f.MenuItem23.PerformClick()
                 ' The map has recentred on the ship once the view's centre longitude is within
                 ' 0.01 of -52.7.
                 Assert.True(UiHelper.WaitFor(Function() Math.Abs((f.AxMap1.Extents.xMin + f.AxMap1.Extents.xMax) / 2 + 52.7) < 0.01, 10000))
                 ' The height from the earlier zoom survives the recentring, to the nearest km.
                 Assert.Equal(km, ViewKm(f), 0)
                 f.MenuItem24.PerformClick()
             End Sub,
             Sub(dir)
                 SYSMOD.SysDB.Edit_PREFS_BOOLEAN(PREFS_TYPE_BOOLEAN.MAP_MOVEABLE, True)
             End Sub)
    End Sub

    <Fact>
    Public Sub J25_Load_DrawsTodaysSightingsEstimatesAndContacts_TheClockAgesOutOldContacts()
        ' g is set by seed and then read by body, so it is declared outside both.
        Dim g As DataDBB.GeoRtn
        Open(Sub(f, dir)
                 Dim d As List(Of String) = Drawn(f)
                 Assert.Contains(Item(2, Color.Blue, 4, g.Longitude, g.Latitude), d)
                 ' The second sighting lies at distance 0, so only one circle is drawn.
                 Assert.Equal(1, d.Where(Function(i) i.StartsWith("2 ")).Count)
                 Assert.Contains(Item(0, Color.Purple, 5, -52.6, 47.6), d)
                 ' The estimate at latitude 0 is not drawn; only the one at 47.6 appears as a
                 ' point.
                 Assert.Equal(1, d.Where(Function(i) i.StartsWith("0 ")).Count)
                 ' The sighting's label comes first, then the estimate's label "E1".
                 Assert.Equal(New String() {"1 ", "E1"}, Labels(f))
                 Assert.Contains(Item(1, Color.Magenta, 6, -52.6, 47.6), d)
                 Assert.Contains(Item(1, Color.Magenta, 2, -52.6, 47.6), d)
                 Assert.Contains(Item(1, Color.Magenta, 6, -52.5, 47.55), d)
                 ' LINE_TIME 10 min: at the next tick of the clock contact A and its track, older, go.
                 UiHelper.Pump(1500)
                 d = Drawn(f)
                 Assert.DoesNotContain(Item(1, Color.Magenta, 6, -52.6, 47.6), d)
                 Assert.DoesNotContain(Item(1, Color.Magenta, 2, -52.6, 47.6), d)
                 Assert.Contains(Item(1, Color.Magenta, 6, -52.5, 47.55), d)
                 Assert.Contains(Item(2, Color.Blue, 4, g.Longitude, g.Latitude), d)
             End Sub,
             Sub(dir)
                 SYSMOD.SysDB.Add_PARAMETERS(PARA_TYPE.SPECIES, "Fin Whale")
                 ' The species is added again with a colour, and the blue circle asserted above
                 ' shows that colour is the one used.
                 SYSMOD.SysDB.Add_PARAMETERS(PARA_TYPE.SPECIES, "Fin Whale", Color.Blue.ToArgb())
                 ' 600 seconds is 10 minutes, so A at 20 and 15 minutes back ages out while B at 1
                 ' minute stays.
                 SYSMOD.SysDB.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.LINE_TIME, 600)
                 ' The second sighting, from eye height 0, is at distance 0.
                 g = SYSMOD.DataDB.Add_Sighting(1, Today, #8:00:00 AM#, Today, #10:00:00 AM#, 47.5, -52.7, 90, 18, True, "Anna", "Bridge", 10, "Fujinon", 0.28, "Fin Whale", "", 1, 1, 1, "", 0.5, 20, False, 20, 1000)
                 SYSMOD.DataDB.Add_Sighting(2, Today, #8:01:00 AM#, Today, #10:01:00 AM#, 47.5, -52.7, 90, 18, True, "Anna", "Bridge", 0, "Fujinon", 0.28, "Fin Whale", "", 1, 1, 1, "", 0.5, 20, False, 20, 1000)
                 For Each p As Double() In {New Double() {47.6, -52.6}, New Double() {0, -52.6}}
                     SYSMOD.DataDB.ADD_ESTIMATED_POSITIONS(New DataDBB.EstPos With {.UTCDate = Today, .LocalDate = Today, .UTCTime = Now, .LocalTime = Now, .Latitude = p(0), .Longitude = p(1)})
                 Next
                 Contacts(dir)
             End Sub)
    End Sub

    ''' <summary>In the first LINE_TIME of the day the clock's age-out pass keeps today's detections and track.</summary>
    <Fact>
    Public Sub J25_JustAfterMidnight_TodaysContactsStayDrawnAfterTheAgeOutPass()
        Open(Sub(f, dir)
                 ' The pump runs past a clock tick, so the age-out pass has run before the drawing
                 ' is read.
                 UiHelper.Pump(1500)
                 Dim d As List(Of String) = Drawn(f)
                 Assert.Contains(Item(1, Color.Magenta, 6, -52.6, 47.6), d)
                 Assert.Contains(Item(1, Color.Magenta, 2, -52.6, 47.6), d)
             End Sub,
             Sub(dir)
                 ' 10800 seconds is three hours, and the hour argument 0 puts local time just
                 ' after midnight. The age-out window therefore reaches back into the previous
                 ' day, yet today's detections must stay.
                 SYSMOD.SysDB.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.LINE_TIME, 10800)
                 Detection("A", 0, 47.6, -52.6, True)
                 Detection("A", 0, 47.61, -52.58, True)
             End Sub, 0)
    End Sub

    <Fact>
    Public Sub J26_RightClick_SavesTheEstimatedPositionWithDistanceAndBearingFromTheShip()
        Open(Sub(f, dir)
                 ' Feeding the sentences straight to the parser gives the window a ship position
                 ' without opening a port; TrimEnd drops the line ending.
                 For Each s As String In New Devices.GpsShip(47.5, -52.7, 90, 10).Sentences(Date.UtcNow)
                     f.GpsReceiver.Parse(s.TrimEnd())
                 Next
                 View(f, -53, 47, -52, 48)
                 UiHelper.Answer(MsgBoxResult.Yes)
                 Click(f, MouseButtons.Right, -52.6, 47.55)
                 ' The prompt gives the clicked position, its distance in km to three decimals,
                 ' and a bearing between 040 and 059 degrees.
                 Assert.Matches("^Latitude: 47\.5[0-9]*\r?\nLongitude: -52\.[56][0-9]*\r?\nDistance: [0-9]+\.[0-9]{3} km\r?\nBearing: 0[45][0-9]°\r?\n\r?\nWould you like to save this position\?$", UiHelper.Messages.Single())
                 Dim row As Func(Of String, Double) = Function(col) Values("SELECT * FROM POSITIONS", col).Single()
                 Dim lat As Double = row("LATITUDE"), lon As Double = row("LONGITUDE")
                 Assert.Equal(47.55, lat, 2)
                 Assert.Equal(-52.6, lon, 2)
                 ' The stored distance matches the distance from the ship at 47.5, -52.7 to the
                 ' saved point, within 0.1 km. Geo_Dist_Between takes longitude before latitude.
                 Assert.Equal(SYSMOD.Geo_Dist_Between(-52.7, 47.5, lon, lat, "km"), row("SHIP_DISTANCE"), 1)
                 Assert.InRange(row("SHIP_TO_POSITION"), 45, 60)
                 Assert.Equal(47.5, row("SHIP_LATITUDE"), 4)
                 Assert.Contains(Item(0, Color.Purple, 5, lon, lat), Drawn(f))
                 ' The saved position is drawn as a purple point labelled "E1".
                 Assert.Equal(New String() {"E1"}, Labels(f))
             End Sub)
    End Sub

    <Fact>
    Public Sub J27_ClickTools_IdentifyAndEdit_PointSize_Track_Colour_ActOnTheNearestContact()
        Open(Sub(f, dir)
                 View(f, -52.7, 47.45, -52.4, 47.75)
                 ' Ordering by LOCAL_TIME puts the rows as A, A, then B, which is the order the
                 ' arrays below assume.
                 Dim rows As Func(Of String, List(Of Object)) = Function(col) Values("SELECT * FROM ACOUSTICS ORDER BY LOCAL_TIME", col)
                 Assert.Equal(New String() {"Identify Contact", "Change Point Size", "Change Color", "Toggle Track", "-", "Clear Tracks", "Clear Drawings"}, f.AxMap1.ContextMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
                 ' Identify opens ContactInfo on contact B; an ID typed there is saved at once.
                 f.MenuItem109.PerformClick()
                 ' The click at -52.51, 47.56 lies nearest to B at -52.5, 47.55, so B is the
                 ' contact acted on.
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 Dim info As Whale.ContactInfo5 = Application.OpenForms.OfType(Of Whale.ContactInfo5).Single()
                 Assert.Equal("ContactInfo", info.Text)
                 Assert.Equal("B", info.TextBox24.Text)
                 Assert.Equal("Creak", info.ComboBox1.Text)
                 info.TextBox24.Text = "B2"
                 info.Close()
                 Assert.Equal(New Object() {"A", "A", "B2"}, rows("CONTACT_ID").ToArray())
                 ' The input box blocks the click, so its answering timer must already be running.
                 Dim size As Windows.Forms.Timer = AnswerInput("Change point size", "12")
                 f.MenuItem108.PerformClick()
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 Assert.False(size.Enabled)
                 Assert.Equal(New Object() {6, 6, 12}, rows("PT_SIZE").ToArray())
                 Assert.Contains(Item(1, Color.Magenta, 12, -52.5, 47.55), Drawn(f))
                 ' Toggle Track on A's later detection takes it off the track and the dotted segment goes; again puts it back.
                 For Each tracked As Boolean In {False, True}
                     f.MenuItem110.PerformClick()
                     ' This click lands on A's later detection at -52.58, 47.61; the first pass
                     ' takes it off the track and the second puts it back.
                     Click(f, MouseButtons.Left, -52.58, 47.61)
                     Assert.Equal(New Object() {True, tracked, False}, rows("TRACK").ToArray())
                     Assert.Equal(tracked, Drawn(f).Contains(Item(1, Color.Magenta, 2, -52.6, 47.6)))
                 Next
                 ' Change Color gives B2 the colour the colour dialog holds (closed with OK); a cancelled one changes nothing.
                 f.ColorDialog1.Color = Color.Green
                 ' The queued OK answers only the first dialog. The second dialog, with red set,
                 ' gets no answer and changes nothing.
                 UiHelper.Answer(DialogResult.OK)
                 f.MenuItem112.PerformClick()
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 f.ColorDialog1.Color = Color.Red
                 f.MenuItem112.PerformClick()
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 ' Row 2 is B2, which keeps the green of the accepted dialog.
                 Assert.Equal(Color.Green.ToArgb(), CInt(rows("DRAW_COLOR")(2)))
                 Assert.Contains(Item(1, Color.Green, 12, -52.5, 47.55), Drawn(f))
             End Sub, AddressOf Contacts)
    End Sub

    ''' <summary>Identify relabels on the map a detection saved in this run, so the next tool finds its record.</summary>
    <Fact>
    Public Sub J27_IdentifyContact_RelabelsADetectionSavedInThisRun()
        Open(Sub(f, dir)
                 ' The detection is saved during this run, not seeded before Load.
                 MainJobsTests.Detection(f)
                 ' The detection is expected at this point, and the view below is centred on it.
                 Dim star As DataDBB.GeoRtn = SYSMOD.Destination(47.5, -52.7, 120, 5)
                 View(f, star.Longitude - 0.1, star.Latitude - 0.1, star.Longitude + 0.1, star.Latitude + 0.1)
                 f.MenuItem109.PerformClick()
                 Click(f, MouseButtons.Left, star.Longitude, star.Latitude)
                 Dim info As Whale.ContactInfo5 = Application.OpenForms.OfType(Of Whale.ContactInfo5).Single()
                 info.TextBox24.Text = "A2"
                 info.Close()
                 AnswerInput("Change point size", "12")
                 f.MenuItem108.PerformClick()
                 Click(f, MouseButtons.Left, star.Longitude, star.Latitude)
                 ' No message means both tools found the relabelled record.
                 Assert.Empty(UiHelper.Messages)
                 Assert.Equal(New Object() {"A2", 12}, {Values("SELECT * FROM ACOUSTICS", "CONTACT_ID").Single(), Values("SELECT * FROM ACOUSTICS", "PT_SIZE").Single()})
             End Sub)
    End Sub

    <Fact>
    Public Sub J28_ClearTracksThenDrawings_SaveTheMapImage_ViewSightings()
        Open(Sub(f, dir)
                 ' Clear Tracks removes the dotted track segment and leaves the detection points.
                 f.MenuItem111.PerformClick()
                 Assert.DoesNotContain(Item(1, Color.Magenta, 2, -52.6, 47.6), Drawn(f))
                 Assert.Contains(Item(1, Color.Magenta, 6, -52.6, 47.6), Drawn(f))
                 Dim file As String = Path.Combine(dir, "map.gif")
                 ' The queued path answers the save dialog for the map image.
                 UiHelper.Answer(file)
                 f.MenuItem106.PerformClick()
                 ' The saved file starts with a GIF header.
                 Assert.Equal("GIF8", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(file), 0, 4))
                 ' Saving to the same path again is refused with a message.
                 UiHelper.Answer(file)
                 f.MenuItem106.PerformClick()
                 Assert.Equal("File Already Exists!", UiHelper.Messages.Single())
                 ' Cancelled (no answer queued): nothing more is said.
                 f.MenuItem106.PerformClick()
                 Assert.Equal(1, UiHelper.Messages.Count)
                 ' Only the sighting's label remains; the contacts carry no labels.
                 Assert.Equal(New String() {"1 "}, Labels(f))
                 ' Clear Drawings empties both the drawn items and the labels.
                 f.MenuItem64.PerformClick()
                 Assert.Empty(Drawn(f))
                 Assert.Empty(Labels(f))
                 f.MenuItem17.PerformClick()
                 Dim vs As View_Sightings = Application.OpenForms.OfType(Of View_Sightings).Single()
                 Assert.Equal("Sightings", vs.Text)
                 ' The sightings list offers today's date.
                 Assert.Contains(Today.ToShortDateString, CType(vs.Controls.Find("ListBox1", True)(0), ListBox).Items.Cast(Of Object).Select(Function(o) CStr(o)))
                 vs.Close()
             End Sub,
             Sub(dir)
                 Contacts(dir)
                 SYSMOD.DataDB.Add_Sighting(1, Today, #8:00:00 AM#, Today, #10:00:00 AM#, 47.5, -52.7, 90, 18, True, "Anna", "Bridge", 10, "Fujinon", 0.28, "Fin Whale", "", 1, 1, 1, "", 0.5, 20, False, 20, 1000)
             End Sub)
    End Sub

    <Fact>
    Public Sub J63_CtrlKeysSetTheMapCursor_AltDigitsSelectTheTabs()
        Open(Sub(f, dir)
                 For Each k As Object() In {New Object() {Keys.Z, MapWinGIS.tkCursorMode.cmZoomIn}, New Object() {Keys.X, MapWinGIS.tkCursorMode.cmZoomOut},
                                            New Object() {Keys.C, MapWinGIS.tkCursorMode.cmSelection}, New Object() {Keys.V, MapWinGIS.tkCursorMode.cmPan}, New Object() {Keys.B, MapWinGIS.tkCursorMode.cmNone}}
                     ' Ctrl with Z, X, C, V and B sets zoom in, zoom out, selection, pan and no
                     ' tool, in that order.
                     Key(f, Keys.Control Or k(0))
                     Assert.Equal(k(1), f.AxMap1.CursorMode)
                 Next
                 Assert.True(Key(f, Keys.Control Or Keys.B))
                 ' Alt with 1 to 8 selects tabs 0 to 7. Going from 8 down to 1 makes each key
                 ' change the selected tab.
                 For i As Integer = 7 To 0 Step -1
                     Assert.True(Key(f, Keys.Alt Or (Keys.D1 + i)))
                     Assert.Equal(i, f.TabControl2.SelectedIndex)
                 Next
                 ' Other keys reach the menus: a menu item's shortcut clicks it.
                 f.MenuItem7.Shortcut = Shortcut.F7
                 Assert.True(Key(f, Keys.F7))
                 Assert.Equal(MapWinGIS.tkCursorMode.cmPan, f.AxMap1.CursorMode)
             End Sub)
    End Sub

    ' ---- the rules the jobs rest on ----

    <Fact>
    Public Sub EstimatedPosition_NoneInAZoomMode_WithoutAFixMinus999IsStored()
        Open(Sub(f, dir)
                 View(f, -53, 47, -52, 48)
                 f.MenuItem5.PerformClick()
                 ' In a zoom mode a right click asks nothing, because no estimated position is
                 ' made.
                 Click(f, MouseButtons.Right, -52.6, 47.55)
                 Assert.Empty(UiHelper.Messages)
                 f.MenuItem9.PerformClick()
                 ' The first prompt is declined and the second accepted, so exactly one position
                 ' is saved. No GPS data was given, so there is no ship position.
                 UiHelper.Answer(MsgBoxResult.No, MsgBoxResult.Yes)
                 Click(f, MouseButtons.Right, -52.6, 47.55)
                 Click(f, MouseButtons.Right, -52.6, 47.55)
                 Assert.DoesNotContain("Distance", UiHelper.Messages(0))
                 For Each col As String In {"SHIP_DISTANCE", "SHIP_TO_POSITION", "SHIP_LATITUDE", "SHIP_HEADING"}
                     ' Without a ship position each ship-derived column holds -999.
                     Assert.Equal(-999.0, CDbl(Values("SELECT * FROM POSITIONS", col).Single()))
                 Next
                 ' The ship speed column holds 0, not -999.
                 Assert.Equal(0.0, CDbl(Values("SELECT * FROM POSITIONS", "SHIP_SPEED_KMPH").Single()))
             End Sub)
    End Sub

    <Fact>
    Public Sub ClickTools_PointSizeMustBeNumeric_NothingWithoutAShownContact()
        Open(Sub(f, dir)
                 View(f, -52.7, 47.45, -52.4, 47.75)
                 ' "big" is not a number, so the answer is rejected even though the box was
                 ' answered.
                 Dim size As Windows.Forms.Timer = AnswerInput("Change point size", "big")
                 f.MenuItem108.PerformClick()
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 Assert.False(size.Enabled)
                 ' All three sizes keep their seeded 6.
                 Assert.Equal(New Object() {6, 6, 6}, Values("SELECT * FROM ACOUSTICS", "PT_SIZE").ToArray())
                 ' LINE_TIME 0: the next tick hides every contact; then no tool asks.
                 SYSMOD.SysDB.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.LINE_TIME, 0)
                 ' The window is activated again after the setting changes, then the pump runs
                 ' past a clock tick.
                 UiHelper.Activate(f)
                 UiHelper.Pump(1500)
                 size = AnswerInput("Change point size", "12")
                 f.MenuItem108.PerformClick()
                 Click(f, MouseButtons.Left, -52.51, 47.56)
                 UiHelper.Pump(300)
                 ' The timer still running shows that no input box appeared once no contact was
                 ' shown.
                 Assert.True(size.Enabled)
                 ' The unanswered timer is disposed so it does not answer a later box.
                 size.Dispose()
                 Assert.Empty(Drawn(f))
             End Sub, AddressOf Contacts)
    End Sub

    <Fact>
    Public Sub ShipTrack_JoinsFixesOfOneLeg_OnlyWithinOneAndAHalfLogTimes()
        Open(Sub(f, dir)
                 Dim lines As String() = Drawn(f).Where(Function(i) i.StartsWith("1 ")).ToArray()
                 ' Two red segments start at 8:00 and 10:00. The two-hour gap between 8:01 and
                 ' 10:00 in the same leg leaves those positions unjoined.
                 Assert.Equal(New String() {Item(1, Color.Red, 3, -52.7, 47.5), Item(1, Color.Red, 3, -52.6, 47.6)}, lines)
             End Sub,
             Sub(dir)
                 With SYSMOD.DataDB
                     .ADD_SHIP_POINT(1, Today, #8:00:00 AM#, Today, #10:00:00 AM#, 47.5, -52.7, 10, 90)
                     .ADD_SHIP_POINT(1, Today, #8:01:00 AM#, Today, #10:01:00 AM#, 47.51, -52.69, 10, 90)
                     .ADD_SHIP_POINT(1, Today, #10:00:00 AM#, Today, #12:00:00 PM#, 47.6, -52.6, 10, 90)
                     .ADD_SHIP_POINT(1, Today, #10:01:00 AM#, Today, #12:01:00 PM#, 47.61, -52.59, 10, 90)
                 End With
             End Sub)
    End Sub
End Class
