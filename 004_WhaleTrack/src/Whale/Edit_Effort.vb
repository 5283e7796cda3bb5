Option Strict Off
Option Explicit On
Namespace Whale
''' <summary>
''' Dialog that edits one effort entry. The caller fills it with Update_EffortData and shows it
''' through Set_ACTIVEWHALE or Set_ACTIVEMANAGE, which also chooses the window refreshed after
''' saving.
''' </summary>
Public Class Edit_Effort
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
    Private OldData As DataDBB.Effort_Data
    Private MainWindow As WhaleTrack
    Private VDat As View_Data
    Private AForm As String
#End Region

#Region "Update"
    Public Sub Update_EffortData(ByVal inEffortData As DataDBB.Effort_Data)
        ' The record as loaded is kept; Edit_Effort_Data finds the row to change by its local
        ' date, time and message.
        OldData = inEffortData
        TextBox1.Text = CStr(OldData.UTC_Date)
        TextBox2.Text = CStr(OldData.UTC_Time)
        TextBox3.Text = CStr(OldData.Local_Date)
        TextBox4.Text = CStr(OldData.Local_Time)
        TextBox5.Text = OldData.Effort_Msg
    End Sub
#End Region

#Region "Function Declaration"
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
        Dim inDat As DataDBB.Effort_Data
        ' Nothing is saved while any of the four boxes is not a date or time.
        If Not IsDate(TextBox1.Text) Or Not IsDate(TextBox2.Text) Or Not IsDate(TextBox3.Text) Or Not IsDate(TextBox4.Text) Then
            MsgBox("Date or Time is not correct!")
            Exit Sub
        End If
        inDat.UTC_Date = CDate(TextBox1.Text).Date
        inDat.UTC_Time = CDate(TextBox2.Text)
        inDat.Local_Date = CDate(TextBox3.Text).Date
        inDat.Local_Time = CDate(TextBox4.Text)
        inDat.Effort_Msg = TextBox5.Text
        Call SYSMOD.DataDB.Edit_Effort_Data(OldData, inDat)
        ' Update the appropriate view; the main window lists today's entries only.
        Select Case AForm
            Case "WHALETRACK"
                MainWindow.DataGrid4.DataSource = SYSMOD.DataDB.Effort_Table(Today).DefaultView
            Case "VIEWDATA"
                VDat.UpdateTables()
        End Select
        Me.Close()
    End Sub
#End Region

End Class
End Namespace
