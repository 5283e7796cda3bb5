' Builds and runs the main whale-tracking window. On load it opens or creates the system database
' beside the executable, opens the data database, loads map layers, binds today's tables to the
' grids, starts a background worker and connects the chat client. Activated reloads the
' preferences each time the window gets focus, and starts the GPS only after the window is fully
' loaded. The map event handlers keep the stored map scale up to date as the user zooms, and save
' right-clicked map points as estimated positions. Closing shuts down the GPS, server link,
' databases and ports in turn.
Option Strict Off
Option Explicit On 

Imports StormSource.Gps
Imports System.ComponentModel

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

    'last time the environmentals were updated
    'the next time they should be updated
    'do env time updates

    Private Sub WhaleTrack_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim thisFileInfo As New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim SysName As String
        Dim X As Boolean = True

        ' Any error in this method shows its description, and Resume Next then carries on with the
        ' following statement, so the load never stops partway.
        On Error GoTo ErrHandle

        ' UI-thread exceptions that nothing else catches go to OnThreadException instead of the
        ' default WinForms error dialog.
        AddHandler Application.ThreadException, AddressOf OnThreadException

        StormSource.Gps.Receiver.SetLicenseKey("YOUR-GPS-LICENSE-KEY")

        AxMap1.SerialNumber = "YOUR-MAP-SERIAL-NUMBER"

        ' The system database sits in the same folder as the running assembly. If it is missing,
        ' an empty one is created and then opened.
        SysName = thisFileInfo.Directory.ToString & "\SYSDB.mdb"
        If SysDB.DoesSysExist(SysName) = True Then
            'Open the System Database
            SysDB.OpenSysDB(SysName)
        Else
            SysDB.CreateSysDB(SysName)
            SysDB.OpenSysDB(SysName)
        End If
        If SysDB.DoesSysExist(SysName) And X Then
            'Open the data database
            If DataDB.DoesDataFileExist(SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE)) Then
                DataDB.OpenDataDB(SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE))
            Else
                'Data file does not exist
                If MsgBox("Data file does not exist!" & vbCrLf & "Would you like to create one?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SaveFileDialog1.Filter = "Access (*.mdb)|*.mdb"
                    ' A cancelled dialog creates and opens nothing, as if the answer had been No.
                    If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                        If Not System.IO.File.Exists(SaveFileDialog1.FileName) Then         'file to save to, does not exist
                            ' The new path is written to preferences before the file is opened, so
                            ' the open call and later sessions both read the same location. If the
                            ' chosen file already exists, nothing is opened.
                            Call DataDB.CreateDataDB(SaveFileDialog1.FileName)       'create database
                            SysDB.Edit_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE, SaveFileDialog1.FileName) 'update preferences to new location
                            Call DataDB.OpenDataDB(SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE))
                        Else                                                                'file already existed
                            MsgBox("File already exists!")
                        End If
                    End If
                End If
            End If
        End If

        ' The satellite view is bound to the same receiver object that Activated starts and
        ' Closing stops.
        SatelliteViewer.Receiver = GpsReceiver

        'Load the maps
        Call Show_GISLayers()

        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmNone

        AxMap1.ContextMenu = Me.ContextMenu1
        ' The ship track shapefile is created on first run. LastShipPoint is then zeroed so the
        ' track has no previous point yet.
        If Not System.IO.File.Exists(APPPATH & "\BIN\SHIP_FILE.shp") Then Call NEW_SHIP_FILE()
        LastShipPoint.x = 0
        LastShipPoint.y = 0
        Area = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE)

        Update_EnvParameters()

        'get last environmental variable time
        LastENVTime = DataDB.Env_LastDateTime
        'get how often the environmentals should be updated
        Dim EnvTimeString As String = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.ENV_TIME)
        If IsDate(EnvTimeString) Then
            EnvInterval = CType(EnvTimeString, Date)
            ' The interval is a Date whose time of day is the period. ToOADate turns it into a
            ' fraction of a day: "00:30:00" gives 30/1440 ≈ 0.0208, so the next update is due 30
            ' minutes after the last stored reading.
            NextEnvTime = DateTime.FromOADate(LastENVTime.ToOADate + EnvInterval.ToOADate)
            DoENVTime = True 'make sure the program checks this variable
        End If 'date
        Me.Show()

        ' get the chat client running
        SClient = New ServClient
        ' The chat client gets a reference to this form before it is shown.
        SClient.infoChecker(Me)
        SClient.Visible = True

        'Setup the Visual Table
        VDataTable = DataDB.Visual_DataTable(Today, , )
        DataGrid3.DataSource = VDataTable.DefaultView

        'Comment Table
        DataGrid1.DataSource = DataDB.Comment_Table(Today.ToString("dd-MMM-yy")).DefaultView
        'Effort Table
        DataGrid4.DataSource = DataDB.Effort_Table(Today).DefaultView
        'Environment Table
        DataGrid5.DataSource = DataDB.Environmental_Table(Today).DefaultView
        'Acoustics Table
        DataGrid6.DataSource = DataDB.Acoustics_Table(False, Today).DefaultView
        'Get the Sightings
        DataDB.Visual_ComboSightingIDs(ComboBox9, Today)

        'Setup the Visual Collection Object
        Obj_Info = New System.Threading.Thread(AddressOf Update_Objects)
        Obj_Info.Name = "Visual Objects"
        ' Both threads are background threads, so they do not keep the process alive after the
        ' form closes. AvgHead is only created here; this method starts only Obj_Info.
        Obj_Info.IsBackground = True
        AvgHead = New System.Threading.Thread(AddressOf Array_Position)
        AvgHead.Name = "Acoustics AVGHEAD"
        AvgHead.IsBackground = True
        If VDataTable.Rows.Count >= 0 Then Obj_Info.Start()

        'load information for the left screen of new data lists
        SysDB.List_PARAMETERS(SysDBB.PARA_TYPE.EFFORT_STATUS, CheckedListBox1) ''effort status
        SysDB.List_PARAMETERS(SysDBB.PARA_TYPE.OBSERVERS, CheckedListBox2) '' observers
        SysDB.List_PARAMETERS(SysDBB.PARA_TYPE.OBSERVER_LOCATION, CheckedListBox3) '' Location 
        Dim ObserverString() As String = SysDB.Get_STRING_PARA(SysDBB.PARA_TYPE.OBSERVERS)
        ' Beobact is sized to match the observer list exactly, with one entry per observer name
        ' and in the same order.
        ReDim Beobact(UBound(ObserverString))
        For i = 0 To UBound(ObserverString)
            Beobact(i).Obs_Name = ObserverString(i)
        Next

        Call UpdateUniIDs()
        Call UpdateAllDaySightings()
        Past_Ship_Map()
        All_Est_Pts()
        'Get screen updates for new data entry
        PTSize = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.POINT_SIZE)
        TextBox66.Text = CStr(PTSize)
        AxMap1.SendMouseDown = True
        AxMap1.SendMouseUp = True
        ' The GPS is not started here. Activated reads this flag, starts the receiver once and
        ' clears it.
        EnergizeGPS = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.START_GPS)  'dont start gps until program is all loaded
        Exit Sub
