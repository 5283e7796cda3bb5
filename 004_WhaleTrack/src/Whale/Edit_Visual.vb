' Provides a dialog for editing one stored visual sighting record. Update_VisualData fills the
' pick lists and copies an existing record into the controls, keeping it as OldData.
' Set_ACTIVEMANAGE or Set_ACTIVEWHALE then records which window opened the dialog and shows it.
' The Button1 handler validates the inputs, builds NewData and hands both records to
' SYSMOD.DataDB.Edit_Visual_Data, then refreshes the opener and closes. The TextChanged handlers
' keep several boxes numeric by putting back their last accepted text.
Option Explicit On 

Namespace Whale
Public Class Edit_Visual
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The record as it was loaded; it is passed to Edit_Visual_Data next to NewData, so
    ''' Update_VisualData must run before the save button is pressed.
    ''' </summary>
    Dim OldData As DataDBB.Visual_Data
    Dim NewData As DataDBB.Visual_Data
    ''' <summary>
    ''' Last accepted text of each numeric box, used by the TextChanged handlers to undo non-numeric
    ''' typing.
    ''' </summary>
    Dim strText1, strText2, strText3, strRet, strBear, strSightID As String
    Public MainWindow As WhaleTrack
    Private VDat As View_Data
    ''' <summary>
    ''' Holds "WHALETRACK" or "VIEWDATA", set by the Set_ACTIVE methods; any other value means no
    ''' window is refreshed after saving.
    ''' </summary>
    Private VForm As String

    ''' <summary>
    ''' Each check that fails shows a message and exits before Edit_Visual_Data is called, so a
    ''' rejected form writes nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If (TextBox6.Text = "" Or IsNumeric(TextBox6.Text) = False) Then 'Eye Height
            MsgBox("Invalid Eyeheight!")
            Exit Sub
        End If
        If (ComboBox3.Text = "") Then
        End If
        If IsNumeric(TextBox37.Text) = False Then
            MsgBox("Please input bearing!")
            Exit Sub
        End If
        If IsNumeric(TextBox38.Text) = False Then
            MsgBox("Please input reticles!")
            Exit Sub
        End If
        If IsNumeric(TextBox36.Text) = False Then
            MsgBox("Invalid Sighting ID!")
            Exit Sub
        End If
        If IsNumeric(TextBox5.Text) = False Then
            MsgBox("Invalid Conversion Factor!")
            Exit Sub
        End If
        If (ComboBox8.Text = "") Then
            MsgBox("Please input species!")
            Exit Sub
        End If
        ' Group sizes are optional: a blank or non-numeric box is stored as -1.
        If IsNumeric(TextBox41.Text) = True Then
            NewData.GroupSizeMin = CInt(TextBox41.Text)
        Else : NewData.GroupSizeMin = -1
        End If
        If IsNumeric(TextBox40.Text) = True Then
            NewData.GroupSizeBest = CInt(TextBox40.Text)
        Else : NewData.GroupSizeBest = -1
        End If
        If IsNumeric(TextBox39.Text) = True Then
            NewData.GroupSizeMax = CInt(TextBox39.Text)
        Else : NewData.GroupSizeMax = -1
        End If
        ' Fallbacks for the optional boxes: temperature 20, pressure 1000 and speed -999 stay only
        ' when their box is not numeric, while the heading is always overwritten because it is
        ' required below.
        NewData.Temperature = 20
        NewData.Pressure = 1000
        NewData.Speed_Vessel = -999
        NewData.Bearing_Vessel = -999
        If IsNumeric(TextBox49.Text) = False Or IsNumeric(TextBox48.Text) = False Then
            MsgBox("Invalid ship Lat and/or Long!")
            Exit Sub
        Else
            NewData.Latitude_Vessel = CType(TextBox49.Text, Double)
            NewData.Longitude_Vessel = CType(TextBox48.Text, Double)
        End If

        If IsNumeric(TextBox44.Text) = False Then
            MsgBox("Invalid Vessel Heading!")
            Exit Sub
        Else
            NewData.Bearing_Vessel = CType(TextBox44.Text, Double)
        End If
        If IsNumeric(TextBox47.Text) = True Then
            NewData.Speed_Vessel = CType(TextBox47.Text, Double)
        End If
        If IsNumeric(TextBox45.Text) = True Then
            NewData.Temperature = CType(TextBox45.Text, Single)
        End If

        If IsNumeric(TextBox46.Text) = True Then
            NewData.Pressure = CType(TextBox46.Text, Single)
        End If
        If (IsDate(TextBox3.Text) = True And IsDate(TextBox4.Text) = True) Then
            Dim dtmstmp As DateTime
            ' The two OLE Automation values add up because a time-only parse gives just the
            ' fraction of a day, e.g. date 1900-01-01 is 2.0 and time 06:00 is 0.25, so the sum
            ' 2.25 is 1900-01-01 06:00.
            dtmstmp = DateTime.FromOADate(CType(TextBox3.Text, DateTime).ToOADate() + CType(TextBox4.Text, DateTime).ToOADate())
            NewData.LocalDate = dtmstmp.Date
            ' Reparsing the long time string keeps only the time of day, not the date.
            NewData.LocalTime = CType(dtmstmp.ToLongTimeString, DateTime)
        Else
            MsgBox("Invalid Local Date and/or Time!")
            Exit Sub
        End If
        ' UTC date and time are combined the same way as the local pair.
        If (IsDate(TextBox1.Text) = True And IsDate(TextBox2.Text) = True) Then
            Dim dtmstmp As DateTime
            dtmstmp = DateTime.FromOADate(CType(TextBox1.Text, DateTime).ToOADate() + CType(TextBox2.Text, DateTime).ToOADate())
            NewData.UTCDate = dtmstmp.Date
            NewData.UTCTime = CType(dtmstmp.ToLongTimeString, DateTime)
        Else
            MsgBox("Invalid UTC Date and/or Time!")
            Exit Sub
        End If
        NewData.Sighting_ID = TextBox36.Text
        NewData.Status_Effort = CheckBox5.Checked
        ' Text is converted implicitly to the field types; eye height, conversion factor, reticles
        ' and bearing have already been checked as numeric.
        NewData.EyeHeight = TextBox6.Text
        NewData.ObserverLoc = ComboBox3.Text
        NewData.ObserverName = ComboBox2.Text
        NewData.Travel_Direction = ComboBox6.Text
        NewData.Behavior = ComboBox5.Text
        NewData.Species = ComboBox8.Text
        NewData.VisualAid = ComboBox4.Text
        NewData.Conv_Factor = TextBox5.Text
        NewData.Reticles = TextBox38.Text
        NewData.Bearing_Relative = TextBox37.Text
        ' The boolean refraction preference is passed along with the old and new records.
        Call SYSMOD.DataDB.Edit_Visual_Data(OldData, NewData, SYSMOD.SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.REFRACTION))
        Select Case VForm
            Case "WHALETRACK"
                ' The main window grid is reloaded with visual records for today's date.
                MainWindow.DataGrid3.DataSource = SYSMOD.DataDB.Visual_DataTable(CStr(Today), "", "")
            Case "VIEWDATA"
                VDat.UpdateTables()

        End Select
        Me.Close()

    End Sub

    ''' <summary>
    ''' The lists are filled first, so the record's values can then be shown in the combo boxes.
    ''' </summary>
    Sub Update_VisualData(ByVal inVisualData As DataDBB.Visual_Data)

        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.SPECIES, ComboBox8)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.BEHAVIORS, ComboBox5)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.DIRECTION, ComboBox6)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.OBSERVERS, ComboBox2)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.OBSERVER_LOCATION, ComboBox3)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.VISUAL_AID, ComboBox4)


        ' Setting the numeric boxes below raises their TextChanged handlers, which store these
        ' loaded values as the last accepted text.
        OldData = inVisualData
        TextBox1.Text = OldData.UTCDate
        TextBox2.Text = OldData.UTCTime
        TextBox3.Text = OldData.LocalDate
        TextBox4.Text = OldData.LocalTime
        TextBox49.Text = OldData.Latitude_Vessel
        TextBox48.Text = OldData.Longitude_Vessel
        TextBox47.Text = OldData.Speed_Vessel
        TextBox44.Text = OldData.Bearing_Vessel
        CheckBox5.Checked = OldData.Status_Effort
        TextBox36.Text = OldData.Sighting_ID
        ComboBox8.Text = OldData.Species
        ComboBox5.Text = OldData.Behavior
        ComboBox6.Text = OldData.Travel_Direction
        ComboBox2.Text = OldData.ObserverName
        ComboBox3.Text = OldData.ObserverLoc
        ComboBox4.Text = OldData.VisualAid

        ' Stored -1 placeholders show as "-1" and are saved back as -1 unless changed.
        TextBox41.Text = OldData.GroupSizeMin
        TextBox40.Text = OldData.GroupSizeBest
        TextBox39.Text = OldData.GroupSizeMax
        ' Setting ComboBox4.Text above can raise SelectedIndexChanged and fill TextBox5 from the
        ' parameter table; this line runs afterwards so the record's own conversion factor is what
        ' shows.
        TextBox5.Text = OldData.Conv_Factor
        TextBox6.Text = OldData.EyeHeight
        TextBox38.Text = OldData.Reticles
        TextBox37.Text = OldData.Bearing_Relative
        TextBox45.Text = OldData.Temperature
        TextBox46.Text = OldData.Pressure


    End Sub


    ''' <summary>
    ''' The check box caption follows its state as ON or OFF.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            CheckBox5.Text = "ON"
        Else : CheckBox5.Text = "OFF"
        End If

    End Sub
    ''' <summary>
    ''' Used when opening from View_Data; saving will then call its UpdateTables.
    ''' </summary>
    Sub Set_ACTIVEMANAGE(ByVal formOne As View_Data)


        VDat = formOne
        VForm = "VIEWDATA"
        Me.Show()

    End Sub
    ''' <summary>
    ''' Used when opening from the main window; saving will then reload its DataGrid3.
    ''' </summary>
    Sub Set_ACTIVEWHALE(ByVal formOne As WhaleTrack)


        MainWindow = formOne
        VForm = "WHALETRACK"
        Me.Show()

    End Sub
    ''' <summary>
    ''' Empty text is allowed, but non-numeric text is replaced by the last accepted value, e.g.
    ''' "12" typed on to "12a" goes back to "12"; that reassignment raises the event again and
    ''' stores "12".
    ''' </summary>
    Private Sub TextBox41_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox41.TextChanged
        If IsNumeric(TextBox41.Text) = False And TextBox41.Text <> "" Then
            TextBox41.Text = strText1
        End If
        strText1 = TextBox41.Text
    End Sub

    Private Sub TextBox40_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox40.TextChanged
        ' Same undo rule, with Text read through late binding on sender.
        If IsNumeric(sender.Text) = False And sender.Text <> "" Then
            sender.Text = strText2
        End If
        strText2 = sender.Text
    End Sub

    Private Sub TextBox39_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox39.TextChanged
        If IsNumeric(sender.Text) = False And sender.Text <> "" Then
            sender.Text = strText3
        End If
        strText3 = sender.Text
    End Sub


    ''' <summary>
    ''' Same undo rule for the sighting ID.
    ''' </summary>
    Private Sub TextBox36_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox36.TextChanged
        If IsNumeric(sender.Text) = False And sender.Text <> "" Then
            sender.Text = strSightID
        End If
        strSightID = sender.Text
    End Sub

    ''' <summary>
    ''' Same undo rule for reticles.
    ''' </summary>
    Private Sub TextBox38_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox38.TextChanged
        If IsNumeric(TextBox38.Text) = False And TextBox38.Text <> "" Then
            TextBox38.Text = strRet
        End If
        strRet = TextBox38.Text
    End Sub

    ''' <summary>
    ''' Same undo rule for the relative bearing.
    ''' </summary>
    Private Sub TextBox37_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox37.TextChanged
        If IsNumeric(TextBox37.Text) = False And TextBox37.Text <> "" Then
            TextBox37.Text = strBear
        End If
        strBear = TextBox37.Text
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' Choosing a visual aid loads its stored conversion factor into TextBox5, overwriting what
        ' was typed there.
        Me.TextBox5.Text = SYSMOD.SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.VISUAL_AID, Me.ComboBox4.Text)
    End Sub
End Class
End Namespace
