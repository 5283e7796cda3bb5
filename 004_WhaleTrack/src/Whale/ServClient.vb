' Connects this WhaleTrack station to its peers over TCP from a hidden form. A listener accepts
' peers and parses their semicolon-separated, CRLF-ended messages into records. Outgoing links
' dial the OUTPUT_IP list to forward local records, filtered per peer, and dial the ISHMAEL_IP
' list for handshake, UTC and bearing or position messages. Each accepted or dialed connection
' runs on its own thread, which stores only the newest parsed record in a field and raises a flag;
' Timer1_Tick, on the UI thread, hands that record to MainWindow. infoChecker must set MainWindow
' before Show raises Load, and every close path sends "disconnected" before sockets close.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Namespace Whale
''' <summary>
''' Shared state lives in plain fields that both the socket threads and the UI thread read and
''' write; SyncLock Me is taken only around the hashtable additions and inside the close helpers'
''' Catch blocks.
''' </summary>
Public Class ServClient

    ' === start of data allocation for manual control ===
    Private Structure ClientData
        ''' <summary>
        ''' One accepted connection, stored boxed in dataHolder or ISHdataHolder under its connect
        ''' id; being a Structure, reading an entry back gives a copy.
        ''' </summary>
        Public Name As String
        Public IP As String
        Public Port As String
        Public Connected As Boolean
        ''' <summary>
        ''' The socket is closed and the thread aborted by CloseTheThread or CloseISHThread.
        ''' </summary>
        Public structSocket As Socket
        Public structThread As Thread
    End Structure
    ''' <summary>
    ''' Resolved once when the form is built; Reset_Server reads the host name, address and port
    ''' again.
    ''' </summary>
    Private MyIPName As String = System.Net.Dns.GetHostName
    ''' <summary>
    ''' The first address DNS returns for the host name. The listener binds to it, and it goes to
    ''' peers in "connected" and "disconnected" messages, so a peer must list this machine under
    ''' this same address.
    ''' </summary>
    Private MyIP As String = System.Net.Dns.Resolve(MyIPName).AddressList(0).ToString
    ''' <summary>
    ''' Port text from the SERVER_PORT preference; under Option Strict Off it converts to the
    ''' listener's Integer port.
    ''' </summary>
    Private MyPort As String = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.SERVER_PORT)
    ''' <summary>
    ''' Set by infoChecker before Load runs; every parsed record, the connection table and the
    ''' status text go to it.
    ''' </summary>
    Private MainWindow As WhaleTrack 'The WhaleTrack Class
    Private ServLsn As TcpListener 'The Server for the WhaleTrack program
    Private ServThd As Thread 'The Server Listening thread
    Private IshServLsn As TcpListener 'The Server for the WhaleTrack program
    Private IshServThd As Thread 'The Server Listening thread
    ''' <summary>
    ''' Both counters start at -1 so the first Interlocked.Increment gives id 0; each id keys its
    ''' hashtable entry and names the client's thread.
    ''' </summary>
    Private connectId As Long = -1
    Private ISHconnectId As Long = -1
    ''' <summary>
    ''' Connect id to ClientData for clients accepted by WaitingForClient; entries are added on the
    ''' accept thread and removed by CloseTheThread.
    ''' </summary>
    Private dataHolder As New Hashtable
    ''' <summary>
    ''' The same, for connections accepted by the Ish listener and served by PseudoIsh.
    ''' </summary>
    Private ISHdataHolder As New Hashtable
    ''' <summary>
    ''' Each flag below is set by a socket thread after it stores a record, and cleared by
    ''' Timer1_Tick once the record has been passed on.
    ''' </summary>
    Private DoTUpdate As Boolean = False 'True if need to update datagrid
    Private AcousticUpdate As Boolean = False
    Private VisualUpdate As Boolean = False
    Private EPosUpdate As Boolean = False
    Private CommentUpdate As Boolean = False
    Private EffortUpdate As Boolean = False
    Private ENVUpdate As Boolean = False
    Private GPSUpdate As Boolean = False
    Private ISHUpdate As Boolean = False
    ''' <summary>
    ''' Read by Timer1_Tick together with ISHData to tell a bearing from a position.
    ''' </summary>
    Private NewBearing As Boolean = True 'if False is NewPosition
    ''' <summary>
    ''' Each of these holds only the newest record of its type until the next tick.
    ''' </summary>
    Private ACData As DataDBB.ACOUST_PARAM
    Private VData As DataDBB.Visual_Data
    Private ESTPos As DataDBB.EstPos
    Private CommentData As DataDBB.Comment_Data
    Private EffortData As DataDBB.Effort_Data
    Private ENVData As DataDBB.Env_Data
    Private GPSString As String
    ''' <summary>
    ''' Every field of every outgoing message is followed by Delim, so splitting a message on it
    ''' leaves the end string as its last field.
    ''' </summary>
    Private Delim As String = ";" 'Delimeter to be used in socket connection
    Private EndStr As String = vbCrLf 'End string character for socket connection
    Private WTVersion As Single 'Version of WhaleTrack
    Private UtcRequest As Boolean = False 'Did the Ishmael ask for UTC yet?
    ''' <summary>
    ''' Counts every utcupdate received on the Ish listener, across all its connections together.
    ''' </summary>
    Private NumUTC As Integer = 0
    ''' <summary>
    ''' Set by PseudoIsh to the socket of the connection it serves; Button1 to Button3 send on it,
    ''' so they need one such connection first.
    ''' </summary>
    Private stm As Socket 'Socket for USB port to Ishmael connection
    ''' <summary>
    ''' Reused for each newbearing or newposition message: a member not set by the current message
    ''' keeps its value from an earlier one.
    ''' </summary>
    Private ISHData As DataDBB.ACOUST_PARAM
    ' === end of data allocation for manual control ===

    Private Sub ServClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Handle Thread Exception
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Me.OnThreadException

        ' From here a failing step is skipped and the next one runs, so a listener that can't
        ' start still lets the outgoing links load and start.
        On Error Resume Next
        ' Major part plus minor part over ten: version 2.3 gives 2 + 3/10 = 2.3, while minor part
        ' 12 gives 2 + 1.2 = 3.2.
        WTVersion = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart + _
        FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart / 10
        ' Servs and IshIPs must be loaded before CheckTheServers and CheckIshmaelServers walk
        ' them. WhaleTrackIPTable comes last and needs MainWindow, which infoChecker sets before Show
        ' raises Load.
        Start_Server(MyIP, MyPort)
        Load_ClientData()
        Load_IshmaelData()
        CheckTheServers()
        CheckIshmaelServers()
        WhaleTrackIPTable() 'update datagrid
    End Sub

    ''' <summary>
    ''' Opens a second listener that answers as the Ish side of the handshake (see ReadISHIncoming);
    ''' its accept loop runs on the ISHSERVTHREAD thread.
    ''' </summary>
    Private Sub Start_ISH_PSEDUO_Server(ByVal inIPAdd As String, ByVal inPort As String)
        IshServLsn = New TcpListener(System.Net.IPAddress.Parse(inIPAdd), inPort)
        IshServLsn.Start()
        UpdateServerStatus("Ishmael Listening...")
        IshServThd = New Thread(New ThreadStart(AddressOf WaitingForWTClient))
        IshServThd.Name = "ISHSERVTHREAD"
        IshServThd.Start()
    End Sub

    ''' <summary>
    ''' Accept loop for that listener, mirroring WaitingForClient: it blocks in AcceptSocket,
    ''' records the socket under a new id and starts PseudoIsh for it. sockData is reused on every
    ''' pass; since Add stores a boxed copy, earlier entries keep their own socket and thread.
    ''' </summary>
    Public Sub WaitingForWTClient()
        'Define Server listening thread
        Dim sockData As ClientData
        Do
            sockData.structSocket = IshServLsn.AcceptSocket
            Interlocked.Increment(ISHconnectId)
            sockData.structThread = New Thread(AddressOf PseudoIsh)
            ' The thread name is the id as text.
            sockData.structThread.Name = ISHconnectId
            SyncLock Me
                sockData.Connected = True
                ISHdataHolder.Add(ISHconnectId, sockData)
            End SyncLock
            sockData.structThread.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Serves one connection of the Ish listener: each receive is split on CRLF, each piece goes to
    ''' ReadISHIncoming and any non-empty reply is sent back; the "wtdisconnect" sentinel or a
    ''' zero-length receive ends the loop and closes the connection.
    ''' </summary>
    Public Sub PseudoIsh()
        'Reads incoming sockets and installs it onto a thread
        Dim realId As Long = ISHconnectId
        Dim sockData As ClientData = ISHdataHolder(realId)
        ' Pointing stm at this socket is what lets the test buttons reach this connection.
        stm = sockData.structSocket
        Dim Readed As Integer = 0
        Dim i As Integer
        Do
            If stm.Connected Then
                Dim ibytes(10000) As Byte
                Try
                    ' Receive blocks until data comes; it returns 0 once the peer has shut down
                    ' its side.
                    Readed = stm.Receive(ibytes, ibytes.Length, SocketFlags.None)
                    If Readed > 0 Then
                        Dim operbuf As String = System.Text.Encoding.ASCII.GetString(ibytes)
                        Dim buff() As String = Split(operbuf, EndStr)
                        For i = 0 To UBound(buff)
                            operbuf = buff(i)
                            Dim outString As String = ReadISHIncoming(operbuf, realId)
                            If outString <> "" Then
                                Select Case outString
                                    ' ReadISHIncoming returns this only as a sentinel; it is never
                                    ' sent.
                                    Case "wtdisconnect"
                                        Exit Do
                                    Case Else
                                        Dim tData() As Byte = System.Text.Encoding.ASCII.GetBytes(outString)
                                        stm.Send(tData, tData.Length, SocketFlags.None)
                                End Select
                            End If
                        Next i
                    Else
                        Exit Do
                    End If
                Catch ex As Exception
                    ' After an error the loop goes on as long as the socket still reports
                    ' connected.
                    AddToLog("READ ERROR " & ex.ToString)
                    If Not stm.Connected Then
                        Exit Do 'Close this thread
                    End If
                End Try
            End If
        Loop
        Me.CloseISHThread(realId)
    End Sub

    ''' <summary>
    ''' Handles one CRLF-free piece from PseudoIsh and returns the reply to send, or an empty
    ''' string. The first field is compared in lower case, so "WTConnecting" and "wtconnecting" are
    ''' the same command.
    ''' </summary>
    Private Function ReadISHIncoming(ByVal inStr As String, ByVal inRealID As Long) As String
        Dim outString As String = ""
        Dim tSock As ClientData = ISHdataHolder(inRealID)
        ' Any runtime error, such as a missing field, jumps to skip, which shows the string in the
        ' status label and resumes at the statement after the one that failed.
        On Error GoTo skip
        If inStr <> "" Then
            AddToLog("Ishmael Received - " & inStr & " FROM " & tSock.IP & ":" & tSock.Port)
            'Split string into array
            Dim strlist() As String = Split(inStr, Delim)

            'Decide what to do with string
            Select Case LCase(strlist(0))
                Case "wtconnecting"
                    ' With WTVersion 2.3 the reply is "IshConnected;2.3;" followed by CRLF.
                    outString = "IshConnected" & Delim & WTVersion & Delim & EndStr
                Case "wtconnected"
                    tSock.Connected = True
                Case "wtdisconnect"
                    outString = "wtdisconnect"
                Case "utcupdate"
                    ' NumUTC grows on every utcupdate, whether or not field 1 is "true". "okutc"
                    ' is returned only when field 1 is "true" in any case and more than ten have
                    ' been counted, so the eleventh utcupdate is the first that can be answered.
                    NumUTC += 1
                    If LCase(strlist(1)) = "true" And NumUTC > 10 Then
                        outString = "okutc"
                    End If
            End Select
        End If
        ReadISHIncoming = outString
        Exit Function
