Option Strict Off
Option Explicit On

''' <summary>
''' The data layer: SysDBB on a fresh settings file and DataDBB on a fresh data file in a temp
''' folder, called as the forms call them.
''' </summary>
Public Class DataLayerTests

    ''' <summary>
    ''' Shared date of 1 June 2024 that most tests store records under. VB date literals are always
    ''' read month first, whatever the current culture, and later tests move away from it with
    ''' AddDays.
    ''' </summary>
    Private Shared ReadOnly D As Date = #6/1/2024#

    ''' <summary>Runs body on the UI thread with a new settings file and data file, both open.</summary>
    Private Shared Sub InTemp(ByVal body As Action(Of String, SysDBB, DataDBB))
        ' Each call gets its own folder. The GUID in "N" form is 32 hex digits with no hyphens, so
        ' no two runs share a settings or data file.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_dl_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' Reset runs once per test, before any file exists. This matters because later tests
        ' assert the exact contents of UiHelper.Messages and queue replies with UiHelper.Answer.
        UiHelper.Reset()
        Dim s As New SysDBB
        Dim db As New DataDBB
        Try
            ' Creating, opening and the test body all run inside UiHelper.Run, so the data classes
            ' are called on the same thread that Run uses.
            UiHelper.Run(Sub()
                             ' Paths joined with "\" as the program joins them.
                             s.CreateSysDB(dir & "\SYSDB.mdb")
                             s.OpenSysDB(dir & "\SYSDB.mdb")
                             db.CreateDataDB(dir & "\data.mdb")
                             db.OpenDataDB(dir & "\data.mdb")
                             body(dir, s, db)
                         End Sub)
        Finally
            ' The data file is closed before the settings file, and both are closed before the
            ' folder is deleted recursively, since Windows cannot delete a file that is still
            ' open. Bodies that close and reopen a file leave it open again for this step.
            db.CloseDataDB()
            s.CloseSysDB()
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Turns ListBox contents into a String array so Assert.Equal can compare the whole list in
    ''' order. Every item goes through CStr, so numeric IDs come back as text.
    ''' </summary>
    Private Shared Function Items(ByVal l As ListBox) As String()
        Return l.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    <Fact>
    Public Sub SettingsFile_DefaultsWhenUnset_ThenEditsOfEachKindPersist()
        InTemp(Sub(dir, s, db)
                   ' The file was created with a "\" join but is checked here through
                   ' Path.Combine; both forms name the same file.
                   Assert.True(s.DoesSysExist(IO.Path.Combine(dir, "SYSDB.mdb")))
                   ' The expected defaults for a fresh file, one per value kind: Integer 5400,
                   ' String "8000" (text, not a number), Boolean False, and Single 500.
                   Assert.Equal(5400, s.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.LINE_TIME))
                   Assert.Equal("8000", s.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.SERVER_PORT))
                   Assert.False(s.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTOTRACK))
                   Assert.Equal(500.0F, s.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.ARRAY_DISTANCE))
                   ' One edit of each of the four kinds. The close and reopen that follow force
                   ' every read below to come from the file rather than from anything held in
                   ' memory.
                   s.Edit_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.POINT_SIZE, 7)
                   s.Edit_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE, dir & "\data.mdb")
                   s.Edit_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.BOTH_COLOR, True)
                   s.Edit_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE, 1.1F)
                   s.CloseSysDB()
                   s.OpenSysDB(dir & "\SYSDB.mdb")
                   Assert.Equal(7, s.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.POINT_SIZE))
                   Assert.Equal(dir & "\data.mdb", s.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE))
                   Assert.True(s.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.BOTH_COLOR))
                   ' The Single 1.1F is compared exactly, so the stored value must round-trip
                   ' without widening to Double and back.
                   Assert.Equal(1.1F, s.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE))
                   ' The Boolean BOTH_COLOR is its own column, apart from the Integer one.
                   Assert.Equal(0, s.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.BOTH_COLOR))
               End Sub)
    End Sub

    <Fact>
    Public Sub OlderSettingsFile_GetsTheMissingColumnsOnOpen()
        InTemp(Sub(dir, s, db)
                   ' The settings file must be closed before a second connection alters its
                   ' schema. Dropping AUTOTRACK from PREFS and SEND_GPS from PARAMETERSS (spelled
                   ' as the table stands) makes the file look like one written before those
                   ' columns existed.
                   s.CloseSysDB()
                   Dim c As New ADODB.Connection
                   c.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\SYSDB.mdb")
                   c.Execute("ALTER TABLE PREFS DROP COLUMN AUTOTRACK")
                   c.Execute("ALTER TABLE PARAMETERSS DROP COLUMN SEND_GPS")
                   c.Close()
                   s.OpenSysDB(dir & "\SYSDB.mdb")
                   Assert.True(s.DoesSysFieldExist("PREFS", "AUTOTRACK"))
                   s.Edit_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTOTRACK, True)
                   Assert.True(s.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTOTRACK))
                   ' A row added after the upgrade must read SEND_GPS as False, so the re-added
                   ' column has to start out false for new rows.
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000")
                   Assert.False(s.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000", SysDBB.PARA_TYPE_BOOLEAN.SEND_GPS))
               End Sub)
    End Sub

    <Fact>
    Public Sub ParameterLists_AddListReadFlagAndDelete()
        InTemp(Sub(dir, s, db)
                   ' Risso's Dolphin contains an apostrophe, so the name must survive being
                   ' written into and read back out of the database. VISUAL_AID and OBS_EYEHEIGHT
                   ' also take a Single value.
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, "Fin Whale")
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, "Risso's Dolphin")
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.VISUAL_AID, "Big Eyes", 2.5F)
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.OBSERVERS, "Ann")
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.OBS_EYEHEIGHT, "ann", 12.5F)
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000")
                   ' Adding the same OUTPUT_IP a second time is refused with a message box. The
                   ' assertion below expects exactly that one message across all seven adds.
                   s.Add_PARAMETERS(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000")
                   Assert.Equal({"Name already defined!"}, UiHelper.Messages.ToArray())
                   Dim l As New ListBox, cb As New ComboBox
                   s.List_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, l)
                   s.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.CONVERSION_FACTOR, cb)
                   Assert.Equal({"Fin Whale", "Risso's Dolphin"}, Items(l))
                   Assert.Equal("Big Eyes", CStr(cb.Items(0)))
                   ' Get_STRING_PARA returns the species names as a String array in the same order
                   ' the ListBox showed them.
                   Assert.Equal({"Fin Whale", "Risso's Dolphin"}, s.Get_STRING_PARA(SysDBB.PARA_TYPE.SPECIES))
                   ' The name lookup ignores case: "BIG EYES" finds "Big Eyes", and on the next
                   ' line "Ann" finds the eye height stored under "ann".
                   Assert.Equal(2.5F, s.Get_SINGLE_PARA(SysDBB.PARA_TYPE.CONVERSION_FACTOR, "BIG EYES"))
                   Assert.Equal(12.5F, s.Get_SINGLE_PARA(SysDBB.PARA_TYPE.OBS_EYEHEIGHT, "Ann"))
                   ' Setting one output flag must leave the others alone. SEND_VISUAL on the same
                   ' address still reads False.
                   s.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000", SysDBB.PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL, True)
                   Assert.True(s.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000", SysDBB.PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL))
                   Assert.False(s.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, "127.0.0.1:9000", SysDBB.PARA_TYPE_BOOLEAN.SEND_VISUAL))
                   ' A Yes reply is queued before each delete in these tests, since the deletes
                   ' are expected to ask for confirmation.
                   UiHelper.Answer(MsgBoxResult.Yes)
                   s.Delete_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, "Risso's Dolphin")
                   Assert.Equal({"Fin Whale"}, s.Get_STRING_PARA(SysDBB.PARA_TYPE.SPECIES))
               End Sub)
    End Sub

    <Fact>
    Public Sub MapList_AddEditReadAndDelete()
        InTemp(Sub(dir, s, db)
                   Dim shp As String = IO.Path.Combine(dir, "coast.shp")
                   s.ADD_MAP(shp)
                   s.ADD_MAP(IO.Path.Combine(dir, "notes.txt"))
                   ' The expected defaults for a new map are a white line colour, RGB(255,255,255)
                   ' = 16777215, and a feature value of -1.
                   Assert.Equal(RGB(255, 255, 255), s.GET_MAP_LINE_COLOR(shp))
                   Assert.Equal(-1, s.GET_MAP_FEATURE(shp))
                   ' Six separate setters are called with the values 1 to 6. Reading all six back
                   ' in one array shows that each setter writes its own column and none overwrites
                   ' another.
                   s.EDIT_MAP_LINE_COLOR(shp, 1) : s.EDIT_MAP_FILL_COLOR(shp, 2) : s.EDIT_MAP_FEATURE(shp, 3)
                   s.EDIT_MAP_COLOR_SCHEME(shp, 4) : s.EDIT_MAP_START_COLOR(shp, 5) : s.EDIT_MAP_END_COLOR(shp, 6)
                   Assert.Equal({1, 2, 3, 4, 5, 6}, {s.GET_MAP_LINE_COLOR(shp), s.GET_MAP_FILL_COLOR(shp), s.GET_MAP_FEATURE(shp),
                                                     s.GET_MAP_COLOR_SCHEME(shp), s.GET_MAP_START_COLOR(shp), s.GET_MAP_END_COLOR(shp)})
                   Assert.Equal({shp}, s.GET_SELECT_MAPS())
                   ' The short name is the bare file name and maps back to the full path. After
                   ' DELETE_MAP, which also takes the short name, the lookup returns Nothing.
                   Assert.Equal(shp, s.MAP_SHORTNAME_TO_LONGNAME("coast.shp"))
                   UiHelper.Answer(MsgBoxResult.Yes)
                   s.DELETE_MAP("coast.shp")
                   Assert.Null(s.MAP_SHORTNAME_TO_LONGNAME("coast.shp"))
               End Sub)
    End Sub

    <Fact>
    Public Sub DataFile_CreatedOpenedAndReopened_KeepsRecords()
        InTemp(Sub(dir, s, db)
                   Assert.True(db.DoesDataFileExist(IO.Path.Combine(dir, "data.mdb")))
                   db.ADD_COMMENT(D, #8:00:00 AM#, D, #10:00:00 AM#, "kept")
                   db.CloseDataDB()
                   db.OpenDataDB(dir & "\data.mdb")
                   Assert.Equal("kept", db.Comment_Table(D).Rows(0)(4))
               End Sub)
    End Sub

    <Fact>
    Public Sub Comments_AddGetEditDelete_MatchTextWithoutCase()
        InTemp(Sub(dir, s, db)
                   db.ADD_COMMENT(D, #8:00:00 AM#, D, #10:00:00 AM#, "Captain's log")
                   Dim c As DataDBB.Comment_Data
                   ' A comment is found by local date, local time and text. The text comparison
                   ' ignores case, so "CAPTAIN'S LOG" finds "Captain's log".
                   c.Local_Date = D : c.Local_Time = #10:00:00 AM# : c.Comment = "CAPTAIN'S LOG"
                   Dim got As DataDBB.Comment_Data = db.Get_Comment_Data(c)
                   Assert.Equal("Captain's log", got.Comment)
                   Assert.Equal(#8:00:00 AM#.TimeOfDay, got.UTC_Time.TimeOfDay)
                   got.Comment = "edited" : got.Local_Time = #10:30:00 AM#
                   ' c is the old key and got holds the new values, so the row is found at 10:00
                   ' and moved to 10:30 with its new text.
                   db.Edit_Comment_Data(c, got)
                   Dim t As DataTable = db.Comment_Table(CStr(D))
                   ' The local time column comes back as text in "HH:mm:ss" form, not as a Date.
                   Assert.Equal({"10:30:00", "edited"}, {t.Rows(0)(3), t.Rows(0)(4)})
                   UiHelper.Answer(MsgBoxResult.Yes)
                   db.Delete_Comment(got)
                   ' With no arguments, Comment_Table returns rows for every date, so a count of 0
                   ' shows the one comment is gone.
                   Assert.Equal(0, db.Comment_Table().Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub Effort_AddGetEditDelete()
        InTemp(Sub(dir, s, db)
                   ' The two records have identical times on consecutive days. The date is
                   ' therefore the only thing that tells them apart in the lookup, the edit and
                   ' the delete below.
                   db.ADD_Effort_Status(D, #8:01:00 AM#, D, #10:01:00 AM#, "START EFFORT")
                   db.ADD_Effort_Status(D.AddDays(1), #8:01:00 AM#, D.AddDays(1), #10:01:00 AM#, "START EFFORT")
                   Dim e As DataDBB.Effort_Data
                   e.Local_Date = D : e.Local_Time = #10:01:00 AM#
                   Dim got As DataDBB.Effort_Data = db.Get_Effort_Data(e)
                   Assert.Equal("START EFFORT", got.Effort_Msg)
                   got.Effort_Msg = "END EFFORT"
                   db.Edit_Effort_Data(e, got)
                   ' Only D's row is listed, and it shows the new message, so the edit did not
                   ' spill over to the next day's row.
                   Assert.Equal({"END EFFORT"}, db.Effort_Table(D).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(4))).ToArray())
                   UiHelper.Answer(MsgBoxResult.Yes)
                   db.Delete_Effort_Status(D, #10:01:00 AM#, "END EFFORT")
                   Assert.Equal(1, db.Effort_Table().Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub Environmental_UserColumnsAddedAtRunTime_ReadEditAndDelete()
        InTemp(Sub(dir, s, db)
                   db.Add_Environmental(D, #8:02:00 AM#, D, #10:02:00 AM#, 10, 20, "None", "Blue", "Good", "Clear", 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{"SEA_STATE"}, {"calm"}})
                   ' ICE is a parameter defined after the row was stored: its column is added now, empty.
                   Dim e As DataDBB.Env_Data = db.Get_Environmental(D, #10:02:00 AM#, {"SEA_STATE", "ICE"})
                   ' UserParam(1, j) is the value of the j-th name requested, so ICE at index 1
                   ' comes back as an empty string.
                   Assert.Equal({"calm", ""}, {e.UserParam(1, 0), e.UserParam(1, 1)})
                   Assert.Equal(3.0F, e.Beaufort)
                   Dim t As DataTable = db.Environmental_Table(CStr(D))
                   Assert.Equal("calm", t.Rows(0)("SEA_STATE"))
                   ' The table uses the column name "Local Time", with a space, and the time comes
                   ' back as text.
                   Assert.Equal("10:02:00", t.Rows(0)("Local Time"))
                   Dim n As DataDBB.Env_Data = e
                   n.UserParam(1, 1) = "some" : n.Weather = "Rain" : n.LocalTime = #10:05:00 AM#
                   db.Edit_Environmental(e, n)
                   ' The expected result is the row's date plus its new local time: 1 June 2024,
                   ' 10:05.
                   Assert.Equal(D.Add(#10:05:00 AM#.TimeOfDay), db.Env_LastDateTime())
                   ' Requesting only ICE puts its value at index 0, which shows the index follows
                   ' the order of names asked for, not the column order.
                   Assert.Equal("some", db.Get_Environmental(D, #10:05:00 AM#, {"ICE"}).UserParam(1, 0))
                   UiHelper.Answer(MsgBoxResult.Yes)
                   db.Delete_Environmental(D, #10:05:00 AM#)
                   Assert.Equal(0, db.Environmental_Table().Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ShipLog_LegsFollowTheLoggingInterval()
        InTemp(Sub(dir, s, db)
                   Dim t0 As Date = #6/1/2024 10:00:00 AM#
                   ' The gaps are 60 s and then 240 s, against a logging interval of 60. With an
                   ' empty table the first point gets leg 0.
                   Dim secs() As Integer = {0, 60, 300}
                   Dim legs As New List(Of Integer)
                   For Each sec As Integer In secs
                       Dim now As Date = t0.AddSeconds(sec)
                       legs.Add(db.Current_Leg_ID(now, 60))
                       ' The local time is passed as a Date parsed back from TimeOfDay text.
                       ' Latitudes of 10 + sec/1000 give 10, 10.06 and 10.3, so each point can be
                       ' told apart.
                       db.Add_Ship_Point(legs.Last, now.Date, now, now.Date, CDate(now.TimeOfDay.ToString), 10 + sec / 1000, -20, 12, 90)
                   Next
                   ' Within interval plus grace the leg goes on; after a longer gap a new leg starts.
                   Assert.Equal({0, 0, 1}, legs.ToArray())
                   Assert.Equal(1, db.LAST_SHIP_LEGID())
                   Dim p() As DataDBB.Ship_Pos = db.Get_Past_Ship_Positions(D)
                   Assert.Equal(3, p.Length)
                   ' p(1) must be the 60-second point, so the positions come back in time order.
                   ' Doubles are compared to 6 decimal places.
                   Assert.Equal(10.06, p(1).Latitude, 6)
                   Assert.Equal(#10:01:00 AM#.TimeOfDay, p(1).LocalTime.TimeOfDay)
                   ' A date three days after any stored point still yields exactly one position.
                   Assert.Single(db.Get_Past_Ship_Positions(D.AddDays(3)))
                   Assert.Equal(3, db.Ship_Table(D).Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub EstimatedPositions_StoreShipPositionUnderItsOwnColumns()
        InTemp(Sub(dir, s, db)
                   Dim p As DataDBB.EstPos
                   p.LocalDate = D : p.LocalTime = #11:00:00 AM# : p.Latitude = 10.5 : p.Longitude = -20.5
                   p.Ship_Latitude = 10 : p.Ship_Longitude = -20 : p.Ship_Distance = 3
                   db.ADD_ESTIMATED_POSITIONS(p)
                   ' The ship position and distance must come back in their own fields, separate
                   ' from the estimated latitude and longitude.
                   Dim got As DataDBB.EstPos = db.GET_ESTIMATED_POSITIONS(CStr(D))(0)
                   Assert.Equal({10.0, -20.0, 3.0}, {got.Ship_Latitude, got.Ship_Longitude, got.Ship_Distance})
                   Dim rs As New ADODB.Recordset
                   ' The POSITIONS table is read directly over the open DATADB connection to
                   ' confirm the value sits in the SHIP_LATITUDE column itself.
                   rs.Open("SELECT SHIP_LATITUDE FROM POSITIONS", db.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                   Assert.Equal(10.0, rs.Fields("SHIP_LATITUDE").Value)
                   rs.Close()
                   ' A date's sighting table lists its estimated positions first.
                   Assert.Equal("ESTIMATED_POSITION", db.Visual_DataTable(CStr(D)).Rows(0)(3))
               End Sub)
    End Sub

    <Fact>
    Public Sub VisualSightings_AllRowsComeBackAndDelete()
        InTemp(Sub(dir, s, db)
                   For i As Integer = 1 To 2
                       ' The two sightings differ only in ID (1 and 2) and local time (10:01 and
                       ' 10:02, from DateAdd with "n" minutes).
                       db.Add_Sighting(i, D, #8:03:00 AM#, D, DateAdd("n", i, #10:00:00 AM#), 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
                   Next
                   Dim all() As DataDBB.Visual_Data = db.Get_VisualData_ALL()
                   ' Sighting_ID is compared as a Single, and the rows come back in ID order.
                   Assert.Equal({1.0F, 2.0F}, all.Select(Function(v) v.Sighting_ID).ToArray())
                   Assert.True(all(1).Status_Effort)
                   Assert.Equal(#10:02:00 AM#.TimeOfDay, all(1).LocalTime.TimeOfDay)
                   ' The type filter ignores case, and together with ID 2 it selects exactly one
                   ' sighting.
                   Assert.Single(db.Get_VisualData_ALL(CStr(D), "sperm whales", 2))
                   ' Leaving out the date argument searches every date.
                   Assert.Equal(2, db.Visual_DataTable(, "Sperm Whales").Rows.Count)
                   Assert.Equal("Bridge", db.Get_VisualData(D, #10:01:00 AM#, "Sperm Whales", 1).ObserverLoc)
                   UiHelper.Answer(MsgBoxResult.Yes)
                   ' The delete is keyed by date, local time, type and ID, so only sighting 1
                   ' goes.
                   db.Delete_Visual(D, #10:01:00 AM#, "Sperm Whales", 1)
                   Assert.Single(db.Get_VisualData_ALL())
               End Sub)
    End Sub

    <Fact>
    Public Sub Acoustics_ColourChangesTrackedContactsAndDelete()
        InTemp(Sub(dir, s, db)
                   Dim a As DataDBB.ACOUST_PARAM
                   a.DateUTC = D : a.TimeUTC = #8:04:00 AM# : a.DateNow = D : a.ContactID = "A1" : a.ContactType = "Sperm" : a.Track = True
                   ' The two records are the same contact at 10:04 and 10:05.
                   For Each t As Date In {#10:04:00 AM#, #10:05:00 AM#}
                       a.TimeNow = t
                       db.ADD_ACOUSTICS(a)
                   Next
                   ' The contact match ignores case, and every record of "A1"/"Sperm" on D becomes
                   ' 255. The single-record change on the next line then sets only 10:05 to 7,
                   ' giving {255, 7}.
                   db.Change_Acoustics_Color(D, "a1", "SPERM", 255)
                   db.Change_Acoustics_Color_Single(D, #10:05:00 AM#, "A1", "Sperm", 7)
                   Assert.Equal({255, 7}, db.Get_AcousticsMultiple(CStr(D), "A1", "Sperm", True).Select(Function(x) x.Color).ToArray())
                   ' Both records collapse to one entry per contact in the track list, carrying
                   ' the contact date, ID and type.
                   Dim u As DataDBB.Acoustic_UniIDs = db.Get_AcousticsUniIDS_Tracks(CStr(D))(0)
                   Assert.Equal({CStr(D), "A1", "Sperm"}, {CStr(u.ContactDate), u.ContactID, u.ContactType})
                   Assert.Equal(D, db.Get_AcousticsUniIDS()(0).ContactDate)
                   ' Note the argument order here: the type comes before the contact ID, unlike
                   ' the other acoustic calls.
                   Assert.Equal(2, db.Acoustics_Table(False, CStr(D), "Sperm", "A1").Rows.Count)
                   UiHelper.Answer(MsgBoxResult.Yes)
                   db.Delete_Acoustics(D, #10:04:00 AM#, "A1", "Sperm")
                   Assert.Equal(1, db.Acoustics_Table().Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub DayFirstCulture_TheRecordsOfTheGivenDayAreFoundEditedAndDeleted()
        InTemp(Sub(dir, s, db)
                   Dim was As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                   ' The culture is switched on the thread that runs the body and is put back in
                   ' the Finally block, even if an assertion fails.
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
                   Try
                       ' 5 January shows as 05/01/2024 here, which read month first is 1 May.
                       Dim jan As Date = #1/5/2024#, may As Date = #5/1/2024#
                       Dim a As DataDBB.ACOUST_PARAM
                       a.TimeNow = #10:00:00 AM# : a.ContactID = "A1" : a.ContactType = "Sperm"
                       For Each d As Date In {jan, may}
                           ' The Weather and CallType values are stored as the month abbreviation,
                           ' so each assertion shows which day's record was reached.
                           db.Add_Environmental(d, #8:00:00 AM#, d, #10:00:00 AM#, 10, 20, "None", "Blue", "Good", d.ToString("MMM"), 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{"SEA_STATE"}, {"calm"}})
                           a.DateNow = d : a.CallType = d.ToString("MMM")
                           db.ADD_ACOUSTICS(a)
                           db.Add_Ship_Point(0, d, #8:00:00 AM#, d, #10:00:00 AM#, 10, -20, 12, 90)
                       Next
                       Dim e As DataDBB.Env_Data = db.Get_Environmental(jan, #10:00:00 AM#, {"SEA_STATE"})
                       Assert.Equal("Jan", e.Weather)
                       Dim n As DataDBB.Env_Data = e
                       n.Weather = "Rain"
                       db.Edit_Environmental(e, n)
                       Assert.Equal({"Rain"}, db.Environmental_Table(CStr(jan)).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Weather"))).ToArray())
                       UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.Yes)
                       db.Delete_Environmental(jan, #10:00:00 AM#)
                       Assert.Equal("May", db.Environmental_Table().Rows(0)("Weather"))
                       Assert.Equal("Jan", db.Get_Acoustics(jan, #10:00:00 AM#, "A1", "Sperm").CallType)
                       db.Delete_Acoustics(jan, #10:00:00 AM#, "A1", "Sperm")
                       Assert.Equal({may}, db.Get_AcousticsMultiple().Select(Function(x) x.DateNow).ToArray())
                       ' Even under the day-first culture, two positions are expected from the
                       ' January date, with one point stored on each of the two days.
                       Assert.Equal(2, db.Get_Past_Ship_Positions(jan).Length)
                   Finally
                       Threading.Thread.CurrentThread.CurrentCulture = was
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Lists_DatesTypesAndIds_WithATextContactId()
        InTemp(Sub(dir, s, db)
                   db.Add_Sighting(1, D, #8:03:00 AM#, D, #10:03:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
                   Dim a As DataDBB.ACOUST_PARAM
                   a.DateNow = D.AddDays(1) : a.TimeNow = #10:04:00 AM# : a.ContactID = "A1" : a.ContactType = "Sperm"
                   db.ADD_ACOUSTICS(a)
                   Dim l As New ListBox
                   db.List_All_Dates(l)
                   ' The dates come from both the sighting and the acoustic records and appear as
                   ' short date strings. The same ListBox is reused, so each List call must
                   ' replace its contents.
                   Assert.Equal({D.ToShortDateString, D.AddDays(1).ToShortDateString}, Items(l))
                   db.List_Types(l)
                   Assert.Equal({"Sperm Whales", "Sperm"}, Items(l))
                   db.List_All_IDS(l)
                   ' The numeric sighting ID 1 and the text contact ID "A1" share one list.
                   Assert.Equal({"1", "A1"}, Items(l))
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportDb_AppendsTheRowsOfASecondDataFile()
        InTemp(Sub(dir, s, db)
                   db.ADD_COMMENT(D, #8:00:00 AM#, D, #10:00:00 AM#, "here")
                   Dim other As New DataDBB
                   other.CreateDataDB(dir & "\other.mdb")
                   other.OpenDataDB(dir & "\other.mdb")
                   other.ADD_COMMENT(D, #9:00:00 AM#, D, #11:00:00 AM#, "there")
                   other.ADD_Effort_Status(D, #9:01:00 AM#, D, #11:01:00 AM#, "START EFFORT")
                   ' The second file is closed before IMPORTDB opens it.
                   other.CloseDataDB()
                   db.IMPORTDB(dir & "\other.mdb")
                   ' The imported comment is expected first, even though its times are later than
                   ' the existing one's. The effort row, which only the second file had, also
                   ' arrives.
                   Assert.Equal({"there", "here"}, db.Comment_Table().Rows.Cast(Of DataRow).Select(Function(r) CStr(r(4))).ToArray())
                   Assert.Equal("START EFFORT", db.Effort_Table().Rows(0)(4))
               End Sub)
    End Sub

End Class
