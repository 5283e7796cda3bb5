' Handles one form's menu, button and grid events in three groups: setting up an instrument
' reached through K40001, keeping an effort log, and moving data to and from Excel files. Effort
' entries all follow one path: they are stamped with the UTC and local clocks, written with
' DataDB.ADD_Effort_Status, sent on with SClient.Send_Effort_To_Clients, and then DataGrid4 is
' rebound to today's effort table. Observer positions live in the shared Beobact array;
' CheckedListBox2 (names) and CheckedListBox3 (positions) read and write it through the lookup
' helpers at the end of the Effort region. Each instrument handler first makes sure the link is
' open through StartKestrel and the KestrelOpen flag.
#Region "Imports"
Imports System.IO
Imports System.IO.Ports
Imports System.Math
Imports System.Data.OleDb
Imports ADODB
Imports ADOX
Imports System
Imports AxMapWinGIS
Imports MapWinGIS
Imports WindowsControlLibrary3
#End Region

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

#Region "Kestrel4000"
    ''' <summary>
    ''' Sets the second humidity calibration point on the instrument, after a numeric check and a
    ''' Yes/No confirmation.
    ''' </summary>
    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        Dim ChangePar As String
        Dim ChangeSure As MsgBoxResult

        ' The Else belongs to the inner If: when the link is closed, StartKestrel is tried, and
        ' the handler exits if it fails; otherwise KestrelOpen is set so later clicks skip the
        ' start.
        If KestrelOpen = False Then If StartKestrel() = False Then Exit Sub Else KestrelOpen = True

        ChangePar = InputBox("Please input expected humidity to 0.1%. Range is 50 to 950. Zero values will cancel the calibration process.", "")
        ' A cancelled input box returns an empty string, which is not numeric, so cancelling ends
        ' the handler without calibrating; no range check is made here before the value reaches
        ' Calibrate_RH_Point2 as a Single.
        If IsNumeric(ChangePar) = True Then
            ChangeSure = MsgBox("You are about to change the calibration RH2 Point value.Are you sure you want to proceed?", MsgBoxStyle.YesNo)
            If ChangeSure = MsgBoxResult.Yes Then
                K40001.Calibrate_RH_Point2(CSng(ChangePar))
            End If
        End If
    End Sub
    ''' <summary>
    ''' The three output-mode items act as a radio group keyed on their caption text; sender is
    ''' late-bound, so Checked and Text are resolved at run time.
    ''' </summary>
    Private Sub MenuItem61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem61.Click, MenuItem62.Click, MenuItem63.Click
        If KestrelOpen = False Then If StartKestrel() = False Then Exit Sub Else KestrelOpen = True

        ' Clicking an unchecked item checks it, starts output in that mode and unchecks the other
        ' two; clicking the checked item unchecks it and stops output.
        If sender.checked = False Then
            sender.checked = True
            Select Case sender.text
                Case "Polled"
                    K40001.START_OUTPUT_CONTINOUS(K4000.Continue_Option.Output_Polled)
                    MenuItem62.Checked = False
                    MenuItem63.Checked = False
                Case "Continuous"
                    K40001.START_OUTPUT_CONTINOUS(K4000.Continue_Option.Output_Continuous)
                    MenuItem61.Checked = False
                    MenuItem63.Checked = False
                Case "Service Continuous"
                    K40001.START_OUTPUT_CONTINOUS(K4000.Continue_Option.Service_Continuous)
                    MenuItem61.Checked = False
                    MenuItem62.Checked = False
                ' A caption that matches none of the cases shows a message, but the item stays
                ' checked and no mode is started.
                Case Else
                    MsgBox("Invalid output mode!")
            End Select
        Else
            sender.checked = False
            K40001.STOP_CONTIUOUS()
        End If
    End Sub
    ''' <summary>
    ''' These three items only flip their own checkmark; nothing else reacts to the click here.
    ''' </summary>
    Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click, MenuItem59.Click, MenuItem60.Click
        sender.checked = Not sender.checked
    End Sub
#End Region
#Region "Effort"
    ''' <summary>
    ''' Keeps at most one effort item checked: when the selected item is checked, every other item
    ''' is unchecked, and an unchecked selection leaves the list alone.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim i As Integer

        If CheckedListBox1.GetItemChecked(CheckedListBox1.SelectedIndex) = False Then Exit Sub

        For i = 0 To CheckedListBox1.Items.Count - 1
            If i <> CheckedListBox1.SelectedIndex Then
                CheckedListBox1.SetItemChecked(i, False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' SelectedIndexChanged does not fire when the same item is clicked again, so the same
    ''' single-check pass runs here on double-click.
    ''' </summary>
    Private Sub CheckedListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.DoubleClick
        Dim i As Integer

        If CheckedListBox1.GetItemChecked(CheckedListBox1.SelectedIndex) = False Then Exit Sub

        For i = 0 To CheckedListBox1.Items.Count - 1
            If i <> CheckedListBox1.SelectedIndex Then
                CheckedListBox1.SetItemChecked(i, False)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Logs one effort entry for each checked item, so with the single-check rule above this is
    ''' normally one entry.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i As Integer
        Dim Msg As String
        Dim EffData As DataDBB.Effort_Data

        Dim E_Found As Boolean = False

        For i = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.GetItemChecked(i) = True Then
                Msg = CheckedListBox1.Items(i)
                ' Optional free text is appended after a space, e.g. item "Searching" and text
                ' "glare" give "Searching glare".
                If TextBox64.Text <> "" Then Msg = Msg + " " + TextBox64.Text

                ' CDate of the long time string gives a Date that holds only the time of day in
                ' whole seconds, so fractional seconds are dropped from the UTC time.
                DataDB.ADD_Effort_Status(System.DateTime.UtcNow.Date, CDate(System.DateTime.UtcNow.ToLongTimeString), Today(), TimeOfDay(), Msg)
                EffData.UTC_Date = System.DateTime.UtcNow.Date
                EffData.UTC_Time = CDate(System.DateTime.UtcNow.ToLongTimeString)
                EffData.Local_Date = Today()
                EffData.Local_Time = TimeOfDay()
                EffData.Effort_Msg = Msg
                ' The same fields that were stored are sent to clients, so receivers can store an
                ' identical record through Incoming_Effort.
                SClient.Send_Effort_To_Clients(EffData)

                E_Found = True
            End If
        Next
        ' The grid is rebound only when something was logged; the date goes in as a string in the
        ' current culture's short-date form.
        If E_Found = True Then DataGrid4.DataSource = DataDB.Effort_Table(CStr(Today))
    End Sub
    ''' <summary>
    ''' Stores an effort record received from elsewhere with its own timestamps and refreshes the
    ''' grid; it does not send the record on, so it is not echoed back to clients.
    ''' </summary>
    Public Sub Incoming_Effort(ByVal inEffData As DataDBB.Effort_Data)
        DataDB.ADD_Effort_Status(inEffData.UTC_Date, inEffData.UTC_Time, inEffData.Local_Date, inEffData.Local_Time, inEffData.Effort_Msg)
        DataGrid4.DataSource = DataDB.Effort_Table(CStr(Today))
    End Sub
    ''' <summary>
    ''' Shared path for effort entries raised by buttons: stores the entry, broadcasts it and
    ''' refreshes the grid, with the same timestamp handling as Button4_Click.
    ''' </summary>
    Private Sub AddCurrentEffort(ByVal inEffortStatus As String)
        Dim Effort As DataDBB.Effort_Data

        DataDB.ADD_Effort_Status(System.DateTime.UtcNow.Date, CDate(System.DateTime.UtcNow.ToLongTimeString), Today(), TimeOfDay(), inEffortStatus)
        Effort.UTC_Date = System.DateTime.UtcNow.Date
        Effort.UTC_Time = CDate(System.DateTime.UtcNow.ToLongTimeString)
        Effort.Local_Date = Today()
        Effort.Local_Time = TimeOfDay()
        Effort.Effort_Msg = inEffortStatus
        SClient.Send_Effort_To_Clients(Effort)

        DataGrid4.DataSource = DataDB.Effort_Table(CStr(Today))
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        AddCurrentEffort("START EFFORT")
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        AddCurrentEffort("END EFFORT")
    End Sub
    ''' <summary>
    ''' Deletes the current grid row, using columns 2, 3 and 4 (local date, local time and message,
    ''' as Edit_Effort reads them) to identify the record; a grid with no current row gives -1 and
    ''' nothing happens.
    ''' </summary>
    Private Sub MenuItem49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click

        Dim index As Integer = DataGrid4.CurrentRowIndex

        If index >= 0 Then
            DataDB.Delete_Effort_Status(DataGrid4.Item(index, 2), DataGrid4.Item(index, 3), DataGrid4.Item(index, 4))
            DataGrid4.DataSource = DataDB.Effort_Table(Today())
        End If
    End Sub
    Private Sub DataGrid4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid4.KeyDown

        Dim index As Integer = DataGrid4.CurrentRowIndex

        If index >= 0 Then
            ' KeyData includes modifier keys, so only a plain Delete matches; Shift+Delete or
            ' Ctrl+Delete is ignored.
            Select Case e.KeyData
                Case System.Windows.Forms.Keys.Delete
                    DataDB.Delete_Effort_Status(DataGrid4.Item(index, 2), DataGrid4.Item(index, 3), DataGrid4.Item(index, 4))
                    DataGrid4.DataSource = DataDB.Effort_Table(Today())
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Unchecking an observer clears its position in Beobact; a checked observer's stored position
    ''' is looked up instead, and the position list is then synced so only that position is checked,
    ''' or none when the position is empty.
    ''' </summary>
    Private Sub CheckedListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox2.SelectedIndexChanged
        Dim position As String
        Dim i As Integer

        If CheckedListBox2.GetItemChecked(CheckedListBox2.SelectedIndex) = False Then
            SetBeobactPosition(CheckedListBox2.Items(CheckedListBox2.SelectedIndex), "")
            position = ""
        Else
            position = GetBeobactPosition(CheckedListBox2.Items(CheckedListBox2.SelectedIndex))
        End If

        For i = 0 To CheckedListBox3.Items.Count - 1
            If CheckedListBox3.Items(i) <> position Then
                ' SetItemChecked raises ItemCheck rather than SelectedIndexChanged, so this sync
                ' does not re-enter the position handler below.
                CheckedListBox3.SetItemChecked(i, False)
            Else
                CheckedListBox3.SetItemChecked(i, True)
            End If
        Next

    End Sub
    Private Sub CheckedListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox3.SelectedIndexChanged
        Dim i As Integer

        ' With no observer selected there is no one to give the position to.
        If CheckedListBox2.SelectedIndex < 0 Then Exit Sub
        ' Unchecking a position clears it from the selected observer and stops there; checking one
        ' assigns it and then leaves it as the only checked position.
        If CheckedListBox3.GetItemChecked(CheckedListBox3.SelectedIndex) = False Then
            SetBeobactPosition(CheckedListBox2.Items(CheckedListBox2.SelectedIndex), "")
            Exit Sub
        Else
            SetBeobactPosition(CheckedListBox2.Items(CheckedListBox2.SelectedIndex), CheckedListBox3.Items(CheckedListBox3.SelectedIndex))
        End If

        For i = 0 To CheckedListBox3.Items.Count - 1
            If i <> CheckedListBox3.SelectedIndex Then
                CheckedListBox3.SetItemChecked(i, False)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Uses the row's local date, local time and message as a partial record, lets Get_Effort_Data
    ''' fill in the rest, and opens the edit form on it; the form gets a reference to this form and
    ''' is shown modelessly, so this form stays usable.
    ''' </summary>
    Private Sub Edit_Effort()
        Dim Index As Integer = DataGrid4.CurrentRowIndex
        Dim EffData As DataDBB.Effort_Data
        Dim EEff As New Edit_Effort

        If Index >= 0 Then
            EffData.Local_Date = DataGrid4.Item(Index, 2)
            EffData.Local_Time = DataGrid4.Item(Index, 3)
            EffData.Effort_Msg = DataGrid4.Item(Index, 4)
            EffData = DataDB.Get_Effort_Data(EffData)

            EEff.Set_ACTIVEWHALE(Me)
            EEff.Update_EffortData(EffData)
            EEff.Show()
        End If
    End Sub
    ''' <summary>
    ''' Menu and grid double-click both open the same editor on the current row.
    ''' </summary>
    Private Sub MenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        Edit_Effort()
    End Sub
    Private Sub DataGrid4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid4.DoubleClick
        Edit_Effort()
    End Sub
    ''' <summary>
    ''' Logs one entry per checked observer, e.g. name "Obs1" at position "Bow" gives "Observer:
    ''' Obs1 at Bow"; an observer with no position gives a message ending in "at ".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim i As Integer
        Dim message As String

        For i = 0 To CheckedListBox2.Items.Count - 1
            If CheckedListBox2.GetItemChecked(i) = True Then
                message = GetBeobactPosition(CheckedListBox2.Items(i))
                message = "Observer: " & CheckedListBox2.Items(i) & " at " & message
                AddCurrentEffort(message)
            End If
        Next
        ' AddCurrentEffort already rebinds after each entry; this last rebind also runs when no
        ' observer is checked.
        DataGrid4.DataSource = DataDB.Effort_Table(Today())
    End Sub
    ''' <summary>
    ''' Linear search of Beobact by name that returns the first match's position, or an empty string
    ''' when no name matches.
    ''' </summary>
    Private Function GetBeobactPosition(ByVal inName As String) As String
        Dim i As Integer
        Dim position As String = ""

        For i = 0 To UBound(Beobact)
            If Beobact(i).Obs_Name = inName Then
                position = Beobact(i).Obs_Position
                Exit For
            End If
        Next
        Return position

    End Function
    ''' <summary>
    ''' Reverse lookup that returns the first observer holding the given position, or an empty
    ''' string if none holds it.
    ''' </summary>
    Private Function GetBeobactName(ByVal inPosition As String) As String
        Dim i As Integer
        Dim name As String = ""

        For i = 0 To UBound(Beobact)
            If Beobact(i).Obs_Position = inPosition Then
                name = Beobact(i).Obs_Name
                Exit For
            End If
        Next
        Return name
    End Function
    ''' <summary>
    ''' Only the first entry with a matching name is changed; a name not in Beobact changes nothing.
    ''' </summary>
    Private Sub SetBeobactPosition(ByVal inName As String, ByVal InPosition As String)
        Dim name As String = ""
        Dim i As Integer

        For i = 0 To UBound(Beobact)
            If Beobact(i).Obs_Name = inName Then
                Beobact(i).Obs_Position = InPosition
                Exit For
            End If
        Next
    End Sub
#End Region
#Region "Excel"

    ''' <summary>
    ''' Each import handler lets the user pick an .xls file and passes it to a new XLS_TABLES with a
    ''' DType; the DType alone chooses what kind of data is read, and the filter text only labels
    ''' the dialog.
    ''' </summary>
    Private Sub MenuItem77_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem77.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Comment Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' VB treats Nothing as an empty string in this comparison, so this test just rejects an
        ' empty file name.
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Comments)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Imports an effort sheet through the same pick-check-import steps.
    ''' </summary>
    Private Sub MenuItem86_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem86.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Effort Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Effort)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Imports a ship log sheet.
    ''' </summary>
    Private Sub MenuItem87_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem87.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Ship Log Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Ship_Log)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Passes the chosen file as environmental data.
    ''' </summary>
    Private Sub MenuItem88_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem88.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Ship Log Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Environmental)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Imports a visual sheet.
    ''' </summary>
    Private Sub MenuItem89_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem89.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Visual Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Visual)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Passes the chosen file as acoustics data.
    ''' </summary>
    Private Sub MenuItem90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem90.Click
        Dim XLS As New XLS_TABLES

        OpenFileDialog1.Filter = "Visual Excel File (*.xls)|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName <> Nothing Then
            If File.Exists(OpenFileDialog1.FileName) = True Then
                XLS.Set_ExcelFile(OpenFileDialog1.FileName, XLS_TABLES.DType.Acoustics)
            Else
                MsgBox("Unable to find file!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each export handler writes one ExportType to a new .xls file; an existing file is never
    ''' replaced, and the user must choose a new name instead.
    ''' </summary>
    Private Sub MenuItem82_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem82.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.ALL)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports only comments, with the same no-overwrite rule.
    ''' </summary>
    Private Sub MenuItem83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem83.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.Comments)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports the ship log.
    ''' </summary>
    Private Sub MenuItem79_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem79.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.ShipLog)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports the effort table.
    ''' </summary>
    Private Sub MenuItem80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem80.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.Effort)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports environmental data.
    ''' </summary>
    Private Sub MenuItem81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem81.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.Environmental)
            Else
                MsgBox("File already exists!")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Exports visual data.
    ''' </summary>
    Private Sub MenuItem84_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem84.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.Visual)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports acoustics data.
    ''' </summary>
    Private Sub MenuItem85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem85.Click
        SaveFileDialog1.Filter = "Excel File (*.xls)|*.xls"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName <> Nothing Then
            If File.Exists(SaveFileDialog1.FileName) = False Then
                DataDB.Export_Data_Excel(SaveFileDialog1.FileName, DataDBB.ExportType.Acoustics)
            Else
                MsgBox("File already exists!")
            End If
        End If

    End Sub
#End Region
End Class
End Namespace
