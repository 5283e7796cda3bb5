Option Strict Off
Option Explicit On

''' <summary>
''' Globals shared by every form. The geodesy helpers, GPS globals, NEW_SHIP_FILE and the network
''' link arrays are in SYSMOD.Geodesy.vb, SYSMOD.GpsDevice.vb, SYSMOD.ShipFile.vb and
''' SYSMOD.NetworkLinks.vb.
''' </summary>
Partial Module SYSMOD

    ''' <summary>
    ''' The one settings file (SYSDB.mdb) and the one data file; WhaleTrack_Load opens both.
    ''' </summary>
    Public SysDB As New SysDBB
    Public DataDB As New DataDBB

    ''' <summary>
    ''' The program's folder, as WhaleTrack_Load works it out for SYSDB.mdb.
    ''' </summary>
    Public APPPATH As String = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.ToString

    ''' <summary>
    ''' Set by the settings window: DoUpdate reloads the map layers and UPDATESERVER resets the
    ''' server connection on the main window's next activation.
    ''' </summary>
    Public DoUpdate As Boolean
    Public UPDATESERVER As Boolean

End Module
