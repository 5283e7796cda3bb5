Imports System.io.Ports
Imports System.Drawing.Color
Imports System.Threading
Imports stdole.OLE_COLOR
Imports StormSource.Gps.Controls
Imports StormSource.Gps
Imports System.Timers
Imports System.Array
Imports System.Math
Imports System.Int16
Imports System.Int32
Imports System.Int64
Imports Microsoft.VisualBasic.Compatibility
Imports System.DBNull
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Mail
Imports System.Web.Mail.MailEncoding
Imports System.Web.HttpUtility
#Region " Imports "
Imports AxMapWinGIS.AxMap
Imports Microsoft.Office.Core
#End Region
Imports Microsoft.VisualBasic
Imports WhaleTrack.Whale.WhaleTrack
Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Fields declared WithEvents can be named in Handles clauses. Renaming one breaks those
    ''' clauses, and assigning a new object to the field moves the handlers to that object.
    ''' </summary>
    Friend WithEvents MenuItem100 As System.Windows.Forms.MenuItem
    Friend WithEvents FixModeLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LocalTime As System.Windows.Forms.Label
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A ContextMenu appears only when it is assigned to a control's ContextMenu property or opened
    ''' with Show. A MenuItem can belong to one menu at a time, so adding an item from
    ''' WatColorContext to another menu takes it out of the first.
    ''' </summary>
    Friend WithEvents WatColorContext As System.Windows.Forms.ContextMenu
    Friend WithEvents Label47 As System.Windows.Forms.Label
    ''' <summary>
    ''' MenuItem numbers such as MenuItem101 do not match where the items sit in any menu. An item's
    ''' place comes from the MenuItems collection it is added to and its Index in that collection,
    ''' so find items by field, not by number.
    ''' </summary>
    Friend WithEvents MenuItem101 As System.Windows.Forms.MenuItem
    Friend WithEvents LocalTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents MenuItem102 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting Text on UTCDateTime, or on any other control here, from a timer or worker thread is
    ''' a cross-thread call. Windows Forms throws InvalidOperationException for it when run under
    ''' the debugger, so such updates have to go through the form's Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents UTCDateTime As System.Windows.Forms.Label
    Friend WithEvents MenuItem103 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem104 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Button's Click handler runs on the UI thread, so it can touch controls directly. The form
    ''' cannot redraw or respond until the handler returns, so long work there freezes the window.
    ''' </summary>
    Friend WithEvents Button9 As System.Windows.Forms.Button
    ''' <summary>
    ''' A ComboBox with nothing selected reports SelectedIndex as -1 and SelectedItem as Nothing.
    ''' Code that reads ComboBox6 or the other combo boxes has to handle both before using the
    ''' value.
    ''' </summary>
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents UTCDateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' CheckedChanged on CheckBox3 and the other check boxes fires when Checked is set from code as
    ''' well as when the user clicks. A handler that sets Checked on its own box therefore runs
    ''' again.
    ''' </summary>
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Images in ImageList1 are addressed by index or by key. Inserting or removing an image shifts
    ''' every later index, so a control that stores an ImageIndex then shows a different picture,
    ''' while a key keeps pointing at the same one.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' AxIO2, AxIO3 and AxMap1 wrap ActiveX controls. They must be created and called on the form's
    ''' single-threaded UI thread, so work from the Thread fields below has to be marshalled back
    ''' before it touches them.
    ''' </summary>
    Friend WithEvents AxIO2 As AxIOLib.AxIO
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    ''' <summary>
    ''' MainMenu1 is shown only while it is assigned to the form's Menu property, and a form holds
    ''' one MainMenu at a time. Menu items outside that menu's tree are not reachable from the menu
    ''' bar.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ListView matches SubItems to columns by position, not by header name. If ColumnHeaders
    ''' such as UTCTIME, GPS_LAT, GPS_LONG, GPS_SPEED and GPS_HEAD are reordered in a Columns
    ''' collection without the same change to each row's SubItems, values move under the wrong
    ''' heading. The header for the first column shows the item's Text and every later header shows
    ''' a SubItem.
    ''' </summary>
    Friend WithEvents UTCTIME As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents GPS_LAT As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem99 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents GPS_LONG As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem98 As System.Windows.Forms.MenuItem
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ContextMenu raises Popup just before it opens, and its SourceControl property gives the
    ''' control that was right-clicked. Because one menu such as WeatherContext can be attached to
    ''' several controls, that property is the way to tell which control opened it.
    ''' </summary>
    Friend WithEvents WeatherContext As System.Windows.Forms.ContextMenu
    Friend WithEvents GPS_SPEED As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Paired labels such as MagneticVariation and MagneticVariationLabel are separate controls.
    ''' Nothing in these declarations links one to the other, so renaming, moving or hiding one
    ''' leaves its partner as it was.
    ''' </summary>
    Friend WithEvents MagneticVariation As System.Windows.Forms.Label
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set. A handler for this timer must reach the form's controls through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents LocalTimeTimer As System.Timers.Timer
    Friend WithEvents Label44 As System.Windows.Forms.Label
    ''' <summary>
    ''' SaveFileDialog1.ShowDialog returns DialogResult.OK only when the user confirms a name, so
    ''' FileName should be read only after that result. The dialog keeps FileName and
    ''' InitialDirectory between calls, so the next use opens with the previous choice.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' ShipTimer is a System.Timers.Timer like LocalTimeTimer. Its Elapsed handler can run on a
    ''' pool thread and can overlap a previous tick that has not finished.
    ''' </summary>
    Friend WithEvents ShipTimer As System.Timers.Timer
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MagneticVariationLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents MeanDilutionOfPrecision As System.Windows.Forms.Label
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MeanDilutionOfPrecisionLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' GpsReceiver is declared WithEvents, so its events reach any method with a matching Handles
    ''' clause. Replacing the field at run time detaches the old receiver from those handlers.
    ''' </summary>
    Friend WithEvents GpsReceiver As StormSource.Gps.Receiver
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' AxMap1 is the map control. Shape and layer handles stored in the Integer fields below only
    ''' have meaning for this instance.
    ''' </summary>
    Friend WithEvents AxMap1 As AxMapWinGIS.AxMap
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' TabControl2 numbers its pages from zero in the order of its TabPages collection, and
    ''' SelectedIndex is -1 when no page is selected. Reordering the collection changes every page's
    ''' index even though the TabPage fields stay the same.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents VerticalDilutionOfPrecision As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents VerticalDilutionOfPrecisionLabel As System.Windows.Forms.Label
    Friend WithEvents HorizontalDilutionOfPrecision As System.Windows.Forms.Label
    Friend WithEvents GPS_HEAD As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' GPSBUFF is a ListView. Adding many rows one at a time redraws the control after each row,
    ''' and wrapping the additions in BeginUpdate and EndUpdate redraws once. Rows can be added only
    ''' on the UI thread, so rows built in a timer handler have to be passed through Invoke.
    ''' </summary>
    Friend WithEvents GPSBUFF As System.Windows.Forms.ListView
    Friend WithEvents MenuItem97 As System.Windows.Forms.MenuItem
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents HorizontalDilutionOfPrecisionLabel As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents K40001 As WindowsControlLibrary3.K4000
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' DataGrid1 shows whatever its DataSource and DataMember point to. Changing a bound DataTable
    ''' raises change events that the grid handles on the thread making the change, so edits to a
    ''' table bound to a grid belong on the UI thread.
    ''' </summary>
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TrackedSatellites As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackedSatellitesLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' One ToolTip component serves many controls. SetToolTip stores text for each control
    ''' separately and GetToolTip reads it back, so a control that is never passed to SetToolTip
    ''' shows no tip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents Label39 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ListBox shows each item's ToString result. With single selection, SelectedIndex is -1 when
    ''' nothing is selected, and removing the selected item clears the selection.
    ''' </summary>
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem96 As System.Windows.Forms.MenuItem
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents DataGrid3 As System.Windows.Forms.DataGrid
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents FixLikelihood As System.Windows.Forms.Label
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem95 As System.Windows.Forms.MenuItem
    Friend WithEvents FixLikelihoodLabel As System.Windows.Forms.Label
    Friend WithEvents SatelliteList As System.Windows.Forms.ListView
    ''' <summary>
    ''' In Details view, the first column of a ListView shows each item's Text and later columns
    ''' show SubItems by position. The order that SatelliteID, SatelliteElevation, SatelliteAzimuth
    ''' and SatelliteSignalStrength take in a Columns collection therefore fixes which SubItem index
    ''' each column displays.
    ''' </summary>
    Friend WithEvents SatelliteID As System.Windows.Forms.ColumnHeader
    Friend WithEvents SatelliteElevation As System.Windows.Forms.ColumnHeader
    Friend WithEvents SatelliteAzimuth As System.Windows.Forms.ColumnHeader
    Friend WithEvents SatelliteSignalStrength As System.Windows.Forms.ColumnHeader
    Friend WithEvents SatelliteViewer As StormSource.Gps.Controls.SatelliteViewer
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents FixedSatellites As System.Windows.Forms.Label
    Friend WithEvents Effort_Tab As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A CheckedListBox raises ItemCheck before the item's check state changes. Inside that
    ''' handler, CheckedItems and CheckedIndices still show the old state and the new state is in
    ''' the event's NewValue, so a count taken there is off by one.
    ''' </summary>
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' A DataGridTableStyle takes effect only when its MappingName equals the TableName of the
    ''' bound table. When no style matches, the grid falls back to its default columns, so renaming
    ''' a table silently drops the custom layout.
    ''' </summary>
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' DataGridTextBoxColumn1 through DataGridTextBoxColumn10 do nothing until they are added to a
    ''' table style's GridColumnStyles. Each binds by its own MappingName to a column name, and a
    ''' column style whose MappingName names no column in the table is not shown.
    ''' </summary>
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' A ContextMenu attached to a DataGrid such as DataGrid4 opens wherever the grid is
    ''' right-clicked. The row under the pointer comes from HitTest on the mouse position, and it
    ''' can differ from the grid's CurrentRowIndex.
    ''' </summary>
    Friend WithEvents DataGrid4 As System.Windows.Forms.DataGrid
    Friend WithEvents EffortContext As System.Windows.Forms.ContextMenu
    Friend WithEvents ActiveSatellitesLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox3 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CommentContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGrid5 As System.Windows.Forms.DataGrid
    Friend WithEvents EnvContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents VisualContext As System.Windows.Forms.ContextMenu
    Friend WithEvents ActiveSatellites As System.Windows.Forms.Label
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem94 As System.Windows.Forms.MenuItem
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents VSunContext As System.Windows.Forms.ContextMenu
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TextBox64 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem93 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Timer1 is also a System.Timers.Timer, not a Windows Forms timer. The threading rules above
    ''' apply to it, so keep the type if handlers rely on them.
    ''' </summary>
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents MenuItem92 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem91 As System.Windows.Forms.MenuItem
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents MenuItem90 As System.Windows.Forms.MenuItem
    Friend WithEvents FixedSatellitesLabel As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem89 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem88 As System.Windows.Forms.MenuItem
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents MenuItem87 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem105 As System.Windows.Forms.MenuItem
    Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem86 As System.Windows.Forms.MenuItem
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents MenuItem85 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem84 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents UtmPosition As System.Windows.Forms.Label
    Friend WithEvents MenuItem81 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem80 As System.Windows.Forms.MenuItem
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents MenuItem79 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem106 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem78 As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem83 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents MenuItem82 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents UtmPositionLabel As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents MenuItem77 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A DataGrid keeps its styles in TableStyles, keyed by MappingName. Adding a second style with
    ''' the same MappingName to one grid throws ArgumentException, so DataGridTableStyle1 and
    ''' DataGridTableStyle2 can share a grid only if their MappingNames differ.
    ''' </summary>
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem76 As System.Windows.Forms.MenuItem
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ColumnHeader's Width set to -1 sizes the column to its longest item, and -2 sizes it to
    ''' fit the header text. For example, a header of Width -2 over short values stays as wide as
    ''' its caption.
    ''' </summary>
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem75 As System.Windows.Forms.MenuItem
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents MenuItem74 As System.Windows.Forms.MenuItem
    Friend WithEvents Speed As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem73 As System.Windows.Forms.MenuItem
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of the four OpenFileDialog fields keeps its own FileName, Filter and InitialDirectory
    ''' between calls. Reusing one dialog for an unrelated file type carries the last filter and
    ''' folder over, and a Cancel result leaves FileName at its earlier value.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem113 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' A Splitter resizes the control docked immediately before it in the parent's z-order.
    ''' Changing Dock, or the order in which controls are added, changes which panel Splitter1
    ''' drags.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem112 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents SpeedLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem111 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem110 As System.Windows.Forms.MenuItem
    Friend WithEvents Bearing As System.Windows.Forms.Label
    Friend WithEvents Altitude As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Longitude As System.Windows.Forms.Label
    Friend WithEvents Latitude As System.Windows.Forms.Label
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
    Friend WithEvents BearingLabel As System.Windows.Forms.Label
    Friend WithEvents LongitudeLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem72 As System.Windows.Forms.MenuItem
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents AltitudeLabel As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' ListView1 shows its columns only in Details view. In the other views ColumnHeaders are
    ''' ignored and only each item's Text and image appear.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LatitudeLabel As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Direction As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents DirectionLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents FixMethod As System.Windows.Forms.Label
    Friend WithEvents FixMethodLabel As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents FixQuality As System.Windows.Forms.Label
    Friend WithEvents FixQualityLabel As System.Windows.Forms.Label
    Friend WithEvents FixObtained As System.Windows.Forms.Label
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FixObtainedLabel As System.Windows.Forms.Label
    Friend WithEvents SClientContext As System.Windows.Forms.ContextMenu
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents FixMode As System.Windows.Forms.Label
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TextBox63 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem108 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridTextBoxColumn9 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents MenuItem109 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox53 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TextBox54 As System.Windows.Forms.TextBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents TextBox56 As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents TextBox57 As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents TextBox62 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' RadioButton1, RadioButton2 and RadioButton3 exclude one another only while they share one
    ''' parent container. Moving one into another GroupBox lets two of them be checked at once, and
    ''' with AutoCheck off none of them clears the others.
    ''' </summary>
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents MenuItem70 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox66 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents TextBox58 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox67 As System.Windows.Forms.TextBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents TextBox59 As System.Windows.Forms.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents TextBox60 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem69 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem68 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem67 As System.Windows.Forms.MenuItem
    Friend WithEvents AcoustContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem66 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn10 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents TextBox65 As System.Windows.Forms.TextBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents AxIO3 As AxIOLib.AxIO
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem107 As System.Windows.Forms.MenuItem
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    ''' <summary>
    ''' AxIO1 has the same ActiveX type as AxIO2 and AxIO3, but each instance is a separate control
    ''' with its own state. An AxHost throws InvalidActiveXStateException when its properties are
    ''' read before the control is created, so they can be used only after the form's handle exists.
    ''' </summary>
    Friend WithEvents AxIO1 As AxIOLib.AxIO
    Friend WithEvents TextBox61 As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid6 As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' ColorDialog1 returns a System.Drawing.Color. ColorTranslator.ToOle turns that into an
    ''' Integer laid out as blue, green and red from the high byte down, so pure red becomes
    ''' &amp;H0000FF, or 255, which is the layout an OLE_COLOR value uses.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents MenuItem64 As System.Windows.Forms.MenuItem
    Friend WithEvents Label89 As System.Windows.Forms.Label
    ''' <summary>
    ''' ContactColor is a separate ContextMenu from WatColorContext. Items added to one do not
    ''' appear in the other, and each needs its own Click handlers.
    ''' </summary>
    Friend WithEvents ContactColor As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem65 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' These Thread fields stay Nothing until a thread is assigned. Check for Nothing before
    ''' calling IsAlive, Join or Abort on them.
    ''' </summary>
    Private GPSSTART As Thread
    ''' <summary>
    ''' A Thread object can be started only once. Calling Start again on GPSSTART, MapPoint,
    ''' DrawShip or AvgHead after it has run throws ThreadStateException, so running the work again
    ''' needs a new Thread assigned to the field.
    ''' </summary>
    Private MapPoint As Thread
    Private DrawShip As Thread
    Private AvgHead As Thread
    ''' <summary>
    ''' A Single holds about seven significant digits. Above 16,777,216 it can no longer represent
    ''' every whole number, so adding 1 to a value that large may leave it unchanged.
    ''' </summary>
    Private Area As Single
    ''' <summary>
    ''' strBeaufort through strPress are nine separate String fields with no link between them. Each
    ''' keeps the last value written until it is overwritten, so a reading that sets only some of
    ''' them leaves earlier values in the rest.
    ''' </summary>
    Private strBeaufort As String
    Private strCC As String
    Private strGlare As String
    Private strHSAngle As String
    Private strVSAngle As String
    Private strSwell As String
    Private strWind As String
    Private strTemp As String
    Private strPress As String
    ''' <summary>
    ''' DateTime fields start at DateTime.MinValue. Comparing against them before assignment treats
    ''' the first reading as far newer than the stored time.
    ''' </summary>
    Private LastENVTime As DateTime
    ''' <summary>
    ''' EnvInterval is declared as a DateTime, not a TimeSpan. Subtracting two DateTime values gives
    ''' a TimeSpan, so adding it to a time needs a matching type.
    ''' </summary>
    Private EnvInterval As DateTime
    ''' <summary>
    ''' NextEnvTime also starts at DateTime.MinValue. Adding a TimeSpan to that value works, but
    ''' subtracting any positive TimeSpan from it throws ArgumentOutOfRangeException.
    ''' </summary>
    Private NextEnvTime As DateTime
    ''' <summary>
    ''' An Integer holds at most 2,147,483,647. VB raises OverflowException on an increment past
    ''' that value unless integer overflow checks are turned off for the project.
    ''' </summary>
    Private ShipPlotUpdate As Integer
    ''' <summary>
    ''' SClient is the only Public field here, so code outside this form can read or replace it. It
    ''' is Nothing until assigned.
    ''' </summary>
    Public SClient As ServClient
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. Concatenation with &amp; treats
    ''' Nothing as empty, but calling a String method on it throws.
    ''' </summary>
    Private strText1 As String
    Private strText2 As String
    Private strText3 As String
    Private strRet As String
    Private strBear As String
    Private strSightID As String
    Private Visual_GEO_Obj As DataDBB.GeoRtn
    ''' <summary>
    ''' Obj_Info is another Thread field, kept apart from GPSSTART, MapPoint, DrawShip and AvgHead.
    ''' The start-once rule and the check for Nothing apply to it in the same way.
    ''' </summary>
    Private Obj_Info As Thread
    ''' <summary>
    ''' A DataTable allows many threads to read it at once, but writes are not synchronized. Rows
    ''' added from a worker thread while a grid bound to VDataTable is reading need a lock, or they
    ''' must be added on the UI thread, and the field is Nothing until a table is assigned.
    ''' </summary>
    Private VDataTable As DataTable
    Private CurShipLogTime As Integer
    ''' <summary>
    ''' Array fields such as Aco, AHand, TrackHand and Beobact are Nothing until ReDim or
    ''' assignment. Their Length or UBound cannot be read before then.
    ''' </summary>
    Private Aco As DataDBB.ACOUST_PARAM()
    ''' <summary>
    ''' Each read or write of a Boolean such as SYNCGPS is atomic. Without a lock or Volatile
    ''' access, though, another thread may not see a new value at once, which matters when timer and
    ''' worker threads share the flag.
    ''' </summary>
    Private SYNCGPS As Boolean
    ''' <summary>
    ''' MapBackColor is unsigned, so a 32-bit colour value fits with its top bit set. Converting it
    ''' to a signed Integer can overflow when that bit is on.
    ''' </summary>
    Private MapBackColor As UInteger
    ''' <summary>
    ''' A Double is read and written atomically only in a 64-bit process. In a 32-bit process,
    ''' another thread can see half of an update to CurHead or TmpHead unless access to it is
    ''' locked.
    ''' </summary>
    Private CurHead As Double
    Private TmpHead As Double
    Private AcousticLines As Boolean
    Private PTSize As Integer
    Private CInf As ContactInfo5
    ''' <summary>
    ''' BColor is a System.Drawing.Color structure and defaults to Color.Empty. It is not Black
    ''' until assigned.
    ''' </summary>
    Private BColor As System.Drawing.Color
    Private AAHead As Boolean
    ''' <summary>
    ''' AHand and TrackHand are indexed separately from Aco. Resizing one array does not resize the
    ''' others, so any code that pairs them by index must ReDim them together.
    ''' </summary>
    Private AHand() As AcoustHandles
    Private TrackHand() As AcoustTrack
    Private ArrayPos As DataDBB.GeoRtn
    Private Beobact() As Beobacten
    ''' <summary>
    ''' Disposing this container also disposes every non-visual component added to it. It is Nothing
    ''' until created, so it can be disposed only after a check for Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' CurrentSentence starts as Nothing, like the other String fields. String.IsNullOrEmpty tests
    ''' for both an unset and a blank value in one call before the text is parsed.
    ''' </summary>
    Private CurrentSentence As String
    ''' <summary>
    ''' CurrentSentenceType is an enum-typed field. Until assigned it holds the enum's zero value,
    ''' whichever member that is.
    ''' </summary>
    Private CurrentSentenceType As StormSource.Gps.SentenceType

#End Region

End Class
End Namespace
