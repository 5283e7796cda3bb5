' Plots acoustic contact fixes and the ship's own track on the MapWinGIS map control, and handles
' the form's menu commands. Acoustic fixes, past ship positions and environmental rows come from
' DataDB, and preferences come from SysDB. Each acoustic drawing's handle is kept in the TrackHand
' or AHand arrays with an IsShown flag, so later passes can clear fixes older than AcoustLineTime.
' A background thread loops in Draw_Current_Ship, plots a fix each time the shared AddShipPoint
' flag is True, then clears that flag, and starts a new thread on itself after any exception. Menu
' handlers create or open the Access data file, save map snapshots, switch cursor modes as a radio
' group, copy menu captions into text boxes and open other forms.
Imports System.IO.Ports
Imports StormSource.Gps
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports System.Drawing
Imports System.Data.OleDb
Imports System.IO
Imports MapWinGIS
Imports AxMapWinGIS
Imports System.Runtime.InteropServices
Imports WhaleTrack.SysDBB
Imports SysDBFile
Imports System
Imports WhaleTrack.DataDBB
Imports WhaleTrack.Whale.SYSMOD
Imports System.IO.File
Imports WhaleTrack.Whale.GPSMod


Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one TrackHand entry for each of today's unique contacts and joins that contact's
    ''' consecutive fixes with line segments, one Hand entry per segment, then ages out every stored
    ''' segment. ReDim Preserve sizes TrackHand to the contact count and keeps earlier entries up to
    ''' that size. Each contact's Hand array is rebuilt from scratch on every call.
    ''' </summary>
    Private Sub Add_AcoustTracksALL()
        Dim k, ctr, x, i As Integer
        Dim ActiveColor As System.Drawing.Color = System.Drawing.Color.Red
        Dim Acous() As ACOUST_PARAM
        Dim ACL As Long = AxMap1.LayerHandle(1)
        Dim TmpDate As Date
        Dim AcoustTime As Date

        Dim U_ID As Acoustic_UniIDs()
        Dim J As Integer
        Dim Clr As UInteger


        ' Both queries pass Today.ToString, so only today's records are used. The string form
        ' follows the current culture.
        U_ID = DataDB.Get_AcousticsUniIDS_Tracks(Today.ToString)
        ReDim Preserve TrackHand(UBound(U_ID))

        For J = 0 To UBound(U_ID)

            TrackHand(J).ContactID = U_ID(J).ContactID
            TrackHand(J).ContactType = U_ID(J).ContactType
            ActiveColor = Get_Contact_Color(U_ID(J).ContactType, U_ID(J).ContactID)
            ' Each segment below is drawn in the colour stored with its starting fix, and that
            ' colour replaces this value inside the loop.
            Clr = Convert.ToUInt32(ColorTranslator.ToWin32(ActiveColor))

            'GET CONTACTS AND LINES
            Acous = DataDB.Get_AcousticsMultiple(Today.ToString, U_ID(J).ContactID, U_ID(J).ContactType, True)
            ' With n fixes, UBound is n-1 and there are n-1 segments, so Hand is trimmed to upper
            ' bound n-2. For example, 4 fixes give segments 0 to 2. A single fix leaves one
            ' default entry with IsShown False, which the age-out pass walks over without clearing
            ' anything.
            ReDim TrackHand(J).Hand(UBound(Acous))
            If UBound(Acous) > 0 Then  'DRAW A LINE BUT WE NEED TWO POINTS
                ReDim Preserve TrackHand(J).Hand(UBound(Acous) - 1)
                For I = 0 To UBound(Acous) - 1

                    ' The segment takes its date and time from its end fix (I+1), so it ages out
                    ' by when its end point was recorded. Type, ID, bearing side and colour come
                    ' from the start fix.
                    TrackHand(J).Hand(I).AcoDate = Acous(I + 1).DateNow
                    TrackHand(J).Hand(I).AcoTime = Acous(I + 1).TimeNow
                    TrackHand(J).Hand(I).ContactType = Acous(I).ContactType
                    TrackHand(J).Hand(I).ContactID = Acous(I).ContactID
                    TrackHand(J).Hand(I).PSB = LCase(Acous(I).Bearing_Direction)
                    ' Each endpoint picks the port or starboard contact position by that fix's own
                    ' TrackPort flag, so one segment can join a port position to a starboard one.
                    If Acous(I).TrackPort = True Then
                        TrackHand(J).Hand(I).Lat1 = Acous(I).ContactPortLat
                        TrackHand(J).Hand(I).Long1 = Acous(I).ContactPortLong
                    Else
                        TrackHand(J).Hand(I).Lat1 = Acous(I).ContactStarLat
                        TrackHand(J).Hand(I).Long1 = Acous(I).ContactStarLong
                    End If
                    If Acous(I + 1).TrackPort Then
                        TrackHand(J).Hand(I).Lat2 = Acous(I + 1).ContactPortLat
                        TrackHand(J).Hand(I).Long2 = Acous(I + 1).ContactPortLong
                    Else
                        TrackHand(J).Hand(I).Lat2 = Acous(I + 1).ContactStarLat
                        TrackHand(J).Hand(I).Long2 = Acous(I + 1).ContactStarLong
                    End If
                    TrackHand(J).Hand(I).AcoColor = Color.FromArgb(Acous(I).Color)
                    Clr = Convert.ToUInt32(ColorTranslator.ToWin32(TrackHand(J).Hand(I).AcoColor))
                    ' Each segment gets its own spatially referenced drawing layer, and the line
                    ' drawn next goes onto it. The handle is kept so that ClearDrawing can later
                    ' remove just this segment.
                    TrackHand(J).Hand(I).AcoHand = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
                    TrackHand(J).Hand(I).IsShown = True
                    ' DrawLine takes x before y, so longitude comes before latitude at each end.
                    ' The line width is 2.
                    AxMap1.DrawLine(TrackHand(J).Hand(I).Long1, TrackHand(J).Hand(I).Lat1, TrackHand(J).Hand(I).Long2, TrackHand(J).Hand(I).Lat2, 2, Clr)

                Next I
            End If

        Next J

        ' Age-out pass. For fixes dated today the cutoff is the time of day minus AcoustLineTime.
        ' With a window of 00:30:00 at 14:00:00 the cutoff is 13:30:00, and a segment stamped
        ' 13:20:00 is cleared. Only the time of day is compared. Before AcoustLineTime has passed
        ' in the day the cutoff is midnight.
        For I = 0 To UBound(TrackHand)
            For k = 0 To UBound(TrackHand(I).Hand)
                ' Segments not dated today go to the Else branch. There they are cleared once the
                ' time of day passes AcoustLineTime, compared as zero-padded 24-hour "HH:mm:ss"
                ' strings, which sort in time order. For example, "00:45:00" > "00:30:00" clears
                ' them.
                If (TrackHand(I).Hand(k).AcoDate = Today) Then
                    ' Formatting to "HH:mm:ss" and parsing back with CDate puts both values on the
                    ' same default date, so the comparison below ignores the date.
                    AcoustTime = CDate(Format(TrackHand(I).Hand(k).AcoTime, "HH:mm:ss"))
                    TmpDate = CDate(Format(Date.FromOADate(Math.Max(0, TimeOfDay.ToOADate - AcoustLineTime.ToOADate)), "HH:mm:ss"))
                    If TmpDate > AcoustTime Then
                        ' The IsShown check stops ClearDrawing from running twice on one handle
                        ' when this pass repeats on later calls.
                        If TrackHand(I).Hand(k).IsShown = True Then
                            AxMap1.ClearDrawing(TrackHand(I).Hand(k).AcoHand)
                            TrackHand(I).Hand(k).IsShown = False
                        End If
                    End If
                Else
                    If Format(TimeOfDay, "HH:mm:ss") > Format(AcoustLineTime, "HH:mm:ss") Then
                        If TrackHand(I).Hand(k).IsShown = True Then
                            AxMap1.ClearDrawing(TrackHand(I).Hand(k).AcoHand)
                            TrackHand(I).Hand(k).IsShown = False
                        End If
                    End If
                End If
            Next k
        Next I

    End Sub

    ''' <summary>
    ''' Loads today's fixes for one contact and appends one AHand entry per fix with a non-empty
    ''' ContactType. It draws contact dots, plus bearing lines to the array position when
    ''' AcousticLines is on, and then ages out all AHand entries, including those added by earlier
    ''' calls. MaxArrayHandle is the next free AHand index, so AHand keeps growing across calls.
    ''' </summary>
    Private Sub Add_AcousContactsALL(ByVal inContact As String, ByVal inContactID As String)

        Dim k, ctr, x, i As Integer
        Dim ActiveColor As System.Drawing.Color = System.Drawing.Color.Red
        ' Under On Error Resume Next, any statement that raises an error is skipped and execution
        ' goes on with the next line, so failing queries, array steps or map calls show no error
        ' here.
        On Error Resume Next
        Aco = DataDB.Get_AcousticsMultiple(Today.ToString, inContactID, inContact, False)


        Dim ACL As Long = AxMap1.LayerHandle(55)

        'colors
        ActiveColor = Get_Contact_Color(inContact, inContactID)
        Dim TmpDate As Date
        Dim AcoustTime As Date


        Dim Clr As UInteger
        Clr = Convert.ToUInt32(ColorTranslator.ToWin32(ActiveColor))

        For i = 0 To UBound(Aco)

            If Aco(i).ContactType <> "" And Aco(i).ContactType <> Nothing Then
                ' Each fix gets its own drawing layer. The handle goes into AHand(k).AcoHand so
                ' the age-out loop can clear that fix's dots and lines as one unit.
                ACL = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

                ' ReDim Preserve grows AHand to upper bound MaxArrayHandle and keeps the earlier
                ' entries. For example, MaxArrayHandle 5 gives AHand(0..5); slot 5 is filled, and
                ' MaxArrayHandle then becomes 6.
                ReDim Preserve AHand(MaxArrayHandle)

                k = MaxArrayHandle
                AHand(k).AcoDate = Aco(i).DateNow
                AHand(k).AcoTime = Aco(i).TimeNow
                AHand(k).ContactType = Aco(i).ContactType
                AHand(k).ContactID = Aco(i).ContactID
                AHand(k).PSB = LCase(Aco(i).Bearing_Direction)
                ' Here Lat1/Long1 hold the starboard position and Lat2/Long2 the port one, unlike
                ' TrackHand, where they are a segment's start and end.
                AHand(k).Lat1 = Aco(i).ContactStarLat
                AHand(k).Lat2 = Aco(i).ContactPortLat
                AHand(k).Long1 = Aco(i).ContactStarLong
                AHand(k).Long2 = Aco(i).ContactPortLong
                AHand(k).AcoHand = ACL

                AHand(k).AcoColor = System.Drawing.Color.FromArgb(Aco(i).Color)

                ' When DoBColor is set, fixes whose bearing is "both" are drawn in the shared
                ' BColor instead of their stored colour.
                If DoBColor And LCase(Aco(i).Bearing_Direction) = "both" Then
                    AHand(k).AcoColor = BColor
                End If

                Clr = Convert.ToUInt32(ColorTranslator.ToWin32(AHand(k).AcoColor))


                AHand(k).IsShown = True
                MaxArrayHandle = MaxArrayHandle + 1

                ' "starboard" and "port" draw one side only. Any other bearing value, including
                ' "both", draws both sides. With AcousticLines on, each drawn side also gets a
                ' width-2 line from the contact to the array position.
                If AcousticLines = True Then
                    Select Case LCase(Aco(i).Bearing_Direction)
                        Case "starboard"
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ArrayLong, Aco(i).ArrayLat, 2, Clr)
                            ' A DrawLine whose start and end are the same point, with width
                            ' PTSize, leaves a dot of that size at the contact position.
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).PTSize, Clr)
                        Case "port"
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ArrayLong, Aco(i).ArrayLat, 2, Clr)
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).PTSize, Clr)
                        Case Else
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ArrayLong, Aco(i).ArrayLat, 2, Clr)
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ArrayLong, Aco(i).ArrayLat, 2, Clr)
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).PTSize, Clr)
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).PTSize, Clr)
                    End Select
                Else
                    Select Case LCase(Aco(i).Bearing_Direction)

                        Case "starboard"
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).PTSize, Clr)
                        Case "port"
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).PTSize, Clr)
                        Case Else
                            AxMap1.DrawLine(Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).ContactStarLong, Aco(i).ContactStarLat, Aco(i).PTSize, Clr)
                            AxMap1.DrawLine(Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).ContactPortLong, Aco(i).ContactPortLat, Aco(i).PTSize, Clr)
                    End Select
                End If

            End If
        Next i   'End of acoustic loop

        ' Applies the same age-out rule as Add_AcoustTracksALL to every AHand entry, so fixes from
        ' earlier calls for other contacts are also cleared here.
        For i = 0 To UBound(AHand)
            If (AHand(i).AcoDate = Today) Then
                AcoustTime = CDate(Format(AHand(i).AcoTime, "HH:mm:ss"))
                TmpDate = CDate(Format(Date.FromOADate(Math.Max(0, TimeOfDay.ToOADate - AcoustLineTime.ToOADate)), "HH:mm:ss"))
                If TmpDate > AcoustTime Then
                    If AHand(i).IsShown = True Then
                        AxMap1.ClearDrawing(AHand(i).AcoHand)
                        AHand(i).IsShown = False
                    End If
                End If
            Else
                If Format(TimeOfDay, "HH:mm:ss") > Format(AcoustLineTime, "HH:mm:ss") Then
                    If AHand(i).IsShown = True Then
                        AxMap1.ClearDrawing(AHand(i).AcoHand)
                        AHand(i).IsShown = False
                    End If
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Runs as a polling loop on a background thread and waits ShipPlotUpdate between checks. When
    ''' AddShipPoint is True, it reads the receiver's current position, draws a yellow dot and a red
    ''' line from the previous fix, and recentres the map if MovingShip is set. It then remembers
    ''' the fix and clears the flag.
    ''' </summary>
    Private Sub Draw_Current_Ship()
        Dim Lat As Double
        Dim Lon As Double
        Dim ShipCL As UInteger = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Yellow))
        Dim LineCL As UInteger = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Red))
        Dim SLat, SLong, MaxLon, MaxLat, MinLon, MinLat As Double

        ' -999 means there is no previous fix yet, so the first fix plotted gets a dot but no
        ' line. These are locals, so a restarted thread also begins without a line.
        SLat = -999
        SLong = -999

        Try
            Do While 1 <> 0
                If AddShipPoint = True Then

                    Lat = GpsReceiver.Position.Latitude.DecimalDegrees()
                    Lon = GpsReceiver.Position.Longitude.DecimalDegrees()
                    ' The handle of this new layer is not kept, so ship drawings are removed only
                    ' when all drawings are cleared, as in MenuItem64_Click.
                    AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

                    If SLat <> -999 Then
                        AxMap1.DrawLine(SLong, SLat, Lon, Lat, 3, LineCL)
                    End If
                    AxMap1.DrawPoint(Lon, Lat, 5, ShipCL)

                    ' Area is halved and divided by 60 to give a half-size in degrees. With Area
                    ' = 10 that is 0.0833. The half-width is that times the map's own shape
                    ' (width / height), so the map shows the box as it is and keeps its height.
                    If MovingShip Then
                        MaxLon = Lon + (Area * (AxMap1.Width / AxMap1.Height) / 2 / 60)
                        MinLon = Lon - (Area * (AxMap1.Width / AxMap1.Height) / 2 / 60)
                        MaxLat = Lat + (Area / 2 / 60)
                        MinLat = Lat - (Area / 2 / 60)
                        If MinLon <> 0 And MaxLon <> 0 Then
                            ' SetBounds takes the x minimum, then y, then z, then the x, y and z
                            ' maximums. MaxLon and MinLon fill the x slots, and MaxLat and
                            ' MinLat fill the y slots.
                            TmpExtents.SetBounds(MinLon, MinLat, 0, MaxLon, MaxLat, 0)
                            AxMap1.Extents = TmpExtents
                        End If
                    End If
                    SLat = Lat
                    SLong = Lon

                    ' Clearing the flag after drawing means each time AddShipPoint is set yields
                    ' one plotted fix, whatever the sleep length.
                    AddShipPoint = False
                End If
                System.Threading.Thread.Sleep(ShipPlotUpdate)
            Loop
        Catch exABORT As Threading.ThreadAbortException
            ' Thread.ResetAbort cancels the automatic re-raise at the end of this Catch block. A
            ' new thread on this same method then replaces DrawShip, so an abort restarts plotting
            ' instead of ending it.
            Add_Thread_Line("ABORT SHIP> " & exABORT.Message)
            Thread.ResetAbort()
            DrawShip = New System.Threading.Thread(AddressOf Draw_Current_Ship)
            DrawShip.Name = "Drawing Ship"
            DrawShip.IsBackground = True
            DrawShip.Start()
        Catch exABORT As Exception
            Add_Thread_Line("SHIP Exception> " & exABORT.Message)
            ' The new thread starts after one plot interval, so an error that stays is met once an
            ' interval and not in a tight loop.
            System.Threading.Thread.Sleep(ShipPlotUpdate)

            ' After any other exception, the failing thread logs the message, waits, starts a
            ' successor on this method and then ends.
            DrawShip = New System.Threading.Thread(AddressOf Draw_Current_Ship)
            DrawShip.Name = "Drawing Ship"
            DrawShip.IsBackground = True
            DrawShip.Start()
        End Try


    End Sub

    ''' <summary>
    ''' Draws today's stored ship track into one new drawing layer whose handle is not kept. For
    ''' each consecutive pair of positions on the same leg, it draws both points in yellow and a red
    ''' line between them, but only if their time gap is no more than SlipTime seconds.
    ''' </summary>
    Private Sub Past_Ship_Map()
        Dim i As Integer
        Dim ShipCL As UInteger = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Yellow))
        Dim LineCL As UInteger = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Red))

        Dim SlipTime As Integer
        Dim ShipPOS() As Ship_Pos

        ShipPOS = DataDB.Get_Past_Ship_Positions(Today)
        ' SlipTime is 1.5 times the SHIP_LOG_TIME preference, stored in an Integer, so VB's
        ' conversion rounds half to even. A log time of 15 gives 22.5, stored as 22; a log time of
        ' 5 gives 7.5, stored as 8.
        SlipTime = SysDB.Get_PREFS_INTEGER(PREFS_TYPE_INTEGER.SHIP_LOG_TIME) * 1.5

        ' At least two positions are needed, since the loop draws only pairs.
        If UBound(ShipPOS) > 0 Then
            AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

            For i = 1 To UBound(ShipPOS)
                If ShipPOS(i - 1).LEGID = ShipPOS(i).LEGID Then
                    If ShipPOS(i - 1).Latitude <> 0 And ShipPOS(i).Longitude <> 0 Then
                        ' The gap uses only the hour, minute and second of LocalTime. With
                        ' SlipTime 22, fixes at 10:00:00 and 10:00:20 give 20 and are joined;
                        ' 10:00:00 and 10:00:30 give 30 and are not.
                        If (ShipPOS(i).LocalTime.Hour * 3600 + ShipPOS(i).LocalTime.Minute * 60 + ShipPOS(i).LocalTime.Second) - (ShipPOS(i - 1).LocalTime.Hour * 3600 + ShipPOS(i - 1).LocalTime.Minute * 60 + ShipPOS(i - 1).LocalTime.Second) <= SlipTime Then
                            AxMap1.DrawPoint(ShipPOS(i - 1).Longitude, ShipPOS(i - 1).Latitude, 5, ShipCL)
                            AxMap1.DrawPoint(ShipPOS(i).Longitude, ShipPOS(i).Latitude, 5, ShipCL)
                            AxMap1.DrawLine(ShipPOS(i - 1).Longitude, ShipPOS(i - 1).Latitude, ShipPOS(i).Longitude, ShipPOS(i).Latitude, 3, LineCL)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates a new Access data file at a name that does not yet exist. If the user agrees, it
    ''' saves the path to the DATAFILE preference and reopens DataDB on that file. An existing file
    ''' is never overwritten, and any runtime error jumps to L1 and is shown in a message box.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        On Error GoTo L1

        SaveFileDialog1.Filter = "ACCESS DATA (*.mdb)|*.mdb"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' A cancelled dialog, or an empty file name, exits without creating anything.
        If SaveFileDialog1.FileName() = Nothing Then
            Exit Sub
        Else
            If Not File.Exists(SaveFileDialog1.FileName()) Then
                DataDB.CreateDataDB(SaveFileDialog1.FileName())
                If MsgBox("Do you want to use this database as your default database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SysDB.Edit_PREFS_STRING(PREFS_TYPE_STRING.DATAFILE, SaveFileDialog1.FileName())
                    ' The preference is written before the switch, so the new path is saved even
                    ' if closing or opening then fails and jumps to L1.
                    DataDB.CloseDataDB()
                    DataDB.OpenDataDB(SaveFileDialog1.FileName())
                End If
            Else
                MsgBox("File Already Exists!")
            End If
        End If


        ' Exit Sub keeps the normal path from falling into the L1 handler.
        Exit Sub
L1:
        MsgBox(Err.Description)

    End Sub



    ''' <summary>
    ''' Opens an existing data file. The file is only used if the user accepts it as the default;
    ''' then the path is saved and DataDB is closed and reopened on it. Answering No leaves the
    ''' current database and preference unchanged.
    ''' </summary>
    Private Sub MenuItem107_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem107.Click
        On Error GoTo L1
        OpenFileDialog1.Filter = "ACCESS DATA (*.mdb)|*.mdb"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName() = Nothing Then
            Exit Sub
        Else
            If File.Exists(OpenFileDialog1.FileName()) Then
                If MsgBox("Do you want to use this database as your default database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SysDB.Edit_PREFS_STRING(PREFS_TYPE_STRING.DATAFILE, OpenFileDialog1.FileName())
                    DataDB.CloseDataDB()
                    DataDB.OpenDataDB(OpenFileDialog1.FileName())
                End If
            Else
                MsgBox("File does not exist!")
            End If

        End If

        Exit Sub
L1:
        MsgBox(Err.Description)

    End Sub

    Private Sub MenuItem106_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem106.Click
        Dim SnapPic As MapWinGIS.Image = New MapWinGIS.Image
        ' The snapshot is taken before the dialog opens, so the image matches the map view at the
        ' moment the menu was clicked. This handler has no error trap.
        SnapPic = AxMap1.SnapShot(AxMap1.Extents)

        SaveFileDialog1.Filter = "GIF (*.gif)|*.gif|Bitmap (*.bmp)|*.bmp"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If SaveFileDialog1.FileName() = Nothing Then
            Exit Sub
        Else
            If Not File.Exists(SaveFileDialog1.FileName()) Then
                ' FilterIndex is 1-based and follows the filter string order: 1 saves a GIF, 2
                ' saves a bitmap, and any other value exits without saving.
                Select Case SaveFileDialog1.FilterIndex()
                    Case 1
                        SnapPic.Save(SaveFileDialog1.FileName, False, MapWinGIS.ImageType.GIF_FILE, Nothing)
                    Case 2
                        SnapPic.Save(SaveFileDialog1.FileName, False, MapWinGIS.ImageType.BITMAP_FILE, Nothing)
                    Case Else
                        Exit Sub
                End Select
            Else
                MsgBox("File Already Exists!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both menu items open a new, separate options form on every click; no open instance is
    ''' reused.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim OPT As Optfrm = New Optfrm
        OPT.Show()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim OPT As Optfrm = New Optfrm
        OPT.Show()
    End Sub

    ''' <summary>
    ''' MenuItem5 to MenuItem9 act as a radio group. Each one sets a cursor mode, checks itself and
    ''' unchecks the other four, so a new mode item must be unchecked in every handler. Only zoom-in
    ''' sets SendMouseUp, and none of these handlers sets it back.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        MenuItem5.Checked() = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn
        AxMap1.SendMouseUp = True
        MenuItem6.Checked = False
        MenuItem7.Checked = False
        MenuItem8.Checked = False
        MenuItem9.Checked = False
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        MenuItem6.Checked = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut
        MenuItem5.Checked = False
        MenuItem7.Checked = False
        MenuItem8.Checked = False
        MenuItem9.Checked = False
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        MenuItem7.Checked = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmPan
        MenuItem6.Checked = False
        MenuItem5.Checked = False
        MenuItem8.Checked = False
        MenuItem9.Checked = False
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        MenuItem8.Checked = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmSelection
        MenuItem6.Checked = False
        MenuItem7.Checked = False
        MenuItem5.Checked = False
        MenuItem9.Checked = False
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        MenuItem9.Checked = True
        AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmNone
        MenuItem6.Checked = False
        MenuItem7.Checked = False
        MenuItem8.Checked = False
        MenuItem5.Checked = False
    End Sub


    ''' <summary>
    ''' Clears every drawing layer, including the ship track and the acoustic lines and dots, but
    ''' only layer 0's labels. The IsShown flags in TrackHand and AHand are left unchanged.
    ''' </summary>
    Private Sub MenuItem64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem64.Click
        Dim LayerHand As Integer
        Dim ctr As Integer
        AxMap1.ClearDrawings()
        LayerHand = AxMap1.LayerHandle(0)
        AxMap1.ClearLabels(LayerHand)
    End Sub

    ''' <summary>
    ''' Four menu items share this handler, which copies the clicked item's caption into TextBox9.
    ''' Because sender is Object, sender.text() is a late-bound call that needs Option Strict Off.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click, MenuItem11.Click, MenuItem12.Click, MenuItem13.Click
        TextBox9.Text() = sender.text()
    End Sub

    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        Dim DistanceUTIL As Distance_Util = New Distance_Util
        DistanceUTIL.Show()
    End Sub


    ''' <summary>
    ''' This method has no Handles clause, so it runs only if attached to an event with AddHandler.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim VSight As View_Sightings = New View_Sightings
        VSight.Show()
    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        START_GPS()
    End Sub
    ''' <summary>
    ''' Runs StartTheGPS on a background thread so the menu click returns at once. IsBackground lets
    ''' the process exit without waiting for it, and each call replaces GPSSTART with a new thread.
    ''' </summary>
    Private Sub START_GPS()
        GPSSTART = New System.Threading.Thread(AddressOf StartTheGPS)
        GPSSTART.Name = "Starting GPS"
        GPSSTART.IsBackground = True
        GPSSTART.Start()
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        StopTHEGPS()
    End Sub



    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Dim VD As View_Data = New View_Data
        VD.Set_ACTIVEWHALE(Me)
        VD.Show()

    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Dim VS As View_Sightings = New View_Sightings
        VS.Show()
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No (Button2). Only a GpsException from PowerOff is caught and
    ''' reported as a protocol problem; other exceptions pass through.
    ''' </summary>
    Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        Dim Results As DialogResult
        Dim MyError As GpsException

        Results = MessageBox.Show("When you turn off the GPS device, you will need to turn it back on manually.  Do you still want to power off the device?", "GPS Device Power-Off", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Results = DialogResult.Yes Then
            Try
                GpsReceiver.Device.PowerOff()
            Catch MyError
                MessageBox.Show("The device must be set to the Garmin® protocol in order for it to be shut off.  Please change the protocol and try again.", "Unable to Power Off", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If

    End Sub

    Private Sub MenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        Dim DeviceInfo As GPS_Device_Info = New GPS_Device_Info()
        DeviceInfo.Show()
    End Sub

    ''' <summary>
    ''' Same pattern as MenuItem10_Click: the clicked caption goes into TextBox14; the next two
    ''' handlers fill TextBox16 and TextBox11.
    ''' </summary>
    Private Sub MenuItem94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem94.Click, MenuItem95.Click, MenuItem96.Click, MenuItem97.Click
        TextBox14.Text() = sender.text()
    End Sub

    Private Sub MenuItem98_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem98.Click, MenuItem99.Click, MenuItem100.Click
        TextBox16.Text() = sender.text()
    End Sub

    Private Sub MenuItem101_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem101.Click, MenuItem102.Click, MenuItem103.Click, MenuItem104.Click
        TextBox11.Text() = sender.text()
    End Sub


    Private Sub MenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        Edit_Env_Grid()
    End Sub

    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        Delete_Env_Grid()
    End Sub

    ''' <summary>
    ''' The Delete key removes the selected environmental row, just like MenuItem53. A negative
    ''' CurrentRowIndex means no row is selected.
    ''' </summary>
    Private Sub DataGrid5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid5.KeyDown
        Dim selRow As Integer = DataGrid5.CurrentRowIndex()
        If selRow < 0 Then
            Exit Sub
        End If
        Select Case e.KeyData
            Case Keys.Delete
                Delete_Env_Grid()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Repeats the no-selection check, so the menu path is guarded too.
    ''' </summary>
    Private Sub Delete_Env_Grid()
        Dim SelRow As Integer
        SelRow = DataGrid5.CurrentRowIndex()
        If SelRow < 0 Then
            Exit Sub
        End If
        ' The record is identified by the values in zero-based columns 2 and 3 of the selected
        ' row. The grid is then reloaded so the deleted row disappears.
        DataDB.Delete_Environmental(DataGrid5(SelRow, 2), DataGrid5(SelRow, 3))
        UpdateENVGrid()
    End Sub

    ''' <summary>
    ''' Rebinding DataSource to a freshly queried table of today's rows shows the current data after
    ''' any change.
    ''' </summary>
    Public Sub UpdateENVGrid()
        DataGrid5.DataSource = DataDB.Environmental_Table(Today)
    End Sub

End Class
End Namespace
