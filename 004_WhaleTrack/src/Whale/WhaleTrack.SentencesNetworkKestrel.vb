' Wires the form to a GPS receiver, a peer network client and the K40001 instrument. GPS sentences
' arrive from the receiver's events or as text through Incoming_GPS_Sentence; each one is recorded
' with AddSentence and can be forwarded to clients. LocalTimeTimer drives a periodic refresh: it
' updates clocks and the countdown, copies K40001 readings, hides expired bearing lines from the
' map, and restarts array-position work once a GPS fix exists. Peer messages, chat and per-peer
' send flags go through ListBox2 and DataGrid2. Every K40001 menu action first opens the port
' through StartKestrel and records success in the shared KestrelOpen flag.
Imports System.Math
Imports System.Net.Sockets
Imports System.Threading
Imports WindowsControlLibrary3
Imports WindowsApplication41.GPS_NMEA
Imports System.Timers.Timer
Imports StormSource.Gps
Imports StormSource.NmeaSentence
Imports WhaleTrack.Whale
Imports WhaleTrack.Whale.Client

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This handles both recognized and unrecognized sentences, so sentences the parser could not
    ''' classify are recorded and forwarded the same way. The sentence and its type are stored in
    ''' the shared fields before AddSentence runs.
    ''' </summary>
    Private Sub GpsReceiver_SentenceReceived(ByVal sender As Object, ByVal e As StormSource.Gps.SentenceEventArgs) Handles GpsReceiver.SentenceReceived, GpsReceiver.UnrecognizedSentenceReceived
        CurrentSentence = e.Sentence
        CurrentSentenceType = e.Type
        AddSentence()

        ' Forwarding happens after local handling and sends the raw sentence text, not the parsed
        ' type.
        If SYSMOD.GPSSend Then SClient.Send_GPSSTRING_To_Clients(e.Sentence)
    End Sub
    ''' <summary>
    ''' Text from outside a port goes to the same GpsReceiver, so whatever it makes of the text
    ''' reaches the same event handlers as port data.
    ''' </summary>
    Public Sub Incoming_GPS_Sentence(ByVal inGPSStr As String)
        GpsReceiver.Parse(inGPSStr)
    End Sub

    Private Sub ParseINFO()
        Try
        Catch ex As Exception
            Stop
        End Try
    End Sub
    ''' <summary>
    ''' This uses the same default Now.ToString format as the timer handler, so both writers of
    ''' LocalTime show identical text.
    ''' </summary>
    Public Sub UpdateLocalTime()
        LocalTime.Text = Now.ToString
    End Sub

    Public Sub UpdateGpsTime()
    End Sub

#Region "GpsReceiver Properties"
    ''' <summary>
    ''' On Error Resume Next skips any failing statement and carries on with the next, so an error
    ''' in one display or map step does not stop the later steps in the same tick.
    ''' </summary>
    Private Sub LocalTimeTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles LocalTimeTimer.Elapsed

        On Error Resume Next

        LocalTime.Text = Now.ToString

        If DoENVTime = True Then


            ' Once NextEnvTime is reached the label stops at zero instead of counting into
            ' negative time.
            If Now >= NextEnvTime Then
                Label38.Text = "Time to next Environmental: " & "00:00:00"
            Else
                ' The gap is taken as a fraction of a day and turned back into a time of day. For
                ' example, NextEnvTime 10:30:00 with Now 10:12:15 leaves 0.01233 days, which
                ' formats as 00:17:45. Only the time-of-day part is shown, so whole days are
                ' dropped.
                Label38.Text = "Time to next Environmental: " & _
                                            (DateTime.FromOADate(NextEnvTime.ToOADate - Now.ToOADate)).ToString("HH:mm:ss")
            End If
        Else
            Label38.Text = "Timer is off"
        End If

        ' K40001 readings are copied only after a successful StartKestrel has set KestrelOpen, and
        ' each reading only while its menu item is checked. They are read again on every tick.
        If KestrelOpen = True Then
            If MenuItem58.Checked = True Then
                TextBox19.Text = K40001.Current_Wind_Speed
            End If
            If MenuItem60.Checked = True Then
                TextBox21.Text = K40001.Current_Temperature
            End If
            If MenuItem59.Checked = True Then
                TextBox22.Text = K40001.Current_Pressure
            End If
        End If


        ' While the box is checked, the date and time boxes follow the local clock on every tick.
        ' The date shows as a two-digit day, a short month name and a two-digit year.
        If CheckBox6.Checked = True Then

            'make highly risky assumptions that the clock has not changed too much

            TextBox42.Text = Format(Today, "dd-MMM-yy")
            TextBox43.Text = Format(TimeOfDay, "HH:mm:ss")
        End If
        If CheckBox2.Checked = True Then
            TextBox6.Text = Format(Today, "dd-MMM-yy")
            TextBox7.Text = Format(TimeOfDay, "HH:mm:ss")


        End If

        ' Rows.Count is never negative, so the first half always holds and the call depends only
        ' on whether Obj_Info is running.
        If VDataTable.Rows.Count >= 0 And Not (Obj_Info.IsAlive) Then
            Obj_Info.Start()
        End If

        Dim h As Integer
        Dim n As Integer
        Dim dtimeA As DateTime
        Dim dtimeB As DateTime

        ' Clears acoustic bearing lines older than AcoustLineTime. For a line dated today, the
        ' cutoff is the current time of day minus AcoustLineTime. For example, with AcoustLineTime
        ' 00:30:00 at 10:00:00 the cutoff is 09:30:00, so a line timed 09:20:00 is cleared. Before
        ' AcoustLineTime has passed in the day the cutoff is midnight.
        For h = 0 To UBound(AHand)
            ' Lines dated before today take the ElseIf branch: they are cleared once today's clock
            ' passes AcoustLineTime. The zero-padded HH:mm:ss strings sort in the same order as
            ' the times they hold.
            If DateTime.Compare(AHand(h).AcoDate, Today) = 0 Then
                ' Formatting to HH:mm:ss and converting back strips the date and any fractional
                ' seconds. Both values then sit on the same base date, so Compare looks only at
                ' the time of day.
                dtimeA = CDate(Format(AHand(h).AcoTime, "HH:mm:ss"))
                dtimeB = CDate(Format(DateTime.FromOADate(Math.Max(0, TimeOfDay.ToOADate - AcoustLineTime.ToOADate)), "HH:mm:ss"))
                If DateTime.Compare(dtimeB, dtimeA) > 0 Then
                    ' IsShown makes ClearDrawing run only once per line, and later ticks skip
                    ' lines that are already hidden.
                    If AHand(h).IsShown Then
                        AxMap1.ClearDrawing(AHand(h).AcoHand)

                        AHand(h).IsShown = False
                    End If
                End If
            ElseIf Format(TimeOfDay, "HH:mm:ss") > Format(AcoustLineTime, "HH:mm:ss") Then
                If AHand(h).IsShown Then
                    AxMap1.ClearDrawing(AHand(h).AcoHand)

                    AHand(h).IsShown = False
                End If
            End If

        Next

        ' Each track's Hand array gets the same expiry rule as AHand. UBound needs every
        ' TrackHand(n).Hand array to be allocated.
        For n = 0 To UBound(TrackHand)
            For h = 0 To UBound(TrackHand(n).Hand)
                If DateTime.Compare(TrackHand(n).Hand(h).AcoDate, Today) = 0 Then
                    dtimeA = CDate(Format(TrackHand(n).Hand(h).AcoTime, "HH:mm:ss"))
                    dtimeB = CDate(Format(DateTime.FromOADate(Math.Max(0, TimeOfDay.ToOADate - AcoustLineTime.ToOADate)), "HH:mm:ss"))
                    If DateTime.Compare(dtimeB, dtimeA) > 0 Then
                        If TrackHand(n).Hand(h).IsShown Then
                            AxMap1.ClearDrawing(TrackHand(n).Hand(h).AcoHand)
                            TrackHand(n).Hand(h).IsShown = False
                        End If
                    End If
                ElseIf Format(TimeOfDay, "HH:mm:ss") > Format(AcoustLineTime, "HH:mm:ss") Then
                    If TrackHand(n).Hand(h).IsShown Then
                        AxMap1.ClearDrawing(TrackHand(n).Hand(h).AcoHand)
                        TrackHand(n).Hand(h).IsShown = False
                    End If
                End If
            Next
        Next

        ' This is refreshed on every tick from the receiver's fix state and gates the three
        ' restart blocks below.
        SYSMOD.GPS_Connected = GpsReceiver.IsFixObtained

        'Enabling the tracking hydrophone


        If SYSMOD.GPS_Connected And Not (Timer1.Enabled) And Not (AAHead) Then

            ' With a fix, Timer1 idle and AAHead off, the AvgHead thread is aborted and Timer1 is
            ' restarted at 500 ms. Array positioning thus moves from the thread to the timer.
            Timer1.Stop()
            AvgHead.Abort()

            ListBox2.Items.Add("Reenabling Array")
            Timer1.Interval = 500
            Timer1.Start()

        End If
        'Last Seen or Direction is set
        If SYSMOD.GPS_Connected And Not (AvgHead.IsAlive) And AAHead Then
            ' With AAHead on, Timer1 is stopped and a new thread object is built, because a Thread
            ' that has finished cannot be started again. IsBackground keeps it from holding the
            ' process open at exit.
            Timer1.Stop()
            If Not AvgHead.IsAlive Then
                ListBox2.Items.Add("Reenabling Avg Array")
                AvgHead = New Threading.Thread(AddressOf Array_Position)
                AvgHead.Name = "Acoustics AVGHEAD"
                AvgHead.IsBackground = True
                AvgHead.Start()

            End If


        End If
        'Renable Marker On Boat layer


        If SYSMOD.GPS_Connected And Not (ShipTimer.Enabled) Then

            ' The ship timer is only switched on here, never off, so it keeps running after the
            ' fix is lost.
            ShipTimer.Enabled = True

        End If


    End Sub

    ''' <summary>
    ''' The GPS UTC time is shown in local time. With SYNCGPS set, the local clock is reset from GPS
    ''' during minutes 5, 11, 20, 30, 40 and 55 of each hour.
    ''' </summary>
    Private Sub GpsReceiver_UTCDateTimeChanged(ByVal sender As Object, ByVal e As StormSource.Gps.DateTimeEventArgs) Handles GpsReceiver.UtcDateTimeChanged
        UTCDateTime.Text = GpsReceiver.UtcDateTime.ToLocalTime.ToString
        Label25.Text = "Status: GPS date/time has changed."


        If SYNCGPS Then
            Select Case GpsReceiver.UtcDateTime.Minute
                Case 5, 11, 20, 30, 40, 55
                    ' Going through ToLongTimeString keeps only the time of day, so only the time
                    ' is set and the date is left alone.
                    TimeOfDay = CDate(GpsReceiver.UtcDateTime.ToLocalTime.ToLongTimeString)
                    ' The event can fire many times within one listed minute. The clock is set
                    ' each time, but SendOnce lets Send_UTC_UPDATE go out only once. For example,
                    ' several events at 10:05 send one update, and any event at 10:06 re-arms
                    ' SendOnce.
                    If SendOnce Then
                        SClient.Send_UTC_UPDATE()
                        SendOnce = False
                    End If

                Case Else
                    SendOnce = True

            End Select
        End If
    End Sub

#Region "GpsReceiver - Device Information"

    ''' <summary>
    ''' All five device events funnel into one refresh. Invoke runs it on the form's thread and
    ''' waits until it has finished.
    ''' </summary>
    Private Sub GpsReceiver_DeviceIdentified(ByVal sender As Object, ByVal e As StormSource.Gps.DeviceEventArgs) Handles GpsReceiver.DeviceIdentified
        MyBase.Invoke(New EventHandler(AddressOf UpdateDeviceInformation))
    End Sub

    Private Sub GpsReceiver_ProtocolChanged(ByVal sender As Object, ByVal e As StormSource.Gps.DeviceEventArgs) Handles GpsReceiver.ProtocolChanged
        MyBase.Invoke(New EventHandler(AddressOf UpdateDeviceInformation))
    End Sub

    Private Sub GpsReceiver_ManufacturerChanged(ByVal sender As Object, ByVal e As StormSource.Gps.DeviceEventArgs) Handles GpsReceiver.ManufacturerChanged
        MyBase.Invoke(New EventHandler(AddressOf UpdateDeviceInformation))
    End Sub

    Private Sub GpsReceiver_ProductNameChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.ProductNameChanged
        MyBase.Invoke(New EventHandler(AddressOf UpdateDeviceInformation))
    End Sub

    Private Sub GpsReceiver_BatteryLifeChanged(ByVal sender As Object, ByVal e As StormSource.Gps.TimeSpanEventArgs) Handles GpsReceiver.BatteryLifeChanged
        MyBase.Invoke(New EventHandler(AddressOf UpdateDeviceInformation))
    End Sub

    ''' <summary>
    ''' Copies each device property and capability into Device_Info. If a getter throws, the
    ''' exception is dropped: fields already assigned keep their new values, and the rest keep their
    ''' old ones.
    ''' </summary>
    Private Sub UpdateDeviceInformation(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Device_Info.Manufactor = GpsReceiver.Device.Manufacturer.ToString
            Device_Info.DeviceName = GpsReceiver.Device.Name
            Device_Info.SoftwareVersion = GpsReceiver.Device.SoftwareVersion
            Device_Info.Protocol = GpsReceiver.Device.Protocol.ToString
            Device_Info.BatteryLife = GpsReceiver.Device.BatteryLife.ToString
            Device_Info.SupportsWayPointAddress = GpsReceiver.Device.SupportsWaypointAddress
            Device_Info.SupportsWayAltitude = GpsReceiver.Device.SupportsWaypointAltitude
            Device_Info.SupportsWaypointCity = GpsReceiver.Device.SupportsWaypointCity
            Device_Info.SupportsWaypointColor = GpsReceiver.Device.SupportsWaypointColor
            Device_Info.SupportsWaypointComment = GpsReceiver.Device.SupportsWaypointComment
            Device_Info.SupportsWaypointCountry = GpsReceiver.Device.SupportsWaypointCountry
            Device_Info.SupportsWayIntersectingRoad = GpsReceiver.Device.SupportsWaypointIntersectingRoad
            Device_Info.SupportsWayDepth = GpsReceiver.Device.SupportsWaypointDepth
            Device_Info.SupportsWayDisplaymode = GpsReceiver.Device.SupportsWaypointDisplayMode
            Device_Info.SupportsWayFacility = GpsReceiver.Device.SupportsWaypointFacility
            Device_Info.SupportsWaypointState = GpsReceiver.Device.SupportsWaypointState
            Device_Info.SupportsWaypointSymbol = GpsReceiver.Device.SupportsWaypointSymbol
            Device_Info.WayPointSymbols = GpsReceiver.Device.GetSymbols()
            Device_Info.WayPointColors = GpsReceiver.Device.GetColors()
            Device_Info.WayPointDisplayMode = GpsReceiver.Device.GetDisplayModes()
        Catch ex As Exception

        End Try
    End Sub
#End Region
#End Region

#Region "Incoming Data and Chat functions overloaded from the SClient event"

    ''' <summary>
    ''' The first comma-separated field, trimmed and lowercased, picks the action. Any other first
    ''' field is stripped of "$" and "#" and, if it is then numeric, is taken as a bearing. For
    ''' example, "$123.50#,x" yields 123.5 in TextBox62.
    ''' </summary>
    Private Function IncomingData(ByVal inStr As String)
        ' Missing or empty input is ignored before Split, so ParseIt(0) always exists below.
        If IsNothing(inStr) Or inStr = "" Then Exit Function
        Dim ParseIt() As String, FirstPass As String

        ParseIt = Split(inStr, ",")

        FirstPass = LCase(ParseIt(0).Trim)

        Select Case FirstPass
            Case "newbearing"
                ListBox2.Items.Add("Received New Bearing information from Ishmael!")
                ListBox2.Items.Add(inStr)
            Case "newposition"
                ListBox2.Items.Add("Received New Position information from Ishmael!")
                ListBox2.Items.Add(inStr)
            Case Else
                Dim tp As String = ParseIt(0).Replace("$", "")
                tp = tp.Replace("#", "")
                If IsNumeric(tp) Then
                    TextBox62.Text = CSng(tp)
                    ' Save_Acoustics runs only while CheckBox1 is checked. The group caption shows
                    ' "New Bearing" for the duration of the save, then returns to "Listening".
                    If CheckBox1.Checked Then
                        GroupBox14.Text = "Ishmael: New Bearing"
                        Save_Acoustics()
                        GroupBox14.Text = "Ishmael: Listening"
                    End If

                Else
                    ListBox2.Items.Add("Received unknown information from Ishmael!")
                    ListBox2.Items.Add(inStr)

                End If

        End Select

    End Function

    ''' <summary>
    ''' Binds the grid to the table's default view. A binding error is written to ListBox2 rather
    ''' than raised.
    ''' </summary>
    Public Function UpdateIPDatatable(ByVal inData As System.Data.DataTable)
        Try
            DataGrid2.DataSource = inData.DefaultView
        Catch ex As Exception
            ListBox2.Items.Add(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Pressing Enter echoes the line locally with MyIPName as prefix, selects it so the list
    ''' scrolls, and sends it with every ";" turned into a space.
    ''' </summary>
    Private Sub TextBox63_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox63.KeyDown

        Select Case e.KeyData
            Case Keys.Enter
                ListBox2.Items.Add(MyIPName & "> " & TextBox63.Text)
                ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                SClient.Send_Chat_To_Clients(MyIPName, TextBox63.Text.Replace(";", " "))
                TextBox63.Text = ""

                ' Only one oldest entry is removed per message. This trims the list back toward 50
                ' but does not bring it down to 50 if other code has added several items.
                If ListBox2.Items.Count > 50 Then
                    ListBox2.Items.RemoveAt(0)

                End If


        End Select

    End Sub

    ''' <summary>
    ''' Chat from peers goes into the same list and is trimmed the same way as local chat.
    ''' </summary>
    Public Function AddToChat(ByVal inIpName As String, ByVal inChat As String)
        ListBox2.Items.Add(inIpName & "> " & inChat)
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

        If ListBox2.Items.Count > 50 Then
            ListBox2.Items.RemoveAt(0)

        End If


    End Function

    ''' <summary>
    ''' Both items start disabled. With a row selected, column 3 reading "True" enables Disconnect
    ''' (MenuItem72) and "False" enables Connect (MenuItem71); any other value leaves both off.
    ''' </summary>
    Private Sub SClientContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles SClientContext.Popup
        Dim row As Integer
        row = DataGrid2.CurrentRowIndex
        MenuItem72.Enabled = False
        MenuItem71.Enabled = False
        If row >= 0 Then
            Select Case DataGrid2.Item(row, 3)
                Case "True"
                    MenuItem72.Enabled = True
                Case "False"
                    MenuItem71.Enabled = True
            End Select
        End If

    End Sub

    Private Sub MenuItem71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem71.Click 'Connect
        Dim row As Integer
        row = DataGrid2.CurrentRowIndex
        If row >= 0 Then
            ' Columns 1 and 2 of the selected row identify the peer. The same pair, joined with
            ' ":", is the key the send flags are stored under in DataGrid2_Click.
            SClient.Try_Connect(DataGrid2.Item(row, 1), DataGrid2.Item(row, 2))
        End If

    End Sub

    Private Sub MenuItem72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem72.Click 'Disconnect
        Dim row As Integer
        row = DataGrid2.CurrentRowIndex
        If row >= 0 Then
            SClient.Try_Disconnect(DataGrid2.Item(row, 1), DataGrid2.Item(row, 2))
        End If
    End Sub

    Public Sub UpdateServerStatus(ByVal inStatus As String)
        Label39.Text = inStatus
    End Sub

    ''' <summary>
    ''' Clicking columns 4 to 11 flips that row's Boolean and stores it under "&lt;column
    ''' 1&gt;:&lt;column 2&gt;". For example, clicking column 7 on a row holding A and B sets
    ''' SEND_ENVIRONMENTAL for key "A:B". Columns 0 to 3 do nothing.
    ''' </summary>
    Private Sub DataGrid2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid2.Click
        Dim row As Integer, col As Integer, Value As Boolean
        row = DataGrid2.CurrentRowIndex
        col = DataGrid2.CurrentCell.ColumnNumber

        If col <= 3 Then
            Exit Sub

        End If

        If row >= 0 Then
            Select Case col
                Case 4
                    Value = Not DataGrid2.Item(row, 4)
                    ' The value is saved before the cell is updated, so if SET_BOOLEAN_PARA
                    ' throws, the grid keeps its old value.
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_ACOUSTICS, Value)
                    DataGrid2.Item(row, 4) = Value

                Case 5
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_VISUAL, Value)
                    DataGrid2.Item(row, col) = Value

                Case 6
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_COMMENT, Value)
                    DataGrid2.Item(row, col) = Value

                Case 7
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL, Value)
                    DataGrid2.Item(row, col) = Value

                Case 8
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_EFFORT, Value)
                    DataGrid2.Item(row, col) = Value

                Case 9
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_CHAT, Value)
                    DataGrid2.Item(row, col) = Value

                Case 10
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_ESTPOS, Value)
                    DataGrid2.Item(row, col) = Value

                Case 11
                    Value = Not DataGrid2.Item(row, col)
                    SysDB.SET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, DataGrid2.Item(row, 1) & ":" & DataGrid2.Item(row, 2), SysDBB.PARA_TYPE_BOOLEAN.SEND_GPS, Value)
                    DataGrid2.Item(row, col) = Value

            End Select

        End If

    End Sub


    ''' <summary>
    ''' The port number is read from preferences on every call, so a changed preference takes effect
    ''' on the next open. The result is whatever StartKPort returns.
    ''' </summary>
    Private Function StartKestrel() As Boolean
        K40001.Com_Port = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.KESTREL_PORT)

        Return K40001.StartKPort
    End Function
#Region "Kestrel Form Events"

    ''' <summary>
    ''' Every K40001 menu handler below follows this pattern. KestrelOpen is set only when
    ''' StartKestrel succeeds, so after a failed open the flag stays False and the next action tries
    ''' again.
    ''' </summary>
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Dim a As String

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        'get date and time

        a = K40001.SetDateTimeNOW


    End Sub

    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Dim d As DateTime, t As DateTime

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        'get date and time
        K40001.GetDateTime(d, t)
        ' Both values are shown with default DateTime formatting, so each line carries a full date
        ' and time.
        MsgBox("Date: " & d & vbCrLf & "Time: " & t)

    End Sub

    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        Dim a As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If

        a = K40001.Parameters_Imperial_USDate


    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        Dim a As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If

        a = K40001.Parameters_Metric_NonUSDATE


    End Sub

    Private Sub MenuItem43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        Dim inS() As String, tS As String

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        'Get Information

        inS = K40001.Identification

        ' Each identification line is joined with CRLF. tS starts as Nothing, which concatenation
        ' treats as an empty string.
        For i = 0 To UBound(inS)
            tS = tS & inS(i) & vbCrLf
        Next

        MsgBox(tS)


    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim inS As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If

        inS = K40001.ClearDataLog

        ' Only the exact lowercase reply "ok" counts as success; any other reply is reported as a
        ' possible error.
        If inS = "ok" Then
            MsgBox("Data Log Cleared!")
        Else
            MsgBox("Possible error in clearing data log!")
        End If


    End Sub

    Private Sub MenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
        Dim inD(,) As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        'get data
        If MsgBox("Downloading the data log can take up to 2 minutes!" & vbCrLf & "Do you want to proceed?", vbYesNo) = vbYes Then
            inD = K40001.DownloadDataLog


        End If


    End Sub

    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        Dim res As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        ' Calibration is restored only after an explicit Yes; No leaves the instrument untouched.
        If MsgBox("Are you sure you want to restore all calibration parameters?", vbYesNo) = vbYes Then
            res = K40001.Parameters_Restore_Calibration_Data


        End If

    End Sub

    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        Dim res As String

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        If MsgBox("Are you sure you want to restore pressure to default?", vbYesNo) = vbYes Then
            res = K40001.Reset_Pressure_To_Default


        End If

    End Sub

    Private Sub MenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem39.Click
        Dim res As String
        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        If MsgBox("Are you sure you want to restore humidity to default?", vbYesNo) = vbYes Then
            res = K40001.Reset_Humidity_To_Default


        End If

    End Sub

    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        Dim inS As String

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If

        ' The stated range and resolution are only in the prompt text. The code checks only that
        ' the input is numeric before passing it to Calibrate_Pressure as a Single.
        inS = InputBox("Please input current presssure value (0.1 hPa resolution, range is 3000 to 11000", "", )
        If IsNumeric(inS) Then
            If MsgBox("You are about to change the calibration Pressure value." _
                       & "Are you sure you want to proceed?", vbYesNo) = vbYes Then _
                             K40001.Calibrate_Pressure(CSng(inS))
        End If


    End Sub

    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        Dim inS As String

        If Not KestrelOpen Then
            If Not StartKestrel() Then Exit Sub
            KestrelOpen = True
        End If
        ' As with pressure, only IsNumeric is checked. A zero typed in still reaches
        ' Calibrate_RH_Point1 after confirmation, so the cancelling that the prompt describes is
        ' left to K40001.
        inS = InputBox("Please input expected humidity to 0.1%. Range is 50 to 950. Zero values will cancel the calibration process.", "", )
        If IsNumeric(inS) Then
            If MsgBox("You are about to change the calibration RH1 Point value." _
                       & "Are you sure you want to proceed?", vbYesNo) = vbYes Then _
                   K40001.Calibrate_RH_Point1(CSng(inS))
        End If

    End Sub

#End Region

#End Region

End Class
End Namespace
