Imports WindowsControlLibrary3
Imports System.Drawing.Printing
Imports stdole
Imports System.Web
Imports System.Web.Services
Imports Microsoft.Office.Interop
Imports Microsoft.Win32

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuItem100 = New System.Windows.Forms.MenuItem
        Me.FixModeLabel = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.LocalTime = New System.Windows.Forms.Label
        Me.TextBox38 = New System.Windows.Forms.TextBox
        Me.WatColorContext = New System.Windows.Forms.ContextMenu
        Me.Label47 = New System.Windows.Forms.Label
        Me.MenuItem101 = New System.Windows.Forms.MenuItem
        Me.LocalTimeLabel = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.MenuItem102 = New System.Windows.Forms.MenuItem
        Me.TextBox39 = New System.Windows.Forms.TextBox
        Me.UTCDateTime = New System.Windows.Forms.Label
        Me.MenuItem103 = New System.Windows.Forms.MenuItem
        Me.TextBox40 = New System.Windows.Forms.TextBox
        Me.MenuItem104 = New System.Windows.Forms.MenuItem
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Button9 = New System.Windows.Forms.Button
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.UTCDateTimeLabel = New System.Windows.Forms.Label
        Me.Button11 = New System.Windows.Forms.Button
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.AxIO2 = New AxIOLib.AxIO
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Label85 = New System.Windows.Forms.Label
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Label86 = New System.Windows.Forms.Label
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.UTCTIME = New System.Windows.Forms.ColumnHeader
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.Label46 = New System.Windows.Forms.Label
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.GPS_LAT = New System.Windows.Forms.ColumnHeader
        Me.MenuItem99 = New System.Windows.Forms.MenuItem
        Me.TextBox37 = New System.Windows.Forms.TextBox
        Me.GPS_LONG = New System.Windows.Forms.ColumnHeader
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem98 = New System.Windows.Forms.MenuItem
        Me.Label45 = New System.Windows.Forms.Label
        Me.WeatherContext = New System.Windows.Forms.ContextMenu
        Me.GPS_SPEED = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MagneticVariation = New System.Windows.Forms.Label
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.LocalTimeTimer = New System.Timers.Timer
        Me.Label44 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ShipTimer = New System.Timers.Timer
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MagneticVariationLabel = New System.Windows.Forms.Label
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.MeanDilutionOfPrecision = New System.Windows.Forms.Label
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.Label10 = New System.Windows.Forms.Label
        Me.MeanDilutionOfPrecisionLabel = New System.Windows.Forms.Label
        Me.GpsReceiver = New StormSource.Gps.Receiver
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.AxMap1 = New AxMapWinGIS.AxMap
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.VerticalDilutionOfPrecision = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.VerticalDilutionOfPrecisionLabel = New System.Windows.Forms.Label
        Me.HorizontalDilutionOfPrecision = New System.Windows.Forms.Label
        Me.GPS_HEAD = New System.Windows.Forms.ColumnHeader
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.GPSBUFF = New System.Windows.Forms.ListView
        Me.MenuItem97 = New System.Windows.Forms.MenuItem
        Me.Label43 = New System.Windows.Forms.Label
        Me.HorizontalDilutionOfPrecisionLabel = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label11 = New System.Windows.Forms.Label
        Me.K40001 = New WindowsControlLibrary3.K4000
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TrackedSatellites = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TrackedSatellitesLabel = New System.Windows.Forms.Label
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.MenuItem34 = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.Label39 = New System.Windows.Forms.Label
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.DataGrid2 = New System.Windows.Forms.DataGrid
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.TextBox43 = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.TextBox42 = New System.Windows.Forms.TextBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.MenuItem96 = New System.Windows.Forms.MenuItem
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.DataGrid3 = New System.Windows.Forms.DataGrid
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.FixLikelihood = New System.Windows.Forms.Label
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.MenuItem95 = New System.Windows.Forms.MenuItem
        Me.FixLikelihoodLabel = New System.Windows.Forms.Label
        Me.SatelliteList = New System.Windows.Forms.ListView
        Me.SatelliteID = New System.Windows.Forms.ColumnHeader
        Me.SatelliteElevation = New System.Windows.Forms.ColumnHeader
        Me.SatelliteAzimuth = New System.Windows.Forms.ColumnHeader
        Me.SatelliteSignalStrength = New System.Windows.Forms.ColumnHeader
        Me.SatelliteViewer = New StormSource.Gps.Controls.SatelliteViewer
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.FixedSatellites = New System.Windows.Forms.Label
        Me.Effort_Tab = New System.Windows.Forms.TabPage
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Label32 = New System.Windows.Forms.Label
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGrid4 = New System.Windows.Forms.DataGrid
        Me.EffortContext = New System.Windows.Forms.ContextMenu
        Me.ActiveSatellitesLabel = New System.Windows.Forms.Label
        Me.MenuItem48 = New System.Windows.Forms.MenuItem
        Me.MenuItem49 = New System.Windows.Forms.MenuItem
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox3 = New System.Windows.Forms.CheckedListBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.CommentContext = New System.Windows.Forms.ContextMenu
        Me.MenuItem50 = New System.Windows.Forms.MenuItem
        Me.MenuItem51 = New System.Windows.Forms.MenuItem
        Me.DataGrid5 = New System.Windows.Forms.DataGrid
        Me.EnvContext = New System.Windows.Forms.ContextMenu
        Me.MenuItem52 = New System.Windows.Forms.MenuItem
        Me.MenuItem53 = New System.Windows.Forms.MenuItem
        Me.VisualContext = New System.Windows.Forms.ContextMenu
        Me.ActiveSatellites = New System.Windows.Forms.Label
        Me.MenuItem54 = New System.Windows.Forms.MenuItem
        Me.MenuItem55 = New System.Windows.Forms.MenuItem
        Me.TextBox36 = New System.Windows.Forms.TextBox
        Me.MenuItem94 = New System.Windows.Forms.MenuItem
        Me.Label41 = New System.Windows.Forms.Label
        Me.VSunContext = New System.Windows.Forms.ContextMenu
        Me.Label40 = New System.Windows.Forms.Label
        Me.TextBox64 = New System.Windows.Forms.TextBox
        Me.MenuItem56 = New System.Windows.Forms.MenuItem
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.TextBox45 = New System.Windows.Forms.TextBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.MenuItem93 = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Timers.Timer
        Me.Label56 = New System.Windows.Forms.Label
        Me.MenuItem92 = New System.Windows.Forms.MenuItem
        Me.TextBox46 = New System.Windows.Forms.TextBox
        Me.MenuItem91 = New System.Windows.Forms.MenuItem
        Me.Label57 = New System.Windows.Forms.Label
        Me.MenuItem90 = New System.Windows.Forms.MenuItem
        Me.FixedSatellitesLabel = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.MenuItem57 = New System.Windows.Forms.MenuItem
        Me.MenuItem89 = New System.Windows.Forms.MenuItem
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.MenuItem88 = New System.Windows.Forms.MenuItem
        Me.Label60 = New System.Windows.Forms.Label
        Me.MenuItem87 = New System.Windows.Forms.MenuItem
        Me.MenuItem105 = New System.Windows.Forms.MenuItem
        Me.ReSize1 = New LarcomAndYoung.Windows.Forms.ReSize(Me.components)
        Me.TextBox49 = New System.Windows.Forms.TextBox
        Me.MenuItem86 = New System.Windows.Forms.MenuItem
        Me.Label59 = New System.Windows.Forms.Label
        Me.MenuItem85 = New System.Windows.Forms.MenuItem
        Me.TextBox48 = New System.Windows.Forms.TextBox
        Me.MenuItem84 = New System.Windows.Forms.MenuItem
        Me.MenuItem58 = New System.Windows.Forms.MenuItem
        Me.Label58 = New System.Windows.Forms.Label
        Me.UtmPosition = New System.Windows.Forms.Label
        Me.MenuItem81 = New System.Windows.Forms.MenuItem
        Me.TextBox47 = New System.Windows.Forms.TextBox
        Me.MenuItem80 = New System.Windows.Forms.MenuItem
        Me.Label55 = New System.Windows.Forms.Label
        Me.MenuItem79 = New System.Windows.Forms.MenuItem
        Me.MenuItem106 = New System.Windows.Forms.MenuItem
        Me.TextBox44 = New System.Windows.Forms.TextBox
        Me.MenuItem78 = New System.Windows.Forms.MenuItem
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.MenuItem83 = New System.Windows.Forms.MenuItem
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.MenuItem59 = New System.Windows.Forms.MenuItem
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.MenuItem82 = New System.Windows.Forms.MenuItem
        Me.TextBox28 = New System.Windows.Forms.TextBox
        Me.UtmPositionLabel = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.MenuItem77 = New System.Windows.Forms.MenuItem
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.MenuItem76 = New System.Windows.Forms.MenuItem
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.MenuItem75 = New System.Windows.Forms.MenuItem
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.MenuItem74 = New System.Windows.Forms.MenuItem
        Me.Speed = New System.Windows.Forms.Label
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.MenuItem73 = New System.Windows.Forms.MenuItem
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.MenuItem113 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.Label29 = New System.Windows.Forms.Label
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem112 = New System.Windows.Forms.MenuItem
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.SpeedLabel = New System.Windows.Forms.Label
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem111 = New System.Windows.Forms.MenuItem
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.MenuItem110 = New System.Windows.Forms.MenuItem
        Me.Bearing = New System.Windows.Forms.Label
        Me.Altitude = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Longitude = New System.Windows.Forms.Label
        Me.Latitude = New System.Windows.Forms.Label
        Me.MenuItem60 = New System.Windows.Forms.MenuItem
        Me.BearingLabel = New System.Windows.Forms.Label
        Me.LongitudeLabel = New System.Windows.Forms.Label
        Me.MenuItem72 = New System.Windows.Forms.MenuItem
        Me.Label15 = New System.Windows.Forms.Label
        Me.AltitudeLabel = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.DataGridTextBoxColumn8 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Label14 = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.MenuItem71 = New System.Windows.Forms.MenuItem
        Me.Label9 = New System.Windows.Forms.Label
        Me.LatitudeLabel = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog
        Me.Direction = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.DirectionLabel = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.FixMethod = New System.Windows.Forms.Label
        Me.FixMethodLabel = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.FixQuality = New System.Windows.Forms.Label
        Me.FixQualityLabel = New System.Windows.Forms.Label
        Me.FixObtained = New System.Windows.Forms.Label
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog
        Me.FixObtainedLabel = New System.Windows.Forms.Label
        Me.SClientContext = New System.Windows.Forms.ContextMenu
        Me.Label70 = New System.Windows.Forms.Label
        Me.FixMode = New System.Windows.Forms.Label
        Me.TextBox50 = New System.Windows.Forms.TextBox
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.MenuItem61 = New System.Windows.Forms.MenuItem
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.TextBox63 = New System.Windows.Forms.TextBox
        Me.MenuItem108 = New System.Windows.Forms.MenuItem
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.TextBox51 = New System.Windows.Forms.TextBox
        Me.DataGridTextBoxColumn9 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Label73 = New System.Windows.Forms.Label
        Me.MenuItem109 = New System.Windows.Forms.MenuItem
        Me.TextBox53 = New System.Windows.Forms.TextBox
        Me.Label72 = New System.Windows.Forms.Label
        Me.TextBox52 = New System.Windows.Forms.TextBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.TextBox54 = New System.Windows.Forms.TextBox
        Me.Label75 = New System.Windows.Forms.Label
        Me.TextBox55 = New System.Windows.Forms.TextBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.TextBox56 = New System.Windows.Forms.TextBox
        Me.Label78 = New System.Windows.Forms.Label
        Me.TextBox57 = New System.Windows.Forms.TextBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.TextBox62 = New System.Windows.Forms.TextBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label79 = New System.Windows.Forms.Label
        Me.MenuItem70 = New System.Windows.Forms.MenuItem
        Me.TextBox66 = New System.Windows.Forms.TextBox
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.Label91 = New System.Windows.Forms.Label
        Me.TextBox58 = New System.Windows.Forms.TextBox
        Me.TextBox67 = New System.Windows.Forms.TextBox
        Me.Label80 = New System.Windows.Forms.Label
        Me.TextBox59 = New System.Windows.Forms.TextBox
        Me.Label81 = New System.Windows.Forms.Label
        Me.TextBox60 = New System.Windows.Forms.TextBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.MenuItem69 = New System.Windows.Forms.MenuItem
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.MenuItem62 = New System.Windows.Forms.MenuItem
        Me.MenuItem68 = New System.Windows.Forms.MenuItem
        Me.MenuItem67 = New System.Windows.Forms.MenuItem
        Me.AcoustContext = New System.Windows.Forms.ContextMenu
        Me.MenuItem66 = New System.Windows.Forms.MenuItem
        Me.DataGridTextBoxColumn10 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.TextBox65 = New System.Windows.Forms.TextBox
        Me.Button12 = New System.Windows.Forms.Button
        Me.AxIO3 = New AxIOLib.AxIO
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.MenuItem107 = New System.Windows.Forms.MenuItem
        Me.Button8 = New System.Windows.Forms.Button
        Me.Label90 = New System.Windows.Forms.Label
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.AxIO1 = New AxIOLib.AxIO
        Me.TextBox61 = New System.Windows.Forms.TextBox
        Me.DataGrid6 = New System.Windows.Forms.DataGrid
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.MenuItem64 = New System.Windows.Forms.MenuItem
        Me.Label89 = New System.Windows.Forms.Label
        Me.ContactColor = New System.Windows.Forms.ContextMenu
        Me.MenuItem65 = New System.Windows.Forms.MenuItem
        Me.MenuItem63 = New System.Windows.Forms.MenuItem
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "", "", ""}, -1)
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Effort_Tab.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        CType(Me.AxIO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LocalTimeTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShipTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxIO3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxIO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem4, Me.MenuItem15, Me.MenuItem20, Me.MenuItem22, Me.MenuItem25})
        Me.MenuItem1.Text = "&File"
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem107, Me.MenuItem18, Me.MenuItem73, Me.MenuItem75, Me.MenuItem19, Me.MenuItem106, Me.MenuItem92, Me.MenuItem2})
        Me.MenuItem14.Text = "New Data File..."
        Me.MenuItem107.Text = "Open Data File..."
        Me.MenuItem18.Text = "-"
        Me.MenuItem73.Text = "Import"
        Me.MenuItem73.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem76, Me.MenuItem74})
        Me.MenuItem76.Text = "WhaleTrack Database..."
        Me.MenuItem74.Text = "Excel"
        Me.MenuItem74.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem77, Me.MenuItem86, Me.MenuItem87, Me.MenuItem88, Me.MenuItem89, Me.MenuItem90})
        Me.MenuItem77.Text = "Comments..."
        Me.MenuItem86.Text = "Effort..."
        Me.MenuItem87.Text = "Ship Log..."
        Me.MenuItem88.Text = "Environmental..."
        Me.MenuItem89.Text = "Visual..."
        Me.MenuItem90.Text = "Acoustics..."
        Me.MenuItem75.Text = "Export"
        Me.MenuItem75.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem78, Me.MenuItem93})
        Me.MenuItem78.Text = "Excel"
        Me.MenuItem78.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem82, Me.MenuItem83, Me.MenuItem79, Me.MenuItem80, Me.MenuItem81, Me.MenuItem84, Me.MenuItem85})
        Me.MenuItem82.Text = "All..."
        Me.MenuItem83.Text = "Comments..."
        Me.MenuItem79.Text = "Ship Log..."
        Me.MenuItem80.Text = "Effort..."
        Me.MenuItem81.Text = "Environmental..."
        Me.MenuItem84.Text = "Visual..."
        Me.MenuItem85.Text = "Acoustics..."
        Me.MenuItem93.Text = "Ship Track (Shapefile)..."
        Me.MenuItem19.Text = "-"
        Me.MenuItem106.Text = "Save Map Image..."
        Me.MenuItem92.Text = "-"
        Me.MenuItem2.Text = "Options..."
        Me.MenuItem4.Text = "&Map"
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9})
        Me.MenuItem5.Text = "Zoom In"
        Me.MenuItem5.RadioCheck = True
        Me.MenuItem6.Text = "Zoom Out"
        Me.MenuItem6.RadioCheck = True
        Me.MenuItem7.Text = "Pan"
        Me.MenuItem7.RadioCheck = True
        Me.MenuItem8.Text = "Select"
        Me.MenuItem8.RadioCheck = True
        Me.MenuItem9.Text = "None"
        Me.MenuItem9.Checked = True
        Me.MenuItem9.RadioCheck = True
        Me.MenuItem15.Text = "&View"
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem17})
        Me.MenuItem16.Text = "View/Edit Data..."
        Me.MenuItem17.Text = "View Sightings..."
        Me.MenuItem20.Text = "&Tools"
        Me.MenuItem20.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem21, Me.MenuItem91, Me.MenuItem3})
        Me.MenuItem21.Text = "Distance Utility..."
        Me.MenuItem91.Text = "-"
        Me.MenuItem3.Text = "Preferences..."
        Me.MenuItem22.Text = "&GPS"
        Me.MenuItem22.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem23, Me.MenuItem24, Me.MenuItem44, Me.MenuItem45, Me.MenuItem46})
        Me.MenuItem23.Text = "Start GPS"
        Me.MenuItem24.Text = "Stop GPS"
        Me.MenuItem24.Enabled = False
        Me.MenuItem44.Text = "-"
        Me.MenuItem45.Text = "Device Info..."
        Me.MenuItem45.Enabled = False
        Me.MenuItem46.Text = "Power Off Device"
        Me.MenuItem46.Enabled = False
        Me.MenuItem25.Text = "&Kestrel"
        Me.MenuItem25.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem29, Me.MenuItem32, Me.MenuItem40, Me.MenuItem43, Me.MenuItem57, Me.MenuItem47, Me.MenuItem56})
        Me.MenuItem26.Text = "Clock"
        Me.MenuItem26.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem27, Me.MenuItem28})
        Me.MenuItem27.Text = "Set Clock to PC Time"
        Me.MenuItem28.Text = "Read Date/Time"
        Me.MenuItem29.Text = "Units"
        Me.MenuItem29.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem30, Me.MenuItem31})
        Me.MenuItem30.Text = "Imperial / US Date"
        Me.MenuItem31.Text = "Metric / Non-US Date"
        Me.MenuItem32.Text = "Calibration"
        Me.MenuItem32.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem34, Me.MenuItem35, Me.MenuItem36, Me.MenuItem33, Me.MenuItem37, Me.MenuItem38, Me.MenuItem39})
        Me.MenuItem34.Text = "Calibrate Pressure..."
        Me.MenuItem35.Text = "Calibrate RH Point 1..."
        Me.MenuItem36.Text = "Calibrate RH Point 2..."
        Me.MenuItem33.Text = "-"
        Me.MenuItem37.Text = "Restore All Calibration"
        Me.MenuItem38.Text = "Restore Pressure Default"
        Me.MenuItem39.Text = "Restore Humidity Default"
        Me.MenuItem40.Text = "Data Log"
        Me.MenuItem40.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem41, Me.MenuItem42})
        Me.MenuItem41.Text = "Clear Data Log"
        Me.MenuItem42.Text = "Download Data Log"
        Me.MenuItem43.Text = "Identification..."
        Me.MenuItem57.Text = "-"
        Me.MenuItem47.Text = "Output Mode"
        Me.MenuItem47.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem61, Me.MenuItem62, Me.MenuItem63})
        Me.MenuItem61.Text = "Polled"
        Me.MenuItem62.Text = "Continuous"
        Me.MenuItem63.Text = "Service Continuous"
        Me.MenuItem56.Text = "Live Readings"
        Me.MenuItem56.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem58, Me.MenuItem59, Me.MenuItem60})
        Me.MenuItem58.Text = "Wind Speed"
        Me.MenuItem59.Text = "Pressure"
        Me.MenuItem60.Text = "Temperature"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem109, Me.MenuItem108, Me.MenuItem112, Me.MenuItem110, Me.MenuItem105, Me.MenuItem111, Me.MenuItem64})
        Me.MenuItem109.Text = "Identify Contact"
        Me.MenuItem108.Text = "Change Point Size"
        Me.MenuItem112.Text = "Change Color"
        Me.MenuItem110.Text = "Toggle Track"
        Me.MenuItem105.Text = "-"
        Me.MenuItem111.Text = "Clear Tracks"
        Me.MenuItem64.Text = "Clear Drawings"
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.MenuItem11, Me.MenuItem12, Me.MenuItem13})
        Me.MenuItem10.Text = "Excellent"
        Me.MenuItem11.Text = "Good"
        Me.MenuItem12.Text = "Moderate"
        Me.MenuItem13.Text = "Poor"
        '
        'VSunContext
        '
        Me.VSunContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem94, Me.MenuItem95, Me.MenuItem96, Me.MenuItem97})
        Me.MenuItem94.Text = "0"
        Me.MenuItem95.Text = "30"
        Me.MenuItem96.Text = "60"
        Me.MenuItem97.Text = "90"
        '
        'WeatherContext
        '
        Me.WeatherContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem98, Me.MenuItem99, Me.MenuItem100})
        Me.MenuItem98.Text = "Clear"
        Me.MenuItem99.Text = "Overcast"
        Me.MenuItem100.Text = "Rain"
        '
        'WatColorContext
        '
        Me.WatColorContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem101, Me.MenuItem102, Me.MenuItem103, Me.MenuItem104})
        Me.MenuItem101.Text = "Blue"
        Me.MenuItem102.Text = "Blue-Green"
        Me.MenuItem103.Text = "Green"
        Me.MenuItem104.Text = "Brown"
        '
        'CommentContext
        '
        Me.CommentContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem50, Me.MenuItem51})
        Me.MenuItem50.Text = "Edit"
        Me.MenuItem51.Text = "Delete"
        '
        'EffortContext
        '
        Me.EffortContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem48, Me.MenuItem49})
        Me.MenuItem48.Text = "Edit"
        Me.MenuItem49.Text = "Delete"
        '
        'EnvContext
        '
        Me.EnvContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem52, Me.MenuItem53})
        Me.MenuItem52.Text = "Edit"
        Me.MenuItem53.Text = "Delete"
        '
        'VisualContext
        '
        Me.VisualContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem54, Me.MenuItem55})
        Me.MenuItem54.Text = "Edit"
        Me.MenuItem55.Text = "Delete"
        '
        'AcoustContext
        '
        Me.AcoustContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem67, Me.MenuItem68, Me.MenuItem69, Me.MenuItem70, Me.MenuItem113})
        Me.MenuItem67.Text = "Edit"
        Me.MenuItem68.Text = "Delete"
        Me.MenuItem69.Text = "-"
        Me.MenuItem70.Text = "Add to Contacts"
        Me.MenuItem113.Text = "Show Location"
        '
        'ContactColor
        '
        Me.ContactColor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem65, Me.MenuItem66})
        Me.MenuItem65.Text = "Change Color..."
        Me.MenuItem66.Text = "Remove"
        '
        'SClientContext
        '
        Me.SClientContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem71, Me.MenuItem72})
        Me.MenuItem71.Text = "Connect"
        Me.MenuItem72.Text = "Disconnect"
        '
        'Label88
        '
        Me.Label88.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(1016, 20)
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.Effort_Tab)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.Size = New System.Drawing.Size(440, 694)
        Me.TabControl2.Multiline = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.Button3)
        Me.TabPage3.Controls.Add(Me.Button9)
        Me.TabPage3.Controls.Add(Me.Button10)
        Me.TabPage3.Controls.Add(Me.Button11)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.DataGrid3)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Visual"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBox36)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ComboBox8)
        Me.GroupBox1.Controls.Add(Me.CheckBox10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TextBox38)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TextBox37)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ComboBox4)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.TextBox41)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.TextBox40)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.TextBox39)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.ComboBox6)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 146)
        Me.GroupBox1.Text = "Sighting"
        Me.Label7.Location = New System.Drawing.Point(8, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.Text = "ID:"
        Me.TextBox36.Location = New System.Drawing.Point(52, 18)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(50, 20)
        Me.Label8.Location = New System.Drawing.Point(106, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.Text = "Species:"
        Me.ComboBox8.Location = New System.Drawing.Point(160, 18)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(140, 21)
        Me.CheckBox10.Location = New System.Drawing.Point(304, 18)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox10.Text = "Next ID"
        Me.Label9.Location = New System.Drawing.Point(8, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.Text = "Reticles:"
        Me.TextBox38.Location = New System.Drawing.Point(62, 43)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(50, 20)
        Me.Label10.Location = New System.Drawing.Point(116, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 20)
        Me.Label10.Text = "Bearing:"
        Me.TextBox37.Location = New System.Drawing.Point(170, 43)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(50, 20)
        Me.Label11.Location = New System.Drawing.Point(224, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 20)
        Me.Label11.Text = "Aid:"
        Me.ComboBox4.Location = New System.Drawing.Point(258, 43)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(140, 21)
        Me.Label12.Location = New System.Drawing.Point(8, 68)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 20)
        Me.Label12.Text = "Observer:"
        Me.ComboBox2.Location = New System.Drawing.Point(67, 68)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(120, 21)
        Me.Label13.Location = New System.Drawing.Point(191, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(50, 20)
        Me.Label13.Text = "Position:"
        Me.ComboBox3.Location = New System.Drawing.Point(245, 68)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(100, 21)
        Me.CheckBox3.Location = New System.Drawing.Point(349, 68)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(40, 20)
        Me.CheckBox3.Text = "Port"
        Me.Label14.Location = New System.Drawing.Point(8, 93)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(30, 20)
        Me.Label14.Text = "Min:"
        Me.TextBox41.Location = New System.Drawing.Point(42, 93)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(40, 20)
        Me.Label15.Location = New System.Drawing.Point(86, 93)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 20)
        Me.Label15.Text = "Best:"
        Me.TextBox40.Location = New System.Drawing.Point(120, 93)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(40, 20)
        Me.Label16.Location = New System.Drawing.Point(164, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 20)
        Me.Label16.Text = "Max:"
        Me.TextBox39.Location = New System.Drawing.Point(198, 93)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(40, 20)
        Me.CheckBox4.Location = New System.Drawing.Point(242, 93)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(85, 20)
        Me.CheckBox4.Text = "Starboard"
        Me.Label18.Location = New System.Drawing.Point(8, 117)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 20)
        Me.Label18.Text = "Behaviour:"
        Me.ComboBox5.Location = New System.Drawing.Point(72, 117)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(130, 21)
        Me.Label19.Location = New System.Drawing.Point(206, 117)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 20)
        Me.Label19.Text = "Direction:"
        Me.ComboBox6.Location = New System.Drawing.Point(265, 117)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(100, 21)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.TextBox49)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.TextBox48)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.TextBox44)
        Me.GroupBox2.Controls.Add(Me.CheckBox7)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.TextBox47)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.TextBox45)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.TextBox46)
        Me.GroupBox2.Controls.Add(Me.CheckBox8)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.TextBox42)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.TextBox43)
        Me.GroupBox2.Controls.Add(Me.CheckBox6)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 154)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 94)
        Me.GroupBox2.Text = "Ship"
        Me.Label20.Location = New System.Drawing.Point(8, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 20)
        Me.Label20.Text = "Lat:"
        Me.TextBox49.Location = New System.Drawing.Point(42, 18)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(80, 20)
        Me.Label21.Location = New System.Drawing.Point(126, 18)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 20)
        Me.Label21.Text = "Long:"
        Me.TextBox48.Location = New System.Drawing.Point(165, 18)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(80, 20)
        Me.Label22.Location = New System.Drawing.Point(249, 18)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(35, 20)
        Me.Label22.Text = "Head:"
        Me.TextBox44.Location = New System.Drawing.Point(288, 18)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(50, 20)
        Me.CheckBox7.Location = New System.Drawing.Point(342, 18)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox7.Text = "GPS"
        Me.Label23.Location = New System.Drawing.Point(8, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 20)
        Me.Label23.Text = "Speed:"
        Me.TextBox47.Location = New System.Drawing.Point(52, 42)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(50, 20)
        Me.Label24.Location = New System.Drawing.Point(106, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(35, 20)
        Me.Label24.Text = "Temp:"
        Me.TextBox45.Location = New System.Drawing.Point(145, 42)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(50, 20)
        Me.Label32.Location = New System.Drawing.Point(199, 42)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(40, 20)
        Me.Label32.Text = "Press:"
        Me.TextBox46.Location = New System.Drawing.Point(243, 42)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox8.Location = New System.Drawing.Point(307, 42)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox8.Text = "Env"
        Me.Label33.Location = New System.Drawing.Point(8, 66)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(35, 20)
        Me.Label33.Text = "Date:"
        Me.TextBox42.Location = New System.Drawing.Point(47, 66)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(80, 20)
        Me.Label34.Location = New System.Drawing.Point(131, 66)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(35, 20)
        Me.Label34.Text = "Time:"
        Me.TextBox43.Location = New System.Drawing.Point(170, 66)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox6.Location = New System.Drawing.Point(244, 66)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(60, 20)
        Me.CheckBox6.Text = "Now"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label62)
        Me.GroupBox3.Controls.Add(Me.Label63)
        Me.GroupBox3.Controls.Add(Me.Label64)
        Me.GroupBox3.Controls.Add(Me.Label86)
        Me.GroupBox3.Controls.Add(Me.Label83)
        Me.GroupBox3.Controls.Add(Me.Label84)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label85)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 252)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(424, 118)
        Me.GroupBox3.Text = "Range / Position"
        Me.Label62.Location = New System.Drawing.Point(8, 18)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(200, 20)
        Me.Label62.Text = "Eye-height: -.-- m"
        Me.Label63.Location = New System.Drawing.Point(212, 18)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(200, 20)
        Me.Label63.Text = "Conv Factor: -.---- °/ret."
        Me.Label64.Location = New System.Drawing.Point(8, 42)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(200, 20)
        Me.Label64.Text = "Distance: -.--- km"
        Me.Label86.Location = New System.Drawing.Point(212, 42)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(200, 20)
        Me.Label86.Text = "Bearing: ---.-"
        Me.Label83.Location = New System.Drawing.Point(8, 66)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(200, 20)
        Me.Label83.Text = "Latitude:"
        Me.Label84.Location = New System.Drawing.Point(212, 66)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(200, 20)
        Me.Label84.Text = "Longitude:"
        Me.Label17.Location = New System.Drawing.Point(8, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(200, 20)
        Me.Label17.Text = "Tagging:"
        Me.Label85.Location = New System.Drawing.Point(212, 90)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(200, 20)
        Me.Label85.Text = "Photo ID:"
        Me.Button3.Location = New System.Drawing.Point(4, 374)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 24)
        Me.Button3.Text = "Save Sighting"
        Me.Button9.Location = New System.Drawing.Point(108, 374)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(100, 24)
        Me.Button9.Text = "Sperm Whales"
        Me.Button10.Location = New System.Drawing.Point(212, 374)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 24)
        Me.Button10.Text = "Tagging Vessel"
        Me.Button11.Location = New System.Drawing.Point(316, 374)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(100, 24)
        Me.Button11.Text = "Photo ID"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox9)
        Me.GroupBox4.Controls.Add(Me.ComboBox9)
        Me.GroupBox4.Controls.Add(Me.Label65)
        Me.GroupBox4.Controls.Add(Me.Label66)
        Me.GroupBox4.Controls.Add(Me.Label67)
        Me.GroupBox4.Controls.Add(Me.Label68)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 402)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(424, 95)
        Me.GroupBox4.Text = "Selected Sighting"
        Me.CheckBox9.Location = New System.Drawing.Point(8, 18)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox9.Text = "From Ship"
        Me.ComboBox9.Location = New System.Drawing.Point(112, 18)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox9.Visible = False
        Me.Label65.Location = New System.Drawing.Point(8, 43)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(200, 20)
        Me.Label65.Text = "Distance: -.--- km"
        Me.Label66.Location = New System.Drawing.Point(212, 43)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(200, 20)
        Me.Label66.Text = "Bearing (True): ---.- °"
        Me.Label67.Location = New System.Drawing.Point(8, 67)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(200, 20)
        Me.Label67.Text = "Bearing (Mag) : ---.- °"
        Me.Label68.Location = New System.Drawing.Point(212, 67)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(200, 20)
        Me.Label68.Text = "Time To: --:--:--"
        Me.DataGrid3.Location = New System.Drawing.Point(4, 501)
        Me.DataGrid3.Name = "DataGrid3"
        Me.DataGrid3.Size = New System.Drawing.Size(424, 160)
        Me.DataGrid3.ContextMenu = Me.VisualContext
        Me.DataGrid3.CaptionVisible = False
        Me.DataGrid3.DataMember = ""
        Me.DataGrid3.ReadOnly = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.GroupBox15)
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.GroupBox14)
        Me.TabPage4.Controls.Add(Me.GroupBox16)
        Me.TabPage4.Controls.Add(Me.ListView1)
        Me.TabPage4.Controls.Add(Me.DataGrid6)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Acoustics"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.ComboBox7)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.TextBox24)
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.ComboBox1)
        Me.GroupBox5.Controls.Add(Me.Label43)
        Me.GroupBox5.Controls.Add(Me.TextBox62)
        Me.GroupBox5.Controls.Add(Me.RadioButton1)
        Me.GroupBox5.Controls.Add(Me.RadioButton3)
        Me.GroupBox5.Controls.Add(Me.RadioButton2)
        Me.GroupBox5.Controls.Add(Me.Label44)
        Me.GroupBox5.Controls.Add(Me.TextBox66)
        Me.GroupBox5.Controls.Add(Me.TextBox67)
        Me.GroupBox5.Controls.Add(Me.Button8)
        Me.GroupBox5.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(424, 99)
        Me.GroupBox5.Text = "Contact"
        Me.Label40.Location = New System.Drawing.Point(8, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(35, 20)
        Me.Label40.Text = "Type:"
        Me.ComboBox7.Location = New System.Drawing.Point(47, 18)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(110, 21)
        Me.Label41.Location = New System.Drawing.Point(161, 18)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(25, 20)
        Me.Label41.Text = "ID:"
        Me.TextBox24.Location = New System.Drawing.Point(190, 18)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(50, 20)
        Me.Label42.Location = New System.Drawing.Point(244, 18)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(30, 20)
        Me.Label42.Text = "Call:"
        Me.ComboBox1.Location = New System.Drawing.Point(278, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(130, 21)
        Me.Label43.Location = New System.Drawing.Point(8, 43)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(50, 20)
        Me.Label43.Text = "Bearing:"
        Me.TextBox62.Location = New System.Drawing.Point(62, 43)
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(60, 20)
        Me.RadioButton1.Location = New System.Drawing.Point(126, 43)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton1.Text = "Starboard"
        Me.RadioButton3.Location = New System.Drawing.Point(210, 43)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(55, 20)
        Me.RadioButton3.Text = "Port"
        Me.RadioButton2.Location = New System.Drawing.Point(269, 43)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(55, 20)
        Me.RadioButton2.Text = "Both"
        Me.Label44.Location = New System.Drawing.Point(8, 67)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(60, 20)
        Me.Label44.Text = "Point Size:"
        Me.TextBox66.Location = New System.Drawing.Point(72, 67)
        Me.TextBox66.Name = "TextBox66"
        Me.TextBox66.Size = New System.Drawing.Size(40, 20)
        Me.TextBox67.Location = New System.Drawing.Point(116, 67)
        Me.TextBox67.Name = "TextBox67"
        Me.TextBox67.Size = New System.Drawing.Size(40, 20)
        Me.TextBox67.Visible = False
        Me.Button8.Location = New System.Drawing.Point(160, 67)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(110, 24)
        Me.Button8.Text = "Save Acoustics"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label45)
        Me.GroupBox15.Controls.Add(Me.TextBox58)
        Me.GroupBox15.Controls.Add(Me.Label46)
        Me.GroupBox15.Controls.Add(Me.TextBox59)
        Me.GroupBox15.Controls.Add(Me.Label47)
        Me.GroupBox15.Controls.Add(Me.TextBox60)
        Me.GroupBox15.Controls.Add(Me.Label48)
        Me.GroupBox15.Controls.Add(Me.TextBox61)
        Me.GroupBox15.Controls.Add(Me.Label49)
        Me.GroupBox15.Controls.Add(Me.TextBox15)
        Me.GroupBox15.Controls.Add(Me.CheckBox11)
        Me.GroupBox15.Controls.Add(Me.CheckBox12)
        Me.GroupBox15.Controls.Add(Me.CheckBox13)
        Me.GroupBox15.Location = New System.Drawing.Point(4, 107)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(424, 94)
        Me.GroupBox15.Text = "Array"
        Me.Label45.Location = New System.Drawing.Point(8, 18)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(30, 20)
        Me.Label45.Text = "Lat:"
        Me.TextBox58.Location = New System.Drawing.Point(42, 18)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(80, 20)
        Me.Label46.Location = New System.Drawing.Point(126, 18)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(35, 20)
        Me.Label46.Text = "Long:"
        Me.TextBox59.Location = New System.Drawing.Point(165, 18)
        Me.TextBox59.Name = "TextBox59"
        Me.TextBox59.Size = New System.Drawing.Size(80, 20)
        Me.Label47.Location = New System.Drawing.Point(249, 18)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(35, 20)
        Me.Label47.Text = "Head:"
        Me.TextBox60.Location = New System.Drawing.Point(288, 18)
        Me.TextBox60.Name = "TextBox60"
        Me.TextBox60.Size = New System.Drawing.Size(50, 20)
        Me.Label48.Location = New System.Drawing.Point(8, 42)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(70, 20)
        Me.Label48.Text = "Brg to Ship:"
        Me.TextBox61.Location = New System.Drawing.Point(82, 42)
        Me.TextBox61.Name = "TextBox61"
        Me.TextBox61.Size = New System.Drawing.Size(50, 20)
        Me.Label49.Location = New System.Drawing.Point(136, 42)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(40, 20)
        Me.Label49.Text = "Depth:"
        Me.TextBox15.Location = New System.Drawing.Point(180, 42)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(50, 20)
        Me.CheckBox11.Location = New System.Drawing.Point(8, 66)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox11.Text = "Ship Track"
        Me.CheckBox12.Location = New System.Drawing.Point(112, 66)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox12.Text = "Ship Position"
        Me.CheckBox13.Location = New System.Drawing.Point(216, 66)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(80, 20)
        Me.CheckBox13.Text = "Manual"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label50)
        Me.GroupBox6.Controls.Add(Me.TextBox25)
        Me.GroupBox6.Controls.Add(Me.Label51)
        Me.GroupBox6.Controls.Add(Me.TextBox50)
        Me.GroupBox6.Controls.Add(Me.Label52)
        Me.GroupBox6.Controls.Add(Me.TextBox51)
        Me.GroupBox6.Controls.Add(Me.Label53)
        Me.GroupBox6.Controls.Add(Me.TextBox54)
        Me.GroupBox6.Controls.Add(Me.Label54)
        Me.GroupBox6.Controls.Add(Me.TextBox53)
        Me.GroupBox6.Controls.Add(Me.Label55)
        Me.GroupBox6.Controls.Add(Me.TextBox52)
        Me.GroupBox6.Controls.Add(Me.Label56)
        Me.GroupBox6.Controls.Add(Me.TextBox55)
        Me.GroupBox6.Controls.Add(Me.Label57)
        Me.GroupBox6.Controls.Add(Me.TextBox56)
        Me.GroupBox6.Controls.Add(Me.Label58)
        Me.GroupBox6.Controls.Add(Me.TextBox57)
        Me.GroupBox6.Location = New System.Drawing.Point(4, 205)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(424, 94)
        Me.GroupBox6.Text = "Recording"
        Me.Label50.Location = New System.Drawing.Point(8, 18)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(30, 20)
        Me.Label50.Text = "File:"
        Me.TextBox25.Location = New System.Drawing.Point(42, 18)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(170, 20)
        Me.Label51.Location = New System.Drawing.Point(216, 18)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(35, 20)
        Me.Label51.Text = "Start:"
        Me.TextBox50.Location = New System.Drawing.Point(255, 18)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(55, 20)
        Me.Label52.Location = New System.Drawing.Point(314, 18)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(30, 20)
        Me.Label52.Text = "End:"
        Me.TextBox51.Location = New System.Drawing.Point(348, 18)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(55, 20)
        Me.Label53.Location = New System.Drawing.Point(8, 42)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(45, 20)
        Me.Label53.Text = "Quality:"
        Me.TextBox54.Location = New System.Drawing.Point(57, 42)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(40, 20)
        Me.Label54.Location = New System.Drawing.Point(101, 42)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(40, 20)
        Me.Label54.Text = "Low F:"
        Me.TextBox53.Location = New System.Drawing.Point(145, 42)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(50, 20)
        Me.Label55.Location = New System.Drawing.Point(199, 42)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(45, 20)
        Me.Label55.Text = "High F:"
        Me.TextBox52.Location = New System.Drawing.Point(248, 42)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(50, 20)
        Me.Label56.Location = New System.Drawing.Point(302, 42)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(40, 20)
        Me.Label56.Text = "Sound:"
        Me.TextBox55.Location = New System.Drawing.Point(346, 42)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(45, 20)
        Me.Label57.Location = New System.Drawing.Point(8, 66)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(45, 20)
        Me.Label57.Text = "Method:"
        Me.TextBox56.Location = New System.Drawing.Point(57, 66)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(120, 20)
        Me.Label58.Location = New System.Drawing.Point(181, 66)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(45, 20)
        Me.Label58.Text = "Tag ID:"
        Me.TextBox57.Location = New System.Drawing.Point(230, 66)
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(80, 20)
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.CheckBox1)
        Me.GroupBox14.Location = New System.Drawing.Point(4, 303)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(210, 46)
        Me.GroupBox14.Text = "Ishmael"
        Me.CheckBox1.Location = New System.Drawing.Point(8, 18)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(190, 20)
        Me.CheckBox1.Text = "Save incoming bearings"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label59)
        Me.GroupBox16.Controls.Add(Me.TextBox65)
        Me.GroupBox16.Controls.Add(Me.Button12)
        Me.GroupBox16.Location = New System.Drawing.Point(218, 303)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(210, 50)
        Me.GroupBox16.Text = "Depth Sounder"
        Me.Label59.Location = New System.Drawing.Point(8, 18)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(35, 20)
        Me.Label59.Text = "Port:"
        Me.TextBox65.Location = New System.Drawing.Point(47, 18)
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.Size = New System.Drawing.Size(70, 20)
        Me.Button12.Location = New System.Drawing.Point(121, 18)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(80, 24)
        Me.Button12.Text = "Open Port"
        Me.ListView1.Location = New System.Drawing.Point(4, 353)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(120, 170)
        Me.ListView1.ContextMenu = Me.ContactColor
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ColumnHeader1.Text = "Type"
        Me.ColumnHeader1.Width = 55
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 55
        Me.DataGrid6.Location = New System.Drawing.Point(128, 353)
        Me.DataGrid6.Name = "DataGrid6"
        Me.DataGrid6.Size = New System.Drawing.Size(300, 170)
        Me.DataGrid6.ContextMenu = Me.AcoustContext
        Me.DataGrid6.CaptionVisible = False
        Me.DataGrid6.DataMember = ""
        Me.DataGrid6.ReadOnly = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox7)
        Me.TabPage5.Controls.Add(Me.GroupBox8)
        Me.TabPage5.Controls.Add(Me.Button2)
        Me.TabPage5.Controls.Add(Me.Label38)
        Me.TabPage5.Controls.Add(Me.DataGrid5)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "Environmental"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label60)
        Me.GroupBox7.Controls.Add(Me.TextBox8)
        Me.GroupBox7.Controls.Add(Me.Label61)
        Me.GroupBox7.Controls.Add(Me.TextBox9)
        Me.GroupBox7.Controls.Add(Me.Label69)
        Me.GroupBox7.Controls.Add(Me.TextBox10)
        Me.GroupBox7.Controls.Add(Me.Label70)
        Me.GroupBox7.Controls.Add(Me.TextBox11)
        Me.GroupBox7.Controls.Add(Me.Label71)
        Me.GroupBox7.Controls.Add(Me.TextBox12)
        Me.GroupBox7.Controls.Add(Me.Label72)
        Me.GroupBox7.Controls.Add(Me.TextBox16)
        Me.GroupBox7.Controls.Add(Me.Label73)
        Me.GroupBox7.Controls.Add(Me.TextBox13)
        Me.GroupBox7.Controls.Add(Me.Label74)
        Me.GroupBox7.Controls.Add(Me.TextBox14)
        Me.GroupBox7.Controls.Add(Me.Label75)
        Me.GroupBox7.Controls.Add(Me.TextBox17)
        Me.GroupBox7.Controls.Add(Me.Label76)
        Me.GroupBox7.Controls.Add(Me.TextBox18)
        Me.GroupBox7.Controls.Add(Me.Label77)
        Me.GroupBox7.Controls.Add(Me.TextBox19)
        Me.GroupBox7.Controls.Add(Me.Label78)
        Me.GroupBox7.Controls.Add(Me.TextBox20)
        Me.GroupBox7.Controls.Add(Me.Label79)
        Me.GroupBox7.Controls.Add(Me.TextBox21)
        Me.GroupBox7.Controls.Add(Me.Label80)
        Me.GroupBox7.Controls.Add(Me.TextBox22)
        Me.GroupBox7.Controls.Add(Me.K40001)
        Me.GroupBox7.Controls.Add(Me.AxIO1)
        Me.GroupBox7.Controls.Add(Me.AxIO2)
        Me.GroupBox7.Controls.Add(Me.AxIO3)
        Me.GroupBox7.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(424, 190)
        Me.GroupBox7.Text = "Conditions"
        Me.Label60.Location = New System.Drawing.Point(8, 18)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(75, 20)
        Me.Label60.Text = "Beaufort:"
        Me.TextBox8.Location = New System.Drawing.Point(87, 18)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(50, 20)
        Me.Label61.Location = New System.Drawing.Point(141, 18)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(75, 20)
        Me.Label61.Text = "Visibility:"
        Me.TextBox9.Location = New System.Drawing.Point(220, 18)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(100, 20)
        Me.TextBox9.ContextMenu = Me.ContextMenu2
        Me.Label69.Location = New System.Drawing.Point(8, 42)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(75, 20)
        Me.Label69.Text = "Cloud Cover:"
        Me.TextBox10.Location = New System.Drawing.Point(87, 42)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(50, 20)
        Me.Label70.Location = New System.Drawing.Point(141, 42)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(75, 20)
        Me.Label70.Text = "Water Color:"
        Me.TextBox11.Location = New System.Drawing.Point(220, 42)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(100, 20)
        Me.TextBox11.ContextMenu = Me.WatColorContext
        Me.Label71.Location = New System.Drawing.Point(8, 66)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(75, 20)
        Me.Label71.Text = "Glare:"
        Me.TextBox12.Location = New System.Drawing.Point(87, 66)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(50, 20)
        Me.Label72.Location = New System.Drawing.Point(141, 66)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(75, 20)
        Me.Label72.Text = "Weather:"
        Me.TextBox16.Location = New System.Drawing.Point(220, 66)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(100, 20)
        Me.TextBox16.ContextMenu = Me.WeatherContext
        Me.Label73.Location = New System.Drawing.Point(8, 90)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(75, 20)
        Me.Label73.Text = "Sun Horz:"
        Me.TextBox13.Location = New System.Drawing.Point(87, 90)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(50, 20)
        Me.Label74.Location = New System.Drawing.Point(141, 90)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(75, 20)
        Me.Label74.Text = "Sun Vert:"
        Me.TextBox14.Location = New System.Drawing.Point(220, 90)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(100, 20)
        Me.TextBox14.ContextMenu = Me.VSunContext
        Me.Label75.Location = New System.Drawing.Point(8, 114)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(75, 20)
        Me.Label75.Text = "Swell:"
        Me.TextBox17.Location = New System.Drawing.Point(87, 114)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(50, 20)
        Me.Label76.Location = New System.Drawing.Point(141, 114)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(75, 20)
        Me.Label76.Text = "Swell Dir:"
        Me.TextBox18.Location = New System.Drawing.Point(220, 114)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(100, 20)
        Me.Label77.Location = New System.Drawing.Point(8, 138)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(75, 20)
        Me.Label77.Text = "Wind:"
        Me.TextBox19.Location = New System.Drawing.Point(87, 138)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(50, 20)
        Me.Label78.Location = New System.Drawing.Point(141, 138)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(75, 20)
        Me.Label78.Text = "Wind Dir:"
        Me.TextBox20.Location = New System.Drawing.Point(220, 138)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(100, 20)
        Me.Label79.Location = New System.Drawing.Point(8, 162)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(75, 20)
        Me.Label79.Text = "Temp:"
        Me.TextBox21.Location = New System.Drawing.Point(87, 162)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(50, 20)
        Me.Label80.Location = New System.Drawing.Point(141, 162)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(75, 20)
        Me.Label80.Text = "Pressure:"
        Me.TextBox22.Location = New System.Drawing.Point(220, 162)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(100, 20)
        Me.K40001.Location = New System.Drawing.Point(360, 18)
        Me.K40001.Name = "K40001"
        Me.K40001.Size = New System.Drawing.Size(48, 88)
        Me.AxIO1.Location = New System.Drawing.Point(412, 18)
        Me.AxIO1.Name = "AxIO1"
        Me.AxIO1.Size = New System.Drawing.Size(32, 32)
        Me.AxIO2.Location = New System.Drawing.Point(360, 110)
        Me.AxIO2.Name = "AxIO2"
        Me.AxIO2.Size = New System.Drawing.Size(32, 32)
        Me.AxIO3.Location = New System.Drawing.Point(396, 110)
        Me.AxIO3.Name = "AxIO3"
        Me.AxIO3.Size = New System.Drawing.Size(32, 32)
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.TextBox2)
        Me.GroupBox8.Controls.Add(Me.Label6)
        Me.GroupBox8.Controls.Add(Me.TextBox26)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.TextBox31)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Controls.Add(Me.TextBox3)
        Me.GroupBox8.Controls.Add(Me.Label26)
        Me.GroupBox8.Controls.Add(Me.TextBox27)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.TextBox32)
        Me.GroupBox8.Controls.Add(Me.Label3)
        Me.GroupBox8.Controls.Add(Me.TextBox4)
        Me.GroupBox8.Controls.Add(Me.Label27)
        Me.GroupBox8.Controls.Add(Me.TextBox28)
        Me.GroupBox8.Controls.Add(Me.Label35)
        Me.GroupBox8.Controls.Add(Me.TextBox33)
        Me.GroupBox8.Controls.Add(Me.Label4)
        Me.GroupBox8.Controls.Add(Me.TextBox5)
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.TextBox29)
        Me.GroupBox8.Controls.Add(Me.Label36)
        Me.GroupBox8.Controls.Add(Me.TextBox34)
        Me.GroupBox8.Controls.Add(Me.Label5)
        Me.GroupBox8.Controls.Add(Me.TextBox23)
        Me.GroupBox8.Controls.Add(Me.Label29)
        Me.GroupBox8.Controls.Add(Me.TextBox30)
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.Controls.Add(Me.TextBox35)
        Me.GroupBox8.Location = New System.Drawing.Point(4, 198)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(424, 142)
        Me.GroupBox8.Text = "User Parameters"
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 20)
        Me.TextBox2.Location = New System.Drawing.Point(87, 18)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(56, 20)
        Me.Label6.Location = New System.Drawing.Point(147, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 20)
        Me.TextBox26.Location = New System.Drawing.Point(226, 18)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(56, 20)
        Me.Label30.Location = New System.Drawing.Point(286, 18)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(75, 20)
        Me.TextBox31.Location = New System.Drawing.Point(365, 18)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(56, 20)
        Me.Label2.Location = New System.Drawing.Point(8, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 20)
        Me.TextBox3.Location = New System.Drawing.Point(87, 42)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(56, 20)
        Me.Label26.Location = New System.Drawing.Point(147, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(75, 20)
        Me.TextBox27.Location = New System.Drawing.Point(226, 42)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(56, 20)
        Me.Label31.Location = New System.Drawing.Point(286, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(75, 20)
        Me.TextBox32.Location = New System.Drawing.Point(365, 42)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Location = New System.Drawing.Point(8, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 20)
        Me.TextBox4.Location = New System.Drawing.Point(87, 66)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(56, 20)
        Me.Label27.Location = New System.Drawing.Point(147, 66)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(75, 20)
        Me.TextBox28.Location = New System.Drawing.Point(226, 66)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(56, 20)
        Me.Label35.Location = New System.Drawing.Point(286, 66)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(75, 20)
        Me.TextBox33.Location = New System.Drawing.Point(365, 66)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Location = New System.Drawing.Point(8, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 20)
        Me.TextBox5.Location = New System.Drawing.Point(87, 90)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(56, 20)
        Me.Label28.Location = New System.Drawing.Point(147, 90)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(75, 20)
        Me.TextBox29.Location = New System.Drawing.Point(226, 90)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(56, 20)
        Me.Label36.Location = New System.Drawing.Point(286, 90)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(75, 20)
        Me.TextBox34.Location = New System.Drawing.Point(365, 90)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(56, 20)
        Me.Label5.Location = New System.Drawing.Point(8, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 20)
        Me.TextBox23.Location = New System.Drawing.Point(87, 114)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(56, 20)
        Me.Label29.Location = New System.Drawing.Point(147, 114)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(75, 20)
        Me.TextBox30.Location = New System.Drawing.Point(226, 114)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(56, 20)
        Me.Label37.Location = New System.Drawing.Point(286, 114)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 20)
        Me.TextBox35.Location = New System.Drawing.Point(365, 114)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(56, 20)
        Me.Button2.Location = New System.Drawing.Point(4, 344)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(130, 24)
        Me.Button2.Text = "Save Environmental"
        Me.Label38.Location = New System.Drawing.Point(138, 344)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(280, 20)
        Me.Label38.Text = "Timer is off"
        Me.DataGrid5.Location = New System.Drawing.Point(4, 372)
        Me.DataGrid5.Name = "DataGrid5"
        Me.DataGrid5.Size = New System.Drawing.Size(424, 200)
        Me.DataGrid5.ContextMenu = Me.EnvContext
        Me.DataGrid5.CaptionVisible = False
        Me.DataGrid5.DataMember = ""
        Me.DataGrid5.ReadOnly = True
        '
        'Effort_Tab
        '
        Me.Effort_Tab.Controls.Add(Me.CheckBox5)
        Me.Effort_Tab.Controls.Add(Me.Button6)
        Me.Effort_Tab.Controls.Add(Me.Button7)
        Me.Effort_Tab.Controls.Add(Me.GroupBox9)
        Me.Effort_Tab.Controls.Add(Me.GroupBox10)
        Me.Effort_Tab.Controls.Add(Me.DataGrid4)
        Me.Effort_Tab.Name = "Effort_Tab"
        Me.Effort_Tab.Text = "Effort"
        Me.CheckBox5.Location = New System.Drawing.Point(4, 4)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox5.Text = "OFF"
        Me.CheckBox5.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button6.Location = New System.Drawing.Point(88, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(110, 24)
        Me.Button6.Text = "START EFFORT"
        Me.Button7.Location = New System.Drawing.Point(202, 4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(110, 24)
        Me.Button7.Text = "END EFFORT"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CheckedListBox1)
        Me.GroupBox9.Controls.Add(Me.Label81)
        Me.GroupBox9.Controls.Add(Me.TextBox64)
        Me.GroupBox9.Controls.Add(Me.Button4)
        Me.GroupBox9.Location = New System.Drawing.Point(4, 32)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(424, 154)
        Me.GroupBox9.Text = "Effort Status"
        Me.CheckedListBox1.Location = New System.Drawing.Point(8, 18)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(400, 100)
        Me.Label81.Location = New System.Drawing.Point(8, 122)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(35, 20)
        Me.Label81.Text = "Note:"
        Me.TextBox64.Location = New System.Drawing.Point(47, 122)
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.Size = New System.Drawing.Size(260, 20)
        Me.Button4.Location = New System.Drawing.Point(311, 122)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 24)
        Me.Button4.Text = "Log Effort"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label82)
        Me.GroupBox10.Controls.Add(Me.Label87)
        Me.GroupBox10.Controls.Add(Me.CheckedListBox2)
        Me.GroupBox10.Controls.Add(Me.CheckedListBox3)
        Me.GroupBox10.Controls.Add(Me.Button5)
        Me.GroupBox10.Location = New System.Drawing.Point(4, 190)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(424, 178)
        Me.GroupBox10.Text = "Observer Rotation"
        Me.Label82.Location = New System.Drawing.Point(8, 18)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(198, 20)
        Me.Label82.Text = "Observers"
        Me.Label87.Location = New System.Drawing.Point(210, 18)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(198, 20)
        Me.Label87.Text = "Stations"
        Me.CheckedListBox2.Location = New System.Drawing.Point(8, 42)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(198, 100)
        Me.CheckedListBox3.Location = New System.Drawing.Point(210, 42)
        Me.CheckedListBox3.Name = "CheckedListBox3"
        Me.CheckedListBox3.Size = New System.Drawing.Size(198, 100)
        Me.Button5.Location = New System.Drawing.Point(8, 146)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(100, 24)
        Me.Button5.Text = "Log Rotation"
        Me.DataGrid4.Location = New System.Drawing.Point(4, 372)
        Me.DataGrid4.Name = "DataGrid4"
        Me.DataGrid4.Size = New System.Drawing.Size(424, 200)
        Me.DataGrid4.ContextMenu = Me.EffortContext
        Me.DataGrid4.CaptionVisible = False
        Me.DataGrid4.DataMember = ""
        Me.DataGrid4.ReadOnly = True
        Me.DataGrid4.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle2})
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.DataGrid4
        Me.DataGridTableStyle2.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn6, Me.DataGridTextBoxColumn7, Me.DataGridTextBoxColumn8, Me.DataGridTextBoxColumn9, Me.DataGridTextBoxColumn10})
        Me.DataGridTableStyle2.MappingName = "EFFORTS"
        Me.DataGridTextBoxColumn6.HeaderText = "UTC Date"
        Me.DataGridTextBoxColumn6.MappingName = "UTC Date"
        Me.DataGridTextBoxColumn7.HeaderText = "UTC Time"
        Me.DataGridTextBoxColumn7.MappingName = "UTC Time"
        Me.DataGridTextBoxColumn8.HeaderText = "Local Date"
        Me.DataGridTextBoxColumn8.MappingName = "Local Date"
        Me.DataGridTextBoxColumn9.HeaderText = "Local Time"
        Me.DataGridTextBoxColumn9.MappingName = "Local Time"
        Me.DataGridTextBoxColumn10.HeaderText = "EFFORT"
        Me.DataGridTextBoxColumn10.MappingName = "EFFORT"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox11)
        Me.TabPage6.Controls.Add(Me.DataGrid1)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Text = "Comments"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.TextBox1)
        Me.GroupBox11.Controls.Add(Me.Label89)
        Me.GroupBox11.Controls.Add(Me.TextBox6)
        Me.GroupBox11.Controls.Add(Me.Label90)
        Me.GroupBox11.Controls.Add(Me.TextBox7)
        Me.GroupBox11.Controls.Add(Me.CheckBox2)
        Me.GroupBox11.Controls.Add(Me.Button1)
        Me.GroupBox11.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(424, 114)
        Me.GroupBox11.Text = "Comment"
        Me.TextBox1.Location = New System.Drawing.Point(8, 18)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(404, 60)
        Me.TextBox1.Multiline = True
        Me.Label89.Location = New System.Drawing.Point(8, 82)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(35, 20)
        Me.Label89.Text = "Date:"
        Me.TextBox6.Location = New System.Drawing.Point(47, 82)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(80, 20)
        Me.Label90.Location = New System.Drawing.Point(131, 82)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(35, 20)
        Me.Label90.Text = "Time:"
        Me.TextBox7.Location = New System.Drawing.Point(170, 82)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox2.Location = New System.Drawing.Point(244, 82)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(50, 20)
        Me.CheckBox2.Text = "Now"
        Me.Button1.Location = New System.Drawing.Point(298, 82)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 24)
        Me.Button1.Text = "Add Comment"
        Me.DataGrid1.Location = New System.Drawing.Point(4, 122)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(424, 300)
        Me.DataGrid1.ContextMenu = Me.CommentContext
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.DataGrid1
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn4, Me.DataGridTextBoxColumn5})
        Me.DataGridTableStyle1.MappingName = "COMMENTS"
        Me.DataGridTextBoxColumn1.HeaderText = "UTC Date"
        Me.DataGridTextBoxColumn1.MappingName = "UTC Date"
        Me.DataGridTextBoxColumn2.HeaderText = "UTC Time"
        Me.DataGridTextBoxColumn2.MappingName = "UTC Time"
        Me.DataGridTextBoxColumn3.HeaderText = "Local Date"
        Me.DataGridTextBoxColumn3.MappingName = "Local Date"
        Me.DataGridTextBoxColumn4.HeaderText = "Local Time"
        Me.DataGridTextBoxColumn4.MappingName = "Local Time"
        Me.DataGridTextBoxColumn5.HeaderText = "Comment"
        Me.DataGridTextBoxColumn5.MappingName = "Comment"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label25)
        Me.TabPage7.Controls.Add(Me.GroupBox12)
        Me.TabPage7.Controls.Add(Me.GroupBox13)
        Me.TabPage7.Controls.Add(Me.ListBox1)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Text = "GPS"
        Me.Label25.Location = New System.Drawing.Point(4, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(424, 20)
        Me.Label25.Text = "Status:"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.LatitudeLabel)
        Me.GroupBox12.Controls.Add(Me.Latitude)
        Me.GroupBox12.Controls.Add(Me.LongitudeLabel)
        Me.GroupBox12.Controls.Add(Me.Longitude)
        Me.GroupBox12.Controls.Add(Me.UtmPositionLabel)
        Me.GroupBox12.Controls.Add(Me.UtmPosition)
        Me.GroupBox12.Controls.Add(Me.AltitudeLabel)
        Me.GroupBox12.Controls.Add(Me.Altitude)
        Me.GroupBox12.Controls.Add(Me.SpeedLabel)
        Me.GroupBox12.Controls.Add(Me.Speed)
        Me.GroupBox12.Controls.Add(Me.BearingLabel)
        Me.GroupBox12.Controls.Add(Me.Bearing)
        Me.GroupBox12.Controls.Add(Me.DirectionLabel)
        Me.GroupBox12.Controls.Add(Me.Direction)
        Me.GroupBox12.Controls.Add(Me.MagneticVariationLabel)
        Me.GroupBox12.Controls.Add(Me.MagneticVariation)
        Me.GroupBox12.Controls.Add(Me.UTCDateTimeLabel)
        Me.GroupBox12.Controls.Add(Me.UTCDateTime)
        Me.GroupBox12.Controls.Add(Me.LocalTimeLabel)
        Me.GroupBox12.Controls.Add(Me.LocalTime)
        Me.GroupBox12.Location = New System.Drawing.Point(4, 28)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(210, 262)
        Me.GroupBox12.Text = "Position"
        Me.LatitudeLabel.Location = New System.Drawing.Point(8, 18)
        Me.LatitudeLabel.Name = "LatitudeLabel"
        Me.LatitudeLabel.Size = New System.Drawing.Size(70, 20)
        Me.LatitudeLabel.Text = "Latitude:"
        Me.Latitude.Location = New System.Drawing.Point(82, 18)
        Me.Latitude.Name = "Latitude"
        Me.Latitude.Size = New System.Drawing.Size(118, 20)
        Me.LongitudeLabel.Location = New System.Drawing.Point(8, 42)
        Me.LongitudeLabel.Name = "LongitudeLabel"
        Me.LongitudeLabel.Size = New System.Drawing.Size(70, 20)
        Me.LongitudeLabel.Text = "Longitude:"
        Me.Longitude.Location = New System.Drawing.Point(82, 42)
        Me.Longitude.Name = "Longitude"
        Me.Longitude.Size = New System.Drawing.Size(118, 20)
        Me.UtmPositionLabel.Location = New System.Drawing.Point(8, 66)
        Me.UtmPositionLabel.Name = "UtmPositionLabel"
        Me.UtmPositionLabel.Size = New System.Drawing.Size(70, 20)
        Me.UtmPositionLabel.Text = "UTM:"
        Me.UtmPosition.Location = New System.Drawing.Point(82, 66)
        Me.UtmPosition.Name = "UtmPosition"
        Me.UtmPosition.Size = New System.Drawing.Size(118, 20)
        Me.AltitudeLabel.Location = New System.Drawing.Point(8, 90)
        Me.AltitudeLabel.Name = "AltitudeLabel"
        Me.AltitudeLabel.Size = New System.Drawing.Size(70, 20)
        Me.AltitudeLabel.Text = "Altitude:"
        Me.Altitude.Location = New System.Drawing.Point(82, 90)
        Me.Altitude.Name = "Altitude"
        Me.Altitude.Size = New System.Drawing.Size(118, 20)
        Me.SpeedLabel.Location = New System.Drawing.Point(8, 114)
        Me.SpeedLabel.Name = "SpeedLabel"
        Me.SpeedLabel.Size = New System.Drawing.Size(70, 20)
        Me.SpeedLabel.Text = "Speed:"
        Me.Speed.Location = New System.Drawing.Point(82, 114)
        Me.Speed.Name = "Speed"
        Me.Speed.Size = New System.Drawing.Size(118, 20)
        Me.BearingLabel.Location = New System.Drawing.Point(8, 138)
        Me.BearingLabel.Name = "BearingLabel"
        Me.BearingLabel.Size = New System.Drawing.Size(70, 20)
        Me.BearingLabel.Text = "Bearing:"
        Me.Bearing.Location = New System.Drawing.Point(82, 138)
        Me.Bearing.Name = "Bearing"
        Me.Bearing.Size = New System.Drawing.Size(118, 20)
        Me.DirectionLabel.Location = New System.Drawing.Point(8, 162)
        Me.DirectionLabel.Name = "DirectionLabel"
        Me.DirectionLabel.Size = New System.Drawing.Size(70, 20)
        Me.DirectionLabel.Text = "Direction:"
        Me.Direction.Location = New System.Drawing.Point(82, 162)
        Me.Direction.Name = "Direction"
        Me.Direction.Size = New System.Drawing.Size(118, 20)
        Me.MagneticVariationLabel.Location = New System.Drawing.Point(8, 186)
        Me.MagneticVariationLabel.Name = "MagneticVariationLabel"
        Me.MagneticVariationLabel.Size = New System.Drawing.Size(70, 20)
        Me.MagneticVariationLabel.Text = "Mag. Var.:"
        Me.MagneticVariation.Location = New System.Drawing.Point(82, 186)
        Me.MagneticVariation.Name = "MagneticVariation"
        Me.MagneticVariation.Size = New System.Drawing.Size(118, 20)
        Me.UTCDateTimeLabel.Location = New System.Drawing.Point(8, 210)
        Me.UTCDateTimeLabel.Name = "UTCDateTimeLabel"
        Me.UTCDateTimeLabel.Size = New System.Drawing.Size(70, 20)
        Me.UTCDateTimeLabel.Text = "GPS Time:"
        Me.UTCDateTime.Location = New System.Drawing.Point(82, 210)
        Me.UTCDateTime.Name = "UTCDateTime"
        Me.UTCDateTime.Size = New System.Drawing.Size(118, 20)
        Me.LocalTimeLabel.Location = New System.Drawing.Point(8, 234)
        Me.LocalTimeLabel.Name = "LocalTimeLabel"
        Me.LocalTimeLabel.Size = New System.Drawing.Size(70, 20)
        Me.LocalTimeLabel.Text = "Local Time:"
        Me.LocalTime.Location = New System.Drawing.Point(82, 234)
        Me.LocalTime.Name = "LocalTime"
        Me.LocalTime.Size = New System.Drawing.Size(118, 20)
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.FixObtainedLabel)
        Me.GroupBox13.Controls.Add(Me.FixObtained)
        Me.GroupBox13.Controls.Add(Me.FixQualityLabel)
        Me.GroupBox13.Controls.Add(Me.FixQuality)
        Me.GroupBox13.Controls.Add(Me.FixModeLabel)
        Me.GroupBox13.Controls.Add(Me.FixMode)
        Me.GroupBox13.Controls.Add(Me.FixMethodLabel)
        Me.GroupBox13.Controls.Add(Me.FixMethod)
        Me.GroupBox13.Controls.Add(Me.FixLikelihoodLabel)
        Me.GroupBox13.Controls.Add(Me.FixLikelihood)
        Me.GroupBox13.Controls.Add(Me.HorizontalDilutionOfPrecisionLabel)
        Me.GroupBox13.Controls.Add(Me.HorizontalDilutionOfPrecision)
        Me.GroupBox13.Controls.Add(Me.VerticalDilutionOfPrecisionLabel)
        Me.GroupBox13.Controls.Add(Me.VerticalDilutionOfPrecision)
        Me.GroupBox13.Controls.Add(Me.MeanDilutionOfPrecisionLabel)
        Me.GroupBox13.Controls.Add(Me.MeanDilutionOfPrecision)
        Me.GroupBox13.Controls.Add(Me.ActiveSatellitesLabel)
        Me.GroupBox13.Controls.Add(Me.ActiveSatellites)
        Me.GroupBox13.Controls.Add(Me.FixedSatellitesLabel)
        Me.GroupBox13.Controls.Add(Me.FixedSatellites)
        Me.GroupBox13.Controls.Add(Me.TrackedSatellitesLabel)
        Me.GroupBox13.Controls.Add(Me.TrackedSatellites)
        Me.GroupBox13.Location = New System.Drawing.Point(218, 28)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(210, 286)
        Me.GroupBox13.Text = "Fix"
        Me.FixObtainedLabel.Location = New System.Drawing.Point(8, 18)
        Me.FixObtainedLabel.Name = "FixObtainedLabel"
        Me.FixObtainedLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixObtainedLabel.Text = "Fix:"
        Me.FixObtained.Location = New System.Drawing.Point(82, 18)
        Me.FixObtained.Name = "FixObtained"
        Me.FixObtained.Size = New System.Drawing.Size(118, 20)
        Me.FixQualityLabel.Location = New System.Drawing.Point(8, 42)
        Me.FixQualityLabel.Name = "FixQualityLabel"
        Me.FixQualityLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixQualityLabel.Text = "Quality:"
        Me.FixQuality.Location = New System.Drawing.Point(82, 42)
        Me.FixQuality.Name = "FixQuality"
        Me.FixQuality.Size = New System.Drawing.Size(118, 20)
        Me.FixModeLabel.Location = New System.Drawing.Point(8, 66)
        Me.FixModeLabel.Name = "FixModeLabel"
        Me.FixModeLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixModeLabel.Text = "Mode:"
        Me.FixMode.Location = New System.Drawing.Point(82, 66)
        Me.FixMode.Name = "FixMode"
        Me.FixMode.Size = New System.Drawing.Size(118, 20)
        Me.FixMethodLabel.Location = New System.Drawing.Point(8, 90)
        Me.FixMethodLabel.Name = "FixMethodLabel"
        Me.FixMethodLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixMethodLabel.Text = "Method:"
        Me.FixMethod.Location = New System.Drawing.Point(82, 90)
        Me.FixMethod.Name = "FixMethod"
        Me.FixMethod.Size = New System.Drawing.Size(118, 20)
        Me.FixLikelihoodLabel.Location = New System.Drawing.Point(8, 114)
        Me.FixLikelihoodLabel.Name = "FixLikelihoodLabel"
        Me.FixLikelihoodLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixLikelihoodLabel.Text = "Likelihood:"
        Me.FixLikelihood.Location = New System.Drawing.Point(82, 114)
        Me.FixLikelihood.Name = "FixLikelihood"
        Me.FixLikelihood.Size = New System.Drawing.Size(118, 20)
        Me.HorizontalDilutionOfPrecisionLabel.Location = New System.Drawing.Point(8, 138)
        Me.HorizontalDilutionOfPrecisionLabel.Name = "HorizontalDilutionOfPrecisionLabel"
        Me.HorizontalDilutionOfPrecisionLabel.Size = New System.Drawing.Size(70, 20)
        Me.HorizontalDilutionOfPrecisionLabel.Text = "HDOP:"
        Me.HorizontalDilutionOfPrecision.Location = New System.Drawing.Point(82, 138)
        Me.HorizontalDilutionOfPrecision.Name = "HorizontalDilutionOfPrecision"
        Me.HorizontalDilutionOfPrecision.Size = New System.Drawing.Size(118, 20)
        Me.VerticalDilutionOfPrecisionLabel.Location = New System.Drawing.Point(8, 162)
        Me.VerticalDilutionOfPrecisionLabel.Name = "VerticalDilutionOfPrecisionLabel"
        Me.VerticalDilutionOfPrecisionLabel.Size = New System.Drawing.Size(70, 20)
        Me.VerticalDilutionOfPrecisionLabel.Text = "VDOP:"
        Me.VerticalDilutionOfPrecision.Location = New System.Drawing.Point(82, 162)
        Me.VerticalDilutionOfPrecision.Name = "VerticalDilutionOfPrecision"
        Me.VerticalDilutionOfPrecision.Size = New System.Drawing.Size(118, 20)
        Me.MeanDilutionOfPrecisionLabel.Location = New System.Drawing.Point(8, 186)
        Me.MeanDilutionOfPrecisionLabel.Name = "MeanDilutionOfPrecisionLabel"
        Me.MeanDilutionOfPrecisionLabel.Size = New System.Drawing.Size(70, 20)
        Me.MeanDilutionOfPrecisionLabel.Text = "MDOP:"
        Me.MeanDilutionOfPrecision.Location = New System.Drawing.Point(82, 186)
        Me.MeanDilutionOfPrecision.Name = "MeanDilutionOfPrecision"
        Me.MeanDilutionOfPrecision.Size = New System.Drawing.Size(118, 20)
        Me.ActiveSatellitesLabel.Location = New System.Drawing.Point(8, 210)
        Me.ActiveSatellitesLabel.Name = "ActiveSatellitesLabel"
        Me.ActiveSatellitesLabel.Size = New System.Drawing.Size(70, 20)
        Me.ActiveSatellitesLabel.Text = "Active:"
        Me.ActiveSatellites.Location = New System.Drawing.Point(82, 210)
        Me.ActiveSatellites.Name = "ActiveSatellites"
        Me.ActiveSatellites.Size = New System.Drawing.Size(118, 20)
        Me.FixedSatellitesLabel.Location = New System.Drawing.Point(8, 234)
        Me.FixedSatellitesLabel.Name = "FixedSatellitesLabel"
        Me.FixedSatellitesLabel.Size = New System.Drawing.Size(70, 20)
        Me.FixedSatellitesLabel.Text = "Fixed:"
        Me.FixedSatellites.Location = New System.Drawing.Point(82, 234)
        Me.FixedSatellites.Name = "FixedSatellites"
        Me.FixedSatellites.Size = New System.Drawing.Size(118, 20)
        Me.TrackedSatellitesLabel.Location = New System.Drawing.Point(8, 258)
        Me.TrackedSatellitesLabel.Name = "TrackedSatellitesLabel"
        Me.TrackedSatellitesLabel.Size = New System.Drawing.Size(70, 20)
        Me.TrackedSatellitesLabel.Text = "Tracked:"
        Me.TrackedSatellites.Location = New System.Drawing.Point(82, 258)
        Me.TrackedSatellites.Name = "TrackedSatellites"
        Me.TrackedSatellites.Size = New System.Drawing.Size(118, 20)
        Me.ListBox1.Location = New System.Drawing.Point(4, 318)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(424, 200)
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.SatelliteViewer)
        Me.TabPage8.Controls.Add(Me.SatelliteList)
        Me.TabPage8.Controls.Add(Me.Label91)
        Me.TabPage8.Controls.Add(Me.GPSBUFF)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Text = "Satellites"
        Me.SatelliteViewer.Location = New System.Drawing.Point(4, 4)
        Me.SatelliteViewer.Name = "SatelliteViewer"
        Me.SatelliteViewer.Size = New System.Drawing.Size(200, 200)
        Me.SatelliteList.Location = New System.Drawing.Point(208, 4)
        Me.SatelliteList.Name = "SatelliteList"
        Me.SatelliteList.Size = New System.Drawing.Size(220, 200)
        Me.SatelliteList.View = System.Windows.Forms.View.Details
        Me.SatelliteList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SatelliteID, Me.SatelliteElevation, Me.SatelliteAzimuth, Me.SatelliteSignalStrength})
        Me.SatelliteList.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12})
        Me.SatelliteID.Text = "PRN"
        Me.SatelliteID.Width = 40
        Me.SatelliteElevation.Text = "Elevation"
        Me.SatelliteElevation.Width = 55
        Me.SatelliteAzimuth.Text = "Azimuth"
        Me.SatelliteAzimuth.Width = 55
        Me.SatelliteSignalStrength.Text = "Signal"
        Me.SatelliteSignalStrength.Width = 65
        Me.Label91.Location = New System.Drawing.Point(4, 208)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(200, 20)
        Me.Label91.Text = "GPS fix buffer"
        Me.GPSBUFF.Location = New System.Drawing.Point(4, 232)
        Me.GPSBUFF.Name = "GPSBUFF"
        Me.GPSBUFF.Size = New System.Drawing.Size(424, 250)
        Me.GPSBUFF.View = System.Windows.Forms.View.Details
        Me.GPSBUFF.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.UTCTIME, Me.GPS_LAT, Me.GPS_LONG, Me.GPS_SPEED, Me.GPS_HEAD})
        Me.UTCTIME.Text = "UTC Time"
        Me.UTCTIME.Width = 90
        Me.GPS_LAT.Text = "Latitude"
        Me.GPS_LAT.Width = 80
        Me.GPS_LONG.Text = "Longitude"
        Me.GPS_LONG.Width = 80
        Me.GPS_SPEED.Text = "Speed (km/h)"
        Me.GPS_SPEED.Width = 80
        Me.GPS_HEAD.Text = "Heading"
        Me.GPS_HEAD.Width = 70
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label39)
        Me.TabPage9.Controls.Add(Me.DataGrid2)
        Me.TabPage9.Controls.Add(Me.ListBox2)
        Me.TabPage9.Controls.Add(Me.Label92)
        Me.TabPage9.Controls.Add(Me.TextBox63)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Text = "Network"
        Me.Label39.Location = New System.Drawing.Point(4, 4)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(424, 20)
        Me.Label39.Text = "Server:"
        Me.DataGrid2.Location = New System.Drawing.Point(4, 28)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.Size = New System.Drawing.Size(424, 200)
        Me.DataGrid2.ContextMenu = Me.SClientContext
        Me.DataGrid2.CaptionVisible = False
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.DataMember = ""
        Me.ListBox2.Location = New System.Drawing.Point(4, 232)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(424, 250)
        Me.Label92.Location = New System.Drawing.Point(4, 486)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(35, 20)
        Me.Label92.Text = "Chat:"
        Me.TextBox63.Location = New System.Drawing.Point(43, 486)
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.Size = New System.Drawing.Size(384, 20)
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 694)
        '
        'AxMap1
        '
        Me.AxMap1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxMap1.Name = "AxMap1"
        Me.AxMap1.Size = New System.Drawing.Size(573, 694)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.OverwritePrompt = False
        '
        'LocalTimeTimer
        '
        Me.LocalTimeTimer.Enabled = True
        Me.LocalTimeTimer.Interval = 1000
        Me.LocalTimeTimer.SynchronizingObject = Me
        '
        'ShipTimer
        '
        Me.ShipTimer.Interval = 60000
        Me.ShipTimer.SynchronizingObject = Me
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        Me.Timer1.SynchronizingObject = Me
        '
        'ReSize1
        '
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = True
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 714
        Me.ReSize1.InitialHostContainerWidth = 1016
        Me.ReSize1.Tag = Nothing
        '
        'WhaleTrack
        '
        Me.ClientSize = New System.Drawing.Size(1016, 714)
        Me.Controls.Add(Me.AxMap1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Label88)
        Me.Menu = Me.MainMenu1
        Me.Name = "WhaleTrack"
        Me.Text = "WhaleTrack"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.Effort_Tab.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        CType(Me.AxIO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LocalTimeTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShipTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxIO3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxIO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
