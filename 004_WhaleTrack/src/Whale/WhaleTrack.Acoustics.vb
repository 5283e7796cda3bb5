' Records acoustic bearing contacts for the tracking form. Operator entries or incoming bearing
' records become ACOUST_PARAM records, which are stored through DataDB, shown in DataGrid6,
' registered as contacts in ListView1, drawn with Add_AcousticLines and optionally sent to
' clients. Each bearing yields two candidate contact positions, mirrored port and starboard about
' a heading, and each is placed at a set distance with Destination. ListView1 holds one row per
' contact type and ID pair and supplies each contact's display color, so a contact must be in the
' list before its color lookup returns anything but the default. Two serial ports are also handled
' here: one feeds IncomingData, and the other supplies the array depth that the save path reads
' from TextBox15.
#Region " Option Statements "

Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Math
Imports WhaleTrack.DataDBB


#End Region

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a record entirely from form fields. When the relative bearing in TextBox62 is
    ''' numeric, it is added to and subtracted from the array heading to get starboard and port
    ''' absolute bearings, and each is projected MyDist from the array position. Otherwise the
    ''' bearing and both positions get the -999 marker. An unparsable array latitude, longitude or
    ''' heading falls back to 0.
    ''' </summary>
    Private Sub Save_Acoustics()
        Dim ArrLat As Double
        Dim ArrLong As Double
        Dim ArrHead As Double
        Dim MyDist As Single
        Dim StarGeo As DataDBB.GeoRtn
        Dim PortGeo As DataDBB.GeoRtn


        Dim SaveAcousT As DataDBB.ACOUST_PARAM
        ' The distance to the contact is not measured here; the CONTACT_DISTANCE preference sets
        ' how far along each bearing the candidate positions are placed.
        MyDist = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.CONTACT_DISTANCE)
        Dim ShipLat As Double = Me.GpsReceiver.Position.Latitude.DecimalDegrees
        Dim ShipLong As Double = Me.GpsReceiver.Position.Longitude.DecimalDegrees
        ' CurHead is only stored as the ship heading; the geometry in this method uses the array
        ' heading, unlike Incoming_Ishmael_Acoustics.
        Dim ShipBear As Double = CurHead

        'do check
        If ComboBox7.Text = "" Or ComboBox7.Text = Nothing Then
        End If
        If TextBox24.Text = "" Or ComboBox7.Text = Nothing Then
        End If

        'save data as table
        If ComboBox1.Text <> "" And ComboBox1.Text <> Nothing Then
            SaveAcousT.CallType = ComboBox1.Text
        Else
            SaveAcousT.CallType = ""
        End If
        If IsNumeric(TextBox62.Text) Then

            'Bearing to Contact
            If IsNumeric(TextBox58.Text) Then
                ArrLat = CDbl(TextBox58.Text)
            Else
                ArrLat = 0
            End If
            If IsNumeric(TextBox59.Text) Then
                ArrLong = CDbl(TextBox59.Text)
            Else
                ArrLong = 0
            End If
            If IsNumeric(TextBox60.Text) Then
                ArrHead = CDbl(TextBox60.Text)
            Else
                ArrHead = 0
            End If
            ' Starboard side is heading plus relative bearing. Example: heading 350 and bearing 30
            ' give 380, which one subtraction of 360 brings to 20.
            Dim MyBear As Double = ArrHead + CDbl(TextBox62.Text)
            If MyBear >= 360 Then
                MyBear = MyBear - 360
            End If
            StarGeo = Destination(ArrLat, ArrLong, MyBear, MyDist)
            SaveAcousT.ContactStarLat = StarGeo.Latitude
            SaveAcousT.ContactStarLong = StarGeo.Longitude
            SaveAcousT.ContactBearing = CSng(TextBox62.Text)

            ' Port side mirrors the starboard one: heading 10 and bearing 30 give -20, which
            ' becomes 340.
            MyBear = ArrHead - CDbl(TextBox62.Text)
            If MyBear < 0 Then
                MyBear = 360 + MyBear
            End If
            PortGeo = Destination(ArrLat, ArrLong, MyBear, MyDist)
            SaveAcousT.ContactPortLat = PortGeo.Latitude
            SaveAcousT.ContactPortLong = PortGeo.Longitude

        Else
            SaveAcousT.ContactBearing = -999
            SaveAcousT.ContactPortLat = -999
            SaveAcousT.ContactPortLong = -999
            SaveAcousT.ContactStarLat = -999
            SaveAcousT.ContactStarLong = -999
        End If
        SaveAcousT.DateUTC = System.DateTime.UtcNow.Date
        ' Formatting to the long time string and parsing it back keeps only the time of day in
        ' TimeUTC, with the date held separately in DateUTC; local time is split the same way.
        SaveAcousT.TimeUTC = CDate(System.DateTime.UtcNow.ToLongTimeString)
        SaveAcousT.DateNow = System.DateTime.Now.Date
        SaveAcousT.TimeNow = CDate(System.DateTime.Now.ToLongTimeString)
        SaveAcousT.ContactID = TextBox24.Text
        SaveAcousT.ContactType = ComboBox7.Text
        SaveAcousT.ContactDistance = MyDist
        SaveAcousT.ArrayLat = ArrLat
        SaveAcousT.ArrayLong = ArrLong
        SaveAcousT.ArrayBearing = ArrHead
        SaveAcousT.ShipLat = ShipLat
        SaveAcousT.ShipLong = ShipLong
        SaveAcousT.ShipBear = ShipBear
        ' A non-numeric entry falls back to the form-wide PTSize value.
        If IsNumeric(TextBox66.Text) Then
            SaveAcousT.PTSize = CInt(TextBox66.Text)
        Else
            SaveAcousT.PTSize = PTSize
        End If
        ' Array depth, record file and record times stay unassigned when their boxes are empty or
        ' non-numeric, while quality, frequencies and sound speed get -999 instead.
        If TextBox15.Text <> "" And IsNumeric(TextBox15.Text) Then
            SaveAcousT.ArrayDepth = CDbl(TextBox15.Text)
        End If
        If TextBox25.Text <> "" Then
            SaveAcousT.RecordFile = TextBox25.Text
        End If
        If TextBox50.Text <> "" And IsNumeric(TextBox50.Text) Then
            SaveAcousT.RecordStart = CDbl(TextBox50.Text)
        End If
        If TextBox51.Text <> "" And IsNumeric(TextBox51.Text) Then
            SaveAcousT.RecordEnd = CDbl(TextBox51.Text)
        End If
        If TextBox54.Text <> "" And IsNumeric(TextBox54.Text) Then
            SaveAcousT.BearQuality = CSng(TextBox54.Text)
        Else
            SaveAcousT.BearQuality = -999
        End If
        If TextBox53.Text <> "" And IsNumeric(TextBox53.Text) Then
            SaveAcousT.LowFreq = CSng(TextBox53.Text)
        Else
            SaveAcousT.LowFreq = -999
        End If
        If TextBox52.Text <> "" And IsNumeric(TextBox52.Text) Then
            SaveAcousT.HighFreq = CSng(TextBox52.Text)
        Else
            SaveAcousT.HighFreq = -999
        End If
        If TextBox55.Text <> "" And IsNumeric(TextBox55.Text) Then
            SaveAcousT.SpeedOfSound_MS = CSng(TextBox55.Text)
        Else
            SaveAcousT.SpeedOfSound_MS = -999
        End If
        ' Color comes from the contact's ListView1 row, and CheckNewUniID runs only after this, so
        ' a contact not yet in the list gets the default Color, whose ARGB value is 0.
        SaveAcousT.Color = Get_Contact_Color(SaveAcousT.ContactType, SaveAcousT.ContactID).ToArgb
        SaveAcousT.Method_Bearing = TextBox56.Text
        SaveAcousT.TagInfo = TextBox57.Text
        ' If none of the three buttons is checked, Bearing_Direction is not assigned here.
        If RadioButton1.Checked = True Then
            SaveAcousT.Bearing_Direction = "Starboard"
        End If
        If RadioButton3.Checked = True Then
            SaveAcousT.Bearing_Direction = "Port"
        End If
        If RadioButton2.Checked = True Then
            SaveAcousT.Bearing_Direction = "Both"
        End If
        SaveAcousT.Track = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTOTRACK)
        ' TrackPort is True only for a port-only bearing; "Both" and "Starboard" give False.
        If SaveAcousT.Bearing_Direction = "Port" Then
            SaveAcousT.TrackPort = True
        Else
            SaveAcousT.TrackPort = False
        End If

        'Check for Both and DoBColor
        If DoBColor And LCase(SaveAcousT.Bearing_Direction) = "both" Then
            SaveAcousT.Color = BColor.ToArgb
        End If

        'add to DB
        DataDB.ADD_ACOUSTICS(SaveAcousT)

        ' Reloading today's table after the insert shows the new row; registering the contact
        ' afterwards lets later saves find its color.
        DataGrid6.DataSource = DataDB.Acoustics_Table(False, Today, "", "").DefaultView
        CheckNewUniID(SaveAcousT.ContactType, SaveAcousT.ContactID)
        Add_AcousticLines(SaveAcousT, False)
        'Write to Clients
        If SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTO_OUTPUT) Then
            SClient.Send_Acoustics_To_Clients(SaveAcousT)
        End If

    End Sub

    ''' <summary>
    ''' Fills a record that arrives from the bearing feed and mirrors its values into the form. With
    ''' NewBearing set, the record's own ContactBearing is used and is marked "Both" unless
    ''' Ambiquity is False, in which case its sign picks the side. Otherwise bearing and distance
    ''' are derived from IshPosX and IshPosY.
    ''' </summary>
    Public Sub Incoming_Ishmael_Acoustics(ByVal SaveAcousT As DataDBB.ACOUST_PARAM, ByVal NewBearing As Boolean)
        Dim ArrLat As Double
        Dim ArrLong As Double
        Dim ArrHead As Double
        Dim MyDist As Single
        Dim StarGeo As DataDBB.GeoRtn
        Dim PortGeo As DataDBB.GeoRtn


        MyDist = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.CONTACT_DISTANCE)
        Dim ShipLat As Double = Me.GpsReceiver.Position.Latitude.DecimalDegrees
        Dim ShipLong As Double = Me.GpsReceiver.Position.Longitude.DecimalDegrees
        Dim ShipBear As Double = CurHead

        'do check
        If ComboBox7.Text = "" Or ComboBox7.Text = Nothing Then
        End If
        If TextBox24.Text = "" Or ComboBox7.Text = Nothing Then
        End If

        'save data as table
        If ComboBox1.Text <> "" And ComboBox1.Text <> Nothing Then
            SaveAcousT.CallType = ComboBox1.Text
        Else
            SaveAcousT.CallType = ""
        End If
        If NewBearing Then
            'Enter Default information if has ambiguity
            SaveAcousT.Bearing_Direction = "Both"
            If SaveAcousT.Ambiquity = False Then
                ' A negative bearing means port, and zero or positive means starboard. Only the
                ' magnitude goes into TextBox62, so the side survives only in Bearing_Direction.
                If SaveAcousT.ContactBearing < 0 Then
                    SaveAcousT.Bearing_Direction = "Port"
                Else
                    SaveAcousT.Bearing_Direction = "Starboard"
                End If
            End If
            TextBox62.Text = CStr(Abs(SaveAcousT.ContactBearing))
        Else
            SaveAcousT.ContactBearing = CSng(XY_BEARING(SaveAcousT.IshPosX, SaveAcousT.IshPosY))
            ' The XY_DISTANCE_KM result replaces the CONTACT_DISTANCE preference read above, so
            ' positions in this case sit at the computed range.
            MyDist = CSng(XY_DISTANCE_KM(SaveAcousT.IshPosX, SaveAcousT.IshPosY))
            If SaveAcousT.ContactBearing < 0 Then
                SaveAcousT.Bearing_Direction = "Port"
            Else
                SaveAcousT.Bearing_Direction = "Starboard"
            End If
            TextBox62.Text = CStr(Abs(SaveAcousT.ContactBearing))
        End If
        TextBox25.Text = SaveAcousT.RecordFile
        TextBox50.Text = CStr(SaveAcousT.RecordStart)
        TextBox51.Text = CStr(SaveAcousT.RecordEnd)
        TextBox54.Text = CStr(SaveAcousT.BearQuality)
        TextBox53.Text = CStr(SaveAcousT.LowFreq)
        TextBox52.Text = CStr(SaveAcousT.HighFreq)
        TextBox55.Text = CStr(SaveAcousT.SpeedOfSound_MS)
        TextBox56.Text = SaveAcousT.Method_Bearing
        TextBox57.Text = SaveAcousT.TagInfo

        'Bearing to Contact
        If IsNumeric(TextBox62.Text) Then
            If IsNumeric(TextBox58.Text) Then
                ArrLat = CDbl(TextBox58.Text)
            Else
                ArrLat = 0
            End If
            If IsNumeric(TextBox59.Text) Then
                ArrLong = CDbl(TextBox59.Text)
            Else
                ArrLong = 0
            End If
            If IsNumeric(TextBox60.Text) Then
                ArrHead = CDbl(TextBox60.Text)
            Else
                ArrHead = 0
            End If
            ' Unlike Save_Acoustics, both candidate positions are projected from the GPS ship
            ' position and CurHead; the array values parsed above are only stored. Example: ship
            ' heading 100 and a bearing of -40 (shown as 40) give 140 for starboard and 60 for
            ' port.
            Dim MyBear As Double = ShipBear + CDbl(TextBox62.Text)
            If MyBear >= 360 Then
                MyBear = MyBear - 360
            End If
            StarGeo = Destination(ShipLat, ShipLong, MyBear, MyDist)
            SaveAcousT.ContactStarLat = StarGeo.Latitude
            SaveAcousT.ContactStarLong = StarGeo.Longitude
            ' ContactBearing is overwritten with the unsigned value from TextBox62.
            SaveAcousT.ContactBearing = CSng(TextBox62.Text)

            MyBear = ShipBear - CDbl(TextBox62.Text)
            If MyBear < 0 Then
                MyBear = 360 + MyBear
            End If
            PortGeo = Destination(ShipLat, ShipLong, MyBear, MyDist)
            SaveAcousT.ContactPortLat = PortGeo.Latitude
            SaveAcousT.ContactPortLong = PortGeo.Longitude

        Else
            SaveAcousT.ContactBearing = -999
            SaveAcousT.ContactPortLat = -999
            SaveAcousT.ContactPortLong = -999
            SaveAcousT.ContactStarLat = -999
            SaveAcousT.ContactStarLong = -999
        End If
        SaveAcousT.ContactID = TextBox24.Text
        SaveAcousT.ContactType = ComboBox7.Text
        SaveAcousT.ContactDistance = MyDist
        SaveAcousT.ArrayLat = ArrLat
        SaveAcousT.ArrayLong = ArrLong
        SaveAcousT.ArrayBearing = ArrHead
        SaveAcousT.ShipLat = ShipLat
        SaveAcousT.ShipLong = ShipLong
        SaveAcousT.ShipBear = ShipBear
        If IsNumeric(TextBox66.Text) Then
            SaveAcousT.PTSize = CInt(TextBox66.Text)
        Else
            SaveAcousT.PTSize = PTSize
        End If
        If TextBox15.Text <> "" And IsNumeric(TextBox15.Text) Then
            SaveAcousT.ArrayDepth = CDbl(TextBox15.Text)
        End If
        ' A later Save_Acoustics reads these radio buttons, so it keeps the direction derived
        ' here.
        Select Case SaveAcousT.Bearing_Direction
            Case "Starboard"
                RadioButton1.Checked = True
            Case "Port"
                RadioButton3.Checked = True
            Case Else
                RadioButton2.Checked = True
        End Select

        SaveAcousT.Color = Get_Contact_Color(SaveAcousT.ContactType, SaveAcousT.ContactID).ToArgb
        SaveAcousT.Track = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTOTRACK)
        If SaveAcousT.Bearing_Direction = "Port" Then
            SaveAcousT.TrackPort = True
        Else
            SaveAcousT.TrackPort = False
        End If

        'Check for Both and DoBColor
        If DoBColor And LCase(SaveAcousT.Bearing_Direction) = "both" Then
            SaveAcousT.Color = BColor.ToArgb
        End If

        'add to DB
        If CheckBox1.Checked Then
            DataDB.ADD_ACOUSTICS(SaveAcousT)

            DataGrid6.DataSource = DataDB.Acoustics_Table(False, Today, "", "").DefaultView
            CheckNewUniID(SaveAcousT.ContactType, SaveAcousT.ContactID)
            Add_AcousticLines(SaveAcousT, False)
            'Write to Clients
            If SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTO_OUTPUT) Then
                SClient.Send_Acoustics_To_Clients(SaveAcousT)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records from another source are stored as received, with no geometry, color or direction
    ''' recomputed, and they are not forwarded to clients. A failure while refreshing the grid is
    ''' logged to ListBox2, and the lines are still drawn.
    ''' </summary>
    Public Sub Incoming_Acoustics(ByVal inAcoust As DataDBB.ACOUST_PARAM)
        'add acoustics to DB
        DataDB.ADD_ACOUSTICS(inAcoust)
        CheckNewUniID(inAcoust.ContactType, inAcoust.ContactID)
        Try
            DataGrid6.DataSource = DataDB.Acoustics_Table(False, Today, "", "").DefaultView
        Catch ex As Exception
            ListBox2.Items.Add(ex.ToString)
        End Try

        Add_AcousticLines(inAcoust, False)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not CheckBox1.Checked Then

        End If

    End Sub

    ''' <summary>
    ''' On Error Resume Next covers the case where no item has focus. SubItems(0) is the item's own
    ''' text and holds the contact type; SubItems(1) holds the ID.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        On Error Resume Next

        If ListView1.FocusedItem.Text <> "" Then
            ComboBox7.Text = ListView1.FocusedItem.SubItems(0).Text
            TextBox24.Text = ListView1.FocusedItem.SubItems(1).Text
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Save_Acoustics()
    End Sub

    ''' <summary>
    ''' Recolors a contact in the list row and in today's database records for that ID and type (ID
    ''' is passed before type), then redraws that contact and all tracks. Cancelling the dialog
    ''' changes nothing.
    ''' </summary>
    Private Sub MenuItem65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem65.Click
        On Error Resume Next

        If ListView1.FocusedItem.Text <> "" Then
            If ColorDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
            ListView1.FocusedItem.BackColor = ColorDialog1.Color

            DataDB.Change_Acoustics_Color(Today, ListView1.FocusedItem.SubItems(1).Text, ListView1.FocusedItem.SubItems(0).Text, ColorDialog1.Color.ToArgb)
            Add_AcousContactsALL(ListView1.FocusedItem.SubItems(0).Text, ListView1.FocusedItem.SubItems(1).Text)
            Add_AcoustTracksALL()

        End If

    End Sub
    ''' <summary>
    ''' Matches type and ID case-insensitively and returns the first matching row's BackColor. With
    ''' no match, the function returns the default Color, whose ARGB value is 0.
    ''' </summary>
    Private Function Get_Contact_Color(ByVal inContactType As String, ByVal inContactID As String) As Color
        Dim i As Integer
        For i = 0 To Me.ListView1.Items.Count - 1
            If LCase(ListView1.Items(i).SubItems(0).Text) = LCase(inContactType) And LCase(ListView1.Items(i).SubItems(1).Text) = LCase(inContactID) Then
                Get_Contact_Color = ListView1.Items(i).BackColor
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Adds a type/ID pair to ListView1 unless a case-insensitive match already exists, so pairs
    ''' that differ only in case are not duplicated.
    ''' </summary>
    Private Sub CheckNewUniID(ByVal inContactType As String, ByVal inContactID As String)

        Dim n As Integer

        For n = 0 To Me.ListView1.Items.Count - 1
            If LCase(ListView1.Items(n).SubItems(0).Text) = LCase(inContactType) And LCase(ListView1.Items(n).SubItems(1).Text) = LCase(inContactID) Then
                Exit Sub
            End If
        Next

        'Add new UniID
        n = Me.ListView1.Items.Count
        ' The new item's text starts as its index but is then replaced by the type, because
        ' SubItems(0) is the item text. The "1" placeholder creates the second column, which is
        ' then set to the ID.
        Me.ListView1.Items.Add(CStr(n))
        Me.ListView1.Items(n).SubItems(0).Text = inContactType
        Me.ListView1.Items(n).SubItems.Add("1")
        Me.ListView1.Items(n).SubItems(1).Text = inContactID

    End Sub

    ''' <summary>
    ''' Removes the contact from the list only; its stored records remain, and the next save of that
    ''' contact adds it back through CheckNewUniID.
    ''' </summary>
    Private Sub MenuItem66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem66.Click
        On Error Resume Next
        If ListView1.FocusedItem.Text <> "" Then
            ListView1.FocusedItem.Remove()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from today's distinct contacts in the database, using the same row layout
    ''' as CheckNewUniID. It redraws each contact as it is added and then all tracks once.
    ''' </summary>
    Private Sub UpdateUniIDs()
        Dim UniTable() As DataDBB.Acoustic_UniIDs
        Dim n As Integer


        UniTable = DataDB.Get_AcousticsUniIDS(Today)
        ListView1.Items.Clear()

        For n = 0 To UBound(UniTable)
            ListView1.Items.Add(CStr(n))
            ListView1.Items(n).SubItems(0).Text = UniTable(n).ContactType
            ListView1.Items(n).SubItems.Add("1")
            ListView1.Items(n).SubItems(1).Text = UniTable(n).ContactID
            Add_AcousContactsALL(UniTable(n).ContactType, UniTable(n).ContactID)
        Next
        Add_AcoustTracksALL()
    End Sub

    ''' <summary>
    ''' DataGrid6 columns are date (0), time (1), type (2) and ID (3); this registers the selected
    ''' row's contact. A CurrentRowIndex below 0 means there is no current row.
    ''' </summary>
    Private Sub MenuItem70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem70.Click
        Dim myrow As Integer
        myrow = Me.DataGrid6.CurrentRowIndex
        If myrow >= 0 Then CheckNewUniID(CStr(Me.DataGrid6.Item(myrow, 2)), CStr(Me.DataGrid6.Item(myrow, 3)))
    End Sub

    Private Sub MenuItem68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem68.Click
        Dim myrow As Integer
        myrow = Me.DataGrid6.CurrentRowIndex
        If myrow >= 0 Then
            ' Date, time, ID and type identify the record to delete, and the grid is reloaded from
            ' today's table afterwards.
            DataDB.Delete_Acoustics(CDate(Me.DataGrid6.Item(myrow, 0)), CDate(Me.DataGrid6.Item(myrow, 1)), CStr(Me.DataGrid6.Item(myrow, 3)), CStr(Me.DataGrid6.Item(myrow, 2)))
            DataGrid6.DataSource = DataDB.Acoustics_Table(False, Today, "", "").DefaultView
        End If

    End Sub

    Private Sub MenuItem67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem67.Click
        Dim tmpAcoust As DataDBB.ACOUST_PARAM
        Dim EditAc As New Edit_Acoustics
        Dim myrow As Integer
        myrow = Me.DataGrid6.CurrentRowIndex
        If myrow >= 0 Then
            ' Fetches the full record for the selected row and hands it, with a reference to this
            ' form, to a new Edit_Acoustics instance.
            tmpAcoust = DataDB.Get_Acoustics(CDate(Me.DataGrid6.Item(myrow, 0)), CDate(Me.DataGrid6.Item(myrow, 1)), CStr(Me.DataGrid6.Item(myrow, 3)), CStr(Me.DataGrid6.Item(myrow, 2)))

            EditAc.Update_AcousticData(tmpAcoust)
            EditAc.Set_ACTIVEWHALE(Me)
        End If
    End Sub
    ''' <summary>
    ''' CheckBox11 to CheckBox13 form an exclusive group that still allows none to be checked.
    ''' Clearing the others re-enters their handlers, which do nothing when unchecked.
    ''' </summary>
    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Checked Then
            CheckBox12.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub
    Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
        If CheckBox12.Checked Then
            CheckBox11.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged
        If CheckBox13.Checked Then
            CheckBox11.Checked = False
            CheckBox12.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Runs on queued input, passes what ReadData(20) returns to IncomingData, and marks the status
    ''' title as reading.
    ''' </summary>
    Private Sub AxIO2_IOQueueEvent(ByVal sender As Object, ByVal e As AxIOLib._DIOEvents_IOQueueEventEvent) Handles AxIO2.IOQueueEvent

        If e.numCharsInputQue > 0 Then
            Me.GroupBox14.Text = "Ishmael: " & "Reading"

            Me.IncomingData(AxIO2.ReadData(20))
        End If
    End Sub
    ''' <summary>
    ''' Opens the port named by the ISHMAEL_PORT preference at 9600 baud, 8-N-1, and accepts only
    ''' names that start with "com" in any case; Open returning 0 counts as failure. A name shorter
    ''' than three characters makes Substring throw, which jumps to CheckF and shows the error in
    ''' the group box title.
    ''' </summary>
    Private Sub OpenISCH()
        On Error GoTo CheckF
        If IshOPEN = True Then AxIO2.Close()
        Dim PortName As String = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.ISHMAEL_PORT)
        If PortName <> Nothing And PortName <> "" Then
            If LCase(PortName.Substring(0, 3)) = "com" Then
                If AxIO2.Open(PortName, "baud=9600 parity=N data=8 stop=1") = 0 Then
                    Me.GroupBox14.Text = "Ishmael: " & "Failed to open port!"
                    IshOPEN = False
                    Exit Sub
                Else
                    AxIO2.StatusEventInterval = 25
                    Me.GroupBox14.Text = "Ishmael: " & "Listening"
                    IshOPEN = True
                End If
            End If
        End If

        Exit Sub
