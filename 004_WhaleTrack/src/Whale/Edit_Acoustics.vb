' Dialog for editing one stored acoustic contact record: Update_AcousticData fills the controls
' from the record as loaded, and one of the two Set_ methods records which window opened the
' dialog and shows it. Both should be called before the save button is used, because saving reads
' OldAData and refreshes the caller according to AForm. On save, Button1_Click validates the
' required fields and rebuilds the record. It recomputes the starboard and port contact positions
' from the array position, the bearings and the distance, passes the old and new records to
' SysMod.DataDB.Edit_Acoustics, refreshes the caller and closes.
Namespace Whale
Public Class Edit_Acoustics
    ''' <summary>
    ''' Calling window when opened through Set_ACTIVEWHALE; its grid is reloaded after a save.
    ''' </summary>
    Private MainWindow As WhaleTrack
    ''' <summary>
    ''' Calling window when opened through Set_ACTIVEMANAGE; its UpdateTables is called after a
    ''' save.
    ''' </summary>
    Private VDat As View_Data
    ''' <summary>
    ''' Either "WHALETRACK" or "VIEWDATA", set by the Set_ methods; if neither was called, no window
    ''' is refreshed after saving.
    ''' </summary>
    Private AForm As String
    ''' <summary>
    ''' Record as loaded, kept so the save can hand both the old and the rebuilt record to the data
    ''' layer.
    ''' </summary>
    Private OldAData As DataDBB.ACOUST_PARAM

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The combo lists are filled before their Text is set, so the stored contact type and call
    ''' type are shown against the current parameter lists.
    ''' </summary>
    Public Sub Update_AcousticData(ByVal inAcousticData As DataDBB.ACOUST_PARAM)
        OldAData = inAcousticData

        ' contact details
        Call SysMod.SysDB.ListCombo_PARAMETERS(SysDbb.PARA_TYPE.CONTACT_TYPE, ComboBox7)
        Call SysMod.SysDB.ListCombo_PARAMETERS(SysDbb.PARA_TYPE.CALL_TYPE, ComboBox1)
        TextBox9.Text = OldAData.DateUTC
        TextBox8.Text = OldAData.TimeUTC
        TextBox7.Text = OldAData.DateNow
        TextBox10.Text = OldAData.TimeNow
        ComboBox7.Text = OldAData.ContactType
        TextBox24.Text = OldAData.ContactID
        ' TextBox1 and the four contact position boxes are display only: the save never reads
        ' them, and it recomputes the positions from the array fields.
        TextBox1.Text = OldAData.ContactBearing
        TextBox13.Text = OldAData.ContactDistance
        TextBox2.Text = OldAData.ContactStarLat
        TextBox3.Text = OldAData.ContactStarLong
        TextBox12.Text = OldAData.ContactPortLat
        TextBox11.Text = OldAData.ContactPortLong

        ' array details
        TextBox58.Text = OldAData.ArrayLat
        TextBox59.Text = OldAData.ArrayLong
        TextBox60.Text = OldAData.ArrayBearing

        ' Ship Details
        TextBox6.Text = OldAData.ShipLat
        TextBox5.Text = OldAData.ShipLong
        TextBox4.Text = OldAData.ShipBear

        ' Ishmael
        TextBox25.Text = OldAData.RecordFile
        TextBox50.Text = OldAData.RecordStart
        TextBox51.Text = OldAData.RecordEnd
        TextBox54.Text = OldAData.BearQuality
        ' ContactBearing is shown a second time here, and this box is the one the save reads back
        ' as the bearing to the contact.
        TextBox62.Text = OldAData.ContactBearing
        TextBox14.Text = OldAData.ArrayDepth
        ComboBox1.Text = OldAData.CallType

        ' LCase makes the match case-insensitive; any other value, including an empty one, selects
        ' RadioButton2, which saves as "Both".
        Select Case LCase(OldAData.Bearing_Direction)
            Case "starboard"
                RadioButton1.Checked = True
            Case "port"
                RadioButton3.Checked = True
            Case Else
                RadioButton2.Checked = True
        End Select
        TextBox53.Text = OldAData.LowFreq
        TextBox52.Text = OldAData.HighFreq
        TextBox55.Text = OldAData.SpeedOfSound_MS
        TextBox56.Text = OldAData.Method_Bearing
        TextBox57.Text = OldAData.TagInfo

    End Sub

    Public Sub Set_ACTIVEMANAGE(ByVal formOne As View_Data)
        VDat = formOne
        AForm = "VIEWDATA"
        Me.Show()
    End Sub

    Public Sub Set_ACTIVEWHALE(ByVal formOne As WhaleTrack)
        MainWindow = formOne
        AForm = "WHALETRACK"
        Me.Show()
    End Sub

    ''' <summary>
    ''' Each required field is checked in turn and the first failure shows a message and returns, so
    ''' nothing is saved until every required value parses.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim DistTocont As Single
        Dim BearToArray As Double
        Dim ArrayLat As Double
        Dim ArrayLong As Double
        Dim ShipLat As Double
        Dim ShipLong As Double
        Dim ShipBearing As Double
        Dim newAcoustic As DataDBB.ACOUST_PARAM
        ' error checking
        '   Date
        If Not IsDate(TextBox9.Text) Then
            MsgBox("Utc Date is invalid!")
            Exit Sub
        ElseIf Not IsDate(TextBox7.Text) Then
            MsgBox("Local Date is invalid!")
            Exit Sub

            '   time
        ElseIf Not IsDate(TextBox8.Text) Then
            MsgBox("Utc time is invalid!")
            Exit Sub
        ElseIf Not IsDate(TextBox10.Text) Then
            MsgBox("Local time is invalid!")
            Exit Sub
        End If

        '   contact info
        If Not IsNumeric(TextBox13.Text) Then
            MsgBox("Contact distance must be defined!")
            Exit Sub
        Else
            DistTocont = CSng(TextBox13.Text)
        End If

        '    Array Lat
        If Not IsNumeric(TextBox58.Text) Then
            MsgBox("Array Latitude must be defined!")
            Exit Sub
        Else
            ArrayLat = CDbl(TextBox58.Text)
        End If

        '    Array Long
        If Not IsNumeric(TextBox59.Text) Then
            MsgBox("Array Longitude must be defined!")
            Exit Sub
        Else
            ArrayLong = CDbl(TextBox59.Text)
        End If

        '   Array Bear
        If Not IsNumeric(TextBox60.Text) Then
            MsgBox("Array bearing must be defined!")
            Exit Sub
        Else
            BearToArray = CDbl(TextBox60.Text)
        End If

        '    Ship Lat
        If Not IsNumeric(TextBox6.Text) Then
            MsgBox("Ship Latitude must be defined!")
            Exit Sub
        Else
            ShipLat = CDbl(TextBox6.Text)
        End If

        '    Ship Long
        If Not IsNumeric(TextBox5.Text) Then
            MsgBox("Ship Longitude must be defined!")
            Exit Sub
        Else
            ShipLong = CDbl(TextBox5.Text)
        End If

        '   Ship Bear
        If Not IsNumeric(TextBox4.Text) Then
            MsgBox("Ship Bearing must be defined!")
            Exit Sub
        Else
            ShipBearing = CDbl(TextBox4.Text)
        End If

        '   Contact ID
        If ComboBox7.Text = "" Or ComboBox7.Text = Nothing Then
            MsgBox("Contact type must be defined!")
            Exit Sub
        ElseIf TextBox24.Text = "" Or ComboBox7.Text = Nothing Then
            MsgBox("Contact ID must be defined!")
            Exit Sub
        End If


        ' Holds the contact bearing relative to the array; it is added to and subtracted from the
        ' array bearing to get the two candidate sides.
        If TextBox62.Text = "" Or Not IsNumeric(TextBox62.Text) Then
            MsgBox("Bearing to contact must be specified!")
            Exit Sub
        End If

        Dim newBear As Double
        Dim outLoc As DataDBB.GeoRtn
        ' Starboard side is array bearing plus contact bearing, wrapped by one turn: 350 + 20 =
        ' 370 becomes 10.
        newBear = BearToArray + CDbl(TextBox62.Text)
        If newBear >= 360 Then
            newBear = newBear - 360
        End If
        ' SysMod.Destination projects from the array position along newBear for the contact
        ' distance, returning the point as a GeoRtn.
        outLoc = SysMod.Destination(ArrayLat, ArrayLong, newBear, DistTocont)
        newAcoustic.ContactStarLat = outLoc.Latitude
        newAcoustic.ContactStarLong = outLoc.Longitude

        ' Port side is array bearing minus contact bearing, wrapped upward: 10 − 30 = −20 becomes
        ' 340.
        newBear = BearToArray - CDbl(TextBox62.Text)
        If newBear < 0 Then
            newBear = 360 + newBear
        End If
        outLoc = SysMod.Destination(ArrayLat, ArrayLong, newBear, DistTocont)
        newAcoustic.ContactPortLat = outLoc.Latitude
        newAcoustic.ContactPortLong = outLoc.Longitude


        newAcoustic.DateUTC = CDate(TextBox9.Text)
        newAcoustic.TimeUTC = CDate(TextBox8.Text)
        newAcoustic.DateNow = CDate(TextBox7.Text)
        newAcoustic.TimeNow = CDate(TextBox10.Text)
        newAcoustic.ContactID = TextBox24.Text
        newAcoustic.ContactType = ComboBox7.Text
        newAcoustic.CallType = ComboBox1.Text
        ' Saved as Single, so the bearing can lose precision compared with the Double used in the
        ' position calculation above.
        newAcoustic.ContactBearing = CSng(TextBox62.Text)
        newAcoustic.ContactDistance = DistTocont

        newAcoustic.ArrayLat = ArrayLat
        newAcoustic.ArrayLong = ArrayLong
        newAcoustic.ArrayBearing = BearToArray

        newAcoustic.ShipLat = ShipLat
        newAcoustic.ShipLong = ShipLong
        newAcoustic.ShipBear = ShipBearing

        ' non critial information
        If TextBox14.Text <> "" And IsNumeric(TextBox14.Text) Then
            newAcoustic.ArrayDepth = CDbl(TextBox14.Text)
        End If
        '   ishmael
        If TextBox25.Text <> "" Then
            newAcoustic.RecordFile = TextBox25.Text
        End If
        If TextBox50.Text <> "" And IsNumeric(TextBox50.Text) Then
            newAcoustic.RecordStart = CDbl(TextBox50.Text)
        End If
        If TextBox51.Text <> "" And IsNumeric(TextBox51.Text) Then
            newAcoustic.RecordEnd = CDbl(TextBox51.Text)
        End If

        ' Unlike the fields above, a blank or non-numeric quality, frequency or sound speed is
        ' stored as −999 rather than left unassigned.
        If TextBox54.Text <> "" And IsNumeric(TextBox54.Text) Then
            newAcoustic.BearQuality = CSng(TextBox54.Text)
        Else
            newAcoustic.BearQuality = -999
        End If
        If TextBox53.Text <> "" And IsNumeric(TextBox53.Text) Then
            newAcoustic.LowFreq = CSng(TextBox53.Text)
        Else
            newAcoustic.LowFreq = -999
        End If

        If TextBox52.Text <> "" And IsNumeric(TextBox52.Text) Then
            newAcoustic.HighFreq = CSng(TextBox52.Text)
        Else
            newAcoustic.HighFreq = -999
        End If

        If TextBox55.Text <> "" And IsNumeric(TextBox55.Text) Then
            newAcoustic.SpeedOfSound_MS = CSng(TextBox55.Text)
        Else
            newAcoustic.SpeedOfSound_MS = -999
        End If

        ' Stored as typed, with no check, so an empty box saves an empty string.
        newAcoustic.Method_Bearing = TextBox56.Text
        newAcoustic.TagInfo = TextBox57.Text



        ' The radio buttons are checked independently and the last checked one wins, in the order
        ' Starboard, Port, Both.
        If RadioButton1.Checked = True Then
            newAcoustic.Bearing_Direction = "Starboard"
        End If
        If RadioButton3.Checked = True Then
            newAcoustic.Bearing_Direction = "Port"
        End If
        If RadioButton2.Checked = True Then
            newAcoustic.Bearing_Direction = "Both"
        End If

        ' The edit is made before the caller is refreshed, so the reloaded grid or tables include
        ' the changed record.
        Call SysMod.DataDB.Edit_Acoustics(OldAData, newAcoustic)
        Select Case AForm
            Case "WHALETRACK"
                ' The main window grid is reloaded with the acoustics table for today's date only,
                ' even if the edited record has another date.
                MainWindow.DataGrid6.DataSource = SysMod.DataDB.Acoustics_Table(False, CStr(Today), "", "").DefaultView
            Case "VIEWDATA"
                VDat.UpdateTables()
        End Select
        Me.Close()


    End Sub
End Class
End Namespace
