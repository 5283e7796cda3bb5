' Shows the GPS device details held in SYSMOD.Device_Info: text fields, a checkbox for each
' waypoint field the device supports, and lists of symbols, colors and display modes. The form's
' Load event and every Timer1 tick both call UpdateDeviceInformation, so the shared device state
' is copied into the controls again and again. Each refresh rebuilds the whole display and
' overwrites anything the user changed since the last one.
Partial Public Class GPS_Device_Info
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Fills the form as soon as it opens rather than waiting for the first timer tick.
    ''' </summary>
    Private Sub GPS_Device_Info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateDeviceInformation()
    End Sub
    Private Sub UpdateDeviceInformation()
        ' The empty Catch stops the refresh silently at the first failing step. Controls set
        ' before that step keep their new values and later ones keep their old ones. For example,
        ' if a list property is Nothing, AddRange throws ArgumentNullException.
        Try
            Me.Manufacturer.Text = SYSMOD.Device_Info.Manufactor
            Me.DeviceName.Text = SYSMOD.Device_Info.DeviceName
            Me.SoftwareVersion.Text = SYSMOD.Device_Info.SoftwareVersion
            Me.Protocol.Text = SYSMOD.Device_Info.Protocol
            Me.BatteryLife.Text = SYSMOD.Device_Info.BatteryLife

            Me.WaypointAddressCheckbox.Checked = SYSMOD.Device_Info.SupportsWayPointAddress
            Me.WaypointAltitudeCheckbox.Checked = SYSMOD.Device_Info.SupportsWayAltitude
            Me.WaypointCityCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointCity
            Me.WaypointColorCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointColor
            Me.WaypointCommentCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointComment
            Me.WaypointCountryCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointCountry
            Me.WaypointIntersectingRoadCheckbox.Checked = SYSMOD.Device_Info.SupportsWayIntersectingRoad
            Me.WaypointDepthCheckbox.Checked = SYSMOD.Device_Info.SupportsWayDepth
            Me.WaypointDisplayModeCheckbox.Checked = SYSMOD.Device_Info.SupportsWayDisplaymode
            Me.WaypointFacilityNameCheckbox.Checked = SYSMOD.Device_Info.SupportsWayFacility
            Me.WaypointStateCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointState
            Me.WaypointSymbolCheckbox.Checked = SYSMOD.Device_Info.SupportsWaypointSymbol

            ' Each support flag also sets whether its checkbox is enabled, so an unsupported field
            ' shows greyed out and unchecked. The color, display-mode and symbol combo boxes are
            ' enabled only when their checkbox is checked.
            Me.WaypointAddressCheckbox.Enabled = Me.WaypointAddressCheckbox.Checked
            Me.WaypointAltitudeCheckbox.Enabled = Me.WaypointAltitudeCheckbox.Checked
            Me.WaypointCityCheckbox.Enabled = Me.WaypointCityCheckbox.Checked
            Me.WaypointColorCheckbox.Enabled = Me.WaypointColorCheckbox.Checked
            Me.WaypointColorComboBox.Enabled = Me.WaypointColorCheckbox.Checked
            Me.WaypointCommentCheckbox.Enabled = Me.WaypointCommentCheckbox.Checked
            Me.WaypointCountryCheckbox.Enabled = Me.WaypointCountryCheckbox.Checked
            Me.WaypointIntersectingRoadCheckbox.Enabled = Me.WaypointIntersectingRoadCheckbox.Checked
            Me.WaypointDepthCheckbox.Enabled = Me.WaypointDepthCheckbox.Checked
            Me.WaypointDisplayModeCheckbox.Enabled = Me.WaypointDisplayModeCheckbox.Checked
            Me.WaypointDisplayModeComboBox.Enabled = Me.WaypointDisplayModeCheckbox.Checked
            Me.WaypointFacilityNameCheckbox.Enabled = Me.WaypointFacilityNameCheckbox.Checked
            Me.WaypointStateCheckbox.Enabled = Me.WaypointStateCheckbox.Checked
            Me.WaypointSymbolCheckbox.Enabled = Me.WaypointSymbolCheckbox.Checked
            Me.WaypointSymbolComboBox.Enabled = Me.WaypointSymbolCheckbox.Checked

            ' The lists are sorted, so index 0 is the alphabetically first entry. An empty list
            ' is left with no selection, so the lists after it are still filled.
            Me.WaypointSymbolComboBox.Items.Clear()
            ' Clearing the list before AddRange keeps repeated refreshes from adding the same
            ' entries again. Setting index 0 afterwards means the user's choice is reset on every
            ' refresh.
            Me.WaypointSymbolComboBox.Items.AddRange(SYSMOD.Device_Info.WayPointSymbols)
            If Me.WaypointSymbolComboBox.Items.Count > 0 Then Me.WaypointSymbolComboBox.SelectedIndex = 0

            Me.WaypointColorComboBox.Items.Clear()
            Me.WaypointColorComboBox.Items.AddRange(SYSMOD.Device_Info.WayPointColors)
            If Me.WaypointColorComboBox.Items.Count > 0 Then Me.WaypointColorComboBox.SelectedIndex = 0

            Me.WaypointDisplayModeComboBox.Items.Clear()
            Me.WaypointDisplayModeComboBox.Items.AddRange(SYSMOD.Device_Info.WayPointDisplayMode)
            If Me.WaypointDisplayModeComboBox.Items.Count > 0 Then Me.WaypointDisplayModeComboBox.SelectedIndex = 0

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each tick repeats the full refresh, so checkbox states and list selections are reset to the
    ''' device values every time.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateDeviceInformation()
    End Sub
End Class
