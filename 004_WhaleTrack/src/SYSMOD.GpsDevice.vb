Option Strict Off
Option Explicit On

Partial Module SYSMOD

    ''' <summary>
    ''' The GPS device details: the main form copies them from the receiver on its device events
    ''' (UpdateDeviceInformation) and GPS_Device_Info shows them.
    ''' </summary>
    Public Structure GPSDeviceInfo
        Public Manufactor As String
        Public DeviceName As String
        Public SoftwareVersion As String
        Public Protocol As String
        Public BatteryLife As String
        Public SupportsWayPointAddress As Boolean
        Public SupportsWayAltitude As Boolean
        Public SupportsWaypointCity As Boolean
        Public SupportsWaypointColor As Boolean
        Public SupportsWaypointComment As Boolean
        Public SupportsWaypointCountry As Boolean
        Public SupportsWayIntersectingRoad As Boolean
        Public SupportsWayDepth As Boolean
        Public SupportsWayDisplaymode As Boolean
        Public SupportsWayFacility As Boolean
        Public SupportsWaypointState As Boolean
        Public SupportsWaypointSymbol As Boolean
        Public WayPointSymbols() As Object
        Public WayPointColors() As Object
        Public WayPointDisplayMode() As Object
    End Structure

    Public Device_Info As GPSDeviceInfo

    ''' <summary>
    ''' True while the GPS has a fix (set on each LocalTimeTimer tick); sent to peers in the UTC update.
    ''' </summary>
    Public GPS_Connected As Boolean

    ''' <summary>
    ''' When set, every NMEA sentence received is relayed to the network clients.
    ''' </summary>
    Public GPSSend As Boolean

End Module
