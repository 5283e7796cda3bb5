Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' AxIO and the IO control stand-in: a port "COMn" reaches the TCP address in WHALETRACK_COMn.
''' </summary>
Public Class AxIOTests

    ''' <summary>Listens on a free 127.0.0.1 port and maps portName's WHALETRACK_ variable to it.</summary>
    Private Shared Function MapPort(ByVal portName As String) As TcpListener
        ' Port 0 lets the system choose a free port, and the listener is started first so that
        ' LocalEndpoint holds the port it is actually bound to.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Environment.SetEnvironmentVariable("WHALETRACK_" & portName, "127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Return listener
    End Function

    Private Shared Sub Send(ByVal s As NetworkStream, ByVal data As String)
        ' ASCII gives one byte per character, so the byte counts the tests expect match the string
        ' lengths.
        Dim b() As Byte = Text.Encoding.ASCII.GetBytes(data)
        s.Write(b, 0, b.Length)
    End Sub

    <Fact>
    Public Sub OpenWriteAndReadTilEndStringOrTimeout()
        Dim listener As TcpListener = MapPort("COM7")
        Using io As New AxIOLib.AxIO
            ' Open returns a non-zero value on success. The serial settings string is passed even
            ' though the bytes travel over TCP.
            Assert.NotEqual(0, io.Open("COM7:", "baud=9600 parity=N data=8 stop=1"))
            ' AcceptTcpClient blocks until a client connects, so it can only follow io.Open, which
            ' makes the connection.
            Using peer As TcpClient = listener.AcceptTcpClient()
                Dim s As NetworkStream = peer.GetStream()
                ' Only the 4 characters counted are written: "D?" and LF CR. The trailing "unsent"
                ' must never reach the peer.
                Assert.Equal(4, io.WriteData("D?" & vbLf & vbCr & "unsent", 4))
                Dim got(3) As Byte, n As Integer
                ' A TCP read can return fewer bytes than asked for, so the loop adds up partial
                ' reads until all 4 have arrived.
                Do
                    n += s.Read(got, n, 4 - n)
                Loop While n < 4
                Assert.Equal("D?" & vbLf & vbCr, Text.Encoding.ASCII.GetString(got))

                Send(s, "D=12" & vbCrLf & "> more")
                ' The returned text stops at the ">" of the end string. The following space stays
                ' unread, as the next ReadTil shows by returning " more".
                Assert.Equal("D=12" & vbCrLf & ">", io.ReadTil(vbCrLf & "> ", 3, 2000, 100))
                ' No end string arrives: what came before the timeout.
                Assert.Equal(" more", io.ReadTil("ok", 2, 300, 100))
            End Using
            io.Close()
        End Using
        ' Stopping the listener releases its port once the test is over.
        listener.Stop()
    End Sub

    <Fact>
    Public Sub OpenWithoutPortSettingReturnsZero()
        ' Clearing the variable removes any mapping for COM9, so Open has no address and must
        ' return 0 rather than throw.
        Environment.SetEnvironmentVariable("WHALETRACK_COM9", Nothing)
        Using io As New AxIOLib.AxIO
            Assert.Equal(0, io.Open("COM9:", ""))
        End Using
    End Sub

    ''' <summary>
    ''' Arriving bytes raise IOQueueEvent through AxIOEventMulticaster with the count waiting, on the
    ''' thread of the window holding the control.
    ''' </summary>
    <Fact>
    Public Sub IOQueueEventReportsWaitingBytesOnTheWindowThread()
        Dim listener As TcpListener = MapPort("COM8")
        UiHelper.Run(Sub()
                         ' The form and control are created inside the delegate given to
                         ' UiHelper.Run, so InvokeRequired in the handler is measured against that
                         ' thread.
                         Using f As New Form, io As New AxIOLib.AxIO
                             ' -1 means no event has arrived yet; the wait below ends once the
                             ' handler has set a count.
                             Dim count As Integer = -1, onThread As Boolean
                             AddHandler io.IOQueueEvent, Sub(sender, e)
                                                             count = e.numCharsInputQue
                                                             onThread = Not io.InvokeRequired
                                                         End Sub
                             f.Controls.Add(io)
                             f.Show()
                             Assert.NotEqual(0, io.Open("COM8", ""))
                             Using peer As TcpClient = listener.AcceptTcpClient()
                                 ' Six characters plus CR LF make the 8 bytes the event must
                                 ' report.
                                 Send(peer.GetStream(), "12.5,M" & vbCrLf)
                                 Assert.True(UiHelper.WaitFor(Function() count >= 0))
                                 Assert.Equal(8, count)
                                 Assert.True(onThread)
                                 ' The event only reports the count and consumes nothing, so
                                 ' ReadData still returns all 8 bytes.
                                 Assert.Equal("12.5,M" & vbCrLf, io.ReadData(2000))
                             End Using
                             io.Close()
                         End Using
                     End Sub)
        listener.Stop()
    End Sub

    ''' <summary>The IO control's event provider: removing a handler none was added for leaves it as it is.</summary>
    <Fact>
    Public Sub EventProviderRemoveWithNoHandlerAdded()
        ' The event provider type is looked up by name in the assembly that defines IOLib.IIoPort.
        Dim t As Type = GetType(IOLib.IIoPort).Assembly.GetType("IOLib._DIOEvents_EventProvider")
        Dim provider As Object = Activator.CreateInstance(t, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public, Nothing, New Object() {Nothing}, Nothing)
        For Each name As String In New String() {"remove_IOPeriodicEvent", "remove_IOQueueEvent", "remove_IOCompleteEvent", "remove_IOStatusEvent"}
            ' Each remove accessor is given Nothing; the test passes when none of them throws.
            t.GetMethod(name).Invoke(provider, New Object() {Nothing})
        Next
    End Sub

End Class