skip:
        UpdateServerStatus("Ishmael ERROR-Input String- " & inStr & vbCrLf & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Closes one Ish listener connection by closing its socket and aborting its thread; the entry
    ''' leaves ISHdataHolder only in the Catch block.
    ''' </summary>
    Private Sub CloseISHThread(ByVal realId As Long)
        Dim tSock As ClientData = ISHdataHolder(realId)
        Try
            tSock.Connected = False
            DoTUpdate = True
            tSock.structSocket.Close()
            tSock.structSocket = Nothing
            ' Called from the connection's own PseudoIsh thread, this Abort ends the calling
            ' thread. The ThreadAbortException is caught below, so the Catch block logs and
            ' removes the entry, and the exception is raised again at the end of the Catch.
            tSock.structThread.Abort()
            tSock.structThread = Nothing
        Catch ex As Exception
            SyncLock Me
                UpdateServerStatus("Close Thread Error: " & ex.Message)
                ISHdataHolder.Remove(realId)
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection with id 0, the first one the Ish listener accepted.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        CloseISHThread(0)
    End Sub

    ''' <summary>
    ''' Sends a fixed NewBearing test message on stm, with the bearing from TextBox1 or else 58.3.
    ''' ReadIshServers reads it as: bearing, record start 1104516001 and end 1104516234, frequencies
    ''' 25.345 and 50.678, ambiguous (1), file cetac.wav, one phone in two dimensions at 50.5, -100,
    ''' then quality 10, speed 1500.890, method beamforming and tag finwhale.7.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'This is pretend Button press
        UtcRequest = False
        Dim tDrift As Single
        If IsNumeric(TextBox1.Text) Then
            tDrift = CSng(TextBox1.Text)
        Else
            tDrift = 58.3
        End If
        ' It ends with Delim then EndStr, so the receiver's split on CRLF and then on Delim gives
        ' 17 fields, UBound 16, above the limit of 14 that newbearing checks.
        Dim tStr As String = "NewBearing" & Delim & tDrift & Delim & "1104516001" & Delim & "1104516234" & Delim & _
        "25.345" & Delim & "50.678" & Delim & "1" & Delim & "cetac.wav" & Delim & "1" & Delim & "2" & Delim & "50.5" & _
        Delim & "-100" & Delim & "10" & Delim & "1500.890" & Delim & "beamforming" & _
        Delim & "finwhale.7" & Delim & EndStr
        Dim Data() As Byte = System.Text.Encoding.ASCII.GetBytes(tStr)
        stm.Send(Data, Data.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sends a fixed NewPosition test message on stm: two dimensions, X from TextBox2 (else 22) and
    ''' Y from TextBox3 (else 100), then the same recording, phone and bearing fields as Button2
    ''' without the bearing and ambiguity fields. Split on Delim it has UBound 17, above the limit
    ''' of 15 that newposition checks.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        UtcRequest = False
        Dim tStr As String
        Dim stdout As Byte()
        Dim X, Y As Single
        If IsNumeric(TextBox2.Text) Then
            X = CSng(TextBox2.Text)
        Else
            X = 22.0
        End If
        If IsNumeric(TextBox3.Text) Then
            Y = CSng(TextBox3.Text)
        Else
            Y = 100.0
        End If
        tStr = "NewPosition" & Delim & "2" & Delim & X & Delim & Y & Delim & "1104516001" & Delim & "1104516234" & Delim & _
        "25.345" & Delim & "50.678" & Delim & "cetac.wav" & Delim & "1" & Delim & "2" & Delim & "50.5" & Delim & _
        "-100" & Delim & "10" & Delim & "1500.890" & Delim & "beamforming" & _
        Delim & "finwhale.7" & Delim & EndStr
        stdout = System.Text.Encoding.ASCII.GetBytes(tStr)
        stm.Send(stdout, stdout.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Asks for UTC on stm. ReadIshServers answers a UTCRequest by setting RequestedUTC for that
    ''' link, after which Timer1_Tick sends a UTCUpdate on every tick until "utcok" arrives.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A click before any connection, when stm is Nothing, does nothing because of this
        ' handler.
        On Error Resume Next
        UtcRequest = False
        Dim tStr As String = "UTCRequest" & Delim & EndStr
        Dim Data() As Byte = System.Text.Encoding.ASCII.GetBytes(tStr)
        stm.Send(Data, Data.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Rebuilds Servs from the OUTPUT_IP list: each entry is "host:port", and the whole entry is
    ''' the key for its per-type send flags. An entry "hostA:5000" gives IP "hostA" and Port "5000";
    ''' an entry without a colon fails at tstrArr(1), and the error reaches Load, which then skips
    ''' the rest of this method.
    ''' </summary>
    Private Sub Load_ClientData()
        'Load CLient Data from sysdb
        Dim tArr() As String = SysDB.Get_STRING_PARA(SysDBB.PARA_TYPE.OUTPUT_IP)
        ReDim Servs(UBound(tArr))
        For i = 0 To UBound(tArr)
            Dim tstrArr() As String = Split(tArr(i), ":")
            Servs(i).IP = tstrArr(0)
            Servs(i).Port = tstrArr(1)
            Servs(i).Connected = False
            ' These flags decide which message types SendStringToAllClients passes to this peer.
            Servs(i).Acoustics = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_ACOUSTICS)
            Servs(i).Chat = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_CHAT)
            Servs(i).Comment = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_COMMENT)
            Servs(i).Effort = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_EFFORT)
            Servs(i).Environmental = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_ENVIRONMENTAL)
            Servs(i).Estimated_Position = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_ESTPOS)
            Servs(i).Visual = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_VISUAL)
            Servs(i).GPS = SysDB.GET_BOOLEAN_PARA(SysDBB.PARA_TYPE.OUTPUT_IP, tArr(i), SysDBB.PARA_TYPE_BOOLEAN.SEND_GPS)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds IshIPs from the ISHMAEL_IP list the same way, with no send flags; every entry
    ''' starts unconnected and without a UTC request.
    ''' </summary>
    Private Sub Load_IshmaelData()
        'Load IshmaelData from sysdb
        Dim tArr() As String = SysDB.Get_STRING_PARA(SysDBB.PARA_TYPE.ISHMAEL_IP)
        ReDim IshIPs(UBound(tArr))
        For i = 0 To UBound(tArr)
            Dim tstrArr() As String = Split(tArr(i), ":")
            IshIPs(i).IP = tstrArr(0)
            IshIPs(i).Port = tstrArr(1)
            IshIPs(i).Connected = False
            IshIPs(i).RequestedUTC = False
        Next
    End Sub


    ''' <summary>
    ''' Windows Forms raises Application.ThreadException for unhandled exceptions on its UI thread;
    ''' the exception is logged, and a failure of the logging itself is swallowed. Exceptions on the
    ''' socket threads don't come here.
    ''' </summary>
    Public Sub OnThreadException(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        Try
            AddToLog("Thread Exception: " & t.Exception.ToString)
        Catch
            Try
            Finally
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs as the form closes. Peers are told first, while the sockets are still open, then all
    ''' three kinds of link are closed, and last the accept thread and listener stop. An exception
    ''' is swallowed so the form still closes.
    ''' </summary>
    Private Sub ServClient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim tStr As String = "disconnected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & vbCrLf 'idstr
        Try 'Dispose of all viariables
            ' Outgoing links first, then accepted clients with the same text, then the Ish links.
            Send_Disconnecting_To_Clients()
            SendFromServerToClients(tStr)
            Send_Ishmael_Discconnect()
            CloseALLClients()
            CloseALLFromServer()
            CloseALLIshConnections()
            If Not ServThd Is Nothing Then ServThd.Abort() 'WaitingForClient thread
            ServThd = Nothing
            If Not ServLsn Is Nothing Then
                ServLsn.Stop() 'Stop Listening
                ServLsn = Nothing
            End If
            If Not dataHolder Is Nothing Then
                dataHolder.Clear()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CloseRemainThreads()
        For i As Integer = 0 To 50
            Try
                Dim tThrd As Threading.Thread = Thread.CurrentThread
                If Not tThrd Is Nothing Then
                    tThrd.Abort()
                    tThrd = Nothing
                End If
            Catch ex As Threading.ThreadAbortException
                AddToLog(ex.ToString)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Public close path without the Ish steps. The accept thread is aborted first so no new client
    ''' joins while the others are told and closed; On Error Resume Next lets each later step run if
    ''' ServThd or ServLsn is already Nothing.
    ''' </summary>
    Public Sub SendClosing()
        Dim tStr As String = "disconnected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & vbCrLf 'idstr
        On Error Resume Next
        ServThd.Abort()
        ServThd = Nothing
        Send_Disconnecting_To_Clients()
        SendFromServerToClients(tStr)
        CloseALLClients()
        CloseALLFromServer()
        ServLsn.Stop()
        ServLsn = Nothing
        dataHolder.Clear()
    End Sub

    ''' <summary>
    ''' Builds a new table from Servs and IshIPs on each call and hands it to MainWindow: one row
    ''' per outgoing peer with its send flags, then one per Ish link with every flag False. It runs
    ''' on the UI thread, from Load, from Timer1_Tick after DoTUpdate, and from Try_Connect and
    ''' Try_Disconnect.
    ''' </summary>
    Private Sub WhaleTrackIPTable()
        Dim tDataTable As New DataTable
        tDataTable.Columns.Add(New DataColumn("Name", GetType(String)))
        tDataTable.Columns.Add(New DataColumn("IP", GetType(String)))
        tDataTable.Columns.Add(New DataColumn("PORT", GetType(String)))
        tDataTable.Columns.Add(New DataColumn("Connected", GetType(String)))
        tDataTable.Columns.Add(New DataColumn("Acoustics", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("Visual", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("Comments", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("Environmental", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("Effort", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("Chat", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("EstPos", GetType(Boolean)))
        tDataTable.Columns.Add(New DataColumn("GPS", GetType(Boolean)))
        Dim tRow As DataRow
        'Update WT clients
        For i As Integer = 0 To UBound(Servs)
            tRow = tDataTable.NewRow
            tRow.Item(0) = Servs(i).Name
            tRow.Item(1) = Servs(i).IP
            tRow.Item(2) = Servs(i).Port
            ' The Connected column is a String, so the Boolean lands as its text, such as "True".
            tRow.Item(3) = Servs(i).Connected
            tRow.Item(4) = Servs(i).Acoustics
            tRow.Item(5) = Servs(i).Visual
            tRow.Item(6) = Servs(i).Comment
            tRow.Item(7) = Servs(i).Environmental
            tRow.Item(8) = Servs(i).Effort
            tRow.Item(9) = Servs(i).Chat
            tRow.Item(10) = Servs(i).Estimated_Position
            tRow.Item(11) = Servs(i).GPS
            tDataTable.Rows.Add(tRow)
        Next
        'Update Ishmael Connections
        For i As Integer = 0 To UBound(IshIPs)
            tRow = tDataTable.NewRow
            ' Ish rows are named by 1-based position: IshIPs(0) shows as "Ishmael 1".
            tRow.Item(0) = "Ishmael " & i + 1
            tRow.Item(1) = IshIPs(i).IP
            tRow.Item(2) = IshIPs(i).Port
            tRow.Item(3) = IshIPs(i).Connected
            tRow.Item(4) = False
            tRow.Item(5) = False
            tRow.Item(6) = False
            tRow.Item(7) = False
            tRow.Item(8) = False
            tRow.Item(9) = False
            tRow.Item(10) = False
            tRow.Item(11) = False
            tDataTable.Rows.Add(tRow)
        Next
        MainWindow.UpdateIPDatatable(tDataTable)
    End Sub

    Public Sub infoChecker(ByVal formOne As WhaleTrack)
        MainWindow = formOne
        ' Show raises Load, which starts the listener and the outgoing links. The window then
        ' stays hidden. MainWindow must be assigned before this call.
        Me.Show()
        ' Show creates the window handle that AddToLog and UpdateServerStatus need for
        ' BeginInvoke; the form then stays hidden while its sockets run.
        Me.Visible = False
        MainWindow.Focus()
    End Sub

    ''' <summary>
    ''' Binds to inIPAdd, but the port comes from the MyPort field; WaitingForClient then runs on
    ''' the SERVTHREAD thread.
    ''' </summary>
    Private Sub Start_Server(ByVal inIPAdd As String, ByVal inPort As String)
        UpdateServerStatus("Starting Server")
        ServLsn = New TcpListener(System.Net.IPAddress.Parse(inIPAdd), MyPort)
        ServLsn.Start()
        AddToLog("Server Listening at: " & ServLsn.LocalEndpoint.ToString)
        UpdateServerStatus("Listening...")
        ServThd = New Thread(New ThreadStart(AddressOf WaitingForClient))
        ServThd.Name = "SERVTHREAD"
        ServThd.Start()
    End Sub

    ''' <summary>
    ''' Aborts the accept thread, then tells and closes every accepted client. It then reads the
    ''' host name, address and SERVER_PORT preference again and starts a new listener, so a changed
    ''' port takes effect. Outgoing and Ish links are left as they are.
    ''' </summary>
    Public Sub Reset_Server()
        UpdateServerStatus("Resetting Server")
        'Stop the Connection Listening
        Dim tStr As String = "disconnected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & EndStr 'idstr
        ServThd.Abort()
        ServThd = Nothing 'WaitingForClient thread
        'Send Disconnecting to all clients
        SendFromServerToClients(tStr)
        'Close all clients
        CloseALLFromServer()
        'Close Server Listener
        ServLsn.Stop() 'Stop Listening
        ServLsn = Nothing
        dataHolder.Clear()
        ' A fresh table; connectId is not reset, so ids keep counting from where they were.
        dataHolder = New Hashtable
        MyIPName = System.Net.Dns.GetHostName
        MyIP = System.Net.Dns.Resolve(MyIPName).AddressList(0).ToString
        MyPort = SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.SERVER_PORT)
        Start_Server(MyIP, MyPort)
    End Sub

    Private Sub UpdateServerStatus(ByVal inString As String)
        ' The network threads call it too: as in AddToLog, the label is set on the window's thread.
        If Label1.InvokeRequired Then
            Try
                Label1.BeginInvoke(New Action(Of String)(AddressOf UpdateServerStatus), inString)
            Catch ex As InvalidOperationException
            End Try
        Else
            Label1.Text = "Server Status: " & inString
        End If
    End Sub

    ''' <summary>
    ''' Accept loop on SERVTHREAD: each client gets the next id, an entry in dataHolder and its own
    ''' ReadSocket thread. The entry is added before the thread starts, so ReadSocket always finds
    ''' it.
    ''' </summary>
    Public Sub WaitingForClient()
        'Define Server listening thread
        Dim sockData As ClientData
        Do
            UpdateServerStatus("Listening...")
            sockData.structSocket = ServLsn.AcceptSocket
            Interlocked.Increment(connectId)
            sockData.structThread = New Thread(AddressOf ReadSocket)
            ' connectId is changed only on this thread, so here it still holds this client's id.
            sockData.structThread.Name = connectId
            SyncLock Me
                sockData.Connected = True
                dataHolder.Add(connectId, sockData)
            End SyncLock
            UpdateServerStatus("New Client")
            sockData.structThread.Start()
        Loop
    End Sub

    Public Sub ReadSocket()
        'Reads incoming sockets and installs it onto a thread
        ' WaitingForClient names the thread with its own connect id; connectId itself may have moved
        ' on to a client accepted since.
        Dim realId As Long = CLng(Thread.CurrentThread.Name)
        Dim sockData As ClientData = dataHolder(realId)
        Dim Readed As Integer = 0
        Dim tSocket As Socket = sockData.structSocket
        Dim rest As String = "" 'a message not yet ended when the last receive stopped
        Do
            If tSocket.Connected Then
                Dim ibytes(10000) As Byte
                Try
                    Readed = tSocket.Receive(ibytes, ibytes.Length, SocketFlags.None)
                    If Readed > 0 Then
                        UpdateServerStatus("Reading Data")
                        'Read in from TCP/IP
                        Dim operbuf As String = rest & System.Text.Encoding.ASCII.GetString(ibytes, 0, Readed)
                        ' Every sender ends a message with Delim and CRLF (a comment may hold a CRLF
                        ' of its own). Each message received goes to ReadIncoming whole, with its
                        ' end; the piece after the last end waits for the next receive.
                        Dim buff() As String = Split(operbuf, Delim & EndStr)
                        ' With rest empty and a receive of "chat;A;hi;" CRLF "comm", the split
                        ' gives "chat;A;hi" and "comm": the first goes on now, and "comm" waits to
                        ' be joined with the rest of its message.
                        rest = buff(UBound(buff))
                        For i As Integer = 0 To UBound(buff) - 1
                            ' Putting Delim and EndStr back gives ReadIncoming the sender's
                            ' layout, in which EndStr is the last field after splitting on Delim;
                            ' the env case looks for it.
                            Dim outString As String = ReadIncoming(buff(i) & Delim & EndStr, realId)
                            If outString <> "" Then
                                Select Case outString
                                    Case "disconnected"
                                        Exit Do 'Close this thread
                                    Case Else
                                        Dim tData() As Byte = System.Text.Encoding.ASCII.GetBytes(outString)
                                        ' A reply, such as "connected" for "cc", goes back on the
                                        ' same socket.
                                        tSocket.Send(tData, tData.Length, SocketFlags.None)
                                End Select
                            End If
                        Next
                    Else
                        Exit Do
                    End If
                Catch ex As Exception
                    AddToLog("READ ERROR " & ex.ToString)
                    If Not tSocket.Connected Then
                        Exit Do 'Close this thread
                    End If
                End Try
            End If
            UpdateServerStatus("Listening")
        Loop
        ' It runs on this thread, so the Abort inside CloseTheThread ends it.
        CloseTheThread(realId)
    End Sub

    ''' <summary>
    ''' Broadcasts one text to every accepted client marked Connected. ASCII encoding turns any
    ''' character above 127 into "?".
    ''' </summary>
    Private Function SendFromServerToClients(ByVal inString As String)
        UpdateServerStatus("Sending Data")
        Try
            Dim Data() As Byte = System.Text.Encoding.ASCII.GetBytes(inString) 'Output buffer
            For Each tSock As ClientData In dataHolder.Values
                ' A failed Send skips only that client; later clients still get the message.
                Try
                    If tSock.Connected Then tSock.structSocket.Send(Data, Data.Length, SocketFlags.None)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Parses one whole message from ReadSocket, keyed on its first field in lower case, and
    ''' returns the text to send back, "disconnected" to end the connection, or an empty string.
    ''' Records are built in a local and stored whole in their field before the flag is set.
    ''' </summary>
    Private Function ReadIncoming(ByVal inStr As String, ByVal inRealID As Long) As String
        Dim outString As String = ""
        Dim tSock As ClientData = dataHolder(inRealID)
        ' A bad field, such as text where CSng wants a number, jumps to skip; Resume Next then
        ' carries on with the next statement, so that member keeps its default, the rest still
        ' parse and the flag is still set.
        On Error GoTo skip
        UpdateServerStatus("Processing")
        If inStr <> "" Then
            AddToLog("Received - " & inStr & " FROM " & tSock.IP & ":" & tSock.Port)
            'Split string into array
            Dim strlist() As String = Split(inStr, Delim)

            'Decide what to do with string
            Select Case LCase(strlist(0))
                ' "cc;name;port;" is a peer's StartClient handshake, and the reply is matched in
                ' that peer's ReadServers. CheckTheServers then retries every outgoing link that
                ' is neither connected nor still waiting for its peer's answer.
                Case "cc"
                    tSock.Name = strlist(1)
                    tSock.IP = MyIP
                    tSock.Port = strlist(2)
                    AddToLog("Client " & tSock.Name & " connected at " & tSock.IP & ":" & tSock.Port)
                    ' The peer's ReadServers marks its link connected only if this MyIP:MyPort
                    ' equals the address in its own list, so both sides must name this machine the
                    ' same way.
                    outString = "connected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & EndStr
                    CheckTheServers() 'start server connections
                Case "chat"
                    AddToLog(strlist(1) & "> " & strlist(2))
                    ' Chat bypasses the timer slots: BeginInvoke queues each line on MainWindow's
                    ' thread, so two lines that arrive within one tick both show.
                    MainWindow.BeginInvoke(New Action(Of String, String)(AddressOf MainWindow.AddToChat), strlist(1), strlist(2))
                Case "disconnected"
                    Dim Hostport() As String = Split(strlist(1), " ")
                    ' This makes ReadSocket leave its loop and close this connection.
                    outString = "disconnected"
                Case "visual"
                    ' Send_Visual_To_Clients writes the type, 25 values and the end field, UBound
                    ' 26; a shorter message is dropped with no error.
                    If UBound(strlist) >= 25 Then
                        Dim tVisual As DataDBB.Visual_Data
                        ' IsDate guards only the date fields; a date that doesn't parse leaves its
                        ' member at its default.
                        If IsDate(strlist(1)) Then tVisual.UTCDate = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tVisual.UTCTime = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tVisual.LocalDate = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tVisual.LocalTime = CDate(strlist(4))
                        tVisual.Sighting_ID = CSng(strlist(5)) 'single
                        tVisual.Latitude_Vessel = CDbl(strlist(6)) 'dbl
                        tVisual.Longitude_Vessel = CDbl(strlist(7)) 'dbl
                        tVisual.Bearing_Vessel = CDbl(strlist(8)) 'dbl
                        tVisual.Speed_Vessel = CDbl(strlist(9)) 'dbl
                        tVisual.Status_Effort = CBool(strlist(10)) 'bool
                        tVisual.ObserverName = strlist(11) 'str
                        tVisual.ObserverLoc = strlist(12) 'str
                        tVisual.EyeHeight = CSng(strlist(13)) 'single
                        tVisual.VisualAid = strlist(14) 'str
                        tVisual.Conv_Factor = CSng(strlist(15)) 'single
                        tVisual.Species = strlist(16) 'str
                        tVisual.Travel_Direction = strlist(17) 'str
                        tVisual.GroupSizeMin = CInt(strlist(18)) 'int
                        tVisual.GroupSizeBest = CInt(strlist(19)) 'int
                        tVisual.GroupSizeMax = CInt(strlist(20)) 'int
                        tVisual.Behavior = strlist(21) 'str
                        tVisual.Reticles = CSng(strlist(22)) 'single
                        tVisual.Bearing_Relative = CSng(strlist(23)) 'single
                        tVisual.Temperature = CSng(strlist(24)) 'single
                        tVisual.Pressure = CSng(strlist(25)) 'single
                        VData = tVisual
                        VisualUpdate = True
                    End If
                Case "acoustics"
                    ' Fields 1 to 41 follow the order of Send_Acoustics_To_Clients.
                    If UBound(strlist) >= 40 Then
                        Dim tAcoust As DataDBB.ACOUST_PARAM
                        If IsDate(strlist(1)) Then tAcoust.DateUTC = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tAcoust.TimeUTC = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tAcoust.DateNow = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tAcoust.TimeNow = CDate(strlist(4))
                        tAcoust.ContactType = strlist(5)
                        tAcoust.ContactID = strlist(6)
                        tAcoust.ContactBearing = CSng(strlist(7))
                        tAcoust.ContactDistance = CSng(strlist(8))
                        tAcoust.ContactStarLat = CDbl(strlist(9))
                        tAcoust.ContactStarLong = CDbl(strlist(10))
                        tAcoust.ContactPortLat = CDbl(strlist(11))
                        tAcoust.ContactPortLong = CDbl(strlist(12))
                        tAcoust.ArrayLat = CDbl(strlist(13))
                        tAcoust.ArrayLong = CDbl(strlist(14))
                        tAcoust.ArrayBearing = CDbl(strlist(15))
                        tAcoust.ShipLat = CDbl(strlist(16))
                        tAcoust.ShipLong = CDbl(strlist(17))
                        tAcoust.ShipBear = CDbl(strlist(18))
                        tAcoust.Bearing_Direction = strlist(19)
                        tAcoust.BearQuality = CSng(strlist(20))
                        tAcoust.LowFreq = CSng(strlist(21))
                        tAcoust.HighFreq = CSng(strlist(22))
                        tAcoust.Method_Bearing = strlist(23)
                        tAcoust.RecordStart = CDbl(strlist(24))
                        tAcoust.RecordEnd = CDbl(strlist(25))
                        tAcoust.RecordFile = strlist(26)
                        tAcoust.SpeedOfSound_MS = CSng(strlist(27))
                        tAcoust.TagInfo = strlist(28)
                        tAcoust.Ambiquity = CBool(strlist(29))
                        tAcoust.CallType = strlist(30)
                        tAcoust.Color = CInt(strlist(31))
                        tAcoust.IshPosition_Dimensions = CInt(strlist(32))
                        tAcoust.IshPosX = CSng(strlist(33))
                        tAcoust.IshPosY = CSng(strlist(34))
                        tAcoust.IshPosZ = CSng(strlist(35))
                        tAcoust.PTSize = CInt(strlist(36))
                        tAcoust.Track = CBool(strlist(37))
                        tAcoust.TrackPort = CBool(strlist(38))
                        tAcoust.Phones_Dimensions = CInt(strlist(39))
                        tAcoust.Phones_Number = CInt(strlist(40))
                        ' Phones_To_Array gets the record after Phones_Dimensions and
                        ' Phones_Number (fields 39 and 40) have been set on it.
                        tAcoust.Phones_XYZ = Phones_To_Array(strlist(41), tAcoust)
                        ACData = tAcoust
                        AcousticUpdate = True
                    End If
                Case "estpos"
                    ' Fields 1 to 12 follow the order of Send_EstPos_To_Clients.
                    If UBound(strlist) >= 8 Then
                        Dim tEstPos As DataDBB.EstPos
                        If IsDate(strlist(1)) Then tEstPos.UTCDate = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tEstPos.UTCTime = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tEstPos.LocalDate = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tEstPos.LocalTime = CDate(strlist(4))
                        tEstPos.Latitude = CDbl(strlist(5))
                        tEstPos.Longitude = CDbl(strlist(6))
                        tEstPos.Ship_Latitude = CDbl(strlist(7))
                        tEstPos.Ship_Longitude = CDbl(strlist(8))
                        tEstPos.Ship_Heading = CDbl(strlist(9))
                        tEstPos.Ship_Speed = CDbl(strlist(10))
                        tEstPos.BearingTOShip = CDbl(strlist(11))
                        tEstPos.Ship_Distance = CDbl(strlist(12))
                        ESTPos = tEstPos
                        EPosUpdate = True
                    End If
                Case "comments"
                    If UBound(strlist) >= 5 Then
                        Dim tCommentData As DataDBB.Comment_Data
                        If IsDate(strlist(1)) Then tCommentData.UTC_Date = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tCommentData.UTC_Time = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tCommentData.Local_Date = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tCommentData.Local_Time = CDate(strlist(4))
                        ' A comment holding Delim is split along with the rest, so only its part
                        ' before the first Delim lands here.
                        tCommentData.Comment = strlist(5)
                        CommentData = tCommentData
                        CommentUpdate = True
                    End If
                Case "efforts"
                    If UBound(strlist) >= 5 Then
                        Dim tEffortData As DataDBB.Effort_Data
                        If IsDate(strlist(1)) Then tEffortData.UTC_Date = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tEffortData.UTC_Time = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tEffortData.Local_Date = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tEffortData.Local_Time = CDate(strlist(4))
                        tEffortData.Effort_Msg = strlist(5)
                        EffortData = tEffortData
                        EffortUpdate = True
                    End If
                Case "env"
                    ' Fields 1 to 18 are fixed; from field 19 come the name and value pairs
                    ' written by Send_Environmental_To_Clients, up to the EndStr field.
                    If UBound(strlist) >= 18 Then
                        Dim tEnvData As DataDBB.Env_Data
                        If IsDate(strlist(1)) Then tEnvData.UTCDate = CDate(strlist(1))
                        If IsDate(strlist(2)) Then tEnvData.UTCTime = CDate(strlist(2))
                        If IsDate(strlist(3)) Then tEnvData.LocalDate = CDate(strlist(3))
                        If IsDate(strlist(4)) Then tEnvData.LocalTime = CDate(strlist(4))
                        tEnvData.Beaufort = CSng(strlist(5))
                        tEnvData.Cloud_Cover = CSng(strlist(6))
                        tEnvData.Glare = strlist(7)
                        tEnvData.Pressure = CSng(strlist(8))
                        tEnvData.Sun_Horz_Angle = CSng(strlist(9))
                        tEnvData.Sun_Vert_Angle = CSng(strlist(10))
                        tEnvData.Swell_Direction = strlist(11)
                        tEnvData.Swell_Height = CSng(strlist(12))
                        tEnvData.Temperature = CSng(strlist(13))
                        tEnvData.Visibility = strlist(14)
                        tEnvData.WaterColor = strlist(15)
                        tEnvData.Weather = strlist(16)
                        tEnvData.Wind_Direction = strlist(17)
                        tEnvData.Wind_Speed_kmph = CSng(strlist(18))
                        Dim tCount As Integer = 0
                        ReDim tEnvData.UserParam(1, 0) 'the sender's layout when it has no pairs
                        ' With "Depth" at 19, "120" at 20 and EndStr at 21, the name goes to
                        ' (0,0), the value to (1,0) and tCount becomes 1, then field 21 ends the
                        ' loop. Stepping i inside the loop makes each pass take two fields; ReDim
                        ' Preserve may change only the last dimension, which is why pairs run
                        ' along the second one.
                        For i As Integer = 19 To UBound(strlist)
                            If strlist(i) <> EndStr Then
                                ReDim Preserve tEnvData.UserParam(1, tCount)
                                tEnvData.UserParam(0, tCount) = strlist(i)
                            Else
                                Exit For
                            End If
                            i += 1
                            If strlist(i) <> EndStr Then
                                ReDim Preserve tEnvData.UserParam(1, tCount)
                                tEnvData.UserParam(1, tCount) = strlist(i)
                            Else
                                Exit For
                            End If
                            tCount += 1
                        Next
                        ENVData = tEnvData
                        ENVUpdate = True
                    End If
                Case "gps"
                    ' Drops the first four characters, "gps" and its Delim, then every CRLF:
                    ' "gps;ABC;" CRLF becomes "ABC;", with the trailing Delim kept.
                    GPSString = inStr.Remove(0, 4)
                    GPSString = GPSString.Replace(EndStr, "")
                    GPSUpdate = True
            End Select
        End If
        ReadIncoming = outString
        Exit Function
skip:
        UpdateServerStatus("ERROR-Input String- " & inStr & vbCrLf & Err.Description)
        Resume Next
    End Function

    Private Sub SendAcoustic(ByVal inAcoust As DataDBB.ACOUST_PARAM)

    End Sub

    Private Function CloseALLFromServer()
        UpdateServerStatus("Closing Server")
        Try
            ' A copy of the keys, since CloseTheThread removes entries while the loop runs.
            For Each realId As Long In New ArrayList(dataHolder.Keys)
                CloseTheThread(realId)
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Closes an accepted client's socket and aborts its thread; the entry leaves dataHolder only
    ''' in the Catch block, which any failing step reaches.
    ''' </summary>
    Private Sub CloseTheThread(ByVal realId As Long)
        Dim tSock As ClientData = dataHolder(realId)
        Try
            UpdateServerStatus("Disconnecting " & tSock.Name & " at " & tSock.IP & ":" & tSock.Port)
            tSock.Connected = False
            DoTUpdate = True
            tSock.structSocket.Close()
            tSock.structSocket = Nothing
            ' When this runs on the client's own ReadSocket thread, Abort ends the calling thread.
            ' The ThreadAbortException is caught below, which logs and removes the entry, and it
            ' is raised again after the Catch.
            tSock.structThread.Abort()
            tSock.structThread = Nothing
        Catch ex As Exception
            SyncLock Me
                UpdateServerStatus("Close Thread Error: " & ex.Message)
                AddToLog("Client Disconnected")
                dataHolder.Remove(realId)
            End SyncLock
        End Try
    End Sub

#Region " Outgoing Servers"
    Private Sub CheckTheServers()
        Dim startedThreads(UBound(Servs)) As Integer
        Dim tstartthrd As ThreadStart
        For i As Integer = 0 To UBound(Servs)
            ' A link whose thread still runs is waiting for the peer's "connected" answer, and keeps
            ' its socket and thread.
            If Servs(i).Connected = False AndAlso (Servs(i).structThread Is Nothing OrElse Not Servs(i).structThread.IsAlive) Then
                tstartthrd = New ThreadStart(AddressOf StartClient)
                Servs(i).structThread = Nothing
                Servs(i).structThread = New Thread(tstartthrd)
                ' StartClient finds its Servs entry by reading this name back as the index.
                Servs(i).structThread.Name = i.ToString
                startedThreads(i) = False
                Servs(i).structThread.Start()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dials one Servs entry, sends the "cc" handshake, then reads replies until the peer closes or
    ''' a read fails, after which CloseServThread clears the entry. A failed dial is logged and goes
    ''' straight to that close.
    ''' </summary>
    Private Sub StartClient()
        Dim Data(100) As Byte
        Dim connceted As Boolean = False
        Dim tThrd As Thread = Thread.CurrentThread
        Dim tName As String = tThrd.Name
        ' tName, the thread name, indexes Servs through Option Strict Off conversion; structSocket
        ' holds a TcpClient here.
        Servs(tName).structSocket = New TcpClient
        AddToLog("Attempting connection to: " & Servs(tName).IP & ":" & Servs(tName).Port)
        Try
            Servs(tName).structSocket.Connect(Servs(tName).IP, Servs(tName).Port)
            ' The port sent is the peer's own port as dialed, not MyPort: "cc;<host name>;5000;"
            ' for a peer at port 5000.
            Dim sendMe As String = "cc" & Delim & MyIPName & Delim & Servs(tName).Port & _
                        Delim & vbCrLf
            Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(sendMe.ToCharArray)
            Servs(tName).structSocket.GetStream.Write(tData, 0, tData.Length)
            connceted = True
        Catch ex As Exception
            SyncLock (tThrd)
                AddToLog("Connection to " & Servs(tName).IP & ":" & Servs(tName).Port & " failed!")
            End SyncLock
        End Try
        Dim inInt As Integer = CInt(tName)
        If connceted Then
            Do
                Try
                    Dim serverStr() As Byte = New Byte(5000) {}
                    ' Read returns 0 when the peer closes the connection.
                    If Servs(inInt).structSocket.GetStream.Read(serverStr, 0, 5000) = 0 Then Exit Do
                    ' The bytes of one Read go to ReadServers as one string, and ReadServers looks
                    ' only at its first fields.
                    Dim serverString As String = System.Text.Encoding.ASCII.GetString(serverStr)
                    ReadServers(serverString, inInt)
                Catch ex As Exception
                    AddToLog(ex.ToString)
                    Exit Do
                End Try
            Loop
        End If
        tThrd = Nothing
        ' On this thread, the Abort inside CloseServThread ends the thread within its own Try, so
        ' its Catch logs the disconnection.
        CloseServThread(inInt)
    End Sub

    ''' <summary>
    ''' Handles a reply on an outgoing link. "connected;hostA:5000;Boat2;" on the entry for hostA,
    ''' port 5000, sets Name to "Boat2" and Connected. A different address leaves the link
    ''' unconnected but still waiting, because its thread stays alive.
    ''' </summary>
    Private Sub ReadServers(ByVal inStr As String, ByVal inID As Integer)
        Dim strlist() As String = Split(inStr, Delim)
        Select Case LCase(strlist(0))
            Case "connected"
                AddToLog(strlist(2) & " reporting connected!")
                Dim tIp() As String = Split(strlist(1), ":")
                If tIp(0) = Servs(inID).IP And Servs(inID).Port = tIp(1) Then
                    Servs(inID).Name = strlist(2)
                    Servs(inID).Connected = True
                End If
                ' Set in either case, so the table is rebuilt on the next tick.
                DoTUpdate = True
            Case "disconnected"
                AddToLog(Servs(inID).Name & " requesting disconnection!")
                Servs(inID).Connected = False
                Servs(inID).structSocket.Close()
                ' Called on this link's reading thread, so the Abort inside it ends the thread;
                ' CloseServThread's Catch has already set DoTUpdate.
                CloseServThread(inID)
                DoTUpdate = True
        End Select
    End Sub
#Region "WhaleTrack Sending Commands To Clients"
    ''' <summary>
    ''' Chat goes only to outgoing links whose Chat flag is set, and is logged here in the same
    ''' "name&gt; text" form that ReadIncoming uses.
    ''' </summary>
    Public Function Send_Chat_To_Clients(ByVal inIPName As String, ByVal inChat As String)
        '"chat" & Delim & "inIPName" & Delim & "inChat" deliM vbCrLf
        Dim tStr As String = "chat" & Delim & inIPName & Delim & inChat & Delim & vbCrLf
        SendStringToAllClients(tStr, "CHAT")
        AddToLog(inIPName & "> " & inChat)
    End Function

    ''' <summary>
    ''' Dates and numbers become text through Visual Basic's implicit conversion in the current
    ''' culture, and the receiver reads them back with IsDate, CDate and CSng in its own culture, so
    ''' both ends need matching formats.
    ''' </summary>
    Public Function Send_Visual_To_Clients(ByVal inVisual As DataDBB.Visual_Data)
        '<type>,uDate,uTime,lDate, lTime, sightingID, Lat, Long, bearing, speed, status, name, loc, 
        'height, aid, CF, species, travel, 
        'min, best, max, behavior, reticles, bearingR, Temp, Pres, deliM vbCrLf
        'Same order as in visualdb masks
        Dim tStr As String = "visual" & Delim & inVisual.UTCDate & Delim & inVisual.UTCTime & Delim & _
        inVisual.LocalDate & Delim & inVisual.LocalTime & Delim & inVisual.Sighting_ID & Delim & _
        inVisual.Latitude_Vessel & Delim & inVisual.Longitude_Vessel & Delim & inVisual.Bearing_Vessel & Delim & _
        inVisual.Speed_Vessel & Delim & inVisual.Status_Effort & Delim & inVisual.ObserverName & Delim & _
        inVisual.ObserverLoc & Delim & inVisual.EyeHeight & Delim & inVisual.VisualAid & Delim & _
        inVisual.Conv_Factor & Delim & inVisual.Species & Delim & inVisual.Travel_Direction & Delim & _
        inVisual.GroupSizeMin & Delim & inVisual.GroupSizeBest & Delim & inVisual.GroupSizeMax & Delim & _
        inVisual.Behavior & Delim & inVisual.Reticles & Delim & inVisual.Bearing_Relative & Delim & _
         inVisual.Temperature & Delim & inVisual.Pressure & Delim & vbCrLf
        SendStringToAllClients(tStr, "VISUAL")
        AddToLog("Sent Visual To clients!")
    End Function

    ''' <summary>
    ''' Fields 1 to 41 match the acoustics indexes in ReadIncoming; the phone coordinates go as the
    ''' text from Phones_To_String and are read back through Phones_To_Array.
    ''' </summary>
    Public Function Send_Acoustics_To_Clients(ByVal inAcoustic As DataDBB.ACOUST_PARAM)
        Dim tStr As String = "acoustics" & Delim & inAcoustic.DateUTC & Delim & inAcoustic.TimeUTC & Delim & _
        inAcoustic.DateNow & Delim & inAcoustic.TimeNow & Delim & inAcoustic.ContactType & Delim & inAcoustic.ContactID & Delim & _
        inAcoustic.ContactBearing & Delim & inAcoustic.ContactDistance & Delim & inAcoustic.ContactStarLat & Delim & _
        inAcoustic.ContactStarLong & Delim & inAcoustic.ContactPortLat & Delim & inAcoustic.ContactPortLong & Delim & _
        inAcoustic.ArrayLat & Delim & inAcoustic.ArrayLong & Delim & inAcoustic.ArrayBearing & Delim & _
        inAcoustic.ShipLat & Delim & inAcoustic.ShipLong & Delim & inAcoustic.ShipBear & Delim & _
        inAcoustic.Bearing_Direction & Delim & inAcoustic.BearQuality & Delim & inAcoustic.LowFreq & Delim & _
        inAcoustic.HighFreq & Delim & inAcoustic.Method_Bearing & Delim & inAcoustic.RecordStart & Delim & _
        inAcoustic.RecordEnd & Delim & inAcoustic.RecordFile & Delim & inAcoustic.SpeedOfSound_MS & Delim & _
        inAcoustic.TagInfo & Delim & inAcoustic.Ambiquity & Delim & inAcoustic.CallType & Delim & _
        inAcoustic.Color & Delim & inAcoustic.IshPosition_Dimensions & Delim & inAcoustic.IshPosX & Delim & _
        inAcoustic.IshPosY & Delim & inAcoustic.IshPosZ & Delim & inAcoustic.PTSize & Delim & inAcoustic.Track & Delim & _
        inAcoustic.TrackPort & Delim & inAcoustic.Phones_Dimensions & Delim & inAcoustic.Phones_Number & Delim & Phones_To_String(inAcoustic) & Delim & vbCrLf
        SendStringToAllClients(tStr, "ACOUSTICS")
        AddToLog("Sent Acoustics To clients!")
    End Function

    Public Function Send_EstPos_To_Clients(ByVal inEstPos As DataDBB.EstPos)
        Dim tStr As String = "estpos" & Delim & inEstPos.UTCDate & Delim & inEstPos.UTCTime & Delim & _
            inEstPos.LocalDate & Delim & inEstPos.LocalTime & Delim & inEstPos.Latitude & Delim & _
            inEstPos.Longitude & Delim & inEstPos.Ship_Latitude & Delim & inEstPos.Ship_Longitude & Delim & _
            inEstPos.Ship_Heading & Delim & inEstPos.Ship_Speed & Delim & inEstPos.BearingTOShip & Delim & _
            inEstPos.Ship_Distance & Delim & vbCrLf
        SendStringToAllClients(tStr, "ESTPOS")
        AddToLog("Sent Estimated Position To clients!")
    End Function

    Public Function Send_Comment_To_Clients(ByVal inComment As DataDBB.Comment_Data)
        Dim tStr As String = "comments" & Delim & inComment.UTC_Date & Delim & inComment.UTC_Time & Delim & _
            inComment.Local_Date & Delim & inComment.Local_Time & Delim & inComment.Comment & Delim & vbCrLf
        SendStringToAllClients(tStr, "COMMENTS")
        AddToLog("Sent Estimated Position To clients!")
    End Function

    Public Function Send_Effort_To_Clients(ByVal inEffort As DataDBB.Effort_Data)
        Dim tStr As String = "efforts" & Delim & inEffort.UTC_Date & Delim & inEffort.UTC_Time & Delim & _
            inEffort.Local_Date & Delim & inEffort.Local_Time & Delim & inEffort.Effort_Msg & Delim & vbCrLf
        SendStringToAllClients(tStr, "EFFORTS")
        AddToLog("Sent Effort To clients!")
    End Function

    ''' <summary>
    ''' Eighteen fixed fields, then one name and value pair for each UserParam column whose name is
    ''' non-empty, each followed by Delim; with the pair Depth, 120 the message ends
    ''' "...;Depth;120;" CRLF.
    ''' </summary>
    Public Function Send_Environmental_To_Clients(ByVal inENV As DataDBB.Env_Data)
        Dim tStr As String = "env" & Delim & inENV.UTCDate & Delim & inENV.UTCTime & Delim & inENV.LocalDate & Delim & _
            inENV.LocalTime & Delim & inENV.Beaufort & Delim & inENV.Cloud_Cover & Delim & inENV.Glare & Delim & _
            inENV.Pressure & Delim & inENV.Sun_Horz_Angle & Delim & inENV.Sun_Vert_Angle & Delim & inENV.Swell_Direction & Delim & _
            inENV.Swell_Height & Delim & inENV.Temperature & Delim & inENV.Visibility & Delim & inENV.WaterColor & Delim & _
            inENV.Weather & Delim & inENV.Wind_Direction & Delim & inENV.Wind_Speed_kmph & Delim
        For i As Integer = 0 To UBound(inENV.UserParam, 2)
            ' A name left Nothing compares equal to "" in Visual Basic, so the empty slot that
            ' ReadIncoming makes for a message without pairs is skipped.
            If inENV.UserParam(0, i) <> "" Then tStr = tStr & inENV.UserParam(0, i) & Delim & inENV.UserParam(1, i) & Delim
        Next
        tStr += vbCrLf
        SendStringToAllClients(tStr, "ENV")
        AddToLog("Sent Environmental To clients!")
    End Function

    ''' <summary>
    ''' The sentence is sent as one field; the gps case in ReadIncoming takes everything after
    ''' "gps;".
    ''' </summary>
    Public Function Send_GPSSTRING_To_Clients(ByVal inGPSString As String)
        '"gps" & Delim & Todays GPS Sentence (What You Just Wrote)
        Dim tStr As String = "gps" & Delim & inGPSString & Delim & vbCrLf
        SendStringToAllClients(tStr, "GPS")
        AddToLog("Sent GPS String To clients!")
    End Function

    ''' <summary>
    ''' Sends to each Servs entry that is connected, has an IP and a port, and wants this type; TYPE
    ''' "disconnect" or any unknown type goes to every such entry.
    ''' </summary>
    Private Sub SendStringToAllClients(ByVal inString As String, ByVal TYPE As String)
        Dim sendToMe As Boolean = False
        ' Encoding.Default writes the system code page, while ReadSocket decodes with ASCII, so
        ' characters above 127 arrive as "?".
        Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(inString.ToCharArray)
        ' GPSSend ends True when at least one connected entry with an address was checked for a
        ' GPS send, whether or not its GPS flag was set.
        If TYPE = "GPS" Then GPSSend = False
        Try
            For X As Integer = 0 To UBound(Servs)
                'Send to the servers (clients)
                If Servs(X).Connected = True Then
                    If Servs(X).IP <> "" And Servs(X).Port <> "" Then
                        Select Case TYPE
                            Case "CHAT"
                                sendToMe = Servs(X).Chat
                            Case "ACOUSTICS"
                                sendToMe = Servs(X).Acoustics
                            Case "VISUAL"
                                sendToMe = Servs(X).Visual
                            Case "ESTPOS"
                                sendToMe = Servs(X).Estimated_Position
                            Case "COMMENTS"
                                sendToMe = Servs(X).Comment
                            Case "EFFORTS"
                                sendToMe = Servs(X).Effort
                            Case "ENV"
                                sendToMe = Servs(X).Environmental
                            Case "GPS"
                                GPSSend = True
                                sendToMe = Servs(X).GPS
                            Case "disconnect"
                                sendToMe = True
                            Case Else
                                sendToMe = True
                        End Select
                        ' A failing Write means the link has dropped: it is closed, and the later
                        ' entries still get the message.
                        Try
                            If sendToMe Then Servs(X).structSocket.GetStream.Write(tData, 0, tData.Length)
                        Catch ex As Exception
                            CloseServThread(X)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Goes to every connected outgoing link; in ReadIncoming, "disconnected" ends that
    ''' connection's ReadSocket thread.
    ''' </summary>
    Public Sub Send_Disconnecting_To_Clients()
        Dim tStr As String = "disconnected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & vbCrLf 'idstr
        '"disconnect" & Delim & "ip" & Delim & "port" & Delim & "host name" & Delim & deliM vbCrLf
        AddToLog("Sending disconnecting to clients!")
        SendStringToAllClients(tStr, "disconnect")
    End Sub

#End Region
#Region "WhaleTrack Needs To Connect To Clients With This..."
    ''' <summary>
    ''' Starts StartClient for the Servs entry matching inIP and inPort when it isn't connected;
    ''' unlike CheckTheServers, it doesn't check whether the entry's thread is still running.
    ''' </summary>
    Public Function Try_Connect(ByVal inIP As String, ByVal inPort As String)
        Dim startedThreads(UBound(Servs)) As Integer
        Dim tstartthrd As ThreadStart
        For i As Integer = 0 To UBound(Servs)
            If Servs(i).Connected = False Then
                If Servs(i).IP = inIP And Servs(i).Port = inPort Then
                    If Servs(i).Connected = False Then
                        Dim tIpPort As String = Servs(i).IP & ":" & Servs(i).Port
                        AddToLog("Trying to connect to address " & tIpPort)
                        tstartthrd = New ThreadStart(AddressOf StartClient)
                        Servs(i).structThread = Nothing
                        Servs(i).structThread = New Thread(tstartthrd)
                        Servs(i).structThread.Name = i.ToString
                        startedThreads(i) = False
                        Servs(i).structThread.Start()
                    End If
                End If
            End If
        Next
        ' This runs before the handshake ends, so the row still shows unconnected; ReadServers
        ' sets DoTUpdate once "connected" arrives.
        WhaleTrackIPTable()
    End Function

    ''' <summary>
    ''' Tells the matching connected peer "disconnected", then closes the link from this thread;
    ''' Connected is set False again after the close.
    ''' </summary>
    Public Function Try_Disconnect(ByVal inIP As String, ByVal inPort As String)
        For i As Integer = 0 To UBound(Servs)
            If Servs(i).IP = inIP And Servs(i).Port = inPort Then
                If Servs(i).Connected Then
                    AddToLog("Trying to disconnect from address " & Servs(i).IP & ":" & Servs(i).Port)
                    Dim tStr As String = "disconnected" & Delim & MyIP & ":" & MyPort & Delim & MyIPName & Delim & vbCrLf 'idstr
                    Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(tStr.ToCharArray)
                    Servs(i).structSocket.GetStream.Write(tData, 0, tData.Length)
                    CloseServThread(i)
                    Servs(i).Connected = False
                End If
            End If
        Next
        WhaleTrackIPTable()
    End Function
#End Region
#Region " Allocated Close Commands"
    ''' <summary>
    ''' Covers every Servs entry, connected or not; an entry whose socket is already Nothing throws
    ''' inside CloseServThread and ends in its Catch.
    ''' </summary>
    Private Sub CloseALLClients()
        Try
            For i As Integer = 0 To UBound(Servs)
                CloseServThread(i)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes one outgoing link: socket closed, thread aborted. Any failure, including the
    ''' ThreadAbortException when it runs on the link's own thread, lands in the Catch, which logs
    ''' the disconnection and marks the entry unconnected again.
    ''' </summary>
    Private Sub CloseServThread(ByVal realId As Integer)
        Try
            Servs(realId).Connected = False
            DoTUpdate = True
            Servs(realId).structSocket.Close()
            Servs(realId).structSocket = Nothing
            Servs(realId).structThread.Abort()
            Servs(realId).structThread = Nothing
        Catch ex As Exception
            SyncLock Me
                AddToLog("Disconnected From Server> " & Servs(realId).Name & " at " & Servs(realId).IP & ":" & Servs(realId).Port)
                Servs(realId).Connected = False
                DoTUpdate = True
            End SyncLock
        End Try
    End Sub
#End Region
#End Region

#Region " Outgoing Ishmael Connections "
    ''' <summary>
    ''' Starts StartIshClient on a new thread for every IshIPs entry not yet connected, naming each
    ''' thread with its index; unlike CheckTheServers, it doesn't check for a running thread.
    ''' </summary>
    Private Sub CheckIshmaelServers()
        Dim startedThreads(UBound(IshIPs)) As Integer
        Dim tstartthrd As ThreadStart
        For i As Integer = 0 To UBound(IshIPs)
            If IshIPs(i).Connected = False Then
                tstartthrd = New ThreadStart(AddressOf StartIshClient)
                IshIPs(i).structThread = Nothing
                IshIPs(i).structThread = New Thread(tstartthrd)
                IshIPs(i).structThread.Name = i.ToString
                startedThreads(i) = False
                IshIPs(i).structThread.Start()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dials one IshIPs entry, sends "WTConnecting;" CRLF, then reads until the stream ends or a
    ''' read fails. Each read is split on CRLF, each piece goes to ReadIshServers, and any reply is
    ''' written back on the same stream.
    ''' </summary>
    Private Sub StartIshClient()
        Dim Data(100) As Byte
        Dim connceted As Boolean = False
        Dim tThrd As Thread = Thread.CurrentThread
        Dim tName As String = tThrd.Name
        IshIPs(tName).structSocket = New TcpClient
        AddToLog("Attempting connection to Ishmael Server: " & IshIPs(tName).IP & ":" & IshIPs(tName).Port)
        Try
            IshIPs(tName).structSocket.Connect(IshIPs(tName).IP, IshIPs(tName).Port)
            Dim sendMe As String = "WTConnecting" & Delim & vbCrLf
            Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(sendMe.ToCharArray)
            IshIPs(tName).structSocket.GetStream.Write(tData, 0, tData.Length)
            connceted = True
        Catch ex As Exception
            SyncLock (tThrd)
                AddToLog("Connection to Ishmael IP: " & IshIPs(tName).IP & ":" & IshIPs(tName).Port & " failed!")
            End SyncLock
        End Try
        Dim inInt As Integer = CInt(tName)
        If connceted Then
            Dim tstm As IO.Stream = IshIPs(inInt).structSocket.GetStream
            Dim buff() As Byte
            Dim read As Integer
            Do
                Try
                    buff = New Byte(5000) {}
                    read = tstm.Read(buff, 0, 5000)
                    ' 0 means the peer closed; the stream is closed before CloseIshIPThread runs.
                    If read = 0 Then
                        tstm.Close()
                        Exit Do
                    End If
                    Dim datareceived As String = System.Text.ASCIIEncoding.ASCII.GetString(buff)
                    AddToLog("Ish Connection Received: " & datareceived)
                    'Observe and Output data received
                    Dim databuff() As String = Split(datareceived, EndStr)
                    For i As Integer = 0 To UBound(databuff)
                        datareceived = databuff(i)
                        ' A piece that throws here, such as one that CheckPhonesFit rejects, ends
                        ' this link through the Catch below.
                        datareceived = ReadIshServers(datareceived, inInt)
                        If datareceived <> "" Then
                            AddToLog("Ish Connection Sending: " & datareceived)
                            Dim mydata2() As Byte = System.Text.Encoding.Default.GetBytes(datareceived.ToCharArray)
                            tstm.Write(mydata2, 0, mydata2.Length)
                        End If
                    Next
                Catch ex As Exception
                    AddToLog("ISH_CLIENT ERROR:" & ex.ToString)
                    Exit Do
                End Try
            Loop
        End If
        tThrd = Nothing
        CloseIshIPThread(inInt)
    End Sub

    ''' <summary>
    ''' Dispatches one CRLF-free piece from an Ish link on its lower-cased first field, updates
    ''' IshIPs or ISHData, and returns a reply or an empty string. It has no error handler: an
    ''' exception goes to StartIshClient, which closes the link.
    ''' </summary>
    Private Function ReadIshServers(ByVal inStr As String, ByVal inID As Integer) As String
        Dim strlist() As String = Split(inStr, Delim)
        Dim ULimit As Integer = UBound(strlist)
        Dim outstr As String = ""
        Select Case LCase(strlist(0))
            Case "ishconnected"
                AddToLog("Ishmael " & inID + 1 & " reporting connected!")
                ' Needs more than three fields. Field 2, when numeric, is kept as the peer's
                ' version, and the reply is "WTConnected;WTVersion;<WTVersion>;" CRLF.
                If ULimit > 2 Then
                    IshIPs(inID).Connected = True
                    If UBound(strlist) > 2 Then If IsNumeric(strlist(2)) Then IshIPs(inID).Ishmael_Version = CSng(strlist(2))
                    DoTUpdate = True
                    outstr = "WTConnected" & Delim & "WTVersion" & Delim & WTVersion & Delim & EndStr
                End If
            Case "ishdisconnected"
                AddToLog("Ishmael " & inID + 1 & " requesting disconnection!")
                IshIPs(inID).Connected = False
                IshIPs(inID).structSocket.Close()
                CloseIshIPThread(inID)
                DoTUpdate = True
            Case "utcrequest"
                ' Timer1_Tick then sends a UTCUpdate to this link on every tick until "utcok"
                ' clears the flag.
                IshIPs(inID).RequestedUTC = True
            Case "utcok"
                IshIPs(inID).RequestedUTC = False
            Case "newbearing"
                ' Layout: bearing, record start, record end, low and high frequency, ambiguity,
                ' record file, phone count, dimensions, the coordinates, then quality, speed of
                ' sound, method and tag.
                NewBearing = True
                'Read Newbearing data
                'Bearing, RecStart, RecEnd, LFreq, HFreq, Ambig
                'Phonesnum, Recordfile, Phone dimensions, coordinates
                If ULimit > 14 Then
                    ' Dates and times come from this machine's clock on arrival, not from the
                    ' message.
                    ISHData.DateUTC = Date.UtcNow.Date 'date
                    ISHData.TimeUTC = Date.UtcNow.ToLongTimeString 'time
                    ISHData.DateNow = Date.Now.Date
                    ISHData.TimeNow = Date.Now.ToLongTimeString
                    If IsNumeric(strlist(1)) Then ISHData.ContactBearing = CSng(strlist(1))
                    If IsNumeric(strlist(2)) Then ISHData.RecordStart = CDbl(strlist(2))
                    If IsNumeric(strlist(3)) Then ISHData.RecordEnd = CDbl(strlist(3))
                    If IsNumeric(strlist(4)) Then ISHData.LowFreq = CSng(strlist(4))
                    If IsNumeric(strlist(5)) Then ISHData.HighFreq = CSng(strlist(5))
                    If IsNumeric(strlist(6)) Then
                        ' 1 marks the bearing ambiguous; any other number clears the flag.
                        If CInt(strlist(6)) = 1 Then
                            ISHData.Ambiquity = True
                        Else
                            ISHData.Ambiquity = False
                        End If
                    End If
                    ISHData.RecordFile = strlist(7)
                    'Get Phones Loc Data
                    'Strlist(8) is phone number
                    Dim phonemi As Integer = 8
                    Dim pX As Integer
                    Dim pY As Integer
                    ' For Button2's message: one phone in two dimensions, with coordinates 50.5
                    ' and -100 from fields 10 and 11, leaving phonemi at 12 for quality 10, then
                    ' 1500.890, beamforming and finwhale.7.
                    If IsNumeric(strlist(8)) Then
                        phonemi = 9
                        ISHData.Phones_Number = CInt(strlist(8))
                        If IsNumeric(strlist(9)) Then
                            ' CheckPhonesFit runs before ReDim. ULimit - phonemi counts the fields
                            ' after field 9: 16 - 9 = 7 for Button2's message, and 1 x 2 = 2 fits.
                            ' A bad count throws, with fields 1 to 7 already stored and ISHUpdate
                            ' left unset.
                            ISHData.Phones_Dimensions = CInt(strlist(9))
                            'HYDROPHONE ARRAY COORDINATES
                            CheckPhonesFit(ISHData.Phones_Number, ISHData.Phones_Dimensions, ULimit - phonemi)
                            ' ReDim drops the earlier coordinates; the array is sized to exactly
                            ' the count and dimensions just read.
                            ReDim ISHData.Phones_XYZ(0 To ISHData.Phones_Number - 1, 0 To ISHData.Phones_Dimensions - 1)
                            phonemi = 10
                            For pX = 0 To ISHData.Phones_Number - 1
                                For pY = 0 To UBound(ISHData.Phones_XYZ, 2)
                                    ISHData.Phones_XYZ(pX, pY) = CSng(strlist(phonemi))
                                    phonemi += 1
                                Next
                            Next
                        End If
                    End If
                    If IsNumeric(strlist(phonemi)) Then ISHData.BearQuality = CSng(strlist(phonemi))
                    phonemi += 1
                    If IsNumeric(strlist(phonemi)) Then ISHData.SpeedOfSound_MS = CSng(strlist(phonemi))
                    phonemi += 1
                    ISHData.Method_Bearing = strlist(phonemi)
                    phonemi += 1
                    ISHData.TagInfo = strlist(phonemi)
                    ' Set last, after every field has been stored.
                    ISHUpdate = True 'Send Newbearing first before others
                End If
            ' Like newbearing without the bearing and ambiguity fields, and with a position first:
            ' the dimension count, then X and Y, plus Z for three dimensions.
            Case "newposition"
                If ULimit > 15 Then
                    ISHData.DateUTC = Date.UtcNow.Date 'date
                    ISHData.TimeUTC = Date.UtcNow.ToLongTimeString 'time
                    ISHData.DateNow = Date.Now.Date
                    ISHData.TimeNow = Date.Now.ToLongTimeString
                    Dim pointMi As Integer
                    'IshPosition Dimension
                    If IsNumeric(strlist(1)) Then
                        ISHData.IshPosition_Dimensions = CInt(strlist(1))
                        Select Case ISHData.IshPosition_Dimensions
                            Case 2
                                ISHData.IshPosX = CSng(strlist(2))
                                ISHData.IshPosY = CSng(strlist(3))
                                ' Z for a two-dimensional position; pointMi moves to the field
                                ' after the last coordinate, 4 or 5.
                                ISHData.IshPosZ = -999
                                pointMi = 4
                            Case 3
                                ISHData.IshPosX = CSng(strlist(2))
                                ISHData.IshPosY = CSng(strlist(3))
                                ISHData.IshPosZ = CSng(strlist(4))
                                pointMi = 5
                        End Select
                    End If
                    ' For Button3's message pointMi is 4: record start and end, the frequencies
                    ' and the file come from fields 4 to 8, the phone count from 9, the dimensions
                    ' from 10, the coordinates from 11 and 12, and the tag from 16.
                    If IsNumeric(strlist(pointMi)) Then ISHData.RecordStart = CDbl(strlist(pointMi))
                    pointMi += 1
                    If IsNumeric(strlist(pointMi)) Then ISHData.RecordEnd = CDbl(strlist(pointMi))
                    pointMi += 1
                    If IsNumeric(strlist(pointMi)) Then ISHData.LowFreq = CSng(strlist(pointMi))
                    pointMi += 1
                    If IsNumeric(strlist(pointMi)) Then ISHData.HighFreq = CSng(strlist(pointMi))
                    pointMi += 1
                    ISHData.RecordFile = strlist(pointMi)
                    pointMi += 1
                    'Phones
                    If IsNumeric(strlist(pointMi)) Then
                        ISHData.Phones_Number = CInt(strlist(pointMi))
                        pointMi += 1
                        If IsNumeric(strlist(pointMi)) Then
                            ' Here ULimit - pointMi counts the fields after the dimension field:
                            ' 17 - 10 = 7 for Button3's message.
                            ISHData.Phones_Dimensions = CInt(strlist(pointMi))
                            'HYDROPHONE ARRAY COORDINATES
                            CheckPhonesFit(ISHData.Phones_Number, ISHData.Phones_Dimensions, ULimit - pointMi)
                            ReDim ISHData.Phones_XYZ(0 To ISHData.Phones_Number - 1, 0 To ISHData.Phones_Dimensions - 1)
                            pointMi += 1
                            Dim pX As Integer
                            Dim pY As Integer
                            For pX = 0 To ISHData.Phones_Number - 1
                                For pY = 0 To UBound(ISHData.Phones_XYZ, 2)
                                    ISHData.Phones_XYZ(pX, pY) = CSng(strlist(pointMi))
                                    pointMi += 1
                                Next
                            Next
                        End If
                    End If
                    If IsNumeric(strlist(pointMi)) Then ISHData.BearQuality = CSng(strlist(pointMi))
                    pointMi += 1
                    If IsNumeric(strlist(pointMi)) Then ISHData.SpeedOfSound_MS = CSng(strlist(pointMi))
                    pointMi += 1
                    ISHData.Method_Bearing = strlist(pointMi)
                    pointMi += 1
                    ISHData.TagInfo = strlist(pointMi)
                    ' False tells Timer1_Tick and Incoming_Ishmael_Acoustics that ISHData holds a
                    ' position.
                    NewBearing = False
                    ISHUpdate = True
                End If
        End Select
        Return outstr
    End Function

    ''' <summary>
    ''' Throws unless the message has room for inNumber x inDims coordinates. The product is taken
    ''' in Long so a large pair, such as 50000 x 50000 = 2,500,000,000, can't overflow Integer;
    ''' three phones in three dimensions need 9 fields, so with 7 available it throws.
    ''' </summary>
    Private Sub CheckPhonesFit(ByVal inNumber As Integer, ByVal inDims As Integer, ByVal inAvailable As Integer)
        'Hydrophone coordinates must all be present in the received message
        If inNumber < 0 OrElse inDims < 0 OrElse CLng(inNumber) * CLng(inDims) > CLng(inAvailable) Then
            Throw New IndexOutOfRangeException("Hydrophone coordinates do not match the received fields")
        End If
    End Sub
    'Send Ishmael Commands
    Private Sub Send_Ishmael_Discconnect()
        ' Goes to every connected IshIPs entry through Send_To_All_IshConnections.
        Dim sendMe As String = "WTDisconnected" & Delim & EndStr
        AddToLog("Sending disconnecting to Ishmael clients!")
        Send_To_All_IshConnections(sendMe)
    End Sub

    ''' <summary>
    ''' Sends one UTCUpdate now to every connected Ish link, in the form Timer1_Tick uses for links
    ''' that asked: "UTCUpdate;", GPS_Connected, the UTC date as yyyy-MM-dd and the time as
    ''' HH:mm:ss, then Delim and CRLF.
    ''' </summary>
    Public Sub Send_UTC_UPDATE()
        'Which Ishmael connected?
        For i As Integer = 0 To UBound(IshIPs)
            If IshIPs(i).Connected Then
                Dim sendMe As String = "UTCUpdate" & Delim & GPS_Connected & Delim & _
                Format(Date.UtcNow.Date, "yyyy-MM-dd") & Delim & Format(Date.UtcNow, "HH:mm:ss") & _
                Delim & EndStr
                Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(sendMe.ToCharArray)
                IshIPs(i).structSocket.GetStream.Write(tData, 0, tData.Length)
                AddToLog("Send to Ishmael " & i + 1 & ": " & sendMe)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends a record's recording window, frequencies, file and phone layout to every connected Ish
    ''' link. With one phone in two dimensions at 50.5, -100 the message ends "...;1;2;50.5;-100;"
    ''' CRLF; with no phones it ends after the Delim of the dimension field.
    ''' </summary>
    Public Sub Send_Show_Loc_To_ISHMAEL(ByVal inAcost As DataDBB.ACOUST_PARAM)
        '"ShowLoc" & Delim & RecordSTART & Delim & RecordEND & Delim & 
        'LowFreq & Delim & HighFreq & Delim & _
        'RecordFile & Delim & PhoneNumber & Delim & 
        'PhoneDimensions & Delim &  PhonePOs values
        Dim tPhonesXYZ As String
        Dim t, tt As Integer
        For t = 0 To inAcost.Phones_Number - 1
            For tt = 0 To UBound(inAcost.Phones_XYZ, 2)
                ' Row by row, each coordinate followed by Delim; tPhonesXYZ starts as Nothing,
                ' which & treats as empty text.
                tPhonesXYZ &= inAcost.Phones_XYZ(t, tt) & Delim
            Next
        Next
        Dim tStr As String = "ShowLoc" & Delim & inAcost.RecordStart & Delim & inAcost.RecordEnd & Delim & _
        inAcost.LowFreq & Delim & inAcost.HighFreq & Delim & inAcost.RecordFile & Delim & _
        inAcost.Phones_Number & Delim & inAcost.Phones_Dimensions & Delim & tPhonesXYZ & EndStr
        Send_To_All_IshConnections(tStr)
    End Sub

    ''' <summary>
    ''' Writes to each connected link in order; a failing Write is not caught here, so later links
    ''' miss the message and the caller gets the exception.
    ''' </summary>
    Private Sub Send_To_All_IshConnections(ByVal inStr As String)
        Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(inStr.ToCharArray)
        For i As Integer = 0 To UBound(IshIPs)
            If IshIPs(i).Connected Then
                IshIPs(i).structSocket.GetStream.Write(tData, 0, tData.Length)
                AddToLog("Send to Ishmael " & i + 1 & ": " & inStr)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes one Ish link. The Catch repeats the cleanup with Nothing checks so it finishes
    ''' whichever step failed; on the link's own thread, the step that fails is the Abort.
    ''' </summary>
    Private Sub CloseIshIPThread(ByVal realId As Integer)
        Try
            IshIPs(realId).Connected = False
            DoTUpdate = True
            IshIPs(realId).structSocket.Close()
            IshIPs(realId).structSocket = Nothing
            IshIPs(realId).structThread.Abort()
            IshIPs(realId).structThread = Nothing
        Catch ex As Exception
            SyncLock Me
                AddToLog("Disconnected From Ishmael Server> " & IshIPs(realId).Name & " at " & IshIPs(realId).IP & ":" & IshIPs(realId).Port)
                IshIPs(realId).Connected = False
                DoTUpdate = True
                If Not IshIPs(realId).structSocket Is Nothing Then IshIPs(realId).structSocket.Close()
                IshIPs(realId).structSocket = Nothing
                If Not IshIPs(realId).structThread Is Nothing Then IshIPs(realId).structThread.Abort()
                IshIPs(realId).structThread = Nothing
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' Every IshIPs entry, connected or not, goes through CloseIshIPThread.
    ''' </summary>
    Private Sub CloseALLIshConnections()
        Try
            For i As Integer = 0 To UBound(IshIPs)
                CloseIshIPThread(i)
            Next
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub Label1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
        ' TextChanged also fires when InitializeComponent sets Label1.Text, before MainWindow is set.
        ' On Error Resume Next covers that call.
        On Error Resume Next
        ' UpdateServerStatus sets Label1 on the UI thread, so this handler runs there too and can
        ' call MainWindow directly.
        MainWindow.UpdateServerStatus(Label1.Text)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread every 500 ms. Socket threads only set the fields and flags, and each
    ''' record is handed to MainWindow here. Each slot holds one record, so a second record of the same
    ''' type arriving before the tick replaces the first.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Connection changes from any thread are gathered into one table rebuild per tick.
        If DoTUpdate Then
            WhaleTrackIPTable()
            DoTUpdate = False
        End If
        If AcousticUpdate Then
            MainWindow.Incoming_Acoustics(ACData)
            AddToLog("Acoustics Data Added!")
            AcousticUpdate = False
        End If
        If VisualUpdate Then
            MainWindow.Add_Incoming_VisualData(VData)
            AddToLog("Visual Data Added!")
            VisualUpdate = False
        End If
        If EPosUpdate Then
            MainWindow.Incoming_ESTPOS(ESTPos)
            AddToLog("Estimated Position Added!")
            EPosUpdate = False
        End If
        If CommentUpdate Then
            MainWindow.Incoming_Comments(CommentData)
            AddToLog("Comment Data Added!")
            CommentUpdate = False
        End If
        If EffortUpdate Then
            MainWindow.Incoming_Effort(EffortData)
            AddToLog("Effort Data Added!")
            EffortUpdate = False
        End If
        If ENVUpdate Then
            MainWindow.Incoming_ENVIORNMENTAL(ENVData)
            AddToLog("Environmental Data Added!")
            ENVUpdate = False
        End If
        If GPSUpdate Then
            MainWindow.Incoming_GPS_Sentence(GPSString)
            AddToLog("GPS Data Added!")
            GPSUpdate = False
        End If
        ' NewBearing travels with ISHData so MainWindow can tell a bearing from a position.
        If ISHUpdate Then
            MainWindow.Incoming_Ishmael_Acoustics(ISHData, NewBearing)
            If NewBearing = False Then
                AddToLog("Ishmael NewPosition Data Added!")
            Else
                AddToLog("Ishmael NewBearing Data Added!")
            End If
            ISHUpdate = False
        End If
        ' The log is trimmed by one line per tick: a burst to 60 lines takes ten ticks to get back
        ' to 50.
        If ListBox1.Items.Count > 50 Then ListBox1.Items.RemoveAt(0)
        ' Selecting the last line keeps the newest entry in view.
        If ListBox1.Items.Count <> 0 Then ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        'Send out utcupdates 
        For i As Integer = 0 To UBound(IshIPs)
            ' Repeats on every tick for each connected link with RequestedUTC set, until "utcok"
            ' arrives in ReadIshServers.
            If IshIPs(i).Connected = True And IshIPs(i).RequestedUTC = True Then
                Dim sendMe As String = "UTCUpdate" & Delim & GPS_Connected & Delim & _
                Format(Date.UtcNow.Date, "yyyy-MM-dd") & Delim & Format(Date.UtcNow, "HH:mm:ss") & _
                Delim & EndStr
                Dim tData() As Byte = System.Text.Encoding.Default.GetBytes(sendMe.ToCharArray)
                IshIPs(i).structSocket.GetStream.Write(tData, 0, tData.Length)
                AddToLog("Send to Ishmael " & i + 1 & ": " & sendMe)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a line to the log ListBox1 on the window's thread: the network threads call it too, and
    ''' their lines are queued there through BeginInvoke.
    ''' </summary>
    Private Sub AddToLog(ByVal inLine As String)
        If ListBox1.InvokeRequired Then
            ' Once the window has closed its handle is gone, and the line has no log to go to.
            Try
                ListBox1.BeginInvoke(New Action(Of String)(AddressOf AddToLog), inLine)
            Catch ex As InvalidOperationException
            End Try
        Else
            ListBox1.Items.Add(inLine)
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
    End Sub

End Class
End Namespace
