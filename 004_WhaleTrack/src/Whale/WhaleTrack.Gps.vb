' Connects a GPS receiver component to the whale-tracking form. StartTheGPS reads the port from
' preferences, starts device detection, and launches a ship-drawing thread plus either a heading
' thread or Timer1. Receiver events then refresh the status label, readouts, satellite list, chart
' frame and the GPSBUFF buffer. ShipTimer is switched on once a fix exists and off when the fix or
' device is lost; each tick writes one ship point to DataDB. CurHead is shared by the handlers
' that buffer, show and log it, and FirstGPSPt makes the first position after a start reframe the
' chart.
Imports System.Threading
Imports System.Globalization
Imports StormSource.Gps
Imports System.Math
Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick logs one ship point from the receiver's current position, speed and CurHead,
    ''' tagged with the leg that DataDB returns for the same moment.
    ''' </summary>
    Private Sub ShipTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles ShipTimer.Elapsed
        Dim CurTimeDate As DateTime

        ' CurPt holds longitude in x and latitude in y; Add_Ship_Point takes y before x, so
        ' latitude is passed first.
        CurPt.x = Receiver.CurrentPosition.Longitude.DecimalDegrees
        CurPt.y = Receiver.CurrentPosition.Latitude.DecimalDegrees
        ' Now is read once, so the leg lookup and all four stored time forms agree to the same
        ' instant.
        CurTimeDate = Now

        CurLegId = DataDB.Current_Leg_ID(CurTimeDate, CurShipLogTime)

        ' The time goes in four forms: UTC date, UTC date-time, local date and local time of day.
        ' Speed is always stored in km/h whatever the display units. Heading is CurHead, which is
        ' the GPS bearing unless ISHEAD is set.
        DataDB.Add_Ship_Point(CurLegId, CurTimeDate.ToUniversalTime().Date, CurTimeDate.ToUniversalTime(), CurTimeDate.Date, CDate(CurTimeDate.TimeOfDay.ToString), CurPt.y, CurPt.x, CSng(Receiver.CurrentSpeed.ToKilometersPerHour.Value), CSng(CurHead))
    End Sub
