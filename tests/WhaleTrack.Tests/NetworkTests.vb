Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports WhaleTrack.SysDBB
Imports WhaleTrack.Whale

''' <summary>
''' The network jobs (jobs.md J43-J51) and the depth sounder (J13) through the main window and its
''' ServClient: other stations are played by the test over 127.0.0.1 TCP (a listener for a peer the
''' window links to, a client for a station joining the window's server); Ishmael and the serial
''' devices are the stand-ins of the device program. The settings file SYSDB.mdb beside WhaleTrack.exe
''' is made before the start (and removed after) with the network settings and a data file in a temp
''' folder. Ports 47000-47099.
''' </summary>
Public Class NetworkTests

    ''' <summary>
    ''' The assertions below expect this machine's host name in the handshake, disconnect and chat
    ''' lines the window sends, so expected strings are built from it.
    ''' </summary>
    Private Shared ReadOnly Host As String = Dns.GetHostName()

    ''' <summary>Runs body on the UI thread with the window open, its server on port; prefs and data add settings and rows first.</summary>
    Friend Shared Sub Station(ByVal port As Integer, ByVal body As Action(Of Whale.WhaleTrack), Optional ByVal prefs As Action(Of SysDBB) = Nothing, Optional ByVal data As Action(Of DataDBB) = Nothing)
        ' A new folder for each call keeps one test's data file apart from another's; the "N"
        ' format gives the GUID as 32 hex digits with no dashes.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wt_net_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' File.Delete does not throw when the file is missing, so this clears a settings file left
        ' by an earlier run before CreateSysDB makes a new one.
        File.Delete(MainWindowTests.SysFile)
        UiHelper.Reset()
        ' f is declared outside the lambdas so that the Finally block can still reach the window
        ' if body throws.
        Dim f As Whale.WhaleTrack = Nothing
        Try
            ' Building the files, creating the window and running body all happen in one
            ' UiHelper.Run, so body runs on the thread that owns the window.
            UiHelper.Run(Sub()
                             Dim d As New DataDBB, s As New SysDBB
                             ' The data file is created on every call. It is opened for the data
                             ' callback only when one is given, and closed again before the
                             ' settings that point to it are written.
                             d.CreateDataDB(Path.Combine(dir, "data.mdb"))
                             If data IsNot Nothing Then
                                 d.OpenDataDB(Path.Combine(dir, "data.mdb"))
                                 data(d)
                                 d.CloseDataDB()
                             End If
                             s.CreateSysDB(MainWindowTests.SysFile)
                             s.OpenSysDB(MainWindowTests.SysFile)
                             ' SERVER_PORT is stored as text, so the port is converted with CStr.
                             ' Both settings are written before prefs runs, so prefs can still add
                             ' peers or change them.
                             s.Edit_PREFS_STRING(PREFS_TYPE_STRING.DATAFILE, Path.Combine(dir, "data.mdb"))
                             s.Edit_PREFS_STRING(PREFS_TYPE_STRING.SERVER_PORT, CStr(port))
                             If prefs IsNot Nothing Then prefs(s)
                             s.CloseSysDB()
                             ' The window is built only after CloseSysDB, so it starts with the
                             ' finished settings. Tests here rely on it starting its server and
                             ' its peer links as it opens.
                             f = New Whale.WhaleTrack
                             f.Show()
                             body(f)
                         End Sub)
        Finally
            ' Closing runs on the UI thread as well. It is skipped when construction failed (f is
            ' Nothing) or when body already closed the window, which disposes a shown non-modal
            ' form.
            UiHelper.Run(Sub() If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close())
            File.Delete(MainWindowTests.SysFile)
            ' Passing True removes the folder with the data file and anything else written into
            ' it.
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>An OUTPUT_IP entry for a peer station on 127.0.0.1:port, sending the types given.</summary>
    Private Shared Sub AddPeer(ByVal s As SysDBB, ByVal port As Integer, ByVal ParamArray flags() As PARA_TYPE_BOOLEAN)
        ' The "ip:port" text is the entry's key. SET_BOOLEAN_PARA is given the same text for each
        ' flag, so the two must match exactly. With no flags, the peer has none set.
        s.Add_PARAMETERS(PARA_TYPE.OUTPUT_IP, "127.0.0.1:" & port)
        For Each fl As PARA_TYPE_BOOLEAN In flags
            s.SET_BOOLEAN_PARA(PARA_TYPE.OUTPUT_IP, "127.0.0.1:" & port, fl, True)
        Next
    End Sub

    ''' <summary>
    ''' The bytes go out raw with no framing. Each caller adds the trailing ";" and CRLF that the
    ''' protocol's lines use.
    ''' </summary>
    Private Shared Sub Send(ByVal c As TcpClient, ByVal message As String)
        Dim b() As Byte = Text.Encoding.ASCII.GetBytes(message)
        c.GetStream().Write(b, 0, b.Length)
    End Sub

    ''' <summary>What arrives at c next (the UI runs meanwhile).</summary>
    Private Shared Function Receive(ByVal c As TcpClient) As String
        ' WaitFor keeps the UI running while it polls, so the window can send. A false result
        ' fails the test with "nothing received".
        Assert.True(UiHelper.WaitFor(Function() c.Available > 0), "nothing received")
        ' Pumping another 100 ms after the first bytes arrive gives the rest of the message time
        ' to reach the socket, so one Read usually takes the whole line.
        UiHelper.Pump(100)
        ' VB array bounds are upper indexes, so Available - 1 sizes the buffer to exactly the
        ' bytes waiting now. Anything that arrives later is left for the next Receive.
        Dim b(c.Available - 1) As Byte
        c.GetStream().Read(b, 0, b.Length)
        Return Text.Encoding.ASCII.GetString(b)
    End Function

    ''' <summary>The window's link to a peer played by the test on listener's port, answered as WhaleTrack's server answers.</summary>
    Private Shared Function AcceptPeer(ByVal f As Whale.WhaleTrack, ByVal peer As TcpListener) As TcpClient
        ' The port is read back from the listener because the window's first line echoes the port
        ' it dialled.
        Dim port As Integer = CType(peer.LocalEndpoint, IPEndPoint).Port
        ' Pending is polled instead of blocking in AcceptTcpClient, because a blocking accept on
        ' this thread would stop the window's message loop while it connects.
        Assert.True(UiHelper.WaitFor(Function() peer.Pending()))
        Dim c As TcpClient = peer.AcceptTcpClient()
        ' For a peer on port 47011 and host H, the window's opening line is "cc;H;47011;" followed
        ' by CRLF.
        Assert.Equal("cc;" & Host & ";" & port & ";" & vbCrLf, Receive(c))
        ' The answer names the peer "peer". That is the name the stations grid shows in row 0,
        ' column 0.
        Send(c, "connected;127.0.0.1:" & port & ";peer;" & vbCrLf)
        ' Column 3 of row 0 turns "True" once the answer is taken. Tests that link a second peer
        ' check row 1 themselves.
        Assert.True(UiHelper.WaitFor(Function() CStr(f.DataGrid2.Item(0, 3)) = "True"))
        Return c
    End Function

    ''' <summary>The address the window's server listens on: the host name's first address, as ServClient takes it.</summary>
    Private Shared Function ServerIP(ByVal f As Whale.WhaleTrack) As String
        ' MyIP is a non-public instance field, so it is read by reflection. With Option Strict
        ' Off, the Object value returned converts to String implicitly.
        Return GetType(ServClient).GetField("MyIP", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f.SClient)
    End Function

    ''' <summary>A station joining the window's server on port.</summary>
    Private Shared Function Join(ByVal f As Whale.WhaleTrack, ByVal port As Integer) As TcpClient
        Dim c As New TcpClient(ServerIP(f), port)
        ' The joining station names itself "peer" and gives port 47099.
        Send(c, "cc;peer;47099;" & vbCrLf)
        ' The server's reply names its own address, its port and this host, for example
        ' "connected;<MyIP>:47001;<host>;" and CRLF.
        Assert.Equal("connected;" & ServerIP(f) & ":" & port & ";" & Host & ";" & vbCrLf, Receive(c))
        Return c
    End Function

    ''' <summary>Brings c's tab pages to the front, as a user does before using c.</summary>
    Private Shared Sub ShowTab(ByVal c As Control)
        ' The walk goes up through every parent, so a tab nested in another tab is selected at
        ' each level. It stops at the form, whose Parent is Nothing.
        Do While c IsNot Nothing
            ' Assigning a Control to SelectedTab compiles only because Option Strict is Off.
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = c
            c = c.Parent
        Loop
    End Sub

    ''' <summary>Calls a protected On... method of o, as the event it raises.</summary>
    Private Shared Sub Raise(ByVal o As Object, ByVal name As String, ByVal e As EventArgs)
        ' The runtime type of e picks the overload, so a MouseEventArgs finds
        ' OnMouseDown(MouseEventArgs). NonPublic is needed because the On... methods are
        ' Protected. If nothing matches, GetMethod returns Nothing and Invoke throws.
        o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing).Invoke(o, New Object() {e})
    End Sub

    Private Shared Function Lines(ByVal l As ListBox) As String()
        ' Contains on the returned array compares whole items, so callers must give a line's exact
        ' text.
        Return l.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    ''' <summary>The texts of the labels on the map (AxMap1).</summary>
    Private Shared Function MapLabels(ByVal f As Whale.WhaleTrack) As String()
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' "labels" is a private field of AxMap, and each label's Text is a field too. Both are
        ' read by reflection with the same flags.
        Dim l As IEnumerable = GetType(AxMapWinGIS.AxMap).GetField("labels", flags).GetValue(f.AxMap1)
        ' Callers test whole label texts, such as "7 " with its trailing space for sighting 7 and
        ' "E1" for the first estimated position.
        Return l.Cast(Of Object).Select(Function(x) CStr(x.GetType().GetField("Text", flags).GetValue(x))).ToArray()
    End Function

    Private Shared Function Has(ByVal t As DataTable, ByVal value As Object) As Boolean
        ' Object.Equals compares boxed types as well as values: a Single 123.5F never equals a
        ' Double 123.5. The value passed must therefore have the column's own type.
        Return t.Rows.Cast(Of DataRow).Any(Function(r) r.ItemArray.Any(Function(v) Object.Equals(v, value)))
    End Function

    <Fact>
    Public Sub ServerAnswersAStationsHandshake()
        Station(47001, Sub(f)
                           ' Join itself asserts the server's reply, so the empty Using block is
                           ' the whole test. Disposing the client closes the socket.
                           Using c As TcpClient = Join(f, 47001)
                           End Using
                       End Sub)
    End Sub

    ''' <summary>J43: three stations joining at once are each read and answered on their own socket.</summary>
    <Fact>
    Public Sub StationsJoiningAtOnceAreEachAnswered()
        Station(47006, Sub(f)
                           ' All three sockets connect before any of them sends. This leaves the
                           ' server with three joins open at the same moment.
                           Using a As New TcpClient(ServerIP(f), 47006), b As New TcpClient(ServerIP(f), 47006), c3 As New TcpClient(ServerIP(f), 47006)
                               For Each c As TcpClient In {a, b, c3}
                                   Send(c, "cc;peer;47099;" & vbCrLf)
                                   ' Each reply is read from its own socket. A reply sent on the
                                   ' wrong socket would leave one of the Receive calls waiting
                                   ' until it fails.
                                   Assert.StartsWith("connected;", Receive(c))
                               Next
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub ConnectsAndDisconnectsAPeerFromTheStationsGrid()
        ' The listener is created but not started, so the window's link attempt at start-up finds
        ' nothing listening on 47011.
        Dim peer As New TcpListener(IPAddress.Loopback, 47011)
        Try
            Station(47010, Sub(f)
                               ' The link made at the start failed: the peer was not listening yet.
                               UiHelper.Pump(600)
                               peer.Start()
                               ShowTab(f.DataGrid2)
                               ' Row 0 is the single OUTPUT_IP peer added through prefs.
                               f.DataGrid2.CurrentRowIndex = 0
                               ' Raising Popup lets the menu set its items' Enabled states. While
                               ' the row is not linked, MenuItem72 is off and MenuItem71 starts
                               ' the link.
                               Raise(f.SClientContext, "OnPopup", EventArgs.Empty)
                               Assert.False(f.MenuItem72.Enabled)
                               f.MenuItem71.PerformClick()
                               Using c As TcpClient = AcceptPeer(f, peer)
                                   Assert.Equal("peer", f.DataGrid2.Item(0, 0))
                                   Raise(f.SClientContext, "OnPopup", EventArgs.Empty)
                                   ' Once linked, the states swap: MenuItem71 is off and
                                   ' MenuItem72 is used to end the link.
                                   Assert.False(f.MenuItem71.Enabled)
                                   f.MenuItem72.PerformClick()
                                   ' The disconnect line names the window's own server address and
                                   ' port, not the peer's.
                                   Assert.Equal("disconnected;" & ServerIP(f) & ":47010;" & Host & ";" & vbCrLf, Receive(c))
                                   Assert.Equal("False", f.DataGrid2.Item(0, 3))
                               End Using
                           End Sub, Sub(s) AddPeer(s, 47011))
        Finally
            ' Stopping in Finally frees port 47011 even when an assertion inside Station fails.
            peer.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' J43: the exit's "disconnected" reaches a station that left and joined again. Connect ids count up
    ''' from 0 and are never reused: after two leaves the rejoined station's id 2 is past the table's count.
    ''' </summary>
    <Fact>
    Public Sub ExitTellsAStationThatRejoinedTheServer()
        Station(47002, Sub(f)
                           Dim ip As String = ServerIP(f)
                           For i As Integer = 1 To 2
                               Using c As TcpClient = Join(f, 47002)
                                   ' The station announces its leaving before its socket is closed
                                   ' by the Using block.
                                   Send(c, "disconnected;peer;" & vbCrLf)
                               End Using
                               ' Waiting for exactly i "Client Disconnected" lines makes sure each
                               ' leave has been handled before the next join. That way the third
                               ' join gets id 2.
                               Assert.True(UiHelper.WaitFor(Function() Lines(f.SClient.ListBox1).Count(Function(l) l = "Client Disconnected") = i))
                           Next
                           Using c As TcpClient = Join(f, 47002)
                               ' Closing the window inside body disposes it, so Station's Finally
                               ' skips its own Close.
                               f.Close()
                               ' ip was read at the start, while the server was running, so the
                               ' expected line matches the address the station joined.
                               Assert.Equal("disconnected;" & ip & ":47002;" & Host & ";" & vbCrLf, Receive(c))
                           End Using
                       End Sub)
    End Sub

    ''' <summary>J43: a changed SERVER_PORT restarts the server at the next activation; a station that had joined it is told first.</summary>
    <Fact>
    Public Sub ServerPortChangeTellsAStationThatJoinedTheServer()
        Station(47003, Sub(f)
                           Dim ip As String = ServerIP(f)
                           Using c As TcpClient = Join(f, 47003)
                               ' The new port goes straight into the settings object the window
                               ' uses. UPDATESERVER is then raised, as Optfrm does when
                               ' SERVER_PORT changes.
                               SYSMOD.SysDB.Edit_PREFS_STRING(PREFS_TYPE_STRING.SERVER_PORT, "47004")
                               SYSMOD.UPDATESERVER = True
                               ' The window takes the change on activation. Before restarting, it
                               ' tells the joined station, naming the old port 47003.
                               UiHelper.Activate(f)
                               Assert.Equal("disconnected;" & ip & ":47003;" & Host & ";" & vbCrLf, Receive(c))
                           End Using
                       End Sub)
    End Sub

    ''' <summary>J43: a linked peer that closes its socket without a word shows as disconnected.</summary>
    <Fact>
    Public Sub APeerThatDropsTheLinkShowsDisconnected()
        Dim peer As New TcpListener(IPAddress.Loopback, 47013)
        peer.Start()
        Try
            Station(47012, Sub(f)
                               ' The accepted socket is closed at once, without a "disconnected"
                               ' line, as soon as the handshake has completed.
                               AcceptPeer(f, peer).Close()
                               ' Both the grid cell and the log line, which names the peer and its
                               ' address, must change. A false result means one of the two was
                               ' missing before WaitFor gave up.
                               Assert.True(UiHelper.WaitFor(Function() CStr(f.DataGrid2.Item(0, 3)) = "False" AndAlso
                                   Lines(f.SClient.ListBox1).Contains("Disconnected From Server> peer at 127.0.0.1:47013")))
                           End Sub, Sub(s) AddPeer(s, 47013))
        Finally
            peer.Stop()
        End Try
    End Sub

    ''' <summary>J43: a station joining while the link to a peer waits for the peer's answer starts no second link to it.</summary>
    <Fact>
    Public Sub AStationJoiningDuringALinksHandshakeStartsNoSecondLink()
        Dim peer As New TcpListener(IPAddress.Loopback, 47015)
        peer.Start()
        Try
            Station(47014, Sub(f)
                               ' The window's start-up link is accepted but its "cc" line is never
                               ' answered, so that link stays in its handshake.
                               Assert.True(UiHelper.WaitFor(Function() peer.Pending()))
                               Using link As TcpClient = peer.AcceptTcpClient(), other As TcpClient = Join(f, 47014)
                                   ' After a second of pumping, no new connection is waiting at
                                   ' the peer. So the join did not start a second link to it.
                                   UiHelper.Pump(1000)
                                   Assert.False(peer.Pending())
                               End Using
                           End Sub, Sub(s) AddPeer(s, 47015))
        Finally
            peer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ClickingAFlagCellOfTheStationsGridStoresIt()
        Station(47020, Sub(f)
                           ShowTab(f.DataGrid2)
                           ' A click on the Comments cell of the peer's row.
                           Dim r As Rectangle = f.DataGrid2.GetCellBounds(0, 6)
                           Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
                           ' Down, up and then Click are raised in the order a real left click
                           ' produces them.
                           Raise(f.DataGrid2, "OnMouseDown", m)
                           Raise(f.DataGrid2, "OnMouseUp", m)
                           Raise(f.DataGrid2, "OnClick", EventArgs.Empty)
                           ' SEND_COMMENT was set through prefs and the click cleared it.
                           ' SEND_VISUAL, checked below, is unchanged, so only the clicked
                           ' column's flag moved.
                           Assert.False(SYSMOD.SysDB.GET_BOOLEAN_PARA(PARA_TYPE.OUTPUT_IP, "127.0.0.1:47021", PARA_TYPE_BOOLEAN.SEND_COMMENT))
                           ' This column holds a Boolean False, while column 3 holds the strings
                           ' "True" and "False".
                           Assert.Equal(False, f.DataGrid2.Item(0, 6))
                           Assert.True(SYSMOD.SysDB.GET_BOOLEAN_PARA(PARA_TYPE.OUTPUT_IP, "127.0.0.1:47021", PARA_TYPE_BOOLEAN.SEND_VISUAL))
                       End Sub, Sub(s) AddPeer(s, 47021, PARA_TYPE_BOOLEAN.SEND_COMMENT, PARA_TYPE_BOOLEAN.SEND_VISUAL))
    End Sub

    <Fact>
    Public Sub APeerGetsOnlyTheTypesItsFlagsSelect()
        Dim peer As New TcpListener(IPAddress.Loopback, 47031)
        peer.Start()
        Try
            Station(47030, Sub(f)
                               Using c As TcpClient = AcceptPeer(f, peer)
                                   ' Only Species is set. The peer has only SEND_COMMENT, so this
                                   ' visual record is not meant to reach it.
                                   Dim v As DataDBB.Visual_Data
                                   v.Species = "Fin Whale"
                                   f.SClient.Send_Visual_To_Clients(v)
                                   ShowTab(f.Button1)
                                   f.TextBox6.Text = Today.ToString("dd-MMM-yy")
                                   f.TextBox7.Text = "10:00:00"
                                   f.TextBox1.Text = "blow ahead"
                                   f.Button1.PerformClick()
                                   ' Receive takes every byte waiting. If a visual line had been
                                   ' sent ahead of the comment, the text would start "visual" and
                                   ' this check would fail.
                                   Assert.StartsWith("comments;", Receive(c))
                               End Using
                           End Sub, Sub(s) AddPeer(s, 47031, PARA_TYPE_BOOLEAN.SEND_COMMENT))
        Finally
            peer.Stop()
        End Try
    End Sub

    ''' <summary>J43: a record reaches the second peer when the link to the first has dropped while shown connected; the first then shows disconnected.</summary>
    <Fact>
    Public Sub ARecordReachesTheNextPeerWhenALinkHasDropped()
        Dim p1 As New TcpListener(IPAddress.Loopback, 47033), p2 As New TcpListener(IPAddress.Loopback, 47034)
        p1.Start() : p2.Start()
        Try
            Station(47032, Sub(f)
                               Using c1 As TcpClient = AcceptPeer(f, p1), c2 As TcpClient = AcceptPeer(f, p2)
                                   Assert.True(UiHelper.WaitFor(Function() CStr(f.DataGrid2.Item(1, 3)) = "True"))
                                   ' Servs(0) is the link to the first peer. Once its send side is
                                   ' shut down, writes on that socket fail, even though the grid
                                   ' still shows the link as connected.
                                   SYSMOD.Servs(0).structSocket.Client.Shutdown(SocketShutdown.Send)
                                   Dim c As DataDBB.Comment_Data
                                   c.Comment = "blow ahead"
                                   f.SClient.Send_Comment_To_Clients(c)
                                   ' The comment still reaches the second peer after the write to
                                   ' the first one fails.
                                   Assert.StartsWith("comments;", Receive(c2))
                                   Assert.True(UiHelper.WaitFor(Function() CStr(f.DataGrid2.Item(0, 3)) = "False"))
                               End Using
                           End Sub, Sub(s)
                                        AddPeer(s, 47033, PARA_TYPE_BOOLEAN.SEND_COMMENT)
                                        AddPeer(s, 47034, PARA_TYPE_BOOLEAN.SEND_COMMENT)
                                    End Sub)
        Finally
            p1.Stop() : p2.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' The window plays both stations: each record it sends to the peer (the test) is passed on to its
    ''' own server as another station's record, and lands in its data file and on its map.
    ''' </summary>
    <Fact>
    Public Sub RecordsSentByAStationArriveInTheOthersDataFileAndMap()
        Dim peer As New TcpListener(IPAddress.Loopback, 47041)
        peer.Start()
        ' A VB time-only date literal keeps just the time of day. The records pair it with Today.
        Dim at As Date = #10:00:00 AM#
        Try
            Station(47040, Sub(f)
                               Using link As TcpClient = AcceptPeer(f, peer), other As TcpClient = Join(f, 47040)
                                   ' The window's line to the peer is sent back unchanged over the
                                   ' joined connection. The window then stores its own record as
                                   ' another station's, and relay waits for the given arrival
                                   ' check.
                                   Dim relay = Function(arrived As Func(Of Boolean)) As Boolean
                                                   Send(other, Receive(link))
                                                   Return UiHelper.WaitFor(arrived)
                                               End Function
                                   Dim v As DataDBB.Visual_Data
                                   v.LocalDate = Today : v.LocalTime = at : v.Sighting_ID = 7 : v.Species = "Fin Whale"
                                   ' Sighting_ID 7 is what gives the map label "7 " that is
                                   ' checked next.
                                   v.Latitude_Vessel = 47.5 : v.Longitude_Vessel = -52.7 : v.Bearing_Vessel = 90 : v.GroupSizeBest = 3
                                   f.SClient.Send_Visual_To_Clients(v)
                                   Assert.True(relay(Function() MapLabels(f).Contains("7 ")))
                                   Assert.True(Has(SYSMOD.DataDB.Visual_DataTable(Today, "", ""), "Fin Whale"))
                                   Dim a As DataDBB.ACOUST_PARAM
                                   a.DateNow = Today : a.TimeNow = at : a.ContactType = "Click" : a.ContactID = "A1" : a.ContactBearing = 40
                                   a.RecordFile = "cetac.wav" : a.Color = Color.Red.ToArgb
                                   f.SClient.Send_Acoustics_To_Clients(a)
                                   Assert.True(relay(Function() Has(SYSMOD.DataDB.Acoustics_Table(True, Today), "cetac.wav")))
                                   Dim c As DataDBB.Comment_Data
                                   c.Local_Date = Today : c.Local_Time = at : c.Comment = "blow ahead"
                                   f.SClient.Send_Comment_To_Clients(c)
                                   Assert.True(relay(Function() Has(SYSMOD.DataDB.Comment_Table(Today), "blow ahead")))
                                   Dim e As DataDBB.Effort_Data
                                   e.Local_Date = Today : e.Local_Time = at : e.Effort_Msg = "Searching"
                                   f.SClient.Send_Effort_To_Clients(e)
                                   Assert.True(relay(Function() Has(SYSMOD.DataDB.Effort_Table(Today), "Searching")))
                                   Dim env As DataDBB.Env_Data
                                   env.LocalDate = Today : env.LocalTime = at : env.Beaufort = 3 : env.Weather = "Fog" : env.Pressure = 1013
                                   ' A 2 by 1 array of empty strings is passed, matching what the
                                   ' trailing comment says Save makes.
                                   env.UserParam = New String(1, 0) {{""}, {""}} ' as the window's own Save makes it with no user parameters
                                   f.SClient.Send_Environmental_To_Clients(env)
                                   Assert.True(relay(Function() Has(SYSMOD.DataDB.Environmental_Table(Today), "Fog")))
                                   Dim p As DataDBB.EstPos
                                   p.LocalDate = Today : p.LocalTime = at : p.Latitude = 47.6 : p.Longitude = -52.6
                                   f.SClient.Send_EstPos_To_Clients(p)
                                   Assert.True(relay(Function() MapLabels(f).Contains("E1")))
                                   ' Single also checks that exactly one estimated position was
                                   ' stored for today.
                                   Assert.Equal(47.6, SYSMOD.DataDB.GET_ESTIMATED_POSITIONS(Today).Single().Latitude)
                                   ' No message box was shown at any point during the relay.
                                   Assert.Empty(UiHelper.Messages)
                               End Using
                           End Sub, Sub(s) AddPeer(s, 47041, PARA_TYPE_BOOLEAN.SEND_VISUAL, PARA_TYPE_BOOLEAN.SEND_ACOUSTICS, PARA_TYPE_BOOLEAN.SEND_COMMENT,
                                                   PARA_TYPE_BOOLEAN.SEND_EFFORT, PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL, PARA_TYPE_BOOLEAN.SEND_ESTPOS))
        Finally
            peer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ARecordWithTooFewFieldsIsIgnored()
        Station(47050, Sub(f)
                           Using c As TcpClient = Join(f, 47050)
                               ' This visual line has too few fields. Today is joined in with the
                               ' current culture's date format, the same as in the comment line
                               ' below.
                               Send(c, "visual;" & Today & ";10:00:00;" & Today & ";10:00:00;7;47.5;-52.7;90;10;True;Anna;Bridge;" & vbCrLf)
                               UiHelper.Pump(1000)
                               ' The comment line is sent after the bad line. Its arrival shows
                               ' the connection still reads lines after a record is ignored.
                               Send(c, "comments;;;" & Today & ";10:00:00;blow ahead;" & vbCrLf)
                               Assert.True(UiHelper.WaitFor(Function() Has(SYSMOD.DataDB.Comment_Table(Today), "blow ahead")))
                               Assert.Equal(0, SYSMOD.DataDB.Visual_DataTable(Today, "", "").Rows.Count)
                           End Using
                       End Sub)
    End Sub

    ''' <summary>J43: two records in one send are both stored, also when the second ends only in the next send.</summary>
    <Fact>
    Public Sub RecordsArrivingTogetherOrInPartsAreAllStored()
        Station(47007, Sub(f)
                           Using c As TcpClient = Join(f, 47007)
                               ' One write carries a full comments line and the first part of an
                               ' efforts line. The second write finishes the efforts line.
                               Send(c, "comments;;;" & Today & ";10:00:00;blow ahead;" & vbCrLf & "efforts;;;" & Today)
                               UiHelper.Pump(300)
                               Send(c, ";10:00:00;Searching;" & vbCrLf)
                               ' The effort can be found only if the two parts were joined before
                               ' the line was split into fields.
                               Assert.True(UiHelper.WaitFor(Function() Has(SYSMOD.DataDB.Effort_Table(Today), "Searching")))
                               Assert.True(Has(SYSMOD.DataDB.Comment_Table(Today), "blow ahead"))
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub ChatGoesBothWays()
        Dim peer As New TcpListener(IPAddress.Loopback, 47061)
        peer.Start()
        Try
            Station(47060, Sub(f)
                               Using c As TcpClient = AcceptPeer(f, peer), other As TcpClient = Join(f, 47060)
                                   ' The text contains ";", the protocol's field separator.
                                   f.TextBox63.Text = "whale;ahead"
                                   Raise(f.TextBox63, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                   ' The outgoing chat line carries the text with its ";" turned
                                   ' into a space, while the window's own list keeps the text as
                                   ' typed.
                                   Assert.Equal("chat;" & Host & ";whale ahead;" & vbCrLf, Receive(c))
                                   Send(other, "chat;peer;seen it;" & vbCrLf)
                                   Assert.True(UiHelper.WaitFor(Function() Lines(f.ListBox2).Contains("peer> seen it")))
                                   Assert.Contains(Host & "> whale;ahead", Lines(f.ListBox2))
                               End Using
                           End Sub, Sub(s) AddPeer(s, 47061, PARA_TYPE_BOOLEAN.SEND_CHAT))
        Finally
            peer.Stop()
        End Try
    End Sub

    ''' <summary>J43, J50: the server status and a joined station's chat line are shown from the window's own thread.</summary>
    <Fact>
    Public Sub AJoinedStationsStatusAndChatShowOnTheWindowsThread()
        Station(47005, Sub(f)
                           ' body runs on the window's thread, so the current thread here is the
                           ' one the handlers compare against.
                           Dim ui As Threading.Thread = Threading.Thread.CurrentThread, others As Integer = 0
                           ' Each event raised from any other thread adds one to others. The test
                           ' expects none.
                           AddHandler f.SClient.Label1.TextChanged, Sub() If Threading.Thread.CurrentThread IsNot ui Then others += 1
                           AddHandler f.ListBox2.SelectedIndexChanged, Sub() If Threading.Thread.CurrentThread IsNot ui Then others += 1
                           Using c As TcpClient = Join(f, 47005)
                               Send(c, "chat;peer;seen it;" & vbCrLf)
                               Assert.True(UiHelper.WaitFor(Function() Lines(f.ListBox2).Contains("peer> seen it")))
                           End Using
                           Assert.Equal(0, others)
                       End Sub)
    End Sub

    <Fact>
    Public Sub IshmaelLinksUpAndTakesUtcUntilItSaysOk()
        Using ish As New Devices.IshmaelHost(47071, 2.5)
            Station(47070, Sub(f)
                               Assert.True(UiHelper.WaitFor(Function() ish.Log.Any(Function(l) l.StartsWith("WTConnected;WTVersion;"))))
                               ' Log(0) is the first line the window sent, so the window announced
                               ' it was connecting before anything else.
                               Assert.Equal("WTConnecting;", ish.Log(0))
                               Assert.True(UiHelper.WaitFor(Function() CStr(f.DataGrid2.Item(1, 3)) = "True"))
                               Assert.Equal(2.5F, SYSMOD.IshIPs(0).Ishmael_Version)
                               ish.RequestUtc()
                               Assert.True(UiHelper.WaitFor(Function() ish.ClockUtc.HasValue))
                               ' The clock the window sent must lie within -1 to 5 seconds of the
                               ' test's own UTC time.
                               Assert.InRange((Date.UtcNow - ish.ClockUtc.Value).TotalSeconds, -1, 5)
                               UiHelper.Pump(1500)
                               ' After another 1.5 s, exactly one "UTCUpdate;False;" line is
                               ' logged for the single request made.
                               Assert.Single(ish.Log, Function(l) l.StartsWith("UTCUpdate;False;"))
                           End Sub, Sub(s) s.Add_PARAMETERS(PARA_TYPE.ISHMAEL_IP, "127.0.0.1:47071"))
        End Using
    End Sub

    <Fact>
    Public Sub IshmaelBearingAndPositionPlaceDetections()
        Using ish As New Devices.IshmaelHost(47081)
            Station(47080, Sub(f)
                               Assert.True(UiHelper.WaitFor(Function() SYSMOD.IshIPs(0).Connected))
                               ' CheckBox1 is checked first. The tests here show a bearing being
                               ' saved to the acoustics table with it checked.
                               f.CheckBox1.Checked = True
                               ish.NewBearing(-40, 1104516001, 1104516234, 25, 50, False, "one.wav", 10, 1500, "beamforming", "fin")
                               Assert.True(UiHelper.WaitFor(Function() Has(SYSMOD.DataDB.Acoustics_Table(True, Today), "one.wav")))
                               ' The bearing was sent as -40 and the box shows "40".
                               Assert.Equal("40", f.TextBox62.Text)
                               Assert.True(f.RadioButton3.Checked)
                               ish.NewPosition(3000, 4000, 1104516001, 1104516234, 25, 50, "two.wav", 10, 1500, "hyperbolic", "fin")
                               Assert.True(UiHelper.WaitFor(Function() Has(SYSMOD.DataDB.Acoustics_Table(True, Today), "two.wav")))
                               Dim row As DataRow = SYSMOD.DataDB.Acoustics_Table(True, Today).Rows.Cast(Of DataRow).Single(Function(r) r("File") = "two.wav")
                               ' 3000 and 4000 form a 3-4-5 triangle. The expected bearing 36.87
                               ' is atan(3000/4000) in degrees, and the expected distance 5.0 is
                               ' the hypotenuse 5000 divided by 1000.
                               Assert.Equal(36.87, CDbl(row("Bearing")), 2)
                               Assert.Equal(5.0F, row("Distance"))
                               Assert.True(f.RadioButton1.Checked)
                           End Sub, Sub(s) s.Add_PARAMETERS(PARA_TYPE.ISHMAEL_IP, "127.0.0.1:47081"))
        End Using
    End Sub

    <Fact>
    Public Sub ShowLocationGoesToIshmaelFromBothAcousticsGrids()
        Dim a As DataDBB.ACOUST_PARAM
        a.DateUTC = Today : a.TimeUTC = #1:00:00 PM# : a.DateNow = Today : a.TimeNow = #10:00:00 AM#
        a.ContactType = "Click" : a.ContactID = "A1" : a.RecordFile = "cetac.wav"
        a.RecordStart = 1104516001 : a.RecordEnd = 1104516234 : a.LowFreq = 25 : a.HighFreq = 50
        ' Phones_XYZ is 2 by 2. In the ShowLoc line below, the part "2;2;0;0;0;-100;" is
        ' Phones_Number, then Phones_Dimensions, then the coordinates row by row.
        a.Phones_Number = 2 : a.Phones_Dimensions = 2 : a.Phones_XYZ = New Single(,) {{0, 0}, {0, -100}}
        Using ish As New Devices.IshmaelHost(47091)
            Station(47090, Sub(f)
                               Dim show As String = "ShowLoc;1104516001;1104516234;25;50;cetac.wav;2;2;0;0;0;-100;"
                               Assert.True(UiHelper.WaitFor(Function() SYSMOD.IshIPs(0).Connected))
                               ShowTab(f.DataGrid6)
                               ' Row 0 is the record stored through the data callback before the
                               ' window opened.
                               f.DataGrid6.CurrentRowIndex = 0
                               f.MenuItem113.PerformClick()
                               Assert.True(UiHelper.WaitFor(Function() ish.Log.Contains(show)))
                               f.MenuItem16.PerformClick()
                               Dim vd As View_Data = Application.OpenForms.OfType(Of View_Data)().Single()
                               Try
                                   vd.CheckBox4.Checked = True
                                   vd.DataGrid1.CurrentRowIndex = 0
                                   vd.MenuItem11.PerformClick()
                                   ' Both grids must send the identical line, so the log must hold
                                   ' it exactly twice.
                                   Assert.True(UiHelper.WaitFor(Function() ish.Log.Count(Function(l) l = show) = 2))
                               Finally
                                   ' The View_Data window is closed in Finally so it is not left
                                   ' open for later tests.
                                   vd.Close()
                               End Try
                           End Sub, Sub(s) s.Add_PARAMETERS(PARA_TYPE.ISHMAEL_IP, "127.0.0.1:47091"), Sub(d) d.ADD_ACOUSTICS(a))
        End Using
    End Sub

    <Fact>
    Public Sub SerialIshmaelBearingFillsTheBoxAndIsSavedWithCheckBox1()
        Using ish As Devices.LineServer = Devices.IshmaelSerial.Start(47095, 123.5)
            ' This variable pairs the COM95 name stored in the preferences with the line server's
            ' address. Finally clears it so later tests do not see it.
            Environment.SetEnvironmentVariable("WHALETRACK_COM95", "127.0.0.1:47095")
            Try
                Station(47094, Sub(f)
                                   f.CheckBox1.Checked = True
                                   ' Without a window manager (Xvfb) Mono raises no Activated: raise it as activation does.
                                   UiHelper.Activate(f)
                                   Assert.True(UiHelper.WaitFor(Function() f.TextBox62.Text = "123.5"))
                                   Assert.Equal("Ishmael: Listening", f.GroupBox14.Text)
                                   ' 123.5F is a Single, to match the stored column, because Has
                                   ' compares with Object.Equals.
                                   Assert.True(Has(SYSMOD.DataDB.Acoustics_Table(True, Today), 123.5F))
                                   ' This wait is given a timeout of 3000.
                                   Assert.True(UiHelper.WaitFor(Function() Lines(f.ListBox2).Contains("Received New Bearing information from Ishmael!"), 3000))
                               End Sub, Sub(s) s.Edit_PREFS_STRING(PREFS_TYPE_STRING.ISHMAEL_PORT, "COM95"))
            Finally
                Environment.SetEnvironmentVariable("WHALETRACK_COM95", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DepthSounderFillsTheDepthBox()
        Using sounder As Devices.LineServer = Devices.Depth.Start(47097, 12.5)
            ' COM97 is paired here with the depth line server's address. As with COM95, the
            ' variable is cleared in Finally.
            Environment.SetEnvironmentVariable("WHALETRACK_COM97", "127.0.0.1:47097")
            Try
                Station(47096, Sub(f)
                                   ShowTab(f.Button12)
                                   ' The port name is typed into the box before Button12 is
                                   ' clicked, so that click uses COM97.
                                   f.TextBox65.Text = "COM97"
                                   f.Button12.PerformClick()
                                   Assert.True(UiHelper.WaitFor(Function() f.TextBox15.Text = "12.5"))
                               End Sub)
            Finally
                Environment.SetEnvironmentVariable("WHALETRACK_COM97", Nothing)
            End Try
        End Using
    End Sub
End Class
