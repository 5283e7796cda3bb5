' A dialog for editing one acoustic contact record. Update_AcousticData must be called first: it
' stores the main window and the record, fills the type lists and shows the record's values. Each
' later user edit to contact type, contact ID, call type or bearing side is written at once
' through Edit_Acoustics, using OldAcos as the before state and TmpNewAcoust as the after state.
' Most of these edits are also passed to the main window through ChangeAHANDParam. DidC records
' that something changed, so the main window's grid is reloaded when the dialog closes.
Namespace Whale
Public Class ContactInfo5
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' TmpNewAcoust holds the edited values, and OldAcos holds the last values written. Each
    ''' handler sets OldAcos to TmpNewAcoust after saving, so the next edit starts from what was
    ''' just stored.
    ''' </summary>
    Dim TmpNewAcoust As DataDBB.ACOUST_PARAM
    Dim OldAcos As DataDBB.ACOUST_PARAM
    Dim DidC As Boolean = False
    Dim MainWindow As WhaleTrack

    ''' <summary>
    ''' Order matters here. Setting the combo box and text box values raises their TextChanged
    ''' handlers, and those handlers use MainWindow, TmpNewAcoust and OldAcos. So all three must be
    ''' set before the first control value is assigned.
    ''' </summary>
    Public Sub Update_AcousticData( _
        ByVal inAcousticData As DataDBB.ACOUST_PARAM, _
         ByVal formOne As WhaleTrack)
        ' Set Form One
        MainWindow = formOne
        ' Load all of the combo boxes
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.CONTACT_TYPE, ComboBox7)
        SYSMOD.SysDB.ListCombo_PARAMETERS(SysDBB.PARA_TYPE.CALL_TYPE, ComboBox1)
        ' Load the data
        TmpNewAcoust = inAcousticData
        OldAcos = inAcousticData
        TextBox7.Text = inAcousticData.DateNow
        TextBox10.Text = inAcousticData.TimeNow
        ComboBox7.Text = inAcousticData.ContactType
        ComboBox1.Text = inAcousticData.CallType
        TextBox24.Text = inAcousticData.ContactID
        TextBox1.Text = CStr(inAcousticData.ContactBearing)
        TextBox13.Text = CStr(inAcousticData.ContactDistance)
        TextBox2.Text = CStr(inAcousticData.ContactStarLat)
        TextBox3.Text = CStr(inAcousticData.ContactStarLong)
        TextBox12.Text = CStr(inAcousticData.ContactPortLat)
        TextBox11.Text = CStr(inAcousticData.ContactPortLong)
        ' The coordinate boxes already hold both sides, so this case mainly picks the check boxes.
        ' The match ignores case, so "Port" becomes "port" and checks only CheckBox2. Any other
        ' value, including "Both" or an empty string, checks both boxes.
        Select Case LCase(inAcousticData.Bearing_Direction)
            Case "starboard"
                TextBox2.Text = CStr(inAcousticData.ContactStarLat)
                TextBox3.Text = CStr(inAcousticData.ContactStarLong)
                CheckBox1.Checked = True
            Case "port"
                TextBox12.Text = CStr(inAcousticData.ContactPortLat)
                TextBox11.Text = CStr(inAcousticData.ContactPortLong)
                CheckBox2.Checked = True
            Case Else
                TextBox2.Text = CStr(inAcousticData.ContactStarLat)
                TextBox3.Text = CStr(inAcousticData.ContactStarLong)
                TextBox12.Text = CStr(inAcousticData.ContactPortLat)
                TextBox11.Text = CStr(inAcousticData.ContactPortLong)
                CheckBox1.Checked = True
                CheckBox2.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' An empty value is skipped, so clearing the box never writes a blank contact type.
    ''' </summary>
    Private Sub ComboBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
        If ComboBox7.Text <> "" Then
            TmpNewAcoust.ContactType = ComboBox7.Text
            SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
            MainWindow.ChangeAHANDParam(TmpNewAcoust.ContactType, TmpNewAcoust.ContactID, OldAcos)
            OldAcos = TmpNewAcoust
            DidC = True
        End If
    End Sub

    ''' <summary>
    ''' The grid is reloaded only if something was saved. It shows the acoustics rows for today's
    ''' date, with the other filters left empty.
    ''' </summary>
    Private Sub ContactInfo5_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If DidC Then
            MainWindow.DataGrid6.DataSource = SYSMOD.DataDB.Acoustics_Table(False, CStr(Today), "", "").DefaultView
        End If

    End Sub

    Private Sub TextBox24_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox24.TextChanged
        If TextBox24.Text <> "" Then
            TmpNewAcoust.ContactID = TextBox24.Text
            SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
            MainWindow.ChangeAHANDParam(TmpNewAcoust.ContactType, TmpNewAcoust.ContactID, OldAcos)
            OldAcos = TmpNewAcoust
            DidC = True
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other two text handlers, this one does not notify the main window.
    ''' </summary>
    Private Sub ComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
        If ComboBox1.Text <> "" Then
            TmpNewAcoust.CallType = ComboBox1.Text
            SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
            OldAcos = TmpNewAcoust
            DidC = True
        End If
    End Sub

    ''' <summary>
    ''' CheckBox1 stands for starboard and CheckBox2 for port. Both checked gives "Both". In each
    ''' branch OldAcos takes the new direction only after Edit_Acoustics, just before it is passed
    ''' to ChangeAHANDParam.
    ''' </summary>
    Private Sub UpdateDirection()
        If CheckBox1.Checked Then
            If CheckBox2.Checked Then
                TmpNewAcoust.Bearing_Direction = "Both"
                SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
                OldAcos.Bearing_Direction = "Both"
                MainWindow.ChangeAHANDParam(TmpNewAcoust.ContactType, TmpNewAcoust.ContactID, OldAcos)
                OldAcos = TmpNewAcoust
                DidC = True
            Else
                TmpNewAcoust.Bearing_Direction = "Starboard"
                SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
                OldAcos.Bearing_Direction = "Starboard"
                MainWindow.ChangeAHANDParam(TmpNewAcoust.ContactType, TmpNewAcoust.ContactID, OldAcos)
                OldAcos = TmpNewAcoust
                DidC = True
            End If
        Else
            ' With neither box checked, nothing is written.
            If CheckBox2.Checked Then
                TmpNewAcoust.Bearing_Direction = "Port"
                SYSMOD.DataDB.Edit_Acoustics(OldAcos, TmpNewAcoust)
                OldAcos.Bearing_Direction = "Port"
                MainWindow.ChangeAHANDParam(TmpNewAcoust.ContactType, TmpNewAcoust.ContactID, OldAcos)
                OldAcos = TmpNewAcoust
                DidC = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' If this click cleared the only checked box, port is checked instead, so one side always
    ''' stays selected. For example, unchecking starboard when port is off stores "Port".
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        If CheckBox2.Checked = False And CheckBox1.Checked = False Then
            CheckBox2.Checked = True
        End If
        UpdateDirection()

    End Sub

    ''' <summary>
    ''' This mirrors CheckBox1_Click: clearing the last box here checks starboard, so the stored
    ''' direction becomes "Starboard".
    ''' </summary>
    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If CheckBox2.Checked = False And CheckBox1.Checked = False Then
            CheckBox1.Checked = True
        End If
        UpdateDirection()
    End Sub
End Class
End Namespace
