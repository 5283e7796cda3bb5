' Shows one environmental-conditions record in a form for editing and saves the edited copy.
' Update_EnvData binds fifteen label/text-box slots, fills them and the fixed fields from the
' record, and keeps that record as the original. Set_ACTIVEWHALE or Set_ACTIVEMANAGE records which
' window opened the form and shows it. Button1 builds a new record from the controls, hands the
' original and the new one to SYSMOD.DataDB.Edit_Environmental, refreshes the opener and closes.
' TextChanged handlers keep the numeric boxes numeric or empty by restoring the last accepted
' text.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace Whale
Public Class Edit_Environ
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
    ''' <summary>
    ''' Record as loaded, passed unchanged to Edit_Environmental beside the edited copy.
    ''' </summary>
    Private OldData As DataDBB.Env_Data
    Private NewData As DataDBB.Env_Data
    Private MainWindow As WhaleTrack
    ''' <summary>
    ''' Fifteen slots (0 to 14), filled only by SetLabelText; Button1 reads them, so Update_EnvData
    ''' must have run first.
    ''' </summary>
    Private EnvLabel(14) As Label
    Private EnvText(14) As TextBox
    Private VDat As View_Data
    ''' <summary>
    ''' Either "WHALETRACK" or "VIEWDATA"; chooses whether MainWindow or VDat is refreshed after
    ''' saving.
    ''' </summary>
    Private AForm As String
#End Region

#Region "Update"
    Public Sub Update_EnvData(ByVal inEnvData As DataDBB.Env_Data)
        Dim pos As Integer = 0
        Dim i As Integer
        ' Environmental Conditions and Data
        SetLabelText()
        OldData = inEnvData
        ' UserParam row 0 holds names and row 1 values; columns with an empty name are skipped, so
        ' visible slots are packed from 0, e.g. names in columns 0 and 2 land in slots 0 and 1.
        For i = 0 To UBound(OldData.UserParam, 2)
            If OldData.UserParam(0, i) <> "" Then
                EnvLabel(pos).Text = OldData.UserParam(0, i)
                EnvText(pos).Text = OldData.UserParam(1, i)
                EnvLabel(pos).Visible = True
                EnvText(pos).Visible = True
                pos = pos + 1
            End If
        Next i
        ' Dates and times go out as text through CStr and are parsed back with CDate in Button1.
        TextBox1.Text = CStr(OldData.UTCDate)
        TextBox2.Text = CStr(OldData.UTCTime)
        TextBox3.Text = CStr(OldData.LocalDate)
        TextBox4.Text = CStr(OldData.LocalTime)
        TextBox24.Text = CStr(OldData.Beaufort)
        TextBox9.Text = OldData.Visibility
        TextBox10.Text = CStr(OldData.Cloud_Cover)
        TextBox11.Text = OldData.WaterColor
        TextBox16.Text = OldData.Weather
        TextBox12.Text = OldData.Glare
        TextBox13.Text = CStr(OldData.Sun_Horz_Angle)
        TextBox14.Text = CStr(OldData.Sun_Vert_Angle)
        TextBox17.Text = CStr(OldData.Swell_Height)
        TextBox18.Text = OldData.Swell_Direction
        TextBox19.Text = CStr(OldData.Wind_Speed_kmph)
        TextBox20.Text = OldData.Wind_Direction
        TextBox21.Text = CStr(OldData.Temperature)
        TextBox22.Text = CStr(OldData.Pressure)
    End Sub

    ''' <summary>
    ''' Pairs each label with the text box at the same index; Button1 relies on this pairing when it
    ''' reads names and values back.
    ''' </summary>
    Private Sub SetLabelText()
        EnvLabel(0) = Me.Label10
        EnvText(0) = Me.TextBox8
        EnvLabel(1) = Me.Label9
        EnvText(1) = Me.TextBox7
        EnvLabel(2) = Me.Label8
        EnvText(2) = Me.TextBox6
        EnvLabel(3) = Me.Label7
        EnvText(3) = Me.TextBox5
        EnvLabel(4) = Me.Label5
        EnvText(4) = Me.TextBox23
        EnvLabel(5) = Me.Label6
        EnvText(5) = Me.TextBox26
        EnvLabel(6) = Me.Label26
        EnvText(6) = Me.TextBox27
        EnvLabel(7) = Me.Label27
        EnvText(7) = Me.TextBox28
        EnvLabel(8) = Me.Label28
        EnvText(8) = Me.TextBox29
        EnvLabel(9) = Me.Label29
        EnvText(9) = Me.TextBox30
        EnvLabel(10) = Me.Label30
        EnvText(10) = Me.TextBox31
        EnvLabel(11) = Me.Label31
        EnvText(11) = Me.TextBox32
        EnvLabel(12) = Me.Label35
        EnvText(12) = Me.TextBox33
        EnvLabel(13) = Me.Label36
        EnvText(13) = Me.TextBox34
        EnvLabel(14) = Me.Label37
        EnvText(14) = Me.TextBox35
    End Sub
#End Region

#Region "Function Declaration"
    ''' <summary>
    ''' Non-modal Show, so the opener keeps running; the reference is used only after saving.
    ''' </summary>
    Public Sub Set_ACTIVEWHALE(ByVal formOne As WhaleTrack)
        MainWindow = formOne
        AForm = "WHALETRACK"
        Me.Show()
    End Sub

    Public Sub Set_ACTIVEMANAGE(ByVal formOne As View_Data)
        VDat = formOne
        AForm = "VIEWDATA"
        Me.Show()
    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        Dim inDat As DataDBB.Env_Data
        Dim j As Integer
        Dim dDate As Date
        Dim TMset As Date
        Dim lblLabel As Label
        Dim txtText As TextBox
        ' A date alone has a whole-day OADate and a time alone a fraction of a day, so their sum
        ' joins them, e.g. 40000 plus 0.25 (06:00) gives 40000.25; CDate throws on text it cannot
        ' parse.
        dDate = Date.FromOADate(CDate(Me.TextBox1.Text).ToOADate + CDate(Me.TextBox2.Text).ToOADate)
        TMset = Date.FromOADate(CDate(Me.TextBox3.Text).ToOADate + CDate(Me.TextBox4.Text).ToOADate)
        ' Starts with one empty column so the array exists even when no slot is saved.
        ReDim inDat.UserParam(1, 0)
        For j = 0 To 14
            lblLabel = EnvLabel(j)
            txtText = EnvText(j)
            ' Stops at the first hidden slot, because Update_EnvData makes visible slots
            ' contiguous from 0.
            If lblLabel.Visible = True And txtText.Visible = True Then
                If lblLabel.Text <> "" And Not IsNothing(lblLabel.Text) Then
                    ' Grows to column j rather than a running count, so column indexes match slot
                    ' indexes and a skipped slot leaves an empty column.
                    ReDim Preserve inDat.UserParam(1, j)
                    inDat.UserParam(0, j) = lblLabel.Text
                    inDat.UserParam(1, j) = txtText.Text
                End If
            Else
                Exit For
            End If
        Next j
        ' Blank or non-numeric text becomes -999; the TextChanged handlers leave blank as the
        ' usual way to reach it.
        If Not IsNumeric(Me.TextBox24.Text) Then inDat.Beaufort = -999 _
        Else inDat.Beaufort = CSng(Me.TextBox24.Text)
        If Not IsNumeric(Me.TextBox10.Text) Then inDat.Cloud_Cover = -999 _
        Else inDat.Cloud_Cover = CSng(Me.TextBox10.Text)
        ' Glare is held as text yet gets the same numeric check, so -999 is converted to text
        ' under Option Strict Off.
        If Not IsNumeric(Me.TextBox12.Text) Then inDat.Glare = -999 _
        Else inDat.Glare = Me.TextBox12.Text
        If Not IsNumeric(Me.TextBox13.Text) Then inDat.Sun_Horz_Angle = -999 _
        Else inDat.Sun_Horz_Angle = CSng(Me.TextBox13.Text)
        If Not IsNumeric(Me.TextBox14.Text) Then inDat.Sun_Vert_Angle = -999 _
        Else inDat.Sun_Vert_Angle = CSng(Me.TextBox14.Text)
        If Not IsNumeric(Me.TextBox17.Text) Then inDat.Swell_Height = -999 _
        Else inDat.Swell_Height = CSng(Me.TextBox17.Text)
        If Not IsNumeric(Me.TextBox19.Text) Then inDat.Wind_Speed_kmph = -999 _
        Else inDat.Wind_Speed_kmph = CSng(Me.TextBox19.Text)
        If Not IsNumeric(Me.TextBox21.Text) Then inDat.Temperature = -999 _
        Else inDat.Temperature = CSng(Me.TextBox21.Text)
        If Not IsNumeric(Me.TextBox22.Text) Then inDat.Pressure = -999 _
        Else inDat.Pressure = CSng(Me.TextBox22.Text)
        ' Free-text fields are copied without checks.
        inDat.Visibility = Me.TextBox9.Text
        inDat.WaterColor = Me.TextBox11.Text
        inDat.Weather = Me.TextBox16.Text
        inDat.Swell_Direction = Me.TextBox18.Text
        inDat.Wind_Direction = Me.TextBox20.Text
        ' The date part is cut to midnight and the time kept as a long time string.
        inDat.UTCDate = dDate.Date
        inDat.UTCTime = dDate.ToLongTimeString
        inDat.LocalDate = TMset.Date
        inDat.LocalTime = TMset.ToLongTimeString
        Call SYSMOD.DataDB.Edit_Environmental(OldData, inDat)
        ' Update the appropriate view
        Select Case AForm
            Case "WHALETRACK"
                MainWindow.UpdateENVGrid()
            Case "VIEWDATA"
                VDat.UpdateTables()
        End Select
        Me.Close()
    End Sub