ErrHandle:
        MsgBox(Err.Description)
        ' Resume Next goes back to the statement after the one that failed.
        Resume Next

    End Sub
    Sub OnThreadException(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)

        Try
            ' Only the message is shown. The empty Catch swallows any failure in showing it, so
            ' the handler itself never throws.
            MsgBox(t.Exception.Message)
        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub WhaleTrack_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim EnvIntervalString As String

        On Error GoTo ErrHandle
        ' Preferences are re-read on every activation, so settings changed in other windows take
        ' effect when focus returns here.
        Area = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE)

        Update_EnvParameters()

        ' Layers are rebuilt only when DoUpdate has been set. The flag is cleared first so that a
        ' single request triggers a single rebuild.
        If DoUpdate Then
            DoUpdate = False
            Show_GISLayers()
        End If
        'env time updates
        EnvIntervalString = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.ENV_TIME)
        ' A missing or unparseable interval turns off the timed environmental updates. Load, by
        ' contrast, leaves the flag as it was.
        If IsDate(EnvIntervalString) Then
            EnvInterval = CType(EnvIntervalString, Date)
            NextEnvTime = DateTime.FromOADate(LastENVTime.ToOADate + EnvInterval.ToOADate)
            DoENVTime = True
        Else
            DoENVTime = False
        End If

        'load the combo boxes from the sys database
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, ComboBox8)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.BEHAVIORS, ComboBox5)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.DIRECTION, ComboBox6)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.OBSERVERS, ComboBox2)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.OBSERVER_LOCATION, ComboBox3)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.VISUAL_AID, ComboBox4)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.CONTACT_TYPE, ComboBox7)
        SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.CALL_TYPE, ComboBox1)


        ' The preference is in seconds and is converted to milliseconds; for example, 2.5 becomes
        ' 2500.
        ShipPlotUpdate = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.SHIP_PLOT_MS) * 1000
        MovingShip = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.MAP_MOVEABLE)
        CurShipLogTime = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.SHIP_LOG_TIME)
        ' The log interval is in whole seconds, so 30 gives 30000 ms. Zero or a negative value
        ' falls back to one minute.
        If CurShipLogTime > 0 Then
            ShipTimer.Interval = CurShipLogTime * 1000
        Else
            ShipTimer.Interval = 60000 'default to 1 minute
        End If
        OpenISCH()
        ' The server reset runs once per request, and the flag is then cleared.
        If UPDATESERVER Then
            SClient.Reset_Server()
            UPDATESERVER = False
        End If
        SYNCGPS = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.SYNC_TIME)

        AcousticLines = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.ACOUSTIC_LINES)
        AcoustLineTime = SecToHMS(SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.LINE_TIME))

        DoBColor = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.BOTH_COLOR)
        ' The stored integer is a packed ARGB colour value.
        BColor = Color.FromArgb(SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.BOTH_COLOR))

        AAHead = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AVG_HEAD)

        ' The text box is touched only when the stored point size differs from the current one.
        If PTSize <> SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.POINT_SIZE) Then
            PTSize = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.POINT_SIZE)
            TextBox66.Text = CStr(PTSize)
        End If

        If EnergizeGPS Then
            ' Because Load shows the form before it finishes, Activated fires during start-up. The
            ' flag makes sure the GPS starts only after Load has set it, and only once.
            START_GPS()
            EnergizeGPS = False
        End If
        Exit Sub