CheckF:
        Me.GroupBox14.Text = "Ishmael: " & "Error" & Err.Description

    End Sub
    Private Sub ShowLocOnIshmael(ByVal inAcoustic As DataDBB.ACOUST_PARAM)
        Dim Crlf As String
        Crlf = Chr(13) + Chr(10)
        Dim ReferenceDate As Date = CType("1/1/1970 00:00:00", DateTime)
        Dim MyStart As Double = CDbl(DateDiff(DateInterval.Second, inAcoustic.RecordStart, ReferenceDate).ToString)
        Dim MyEnd As Double = CDbl(DateDiff(DateInterval.Second, inAcoustic.RecordEnd, ReferenceDate).ToString)

    End Sub

    ''' <summary>
    ''' Errors from Close are ignored, so this can be called whether or not the port is open.
    ''' </summary>
    Private Sub CloseISCH()
        On Error Resume Next
        AxIO2.Close()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        OpenDepth()
    End Sub
    ''' <summary>
    ''' Follows the same sequence as OpenISCH, but the port name comes from TextBox65 and failures
    ''' are shown with MsgBox.
    ''' </summary>
    Private Sub OpenDepth()
        On Error GoTo CheckF
        If DepthOpen Then AxIO3.Close()
        Dim PortName As String = TextBox65.Text
        If PortName <> Nothing And PortName <> "" Then
            If LCase(PortName.Substring(0, 3)) = "com" Then
                If AxIO3.Open(PortName, "baud=9600 parity=N data=8 stop=1") = 0 Then
                    MsgBox("Failed to open port!")
                    DepthOpen = False
                    Exit Sub
                Else
                    Me.AxIO3.StatusEventInterval = 25
                    DepthOpen = True
                End If
            End If
        End If

        Exit Sub
CheckF:
        MsgBox(Err.Description)

    End Sub
    ''' <summary>
    ''' Takes the first comma-separated field of the input, if numeric, as the array depth in
    ''' TextBox15, where Save_Acoustics reads it. For input "12.5,M" the box gets "12.5".
    ''' </summary>
    Private Sub AxIO3_IOQueueEvent(ByVal sender As Object, ByVal e As AxIOLib._DIOEvents_IOQueueEventEvent) Handles AxIO3.IOQueueEvent
        On Error Resume Next
        If e.numCharsInputQue > 0 Then
            Dim MySplit() As String = Split(AxIO3.ReadData(2000), ",")
            If IsNumeric(MySplit(0)) Then
                TextBox15.Text = MySplit(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' As in CloseISCH, errors from closing are ignored.
    ''' </summary>
    Private Sub CloseDepth()
        On Error Resume Next
        AxIO3.Close()
    End Sub

End Class
End Namespace
