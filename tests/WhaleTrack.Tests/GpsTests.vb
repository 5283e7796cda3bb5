Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports WhaleTrack.SysDBB

''' <summary>
''' The GPS jobs of the main window (J29-J34) driven through the real form, its receiver on the port
''' of the GPS_PORT preference fed by the GPS stand-in of the device program (a ship leaving 47.5 N
''' 52.7 W at course 45°, 10 kn). The settings file SYSDB.mdb beside WhaleTrack.exe is made before the
''' start (and removed after) with the GPS preferences and a data file in a temp folder.
''' </summary>
Public Class GpsTests

    Private Const Knots As Double = 10.0
    Private Const Course As Double = 45.0
    Private Shared Ship As Devices.GpsShip

    Private Shared Function Log(ByVal f As Whale.WhaleTrack) As String()
        Return f.ListBox1.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    ''' <summary>Runs body on the UI thread with the main window open (NetworkTests.Station), the GPS stand-in on COM47.</summary>
    Private Shared Sub WithMainWindow(ByVal body As Action(Of Whale.WhaleTrack), Optional ByVal prefs As Action(Of SysDBB) = Nothing)
        Ship = New Devices.GpsShip(47.5, -52.7, Course, Knots)
        Dim server As Devices.LineServer = Devices.Gps.Start(0, Ship, 200)
        Environment.SetEnvironmentVariable("WHALETRACK_COM47", "127.0.0.1:" & server.Port)
        Try
            NetworkTests.Station(47099, Sub(f)
                                            UiHelper.Activate(f)
                                            body(f)
                                        End Sub,
                                 Sub(sys)
                                     sys.Edit_PREFS_STRING(PREFS_TYPE_STRING.GPS_PORT, "COM47:")
                                     sys.Edit_PREFS_INTEGER(PREFS_TYPE_INTEGER.SHIP_LOG_TIME, 1)
                                     sys.Edit_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_PLOT_MS, 0.5)
                                     sys.Edit_PREFS_BOOLEAN(PREFS_TYPE_BOOLEAN.SYNC_TIME, True)
                                     If prefs IsNot Nothing Then prefs(sys)
                                 End Sub)
        Finally
            server.Dispose()
            Environment.SetEnvironmentVariable("WHALETRACK_COM47", Nothing)
        End Try
    End Sub

    ''' <summary>J29/J30: Start GPS shows the ship's position, speed (km/h and knots) and bearing; Stop GPS disconnects.</summary>
    <Fact>
    Public Sub StartGps_ShowsTheShipsValues_StopDisconnects()
        WithMainWindow(Sub(f)
                           f.MenuItem23.PerformClick()
                           Assert.True(UiHelper.WaitFor(Function() f.Label88.Text.Contains("Bearing: 045.0°"), 8000), f.Label88.Text)
                           Assert.Contains("Speed: 10.0 kts", f.Label88.Text)
                           Assert.Equal((Knots * 1.852).ToString("0.0") & " km/h", f.Speed.Text)
                           Assert.Equal("Northeast", f.Direction.Text)
                           Dim buff As ListView = CType(f.GPSBUFF, ListView)
                           Dim row As ListViewItem = buff.Items(buff.Items.Count - 1)
                           Dim lat, lon As Double
                           Ship.PositionAt(Date.UtcNow, lat, lon)
                           Assert.InRange(CDbl(row.SubItems(1).Text), lat - 0.001, lat + 0.001)
                           Assert.InRange(CDbl(row.SubItems(2).Text), lon - 0.001, lon + 0.001)
                           Assert.Equal(Course, CDbl(row.SubItems(4).Text))
                           Assert.StartsWith("47°30'", f.Latitude.Text)

                           f.MenuItem24.PerformClick()
                           Assert.True(UiHelper.WaitFor(Function() f.Label25.Text = "Status: Disconnected from GPS device."), f.Label25.Text)
                           Assert.True(f.MenuItem23.Enabled)
                       End Sub)
    End Sub

    ''' <summary>J33: with a fix, ShipTimer (SHIP_LOG_TIME 1 s) writes the receiver's position, km/h and heading to SHIP_LOG.</summary>
    <Fact>
    Public Sub ShipTimer_LogsTheShipsTrack()
        WithMainWindow(Sub(f)
                           f.MenuItem23.PerformClick()
                           Dim count As Func(Of Integer) = Function()
                                                               Dim rs As New ADODB.Recordset
                                                               rs.Open("SELECT * FROM SHIP_LOG", SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                                                               Dim n As Integer = rs.RecordCount
                                                               rs.Close()
                                                               Return n
                                                           End Function
                           Assert.True(UiHelper.WaitFor(Function() count() >= 2, 10000))
                           Dim r As New ADODB.Recordset
                           r.Open("SELECT * FROM SHIP_LOG ORDER BY LEG_ID, LOCAL_TIME", SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                           r.MoveFirst()
                           Assert.Equal(0, CInt(r.Fields("LEG_ID").Value))
                           Assert.InRange(CDbl(r.Fields("LATITUDE").Value), 47.4999, 47.51)
                           Assert.InRange(CDbl(r.Fields("LONGITUDE").Value), -52.7001, -52.69)
                           Assert.Equal(Knots * 1.852, CDbl(r.Fields("SPEED_KMPH").Value), 2)
                           Assert.Equal(Course, CDbl(r.Fields("BEARING").Value), 2)
                           r.Close()
                           Assert.Empty(UiHelper.Messages)
                       End Sub)
    End Sub

    ''' <summary>J29 GPS log: every sentence goes to ListBox1, unrecognized ones marked, cut back to 50 lines.</summary>
    <Fact>
    Public Sub SentenceLog_ListsSentences_KeepsFifty()
        WithMainWindow(Sub(f)
                           For i As Integer = 0 To 59
                               f.Incoming_GPS_Sentence(Devices.GpsShip.Line("GPVTG," & i & ".0,T,,M,5.0,N,9.3,K,A").TrimEnd())
                           Next
                           f.Incoming_GPS_Sentence("$PSRF,1")
                           Dim lines As String() = Log(f)
                           Assert.Equal(50, lines.Length)
                           Assert.Equal("Unrecognized sentence: $PSRF,1", lines(49))
                           Assert.StartsWith("$GPVTG,59.0,T", lines(48))
                       End Sub)
    End Sub

    ''' <summary>J31/J32: the device window shows the NMEA protocol; powering off an NMEA device is refused.</summary>
    <Fact>
    Public Sub DeviceInfo_ShowsProtocol_PowerOffRefused()
        WithMainWindow(Sub(f)
                           f.MenuItem23.PerformClick()
                           Assert.True(UiHelper.WaitFor(Function() SYSMOD.Device_Info.Protocol = "Nmea", 8000))
                           f.MenuItem45.PerformClick()
                           Dim info As GPS_Device_Info = Application.OpenForms.OfType(Of GPS_Device_Info)().Single()
                           Try
                               Assert.Equal("Nmea", info.Protocol.Text)
                           Finally
                               info.Close()
                           End Try
                           UiHelper.Answer(MsgBoxResult.Yes, MsgBoxResult.Ok)
                           f.MenuItem46.PerformClick()
                           Assert.Contains(UiHelper.Messages, Function(m) m.StartsWith("The device must be set to the Garmin® protocol"))
                       End Sub)
    End Sub

    ''' <summary>J34: at a sync minute (11, not 06) the clock is given the GPS time, and a connected Ishmael one UTC update.</summary>
    <Fact>
    Public Sub UtcChange_AtSyncMinute_SetsTheClockAndSendsIshmaelOneUtcUpdate()
        Using ish As New Devices.IshmaelHost(0)
            WithMainWindow(Sub(f)
                               Assert.True(UiHelper.WaitFor(Function() SYSMOD.IshIPs(0).Connected))
                               For Each t As String In {"100600", "101100", "101101"}
                                   f.Incoming_GPS_Sentence(Devices.GpsShip.Line("GPRMC," & t & ".00,A,4730.0000,N,05242.0000,W,10.0,45.0,151226,,,A").TrimEnd())
                                   If t = "101100" Then Assert.Equal(New Date(2026, 12, 15, 10, 11, 0, DateTimeKind.Utc).ToLocalTime.TimeOfDay, PcClock.SetTime.TimeOfDay)
                               Next
                               Assert.True(UiHelper.WaitFor(Function() ish.Log.Any(Function(l) l.StartsWith("UTCUpdate;"))))
                               UiHelper.Pump(500)
                               Assert.Single(ish.Log, Function(l) l.StartsWith("UTCUpdate;"))
                               Assert.DoesNotContain(Log(f), Function(l) l.StartsWith("ERROR:"))
                           End Sub, Sub(s) s.Add_PARAMETERS(PARA_TYPE.ISHMAEL_IP, "127.0.0.1:" & ish.Port))
        End Using
    End Sub

End Class
