Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports WhaleTrack.SysDBB

''' <summary>
''' The main window's entry jobs (jobs.md J5-J12, J14-J21) driven through the real form as a user
''' runs them: typing into its boxes, clicking its buttons and menu items, answering its message
''' boxes, then reading the rows of the data file, the grids and what AxMap1 holds. The window opens
''' as NetworkTests.Station opens it, on settings made first through SysDBB (as the settings window
''' would).
''' </summary>
Public Class MainJobsTests

    ''' <summary>
    ''' Heading 90 at 10 kn from 47.5 -52.7, the same position and heading Fill types in. Fix uses
    ''' this ship whenever no vessel is passed.
    ''' </summary>
    Private Shared ReadOnly Ship As New Devices.GpsShip(47.5, -52.7, 90, 10)

    ''' <summary>
    ''' Runs body on the UI thread with the window open on settings with observers (Anna 1.5 m, Ben),
    ''' stations, visual aids (Fujinon 0.28 °/ret., Naked eye 0), species (Fin Whale blue), effort
    ''' statuses, the user parameter ICE_COVER and ship height 10 m; more can be set by prefs.
    ''' </summary>
    Private Shared Sub Open(ByVal body As Action(Of Whale.WhaleTrack), Optional ByVal prefs As Action(Of SysDBB) = Nothing)
        ' Settings are written through SysDBB by the third argument before the window opens; the
        ' second argument runs body once the window is up.
        NetworkTests.Station(47098, Sub(f)
                                        UiHelper.Activate(f)
                                        ' Clearing here drops any message boxes raised while the
                                        ' window opened, so Assert.Empty in a test sees only those
                                        ' from body.
                                        UiHelper.Messages.Clear()
                                        body(f)
                                    End Sub,
                             Sub(s)
                                 ' Ship height 10 m plus Anna's 1.5 m eye height gives the 11.5 m
                                 ' eye height that J5 stores and J7 shows.
                                 s.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_HEIGHT, 10)
                                 ' Each array holds a parameter type and name, and optionally a
                                 ' second type and value that is attached to the same name.
                                 For Each p As Object() In New Object()() {
                                         New Object() {PARA_TYPE.OBSERVERS, "Anna", PARA_TYPE.OBS_EYEHEIGHT, 1.5F}, New Object() {PARA_TYPE.OBSERVERS, "Ben"},
                                         New Object() {PARA_TYPE.OBSERVER_LOCATION, "Port"}, New Object() {PARA_TYPE.OBSERVER_LOCATION, "Starboard"}, New Object() {PARA_TYPE.OBSERVER_LOCATION, "Bridge"},
                                         New Object() {PARA_TYPE.VISUAL_AID, "Fujinon", PARA_TYPE.CONVERSION_FACTOR, 0.28F}, New Object() {PARA_TYPE.VISUAL_AID, "Naked eye", PARA_TYPE.CONVERSION_FACTOR, 0.0F},
                                         New Object() {PARA_TYPE.SPECIES, "Fin Whale", PARA_TYPE.SPECIES, CSng(Color.Blue.ToArgb)}, New Object() {PARA_TYPE.CONTACT_TYPE, "Click"},
                                         New Object() {PARA_TYPE.EFFORT_STATUS, "Searching"}, New Object() {PARA_TYPE.EFFORT_STATUS, "Resting"}, New Object() {PARA_TYPE.ENVIRONMENTAL, "ICE_COVER"}}
                                     s.Add_PARAMETERS(p(0), p(1))
                                     ' The attribute goes in under the same name p(1), for example
                                     ' CONVERSION_FACTOR 0.28 for "Fujinon".
                                     If p.Length > 2 Then s.Add_PARAMETERS(p(2), p(1), p(3))
                                 Next
                                 ' prefs runs after the defaults, so a test can override any of
                                 ' them.
                                 If prefs IsNot Nothing Then prefs(s)
                             End Sub)
    End Sub

    ''' <summary>The named columns of the data file's rows that sql selects.</summary>
    Private Shared Function Rows(ByVal sql As String, ByVal ParamArray cols() As String) As List(Of Object())
        ' Each result row becomes an array of the requested columns in the order given; no
        ' matching rows gives an empty list.
        Dim rs As New ADODB.Recordset, l As New List(Of Object())
        rs.Open(sql, SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The RecordCount test keeps the loop away from EOF on an empty result.
        Do While rs.RecordCount > 0 AndAlso Not rs.EOF
            l.Add(cols.Select(Function(c) rs.Fields(c).Value).ToArray())
            rs.MoveNext()
        Loop
        rs.Close()
        Return l
    End Function

    Private Shared Function GridRows(ByVal g As DataGrid) As Integer
        ' The count comes from the grid's binding manager, so it is the number of rows the grid
        ' shows, not a table count.
        Return g.BindingContext(g.DataSource, g.DataMember).Count
    End Function

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        ' Fields are read by reflection, public or not. GetField gives Nothing for an unknown
        ' name, so a wrong name ends in a NullReferenceException.
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    ''' <summary>What AxMap1 holds: its label texts, or its drawn items as "kind x y argb" (0 point, 1 line, 2 circle).</summary>
    Private Shared Function Map(ByVal f As Whale.WhaleTrack, ByVal labels As Boolean) As List(Of String)
        Dim l As New List(Of String)
        If labels Then
            For Each x As Object In Field(f.AxMap1, "labels")
                l.Add(Field(x, "Text"))
            Next
            Return l
        End If
        ' The drawings field holds handles into objects, and each handle's Items are the shapes it
        ' drew.
        Dim objects As Object = Field(f.AxMap1, "objects")
        For Each h As Integer In Field(f.AxMap1, "drawings")
            For Each i As Object In Field(objects(h), "Items")
                ' X1 is printed before Y1, so entries read kind, longitude, latitude, colour. J5
                ' looks for "2 lon lat blue".
                l.Add(Field(i, "Kind") & " " & Format(Field(i, "X1"), "0.0000") & " " & Format(Field(i, "Y1"), "0.0000") & " " & Field(i, "Color").ToArgb)
            Next
        Next
        Return l
    End Function

    ''' <summary>The GPS stand-in's sentences for vessel (Ship unless given) at utc, handed to the window as received.</summary>
    Private Shared Sub Fix(ByVal f As Whale.WhaleTrack, ByVal utc As Date, Optional ByVal vessel As Devices.GpsShip = Nothing)
        ' If(vessel, Ship) falls back to the shared Ship. TrimEnd strips line endings so that each
        ' sentence arrives as received text.
        For Each s As String In If(vessel, Ship).Sentences(utc)
            f.Incoming_GPS_Sentence(s.TrimEnd())
        Next
    End Sub

    ''' <summary>Types a complete sighting but for species and ID: bearing 20, 0.5 reticles, Fujinon, Anna, ship at 47.5 -52.7 heading 90.</summary>
    Private Shared Sub Fill(ByVal f As Whale.WhaleTrack)
        ' The relative bearing 20 plus heading 90 gives the true bearing 110 that J5, J7 and J9
        ' expect.
        f.TextBox37.Text = "20" : f.TextBox38.Text = "0.5" : f.ComboBox4.SelectedItem = "Fujinon" : f.ComboBox2.SelectedItem = "Anna"
        f.TextBox49.Text = "47.5" : f.TextBox48.Text = "-52.7" : f.TextBox44.Text = "90" : f.TextBox47.Text = "18.5"
        f.TextBox42.Text = Format(Today, "dd-MMM-yy") : f.TextBox43.Text = "10:15:30"
    End Sub

    ''' <summary>
    ''' Species and ID are typed after Fill and before the save click, so the saved row carries
    ''' them.
    ''' </summary>
    Private Shared Sub Sighting(ByVal f As Whale.WhaleTrack, ByVal species As String, ByVal id As String)
        Fill(f)
        f.TextBox36.Text = id
        f.ComboBox8.Text = species
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub J5_SaveSighting_StoresRowDrawsItAndClears()
        Open(Sub(f)
                 f.CheckBox10.Checked = True
                 Fill(f)
                 f.TextBox36.Text = "1"
                 f.ComboBox8.SelectedItem = "Fin Whale"
                 f.TextBox41.Text = "2" : f.TextBox40.Text = "3" : f.TextBox39.Text = "4"
                 f.ComboBox6.Text = "45"
                 f.Button3.PerformClick()
                 Assert.Empty(UiHelper.Messages)
                 ' The expected spot comes from the same routine with eye height 11.5 m, 0.28
                 ' °/ret. and true bearing 110 (90 + 20).
                 Dim g As DataDBB.GeoRtn = SYSMOD.Binocular_Destination(0.5, 11.5, 0.28, 110, 47.5, -52.7, False, 20, 1000)
                 Dim r = Rows("SELECT * FROM VISUAL", "SPECIES", "SIGHTING_ID", "OBSERVER", "EYE_HEIGHT", "CONV_FACTOR", "MIN_GRPSIZE", "BEST_GRPSIZE", "MAX_GRPSIZE", "TRUE_BEARING", "TRAVEL_DIR", "LATITUDE", "LONGITUDE", "LOCAL_TIME").Single()
                 ' The first ten columns are compared as stored; TRAVEL_DIR keeps the combo text
                 ' "45" as a string.
                 Assert.Equal(New Object() {"Fin Whale", 1.0F, "Anna", 11.5F, 0.28F, 2, 3, 4, 110.0F, "45"}, r.Take(10).ToArray())
                 Assert.Equal(g.Latitude, CDbl(r(10)), 9)
                 Assert.Equal(g.Longitude, CDbl(r(11)), 9)
                 Assert.Equal("10:15:30", Format(r(12), "HH:mm:ss"))
                 Assert.Equal(1, GridRows(f.DataGrid3))
                 Assert.Contains("1 ", Map(f, True))
                 ' The sighting is drawn as kind 2, a circle, at its computed position in the
                 ' species colour, blue.
                 Assert.Contains("2 " & Format(g.Longitude, "0.0000") & " " & Format(g.Latitude, "0.0000") & " " & Color.Blue.ToArgb, Map(f, False))
                 Assert.Contains("Fin Whale 1", f.ComboBox9.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                 ' After the save the ID moves on to 2 and the bearing, reticles and observer
                 ' boxes are empty.
                 Assert.Equal("2", f.TextBox36.Text)
                 Assert.Equal("", f.TextBox38.Text & f.TextBox37.Text & f.ComboBox2.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub J6_PresetButtons_RecordTheirSpeciesAndId()
        Open(Sub(f)
                 ' Only the first preset gets a typed ID of 7; the assertion expects ID 1 for the
                 ' other two.
                 Fill(f) : f.TextBox36.Text = "7" : f.Button9.PerformClick()
                 Fill(f) : f.Button10.PerformClick()
                 Fill(f) : f.Button11.PerformClick()
                 Assert.Empty(UiHelper.Messages)
                 Assert.Equal(New String() {"Sperm Whales 7", "Tagging Vessel 1", "Photo ID 1"},
                              Rows("SELECT * FROM VISUAL", "SPECIES", "SIGHTING_ID").Select(Function(x) x(0) & " " & x(1)).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub J7_TypingASighting_PreviewsEyeHeightRangeBearingAndPosition()
        Open(Sub(f)
                 ' A Tagging Vessel sighting is saved first, so Label17 has one to report. The fix
                 ' then places the ship before the fields are typed one at a time.
                 Sighting(f, "Tagging Vessel", "1")
                 Fix(f, Ship.StartUtc)
                 f.ComboBox2.SelectedItem = "Anna"
                 Assert.Equal("Eye-height: 11.50 m", f.Label62.Text)
                 f.ComboBox4.SelectedItem = "Fujinon"
                 Assert.Equal("Conv Factor: 0.2800 °/ret.", f.Label63.Text)
                 f.TextBox38.Text = "0.5"
                 ' RetDistToStation returns metres, which are divided by 1000 for the km shown.
                 Dim d As Double = SYSMOD.RetDistToStation(0.5, 11.5, 0.28, False, 20, 1000)
                 Assert.Equal("Distance: " & Format(d / 1000, "0.000") & " km", f.Label64.Text)
                 f.TextBox37.Text = "20"
                 Assert.Equal("Bearing: 110.0", f.Label86.Text)
                 Dim g As DataDBB.GeoRtn = SYSMOD.Destination(47.5, -52.7, 110, d / 1000)
                 ' Substring skips the caption in front of the number in each position label.
                 Assert.Equal(g.Latitude, CDbl(f.Label83.Text.Substring(10)), 6)
                 Assert.Equal(g.Longitude, CDbl(f.Label84.Text.Substring(11)), 6)
                 Assert.StartsWith("Tagging: 0.0 km", f.Label17.Text)
                 ' The preview writes nothing: the Tagging Vessel row is still the only one.
                 Assert.Equal(1, Rows("SELECT * FROM VISUAL", "SPECIES").Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub J8_AutoFills_FromGpsClockEnvironmentStationAndLastReport()
        Open(Sub(f)
                 f.CheckBox7.Checked = True
                 Fix(f, Ship.StartUtc)
                 ' The speed box takes km/h in the default ToString form of 10 × 1.852.
                 Assert.Equal(New String() {"47.5", "-52.7", "90", (10 * 1.852).ToString()}, {f.TextBox49.Text, f.TextBox48.Text, f.TextBox44.Text, f.TextBox47.Text})
                 f.CheckBox6.Checked = True
                 ' Date and time come from the clock on a timer, so the test waits for them for up
                 ' to 3 s.
                 Assert.True(UiHelper.WaitFor(Function() f.TextBox42.Text = Format(Today, "dd-MMM-yy") AndAlso IsDate(f.TextBox43.Text), 3000))
                 f.CheckBox8.Checked = True
                 f.TextBox21.Text = "12.5" : f.TextBox22.Text = "1013"
                 Assert.Equal("12.5 1013", f.TextBox45.Text & " " & f.TextBox46.Text)
                 ' Typing "2x" over "2" is refused and the box keeps "2".
                 f.TextBox41.Text = "2" : f.TextBox41.Text = "2x"
                 Assert.Equal("2", f.TextBox41.Text)
                 ' Anna is put at the Port station (J20); the Port box then names her.
                 f.CheckedListBox2.SetItemChecked(0, True) : f.CheckedListBox2.SelectedIndex = 0
                 f.CheckedListBox3.SetItemChecked(0, True) : f.CheckedListBox3.SelectedIndex = 0
                 f.CheckBox3.Checked = True
                 Assert.Equal("Anna", f.ComboBox2.Text)
                 ' A sighting's last report fills the group sizes once its species and ID are typed.
                 Fill(f) : f.TextBox36.Text = "1" : f.ComboBox8.Text = "Fin Whale"
                 f.TextBox41.Text = "3" : f.TextBox40.Text = "4" : f.TextBox39.Text = "5"
                 f.Button3.PerformClick()
                 ' The ID is emptied first, so that typing "1" again is a change that fetches the
                 ' last report.
                 f.TextBox36.Text = "" : f.ComboBox8.Text = "Fin Whale"
                 f.TextBox41.Text = "" : f.TextBox40.Text = "" : f.TextBox39.Text = ""
                 f.TextBox36.Text = "1"
                 Assert.Equal("3 4 5", f.TextBox41.Text & " " & f.TextBox40.Text & " " & f.TextBox39.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub J9_SelectedSighting_ShowsDistanceAndBearingFromTheShip()
        Open(Sub(f)
                 Sighting(f, "Fin Whale", "1")
                 Fix(f, Ship.StartUtc)
                 ' The distance label updates on a timer after the row is selected, so the check
                 ' waits for up to 3 s.
                 f.DataGrid3.CurrentRowIndex = 0
                 Dim km As Double = CDbl(Rows("SELECT * FROM VISUAL", "DISTANCE_KM").Single()(0))
                 Assert.True(UiHelper.WaitFor(Function() f.Label65.Text = "Distance: " & Format(km, "0.000") & " km", 3000), f.Label65.Text)
                 ' The ship fix is at the sighting's origin, so the true bearing is the saved 110.
                 Assert.StartsWith("Bearing (True): 110", f.Label66.Text)
             End Sub)
    End Sub

    ''' <summary>Click A1 heard 30° to starboard of an array at 47.5 -52.7 heading 90, 120 m deep.</summary>
    Friend Shared Sub Detection(ByVal f As Whale.WhaleTrack)
        f.TabControl2.SelectedTab = f.TabPage4
        f.CheckBox13.Checked = True
        f.ComboBox7.Text = "Click" : f.TextBox24.Text = "A1"
        f.TextBox58.Text = "47.5" : f.TextBox59.Text = "-52.7" : f.TextBox60.Text = "90" : f.TextBox15.Text = "120"
        ' 30° relative bearing; RadioButton1 makes it the starboard side, stored as "Starboard".
        f.TextBox62.Text = "30"
        f.RadioButton1.Checked = True
        f.Button8.PerformClick()
    End Sub

    Private Shared Function Contacts(ByVal f As Whale.WhaleTrack) As String()
        Return f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & " " & i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub J10_SaveDetection_StoresBothSidesListsTheContactAndDrawsIt()
        Open(Sub(f)
                 Detection(f)
                 Assert.Empty(UiHelper.Messages)
                 ' With heading 90, the starboard side lies at 90 + 30 = 120 and the port side at
                 ' 90 − 30 = 60, both taken 5 km out.
                 Dim star As DataDBB.GeoRtn = SYSMOD.Destination(47.5, -52.7, 120, 5), port As DataDBB.GeoRtn = SYSMOD.Destination(47.5, -52.7, 60, 5)
                 Dim r = Rows("SELECT * FROM ACOUSTICS", "CONTACT_TYPE", "CONTACT_ID", "CONTACT_BEARING", "ARRAY_DEPTHM", "BEAR_DIR", "CONTACT_SLATITUDE", "CONTACT_PLATITUDE").Single()
                 Assert.Equal(New Object() {"Click", "A1", 30.0F, 120.0, "Starboard"}, r.Take(5).ToArray())
                 Assert.Equal(star.Latitude, CDbl(r(5)), 9)
                 Assert.Equal(port.Latitude, CDbl(r(6)), 9)
                 Assert.Equal(1, GridRows(f.DataGrid6))
                 Assert.Contains("Click A1", Contacts(f))
                 ' The contact is drawn as kind 1, a line, starting at the starboard point.
                 Assert.Contains(Map(f, False), Function(i) i.StartsWith("1 " & Format(star.Longitude, "0.0000") & " " & Format(star.Latitude, "0.0000")))
             End Sub)
    End Sub

    <Fact>
    Public Sub J11_ContactList_SelectRecolourRemoveAndAddFromGrid()
        Open(Sub(f)
                 Detection(f)
                 ' The boxes are emptied so that selecting the list item is what fills them again.
                 f.ComboBox7.Text = "" : f.TextBox24.Text = ""
                 Dim it As ListViewItem = f.ListView1.Items(f.ListView1.Items.Count - 1)
                 it.Focused = True : it.Selected = True
                 Assert.Equal("Click A1", f.ComboBox7.Text & " " & f.TextBox24.Text)
                 ' The colour dialog is closed with OK on the colour it holds; then a cancelled one changes nothing.
                 f.ColorDialog1.Color = Color.Green
                 ' Only one OK answer is queued, for the first of the two colour dialogs.
                 UiHelper.Answer(DialogResult.OK)
                 f.MenuItem65.PerformClick()
                 f.ColorDialog1.Color = Color.Red
                 f.MenuItem65.PerformClick()
                 Assert.Equal(Color.Green.ToArgb, it.BackColor.ToArgb)
                 ' The colour is stored as an ARGB integer in DRAW_COLOR.
                 Assert.Equal(Color.Green.ToArgb, CInt(Rows("SELECT * FROM ACOUSTICS", "DRAW_COLOR").Single()(0)))
                 f.MenuItem66.PerformClick()
                 Assert.DoesNotContain("Click A1", Contacts(f))
                 f.DataGrid6.CurrentRowIndex = 0
                 ' Row 0 of the grid is still in the table after the list removal, and this menu
                 ' item lists it again.
                 f.MenuItem70.PerformClick()
                 Assert.Contains("Click A1", Contacts(f))
             End Sub)
    End Sub

    <Fact>
    Public Sub J12_ArrayFromShipTrack_IsTheFixArrayDistanceAstern()
        Open(Sub(f)
                 ' Checking CheckBox11 clears the other two, as the next assertion shows.
                 f.CheckBox12.Checked = True : f.CheckBox13.Checked = True : f.CheckBox11.Checked = True
                 Assert.False(f.CheckBox12.Checked Or f.CheckBox13.Checked)
                 ' 500 m at 10 kn is 97 s: of fixes every 10 s the one 100 s back is nearest.
                 Dim now As Date = Date.UtcNow
                 ' Sixteen fixes, 10 s apart, from 150 s ago up to now.
                 For s As Integer = -150 To 0 Step 10
                     Fix(f, now.AddSeconds(s))
                 Next
                 Dim lat, lon As Double
                 Ship.PositionAt(now.AddSeconds(-100), lat, lon)
                 Assert.True(UiHelper.WaitFor(Function() f.TextBox58.Text <> "", 5000))
                 ' NMEA carries minutes to 4 decimals (2e-6°), so the fix is compared within 1e-5°.
                 Assert.InRange(CDbl(f.TextBox58.Text), lat - 0.00001, lat + 0.00001)
                 Assert.InRange(CDbl(f.TextBox59.Text), lon - 0.00001, lon + 0.00001)
                 ' SHOW_ARRAY, set in the prefs below, makes the array position appear as a green
                 ' kind 1 item at its longitude.
                 Assert.Contains(Map(f, False), Function(i) i.StartsWith("1 " & Format(lon, "0.0000")) AndAlso i.EndsWith(CStr(Color.Green.ToArgb)))
             End Sub, Sub(s) s.Edit_PREFS_BOOLEAN(PREFS_TYPE_BOOLEAN.SHOW_ARRAY, True))
    End Sub

    ''' <summary>J12 with AVG_HEAD: a course change after local midnight reaches the heading average.</summary>
    <Fact>
    Public Sub J12_HeadingAverage_FollowsACourseChangeAfterMidnight()
        ' Etc/GMT+N is N hours west of UTC: the zone where the local hour is 23, then the one an hour east of it.
        Dim west As Integer = (Date.UtcNow.Hour - 23 + 36) Mod 24 - 12
        ' Worked example: at 05 UTC, (5 − 23 + 36) Mod 24 − 12 = 6, giving Etc/GMT+6, where the
        ' local hour is 23. The inner zone, west − 1, puts local time just past midnight.
        UiHelper.InZone("Etc/GMT" & west.ToString("+0;-0"),
                        Sub() Open(Sub(f)
                                       f.CheckBox11.Checked = True
                                       Fix(f, Date.UtcNow)
                                       Assert.True(UiHelper.WaitFor(Function() f.TextBox60.Text = "90", 8000), f.TextBox60.Text)
                                       UiHelper.InZone("Etc/GMT" & (west - 1).ToString("+0;-0"),
                                                       Sub()
                                                           ' The second ship starts from the same point on
                                                           ' course 270, and the averaged heading has to reach
                                                           ' 270 after midnight.
                                                           Fix(f, Date.UtcNow, New Devices.GpsShip(47.5, -52.7, 270, 10))
                                                           Assert.True(UiHelper.WaitFor(Function() f.TextBox60.Text = "270", 10000), f.TextBox60.Text)
                                                       End Sub)
                                   End Sub, Sub(s)
                                                s.Edit_PREFS_BOOLEAN(PREFS_TYPE_BOOLEAN.AVG_HEAD, True)
                                                s.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.AVG_HEADING, 4)
                                            End Sub))
    End Sub

    ''' <summary>J12 with AVG_HEAD: headings either side of north (350, then 10) average near north, so the array is astern, south of the ship.</summary>
    <Fact>
    Public Sub J12_HeadingAverage_AcrossNorth_KeepsTheArrayAstern()
        Open(Sub(f)
                 f.CheckBox11.Checked = True
                 Fix(f, Date.UtcNow, New Devices.GpsShip(47.5, -52.7, 350, 10))
                 Assert.True(UiHelper.WaitFor(Function() f.TextBox60.Text = "350", 8000), f.TextBox60.Text)
                 Fix(f, Date.UtcNow, New Devices.GpsShip(47.5, -52.7, 10, 10))
                 ' The check waits until the heading moves off 350 and then looks at where the
                 ' array was put.
                 Assert.True(UiHelper.WaitFor(Function() f.TextBox60.Text <> "350", 8000), f.TextBox60.Text)
                 ' A plain arithmetic mean of 350 and 10 would be 180 and put the array north; an
                 ' average near 0 puts it astern, on a bearing near 180.
                 Assert.InRange(CDbl(f.TextBox61.Text), 170.0, 190.0)
                 Assert.True(CDbl(f.TextBox58.Text) < 47.5, f.TextBox58.Text)
             End Sub, Sub(s)
                          s.Edit_PREFS_BOOLEAN(PREFS_TYPE_BOOLEAN.AVG_HEAD, True)
                          s.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.AVG_HEADING, 10)
                      End Sub)
    End Sub

    <Fact>
    Public Sub J14_SaveEnvironmental_StoresFieldsAndUserParameter()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.TabPage5
                 ' Label1 shows the user parameter's name from settings, and its box fills the
                 ' ICE_COVER column.
                 Assert.Equal("ICE_COVER", f.Label1.Text)
                 f.TextBox2.Text = "10%"
                 f.TextBox8.Text = "3" : f.TextBox9.Text = "Good" : f.TextBox21.Text = "12.5" : f.TextBox19.Text = "calm"
                 f.Button2.PerformClick()
                 Assert.Empty(UiHelper.Messages)
                 ' Wind speed was left empty and is stored as −999.
                 Assert.Equal(New Object() {3.0F, "Good", -999.0F, 12.5F, "10%"},
                              Rows("SELECT * FROM ENVIRONMENTAL", "BEAUFORT", "VISIBILITY", "WIND_SPD_KMPH", "AIR_TEMP", "ICE_COVER").Single())
                 Assert.Equal(1, GridRows(f.DataGrid5))
             End Sub)
    End Sub

    <Fact>
    Public Sub J15_ContextMenus_PutTheirCaptionInTheBox()
        Open(Sub(f)
                 ' Each context menu item writes its caption into its box; together they give
                 ' "Good 60 Clear Blue".
                 For Each m As MenuItem In {f.MenuItem11, f.MenuItem96, f.MenuItem98, f.MenuItem101}
                     m.PerformClick()
                 Next
                 Assert.Equal("Good 60 Clear Blue", String.Join(" ", f.TextBox9.Text, f.TextBox14.Text, f.TextBox16.Text, f.TextBox11.Text))
             End Sub)
    End Sub

    <Fact>
    Public Sub J16_Reminder_CountsDownFromTheLastEnvironmental()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.TabPage5
                 f.Button2.PerformClick()
                 ' With ENV_TIME 30 minutes, the countdown after a save starts at 00:29:xx.
                 Assert.True(UiHelper.WaitFor(Function() f.Label38.Text.StartsWith("Time to next Environmental: 00:29:"), 3000), f.Label38.Text)
             End Sub, Sub(s) s.Edit_PREFS_STRING(PREFS_TYPE_STRING.ENV_TIME, "00:30:00"))
    End Sub

    Private Shared Function Effort() As String()
        Return Rows("SELECT * FROM EFFORT", "Effort_Status").Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub J17_EffortBox_LogsOnAndOff()
        Open(Sub(f)
                 ' Checking the box logs ON EFFORT and shows "ON"; unchecking it logs OFF EFFORT.
                 f.CheckBox5.Checked = True
                 Assert.Equal("ON", f.CheckBox5.Text)
                 f.CheckBox5.Checked = False
                 Assert.Equal(New String() {"ON EFFORT", "OFF EFFORT"}, Effort())
                 Assert.Equal(2, GridRows(f.DataGrid4))
             End Sub)
    End Sub

    <Fact>
    Public Sub J18_StartAndEndEffort_AreLogged()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.Effort_Tab
                 f.Button6.PerformClick()
                 f.Button7.PerformClick()
                 Assert.Equal(New String() {"START EFFORT", "END EFFORT"}, Effort())
                 Assert.Equal(2, GridRows(f.DataGrid4))
             End Sub)
    End Sub

    ''' <summary>J17-J19 in Sydney: each entry's UTC time is the clock's, whatever the local hour and daylight saving.</summary>
    <Fact>
    Public Sub J18_Effort_UtcTimeIsTheClocksUtcTime()
        ' Sydney is far east of UTC, so a local time stored as UTC would fail this test.
        UiHelper.InZone("Australia/Sydney", Sub() Open(Sub(f)
                                                            f.TabControl2.SelectedTab = f.Effort_Tab
                                                            f.CheckBox5.Checked = True
                                                            f.Button6.PerformClick()
                                                            f.CheckedListBox1.SetItemChecked(0, True)
                                                            f.Button4.PerformClick()
                                                            Dim r = Rows("SELECT * FROM EFFORT", "UTC_TIME")
                                                            ' Three rows: the effort box, Start Effort and the
                                                            ' status entry.
                                                            Assert.Equal(3, r.Count)
                                                            For Each t As Object() In r
                                                                Dim s As Double = Math.Abs((Date.UtcNow.TimeOfDay - CDate(t(0)).TimeOfDay).TotalSeconds)
                                                                ' Only the time of day is compared, and Min(s, 86400
                                                                ' − s) keeps a difference across midnight small.
                                                                Assert.InRange(Math.Min(s, 86400 - s), 0, 30)
                                                            Next
                                                        End Sub))
    End Sub

    <Fact>
    Public Sub J19_EffortStatus_SingleChoiceLoggedWithNote()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.Effort_Tab
                 f.CheckedListBox1.SetItemChecked(0, True) : f.CheckedListBox1.SelectedIndex = 0
                 f.CheckedListBox1.SetItemChecked(1, True) : f.CheckedListBox1.SelectedIndex = 1
                 ' Checking the second status unchecks the first, so only one status is logged.
                 Assert.False(f.CheckedListBox1.GetItemChecked(0))
                 f.TextBox64.Text = "whales near"
                 f.Button4.PerformClick()
                 ' The status and the note are joined by a space.
                 Assert.Equal(New String() {"Resting whales near"}, Effort())
                 Assert.Equal(1, GridRows(f.DataGrid4))
             End Sub)
    End Sub

    <Fact>
    Public Sub J20_ObserverRotation_LogsEachCheckedObserversStation()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.Effort_Tab
                 ' A position checked before any observer is selected goes to no one.
                 f.CheckedListBox3.SetItemChecked(1, True) : f.CheckedListBox3.SelectedIndex = 1
                 f.CheckedListBox2.SetItemChecked(0, True) : f.CheckedListBox2.SelectedIndex = 0
                 f.CheckedListBox3.SetItemChecked(2, True) : f.CheckedListBox3.SelectedIndex = 2
                 f.Button5.PerformClick()
                 ' Only Anna's position is logged, because Port was checked before she was
                 ' selected.
                 Assert.Equal(New String() {"Observer: Anna at Bridge"}, Effort())
             End Sub)
    End Sub

    <Fact>
    Public Sub J21_AddComment_F1FillsNowAndTheCommentIsStored()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.TabPage6
                 ' OnKeyDown is protected, so F1 is delivered by reflection.
                 GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.TextBox6, New Object() {New KeyEventArgs(Keys.F1)})
                 Assert.Equal(Format(Today, "dd-MMM-yy"), f.TextBox6.Text)
                 f.TextBox1.Text = "Pod passing astern"
                 f.Button1.PerformClick()
                 Dim r = Rows("SELECT * FROM COMMENTS", "COMMENT", "LOCAL_DATE").Single()
                 Assert.Equal(New Object() {"Pod passing astern", Today}, r)
                 Assert.Equal(1, GridRows(f.DataGrid1))
                 ' The comment box is emptied after the save.
                 Assert.Equal("", f.TextBox1.Text)
             End Sub)
    End Sub

    ''' <summary>J21 west of UTC: a comment for 21:30 on 6/15/25 in New York is stored at 01:30 UTC on 6/16/25.</summary>
    <Fact>
    Public Sub J21_AddComment_UtcDateIsTheDateOfTheEnteredMoment()
        UiHelper.InZone("America/New_York", Sub() Open(Sub(f)
                                                            f.TabControl2.SelectedTab = f.TabPage6
                                                            f.TextBox6.Text = "15-Jun-25" : f.TextBox7.Text = "21:30:00" : f.TextBox1.Text = "Blow at dusk"
                                                            f.Button1.PerformClick()
                                                            Dim r = Rows("SELECT * FROM COMMENTS", "UTC_DATE", "UTC_TIME").Single()
                                                            Assert.Equal(#6/16/2025#, CDate(r(0)))
                                                            ' June in New York is UTC−4, so 21:30 on the 15th is
                                                            ' 01:30 on the 16th.
                                                            Assert.Equal("01:30:00", Format(r(1), "HH:mm:ss"))
                                                        End Sub))
    End Sub

    ''' <summary>West of UTC the UTC date is the date of the UTC time: 21:30 on 12/15 in New York is 02:30 on 12/16.</summary>
    <Fact>
    Public Sub J5_SaveSighting_UtcDateIsTheDateOfTheUtcTime()
        UiHelper.InZone("America/New_York", Sub() Open(Sub(f)
                                                            Fill(f)
                                                            f.TextBox42.Text = "15-Dec-26" : f.TextBox43.Text = "21:30:00" : f.TextBox36.Text = "1" : f.ComboBox8.Text = "Fin Whale"
                                                            f.Button3.PerformClick()
                                                            Dim r = Rows("SELECT * FROM VISUAL", "UTC_DATE", "UTC_TIME").Single()
                                                            Assert.Equal(#12/16/2026#, CDate(r(0)))
                                                            ' December in New York is UTC−5, so 21:30 on the
                                                            ' 15th is 02:30 on the 16th.
                                                            Assert.Equal("02:30:00", Format(r(1), "HH:mm:ss"))
                                                        End Sub))
    End Sub

    ''' <summary>J5's checks, in the order they stop the save; none stores a row.</summary>
    <Fact>
    Public Sub J5_Checks_StopTheSaveInOrder()
        Open(Sub(f)
                 ' Each step supplies one more missing field before the next click, so every click
                 ' reaches a later check.
                 Dim steps As New List(Of Action) From {
                     Sub() f.TextBox37.Text = "20", Sub() f.TextBox38.Text = "0.5", Sub() f.TextBox36.Text = "1",
                     Sub() f.ComboBox4.SelectedItem = "Naked eye", Sub() f.ComboBox4.SelectedItem = "Fujinon", Sub() f.ComboBox8.Text = "Fin Whale",
                     Sub() SYSMOD.SysDB.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_HEIGHT, 10), Sub() f.TextBox49.Text = "47.5",
                     Sub() f.TextBox48.Text = "-52.7", Sub() f.TextBox44.Text = "90", Sub() f.TextBox42.Text = "01-Jun-24"}
                 ' Ship height 0 makes the height check fail until the step that sets it back to
                 ' 10.
                 SYSMOD.SysDB.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_HEIGHT, 0)
                 f.Button3.PerformClick()
                 For Each s As Action In steps
                     s()
                     f.Button3.PerformClick()
                 Next
                 ' The message boxes are compared as one ordered list.
                 Assert.Equal(New String() {"Please input bearing!", "Please input reticles!", "Please input Sighting ID!", "Visual aid must be specified!",
                              "Please input species!", "Ship height must be specified", "Invalid ship Lat and/or Long!", "Invalid ship Lat and/or Long!",
                              "Invalid Vessel Heading!", "Invalid Date and/or Time!", "Invalid Date and/or Time!"}, UiHelper.Messages.ToArray())
                 Assert.Empty(Rows("SELECT * FROM VISUAL", "SPECIES"))
             End Sub)
    End Sub

    <Fact>
    Public Sub J21_Check_CommentNeedsDateAndTime()
        Open(Sub(f)
                 f.TabControl2.SelectedTab = f.TabPage6
                 f.TextBox1.Text = "No time"
                 f.TextBox6.Text = Format(Today, "dd-MMM-yy")
                 f.Button1.PerformClick()
                 ' A date without a time is refused, and no comment row is written.
                 Assert.Equal(New String() {"Date or Time is not correct!"}, UiHelper.Messages.ToArray())
                 Assert.Empty(Rows("SELECT * FROM COMMENTS", "COMMENT"))
             End Sub)
    End Sub

End Class