' Any error ends the handler silently. Preferences after the failing step keep their old values
' until the next activation.
ErrHandle:
    End Sub
    Private Sub ReSize1_PreResize1(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
        ' Font sizes are capped at 8 for the four listed group boxes and at 11 for everything
        ' else.
        Select Case ControlName
            Case "GroupBox8", "GroupBox7", "GroupBox12", "GroupBox13"
                If NewFontSize > 8 Then NewFontSize = 8
            Case Else
                If NewFontSize > 11 Then NewFontSize = 11
        End Select

        ' Any control whose name begins with "groupbox" in any case, followed by more characters,
        ' is also capped at 8. For example, "GroupBox3" falls to Case Else (cap 11) but is then
        ' cut to 8 here.
        If Len(ControlName) > 8 Then
            If LCase(ControlName.Substring(0, 8)) = "groupbox" Then
                'pre-font size change for a group box
                If NewFontSize > 8 Then NewFontSize = 8
            End If
        End If

    End Sub

    Private Sub WhaleTrack_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
    End Sub
    Private Sub WhaleTrack_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'disconnect the server connection
        On Error GoTo TheError

        ' The receiver is stopped first and disposed only after everything else is closed. The
        ' server is told about the closing before its client is closed.
        GpsReceiver.Stop()

        SClient.SendClosing()
        SysDB.CloseSysDB()
        DataDB.CloseDataDB()
        If KestrelOpen Then K40001.CloseKPort()

        CloseISCH()
        CloseDepth()

        'dispose of gps object.
        GpsReceiver.Dispose()
        SClient.Close()
        Exit Sub
TheError:
        Resume Next
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim distNM As Double

        ' The wheel zooms the map only while the map has focus. A zero delta neither zooms in nor
        ' out.
        If AxMap1.Focused Then
            If e.Delta > 0 Then
                Call AxMap1.ZoomIn(AxMap1.ZoomPercent)
            ElseIf e.Delta < 0 Then
                Call AxMap1.ZoomOut(AxMap1.ZoomPercent)
            End If

            ' The stored scale is updated only while a zoom cursor mode is active.
            If AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn Or AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut Then
                Dim MapExtents As MapWinGIS.Extents
                MapExtents = AxMap1.Extents()
                ' Scale is the north-south span of the visible extent in nautical miles (minutes
                ' of latitude, as the moving map reads it), measured along the east edge from top
                ' to bottom. If the view spans 0.5° of latitude, that is about 30 nmi.
                distNM = Geo_Dist_Between(MapExtents.xMax, MapExtents.yMax, MapExtents.xMax, MapExtents.yMin, "nmi")
                SysDB.Edit_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE, CType(distNM, Single))
                Area = CType(distNM, Single)
            End If
        End If
    End Sub
    Private Sub MenuItem108_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem108.Click
        PTSizeChange = True
    End Sub

    Public Function Show_GISLayers() As Boolean
        On Error GoTo ErrHandle
        Dim MapS() As String  '- List of Shapefiles to Display
        Dim ErrString As String
        Dim CurIcon As Long
        Dim i, z As Integer
        Dim CurShape As MapWinGIS.Shapefile
        Dim tmpcolor As Color
        Dim LabelField As Integer
        Dim bHasErrors As Boolean

        ' The same background colour is kept in two forms: as a Color for the control, and as a
        ' Win32 COLORREF in UInt32 form for other map drawing.
        tmpcolor = Color.FromArgb(SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.MAP_BACKGROUND))
        AxMap1.CtlBackColor = tmpcolor
        MapBackColor = System.Convert.ToUInt32(ColorTranslator.ToWin32(tmpcolor))

        MapS = SysDB.GET_SELECT_MAPS

        ' Every call rebuilds the map from scratch from the selected shapefile list.
        AxMap1.RemoveAllLayers()
        For z = 0 To UBound(MapS)
            CurShape = New MapWinGIS.Shapefile

            ' Empty entries in the selected list are skipped.
            If Not IsNothing(MapS(z)) And MapS(z) <> "" Then
                If (Not CurShape.Open(MapS(z), Nothing)) Then
                    ErrString = CurShape.get_ErrorMsg(CurShape.LastErrorCode)
                    MsgBox("The file, " & MapS(z) & " failed to open for the following reason:" & vbCrLf & ErrString, MsgBoxStyle.Critical)
                    ' The first shapefile that fails to open ends the load. Layers after it in the
                    ' list are not added, and the function still returns True.
                    Return True
                End If

                'Add the layer to the map
                CurIcon = AxMap1.AddLayer(CurShape, True)

                'set shape outline color
                tmpcolor = Color.FromArgb(SysDB.GET_MAP_LINE_COLOR(MapS(z)))
                ' Each layer's outline and fill colours are looked up by its file path, and
                ' converted from ARGB to COLORREF as the control expects.
                AxMap1.ShapeLayerLineColor(CurIcon) = System.Convert.ToUInt32(ColorTranslator.ToWin32(tmpcolor))

                'set shape interior color
                tmpcolor = Color.FromArgb(SysDB.GET_MAP_FILL_COLOR(MapS(z)))
                AxMap1.ShapeLayerFillColor(CurIcon) = System.Convert.ToUInt32(ColorTranslator.ToWin32(tmpcolor))

                'add labels
                LabelField = SysDB.GET_MAP_FEATURE(MapS(z))
                ' A field index of -1 means the layer has no labels. Otherwise every shape gets a
                ' black, left-justified label with its value in that field, placed at the
                ' lower-left corner of the shape's extents.
                If LabelField > -1 Then
                    Dim sVal As String
                    For i = 0 To CurShape.NumShapes - 1
                        sVal = CurShape.CellValue(LabelField, i)
                        AxMap1.AddLabel(CurIcon, sVal, System.Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black)), CurShape.Shape(i).Extents.xMin, CurShape.Shape(i).Extents.yMin, MapWinGIS.tkHJustification.hjLeft)
                    Next
                End If

                'add color scheme
                Dim nColorField As Integer
                Dim ShpColorScheme As MapWinGIS.ShapefileColorScheme
                Dim ShpColorBreak As MapWinGIS.ShapefileColorBreak
                Dim mapMin As Double
                Dim mapMax As Double
                Dim indexColor As Integer

                nColorField = SysDB.GET_MAP_COLOR_SCHEME(MapS(z))
                ' The colour scheme is a single break running from the field's smallest to its
                ' largest value. For values 2, 5 and 9, the gradient goes from the start colour at
                ' 2 to the end colour at 9.
                If nColorField > -1 Then       'field is set to color schemed 
                    ShpColorScheme = New MapWinGIS.ShapefileColorScheme
                    mapMin = CurShape.CellValue(nColorField, 0)
                    mapMax = CurShape.CellValue(nColorField, 0)
                    For indexColor = 0 To CurShape.NumShapes - 1
                        If CurShape.CellValue(nColorField, indexColor) < mapMin Then
                            mapMin = CurShape.CellValue(nColorField, indexColor)
                        End If
                        If CurShape.CellValue(nColorField, indexColor) > mapMax Then
                            mapMax = CurShape.CellValue(nColorField, indexColor)
                        End If
                    Next indexColor
                    With ShpColorScheme
                        .LayerHandle = CurIcon
                        ShpColorScheme.FieldIndex = nColorField

                        ShpColorBreak = New MapWinGIS.ShapefileColorBreak
                        ShpColorBreak.Caption = "TEMPP"
                        tmpcolor = Color.FromArgb(SysDB.GET_MAP_START_COLOR(MapS(z)))
                        ShpColorBreak.StartColor = System.Convert.ToUInt32(ColorTranslator.ToWin32(tmpcolor))
                        tmpcolor = Color.FromArgb(SysDB.GET_MAP_END_COLOR(MapS(z)))
                        ShpColorBreak.EndColor = System.Convert.ToUInt32(ColorTranslator.ToWin32(tmpcolor))
                        ShpColorBreak.StartValue = mapMin
                        ShpColorBreak.EndValue = mapMax
                        ShpColorScheme.Add(ShpColorBreak)
                    End With

                    AxMap1.ApplyLegendColors(ShpColorScheme)
                End If

            End If
        Next
        bHasErrors = False 'set error flag to false
