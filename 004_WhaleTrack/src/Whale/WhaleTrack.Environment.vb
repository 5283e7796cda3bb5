' Handles the environmental-conditions tab of the main form and several sighting-entry fields.
' Update_EnvParameters shows up to fifteen user-defined label/textbox pairs from the stored
' parameter names. Button2_Click reads the visible pairs and the fixed numeric and text fields,
' stores one record through DataDB, refreshes the grid, forwards the record to clients and may
' reschedule NextEnvTime. Numeric text boxes share one pattern: each TextChanged handler reverts
' invalid input to the last accepted value kept in a form-level field, and Button2_Click turns
' blank or invalid values into -999 before saving. Other handlers log effort on/off, load the last
' group sizes for a sighting, and refresh the eye-height and visual-aid conversion-factor labels.
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.Information
Imports System.Threading
Imports MapWinGIS
Imports WhaleTrack.Kestrel
Imports WhaleTrack.DataDBB
Imports WhaleTrack.SysDBB
Imports System.Data.OleDb
Imports WhaleTrack.KestrelServer
Imports System.Web
Imports System.Threading.Thread


Namespace Whale


Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form


    '----------------------------------------------------EDIT ENVIRON Parameters--------------------------
    Private Sub Edit_Env_Grid()
        Dim intRow As Int32
        Dim tmpENV As Env_Data
        Dim fEdit As Edit_Environ
        Dim strParas() As String
        ' A negative CurrentRowIndex means no row is selected, so nothing happens. Otherwise
        ' columns 2 and 3 of the selected row are read as dates and used with the current
        ' parameter names to fetch the stored record. That record fills a new Edit_Environ form,
        ' which is also given a reference to this form.
        intRow = DataGrid5.CurrentRowIndex
        If intRow < 0 Then
        Else
            fEdit = New Edit_Environ
            strParas = SysDB.Get_STRING_PARA(PARA_TYPE.ENVIRONMENTAL)
            tmpENV = DataDB.Get_Environmental(CDate(DataGrid5.Item(intRow, 2)), CDate(DataGrid5.Item(intRow, 3)), strParas)
            'Update Entered items
            fEdit.Update_EnvData(tmpENV)
            fEdit.Set_ACTIVEWHALE(Me)
        End If

    End Sub

    Private Sub Update_EnvParameters()
        Dim strEnv_Paras() As String
        Dim lblENV As Label
        Dim txtENV As TextBox
        Dim intloop As Int32
        strEnv_Paras = SysDB.Get_STRING_PARA(PARA_TYPE.ENVIRONMENTAL)
        ' Each index from 0 to 14 maps to one fixed label/textbox pair. Button2_Click repeats the
        ' same mapping, so the two must change together.
        For intloop = 0 To 14
            Select Case intloop
                Case Is = 0
                    lblENV = Label1
                    txtENV = TextBox2
                Case Is = 1
                    lblENV = Label2
                    txtENV = TextBox3
                Case Is = 2
                    lblENV = Label3
                    txtENV = TextBox4
                Case Is = 3
                    lblENV = Label4
                    txtENV = TextBox5
                Case Is = 4
                    lblENV = Label5
                    txtENV = TextBox23
                Case Is = 5
                    lblENV = Label6
                    txtENV = TextBox26
                Case Is = 6
                    lblENV = Label26
                    txtENV = TextBox27
                Case Is = 7
                    lblENV = Label27
                    txtENV = TextBox28
                Case Is = 8
                    lblENV = Label28
                    txtENV = TextBox29
                Case Is = 9
                    lblENV = Label29
                    txtENV = TextBox30
                Case Is = 10
                    lblENV = Label30
                    txtENV = TextBox31
                Case Is = 11
                    lblENV = Label31
                    txtENV = TextBox32
                Case Is = 12
                    lblENV = Label35
                    txtENV = TextBox33
                Case Is = 13
                    lblENV = Label36
                    txtENV = TextBox34
                Case Is = 14
                    lblENV = Label37
                    txtENV = TextBox35
            End Select
            ' A pair is shown only when its index is within the parameter-name array and the name
            ' is non-empty; its label then takes the name and its box is cleared. For example,
            ' three names make pairs 0–2 visible and hide 3–14. Button2_Click later uses this
            ' visibility to decide which pairs to collect.
            If intloop <= UBound(strEnv_Paras) Then
                If Not strEnv_Paras(intloop) = "" Then
                    lblENV.Visible = True
                    txtENV.Visible = True
                    lblENV.Text = strEnv_Paras(intloop)
                    txtENV.Text = Nothing
                Else
                    lblENV.Visible = False
                    txtENV.Visible = False
                End If
            Else
                lblENV.Visible = False
                txtENV.Visible = False
            End If
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Row 0 holds parameter names and row 1 their entered values. The second dimension grows
        ' per parameter because ReDim Preserve can only resize the last dimension of an array.
        Dim GetParmArray(1, 0) As String
        Dim tmpENV As Env_Data
        Dim lblENV As Label
        Dim txtENV As TextBox
        Dim intloop As Integer

        'First find userdefined visibility
        intloop = 0
        ' tmpENV.UserParam is shaped the same way, so the record sent to clients carries the same
        ' names and values as the stored one.
        ReDim tmpENV.UserParam(1, 0)
        '
        Do
            Select Case intloop
                Case Is = 0
                    lblENV = Label1
                    txtENV = TextBox2
                Case Is = 1
                    lblENV = Label2
                    txtENV = TextBox3
                Case Is = 2
                    lblENV = Label3
                    txtENV = TextBox4
                Case Is = 3
                    lblENV = Label4
                    txtENV = TextBox5
                Case Is = 4
                    lblENV = Label5
                    txtENV = TextBox23
                Case Is = 5
                    lblENV = Label6
                    txtENV = TextBox26
                Case Is = 6
                    lblENV = Label26
                    txtENV = TextBox27
                Case Is = 7
                    lblENV = Label27
                    txtENV = TextBox28
                Case Is = 8
                    lblENV = Label28
                    txtENV = TextBox29
                Case Is = 9
                    lblENV = Label29
                    txtENV = TextBox30
                Case Is = 10
                    lblENV = Label30
                    txtENV = TextBox31
                Case Is = 11
                    lblENV = Label31
                    txtENV = TextBox32
                Case Is = 12
                    lblENV = Label35
                    txtENV = TextBox33
                Case Is = 13
                    lblENV = Label36
                    txtENV = TextBox34
                Case Is = 14
                    lblENV = Label37
                    txtENV = TextBox35
            End Select
            ' Collection stops at the first pair that is not fully visible, so only the leading
            ' run of visible pairs is read. Update_EnvParameters hides every pair past the last
            ' non-empty name.
            If Not (lblENV.Visible And txtENV.Visible) Then Exit Do 'Leave Loop as not correct enviromentals
            If Not lblENV.Text = "" And Not IsNothing(lblENV.Text) Then
                'Add values to array if filled in
                ReDim Preserve GetParmArray(1, intloop)
                ReDim Preserve tmpENV.UserParam(1, intloop)
                GetParmArray(0, intloop) = lblENV.Text
                GetParmArray(1, intloop) = txtENV.Text
                tmpENV.UserParam(0, intloop) = lblENV.Text
                tmpENV.UserParam(1, intloop) = txtENV.Text
            End If
            intloop = intloop + 1
        Loop Until intloop > 14
        'Now get data entered into Enviromental tab
        If Not IsNumeric(TextBox8.Text) Then
            strBeaufort = -999
        Else
            strBeaufort = TextBox8.Text
        End If
        If Not IsNumeric(TextBox10.Text) Then
            strCC = -999
        Else
            strCC = TextBox10.Text
        End If
        If Not IsNumeric(TextBox13.Text) Then
            strHSAngle = -999
        Else
            strHSAngle = TextBox13.Text
        End If
        If Not IsNumeric(TextBox14.Text) Then
            strVSAngle = -999
        Else
            strVSAngle = TextBox14.Text
        End If
        If Not IsNumeric(TextBox17.Text) Then
            strSwell = -999
        Else
            strSwell = TextBox17.Text
        End If
        If Not IsNumeric(TextBox19.Text) Then
            strWind = -999
        Else
            strWind = TextBox19.Text
        End If
        If Not IsNumeric(TextBox21.Text) Then
            strTemp = -999
        Else
            strTemp = TextBox21.Text
        End If
        If Not IsNumeric(TextBox22.Text) Then
            strPress = -999
        Else
            strPress = TextBox22.Text
        End If

        ' Glare is stored as free text with no numeric check.
        strGlare = TextBox12.Text
        '
        With DataDB
            ' Dates come from the clock directly, while the UTC and local times are built by
            ' parsing the clock's long time string back into a DateTime, which keeps only the time
            ' of day.
            .Add_Environmental(Date.UtcNow.Date, CType(Date.UtcNow.ToLongTimeString, DateTime), Date.Now.Date, CType(Date.Now.ToLongTimeString, DateTime), CSng(strHSAngle), CSng(strVSAngle), strGlare, TextBox11.Text, TextBox9.Text, TextBox16.Text, CSng(strCC), CSng(strBeaufort), CSng(strWind), TextBox20.Text, CSng(strSwell), TextBox18.Text, CSng(strTemp), CSng(strPress), GetParmArray)
            ' The same values are copied into tmpENV, so the record broadcast to clients matches
            ' the one just stored.
            tmpENV.UTCDate = Date.UtcNow.Date
            tmpENV.UTCTime = CType(Date.UtcNow.ToLongTimeString, DateTime)
            tmpENV.LocalDate = Date.Now.Date
            tmpENV.LocalTime = CType(Date.Now.ToLongTimeString, DateTime)
            tmpENV.Beaufort = CSng(strBeaufort)
            tmpENV.Cloud_Cover = CSng(strCC)
            tmpENV.Glare = strGlare
            tmpENV.Pressure = CSng(strPress)
            tmpENV.Sun_Horz_Angle = CSng(strHSAngle)
            tmpENV.Sun_Vert_Angle = CSng(strVSAngle)
            tmpENV.Swell_Direction = TextBox18.Text
            tmpENV.Swell_Height = CSng(strSwell)
            tmpENV.Temperature = CSng(strTemp)
            tmpENV.Visibility = TextBox9.Text
            tmpENV.WaterColor = TextBox11.Text
            tmpENV.Weather = TextBox16.Text
            tmpENV.Wind_Direction = TextBox20.Text
            tmpENV.Wind_Speed_kmph = CSng(strWind)
            'Update local grid
            DataGrid5.DataSource = DataDB.Environmental_Table(Today).DefaultView
            SClient.Send_Environmental_To_Clients(tmpENV)
            ' Clearing the shared fields also resets the fallback used by the TextChanged
            ' handlers. Until a box is edited again, an invalid keystroke in it reverts the box to
            ' blank rather than to its previous number.
            strBeaufort = ""
            strCC = ""
            strGlare = ""
            strHSAngle = ""
            strVSAngle = ""
            strSwell = ""
            strWind = ""
            strTemp = ""
            strPress = ""
            LastENVTime = DataDB.Env_LastDateTime
            'Check if need timer reset
            If DoENVTime = True Then
                ' The next time is computed in OLE Automation days, and the interval adds as a
                ' fraction of a day. For example, a last entry at 10:00 plus a 30-minute interval
                ' (about 0.0208 days) gives 10:30.
                NextEnvTime = DateTime.FromOADate(LastENVTime.ToOADate + EnvInterval.ToOADate)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores an Env_Data record with the caller's own timestamps and user parameters, then
    ''' refreshes the grid. Unlike Button2_Click, it does not forward the record to clients.
    ''' </summary>
    Public Sub Incoming_ENVIORNMENTAL(ByVal inENVData As DataDBB.Env_Data)
        DataDB.Add_Environmental(inENVData.UTCDate, inENVData.UTCTime, inENVData.LocalDate, inENVData.LocalTime, inENVData.Sun_Horz_Angle, inENVData.Sun_Vert_Angle, inENVData.Glare, inENVData.WaterColor, inENVData.Visibility, inENVData.Weather, inENVData.Cloud_Cover, inENVData.Beaufort, inENVData.Wind_Speed_kmph, inENVData.Wind_Direction, inENVData.Swell_Height, inENVData.Swell_Direction, inENVData.Temperature, inENVData.Pressure, inENVData.UserParam)
        DataGrid5.DataSource = DataDB.Environmental_Table(Today).DefaultView
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        'Environmental Tab
        'Not Numeric and not blank
        If Not IsNumeric(TextBox8.Text) And Not TextBox8.Text = "" Then
            TextBox8.Text = strBeaufort
        End If
        strBeaufort = TextBox8.Text
    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
        With TextBox10
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strCC
            End If
            strCC = .Text
        End With
    End Sub

    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged
        With TextBox13
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strHSAngle
            End If
            strHSAngle = .Text
        End With
    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged
        With TextBox14
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strVSAngle
            End If
            strVSAngle = .Text
        End With
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged
        With TextBox17
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strSwell
            End If
            strSwell = .Text
        End With
    End Sub

    Private Sub TextBox19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.TextChanged
        With TextBox19
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strWind
            End If
            strWind = .Text
        End With
    End Sub

    Private Sub TextBox21_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox21.TextChanged
        With TextBox21
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strTemp
            End If
            strTemp = .Text
            ' When CheckBox8 is checked, the accepted temperature is copied into TextBox45; the
            ' pressure handler below copies into TextBox46 the same way.
            If CheckBox8.Checked = True Then
                TextBox45.Text = strTemp
            End If
        End With
    End Sub

    Private Sub TextBox22_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox22.TextChanged
        With TextBox22
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strPress
            End If
            strPress = .Text
            If CheckBox8.Checked = True Then
                TextBox46.Text = strPress
            End If
        End With

    End Sub

    Private Sub CheckBox5_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Turn On Effort
        If CheckBox5.Checked = True Then
            CheckBox5.Text = "ON"
            ' Every change of the check state, including one made in code, logs a status row with
            ' the UTC date and time and the local date and time. Today's effort grid is then
            ' reloaded.
            DataDB.ADD_Effort_Status(Date.UtcNow.Date, CType(Date.UtcNow.ToLongTimeString, DateTime), Today, TimeOfDay, "ON EFFORT")
        Else
            CheckBox5.Text = "OFF"
            DataDB.ADD_Effort_Status(Date.UtcNow.Date, CType(Date.UtcNow.ToLongTimeString, DateTime), Today, TimeOfDay, "OFF EFFORT")
        End If
        DataGrid4.DataSource = DataDB.Effort_Table(Today)
    End Sub

    Private Sub TextBox41_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox41.TextChanged
        With TextBox41
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strText1
            End If
            strText1 = .Text
        End With
    End Sub

    Private Sub TextBox40_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox40.TextChanged
        ' sender is typed Object, so .Text here is resolved at run time through late binding.
        With sender
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strText2
            End If
            strText2 = .Text
        End With
    End Sub

    Private Sub TextBox39_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox39.TextChanged
        With sender
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strText3
            End If
            strText3 = .Text
        End With
    End Sub

    Private Sub TextBox36_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox36.TextChanged
        Dim VisualData As Visual_Data
        With sender
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strSightID
            End If
            strSightID = .Text
            ' Group sizes are looked up only when the sighting ID is numeric and ComboBox8 has
            ' text. The returned min, best and max go into TextBox41, 40 and 39, whose own
            ' handlers then store them in strText1 to strText3.
            If IsNumeric(strSightID) And Not ComboBox8.Text = "" Then
                VisualData = DataDB.Get_Visual_Last(Today.ToLongDateString, ComboBox8.Text, CSng(strSightID))

                TextBox41.Text = CStr(VisualData.GroupSizeMin)
                TextBox40.Text = CStr(VisualData.GroupSizeBest)
                TextBox39.Text = CStr(VisualData.GroupSizeMax)
            End If
        End With
    End Sub

    ''' <summary>
    ''' This handler is bound to both TextChanged and SelectedIndexChanged, so picking an item can
    ''' run the lookup more than once. It uses the sighting ID last accepted by TextBox36.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.TextChanged, ComboBox8.SelectedIndexChanged
        Dim VisualData As Visual_Data
        If IsNumeric(strSightID) And Not ComboBox8.Text = "" Then
            VisualData = DataDB.Get_Visual_Last(CStr(Today), ComboBox8.Text, CSng(strSightID))

            TextBox41.Text = CStr(VisualData.GroupSizeMin)
            TextBox40.Text = CStr(VisualData.GroupSizeBest)
            TextBox39.Text = CStr(VisualData.GroupSizeMax)
        End If
    End Sub

    Private Sub TextBox38_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With TextBox38
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strRet
            End If
            strRet = .Text
        End With
    End Sub

    Private Sub TextBox37_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox37.TextChanged
        With TextBox37
            ' Only numeric or blank text triggers CalcTempPositions directly. An invalid entry is
            ' reverted, and the re-raised event for the restored text takes the Else branch, so
            ' positions are still recalculated with the previous bearing.
            If Not IsNumeric(.Text) And Not .Text = "" Then
                .Text = strBear
            Else
                CalcTempPositions()
            End If
            strBear = .Text
        End With
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' The conversion factor for the selected visual aid is shown to four decimals; for
        ' example, 0.27 appears as "Conv Factor: 0.2700 °/ret.". TextBox38_TextChanged_1 is then
        ' called with this event's arguments.
        Label63.Text = "Conv Factor: " & Format(SysDB.Get_SINGLE_PARA(PARA_TYPE.VISUAL_AID, ComboBox4.Text), "0.0000") & " °/ret."
        TextBox38_TextChanged_1(sender, e)
    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        ' Checked switches to "From Object", showing ComboBox9 and hiding Label68; unchecked
        ' switches back to "From Ship" and reverses both.
        If CheckBox9.Checked = True Then
            CheckBox9.Text = "From Object"
            ComboBox9.Visible = True
            Label68.Visible = False
        Else
            CheckBox9.Text = "From Ship"
            ComboBox9.Visible = False
            Label68.Visible = True

        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim SE As Single = 0
        Dim SO As Single = 0
        ' The placeholder text stays if a lookup below throws. Eye height is the ship-height
        ' preference plus the selected observer's value: 12.5 + 1.75 shows "Eye-height: 14.25 m".
        ' With no observer selected, SO stays 0 and only the ship height is shown.
        Label62.Text = "Eye-height (ship+observer): -.-- m"
        SE = SysDB.Get_PREFS_SINGLE(PREFS_TYPE_SINGLE.SHIP_HEIGHT)
        If Not ComboBox2.Text = "" Then
            SO = SysDB.Get_SINGLE_PARA(PARA_TYPE.OBSERVERS, ComboBox2.Text)
        End If
        Label62.Text = "Eye-height: " & Format(SE + SO, "0.00") & " m"
        TextBox38_TextChanged_1(sender, e)
        ' ComboBox3 is filled from GetBeobactPosition only when it is empty, so an existing value
        ' there is kept when the observer changes.
        If ComboBox3.Text = "" Then
            ComboBox3.Text = GetBeobactPosition(ComboBox2.Text)
        End If
    End Sub


End Class 'WhaleTrack
End Namespace
