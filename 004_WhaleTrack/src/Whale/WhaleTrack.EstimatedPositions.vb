' Handles the form's menu and keyboard commands for estimated positions, shapefile export,
' database import, track and colour modes, and acoustic lookups. An estimated position is stored
' through SYSMOD.DataDB, drawn with Add_Estimated_Point and then reflected by UPDATE_VTABLE, both
' when it arrives and when today's stored positions are redrawn. The acoustic structures keep a
' contact's identity, its display colour, two latitude/longitude pairs and a visibility flag for
' each entry. Several menu items only set form-level flags such as ToggleTrack and CColor, and
' ProcessCmdKey maps shortcut keys to map cursor modes and tab pages.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.OleDb
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports StormSource
Imports StormSource.Configure
Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Pairs a time with a ship name.
    ''' </summary>
    Private Structure AcousticHead
        Dim Time_Head As Date
        Dim Ship_Head As String
    End Structure
    Private Structure AcoustTrack
        Dim ContactType As String
        Dim ContactID As String
        ''' <summary>
        ''' Each element of Hand holds one timed entry for the contact named by ContactType and
        ''' ContactID.
        ''' </summary>
        Dim Hand() As AcoustHandles
    End Structure
    Private Structure AcoustHandles
        Dim AcoDate As Date
        Dim AcoTime As Date
        Dim ContactType As String
        Dim ContactID As String
        Dim PSB As String
        Dim AcoColor As Color
        Dim Lat1 As Double
        Dim Long1 As Double
        Dim Lat2 As Double
        Dim Long2 As Double
        Dim AcoHand As Long
        Dim IsShown As Boolean
    End Structure
    ''' <summary>
    ''' Pairs an observer name with a position kept as text.
    ''' </summary>
    Private Structure Beobacten
        Dim Obs_Name As String
        Dim Obs_Position As String
    End Structure

    Private Sub MenuItem93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem93.Click
        SaveFileDialog1.Filter = "ESRI Shapefile (*.shp)|*.shp"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Exports only to a new file: if the chosen path already exists, the user gets a message
        ' and nothing is written.
        If Not SaveFileDialog1.FileName = Nothing Then
            If Not IO.File.Exists(SaveFileDialog1.FileName) Then
                SYSMOD.DataDB.Export_Ship_Shp(SaveFileDialog1.FileName)
            Else
                MsgBox("File already exists!")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The position is saved before it is plotted and the table refreshed. Unlike All_Est_Pts, this
    ''' does not skip zero coordinates.
    ''' </summary>
    Public Sub Incoming_ESTPOS(ByVal inData As DataDBB.EstPos)
        SYSMOD.DataDB.ADD_ESTIMATED_POSITIONS(inData)
        Call Add_Estimated_Point(inData.Latitude, inData.Longitude)
        Call UPDATE_VTABLE()
    End Sub
    Public Sub All_Est_Pts()
        ' Only positions for the current date are requested.
        Dim Estimated_Pos() As DataDBB.EstPos = SYSMOD.DataDB.GET_ESTIMATED_POSITIONS(Today)
        ' If the array has no elements, UBound gives -1 and the loop does not run.
        For i As Integer = 0 To UBound(Estimated_Pos)
            ' Skips a point if either coordinate is exactly 0. For example, (0, 45) is skipped,
            ' and so is (12, 0).
            If Estimated_Pos(i).Latitude <> 0 And Estimated_Pos(i).Longitude <> 0 Then
                Call Add_Estimated_Point(Estimated_Pos(i).Latitude, Estimated_Pos(i).Longitude)
            End If
        Next
        ' The table is refreshed once, after all points are added, not once per point.
        Call UPDATE_VTABLE()
    End Sub
    Private Sub MenuItem76_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem76.Click
        OpenFileDialog1.Filter = "Whaletrack Access File (*.mdb)|*.mdb"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The database is imported only if the chosen file exists. Otherwise the user is told it
        ' could not be found.
        If Not OpenFileDialog1.FileName = Nothing Then
            If File.Exists(OpenFileDialog1.FileName) Then
                SYSMOD.DataDB.IMPORTDB(OpenFileDialog1.FileName)
            Else
                MsgBox("Unable to find file!")
            End If
        End If
    End Sub

    Private Sub MenuItem110_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem110.Click
        ' Only sets the flag and draws nothing here.
        ToggleTrack = True
    End Sub

    Private Sub MenuItem111_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem111.Click
        Call Clear_All_Tracks()
    End Sub

    Private Sub MenuItem112_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem112.Click
        CColor = True
    End Sub

    Private Sub MenuItem113_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SymSel = True
    End Sub

    Private Sub ReSize1_PreResize(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, _
        ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, _
        ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
        ' NewFontSize is ByRef, so lowering it caps every resized control's font at 12. A font
        ' that would grow to 14 stays at 12, and smaller sizes are unchanged.
        If NewFontSize > 12 Then NewFontSize = 12
    End Sub


    Private Sub MenuItem113_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem113.Click
        ' CurrentRowIndex is -1 when no row is current, so nothing is sent.
        Dim currcell As Integer = DataGrid6.CurrentRowIndex
        If currcell >= 0 Then
            ' The cells are passed as columns 0, 1, 3, 2. Columns 2 and 3 are swapped against the
            ' grid order to match Get_Acoustics' parameters.
            Dim Ahits As DataDBB.ACOUST_PARAM = SYSMOD.DataDB.Get_Acoustics(DataGrid6.Item(currcell, 0), DataGrid6.Item(currcell, 1), DataGrid6.Item(currcell, 3), DataGrid6.Item(currcell, 2))
            SClient.Send_Show_Loc_To_ISHMAEL(Ahits)
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            ' Ctrl+Z, X, C, V and B switch the map cursor between zoom in, zoom out, selection,
            ' pan and none. Ctrl+Z, X, C and V also go on, so a text box with the focus still
            ' undoes, cuts, copies and pastes.
            Case Keys.Control Or Keys.Z 'map cursor manipulation
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Keys.Control Or Keys.X
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Keys.Control Or Keys.C
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmSelection
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Keys.Control Or Keys.V
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmPan
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Keys.Control Or Keys.B
                AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmNone

            ' Alt+1 through Alt+8 pick TabControl2 pages 0 through 7.
            Case Keys.Alt Or Keys.D1 'select tab pages
                TabControl2.SelectedIndex = 0
            Case Keys.Alt Or Keys.D2
                TabControl2.SelectedIndex = 1
            Case Keys.Alt Or Keys.D3
                TabControl2.SelectedIndex = 2
            Case Keys.Alt Or Keys.D4
                TabControl2.SelectedIndex = 3
            Case Keys.Alt Or Keys.D5
                TabControl2.SelectedIndex = 4
            Case Keys.Alt Or Keys.D6
                TabControl2.SelectedIndex = 5
            Case Keys.Alt Or Keys.D7
                TabControl2.SelectedIndex = 6
            Case Keys.Alt Or Keys.D8
                TabControl2.SelectedIndex = 7
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        ' Ctrl+B and the Alt+digit keys end here with True, so they are consumed and no focused
        ' control receives them.
        Return True
    End Function

    'cap the number of items in the list
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' Removes one item, the first, each time the selection changes while the count is over 50,
        ' so a list of 51 drops back to 50.
        If ListBox2.Items.Count > 50 Then ListBox2.Items.RemoveAt(0)
    End Sub

End Class
End Namespace