ErrHandle:
        ' Both the normal path and the error path return True.
        Return True
    End Function

    Private Sub DRAW1_SHIP()
    End Sub

    Private Sub ADD1_Ship_Point()
    End Sub
    Private Sub MenuItem109_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem109.Click
        IDPoint = True
    End Sub
    Private Sub AxMap1_SelectBoxFinal(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_SelectBoxFinalEvent) Handles AxMap1.SelectBoxFinal
        Dim distNM As Double
        ' This is the same scale update as the mouse-wheel handler, applied after a zoom box is
        ' drawn.
        If AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn Or AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut Then
            Dim MapExtents As MapWinGIS.Extents
            MapExtents = AxMap1.Extents()
            distNM = Geo_Dist_Between(MapExtents.xMax, MapExtents.yMax, MapExtents.xMax, MapExtents.yMin, "nmi")
            SysDB.Edit_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE, CType(distNM, Single))
            Area = CType(distNM, Single)
        End If
    End Sub

    Private Sub AxMap1_MouseDownEvent(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent
        'allow them to click on the map and get the distance and bearing
        If e.button = 2 Then
            If AxMap1.CursorMode <> MapWinGIS.tkCursorMode.cmZoomIn And AxMap1.CursorMode <> MapWinGIS.tkCursorMode.cmZoomOut Then
                Dim MapPt As New StormSource.Gps.Position
                Dim newEstimatePos As New DataDBB.EstPos
                Dim Lon, Lat As Double
                ' The clicked pixel is converted to map coordinates, which are used as
                ' decimal-degree longitude and latitude.
                AxMap1.PixelToProj(CDbl(e.x), CDbl(e.y), Lon, Lat)
                MapPt.Latitude.DecimalDegrees = Lat
                MapPt.Longitude.DecimalDegrees = Lon
                Dim DistKM As Double
                Dim Bearing As Double
                Dim InfoTXT As String
                ' Distance and bearing are measured from the current GPS fix to the clicked point.
                ' Format "000" pads the bearing, so 7.4 becomes "007".
                If GpsReceiver.IsFixObtained Then
                    DistKM = GpsReceiver.Position.DistanceTo(MapPt).ToKilometers.Value
                    Bearing = GpsReceiver.Position.InitialBearingTo(MapPt).DecimalDegrees
                    InfoTXT = "Distance: " & Format(DistKM, "0.000") & " km" & vbCrLf & _
                      "Bearing: " & Format(Bearing, "000") & "°"

                Else
                    ' Without a fix, -999 is stored for distance and bearing, and the prompt shows
                    ' only the coordinates.
                    DistKM = -999
                    Bearing = -999
                End If

                If MsgBox("Latitude: " & Lat & vbCrLf & "Longitude: " & Lon & vbCrLf & _
                    InfoTXT & vbCrLf & vbCrLf & _
                    "Would you like to save this position?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    'store data
                    newEstimatePos.UTCDate = Date.UtcNow.Date
                    newEstimatePos.UTCTime = DateTime.Now.ToUniversalTime
                    newEstimatePos.LocalDate = System.DateTime.Now.Date
                    ' The time of day is passed through its text form to make a Date.
                    newEstimatePos.LocalTime = CType(DateTime.Now.TimeOfDay.ToString, System.DateTime)
                    newEstimatePos.Latitude = MapPt.Latitude.DecimalDegrees
                    newEstimatePos.Longitude = MapPt.Longitude.DecimalDegrees
                    newEstimatePos.BearingTOShip = Bearing
                    newEstimatePos.Ship_Distance = DistKM
                    If GpsReceiver.IsFixObtained Then
                        newEstimatePos.Ship_Heading = CurHead
                        newEstimatePos.Ship_Latitude = GpsReceiver.Position.Latitude.DecimalDegrees
                        newEstimatePos.Ship_Longitude = GpsReceiver.Position.Longitude.DecimalDegrees
                        newEstimatePos.Ship_Speed = GpsReceiver.Speed.ToKilometersPerHour.Value
                    Else
                        ' Without a fix, -999 marks the ship's heading and position as unknown,
                        ' and speed is stored as 0.
                        newEstimatePos.Ship_Heading = -999
                        newEstimatePos.Ship_Latitude = -999
                        newEstimatePos.Ship_Longitude = -999
                        newEstimatePos.Ship_Speed = 0
                    End If
                    ' The point is saved, drawn on the map, sent to the connected clients, and the
                    ' visual table is refreshed, in that order.
                    DataDB.ADD_ESTIMATED_POSITIONS(newEstimatePos)
                    Add_Estimated_Point(newEstimatePos.Latitude, newEstimatePos.Longitude)
                    'update
                    SClient.Send_EstPos_To_Clients(newEstimatePos)
                    UPDATE_VTABLE()
                End If
            End If
        End If
    End Sub
End Class
End Namespace
