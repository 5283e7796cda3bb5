Option Strict Off
Option Explicit On
Namespace Whale
''' <summary>
''' The settings window (main menu Options and Preferences). Parameter lists and chart layers are
''' written as soon as they are changed; the preferences grid is written by Save Preferences. The
''' main window picks the changes up on its next Activated: SYSMOD.DoUpdate reloads the layers and
''' SYSMOD.UPDATESERVER restarts the server. The OUTPUT_IP and ISHMAEL_IP lists are read only when
''' the program starts.
''' </summary>
Public Class Optfrm
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
    ''' <summary>
    ''' The four preference enums, shown in this order in the preferences grid. Each grid row keeps
    ''' its enum value in Tag.
    ''' </summary>
    Private PrefKinds() As Type = {GetType(SysDBB.PREFS_TYPE_BOOLEAN), GetType(SysDBB.PREFS_TYPE_INTEGER), _
                                   GetType(SysDBB.PREFS_TYPE_SINGLE), GetType(SysDBB.PREFS_TYPE_STRING)}
    ''' <summary>
    ''' Set while the layer controls are being filled, so their change events write nothing.
    ''' </summary>
    Private Loading As Boolean
#End Region

    Private Sub Optfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.AddRange([Enum].GetNames(GetType(SysDBB.PARA_TYPE)))
        ComboBox1.SelectedIndex = 0
        Load_Prefs()
        SYSMOD.SysDB.ListMaps_MAPS(CheckedListBox1)
    End Sub

