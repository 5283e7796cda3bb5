' Presents survey records from SYSMOD.DataDB in up to six stacked DataGrids (acoustics, visual,
' comments, environmental, ship, effort), filtered by the date, type and ID chosen in ListBox1 to
' ListBox3. Load fills the three filter lists and builds DataTs, which links each CheckBox to its
' grid and a visibility flag. Every filter or checkbox change calls UpdateTables, which rebinds
' the shown grids and splits GroupBox1's height among them. Context menu items read a key from
' fixed columns of the current row, then either open an editor on the matching record or delete it
' and refresh.
Imports Microsoft.Win32
Imports System.Math
Imports System
Imports MapWinGIS
Namespace Whale
Public Class View_Data
    Inherits System.Windows.Forms.Form
    Private Comment_Table As DataTable
    Private Env_Table As DataTable
    Private ShipTab As DataTable
    Private MainWindow As WhaleTrack

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Local Variables"

#End Region
#Region "Form Methods"

    ''' <summary>
    ''' Fills the filter lists with no date or type restriction, then builds DataTs. Until a filter
    ''' or checkbox changes, only DataGrid1 is visible and it fills the group box.
    ''' </summary>
    Private Sub View_Data_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        SYSMOD.DataDB.List_All_Dates(ListBox1)
        SYSMOD.DataDB.List_Types(ListBox2, "")
        SYSMOD.DataDB.List_All_IDS(ListBox3, "", "")
        DataGrid1.Height = GroupBox1.Height - 11
        DataGrid2.Visible = False
        DataGrid3.Visible = False
        DataGrid4.Visible = False
        DataGrid5.Visible = False
        DataGrid6.Visible = False

        ' Six entries, indices 0 to 5. The index of each entry must match its Case in UpdateTables
        ' and the DataTs index used by its CheckedChanged handler.
        ReDim DataTs(5)
        With CheckBox4
            DataTs(0).Name = .Text
            DataTs(0).Show = .Checked
            DataTs(0).Table = DataGrid1
        End With
        With CheckBox5
            DataTs(1).Name = .Text
            DataTs(1).Show = .Checked
            DataTs(1).Table = DataGrid2
        End With
        With CheckBox1
            DataTs(2).Name = .Text
            DataTs(2).Show = .Checked
            DataTs(2).Table = DataGrid3
        End With
        With CheckBox2
            DataTs(3).Name = .Text
            DataTs(3).Show = .Checked
            DataTs(3).Table = DataGrid4
        End With
        With CheckBox3
            DataTs(4).Name = .Text
            DataTs(4).Show = .Checked
            DataTs(4).Table = DataGrid5
        End With
        With CheckBox6
            DataTs(5).Name = .Text
            DataTs(5).Show = .Checked
            DataTs(5).Table = DataGrid6
        End With
    End Sub
    ''' <summary>
    ''' Links one checkbox caption and its grid to a flag that tells UpdateTables whether to bind
    ''' and show that grid.
    ''' </summary>
    Private Structure Tabl
        Dim Name As String
        Dim Table As DataGrid
        Dim Show As Boolean
    End Structure
    Private DataTs() As Tabl

    


#End Region


