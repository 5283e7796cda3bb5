' Keeps a running fix on a selected sighting and on the array position, and keeps a log of
' timestamped comments. Background loops poll the GPS receiver and the form's check boxes. They
' reach controls only through the marshalling helpers at the end: Set_Thread_Text,
' Set_Array_Boxes, Add_Thread_Line, Draw_Array_Line and Get_Selected_Sighting. The array position
' is found in one of two ways: by looking back through GPSBUFF to the fix recorded as long ago as
' the ship needs to cover ArrayDist, or by projecting a point ArrayDist behind the ship along an
' averaged heading. Visual_GEO_Obj is shared state: the array code and CheckBox12 write it, and
' Update_Objects reads it when CheckBox9 is ticked. Comments are stored through DataDB, shown in
' DataGrid1 and passed on through SClient.
Option Strict Off
Option Explicit On
Imports StormSource.Gps
Imports System.Threading

Imports System.Threading.Thread
Imports MapWinGIS

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Every 800 ms this refreshes distance, true and magnetic bearing and time to the selected
    ''' sighting. It never returns, so it needs its own thread; the grid is read and the labels are
    ''' set on the window's thread.
    ''' </summary>
    Private Sub Update_Objects()
        Dim Brg, MagVariation As Double
        Dim LL As New Position
        Dim CurPosition As New Position
        ' Any failing statement is skipped and the loop goes on, so one bad value never stops the
        ' refresh; LL then keeps whatever it last held.
        On Error Resume Next
        Do
            ' Get_Selected_Sighting runs on the window's thread and returns the row index, then
            ' the values of columns 6 and 7.
            Dim SelRow As Object() = Get_Selected_Sighting()
            Dim SelVal2 As Integer = SelRow(0)
            If SelVal2 >= 0 Then
                ' Only a numeric column 6 replaces LL; otherwise LL keeps the previous sighting's
                ' position, which is 0,0 before any has been read.
                If IsNumeric(SelRow(1)) Then
                    LL.Latitude.DecimalDegrees = CDbl(SelRow(1))
                    LL.Longitude.DecimalDegrees = CDbl(SelRow(2))
                End If
                ' Both coordinates must be nonzero, so a sighting lying exactly on the equator or
                ' the prime meridian is shown with dashes.
                If (LL.Latitude.DecimalDegrees <> 0) And (LL.Longitude.DecimalDegrees <> 0) Then
                    Dim MagBrg As Double

                    ' The variation is taken at the receiver's position and today's date before
                    ' the branch, so both branches use the same value.
                    MagVariation = MagVar(GpsReceiver.Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, Today)
                    ' Unticked measures from the GPS receiver; ticked measures from
                    ' Visual_GEO_Obj, which the array code or CheckBox12 keeps up to date.
                    If CheckBox9.Checked = False Then
                        If GpsReceiver.IsFixObtained Then

                            Set_Thread_Text(Label65, "Distance: " & Format((GpsReceiver.Position.DistanceTo(LL).ToKilometers).Value, "0.000") & " km")
                            Brg = GpsReceiver.Position.InitialBearingTo(LL).DecimalDegrees
                            Set_Thread_Text(Label66, "Bearing (True): " & Format(Brg, "000.0") & " °")
                            ' Magnetic bearing is true bearing plus variation, folded into 0 to
                            ' 360: 355.0 with +12.0 gives 367, shown as 007.0; 5.0 with -12.0
                            ' gives -7, shown as 353.0.
                            MagBrg = Brg + MagVariation
                            If MagBrg < 0 Then MagBrg = MagBrg + 360
                            If MagBrg >= 360 Then MagBrg = MagBrg - 360
                            Set_Thread_Text(Label67, "Bearing (Mag) : " & Format(MagBrg, "000.0") & " °")

                            Dim TimeSP As TimeSpan = GpsReceiver.Position.TimeTo(LL)
                            ' The final True makes the time label visible again after the
                            ' Visual_GEO_Obj branch has hidden it.
                            Set_Thread_Text(Label68, "Time to : " & TimeSP.Hours.ToString("000") & ":" & TimeSP.Minutes.ToString("00") & ":" & TimeSP.Seconds.ToString("00"), True)
                        End If
                    Else

                        GetVObjectInfo()

                        CurPosition.Latitude.DecimalDegrees = Visual_GEO_Obj.Latitude
                        CurPosition.Longitude.DecimalDegrees = Visual_GEO_Obj.Longitude

                        ' The shared two-position forms of DistanceTo and InitialBearingTo measure
                        ' from Visual_GEO_Obj's point rather than from the receiver.
                        Set_Thread_Text(Label65, "Distance: " & Format((Position.DistanceTo(CurPosition, LL).ToKilometers).Value, "0.000") & " km")
                        Brg = Position.InitialBearingTo(CurPosition, LL).DecimalDegrees
                        Set_Thread_Text(Label66, "Bearing (True): " & Format(Brg, "000.0") & " °")
                        MagBrg = Brg + MagVariation
                        If MagBrg < 0 Then MagBrg = MagBrg + 360
                        If MagBrg >= 360 Then MagBrg = MagBrg - 360
                        Set_Thread_Text(Label67, "Bearing (Mag) : " & Format(MagBrg, "000.0") & " °")
                        ' Nothing leaves the time label's text as it is and False hides it,
                        ' because no time-to value is worked out from this origin.
                        Set_Thread_Text(Label68, Nothing, False)

                    End If

                Else
                    ' A selected sighting without a usable position gets placeholder dashes in all
                    ' four labels.
                    Set_Thread_Text(Label65, "Distance: -.--- km")
                    Set_Thread_Text(Label66, "Bearing (True): ---.- °")
                    Set_Thread_Text(Label67, "Bearing (Mag) : ---.- °")
                    Set_Thread_Text(Label68, "Time To: --:--:--")
                End If

            Else
                ' No selected row (index -1) gets the same placeholders.
                Set_Thread_Text(Label65, "Distance: -.--- km")
                Set_Thread_Text(Label66, "Bearing (True): ---.- °")
                Set_Thread_Text(Label67, "Bearing (Mag) : ---.- °")
                Set_Thread_Text(Label68, "Time To: --:--:--")
            End If


            ' 800 ms between passes; the loop has no exit, so it ends only with its thread.
            Sleep(800)
        Loop
    End Sub

    Private Sub TextBox6_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyData = System.Windows.Forms.Keys.F1 Then
            ' F1 in the date box fills both boxes with the current local date and time.
            TextBox6.Text = Format(Date.Now.Date, "dd-MMM-yy")
            TextBox7.Text = Format(Date.Now, "HH:mm:ss")
        End If
    End Sub
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cd As DataDBB.Comment_Data
        Dim CurTime As Date
        ' Either text failing IsDate rejects the entry before anything is stored or sent.
        If Not IsDate(TextBox6.Text) Or Not IsDate(TextBox7.Text) Then
            MsgBox("Date or Time is not correct!")
            Exit Sub
        End If
        ' Date and time text are joined and parsed as one local moment, under the current
        ' culture's date rules.
        CurTime = CDate(TextBox6.Text & " " & TextBox7.Text)
        ' UTC date and time are the entered local moment converted to UTC; the time drops its date
        ' by passing through a time string.
        DataDB.ADD_COMMENT(CurTime.ToUniversalTime.Date, CDate(CurTime.ToUniversalTime.ToLongTimeString), CDate(TextBox6.Text), CDate(TextBox7.Text), TextBox1.Text)
        ' The record sent to clients is built from the same values that were just stored, so every
        ' receiver stores the same comment.
        cd.UTC_Date = CurTime.ToUniversalTime.Date
        cd.UTC_Time = CDate(CurTime.ToUniversalTime.ToLongTimeString)
        cd.Local_Date = CDate(TextBox6.Text)
        cd.Local_Time = CDate(TextBox7.Text)
        cd.Comment = TextBox1.Text
        ' The text box is emptied for the next comment only after its text has been stored and
        ' copied into cd.
        TextBox1.Text = vbNullString
        ' The grid is rebound to today's comments so the new one appears; earlier days are not
        ' shown.
        DataGrid1.DataSource = DataDB.Comment_Table(Today).DefaultView
        ' The comment goes to clients only after it has been stored and shown locally.
        SClient.Send_Comment_To_Clients(cd)
    End Sub

    Public Sub Incoming_Comments(ByVal inComData As DataDBB.Comment_Data)
        ' A comment received from elsewhere is stored and shown but not sent on again.
        DataDB.ADD_COMMENT(inComData.UTC_Date, inComData.UTC_Time, inComData.Local_Date, inComData.Local_Time, inComData.Comment)
        DataGrid1.DataSource = DataDB.Comment_Table(Today).DefaultView
    End Sub


    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        ' The menu item deletes the same way as the Delete key in the grid.
        Delete_Grid_Comment()
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        Dim SelVal As Integer = DataGrid1.CurrentRowIndex
        ' A key press with no current row does nothing.
        If SelVal < 0 Then Exit Sub
        Select Case e.KeyData
            Case System.Windows.Forms.Keys.Delete
                Delete_Grid_Comment()
        End Select
    End Sub
    Private Sub Delete_Grid_Comment()
        Dim SelVal As Integer = DataGrid1.CurrentRowIndex
        Dim CD As DataDBB.Comment_Data
        If SelVal < 0 Then Exit Sub
        ' Columns 2, 3 and 4 (local date, local time, comment) identify the row for
        ' Delete_Comment; the UTC fields keep their default values.
        CD.Comment = DataGrid1.Item(SelVal, 4)
        CD.Local_Date = DataGrid1.Item(SelVal, 2)
        CD.Local_Time = DataGrid1.Item(SelVal, 3)
        DataDB.Delete_Comment(CD)
        ' The grid is rebound after the delete so the removed row disappears.
        DataGrid1.DataSource = DataDB.Comment_Table(Today)
    End Sub
    Private Sub Edit_Grid_Comment()
        Dim SelVal As Integer = DataGrid1.CurrentRowIndex
        Dim CD As DataDBB.Comment_Data
        Dim Edit_CommentForm As Edit_Comment
        If SelVal < 0 Then Exit Sub
        Edit_CommentForm = New Edit_Comment
        CD.Comment = DataGrid1.Item(SelVal, 4)
        CD.Local_Date = DataGrid1.Item(SelVal, 2)
        CD.Local_Time = DataGrid1.Item(SelVal, 3)
        ' The three key fields are used to fetch the full stored record, UTC fields included, for
        ' the edit form.
        CD = DataDB.Get_Comment_Data(CD)
        Edit_CommentForm.Update_CommentData(CD)
        Edit_CommentForm.Set_ACTIVEWHALE(Me)
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        ' Double-clicking a row opens it for editing, the same as MenuItem50.
        Edit_Grid_Comment()
    End Sub

    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Edit_Grid_Comment()
    End Sub

    ''' <summary>
    ''' On each timer tick, finds the GPSBUFF fix recorded as long ago as the ship needs to cover
    ''' ArrayDist at its present speed, and takes that fix as the array position.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed

        Dim i As Integer
        Dim Position As New Position
        Dim TimeToSubtract, BMin, BSecVal, Seconds As Double
        Dim EndPos, NumPoints As Integer
        Dim Timedelay As Integer = 1000
        Dim ArrayDist As Single
        Dim CurTime As Date
        Dim AB() As AcousticHead
        Dim Comp As Double
        Dim FoundArrayPos, UsePosition As Boolean

        ' MapWinGIS takes colours as Win32 values packed in a UInt32.
        Dim ArrayColor As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Green))

        Try

            If CheckBox11.Checked Then

                ' Both preferences are read on every tick, so a change takes effect on the next
                ' one.
                ArrayDist = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.ARRAY_DISTANCE)
                UsePosition = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.SHOW_ARRAY)
                ReDim Preserve AB(CInt(EndPos / (Timedelay / 1000.0)))

                If GpsReceiver.IsFixObtained Then

                    If (GpsReceiver.Speed.ToMetersPerSecond.Value) <> 0 Then
                        ' Look-back in seconds is distance over speed: 300 m at 5 m/s gives 60 s.
                        Comp = (ArrayDist / (GpsReceiver.Speed.ToMetersPerSecond.Value))
                    Else
                        ' At zero speed Comp is 0.1, which CInt makes 0, so the search looks for
                        ' the newest fix.
                        Comp = 0.1
                    End If
                    EndPos = CInt(Comp)
                    Seconds = SecToHMS(EndPos).ToOADate
                    ' Only the UTC time of day survives the round trip through a string, so BMin
                    ' is a fraction of a day; subtracting the look-back, also a day fraction (60 s
                    ' is about 0.000694), gives the time to search for.
                    BMin = CDate(GpsReceiver.UtcDateTime.TimeOfDay.ToString).ToOADate
                    CurTime = Date.FromOADate(BMin - Seconds)
                    FoundArrayPos = False
                    ' The huge starting gap makes the first valid row the first candidate.
                    TimeToSubtract = 1000000000000
                    ' The loop stops four rows short of the end, so the last four buffer rows are
                    ' never matched.
                    For i = 0 To GPSBUFF.Items.Count - 5
                        ' Only rows with a date in column 0 and a numeric latitude in column 1 are
                        ' compared.
                        If IsDate(GPSBUFF.Items(i).SubItems(0).Text) Then
                            If IsNumeric(GPSBUFF.Items(i).SubItems(1).Text) Then
                                BSecVal = CDate(GPSBUFF.Items(i).SubItems(0).Text).ToOADate
                                ' A strict less-than keeps the earlier row when two rows are
                                ' equally close.
                                If (Math.Abs(BSecVal - CurTime.ToOADate) < (TimeToSubtract)) Then
                                    NumPoints = i
                                    BSecVal = CDate(GPSBUFF.Items(i).SubItems(0).Text).ToOADate
                                    TimeToSubtract = Math.Abs(BSecVal - CurTime.ToOADate)
                                    FoundArrayPos = True
                                End If
                            End If
                        End If
                    Next
                    ' EndPos is reused here to hold the index of the matched row.
                    EndPos = NumPoints
                    If FoundArrayPos Then
                        ' The smallest gap, in days, is shown as a time: a gap of one second shows
                        ' 00:00:01.
                        GroupBox15.Text = "Array: " & Format(Date.FromOADate(TimeToSubtract), "HH:mm:ss")
                        Position.Latitude.DecimalDegrees = CDbl(GPSBUFF.Items(EndPos).SubItems(1).Text)
                        Position.Longitude.DecimalDegrees = CDbl(GPSBUFF.Items(EndPos).SubItems(2).Text)
                        Visual_GEO_Obj.Latitude = Position.Latitude.DecimalDegrees
                        Visual_GEO_Obj.Longitude = Position.Longitude.DecimalDegrees
                        TextBox58.Text = Visual_GEO_Obj.Latitude
                        TextBox59.Text = Visual_GEO_Obj.Longitude
                        ' Visual_GEO_Obj gets the bearing from the array point to the ship, while
                        ' box 61 shows the reverse bearing, from the ship to the point.
                        Visual_GEO_Obj.Bearing = Position.InitialBearingTo(GpsReceiver.Position).DecimalDegrees
                        TextBox60.Text = Visual_GEO_Obj.Bearing
                        TextBox61.Text = Format(GpsReceiver.Position.InitialBearingTo(Position).DecimalDegrees, "000.0")

                        If UsePosition Then
                            ' The form-level ArrayMapHandle starts at -999, meaning nothing drawn;
                            ' otherwise the previous line is cleared so only one array line is
                            ' shown.
                            If Not (ArrayMapHandle = -999) Then
                                AxMap1.ClearDrawing(ArrayMapHandle)
                            End If
                            ArrayMapHandle = AxMap1.NewDrawing(tkDrawReferenceList.dlSpatiallyReferencedList)
                            ' MapWinGIS takes x before y, so longitude comes first; the line runs
                            ' from the array point to the ship, 3 pixels wide.
                            AxMap1.DrawLine(Position.Longitude.DecimalDegrees, Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, GpsReceiver.Position.Latitude.DecimalDegrees, 3, ArrayColor)
                            AxMap1.DrawPoint(Position.Longitude.DecimalDegrees, Position.Latitude.DecimalDegrees, 3, ArrayColor)
                        End If

                    End If

                End If

            End If

            ' This block runs after the array block, so with both boxes ticked the ship's own
            ' position and heading are what remain in Visual_GEO_Obj.
            If CheckBox12.Checked Then
                If GpsReceiver.IsFixObtained Then
                    Visual_GEO_Obj.Latitude = GpsReceiver.Position.Latitude.DecimalDegrees
                    Visual_GEO_Obj.Longitude = GpsReceiver.Position.Longitude.DecimalDegrees
                    TextBox58.Text = Visual_GEO_Obj.Latitude
                    TextBox59.Text = Visual_GEO_Obj.Longitude
                    Visual_GEO_Obj.Bearing = CurHead
                    TextBox60.Text = Visual_GEO_Obj.Bearing
                    TextBox61.Text = ""
                End If
            End If

        Catch tex As ThreadAbortException
            ' A thread abort is logged apart from other exceptions; either way the tick ends.
            ListBox2.Items.Add("ABORT ARRAY> " & tex.Message)
        Catch ex As Exception
            Me.ListBox2.Items.Add("ARRAY EXCEPTION> " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Loop form of the time look-back: every second it searches GPSBUFF for a fix whose clock time
    ''' matches the look-back time to the second.
    ''' </summary>
    Private Sub Array_Position_TIMEDELAY()

        Dim i As Integer
        Dim Position As New Position
        Dim TimeToSubtract, BMin, Seconds As Double
        Dim EndPos As Integer
        Dim ArrayDist As Single
        Dim CurTime As Date
        Dim AB() As AcousticHead
        Dim Comp As Double
        ' ALine is a local handle, -999 until the first line is drawn, so this loop clears only
        ' its own drawings.
        Dim ALine As Integer = -999
        Dim FoundArrayPos, UsePosition As Boolean

        Dim ArrayColor As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Green))

        Do While 1

            Dim Timedelay As Integer = 1000
            If CheckBox11.Checked Then

                ArrayDist = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.ARRAY_DISTANCE)
                UsePosition = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.SHOW_ARRAY)
                ReDim Preserve AB(CInt(EndPos / (Timedelay / 1000.0)))

                If GpsReceiver.IsFixObtained Then

                    ' At zero speed the search is skipped and the boxes keep their last values.
                    If (GpsReceiver.Speed.ToMetersPerSecond.Value) <> 0 Then
                        Comp = (ArrayDist / (GpsReceiver.Speed.ToMetersPerSecond.Value))

                        EndPos = CInt(Comp)
                        Seconds = SecToHMS(EndPos).ToOADate
                        BMin = CDate(GpsReceiver.UtcDateTime.TimeOfDay.ToString).ToOADate
                        CurTime = Date.FromOADate(BMin - Seconds)
                        FoundArrayPos = False
                        TimeToSubtract = 1000000000000
                        For i = 0 To GPSBUFF.Items.Count - 5
                            If IsDate(GPSBUFF.Items(i).SubItems(0).Text) Then
                                If IsNumeric(GPSBUFF.Items(i).SubItems(1).Text) Then
                                    ' Times are compared as HH:mm:ss text; the first matching row
                                    ' wins, and if no row carries exactly that second nothing is
                                    ' updated on this pass.
                                    If Format(CDate(GPSBUFF.Items(i).SubItems(0).Text), "HH:mm:ss") = Format(CurTime, "HH:mm:ss") Then
                                        Position.Latitude.DecimalDegrees = CDbl(GPSBUFF.Items(i).SubItems(1).Text)
                                        Position.Longitude.DecimalDegrees = CDbl(GPSBUFF.Items(i).SubItems(2).Text)
                                        Visual_GEO_Obj.Latitude = Position.Latitude.DecimalDegrees
                                        Visual_GEO_Obj.Longitude = Position.Longitude.DecimalDegrees
                                        TextBox58.Text = Visual_GEO_Obj.Latitude
                                        TextBox59.Text = Visual_GEO_Obj.Longitude
                                        ' Here the bearing comes from column 4 of the matched
                                        ' buffer row instead of being worked out.
                                        Visual_GEO_Obj.Bearing = CDbl(GPSBUFF.Items(i).SubItems(4).Text)
                                        TextBox60.Text = Visual_GEO_Obj.Bearing
                                        TextBox61.Text = Format(GpsReceiver.Position.InitialBearingTo(Position).DecimalDegrees, "000.0")
                                        FoundArrayPos = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        If FoundArrayPos Then
                            If UsePosition Then
                                If Not (ALine = -999) Then
                                    AxMap1.ClearDrawing(ALine)
                                End If
                                ALine = AxMap1.NewDrawing(tkDrawReferenceList.dlSpatiallyReferencedList)
                                AxMap1.DrawLine(Position.Longitude.DecimalDegrees, Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, GpsReceiver.Position.Latitude.DecimalDegrees, 1, ArrayColor)
                                AxMap1.DrawPoint(Position.Longitude.DecimalDegrees, Position.Latitude.DecimalDegrees, 3, ArrayColor)
                            End If
                        End If
                    End If
                End If
            End If

            If CheckBox12.Checked Then

                If GpsReceiver.IsFixObtained Then
                    Visual_GEO_Obj.Latitude = GpsReceiver.Position.Latitude.DecimalDegrees
                    Visual_GEO_Obj.Longitude = GpsReceiver.Position.Longitude.DecimalDegrees
                    TextBox58.Text = Visual_GEO_Obj.Latitude
                    TextBox59.Text = Visual_GEO_Obj.Longitude
                    Visual_GEO_Obj.Bearing = CurHead
                    TextBox60.Text = Visual_GEO_Obj.Bearing
                    TextBox61.Text = ""
                End If
            End If
            ' Timedelay is reset to 1000 at the top of every pass.
            Threading.Thread.Sleep(Timedelay)

        Loop

    End Sub


    ''' <summary>
    ''' Projects the array position ArrayDist behind the ship, along the reciprocal of the heading
    ''' averaged over the last AVG_HEADING seconds, and refreshes the boxes and map every 2 s.
    ''' </summary>
    Private Sub Array_Position()

        Dim i As Integer
        Dim AvgCurHead As Boolean
        Dim CurHeadav, AvgCurHead2, CurHeadtot, CurHeadSin As Double
        Dim CurTime, HeadTime As Date
        Dim headingav As Integer
        Dim ArrayDist As Single
        ' This local shadows the form-level ArrayMapHandle used by Timer1_Elapsed, so this loop
        ' tracks and clears only its own line.
        Dim ArrayMapHandle As Integer = -999
        Dim ArrayColor As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Green))
        Dim UsePosition As Boolean
        Dim NumPoints As Integer
        Dim AB() As AcousticHead

        Set_Thread_Text(GroupBox15, "Array")
        Try
            Do While 1

                ' Every pass sleeps 2 s, whether or not CheckBox11 is ticked.
                Dim Timedelay As Integer = 2000

                If CheckBox11.Checked Then
                    ' headingav is the length of the averaging window in seconds.
                    headingav = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.AVG_HEADING)
                    ' The preference divided by 1000 is the distance passed to Destination.
                    ArrayDist = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.ARRAY_DISTANCE) / 1000
                    UsePosition = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.SHOW_ARRAY)
                    ' Samples stamped at or after CurTime, which is now minus the window, count as
                    ' fresh.
                    CurTime = Date.FromOADate(Now.ToOADate - SecToHMS(headingav).ToOADate)
                    ' One slot per 2 s pass plus one: a 60 s window gives CInt(30) as the upper
                    ' bound, so 31 slots; Preserve keeps stored samples when the window size
                    ' changes.
                    ReDim Preserve AB(CInt(headingav / (Timedelay / 1000.0)))

                    If GpsReceiver.IsFixObtained Then
                        ' AvgCurHead marks that this pass's heading is still waiting for a slot;
                        ' HeadTime is its stamp.
                        AvgCurHead = True
                        AvgCurHead2 = CurHead
                        HeadTime = Date.FromOADate(Now.ToOADate)
                        NumPoints = 0
                        CurHeadtot = 0
                        CurHeadSin = 0
                        ' Each pass gives the current heading to the first stale slot and blanks
                        ' every other stale slot, so AB holds at most one sample per pass inside
                        ' the window. New slots have Time_Head at Date.MinValue and count as
                        ' stale. The headings are summed as directions, cosines in CurHeadtot and
                        ' sines in CurHeadSin.
                        For i = 0 To UBound(AB)
                            If AB(i).Time_Head >= CurTime Then
                                If IsNumeric(AB(i).Ship_Head) And Not AB(i).Ship_Head = "" Then
                                    CurHeadtot = CurHeadtot + Math.Cos(CDbl(AB(i).Ship_Head) * Math.PI / 180)
                                    CurHeadSin = CurHeadSin + Math.Sin(CDbl(AB(i).Ship_Head) * Math.PI / 180)
                                    NumPoints = NumPoints + 1
                                End If
                            Else
                                AB(i).Ship_Head = ""
                                If AvgCurHead And (HeadTime >= CurTime) Then
                                    AB(i).Time_Head = HeadTime
                                    AB(i).Ship_Head = AvgCurHead2
                                    CurHeadtot = CurHeadtot + Math.Cos(AvgCurHead2 * Math.PI / 180)
                                    CurHeadSin = CurHeadSin + Math.Sin(AvgCurHead2 * Math.PI / 180)
                                    NumPoints = NumPoints + 1
                                End If
                                AvgCurHead = False
                            End If
                        Next
                        ' NumPoints is nonzero whenever CurHeadtot is, so this keeps the mean from
                        ' being taken with no samples.
                        If Not (CurHeadtot = 0) Or Not (NumPoints = 0) Then
                            ' The mean direction, 0 to 360: 350 and 010 give 000, not 180. Rounded to
                            ' 6 places, so a steady heading is shown as it came.
                            CurHeadav = Math.Round(Math.Atan2(CurHeadSin, CurHeadtot) * 180 / Math.PI, 6)
                            If CurHeadav < 0 Then CurHeadav = CurHeadav + 360
                            ' Reciprocal of the mean heading: 030 gives 210, and 100 gives -80,
                            ' folded to 280.
                            AvgCurHead2 = CurHeadav - 180
                            If AvgCurHead2 < 0 Then AvgCurHead2 = AvgCurHead2 + 360
                            ' ArrayPos is form-level, so the point projected from the ship's fix
                            ' along the reciprocal stays available after this pass.
                            ArrayPos = Destination(GpsReceiver.Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, AvgCurHead2, ArrayDist)
                            ArrayPos.Bearing = CurHeadav
                            ' The boxes get the projected latitude and longitude, the mean heading
                            ' and the reciprocal bearing.
                            Set_Array_Boxes(ArrayPos.Latitude, ArrayPos.Longitude, CurHeadav, AvgCurHead2)
                            If UsePosition Then
                                ArrayMapHandle = Draw_Array_Line(ArrayMapHandle, ArrayPos.Latitude, ArrayPos.Longitude, ArrayColor)
                            End If
                        End If

                    End If

                End If

                If CheckBox12.Checked Then
                    If GpsReceiver.IsFixObtained Then
                        ' With CheckBox12 ticked, the ship's own position and CurHead are shown
                        ' and the bearing box is cleared.
                        Set_Array_Boxes(GpsReceiver.Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, CurHead, "")
                    End If
                End If
                Threading.Thread.Sleep(Timedelay)
            Loop

        Catch ex As Exception
            ' The Try wraps the whole loop, so any exception is logged once and the thread then
            ' finishes.
            Add_Thread_Line("AVG ARRAY EXCEPTION: " & ex.Message)
        End Try

    End Sub

    ' Array_Position runs on its own thread; the Array boxes are set on the window's thread.
    Private Sub Set_Array_Boxes(ByVal inLat As String, ByVal inLong As String, ByVal inHead As String, ByVal inBrg As String)
        If TextBox58.InvokeRequired Then
            ' Once the window has closed its handle is gone, and the boxes are not shown.
            Try
                ' BeginInvoke posts the call to the window's thread without waiting, so the worker
                ' loop is not held up.
                TextBox58.BeginInvoke(New Action(Of String, String, String, String)(AddressOf Set_Array_Boxes), inLat, inLong, inHead, inBrg)
            Catch ex As InvalidOperationException
            End Try
        Else
            TextBox58.Text = inLat
            TextBox59.Text = inLong
            TextBox60.Text = inHead
            TextBox61.Text = inBrg
        End If
    End Sub

    ' Update_Objects and Array_Position run on their own threads; the text they give a control is
    ' set on the window's thread. Text Nothing leaves the control's text, and inShow, when given,
    ' shows or hides the control.
    Private Sub Set_Thread_Text(ByVal inControl As Control, ByVal inText As String, Optional ByVal inShow As Object = Nothing)
        If inControl.InvokeRequired Then
            ' Once the window has closed its handle is gone, and the text is not shown.
            Try
                inControl.BeginInvoke(New Action(Of Control, String, Object)(AddressOf Set_Thread_Text), inControl, inText, inShow)
            Catch ex As InvalidOperationException
            End Try
        Else
            If inText IsNot Nothing Then inControl.Text = inText
            ' inShow arrives as Object and is converted to Boolean when Visible is set.
            If inShow IsNot Nothing Then inControl.Visible = inShow
        End If
    End Sub

    ' The drawing and heading threads add their lines to ListBox2 on the window's thread.
    Private Sub Add_Thread_Line(ByVal inLine As String)
        If ListBox2.InvokeRequired Then
            ' Once the window has closed its handle is gone, and the line has no list to go to.
            Try
                ListBox2.BeginInvoke(New Action(Of String)(AddressOf Add_Thread_Line), inLine)
            Catch ex As InvalidOperationException
            End Try
        Else
            ListBox2.Items.Add(inLine)
        End If
    End Sub

    ' Array_Position draws the array line on the window's thread, in place of the one drawn as
    ' inHandle (-999 when none is drawn yet), and gets the new drawing's handle back.
    Private Function Draw_Array_Line(ByVal inHandle As Integer, ByVal inLat As Double, ByVal inLong As Double, ByVal inColor As UInt32) As Integer
        ' Invoke waits for the window's thread to finish, because the caller needs the new
        ' drawing's handle returned.
        If AxMap1.InvokeRequired Then Return AxMap1.Invoke(New Func(Of Integer, Double, Double, UInt32, Integer)(AddressOf Draw_Array_Line), inHandle, inLat, inLong, inColor)
        If Not (inHandle = -999) Then
            AxMap1.ClearDrawing(inHandle)
        End If
        ' Assigning to the function name sets the handle that is returned.
        Draw_Array_Line = AxMap1.NewDrawing(tkDrawReferenceList.dlSpatiallyReferencedList)
        ' The line runs from the array point to the ship's current fix, 1 pixel wide, with a
        ' 3-pixel point at the array end.
        AxMap1.DrawLine(inLong, inLat, GpsReceiver.Position.Longitude.DecimalDegrees, GpsReceiver.Position.Latitude.DecimalDegrees, 1, inColor)
        AxMap1.DrawPoint(inLong, inLat, 3, inColor)
    End Function

    ' Update_Objects reads the sighting grid on the window's thread: the selected row's index, then
    ' its column 6 and 7 values (Nothing when no row is selected).
    Private Function Get_Selected_Sighting() As Object()
        ' Invoke waits, so the worker thread gets the grid values as they are at that moment.
        If DataGrid3.InvokeRequired Then Return DataGrid3.Invoke(New Func(Of Object())(AddressOf Get_Selected_Sighting))
        Dim SelVal2 As Integer = DataGrid3.CurrentRowIndex
        ' With no current row, the index (-1) is returned alone, and Update_Objects checks it
        ' before touching the other two values.
        If SelVal2 < 0 Then Return New Object() {SelVal2, Nothing, Nothing}
        Return New Object() {SelVal2, DataGrid3.Item(SelVal2, 6), DataGrid3.Item(SelVal2, 7)}
    End Function

End Class
End Namespace