#End Region


#Region "TextChange"
    ''' <summary>
    ''' Last text accepted in TextBox24, restored when a non-numeric entry appears.
    ''' </summary>
    Dim strBeaufort As String
    Private Sub TextBox24_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox24.TextChanged
        ' Writing Text back fires this handler again; the restored value is numeric or empty, so
        ' that pass only stores it.
        If Not IsNumeric(Me.TextBox24.Text) And Me.TextBox24.Text <> "" Then Me.TextBox24.Text = strBeaufort
        strBeaufort = Me.TextBox24.Text
    End Sub

    Dim strCC As String
    ''' <summary>
    ''' Same rule for TextBox10: an empty or numeric edit is kept, anything else reverts to strCC.
    ''' </summary>
    Private Sub TextBox10_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox10.TextChanged
        With TextBox10
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strCC
            strCC = .Text
        End With
    End Sub

    Dim strGlare As String
    ''' <summary>
    ''' Same revert rule for TextBox12, keeping Glare numeric or empty on screen.
    ''' </summary>
    Private Sub TextBox12_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox12.TextChanged
        With TextBox12
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strGlare
            strGlare = .Text
        End With
    End Sub

    Dim strHSAngle As String
    ''' <summary>
    ''' Same revert rule for TextBox13.
    ''' </summary>
    Private Sub TextBox13_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox13.TextChanged
        With TextBox13
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strHSAngle
            strHSAngle = .Text
        End With
    End Sub

    Dim strVSAngle As String
    ''' <summary>
    ''' Same revert rule for TextBox14.
    ''' </summary>
    Private Sub TextBox14_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox14.TextChanged
        With TextBox14
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strVSAngle
            strVSAngle = .Text
        End With

    End Sub

    Dim strSwell As String
    ''' <summary>
    ''' Same revert rule for TextBox17.
    ''' </summary>
    Private Sub TextBox17_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox17.TextChanged
        With TextBox17
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strSwell
            strSwell = .Text
        End With
    End Sub

    Dim strWind As String
    ''' <summary>
    ''' Same revert rule for TextBox19.
    ''' </summary>
    Private Sub TextBox19_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox19.TextChanged
        With TextBox19
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strWind
            strWind = .Text
        End With
    End Sub

    Dim strTemp As String
    ''' <summary>
    ''' Same revert rule for TextBox21.
    ''' </summary>
    Private Sub TextBox21_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox21.TextChanged
        With TextBox21
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strTemp
            strTemp = .Text
        End With
    End Sub

    Dim strPress As String
    ''' <summary>
    ''' Same revert rule for TextBox22, the last of the boxes Button1 parses with CSng.
    ''' </summary>
    Private Sub TextBox22_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox22.TextChanged
        With TextBox22
            If Not IsNumeric(.Text) And .Text <> "" Then .Text = strPress
            strPress = .Text
        End With
    End Sub

#End Region

End Class
End Namespace
