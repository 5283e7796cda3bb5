Partial Class GPS_Device_Info
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents DeviceInformationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SupportsRoutes As System.Windows.Forms.Label
    Friend WithEvents WaypointCommentCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointColorCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointSymbolCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointDisplayModeCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointAltitudeCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointAddressCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents SupportsWaypointsLabel As System.Windows.Forms.Label
    Friend WithEvents WaypointStateCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointCityCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents BatteryLifeLabel As System.Windows.Forms.Label
    Friend WithEvents WaypointFacilityNameCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents SupportsRoutesLabel As System.Windows.Forms.Label
    Friend WithEvents WaypointDepthCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents Protocol As System.Windows.Forms.Label
    Friend WithEvents SoftwareVersion As System.Windows.Forms.Label
    Friend WithEvents SupportsTracks As System.Windows.Forms.Label
    Friend WithEvents WaypointCountryCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents WaypointIntersectingRoadCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents WaypointSymbolComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SupportsTracksLabel As System.Windows.Forms.Label
    Friend WithEvents WaypointColorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents WaypointDisplayModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SupportedWaypointFeaturesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BatteryLife As System.Windows.Forms.Label
    Friend WithEvents DeviceNameLabel As System.Windows.Forms.Label
    Friend WithEvents Manufacturer As System.Windows.Forms.Label
    Friend WithEvents ManufacturerLabel As System.Windows.Forms.Label
    Friend WithEvents DeviceName As System.Windows.Forms.Label
    Friend WithEvents SoftwareVersionLabel As System.Windows.Forms.Label
    Friend WithEvents SupportsWaypoints As System.Windows.Forms.Label
    Friend WithEvents ProtocolLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GPS_Device_Info))
        Me.DeviceInformationGroupBox = New System.Windows.Forms.GroupBox
        Me.SupportsRoutes = New System.Windows.Forms.Label
        Me.SupportsTracks = New System.Windows.Forms.Label
        Me.SupportsWaypoints = New System.Windows.Forms.Label
        Me.SupportsRoutesLabel = New System.Windows.Forms.Label
        Me.SupportsTracksLabel = New System.Windows.Forms.Label
        Me.SupportsWaypointsLabel = New System.Windows.Forms.Label
        Me.BatteryLifeLabel = New System.Windows.Forms.Label
        Me.BatteryLife = New System.Windows.Forms.Label
        Me.ProtocolLabel = New System.Windows.Forms.Label
        Me.Protocol = New System.Windows.Forms.Label
        Me.SoftwareVersion = New System.Windows.Forms.Label
        Me.SoftwareVersionLabel = New System.Windows.Forms.Label
        Me.DeviceName = New System.Windows.Forms.Label
        Me.ManufacturerLabel = New System.Windows.Forms.Label
        Me.Manufacturer = New System.Windows.Forms.Label
        Me.DeviceNameLabel = New System.Windows.Forms.Label
        Me.SupportedWaypointFeaturesGroupBox = New System.Windows.Forms.GroupBox
        Me.WaypointDisplayModeComboBox = New System.Windows.Forms.ComboBox
        Me.WaypointColorComboBox = New System.Windows.Forms.ComboBox
        Me.WaypointSymbolComboBox = New System.Windows.Forms.ComboBox
        Me.WaypointIntersectingRoadCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointCountryCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointDepthCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointFacilityNameCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointCityCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointStateCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointAddressCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointAltitudeCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointDisplayModeCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointSymbolCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointColorCheckbox = New System.Windows.Forms.CheckBox
        Me.WaypointCommentCheckbox = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DeviceInformationGroupBox.SuspendLayout()
        Me.SupportedWaypointFeaturesGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'DeviceInformationGroupBox
        '
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsRoutes)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsTracks)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsWaypoints)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsRoutesLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsTracksLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SupportsWaypointsLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.BatteryLifeLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.BatteryLife)
        Me.DeviceInformationGroupBox.Controls.Add(Me.ProtocolLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.Protocol)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SoftwareVersion)
        Me.DeviceInformationGroupBox.Controls.Add(Me.SoftwareVersionLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.DeviceName)
        Me.DeviceInformationGroupBox.Controls.Add(Me.ManufacturerLabel)
        Me.DeviceInformationGroupBox.Controls.Add(Me.Manufacturer)
        Me.DeviceInformationGroupBox.Controls.Add(Me.DeviceNameLabel)
        Me.DeviceInformationGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.DeviceInformationGroupBox.Name = "DeviceInformationGroupBox"
        Me.DeviceInformationGroupBox.Size = New System.Drawing.Size(408, 207)
        Me.DeviceInformationGroupBox.TabIndex = 72
        Me.DeviceInformationGroupBox.TabStop = False
        Me.DeviceInformationGroupBox.Text = "Device Information"
        '
        'SupportsRoutes
        '
        Me.SupportsRoutes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SupportsRoutes.BackColor = System.Drawing.Color.Transparent
        Me.SupportsRoutes.Location = New System.Drawing.Point(135, 174)
        Me.SupportsRoutes.Name = "SupportsRoutes"
        Me.SupportsRoutes.Size = New System.Drawing.Size(180, 18)
        Me.SupportsRoutes.TabIndex = 86
        Me.SupportsRoutes.Text = "(Unknown)"
        '
        'SupportsTracks
        '
        Me.SupportsTracks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SupportsTracks.BackColor = System.Drawing.Color.Transparent
        Me.SupportsTracks.Location = New System.Drawing.Point(135, 153)
        Me.SupportsTracks.Name = "SupportsTracks"
        Me.SupportsTracks.Size = New System.Drawing.Size(180, 18)
        Me.SupportsTracks.TabIndex = 85
        Me.SupportsTracks.Text = "(Unknown)"
        '
        'SupportsWaypoints
        '
        Me.SupportsWaypoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SupportsWaypoints.BackColor = System.Drawing.Color.Transparent
        Me.SupportsWaypoints.Location = New System.Drawing.Point(135, 132)
        Me.SupportsWaypoints.Name = "SupportsWaypoints"
        Me.SupportsWaypoints.Size = New System.Drawing.Size(180, 18)
        Me.SupportsWaypoints.TabIndex = 84
        Me.SupportsWaypoints.Text = "(Unknown)"
        '
        'SupportsRoutesLabel
        '
        Me.SupportsRoutesLabel.Location = New System.Drawing.Point(15, 174)
        Me.SupportsRoutesLabel.Name = "SupportsRoutesLabel"
        Me.SupportsRoutesLabel.Size = New System.Drawing.Size(114, 18)
        Me.SupportsRoutesLabel.TabIndex = 83
        Me.SupportsRoutesLabel.Text = "Supports Routes?"
        '
        'SupportsTracksLabel
        '
        Me.SupportsTracksLabel.BackColor = System.Drawing.Color.Transparent
        Me.SupportsTracksLabel.Location = New System.Drawing.Point(15, 153)
        Me.SupportsTracksLabel.Name = "SupportsTracksLabel"
        Me.SupportsTracksLabel.Size = New System.Drawing.Size(114, 18)
        Me.SupportsTracksLabel.TabIndex = 82
        Me.SupportsTracksLabel.Text = "Supports Tracks?"
        '
        'SupportsWaypointsLabel
        '
        Me.SupportsWaypointsLabel.BackColor = System.Drawing.Color.Transparent
        Me.SupportsWaypointsLabel.Location = New System.Drawing.Point(15, 132)
        Me.SupportsWaypointsLabel.Name = "SupportsWaypointsLabel"
        Me.SupportsWaypointsLabel.Size = New System.Drawing.Size(114, 18)
        Me.SupportsWaypointsLabel.TabIndex = 81
        Me.SupportsWaypointsLabel.Text = "Supports Waypoints?"
        '
        'BatteryLifeLabel
        '
        Me.BatteryLifeLabel.BackColor = System.Drawing.Color.Transparent
        Me.BatteryLifeLabel.Location = New System.Drawing.Point(15, 111)
        Me.BatteryLifeLabel.Name = "BatteryLifeLabel"
        Me.BatteryLifeLabel.Size = New System.Drawing.Size(114, 18)
        Me.BatteryLifeLabel.TabIndex = 80
        Me.BatteryLifeLabel.Text = "Battery Life:"
        '
        'BatteryLife
        '
        Me.BatteryLife.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BatteryLife.BackColor = System.Drawing.Color.Transparent
        Me.BatteryLife.Location = New System.Drawing.Point(135, 111)
        Me.BatteryLife.Name = "BatteryLife"
        Me.BatteryLife.Size = New System.Drawing.Size(264, 18)
        Me.BatteryLife.TabIndex = 79
        Me.BatteryLife.Text = "(Unknown)"
        '
        'ProtocolLabel
        '
        Me.ProtocolLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProtocolLabel.Location = New System.Drawing.Point(15, 90)
        Me.ProtocolLabel.Name = "ProtocolLabel"
        Me.ProtocolLabel.Size = New System.Drawing.Size(114, 18)
        Me.ProtocolLabel.TabIndex = 78
        Me.ProtocolLabel.Text = "Protocol:"
        '
        'Protocol
        '
        Me.Protocol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Protocol.BackColor = System.Drawing.Color.Transparent
        Me.Protocol.Location = New System.Drawing.Point(135, 90)
        Me.Protocol.Name = "Protocol"
        Me.Protocol.Size = New System.Drawing.Size(264, 18)
        Me.Protocol.TabIndex = 77
        Me.Protocol.Text = "(Unknown)"
        '
        'SoftwareVersion
        '
        Me.SoftwareVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareVersion.BackColor = System.Drawing.Color.Transparent
        Me.SoftwareVersion.Location = New System.Drawing.Point(135, 69)
        Me.SoftwareVersion.Name = "SoftwareVersion"
        Me.SoftwareVersion.Size = New System.Drawing.Size(264, 18)
        Me.SoftwareVersion.TabIndex = 76
        Me.SoftwareVersion.Text = "(Unknown)"
        '
        'SoftwareVersionLabel
        '
        Me.SoftwareVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.SoftwareVersionLabel.Location = New System.Drawing.Point(15, 69)
        Me.SoftwareVersionLabel.Name = "SoftwareVersionLabel"
        Me.SoftwareVersionLabel.Size = New System.Drawing.Size(114, 18)
        Me.SoftwareVersionLabel.TabIndex = 75
        Me.SoftwareVersionLabel.Text = "Software Version:"
        '
        'DeviceName
        '
        Me.DeviceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeviceName.BackColor = System.Drawing.Color.Transparent
        Me.DeviceName.Location = New System.Drawing.Point(135, 27)
        Me.DeviceName.Name = "DeviceName"
        Me.DeviceName.Size = New System.Drawing.Size(264, 18)
        Me.DeviceName.TabIndex = 74
        Me.DeviceName.Text = "(Unknown)"
        '
        'ManufacturerLabel
        '
        Me.ManufacturerLabel.BackColor = System.Drawing.Color.Transparent
        Me.ManufacturerLabel.Location = New System.Drawing.Point(15, 48)
        Me.ManufacturerLabel.Name = "ManufacturerLabel"
        Me.ManufacturerLabel.Size = New System.Drawing.Size(114, 18)
        Me.ManufacturerLabel.TabIndex = 73
        Me.ManufacturerLabel.Text = "Manufacturer:"
        '
        'Manufacturer
        '
        Me.Manufacturer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Manufacturer.BackColor = System.Drawing.Color.Transparent
        Me.Manufacturer.Location = New System.Drawing.Point(135, 48)
        Me.Manufacturer.Name = "Manufacturer"
        Me.Manufacturer.Size = New System.Drawing.Size(264, 18)
        Me.Manufacturer.TabIndex = 72
        Me.Manufacturer.Text = "(Unknown)"
        '
        'DeviceNameLabel
        '
        Me.DeviceNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.DeviceNameLabel.Location = New System.Drawing.Point(15, 27)
        Me.DeviceNameLabel.Name = "DeviceNameLabel"
        Me.DeviceNameLabel.Size = New System.Drawing.Size(114, 18)
        Me.DeviceNameLabel.TabIndex = 71
        Me.DeviceNameLabel.Text = "Device Name:"
        '
        'SupportedWaypointFeaturesGroupBox
        '
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointDisplayModeComboBox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointColorComboBox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointSymbolComboBox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointIntersectingRoadCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointCountryCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointDepthCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointFacilityNameCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointCityCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointStateCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointAddressCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointAltitudeCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointDisplayModeCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointSymbolCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointColorCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Controls.Add(Me.WaypointCommentCheckbox)
        Me.SupportedWaypointFeaturesGroupBox.Location = New System.Drawing.Point(0, 206)
        Me.SupportedWaypointFeaturesGroupBox.Name = "SupportedWaypointFeaturesGroupBox"
        Me.SupportedWaypointFeaturesGroupBox.Size = New System.Drawing.Size(408, 249)
        Me.SupportedWaypointFeaturesGroupBox.TabIndex = 73
        Me.SupportedWaypointFeaturesGroupBox.TabStop = False
        Me.SupportedWaypointFeaturesGroupBox.Text = "Supported Waypoint Features"
        '
        'WaypointDisplayModeComboBox
        '
        Me.WaypointDisplayModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WaypointDisplayModeComboBox.Enabled = False
        Me.WaypointDisplayModeComboBox.Location = New System.Drawing.Point(33, 180)
        Me.WaypointDisplayModeComboBox.Name = "WaypointDisplayModeComboBox"
        Me.WaypointDisplayModeComboBox.Size = New System.Drawing.Size(141, 21)
        Me.WaypointDisplayModeComboBox.Sorted = True
        Me.WaypointDisplayModeComboBox.TabIndex = 15
        '
        'WaypointColorComboBox
        '
        Me.WaypointColorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WaypointColorComboBox.Enabled = False
        Me.WaypointColorComboBox.Location = New System.Drawing.Point(33, 129)
        Me.WaypointColorComboBox.Name = "WaypointColorComboBox"
        Me.WaypointColorComboBox.Size = New System.Drawing.Size(141, 21)
        Me.WaypointColorComboBox.Sorted = True
        Me.WaypointColorComboBox.TabIndex = 14
        '
        'WaypointSymbolComboBox
        '
        Me.WaypointSymbolComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WaypointSymbolComboBox.Enabled = False
        Me.WaypointSymbolComboBox.Location = New System.Drawing.Point(33, 78)
        Me.WaypointSymbolComboBox.Name = "WaypointSymbolComboBox"
        Me.WaypointSymbolComboBox.Size = New System.Drawing.Size(141, 21)
        Me.WaypointSymbolComboBox.Sorted = True
        Me.WaypointSymbolComboBox.TabIndex = 13
        '
        'WaypointIntersectingRoadCheckbox
        '
        Me.WaypointIntersectingRoadCheckbox.AutoCheck = False
        Me.WaypointIntersectingRoadCheckbox.Enabled = False
        Me.WaypointIntersectingRoadCheckbox.Location = New System.Drawing.Point(201, 198)
        Me.WaypointIntersectingRoadCheckbox.Name = "WaypointIntersectingRoadCheckbox"
        Me.WaypointIntersectingRoadCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointIntersectingRoadCheckbox.TabIndex = 12
        Me.WaypointIntersectingRoadCheckbox.Text = "Intersecting Road"
        '
        'WaypointCountryCheckbox
        '
        Me.WaypointCountryCheckbox.AutoCheck = False
        Me.WaypointCountryCheckbox.Enabled = False
        Me.WaypointCountryCheckbox.Location = New System.Drawing.Point(201, 174)
        Me.WaypointCountryCheckbox.Name = "WaypointCountryCheckbox"
        Me.WaypointCountryCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointCountryCheckbox.TabIndex = 11
        Me.WaypointCountryCheckbox.Text = "Country"
        '
        'WaypointDepthCheckbox
        '
        Me.WaypointDepthCheckbox.AutoCheck = False
        Me.WaypointDepthCheckbox.Enabled = False
        Me.WaypointDepthCheckbox.Location = New System.Drawing.Point(201, 54)
        Me.WaypointDepthCheckbox.Name = "WaypointDepthCheckbox"
        Me.WaypointDepthCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointDepthCheckbox.TabIndex = 10
        Me.WaypointDepthCheckbox.Text = "Depth"
        '
        'WaypointFacilityNameCheckbox
        '
        Me.WaypointFacilityNameCheckbox.AutoCheck = False
        Me.WaypointFacilityNameCheckbox.Enabled = False
        Me.WaypointFacilityNameCheckbox.Location = New System.Drawing.Point(201, 102)
        Me.WaypointFacilityNameCheckbox.Name = "WaypointFacilityNameCheckbox"
        Me.WaypointFacilityNameCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointFacilityNameCheckbox.TabIndex = 9
        Me.WaypointFacilityNameCheckbox.Text = "Facility name"
        '
        'WaypointCityCheckbox
        '
        Me.WaypointCityCheckbox.AutoCheck = False
        Me.WaypointCityCheckbox.Enabled = False
        Me.WaypointCityCheckbox.Location = New System.Drawing.Point(201, 126)
        Me.WaypointCityCheckbox.Name = "WaypointCityCheckbox"
        Me.WaypointCityCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointCityCheckbox.TabIndex = 8
        Me.WaypointCityCheckbox.Text = "City"
        '
        'WaypointStateCheckbox
        '
        Me.WaypointStateCheckbox.AutoCheck = False
        Me.WaypointStateCheckbox.Enabled = False
        Me.WaypointStateCheckbox.Location = New System.Drawing.Point(201, 150)
        Me.WaypointStateCheckbox.Name = "WaypointStateCheckbox"
        Me.WaypointStateCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointStateCheckbox.TabIndex = 7
        Me.WaypointStateCheckbox.Text = "State"
        '
        'WaypointAddressCheckbox
        '
        Me.WaypointAddressCheckbox.AutoCheck = False
        Me.WaypointAddressCheckbox.Enabled = False
        Me.WaypointAddressCheckbox.Location = New System.Drawing.Point(201, 78)
        Me.WaypointAddressCheckbox.Name = "WaypointAddressCheckbox"
        Me.WaypointAddressCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointAddressCheckbox.TabIndex = 6
        Me.WaypointAddressCheckbox.Text = "Address"
        '
        'WaypointAltitudeCheckbox
        '
        Me.WaypointAltitudeCheckbox.AutoCheck = False
        Me.WaypointAltitudeCheckbox.Enabled = False
        Me.WaypointAltitudeCheckbox.Location = New System.Drawing.Point(201, 30)
        Me.WaypointAltitudeCheckbox.Name = "WaypointAltitudeCheckbox"
        Me.WaypointAltitudeCheckbox.Size = New System.Drawing.Size(147, 21)
        Me.WaypointAltitudeCheckbox.TabIndex = 5
        Me.WaypointAltitudeCheckbox.Text = "Altitude"
        '
        'WaypointDisplayModeCheckbox
        '
        Me.WaypointDisplayModeCheckbox.AutoCheck = False
        Me.WaypointDisplayModeCheckbox.Enabled = False
        Me.WaypointDisplayModeCheckbox.Location = New System.Drawing.Point(15, 159)
        Me.WaypointDisplayModeCheckbox.Name = "WaypointDisplayModeCheckbox"
        Me.WaypointDisplayModeCheckbox.Size = New System.Drawing.Size(150, 21)
        Me.WaypointDisplayModeCheckbox.TabIndex = 4
        Me.WaypointDisplayModeCheckbox.Text = "Display Modes (See list):"
        '
        'WaypointSymbolCheckbox
        '
        Me.WaypointSymbolCheckbox.AutoCheck = False
        Me.WaypointSymbolCheckbox.Enabled = False
        Me.WaypointSymbolCheckbox.Location = New System.Drawing.Point(15, 54)
        Me.WaypointSymbolCheckbox.Name = "WaypointSymbolCheckbox"
        Me.WaypointSymbolCheckbox.Size = New System.Drawing.Size(126, 21)
        Me.WaypointSymbolCheckbox.TabIndex = 3
        Me.WaypointSymbolCheckbox.Text = "Symbols (See list):"
        '
        'WaypointColorCheckbox
        '
        Me.WaypointColorCheckbox.AutoCheck = False
        Me.WaypointColorCheckbox.Enabled = False
        Me.WaypointColorCheckbox.Location = New System.Drawing.Point(15, 108)
        Me.WaypointColorCheckbox.Name = "WaypointColorCheckbox"
        Me.WaypointColorCheckbox.Size = New System.Drawing.Size(126, 21)
        Me.WaypointColorCheckbox.TabIndex = 2
        Me.WaypointColorCheckbox.Text = "Colors (See list):"
        '
        'WaypointCommentCheckbox
        '
        Me.WaypointCommentCheckbox.AutoCheck = False
        Me.WaypointCommentCheckbox.Enabled = False
        Me.WaypointCommentCheckbox.Location = New System.Drawing.Point(15, 30)
        Me.WaypointCommentCheckbox.Name = "WaypointCommentCheckbox"
        Me.WaypointCommentCheckbox.Size = New System.Drawing.Size(126, 21)
        Me.WaypointCommentCheckbox.TabIndex = 1
        Me.WaypointCommentCheckbox.Text = "Comment"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'GPS_Device_Info
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 454)
        Me.Controls.Add(Me.SupportedWaypointFeaturesGroupBox)
        Me.Controls.Add(Me.DeviceInformationGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GPS_Device_Info"
        Me.Text = "GPS Device Information"
        Me.DeviceInformationGroupBox.ResumeLayout(False)
        Me.SupportedWaypointFeaturesGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
