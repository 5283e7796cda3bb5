Option Strict Off
Option Explicit On
Imports MapWinGIS
Imports System.Drawing.Imaging.ImageFormat
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrintDocument
Imports System.Threading
Imports System.Timers.Timer
Imports System.Web
Imports System.ComponentModel
Imports System.Timers
Imports WhaleTrack.Whale.Kestrel.KestrelComm
Imports System.DBNull
Imports StormSource.IO.Devices
Imports StormSource.Gps
Imports StormSource.Logging
Imports StormSource.IO

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MapWinGIS controls and the Windows Forms dialogs need a single-threaded apartment, so Main
    ''' must keep STAThread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Runs until this form closes, and then the process exits. Mono, unlike .NET, aborts and
        ' then waits for the background threads at exit, and the Update_Objects loop resumes past
        ' every abort; Mono's Application.Run may also never return after the form has closed. So
        ' the process is ended when the form has closed.
        Dim MainForm As New WhaleTrack
        AddHandler MainForm.FormClosed, Sub() End
        System.Windows.Forms.Application.Run(MainForm)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Must run whether or not disposing is set, so the base form releases its own handle.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
#End Region

    ''' <summary>
    ''' Stays Nothing until assigned, unlike LastShipPoint and CurPt, which get objects as soon as
    ''' the form is built.
    ''' </summary>
    Private LastPt As MapWinGIS.Point
    Private LastShipPoint As New MapWinGIS.Point
    Private CurPt As New MapWinGIS.Point
    Private ISLastPt As Boolean = False
    Private DoENVTime As Boolean = False
    Private KestrelOpen As Boolean = False
    Dim AddShipPoint As Boolean = False
    Dim MovingShip As Boolean = True
    Dim MaxArrayHandle As Integer = 0
    Dim ArrayMapHandle As Integer = -999
    Dim IshOPEN As Boolean = False
    Dim CurLegId As Integer = 0
    Dim FirstGPSPt As Boolean = True
    Dim TmpExtents As New MapWinGIS.Extents
    Dim IncEstPts As Integer = 1
    Dim ToggleTrack As Boolean = False
    ''' <summary>
    ''' Only the time of day, 1 h 30 min, is set here, so any date part should not be relied on.
    ''' </summary>
    Dim AcoustLineTime As DateTime = CDate("01:30:00")
    Dim ISHEAD As Boolean = False
    Dim DepthOpen As Boolean = False

    Dim IDPoint As Boolean = False
    Dim PTSizeChange As Boolean = False
    Dim CColor As Boolean = False
    Dim SymSel As Boolean = False
    Dim DoBColor As Boolean = False
    Dim SendOnce As Boolean = False
    ''' <summary>
    ''' Runs with the other field initializers, before InitializeComponent, so a failed host lookup
    ''' throws out of the constructor.
    ''' </summary>
    Dim MyIPName As String = System.Net.Dns.GetHostName()
    Dim EnergizeGPS As Boolean = False

End Class
End Namespace
