Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.Net.Sockets

Partial Module SYSMOD

    ''' <summary>
    ''' One link to another WhaleTrack station from the OUTPUT_IP list ("ip:port"); the flags say which
    ''' kinds of record are sent to it (ServClient.Load_ClientData, SendStringToAllClients).
    ''' </summary>
    Public Structure ServerLink
        Public Name As String
        Public IP As String
        Public Port As String
        Public Connected As Boolean
        Public Acoustics As Boolean
        Public Chat As Boolean
        Public Comment As Boolean
        Public Effort As Boolean
        Public Environmental As Boolean
        Public Estimated_Position As Boolean
        Public Visual As Boolean
        Public GPS As Boolean
        Public structSocket As TcpClient
        Public structThread As Thread
    End Structure

    ''' <summary>
    ''' One link to an Ishmael station from the ISHMAEL_IP list ("ip:port").
    ''' </summary>
    Public Structure IshmaelLink
        Public IP As String
        Public Port As String
        Public Name As String
        Public Connected As Boolean
        Public RequestedUTC As Boolean
        Public Ishmael_Version As Single
        Public structSocket As TcpClient
        Public structThread As Thread
    End Structure

    Public Servs() As ServerLink
    Public IshIPs() As IshmaelLink

End Module
