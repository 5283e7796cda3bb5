Option Strict Off
Option Explicit On
Imports WhaleTrack.Whale

''' <summary>
''' The settings window Optfrm (J1) and the view and edit data jobs (J56 to J61), driven through
''' the real windows on a settings file and a data file in a temp folder, opened as SYSMOD's
''' SysDB and DataDB.
''' </summary>
Public Class SettingsAndEditTests

    Private Shared ReadOnly D As Date = #6/1/2024#

    ''' <summary>SYSMOD is a Friend module: its globals are reached by name.</summary>
    Private Shared ReadOnly SysMod As Type = GetType(SysDBB).Assembly.GetType("WhaleTrack.SYSMOD")

    Private Shared Function Glob(ByVal name As String) As Object
        Return SysMod.GetField(name).GetValue(Nothing)
    End Function

    Private Shared Sub SetGlob(ByVal name As String, ByVal value As Object)
        SysMod.GetField(name).SetValue(Nothing, value)
    End Sub

    Private Shared Function SysDB() As SysDBB
        Return Glob("SysDB")
    End Function

    Private Shared Function DataDB() As DataDBB
        Return Glob("DataDB")
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Rows(ByVal g As DataGrid) As Integer
        Return CType(g.BindingContext(g.DataSource), CurrencyManager).Count
    End Function

    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ''' <summary>Creates and opens SYSMOD's settings and data files in dir.</summary>
    Private Shared Sub OpenFiles(ByVal dir As String)
        SysDB.CreateSysDB(IO.Path.Combine(dir, "SYSDB.mdb"))
        SysDB.OpenSysDB(IO.Path.Combine(dir, "SYSDB.mdb"))
        DataDB.CreateDataDB(IO.Path.Combine(dir, "data.mdb"))
        DataDB.OpenDataDB(IO.Path.Combine(dir, "data.mdb"))
    End Sub

    ''' <summary>One record of each kind on day: comment, effort, environmental, sighting 1 and contact 7.</summary>
    Private Shared Sub Seed(ByVal db As DataDBB, ByVal day As Date)
        With db
            .ADD_COMMENT(day, #8:00:00 AM#, day, #10:00:00 AM#, "first")
            .ADD_Effort_Status(day, #8:01:00 AM#, day, #10:01:00 AM#, "START EFFORT")
            .Add_Environmental(day, #8:02:00 AM#, day, #10:02:00 AM#, 10, 20, "None", "Blue", "Good", "Clear", 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{""}, {""}})
            .Add_Sighting(1, day, #8:03:00 AM#, day, #10:03:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
            Dim a As DataDBB.ACOUST_PARAM
            a.DateUTC = day : a.TimeUTC = #8:04:00 AM# : a.DateNow = day : a.TimeNow = #10:04:00 AM#
            a.ContactID = "7" : a.ContactType = "Sperm" : a.CallType = "Click" : a.Bearing_Direction = "Both"
            a.ContactBearing = 45 : a.ContactDistance = 2 : a.ArrayLat = 10 : a.ArrayLong = -20 : a.ArrayBearing = 30
            a.ShipLat = 10 : a.ShipLong = -20 : a.ShipBear = 30
            .ADD_ACOUSTICS(a)
        End With
    End Sub

    Private Shared Sub InTemp(ByVal body As Action(Of String))
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_opt_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        UiHelper.Reset()
        Try
            UiHelper.Run(Sub()
                             Try
                                 OpenFiles(dir)
                                 body(dir)
                             Finally
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.Visible AndAlso Not TypeOf f Is WhaleTrack.Whale.WhaleTrack Then f.Close()
                                 Next
                                 DataDB.CloseDataDB()
                                 SysDB.CloseSysDB()
                             End Try
                         End Sub)
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ViewData_ListsDatesTypesAndIds_AndShowsEachGrid()
        InTemp(Sub(dir)
                   Seed(DataDB(), D)
                   ' The same contact type on the next day, which a type filter must not list for D.
                   Dim a As DataDBB.ACOUST_PARAM = DataDB.Get_Acoustics(D, #10:04:00 AM#, "7", "Sperm")
                   a.DateNow = D.AddDays(1) : a.ContactID = "8"
                   DataDB.ADD_ACOUSTICS(a)
                   Dim f As New View_Data
                   f.Show()
                   Dim dates As ListBox = Ctl(Of ListBox)(f, "ListBox1")
                   Assert.Equal(New String() {D.ToShortDateString, D.AddDays(1).ToShortDateString}, dates.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                   Assert.Equal(New String() {"Sperm Whales", "Sperm"}, Ctl(Of ListBox)(f, "ListBox2").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                   Assert.Equal(New String() {"1", "7", "8"}, Ctl(Of ListBox)(f, "ListBox3").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                   dates.SelectedIndex = 0
                   ' Picking a type narrows the IDs to that type on the chosen date.
                   Ctl(Of ListBox)(f, "ListBox2").SelectedIndex = 1
                   Assert.Equal(New String() {"7"}, Ctl(Of ListBox)(f, "ListBox3").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                   Ctl(Of ListBox)(f, "ListBox2").SelectedIndex = -1
                   For i As Integer = 1 To 6
                       Ctl(Of CheckBox)(f, "CheckBox" & i).Checked = True
                   Next
                   ' Acoustics, visual, comments, environmental, ship log (none logged), effort.
                   Dim expect() As Integer = {1, 1, 1, 1, 0, 1}
                   For i As Integer = 1 To 6
                       Dim g As DataGrid = Ctl(Of DataGrid)(f, "DataGrid" & i)
                       Assert.True(g.Visible)
                       Assert.Equal(expect(i - 1), Rows(g))
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' J56: each grid's context menu edits its record through the edit window, which saves to the
    ''' data file and refreshes View_Data, and deletes it after asking.
    ''' </summary>
    <Fact>
    Public Sub ViewData_EditsAndDeletesEachKind()
        InTemp(Sub(dir)
                   Seed(DataDB(), D)
                   Dim f As New View_Data
                   f.Show()
                   Ctl(Of ListBox)(f, "ListBox1").SelectedIndex = 0
                   For i As Integer = 1 To 6
                       Ctl(Of CheckBox)(f, "CheckBox" & i).Checked = True
                   Next
                   ' Grid, edit window, box to change, new text, grid column showing it.
                   Dim cases As Object()() = {
                       New Object() {"DataGrid3", GetType(Editt_Commentt), "TextBox5", "edited", 4},
                       New Object() {"DataGrid6", GetType(Editt_Effort), "TextBox5", "END EFFORT", 4},
                       New Object() {"DataGrid4", GetType(Editt_Environ), "TextBox16", "Rain", -1},
                       New Object() {"DataGrid2", GetType(Editt_Visuall), "ComboBox8", "Fin Whales", 3},
                       New Object() {"DataGrid1", GetType(Editt_Acousticss), "ComboBox1", "Whistle", 6}}
                   For Each c As Object() In cases
                       Dim g As DataGrid = Ctl(Of DataGrid)(f, c(0))
                       g.CurrentRowIndex = 0
                       g.ContextMenu.MenuItems(0).PerformClick()
                       Dim ed As Form = Application.OpenForms.Cast(Of Form)().Single(Function(x) x.GetType() Is c(1))
                       Ctl(Of Control)(ed, c(2)).Text = c(3)
                       Ctl(Of Button)(ed, "Button1").PerformClick()
                       Assert.False(ed.Visible, c(1).Name)
                       If c(4) >= 0 Then Assert.Equal(c(3), CStr(g.Item(0, c(4))))
                   Next
                   Assert.Equal("Rain", DataDB.Get_Environmental(D, #10:02:00 AM#, New String() {}).Weather)
                   Assert.Equal("Whistle", DataDB.Get_Acoustics(D, #10:04:00 AM#, "7", "Sperm").CallType)
                   UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
                   For Each c As Object() In cases
                       Dim g As DataGrid = Ctl(Of DataGrid)(f, c(0))
                       g.CurrentRowIndex = 0
                       g.ContextMenu.MenuItems(1).PerformClick()
                       Assert.True(Rows(g) = 0, c(0) & ": " & String.Join("|", UiHelper.Messages))
                   Next
                   Assert.Equal(5, UiHelper.Messages.Count)
                   Assert.All(UiHelper.Messages, Sub(m) Assert.StartsWith("Are you sure you want to delete", m))
               End Sub)
    End Sub

    ''' <summary>
    ''' Runs body with the main window open: a fresh settings file beside the program (the one
    ''' WhaleTrack_Load opens) names a fresh data file in a temp folder, seeded for today.
    ''' </summary>
    Private Shared Sub WithMain(ByVal body As Action(Of Whale.WhaleTrack, String))
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_opt_" & Guid.NewGuid().ToString("N"))
        Dim sysFile As String = IO.Path.Combine(CStr(Glob("APPPATH")), "SYSDB.mdb")
        IO.Directory.CreateDirectory(dir)
        IO.File.Delete(sysFile)
        UiHelper.Reset()
        Try
            UiHelper.Run(Sub()
                             Dim s As New SysDBB
                             s.CreateSysDB(sysFile)
                             s.OpenSysDB(sysFile)
                             s.Edit_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE, IO.Path.Combine(dir, "data.mdb"))
                             s.Edit_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.SERVER_PORT, CStr(FreePort()))
                             s.CloseSysDB()
                             Dim db As New DataDBB
                             db.CreateDataDB(IO.Path.Combine(dir, "data.mdb"))
                             db.OpenDataDB(IO.Path.Combine(dir, "data.mdb"))
                             Seed(db, Today)
                             db.CloseDataDB()
                             Dim m As New Whale.WhaleTrack
                             Try
                                 m.Show()
                                 body(m, dir)
                             Finally
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f IsNot m Then f.Close()
                                 Next
                                 m.Close()
                             End Try
                         End Sub)
        Finally
            IO.File.Delete(sysFile)
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>A port no other program listens on, for the main window's server.</summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>A point shapefile with one text field, as a chart layer.</summary>
    Private Shared Function MakeLayer(ByVal dir As String) As String
        Dim file As String = IO.Path.Combine(dir, "layer.shp")
        Dim shp As New MapWinGIS.Shapefile
        Dim fld As New MapWinGIS.Field
        shp.CreateNew(file, MapWinGIS.ShpfileType.SHP_POINT)
        shp.StartEditingShapes()
        fld.Name = "NAME"
        fld.Type = MapWinGIS.FieldType.STRING_FIELD
        fld.Width = 10
        shp.EditInsertField(fld, 0)
        shp.StopEditingShapes(True, True)
        shp.Close()
        Return file
    End Function

    Private Shared Sub SetPref(ByVal o As Optfrm, ByVal name As String, ByVal value As String)
        Ctl(Of DataGridView)(o, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = name).Cells(2).Value = value
    End Sub

    ''' <summary>
    ''' J1: a species with its colour, an observer's eye height, two preferences and a chart layer
    ''' with its label field, set in Optfrm, reach the main window on its next activation.
    ''' </summary>
    <Fact>
    Public Sub Options_ParametersPreferencesAndLayers_ReachMainWindowOnActivation()
        WithMain(Sub(m, dir)
                     Dim layer As String = MakeLayer(dir)
                     Dim o As New Optfrm
                     o.Show()
                     Ctl(Of ComboBox)(o, "ComboBox1").SelectedItem = "SPECIES"
                     Ctl(Of TextBox)(o, "TextBox1").Text = "Orca"
                     Ctl(Of TextBox)(o, "TextBox2").Text = CStr(Color.Red.ToArgb)
                     Ctl(Of Button)(o, "Button1").PerformClick()
                     Ctl(Of ComboBox)(o, "ComboBox1").SelectedItem = "OBSERVERS"
                     Ctl(Of TextBox)(o, "TextBox1").Text = "Ann"
                     Ctl(Of TextBox)(o, "TextBox2").Text = "12.5"
                     Ctl(Of Button)(o, "Button1").PerformClick()
                     Assert.Equal(New Object() {"Ann"}, Ctl(Of ListBox)(o, "ListBox1").Items.Cast(Of Object).ToArray())
                     Ctl(Of TabControl)(o, "TabControl1").SelectedIndex = 1
                     SetPref(o, "POINT_SIZE", "7")
                     SetPref(o, "SERVER_PORT", CStr(FreePort()))
                     Ctl(Of Button)(o, "Button3").PerformClick()
                     Ctl(Of TabControl)(o, "TabControl1").SelectedIndex = 2
                     UiHelper.Answer(layer)
                     Ctl(Of Button)(o, "Button4").PerformClick()
                     Dim maps As CheckedListBox = Ctl(Of CheckedListBox)(o, "CheckedListBox1")
                     Assert.Equal(New Object() {"layer.shp"}, maps.Items.Cast(Of Object).ToArray())
                     maps.SelectedIndex = 0
                     Ctl(Of ComboBox)(o, "ComboBox2").SelectedIndex = 0
                     Assert.Equal(Color.Red.ToArgb, CInt(SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.SPECIES, "Orca")))
                     Assert.Equal(12.5F, SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.OBSERVERS, "Ann"))
                     Assert.Equal(0, SysDB.GET_MAP_FEATURE(layer))
                     Assert.True(CBool(Glob("DoUpdate")))
                     Assert.True(CBool(Glob("UPDATESERVER")))
                     o.Close()
                     ' Xvfb has no window manager to activate the window, so its Activated is raised directly.
                     GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, New Object() {EventArgs.Empty})
                     Assert.False(CBool(Glob("DoUpdate")) OrElse CBool(Glob("UPDATESERVER")))
                     Assert.Contains("Orca", Ctl(Of ComboBox)(m, "ComboBox8").Items.Cast(Of String))
                     Assert.Contains("Ann", Ctl(Of ComboBox)(m, "ComboBox2").Items.Cast(Of String))
                     Assert.Equal("7", Ctl(Of TextBox)(m, "TextBox66").Text)
                     Dim map As AxMapWinGIS.AxMap = Ctl(Of AxMapWinGIS.AxMap)(m, "AxMap1")
                     Assert.True(map.get_LayerHandle(0) >= 0 And map.get_LayerHandle(1) = -1)
                     Assert.Empty(UiHelper.Messages)
                 End Sub)
    End Sub

    ''' <summary>
    ''' J57 to J61: today's visual sighting, acoustic detection, environmental record, comment and
    ''' effort entry are edited from the main window's grids and then deleted after asking.
    ''' </summary>
    <Fact>
    Public Sub MainGrids_EditAndDeleteTodaysRecords()
        WithMain(Sub(m, dir)
                     ' Grid, edit window, box to change, new text.
                     Dim cases As Object()() = {
                         New Object() {"DataGrid1", GetType(Editt_Commentt), "TextBox5", "edited"},
                         New Object() {"DataGrid4", GetType(Editt_Effort), "TextBox5", "END EFFORT"},
                         New Object() {"DataGrid5", GetType(Editt_Environ), "TextBox16", "Rain"},
                         New Object() {"DataGrid3", GetType(Editt_Visuall), "ComboBox8", "Fin Whales"},
                         New Object() {"DataGrid6", GetType(Editt_Acousticss), "ComboBox1", "Whistle"}}
                     For Each c As Object() In cases
                         Dim g As DataGrid = Ctl(Of DataGrid)(m, c(0))
                         g.CurrentRowIndex = 0
                         g.ContextMenu.MenuItems(0).PerformClick()
                         Dim ed As Form = Application.OpenForms.Cast(Of Form)().Single(Function(x) x.GetType() Is c(1))
                         Ctl(Of Control)(ed, c(2)).Text = c(3)
                         Ctl(Of Button)(ed, "Button1").PerformClick()
                         Assert.False(ed.Visible, c(1).Name)
                         Assert.Equal(1, Rows(g))
                     Next
                     Assert.Equal("edited", DataDB.Comment_Table(Today).Rows(0)(4))
                     Assert.Equal("edited", Ctl(Of DataGrid)(m, "DataGrid1").Item(0, 4))
                     Assert.Equal("END EFFORT", DataDB.Effort_Table(Today).Rows(0)(4))
                     Assert.Equal("END EFFORT", Ctl(Of DataGrid)(m, "DataGrid4").Item(0, 4))
                     Assert.Equal("Rain", DataDB.Get_Environmental(Today, #10:02:00 AM#, New String() {}).Weather)
                     Assert.Equal("Fin Whales", DataDB.Visual_DataTable(Today).Rows(0)(3))
                     Assert.Equal("Whistle", DataDB.Get_Acoustics(Today, #10:04:00 AM#, "7", "Sperm").CallType)
                     UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes, MsgBoxResult.Yes)
                     For Each c As Object() In cases
                         Dim g As DataGrid = Ctl(Of DataGrid)(m, c(0))
                         g.CurrentRowIndex = 0
                         g.ContextMenu.MenuItems(1).PerformClick()
                         Assert.True(Rows(g) = 0, c(0) & ": " & String.Join("|", UiHelper.Messages))
                     Next
                     Assert.Equal(5, UiHelper.Messages.Count)
                     Assert.All(UiHelper.Messages, Sub(msg) Assert.StartsWith("Are you sure you want to delete", msg))
                 End Sub)
    End Sub

End Class