#Region "Parameters"
    Private Function Cur_Para() As SysDBB.PARA_TYPE
        Return [Enum].Parse(GetType(SysDBB.PARA_TYPE), ComboBox1.Text)
    End Function

    ''' <summary>
    ''' The category whose Add_PARAMETERS call overwrites SINGLE_PARA of an existing name, or -1 for
    ''' lists without a value: species keep their colour (an ARGB integer), visual aids their
    ''' conversion factor and observers their eye height.
    ''' </summary>
    Private Function Value_Para(ByVal inPara As SysDBB.PARA_TYPE) As Integer
        Select Case inPara
            Case SysDBB.PARA_TYPE.SPECIES
                Return SysDBB.PARA_TYPE.SPECIES
            Case SysDBB.PARA_TYPE.VISUAL_AID, SysDBB.PARA_TYPE.CONVERSION_FACTOR
                Return SysDBB.PARA_TYPE.CONVERSION_FACTOR
            Case SysDBB.PARA_TYPE.OBSERVERS, SysDBB.PARA_TYPE.OBS_EYEHEIGHT
                Return SysDBB.PARA_TYPE.OBS_EYEHEIGHT
        End Select
        Return -1
    End Function

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        SYSMOD.SysDB.List_PARAMETERS(Cur_Para, ListBox1)
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim VPara As Integer = Value_Para(Cur_Para)
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        TextBox1.Text = CStr(ListBox1.SelectedItem)
        TextBox2.Text = ""
        If VPara >= 0 Then
            ' Colours are whole numbers, shown without the exponent a large Single prints with.
            If VPara = SysDBB.PARA_TYPE.SPECIES Then
                TextBox2.Text = CStr(CInt(SYSMOD.SysDB.Get_SINGLE_PARA(VPara, TextBox1.Text)))
            Else
                TextBox2.Text = CStr(SYSMOD.SysDB.Get_SINGLE_PARA(VPara, TextBox1.Text))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the name; for a list with a value, an existing name only gets its value changed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Para As SysDBB.PARA_TYPE = Cur_Para()
        Dim VPara As Integer = Value_Para(Para)
        If TextBox1.Text = "" Then
            MsgBox("Please input name!")
            Exit Sub
        End If
        ' ServClient splits these entries at ':' into address and port.
        If (Para = SysDBB.PARA_TYPE.OUTPUT_IP Or Para = SysDBB.PARA_TYPE.ISHMAEL_IP) And UBound(Split(TextBox1.Text, ":")) <> 1 Then
            MsgBox("Please input ip:port!")
            Exit Sub
        End If
        If VPara >= 0 And Not IsNumeric(TextBox2.Text) Then
            MsgBox("Please input value!")
            Exit Sub
        End If
        If VPara < 0 Then
            SYSMOD.SysDB.Add_PARAMETERS(Para, TextBox1.Text)
        Else
            ' A new species gets no value on insert and a new observer gets 1, so the value is
            ' written by the second call.
            If Not ListBox1.Items.Contains(TextBox1.Text) Then SYSMOD.SysDB.Add_PARAMETERS(Para, TextBox1.Text, CSng(TextBox2.Text))
            SYSMOD.SysDB.Add_PARAMETERS(VPara, TextBox1.Text, CSng(TextBox2.Text))
        End If
        SYSMOD.SysDB.List_PARAMETERS(Para, ListBox1)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Delete_PARAMETERS asks before deleting.
        SYSMOD.SysDB.Delete_PARAMETERS(Cur_Para, TextBox1.Text)
        SYSMOD.SysDB.List_PARAMETERS(Cur_Para, ListBox1)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If ColorDialog1.ShowDialog() = DialogResult.OK Then TextBox2.Text = CStr(ColorDialog1.Color.ToArgb)
    End Sub
#End Region

#Region "Preferences"
    Private Function Get_Pref(ByVal inPref As Object) As Object
        If TypeOf inPref Is SysDBB.PREFS_TYPE_BOOLEAN Then Return SYSMOD.SysDB.Get_PREFS_BOOLEAN(inPref)
        If TypeOf inPref Is SysDBB.PREFS_TYPE_INTEGER Then Return SYSMOD.SysDB.Get_PREFS_INTEGER(inPref)
        If TypeOf inPref Is SysDBB.PREFS_TYPE_SINGLE Then Return SYSMOD.SysDB.Get_PREFS_SINGLE(inPref)
        Return SYSMOD.SysDB.Get_PREFS_STRING(inPref)
    End Function

    ''' <summary>
    ''' Converts the grid text to the preference's type; text that does not convert throws.
    ''' </summary>
    Private Function Pref_Value(ByVal inPref As Object, ByVal inText As String) As Object
        If TypeOf inPref Is SysDBB.PREFS_TYPE_BOOLEAN Then Return CBool(inText)
        If TypeOf inPref Is SysDBB.PREFS_TYPE_INTEGER Then Return CInt(inText)
        If TypeOf inPref Is SysDBB.PREFS_TYPE_SINGLE Then Return CSng(inText)
        Return inText
    End Function

    Private Sub Load_Prefs()
        Dim Pref As Object
        Dim Row As Integer
        DataGridView1.Rows.Clear()
        For Each Kind As Type In PrefKinds
            For Each Pref In [Enum].GetValues(Kind)
                Row = DataGridView1.Rows.Add(Kind.Name.Replace("PREFS_TYPE_", ""), Pref.ToString, CStr(Get_Pref(Pref)))
                DataGridView1.Rows(Row).Tag = Pref
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes every changed preference. All values are checked first, so one bad value saves
    ''' nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Row As DataGridViewRow
        Dim Pref As Object
        Dim NewVal As String
        DataGridView1.EndEdit()
        For Each Row In DataGridView1.Rows
            Try
                Pref_Value(Row.Tag, CStr(Row.Cells(2).Value))
            Catch ex As Exception
                MsgBox("Invalid value for " & CStr(Row.Cells(1).Value) & "!")
                Exit Sub
            End Try
        Next
        For Each Row In DataGridView1.Rows
            Pref = Row.Tag
            NewVal = CStr(Row.Cells(2).Value)
            If NewVal <> CStr(Get_Pref(Pref)) Then
                If TypeOf Pref Is SysDBB.PREFS_TYPE_BOOLEAN Then SYSMOD.SysDB.Edit_PREFS_BOOLEAN(Pref, Pref_Value(Pref, NewVal))
                If TypeOf Pref Is SysDBB.PREFS_TYPE_INTEGER Then SYSMOD.SysDB.Edit_PREFS_INTEGER(Pref, Pref_Value(Pref, NewVal))
                If TypeOf Pref Is SysDBB.PREFS_TYPE_SINGLE Then SYSMOD.SysDB.Edit_PREFS_SINGLE(Pref, Pref_Value(Pref, NewVal))
                If TypeOf Pref Is SysDBB.PREFS_TYPE_STRING Then SYSMOD.SysDB.Edit_PREFS_STRING(Pref, NewVal)
                ' The map background is drawn with the layers; the server reads its port when reset.
                If Pref.Equals(SysDBB.PREFS_TYPE_INTEGER.MAP_BACKGROUND) Then SYSMOD.DoUpdate = True
                If Pref.Equals(SysDBB.PREFS_TYPE_STRING.SERVER_PORT) Then SYSMOD.UPDATESERVER = True
            End If
        Next
        Load_Prefs()
    End Sub
#End Region

#Region "Chart Layers"
    ''' <summary>
    ''' The stored path of the selected layer, or "" with none selected. The list shows file names
    ''' only, and the EDIT_MAP_ methods match the full path.
    ''' </summary>
    Private Function Cur_Map() As String
        If CheckedListBox1.SelectedIndex < 0 Then Return ""
        Return SYSMOD.SysDB.MAP_SHORTNAME_TO_LONGNAME(CStr(CheckedListBox1.SelectedItem))
    End Function

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim MapName As String = Cur_Map()
        Dim Field As Integer
        If MapName = "" Then Exit Sub
        Loading = True
        ' Combo positions are the shapefile's field indexes; -1 (no field chosen) selects nothing.
        SYSMOD.SysDB.MAP_FIELDS_COMBO(MapName, ComboBox2)
        ComboBox3.Items.Clear()
        For Each Item As Object In ComboBox2.Items
            ComboBox3.Items.Add(Item)
        Next
        Field = SYSMOD.SysDB.GET_MAP_FEATURE(MapName)
        If Field < ComboBox2.Items.Count Then ComboBox2.SelectedIndex = Field
        Field = SYSMOD.SysDB.GET_MAP_COLOR_SCHEME(MapName)
        If Field < ComboBox3.Items.Count Then ComboBox3.SelectedIndex = Field
        ' The buttons show the stored colours, made opaque.
        Button6.BackColor = Color.FromArgb(255, Color.FromArgb(SYSMOD.SysDB.GET_MAP_LINE_COLOR(MapName)))
        Button8.BackColor = Color.FromArgb(255, Color.FromArgb(SYSMOD.SysDB.GET_MAP_FILL_COLOR(MapName)))
        Button9.BackColor = Color.FromArgb(255, Color.FromArgb(SYSMOD.SysDB.GET_MAP_START_COLOR(MapName)))
        Button10.BackColor = Color.FromArgb(255, Color.FromArgb(SYSMOD.SysDB.GET_MAP_END_COLOR(MapName)))
        Loading = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        SYSMOD.SysDB.ADD_MAP(OpenFileDialog1.FileName)
        SYSMOD.SysDB.ListMaps_MAPS(CheckedListBox1)
        SYSMOD.DoUpdate = True
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If CheckedListBox1.SelectedIndex < 0 Then Exit Sub
        ' DELETE_MAP asks before deleting.
        SYSMOD.SysDB.DELETE_MAP(CStr(CheckedListBox1.SelectedItem))
        SYSMOD.SysDB.ListMaps_MAPS(CheckedListBox1)
        SYSMOD.DoUpdate = True
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If Loading Or ComboBox2.SelectedIndex < 0 Or Cur_Map() = "" Then Exit Sub
        SYSMOD.SysDB.EDIT_MAP_FEATURE(Cur_Map, ComboBox2.SelectedIndex)
        SYSMOD.DoUpdate = True
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If Loading Or ComboBox3.SelectedIndex < 0 Or Cur_Map() = "" Then Exit Sub
        SYSMOD.SysDB.EDIT_MAP_COLOR_SCHEME(Cur_Map, ComboBox3.SelectedIndex)
        SYSMOD.DoUpdate = True
    End Sub

    ''' <summary>
    ''' Colours are stored as ARGB integers, the form Show_GISLayers reads back with FromArgb.
    ''' </summary>
    Private Sub MapColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click, Button8.Click, Button9.Click, Button10.Click
        Dim MapName As String = Cur_Map()
        If MapName = "" Then Exit Sub
        ColorDialog1.Color = sender.BackColor
        If ColorDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        sender.BackColor = ColorDialog1.Color
        If sender Is Button6 Then SYSMOD.SysDB.EDIT_MAP_LINE_COLOR(MapName, ColorDialog1.Color.ToArgb)
        If sender Is Button8 Then SYSMOD.SysDB.EDIT_MAP_FILL_COLOR(MapName, ColorDialog1.Color.ToArgb)
        If sender Is Button9 Then SYSMOD.SysDB.EDIT_MAP_START_COLOR(MapName, ColorDialog1.Color.ToArgb)
        If sender Is Button10 Then SYSMOD.SysDB.EDIT_MAP_END_COLOR(MapName, ColorDialog1.Color.ToArgb)
        SYSMOD.DoUpdate = True
    End Sub
#End Region

End Class
End Namespace