#Region "Timer Form Part For GPS"


    ''' <summary>
    ''' The detection, connection and acquisition handlers below only write progress text to Label25
    ''' and change no other state.
    ''' </summary>
    Private Sub GpsReceiver_DeviceDetectionStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.DeviceDetectionStarted
        Label25.Text = "Status: Please wait, detecting GPS devices..."
    End Sub

    Private Sub GpsReceiver_DeviceDetectionCompleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.DeviceDetectionCompleted
        Label25.Text = "Status: GPS device detection has completed."
    End Sub

    Private Sub GpsReceiver_DeviceDetectionAttempted(ByVal sender As Object, ByVal e As DeviceSettingsEventArgs) Handles GpsReceiver.DeviceDetectionAttempted
        Label25.Text = "Status: Attempting connection to " + e.DeviceSettings.ComPort.ToString + " at " & e.DeviceSettings.BaudRate & "..."
    End Sub

    Private Sub GpsReceiver_DeviceDetected(ByVal sender As Object, ByVal e As DeviceSettingsEventArgs) Handles GpsReceiver.DeviceDetected
        Label25.Text = "Status: A GPS device was found on " + e.DeviceSettings.ComPort.ToString + "!"
    End Sub

    ''' <summary>
    ''' Can be called from the UI or, after a GpsException, from its own background thread, so each
    ''' run rereads the port preference and resets FirstGPSPt.
    ''' </summary>
    Private Sub StartTheGPS()
        'Declare Local Variables
        Dim GPSPort As String

        ' An empty preference means no port is set, and the method returns without touching the
        ' receiver or menus.
        GPSPort = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.GPS_PORT)
        If GPSPort = "" Then
            Exit Sub
        End If
        'get portnumber
        If GPSPort.EndsWith(":") Then
            GPSPort = GPSPort.Remove(Len(GPSPort) - 1, 1)
        End If
        If Len(GPSPort) > 3 Then
            GPSPort = GPSPort.Remove(0, 3)
        End If
        ' A leftover such as "COM" (only three characters, so nothing is stripped) is not numeric,
        ' and start is abandoned silently.
        If Not IsNumeric(GPSPort) Then
            Exit Sub
        End If
        'set com port
        GpsReceiver.Device.Settings.ComPort = CInt(GPSPort)
        'set baudrate
        GpsReceiver.Device.Settings.BaudRate = BaudRate.BaudrateAuto
        'set gps detect
        DeviceSettingsDetector.PerformanceMode = DetectionPerformanceMode.Slow
        ' Set before Start so that the first position the new session delivers frames the chart
        ' around the ship.
        FirstGPSPt = True
        DeviceSettingsDetector.DetectionMode = DeviceDetectionMode.FindFirstDevice
        Try
            'start gps
            GpsReceiver.Start()
            ' Menu items are enabled only after Start returns without throwing; StopTHEGPS sets
            ' exactly the opposite states.
            MenuItem23.Enabled = False
            MenuItem24.Enabled = True
            MenuItem45.Enabled = True
            MenuItem46.Enabled = True
            'also draw ship
            DrawShip = New System.Threading.Thread(AddressOf Draw_Current_Ship)
            DrawShip.Name = "Drawing Ship"
            DrawShip.IsBackground = True
            DrawShip.Start()
            ' AAHead picks the heading source: with it set, Array_Position runs on a thread and
            ' GPS positions are not added to GPSBUFF; without it, Timer1 is started at 500 ms.
            If AAHead Then
                'now start average heading calculation
                AvgHead = New System.Threading.Thread(AddressOf Array_Position)
                AvgHead.Name = "Acoustics AVGHEAD"
                AvgHead.IsBackground = True
                AvgHead.Start()
            Else
                Timer1.Interval = 500
                Timer1.Start()
            End If
        Catch Exp As UnauthorizedAccessException

            ' Access errors are shown to the user and not retried, so the menus stay in their
            ' stopped state.
            MessageBox.Show(Exp.ToString, "Cannot Continue Trial", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch Exp As GpsException
            '2nd chance to find gps
            GpsReceiver.Stop()
            GPSSTART = New System.Threading.Thread(AddressOf StartTheGPS)
            GPSSTART.Name = "Starting GPS"
            GPSSTART.IsBackground = True
            GPSSTART.Start()
        End Try

    End Sub

    Private Sub GpsReceiver_Connecting(ByVal sender As Object, ByVal e As DeviceSettingsEventArgs) Handles GpsReceiver.Connecting
        Label25.Text = "Status: Connecting to GPS device on " + e.DeviceSettings.ComPort.ToString + "..."
    End Sub

    ''' <summary>
    ''' ShipTimer starts here only if a fix already exists; otherwise the FixObtained handler starts
    ''' it later.
    ''' </summary>
    Private Sub GpsReceiver_Connected(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.Connected
        Label25.Text = "Status: Connected to GPS device, please wait..."
        If GpsReceiver.IsFixObtained Then
            ShipTimer.Enabled = True
            ShipTimer.Start()

        End If

    End Sub
    ''' <summary>
    ''' True only while a satellite fix is held, not merely while a device is connected.
    ''' </summary>
    Public Function GPS_ON() As Boolean
        GPS_ON = GpsReceiver.IsFixObtained
    End Function

    Private Sub GpsReceiver_Acquiring(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.Acquiring
        Label25.Text = "Status: Please wait while satellite information is gathered..."
    End Sub

    Private Sub GpsReceiver_BaudRateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.BaudRateChanged
    End Sub

    ''' <summary>
    ''' Only the receiver is stopped here; the menus and Timer1 keep their running states, unlike in
    ''' StopTHEGPS.
    ''' </summary>
    Private Sub GpsReceiver_Timeout(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.Timeout
        Label25.Text = "Status: The GPS device did not respond to commands..."
        GpsReceiver.Stop()

    End Sub
    ''' <summary>
    ''' Threads and ShipTimer are not touched here; the Disconnecting and Disconnected handlers stop
    ''' them.
    ''' </summary>
    Private Sub StopTHEGPS()
        GpsReceiver.Stop()
        MenuItem23.Enabled = True
        MenuItem24.Enabled = False
        MenuItem45.Enabled = False
        MenuItem46.Enabled = False
        Timer1.Stop()
    End Sub
    ''' <summary>
    ''' Each helper thread that exists is aborted and its reference cleared, so a later StartTheGPS
    ''' creates fresh threads. An exception at any step is logged to ListBox2 and skips the
    ''' remaining steps, which can leave a later thread running.
    ''' </summary>
    Private Sub GpsReceiver_Disconnecting(ByVal sender As Object, ByVal e As DeviceSettingsEventArgs) Handles GpsReceiver.Disconnecting
        Label25.Text = "Status: Disconnecting from GPS device..."
        Try
            If GPSSTART IsNot Nothing Then
                GPSSTART.Abort()
                GPSSTART = Nothing
            End If
            If DrawShip IsNot Nothing Then
                DrawShip.Abort()
                DrawShip = Nothing
            End If

            Timer1.Stop()
            If AvgHead IsNot Nothing Then
                AvgHead.Abort()
                AvgHead = Nothing
            End If
        Catch ex As Exception
            ListBox2.Items.Add("GPS Drop ERROR: " & ex.Message)
        End Try
    End Sub

    Private Sub GpsReceiver_Disconnected(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.Disconnected
        Label25.Text = "Status: Disconnected from GPS device."
        ' Ends point logging until a fix is reported again.
        ShipTimer.Enabled = False
        ShipTimer.Stop()
    End Sub

    Private Sub GpsReceiver_AltitudeChanged(ByVal sender As Object, ByVal e As DistanceEventArgs) Handles GpsReceiver.AltitudeChanged
        Label25.Text = "Status: Altitude has changed."
        ' The unit follows the machine's region: meters when metric, feet otherwise.
        If RegionInfo.CurrentRegion.IsMetric Then
            Altitude.Text = GpsReceiver.Altitude.ToMeters().ToString()
        Else
            Altitude.Text = GpsReceiver.Altitude.ToFeet().ToString()
        End If

    End Sub

    ''' <summary>
    ''' With ISHEAD set, CurHead comes from elsewhere, and both values are shown as
    ''' "bearing/heading". Without it, CurHead follows the GPS bearing and is what gets logged and
    ''' buffered.
    ''' </summary>
    Private Sub GpsReceiver_BearingChanged(ByVal sender As Object, ByVal e As AzimuthEventArgs) Handles GpsReceiver.BearingChanged
        Label25.Text = "Status: Bearing has changed."
        If ISHEAD = True Then
            ' When ISHEAD is set, CurHead is only displayed here and never overwritten by the GPS
            ' bearing.
            Bearing.Text = GpsReceiver.Bearing.ToString & "/" & CurHead.ToString("000.00")
        Else
            Bearing.Text = GpsReceiver.Bearing.ToString
            CurHead = GpsReceiver.Bearing.DecimalDegrees
        End If
        Direction.Text = GpsReceiver.Bearing.CardinalDirection.ToString


        ' The satellite view always turns with the GPS bearing, even when CurHead comes from
        ' elsewhere.
        SatelliteViewer.Bearing = GpsReceiver.Bearing.DecimalDegrees

        ' CheckBox7 mirrors raw values into text boxes; TextBox47 always receives km/h, whatever
        ' the region.
        If CheckBox7.Checked Then TextBox44.Text = CurHead
        ' Speed is refreshed on bearing changes too, in km/h for metric regions and knots
        ' otherwise.
        If RegionInfo.CurrentRegion.IsMetric Then
            Speed.Text = GpsReceiver.Speed.ToKilometersPerHour.ToString
        Else
            Speed.Text = GpsReceiver.Speed.ToKnots.ToString
        End If
        If CheckBox7.Checked Then TextBox47.Text = GpsReceiver.Speed.ToKilometersPerHour.Value

    End Sub

    ''' <summary>
    ''' Uses the same unit rule as the bearing handler: km/h for metric regions, knots otherwise,
    ''' with km/h always in TextBox47.
    ''' </summary>
    Private Sub GpsReceiver_SpeedChanged(ByVal sender As Object, ByVal e As SpeedEventArgs) Handles GpsReceiver.SpeedChanged
        Label25.Text = "Status: Speed has changed to " + e.Speed.ToString
        If RegionInfo.CurrentRegion.IsMetric Then
            Speed.Text = GpsReceiver.Speed.ToKilometersPerHour.ToString
        Else
            'IMPERIAL
            Speed.Text = GpsReceiver.Speed.ToKnots.ToString
        End If
        If CheckBox7.Checked Then TextBox47.Text = GpsReceiver.Speed.ToKilometersPerHour.Value
    End Sub

    ''' <summary>
    ''' Repeats the work of the PositionChanged handler without its Try block, UTM readout or error
    ''' logging, so any exception here goes to the caller.
    ''' </summary>
    Private Sub TmpChange()
        Dim NorthExtent As Double
        Dim WestExtent As Double
        Dim EastExtent As Double
        Dim SouthExtent As Double
        Dim MidShipLong As Double
        Dim MidShipLat As Double

        Label25.Text = "Status: Position has changed."
        Latitude.Text = GpsReceiver.Position.Latitude.ToString
        Longitude.Text = GpsReceiver.Position.Longitude.ToString

        If CheckBox7.Checked = True Then
            TextBox49.Text = GpsReceiver.Position.Latitude.DecimalDegrees
            TextBox48.Text = GpsReceiver.Position.Longitude.DecimalDegrees
        End If

        ' For a System.Timers.Timer, setting Enabled and calling Start have the same effect.
        If GpsReceiver.IsFixObtained Then
            ShipTimer.Enabled = True
            ShipTimer.Start()
        End If
        AddShipPoint = True

        Dim GPSList As Integer
        ' With AAHead off, one row per fix is added: UTC time of day, latitude, longitude, speed
        ' in km/h and CurHead. GPSList is the count before the add, which is the new row's index.
        ' Each SubItems.Add placeholder is overwritten on the next line.
        If Not AAHead Then
            GPSList = GPSBUFF.Items.Count
            GPSBUFF.Items.Add(CStr(GPSList))
            GPSBUFF.Items(GPSList).SubItems(0).Text = GpsReceiver.UtcDateTime.TimeOfDay.ToString
            GPSBUFF.Items(GPSList).SubItems.Add("1")
            GPSBUFF.Items(GPSList).SubItems(1).Text = GpsReceiver.Position.Latitude.DecimalDegrees
            GPSBUFF.Items(GPSList).SubItems.Add("2")
            GPSBUFF.Items(GPSList).SubItems(2).Text = GpsReceiver.Position.Longitude.DecimalDegrees
            GPSBUFF.Items(GPSList).SubItems.Add("3")
            GPSBUFF.Items(GPSList).SubItems(3).Text = GpsReceiver.Speed.ToKilometersPerHour.Value
            GPSBUFF.Items(GPSList).SubItems.Add("4")
            GPSBUFF.Items(GPSList).SubItems(4).Text = CurHead
            ' Keeps at most 800 rows; adding the 801st removes row 0.
            If GPSBUFF.Items.Count > 800 Then
                GPSBUFF.Items.RemoveAt(0)
            End If
        End If

        With AxMap1.Extents
            NorthExtent = .xMax()
            WestExtent = .yMax()
            EastExtent = .xMax()
            SouthExtent = .yMin()
        End With

        ' The extent values are passed in the order read to Geo_Dist_Between with unit "km", and
        ' the result is shown as the chart scale.
        Dim DistanceScale As Double = SYSMOD.Geo_Dist_Between(NorthExtent, WestExtent, EastExtent, SouthExtent, "km")

        ' The summary line always shows knots and CurHead, whatever the region or the GPS bearing.
        Label88.Text = "Latitude: " & GpsReceiver.Position.Latitude.DecimalDegrees.ToString("0.00000") & "    Longitude: " & GpsReceiver.Position.Longitude.DecimalDegrees.ToString("0.00000") & _
                       "     Speed: " & GpsReceiver.Speed.ToKnots().ToString("0.0") & " kts      Bearing: " & CurHead.ToString("000.0") & "°     Scale: " & DistanceScale.ToString("0.0") & " km"
        If FirstGPSPt Then
            ' Builds the first chart window around the ship. The half-height is Area/2/60 degrees
            ' of latitude. The half-width is that times the map's own shape (width / height), so
            ' the map shows the box as it is and keeps its height.
            MidShipLong = GpsReceiver.Position.Longitude.DecimalDegrees + Area * (AxMap1.Width / AxMap1.Height) / 2 / 60
            WestExtent = GpsReceiver.Position.Longitude.DecimalDegrees - Area * (AxMap1.Width / AxMap1.Height) / 2 / 60
            NorthExtent = GpsReceiver.Position.Latitude.DecimalDegrees + Area / 2 / 60
            SouthExtent = GpsReceiver.Position.Latitude.DecimalDegrees - Area / 2 / 60
            ' If either computed edge is exactly 0 the chart is left as it is, but FirstGPSPt is
            ' still cleared, so no later position retries the framing.
            If WestExtent <> 0 And MidShipLong <> 0 Then
                TmpExtents.SetBounds(WestExtent, SouthExtent, 0, MidShipLong, NorthExtent, 0)
                AxMap1.Extents = TmpExtents
            End If
            FirstGPSPt = False
        End If
    End Sub
    ''' <summary>
    ''' Updates the readouts, turns on point logging once a fix exists, buffers the fix and, on the
    ''' first position after a start, frames the chart. Any exception is logged to ListBox2 rather
    ''' than raised.
    ''' </summary>
    Private Sub GpsReceiver_PositionChanged(ByVal sender As Object, ByVal e As PositionEventArgs) Handles GpsReceiver.PositionChanged
        Dim NorthExtent As Double
        Dim WestExtent As Double
        Dim EastExtent As Double
        Dim SouthExtent As Double
        Dim MidShipLong As Double
        Dim MidShipLat As Double

        Try
            Label25.Text = "Status: Position has changed."
            Latitude.Text = GpsReceiver.Position.Latitude.ToString
            Longitude.Text = GpsReceiver.Position.Longitude.ToString
            UtmPosition.Text = GpsReceiver.Position.ToUtmPosition.ToString

            If CheckBox7.Checked = True Then
                TextBox49.Text = GpsReceiver.Position.Latitude.DecimalDegrees
                TextBox48.Text = GpsReceiver.Position.Longitude.DecimalDegrees
            End If

            If GpsReceiver.IsFixObtained Then
                ShipTimer.Enabled = True
            End If
            AddShipPoint = True

            Dim GPSList As Integer
            ' Buffer rows have five columns: UTC time of day, latitude, longitude, km/h, CurHead.
            ' Once the count exceeds 800 the oldest row is removed, so the buffer works as a
            ' rolling window.
            If Not AAHead Then
                GPSList = GPSBUFF.Items.Count
                GPSBUFF.Items.Add(CStr(GPSList))
                GPSBUFF.Items(GPSList).SubItems(0).Text = GpsReceiver.UtcDateTime.TimeOfDay.ToString
                GPSBUFF.Items(GPSList).SubItems.Add("1")
                GPSBUFF.Items(GPSList).SubItems(1).Text = GpsReceiver.Position.Latitude.DecimalDegrees
                GPSBUFF.Items(GPSList).SubItems.Add("2")
                GPSBUFF.Items(GPSList).SubItems(2).Text = GpsReceiver.Position.Longitude.DecimalDegrees
                GPSBUFF.Items(GPSList).SubItems.Add("3")
                GPSBUFF.Items(GPSList).SubItems(3).Text = GpsReceiver.Speed.ToKilometersPerHour.Value
                GPSBUFF.Items(GPSList).SubItems.Add("4")
                GPSBUFF.Items(GPSList).SubItems(4).Text = CurHead
                If GPSBUFF.Items.Count > 800 Then
                    GPSBUFF.Items.RemoveAt(0)
                End If
            End If

            With AxMap1.Extents
                NorthExtent = .xMax()
                WestExtent = .yMax()
                EastExtent = .xMax()
                SouthExtent = .yMin()
            End With

            ' Recomputed on every position from the chart's current extents, so Label88 tracks
            ' zoom as well as movement.
            Dim DistanceScale As Double = SYSMOD.Geo_Dist_Between(NorthExtent, WestExtent, EastExtent, SouthExtent, "km")

            Label88.Text = "Latitude: " & GpsReceiver.Position.Latitude.DecimalDegrees.ToString("0.00000") & "    Longitude: " & GpsReceiver.Position.Longitude.DecimalDegrees.ToString("0.00000") & _
                           "     Speed: " & GpsReceiver.Speed.ToKnots().ToString("0.0") & " kts      Bearing: " & CurHead.ToString("000.0") & "°     Scale: " & DistanceScale.ToString("0.0") & " km"
            ' Example: with Area = 60 and an 800×400 map centred at lat 10, lon 20, the
            ' half-height is 60/2/60 = 0.5° and the half-width is 0.5 × 2 = 1.0°, giving west 19,
            ' east 21, south 9.5 and north 10.5.
            If FirstGPSPt Then
                MidShipLong = GpsReceiver.Position.Longitude.DecimalDegrees + Area * (AxMap1.Width / AxMap1.Height) / 2 / 60
                WestExtent = GpsReceiver.Position.Longitude.DecimalDegrees - Area * (AxMap1.Width / AxMap1.Height) / 2 / 60
                NorthExtent = GpsReceiver.Position.Latitude.DecimalDegrees + Area / 2 / 60
                SouthExtent = GpsReceiver.Position.Latitude.DecimalDegrees - Area / 2 / 60
                ' Framing is skipped when either longitude edge is exactly 0, yet FirstGPSPt is
                ' cleared regardless.
                If WestExtent <> 0 And MidShipLong <> 0 Then
                    TmpExtents.SetBounds(WestExtent, SouthExtent, 0, MidShipLong, NorthExtent, 0)
                    AxMap1.Extents = TmpExtents
                End If
                FirstGPSPt = False
            End If
        Catch ex As Exception
            ListBox2.Items.Add("Position Error: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' These three read the shared current values of the Receiver type, not the GpsReceiver
    ''' instance's own properties.
    ''' </summary>
    Function Current_Position() As Position
        Current_Position = StormSource.Gps.Receiver.CurrentPosition
    End Function
    Function Current_Bearing() As Azimuth
        Current_Bearing = StormSource.Gps.Receiver.CurrentBearing
    End Function
    Function Current_Speed() As StormSource.Gps.Speed
        Current_Speed = StormSource.Gps.Receiver.CurrentSpeed
    End Function

    Private Sub GpsReceiver_UtmPositionChanged(ByVal sender As Object, ByVal e As UtmPositionEventArgs) Handles GpsReceiver.UtmPositionChanged
        Label25.Text = "Status: UTM position has changed."
        UtmPosition.Text = GpsReceiver.UtmPosition.ToString
    End Sub

    Private Sub GpsReceiver_HorizontalDilutionOfPrecisionChanged(ByVal sender As Object, ByVal e As DilutionOfPrecisionEventArgs) Handles GpsReceiver.HorizontalDilutionOfPrecisionChanged
        Label25.Text = "Status: Lat/long accuracy has changed to " + e.DilutionOfPrecision.ToString
        HorizontalDilutionOfPrecision.Text = GpsReceiver.HorizontalDilutionOfPrecision.ToString
    End Sub

    Private Sub GpsReceiver_MeanDilutionOfPrecisionChanged(ByVal sender As Object, ByVal e As DilutionOfPrecisionEventArgs) Handles GpsReceiver.MeanDilutionOfPrecisionChanged
        Label25.Text = "Status: General accuracy has changed to " + e.DilutionOfPrecision.ToString
        MeanDilutionOfPrecision.Text = GpsReceiver.MeanDilutionOfPrecision.ToString
    End Sub

    Private Sub GpsReceiver_VerticalDilutionOfPrecisionChanged(ByVal sender As Object, ByVal e As DilutionOfPrecisionEventArgs) Handles GpsReceiver.VerticalDilutionOfPrecisionChanged
        Label25.Text = "Status: Altitude accuracy has changed to " + e.DilutionOfPrecision.ToString
        VerticalDilutionOfPrecision.Text = GpsReceiver.VerticalDilutionOfPrecision.ToString
    End Sub

    Private Sub GpsReceiver_MagneticVariationChanged(ByVal sender As Object, ByVal e As LongitudeEventArgs) Handles GpsReceiver.MagneticVariationChanged
        Label25.Text = "Status: Magnetic variation has changed"
        MagneticVariation.Text = GpsReceiver.MagneticVariation.ToString
    End Sub

    Private Sub GpsReceiver_CrossTrackErrorChanged(ByVal sender As Object, ByVal e As CrossTrackErrorEventArgs) Handles GpsReceiver.CrossTrackErrorChanged

    End Sub

    Private Sub GpsReceiver_ErrorOccurred(ByVal sender As Object, ByVal e As ErrorEventArgs) Handles GpsReceiver.ErrorOccurred
        ' Removes the exception type name and every colon before logging, so
        ' "StormSource.Gps.GpsException: Port closed" is logged as "Port closed". Colons elsewhere
        ' in the message are removed as well.
        ListBox1.Items.Add("ERROR:  " & e.Exception.ToString.Replace("StormSource.Gps.GpsException", "").Replace(":", "").Trim)
    End Sub

    ''' <summary>
    ''' The failed sentence is fed to Parse again and then forwarded to clients; if Parse throws,
    ''' the sentence is not forwarded and only a short message is logged.
    ''' </summary>
    Private Sub GpsReceiver_ParsingErrorOccurred(ByVal sender As Object, ByVal e As ParsingErrorEventArgs) Handles GpsReceiver.ParsingErrorOccurred
        ListBox1.Items.Add("PARSING ERROR:  ")
        Try
            GpsReceiver.Parse(e.ParsingException.Sentence)
            SClient.Send_GPSSTRING_To_Clients(e.ParsingException.Sentence)
        Catch ex As Exception
            ListBox1.Items.Add("Parse Parse Error")
        End Try
    End Sub

    Private Sub GpsReceiver_FixLikelihoodChanged(ByVal sender As Object, ByVal e As FixLikelihoodEventArgs) Handles GpsReceiver.FixLikelihoodChanged
        ' The same likelihood value is worded as stability while a fix is held and as likelihood
        ' before one exists.
        FixLikelihood.Text = (e.FixLikelihood.ToString)
        If GpsReceiver.IsFixObtained Then
            Label25.Text = "Status: Fix stability is now " + e.FixLikelihood.ToString
        Else
            Label25.Text = "Status: Fix likelihood is now " + e.FixLikelihood.ToString
        End If
    End Sub

    Private Sub GpsReceiver_FixLost(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.FixLost
        Label25.Text = "Status: Satellite fix has been lost."
        FixObtained.Text = "The fix was lost."
        ' Point logging pauses until the FixObtained handler starts ShipTimer again.
        ShipTimer.Enabled = False
        ShipTimer.Stop()
    End Sub

    Private Sub GpsReceiver_FixMethodChanged(ByVal sender As Object, ByVal e As FixMethodEventArgs) Handles GpsReceiver.FixMethodChanged
        Label25.Text = "Status: Satellite fix method has changed."
        FixMethod.Text = GpsReceiver.FixMethod.ToString
    End Sub

    Private Sub GpsReceiver_FixModeChanged(ByVal sender As Object, ByVal e As FixModeEventArgs) Handles GpsReceiver.FixModeChanged
        Label25.Text = "Status: Satellite fix mode has changed."
        FixMode.Text = GpsReceiver.FixMode.ToString
    End Sub

    Private Sub GpsReceiver_FixObtained(ByVal sender As Object, ByVal e As System.EventArgs) Handles GpsReceiver.FixObtained
        Label25.Text = "Status: Satellite fix has been obtained!"
        ShipTimer.Enabled = True
        ShipTimer.Start()
        FixObtained.Text = "Fix Obtained"
    End Sub

    Private Sub GpsReceiver_FixQualityChanged(ByVal sender As Object, ByVal e As FixQualityEventArgs) Handles GpsReceiver.FixQualityChanged
        Label25.Text = "Status: Satellite fix quality has changed"
        FixQuality.Text = GpsReceiver.FixQuality.ToString
    End Sub

    ''' <summary>
    ''' The satellite handlers write to the SatelliteList row at e.Satellite.Index, so that row must
    ''' already exist. The row's text holds the code, column 1 the elevation, column 2 the azimuth
    ''' and column 3 the signal-to-noise ratio with its rating.
    ''' </summary>
    Private Sub GpsReceiver_SatelliteAzimuthChanged(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatelliteAzimuthChanged
        SatelliteList.Items.Item(e.Satellite.Index).SubItems(2).Text = e.Satellite.Azimuth.ToString
    End Sub

    Private Sub GpsReceiver_SatelliteElevationChanged(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatelliteElevationChanged
        SatelliteList.Items.Item(e.Satellite.Index).SubItems(1).Text = e.Satellite.Elevation.ToString
    End Sub

    Private Sub GpsReceiver_SatelliteFixLost(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatelliteFixLost
        ' The row is tinted with a translucent red (alpha 60) when the satellite's fix is lost and
        ' the matching green when it is obtained.
        SatelliteList.Items.Item(e.Satellite.Index).BackColor = Color.FromArgb(60, 255, 0, 0)
    End Sub

    Private Sub GpsReceiver_SatelliteFixObtained(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatelliteFixObtained
        SatelliteList.Items.Item(e.Satellite.Index).BackColor = Color.FromArgb(60, 0, 255, 0)
    End Sub

    Private Sub GpsReceiver_SatellitePRCChanged(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatellitePseudoRandomCodeChanged
        SatelliteList.Items.Item(e.Satellite.Index).Text = e.Satellite.PseudoRandomCode
    End Sub

    Private Sub GpsReceiver_SatelliteSignalToNoiseRatioChanged(ByVal sender As Object, ByVal e As SatelliteEventArgs) Handles GpsReceiver.SatelliteSignalToNoiseRatioChanged
        SatelliteList.Items.Item(e.Satellite.Index).SubItems(3).Text = e.Satellite.SignalToNoiseRatio.ToString + " (" + e.Satellite.SignalToNoiseRatio.Rating.ToString + ")"
    End Sub

    ''' <summary>
    ''' One handler serves three count events, and e.Type chooses which label gets the count.
    ''' </summary>
    Private Sub GpsReceiver_SatelliteCountChanged(ByVal sender As Object, ByVal e As SatelliteCountEventArgs) Handles GpsReceiver.SatelliteFixedCountChanged, GpsReceiver.SatelliteActiveCountChanged, GpsReceiver.SatelliteTrackedCountChanged
        Select Case e.Type
            Case SatelliteCountType.Active
                ActiveSatellites.Text = e.Count
            Case SatelliteCountType.Fixed
                FixedSatellites.Text = e.Count
            Case SatelliteCountType.Tracked
                TrackedSatellites.Text = e.Count
        End Select
    End Sub
#End Region
    ''' <summary>
    ''' Logs the current sentence, selects the newest line so the list scrolls to it, and trims the
    ''' oldest line once there are more than 50. Sentence types other than the two cases are
    ''' ignored.
    ''' </summary>
    Private Sub AddSentence()
        Select Case CurrentSentenceType
            Case SentenceType.Recognized
                ListBox1.Items.Add(CurrentSentence)
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                ' Error lines added by the error handlers also count toward this 50-line limit,
                ' because they share ListBox1.
                If ListBox1.Items.Count > 50 Then ListBox1.Items.RemoveAt(0)
            Case SentenceType.Unrecognized
                ListBox1.Items.Add("Unrecognized sentence: " & CurrentSentence)
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                If ListBox1.Items.Count > 50 Then ListBox1.Items.RemoveAt(0)
        End Select
    End Sub

End Class

End Namespace