#Region "Controls"

    ''' <summary>
    ''' Caps fonts at 11 points whenever ReSize1 scales the form's controls, so enlarging the window
    ''' does not grow the text past that size.
    ''' </summary>
    Private Sub ReSize1_PreResize(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
        If NewFontSize > 11 Then NewFontSize = 11
    End Sub
#Region "Call Datagrids"
    ''' <summary>
    ''' A new date refills the type list for that date and resets the ID list to that date with no
    ''' type filter, then rebinds the grids.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        SYSMOD.DataDB.List_Types(ListBox2, sender.text)
        SYSMOD.DataDB.List_All_IDS(ListBox3, sender.text, "")
        UpdateTables()

    End Sub

    ''' <summary>
    ''' Narrows the ID list to the selected date and the chosen type.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        SYSMOD.DataDB.List_All_IDS(ListBox3, CStr(ListBox1.SelectedItem), sender.text)
        UpdateTables()

    End Sub

    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        UpdateTables()
    End Sub



    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        DataTs(4).Show = CheckBox3.Checked
        UpdateTables()
    End Sub


    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        DataTs(5).Show = CheckBox6.Checked
        UpdateTables()
    End Sub



    ''' <summary>
    ''' Looks up the effort record by date, time and message, taken from columns 2, 3 and 4 of the
    ''' current row. The editor receives this form through Set_ACTIVEMANAGE before it is shown.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim CurrRow As Integer = DataGrid6.CurrentRowIndex
        Dim FIND_Data As DataDBB.Effort_Data
        Dim EditE As Edit_Effort
        EditE = New Edit_Effort
        ' CurrentRowIndex is -1 when no row is current, so the handler returns before reading any
        ' cells.
        If CurrRow < 0 Then Exit Sub
        FIND_Data.Local_Date = CDate(DataGrid6.Item(CurrRow, 2))
        FIND_Data.Local_Time = CDate(DataGrid6.Item(CurrRow, 3))
        FIND_Data.Effort_Msg = CStr(DataGrid6.Item(CurrRow, 4))
        FIND_Data = SYSMOD.DataDB.Get_Effort_Data(FIND_Data)

        EditE.Set_ACTIVEMANAGE(Me)
        EditE.Update_EffortData(FIND_Data)
        EditE.Show()

    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim CurrRow As Integer = DataGrid6.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        ' Deletes by the same three-column key the effort editor uses, then refreshes so the
        ' removed row disappears.
        Call SYSMOD.DataDB.Delete_Effort_Status(CDate(DataGrid6.Item(CurrRow, 2)), CDate(DataGrid6.Item(CurrRow, 3)), CStr(DataGrid6.Item(CurrRow, 4)))
        UpdateTables()
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        DataTs(3).Show = CheckBox2.Checked
        UpdateTables()
    End Sub

    ''' <summary>
    ''' Environmental records are keyed by the date and time in columns 2 and 3. The lookup also
    ''' needs the environmental parameter names from SysDB.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim CurrRow As Integer
        Dim EDITTER As Edit_Environ
        Dim FIND_Data As DataDBB.Env_Data
        CurrRow = DataGrid4.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        EDITTER = New Edit_Environ
        Dim ParaList() As String
        ParaList = SYSMOD.SysDB.Get_STRING_PARA(SysDBB.PARA_TYPE.ENVIRONMENTAL)
        FIND_Data = SYSMOD.DataDB.Get_Environmental(CDate(DataGrid4.Item(CurrRow, 2)), CDate(DataGrid4.Item(CurrRow, 3)), ParaList)
        'END OF GET DATA
        EDITTER.Update_EnvData(FIND_Data)
        EDITTER.Set_ACTIVEMANAGE(Me)
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Dim CurrRow As Integer = DataGrid4.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        ' Deletes using only the date and time key, then rebinds the grids.
        Call SYSMOD.DataDB.Delete_Environmental(CDate(DataGrid4.Item(CurrRow, 2)), CDate(DataGrid4.Item(CurrRow, 3)))
        UpdateTables()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DataTs(2).Show = CheckBox1.Checked
        UpdateTables()
    End Sub

    ''' <summary>
    ''' Builds a comment key from the date, time and comment text in columns 2, 3 and 4, and fetches
    ''' the full record for the editor.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim CurrRow As Integer = DataGrid3.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        Dim EDITTER As Edit_Comment
        Dim Find_One As DataDBB.Comment_Data
        EDITTER = New Edit_Comment
        With Find_One
            .Comment = CStr(DataGrid3.Item(CurrRow, 4))
            .Local_Date = CDate(DataGrid3.Item(CurrRow, 2))
            .Local_Time = CDate(DataGrid3.Item(CurrRow, 3))
        End With
        'HAVE ALL THE CRITERIA FOR A COMMENT RECORD
        Find_One = SYSMOD.DataDB.Get_Comment_Data(Find_One)
        'END OF GET DATA
        EDITTER.Update_CommentData(Find_One)
        EDITTER.Set_ACTIVEMANAGE(Me)

    End Sub

    ''' <summary>
    ''' Uses the same three-field key as the edit handler, so deleting removes the record the editor
    ''' would have opened.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim CurrRow As Integer = DataGrid3.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        Dim Find_One As DataDBB.Comment_Data
        With Find_One
            .Comment = CStr(DataGrid3.Item(CurrRow, 4))
            .Local_Date = CDate(DataGrid3.Item(CurrRow, 2))
            .Local_Time = CDate(DataGrid3.Item(CurrRow, 3))
        End With
        Call SYSMOD.DataDB.Delete_Comment(Find_One)
        UpdateTables()
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        DataTs(1).Show = CheckBox5.Checked
        UpdateTables()
    End Sub

    ''' <summary>
    ''' The visual grid uses a different column layout: date and time are in columns 0 and 1, the
    ''' text key is in column 3, and a Single value is in column 2.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim CurrRow As Integer = DataGrid2.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        Dim EDITTER As Edit_Visual
        EDITTER = New Edit_Visual
        Dim FIND_Data As DataDBB.Visual_Data
        FIND_Data = SYSMOD.DataDB.Get_VisualData(CDate(DataGrid2.Item(CurrRow, 0)), CDate(DataGrid2.Item(CurrRow, 1)), CStr(DataGrid2.Item(CurrRow, 3)), CSng(DataGrid2.Item(CurrRow, 2)))
        'END OF GET DATA
        EDITTER.Update_VisualData(FIND_Data)
        EDITTER.Set_ACTIVEMANAGE(Me)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim CurrRow As Integer = DataGrid2.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        Call SYSMOD.DataDB.Delete_Visual(CDate(DataGrid2.Item(CurrRow, 0)), CDate(DataGrid2.Item(CurrRow, 1)), CStr(DataGrid2.Item(CurrRow, 3)), CSng(DataGrid2.Item(CurrRow, 2)))
        UpdateTables()
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        DataTs(0).Show = CheckBox4.Checked
        UpdateTables()
    End Sub

    ''' <summary>
    ''' Acoustic records are keyed by date and time in columns 2 and 3. Column 5 is passed before
    ''' column 4, and the same argument order is used in the delete and send handlers.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim EDITTER As Edit_Acoustics
        Dim FIND_Data As DataDBB.ACOUST_PARAM
        Dim CurrRow As Integer
        EDITTER = New Edit_Acoustics
        CurrRow = DataGrid1.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        FIND_Data = SYSMOD.DataDB.Get_Acoustics(CDate(DataGrid1.Item(CurrRow, 2)), CDate(DataGrid1.Item(CurrRow, 3)), _
                                CStr(DataGrid1.Item(CurrRow, 5)), CStr(DataGrid1.Item(CurrRow, 4)))
        'END OF GET DATA
        EDITTER.Update_AcousticData(FIND_Data)
        EDITTER.Set_ACTIVEMANAGE(Me)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim CurrRow As Integer = DataGrid1.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub
        Call SYSMOD.DataDB.Delete_Acoustics(CDate(DataGrid1.Item(CurrRow, 2)), CDate(DataGrid1.Item(CurrRow, 3)), _
                                CStr(DataGrid1.Item(CurrRow, 5)), CStr(DataGrid1.Item(CurrRow, 4)))
        UpdateTables()
    End Sub
    ''' <summary>
    ''' The first pass rebinds every grid whose flag is set, using the current list selections, and
    ''' counts them in Vidx. The second pass stacks those grids top to bottom and hides the rest.
    ''' </summary>
    Public Sub UpdateTables()
        Dim Vidx As Integer = 0
        For n As Integer = 0 To UBound(DataTs)
            If DataTs(n).Show = True Then
                Vidx = Vidx + 1
                Select Case n
                    Case 0
                        ' The acoustic and visual tables are filtered by date, type and ID. The
                        ' other four are filtered by date only.
                        DataTs(0).Table.DataSource = SYSMOD.DataDB.Acoustics_Table(True, ListBox1.SelectedItem, ListBox2.SelectedItem, ListBox3.SelectedItem)
                    Case 1
                        DataTs(1).Table.DataSource = SYSMOD.DataDB.Visual_DataTable(ListBox1.SelectedItem, ListBox2.SelectedItem, ListBox3.SelectedItem).DefaultView
                    Case 2
                        DataTs(2).Table.DataSource = SYSMOD.DataDB.Comment_Table(ListBox1.SelectedItem).DefaultView
                    Case 3
                        DataTs(3).Table.DataSource = SYSMOD.DataDB.Environmental_Table(ListBox1.SelectedItem).DefaultView

                    Case 4
                        DataTs(4).Table.DataSource = SYSMOD.DataDB.Ship_Table(ListBox1.SelectedItem).DefaultView
                    Case 5
                        DataTs(5).Table.DataSource = SYSMOD.DataDB.Effort_Table(ListBox1.SelectedItem).DefaultView
                End Select
            End If
        Next
        Dim VTop As Integer = 3
        For n As Integer = 0 To UBound(DataTs)
            If DataTs(n).Show = True Then
                DataTs(n).Table.Visible = True
                DataTs(n).Table.Top = VTop
                DataTs(n).Table.Left = 0
                ' Heights use floating division and are rounded into the Integer properties. For
                ' example, with a GroupBox1 height of 300 and three grids shown, each grid is 99
                ' high at tops 3, 103 and 203. Vidx is at least 1 whenever this branch runs, so
                ' there is no division by zero.
                DataTs(n).Table.Height = GroupBox1.Height / Vidx - 1
                VTop = VTop + GroupBox1.Height / Vidx

            Else
                DataTs(n).Table.Visible = False
            End If
        Next
    End Sub
#End Region

#End Region
    ''' <summary>
    ''' Stores the main window whose SClient is used by MenuItem11 to send a record.
    ''' </summary>
    Overloads Sub Set_ACTIVEWHALE(ByVal formOne As WhaleTrack)
        MainWindow = formOne
    End Sub
    ''' <summary>
    ''' Fetches the acoustic record for the current row in DataGrid1 and passes it to
    ''' Send_Show_Loc_To_ISHMAEL on the main window's client.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim CurrRow As Integer = DataGrid1.CurrentRowIndex
        If CurrRow < 0 Then Exit Sub

        Dim Find_Acoustic As DataDBB.ACOUST_PARAM
        Find_Acoustic = SYSMOD.DataDB.Get_Acoustics(CDate(DataGrid1.Item(CurrRow, 2)), CDate(DataGrid1.Item(CurrRow, 3)), _
                                CStr(DataGrid1.Item(CurrRow, 5)), CStr(DataGrid1.Item(CurrRow, 4)))
        ' MainWindow is only assigned in Set_ACTIVEWHALE, so that must run before this menu item is
        ' used.
        MainWindow.SClient.Send_Show_Loc_To_ISHMAEL(Find_Acoustic)
    End Sub
End Class
End Namespace
