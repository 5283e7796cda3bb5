Option Strict Off
Option Explicit On

''' <summary>
''' The settings window Optfrm (J1) and the view and edit data jobs (J56 to J61), driven through
''' the real windows. SYSMOD is a Friend module, so its globals are reached by name.
''' </summary>
Public Class SettingsAndEditTests

    Private Shared ReadOnly D As Date = #6/1/2024#
    Private Shared ReadOnly SysMod As Type = GetType(SysDBB).Assembly.GetType("WhaleTrack.SYSMOD")

    Private Shared Function Glob(ByVal name As String) As Object
        Return SysMod.GetField(name).GetValue(Nothing)
    End Function

    Private Shared Function SysDB() As SysDBB
        Return Glob("SysDB")
    End Function

    Private Shared Function DataDB() As DataDBB
        Return Glob("DataDB")
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Function Items(ByVal l As ListBox) As String()
        Return l.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    Private Shared Function Rows(ByVal g As DataGrid) As Integer
        Return CType(g.BindingContext(g.DataSource), CurrencyManager).Count
    End Function

    ''' <summary>Selects the tab pages holding c, as a person would before using it.</summary>
    Private Shared Sub Reveal(ByVal c As Control)
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
    End Sub

    ''' <summary>One record of each kind on day: comment, effort, environmental, sighting 1 and contact 7.</summary>
    Private Shared Sub Seed(ByVal db As DataDBB, ByVal day As Date)
        db.ADD_COMMENT(day, #8:00:00 AM#, day, #10:00:00 AM#, "first")
        db.ADD_Effort_Status(day, #8:01:00 AM#, day, #10:01:00 AM#, "START EFFORT")
        db.Add_Environmental(day, #8:02:00 AM#, day, #10:02:00 AM#, 10, 20, "None", "Blue", "Good", "Clear", 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{""}, {""}})
        db.Add_Sighting(1, day, #8:03:00 AM#, day, #10:03:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
        Dim a As DataDBB.ACOUST_PARAM
        a.DateUTC = day : a.TimeUTC = #8:04:00 AM# : a.DateNow = day : a.TimeNow = #10:04:00 AM#
        a.ContactID = "7" : a.ContactType = "Sperm" : a.CallType = "Click" : a.Bearing_Direction = "Both"
        a.ContactBearing = 45 : a.ContactDistance = 2 : a.ArrayLat = 10 : a.ArrayLong = -20 : a.ArrayBearing = 30
        a.ShipLat = 10 : a.ShipLong = -20 : a.ShipBear = 30
        db.ADD_ACOUSTICS(a)
    End Sub

    ''' <summary>
    ''' Runs body with the main window open (NetworkTests.Station) on a data file seeded for today
    ''' and a free server port; body gets the data file's folder. Forms body leaves open are closed.
    ''' </summary>
    Private Shared Sub WithMain(ByVal body As Action(Of Whale.WhaleTrack, String))
        NetworkTests.Station(FreePort(), Sub(m)
                                             Try
                                                 body(m, IO.Path.GetDirectoryName(SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE)))
                                             Finally
                                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                     If f IsNot m Then f.Close()
                                                 Next
                                             End Try
                                         End Sub, data:=Sub(db) Seed(db, Today))
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' The edit window, box and new text for the comment, effort entry, environmental record,
    ''' sighting and contact, in that order.
    ''' </summary>
    Private Shared ReadOnly Edits As Object()() = {
        New Object() {GetType(Whale.Edit_Comment), "TextBox5", "edited"},
        New Object() {GetType(Whale.Edit_Effort), "TextBox5", "END EFFORT"},
        New Object() {GetType(Whale.Edit_Environ), "TextBox16", "Rain"},
        New Object() {GetType(Whale.Edit_Visual), "ComboBox8", "Fin Whales"},
        New Object() {GetType(Whale.Edit_Acoustics), "ComboBox1", "Whistle"}}

    ''' <summary>
    ''' Edits the seeded record of each kind through its grid's context menu Edit and the edit
    ''' window; checks the data file and the refreshed grids; then deletes each through Delete,
    ''' answering Yes to the question each one asks.
    ''' </summary>
    Private Shared Sub EditThenDelete(ByVal owner As Form, ByVal day As Date, ByVal ParamArray grids() As String)
        For i As Integer = 0 To 4
            Dim g As DataGrid = Ctl(Of DataGrid)(owner, grids(i))
            Reveal(g)
            g.CurrentRowIndex = 0
            g.ContextMenu.MenuItems(0).PerformClick()
            Dim ed As Form = Application.OpenForms.Cast(Of Form)().Single(Function(x) x.GetType() Is Edits(i)(0))
            Ctl(Of Control)(ed, Edits(i)(1)).Text = Edits(i)(2)
            Click(ed, "Button1")
            Assert.False(ed.Visible)
            Assert.Equal(1, Rows(g))
        Next
        Assert.Equal("edited", DataDB.Comment_Table(day).Rows(0)(4))
        Assert.Equal("edited", Ctl(Of DataGrid)(owner, grids(0)).Item(0, 4))
        Assert.Equal("END EFFORT", DataDB.Effort_Table(day).Rows(0)(4))
        Assert.Equal("END EFFORT", Ctl(Of DataGrid)(owner, grids(1)).Item(0, 4))
        Assert.Equal("Rain", DataDB.Get_Environmental(day, #10:02:00 AM#, New String() {}).Weather)
        Assert.Equal("Fin Whales", DataDB.Visual_DataTable(day).Rows(0)(3))
        Assert.Equal("Whistle", DataDB.Get_Acoustics(day, #10:04:00 AM#, "7", "Sperm").CallType)
        UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
        For Each name As String In grids
            Dim g As DataGrid = Ctl(Of DataGrid)(owner, name)
            Reveal(g)
            g.CurrentRowIndex = 0
            g.ContextMenu.MenuItems(1).PerformClick()
            Assert.True(Rows(g) = 0, name)
        Next
        Assert.Equal(5, UiHelper.Messages.Count)
        Assert.All(UiHelper.Messages, Sub(msg) Assert.StartsWith("Are you sure you want to delete", msg))
    End Sub

    Private Shared Sub SetPref(ByVal o As Form, ByVal name As String, ByVal value As String)
        Ctl(Of DataGridView)(o, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = name).Cells(2).Value = value
    End Sub

    Private Shared Sub AddPara(ByVal o As Form, ByVal category As String, ByVal name As String, ByVal value As String)
        Ctl(Of ComboBox)(o, "ComboBox1").SelectedItem = category
        Ctl(Of TextBox)(o, "TextBox1").Text = name
        Ctl(Of TextBox)(o, "TextBox2").Text = value
        Click(o, "Button1")
    End Sub

    ''' <summary>
    ''' J1: a species colour, an observer's eye height, two preferences and a chart layer with its
    ''' label field, set in Optfrm, reach the main window on its next activation.
    ''' </summary>
    <Fact>
    Public Sub Options_ParametersPreferencesAndLayers_ReachMainWindowOnActivation()
        WithMain(Sub(m, dir)
                     ' A point shapefile with one text field.
                     Dim layer As String = IO.Path.Combine(dir, "layer.shp")
                     Dim shp As New MapWinGIS.Shapefile
                     Dim fld As New MapWinGIS.Field With {.Name = "NAME", .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = 10}
                     shp.CreateNew(layer, MapWinGIS.ShpfileType.SHP_POINT)
                     shp.StartEditingShapes()
                     shp.EditInsertField(fld, 0)
                     shp.StopEditingShapes(True, True)
                     shp.Close()
                     Dim o As New Whale.Optfrm
                     o.Show()
                     AddPara(o, "SPECIES", "Orca", CStr(Color.Red.ToArgb))
                     AddPara(o, "OBSERVERS", "Ann", "12.5")
                     Assert.Equal(New String() {"Ann"}, Items(Ctl(Of ListBox)(o, "ListBox1")))
                     Ctl(Of TabControl)(o, "TabControl1").SelectedIndex = 1
                     SetPref(o, "POINT_SIZE", "7")
                     SetPref(o, "SERVER_PORT", CStr(FreePort()))
                     Click(o, "Button3")
                     Ctl(Of TabControl)(o, "TabControl1").SelectedIndex = 2
                     UiHelper.Answer(layer)
                     Click(o, "Button4")
                     Dim maps As CheckedListBox = Ctl(Of CheckedListBox)(o, "CheckedListBox1")
                     Assert.Equal(New String() {"layer.shp"}, Items(maps))
                     maps.SelectedIndex = 0
                     Ctl(Of ComboBox)(o, "ComboBox2").SelectedIndex = 0
                     Assert.Equal(Color.Red.ToArgb, CInt(SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.SPECIES, "Orca")))
                     Assert.Equal(12.5F, SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.OBSERVERS, "Ann"))
                     Assert.Equal(0, SysDB.GET_MAP_FEATURE(layer))
                     Assert.True(CBool(Glob("DoUpdate")) And CBool(Glob("UPDATESERVER")))
                     o.Close()
                     UiHelper.Activate(m)
                     Assert.False(CBool(Glob("DoUpdate")) Or CBool(Glob("UPDATESERVER")))
                     Assert.Contains("Orca", Ctl(Of ComboBox)(m, "ComboBox8").Items.Cast(Of String))
                     Assert.Contains("Ann", Ctl(Of ComboBox)(m, "ComboBox2").Items.Cast(Of String))
                     Assert.Equal("7", Ctl(Of TextBox)(m, "TextBox66").Text)
                     Dim map As AxMapWinGIS.AxMap = Ctl(Of AxMapWinGIS.AxMap)(m, "AxMap1")
                     Assert.True(map.get_LayerHandle(0) >= 0 And map.get_LayerHandle(1) = -1)
                     Assert.Empty(UiHelper.Messages)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Optfrm's own checks: a peer entry needs "ip:port"; a listed visual aid only gets its factor
    ''' changed; one bad preference value saves none of the changed ones.
    ''' </summary>
    <Fact>
    Public Sub Options_ChecksEntries_AndSavesNoPreferenceWhenOneIsBad()
        MapTests.InTemp(Sub(dir)
                   SysMod.GetField("UPDATESERVER").SetValue(Nothing, False)
                   Dim o As New Whale.Optfrm
                   o.Show()
                   AddPara(o, "OUTPUT_IP", "10.0.0.1", "")
                   Assert.Empty(Items(Ctl(Of ListBox)(o, "ListBox1")))
                   AddPara(o, "VISUAL_AID", "Binoculars", "0.1")
                   AddPara(o, "VISUAL_AID", "Binoculars", "0.2")
                   Assert.Equal(New String() {"Binoculars"}, Items(Ctl(Of ListBox)(o, "ListBox1")))
                   Assert.Equal(0.2F, SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.VISUAL_AID, "Binoculars"))
                   Ctl(Of TabControl)(o, "TabControl1").SelectedIndex = 1
                   SetPref(o, "SHIP_HEIGHT", "12")
                   SetPref(o, "SERVER_PORT", "9000")
                   SetPref(o, "POINT_SIZE", "big")
                   Click(o, "Button3")
                   Assert.Equal(10.0F, SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.SHIP_HEIGHT))
                   Assert.Equal("8000", SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.SERVER_PORT))
                   Assert.False(CBool(Glob("UPDATESERVER")))
                   Assert.Equal(New String() {"Please input ip:port!", "Invalid value for POINT_SIZE!"}, UiHelper.Messages.ToArray())
               End Sub)
    End Sub

    ''' <summary>
    ''' J56: View_Data lists dates, types and IDs (a type narrows the IDs on the chosen date) and
    ''' stacks the grid of each checked kind.
    ''' </summary>
    <Fact>
    Public Sub ViewData_ListsDatesTypesAndIds_AndShowsEachGrid()
        MapTests.InTemp(Sub(dir)
                   Seed(DataDB(), D)
                   ' The same contact type on the next day.
                   Dim a As DataDBB.ACOUST_PARAM = DataDB.Get_Acoustics(D, #10:04:00 AM#, "7", "Sperm")
                   a.DateNow = D.AddDays(1) : a.ContactID = "8"
                   DataDB.ADD_ACOUSTICS(a)
                   Dim f As New Whale.View_Data
                   f.Show()
                   Assert.Equal(New String() {D.ToShortDateString, D.AddDays(1).ToShortDateString}, Items(Ctl(Of ListBox)(f, "ListBox1")))
                   Assert.Equal(New String() {"Sperm Whales", "Sperm"}, Items(Ctl(Of ListBox)(f, "ListBox2")))
                   Assert.Equal(New String() {"1", "7", "8"}, Items(Ctl(Of ListBox)(f, "ListBox3")))
                   Ctl(Of ListBox)(f, "ListBox1").SelectedIndex = 0
                   Ctl(Of ListBox)(f, "ListBox2").SelectedIndex = 1
                   Assert.Equal(New String() {"7"}, Items(Ctl(Of ListBox)(f, "ListBox3")))
                   Ctl(Of ListBox)(f, "ListBox2").SelectedIndex = -1
                   ' Acoustics, visual, comments, environmental, ship log (none logged), effort.
                   Dim expect() As Integer = {1, 1, 1, 1, 0, 1}
                   For i As Integer = 1 To 6
                       Ctl(Of CheckBox)(f, "CheckBox" & i).Checked = True
                   Next
                   For i As Integer = 1 To 6
                       Assert.True(Ctl(Of DataGrid)(f, "DataGrid" & i).Visible)
                       Assert.Equal(expect(i - 1), Rows(Ctl(Of DataGrid)(f, "DataGrid" & i)))
                   Next
               End Sub)
    End Sub

    ''' <summary>J56: each kind edited and deleted from View_Data's grids for a chosen date.</summary>
    <Fact>
    Public Sub ViewData_EditsAndDeletesEachKind()
        MapTests.InTemp(Sub(dir)
                   Seed(DataDB(), D)
                   Dim f As New Whale.View_Data
                   f.Show()
                   Ctl(Of ListBox)(f, "ListBox1").SelectedIndex = 0
                   For i As Integer = 1 To 6
                       Ctl(Of CheckBox)(f, "CheckBox" & i).Checked = True
                   Next
                   EditThenDelete(f, D, "DataGrid3", "DataGrid6", "DataGrid4", "DataGrid2", "DataGrid1")
               End Sub)
    End Sub

    ''' <summary>J57 to J61: today's records edited and deleted from the main window's grids.</summary>
    <Fact>
    Public Sub MainGrids_EditAndDeleteTodaysRecords()
        WithMain(Sub(m, dir) EditThenDelete(m, Today, "DataGrid1", "DataGrid4", "DataGrid5", "DataGrid3", "DataGrid6"))
    End Sub

End Class
