Option Explicit On 

Imports AxIOLib._DIOEvents_IOQueueEventEvent

Public Class K4000
    Inherits System.Windows.Forms.UserControl

#Region " Class Constants, Variable and Event declarations "

    ''' <summary>
    ''' The values must stay 0, 1 and 2, because START_OUTPUT_CONTINOUS selects the command by these
    ''' numbers.
    ''' </summary>
    Public Enum Continue_Option
        Output_Polled = 0
        Output_Continuous = 1
        Service_Continuous = 2
    End Enum

    Public Event Changed(ByVal Sender As Object, ByVal e As System.EventArgs)

    Dim C_Port As Integer
    Dim Portopen As Boolean
    Dim Symbols(31) As Object
    Dim [Continue] As Boolean
    Dim TmpContinue As Boolean
    ''' <summary>
    ''' Variable to hold the real time values.
    ''' </summary>
    ''' <remarks></remarks>
    Dim RTValues() As String

#End Region

#Region "Initialization & Private Procedures"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        UserControl_Initialize()
        UserControl_InitProperties()
    End Sub

    Private Sub UserControl_Initialize()
        ' This procedure will execute every time a new instance of the control is created.
        [Continue] = False
        Call ReadSymbols()
    End Sub
    Private Sub UserControl_InitProperties()
        ' This procedure will execute once when the control is placed on the form.
        Me.BackColor = System.Drawing.Color.Transparent
        C_Port = 1

    End Sub

#End Region

#Region "Public Properties"

    Public Property [Com_Port]() As Integer
        Get
            Com_Port = C_Port
        End Get
        Set(ByVal Value As Integer)
            C_Port = Value
        End Set
    End Property

#End Region

#Region "Public Controlling Methods"

    Public Function SetDateTime(ByRef inDate As Date, ByRef inTime As Date) As String
        'Procedure to set the time and date on the Kestrel weather station
        'inDate and inTime should be supplied by the TEXTBOXES on the Kestrel Connect form
        TmpContinue = [Continue]
        ' [Continue] is cleared so the IOQueueEvent handler does not read the reply meant for this
        ' request. TmpContinue is a single field, so these methods must not be nested.
        [Continue] = False
        SetDateTime = SendToKestrel("D" & NumSeconds(inDate, inTime))
        [Continue] = TmpContinue
    End Function
    Public Function SetDateTimeNOW() As String
        'Procedure to set the time and date on the Kestrel weather station
        'This method uses the current time and computer date
        Dim I As Object
        Dim Response As String
        TmpContinue = [Continue]
        [Continue] = False
        Axio1.SerialSetPortDefaults("COM" & C_Port & ":", "", -1)
        ' Today and TimeOfDay are read again on each attempt, so every retry sends the current
        ' second. The loop makes at most 6 attempts.
        For I = 0 To 5
            Response = SendToKestrel_OK("D" & NumSeconds((Today), (TimeOfDay)))
            If Strings.Right(Response, 2) = "ok" Then Exit For
        Next
        [Continue] = TmpContinue
        SetDateTimeNOW = Response
    End Function
    Public Function GetDateTime(ByRef inDate As Date, ByRef inTime As Date) As String
        'Procedure to get the time and date from the Kestrel weather station
        'inDate and inTime should be cleared of values before the call and will be altered 
        'by the procedure.  This variable should be accessed by Kestrel Connect form
        TmpContinue = [Continue]
        [Continue] = False
        Dim I As Object
        Dim Response As String
        ' At most 6 attempts are made. If none gives "D=" followed by a number, inDate and inTime
        ' are left unchanged and the last raw reply is returned.
        For I = 0 To 5
            Response = SendToKestrel("D?")
            If Strings.Left(Response, 2) = "D=" AndAlso IsNumeric(Strings.Right(Response, Len(Response) - 2)) Then
                'Check to see if the data returned is valid
                SecondsToDateTime(inDate, inTime, Strings.Right(Response, Len(Response) - 2))
                'Convert data time string to time and date and fill in inTime and inDate
                Exit For
            End If
        Next
        GetDateTime = Response
        [Continue] = TmpContinue
    End Function
    Public Function Identification() As String()
        'Procedure to return the identification of the Kestrel, returns:
        '              Kestrel model number and revision
        '              Life field pack number and revision
        '              Maximum and minimum pressure lalibration range
        '              ID number for serial connection
        '              Spacial ID number
        TmpContinue = [Continue]
        [Continue] = False
        Dim I As Object
        Dim Response As String
        Dim aryIdent() As String
        For I = 0 To 5
            Response = SendToKestrel("I?")
            ' The split uses the textual "<13><10>" because the reply has already passed through
            ' ConvertFromBin. Another attempt is made while the first line is empty.
            aryIdent = Split(Response, "<13><10>")
            If aryIdent(0) <> "" Then
                'No zero length strings
                Exit For
            End If
        Next
        Identification = aryIdent
        [Continue] = TmpContinue
    End Function
    Public Function DownloadDataLog() As String(,)
        'Procedure to download the datalog from the Kestrel.  Returns a two dimensional array containing
        '   Column 0 date and column 1 time, columns 2 to 11 relate to the LCD display field values, including the most significant
        '   Field in column 2 and the least significant field in column 11.  If more then 10 fields are present, only 10 can be read, 
        '   and if that is the case only the first 10 fields will be returned by this method.
        Dim strData(,) As String
        Dim strDataArray() As String
        Dim DateAns As Date
        Dim TimeAns As Date
        Dim strTempData As String
        Dim aryData() As String
        Dim iRecordCount As Int16
        Dim I As Int16
        Dim U As Short

        TmpContinue = [Continue]
        [Continue] = False

        Call Axio1.SerialGetPortDefaults("COM" & C_Port & ":")

        strTempData = SendToKestrelDOWN("B")

        If strTempData <> "" Then

            iRecordCount = 0
            aryData = Split(strTempData, "<13><10>")

            ' Rows are fields and columns are records, sized for every reply line. Lines whose
            ' first field is not numeric are skipped, so columns from iRecordCount on stay
            ' Nothing.
            ReDim strData(11, UBound(aryData))

            For U = 0 To UBound(aryData)
                If aryData(U) <> "" Then
                    strTempData = aryData(U)
                    strDataArray = Split(strTempData, ",")
                    If IsNumeric(strDataArray(0)) Then
                        DateAns = CDate(Nothing)
                        TimeAns = CDate(Nothing)

                        SecondsToDateTime(DateAns, TimeAns, strDataArray(0))
                        strData(0, iRecordCount) = CStr(DateAns)
                        strData(1, iRecordCount) = CStr(TimeAns)

                        ' Only fields 1 to 10 are kept, in rows 2 to 11. For "129600,1.2,20.5",
                        ' row 2 gets "1.2" and row 3 gets "20.5".
                        For I = 1 To UBound(strDataArray)
                            If I > 10 Then Exit For
                            strData(I + 1, iRecordCount) = strDataArray(I)
                        Next I

                        ' Int16 counters limit the log to 32767 records.
                        iRecordCount = CShort(iRecordCount + 1)

                    End If
                End If
            Next
        Else
            ' Without a reply, strData is never dimensioned, so Nothing is returned.
            MsgBox("Unable to download data!")
        End If

        DownloadDataLog = strData
        [Continue] = TmpContinue
    End Function
    Public Function ClearDataLog() As String
        On Error Resume Next
        TmpContinue = [Continue]
        [Continue] = False
        Dim I As Object
        Dim Response As String
        For I = 0 To 5
            Response = SendToKestrel_OK("A")
            If LCase(Strings.Right(Response, 2)) = "ok" Then Exit For
        Next
        ClearDataLog = Response
        [Continue] = TmpContinue
    End Function
    Public Function START_OUTPUT_CONTINOUS(ByRef inOption As Continue_Option)
        Dim BinCommand As String
        Dim StringCommand As String
        ' The case values match Continue_Option. Any other value sends nothing and leaves
        ' [Continue] unchanged.
        Select Case inOption
            Case 0 : StringCommand = "O"
            Case 1 : StringCommand = "P"
            Case 2 : StringCommand = "Q"
            Case Else : Exit Function
        End Select
        'Procedure to start the Kestrel continous output.  The command is to be given once, the Kestrel will then
        '  send updated values 1 time per second.  Modes are defined as follows:
        '   0 - Same as Normal display mode (Output_Polled)
        '   1 - Same as continuous Normal display mode (Output_Continuous)
        '   2 - Continuous service mode (Service_Continuous)
        On Error Resume Next
        BinCommand = ConvertToBin(StringCommand & "<10><13><10><13>")
        Axio1.WriteData(BinCommand, Len(BinCommand))
        ' Set only after the command is written, so the handler starts parsing the stream.
        [Continue] = True

    End Function
    ''' <summary>
    ''' This sends nothing to the meter. It only stops the handler and the Current_ accessors from
    ''' using the stream.
    ''' </summary>
    Public Sub STOP_CONTIUOUS()
        'Procedure to stop the continuous output.
        [Continue] = False
    End Sub
    Public Function StartKPort() As Boolean
        Dim err As Short

        ' Port 0 returns False without touching the port.
        If C_Port = 0 Then
            MsgBox("Unknown port!")
            Exit Function
        End If

        ' A port that is already open is closed first, so a changed Com_Port takes effect.
        If Portopen Then
            Axio1.Close()
            Portopen = False
        End If

        If IsNumeric(C_Port) And C_Port <> 0 Then
            err = CShort(Axio1.Open("COM" & C_Port & ":", "baud=9600 parity=N data=8 stop=1"))
        Else
            err = CShort(Axio1.Open("COM" & C_Port & ":", ""))
        End If

        ' Open returning 0 is treated as failure. Portopen is Boolean, so -1 stores True.
        If err = 0 Then
            ' An error has occured
            MsgBox("Open failed, Ensure other devices/drivers are not using this port.")
            Axio1.Close()
            Portopen = 0
        Else
            Portopen = -1
        End If

        Call Axio1.SerialGetPortDefaults("COM" & C_Port & ":")

        StartKPort = Portopen

    End Function
    Public Function CloseKPort()
        'CommandClose
        ' This Subroutine will close the communications port that
        ' The Io device has been attached to

        Axio1.Close()
        Portopen = False
    End Function

#End Region

#Region "Private Note Methods"
    'The following private methods are for use by other public methods they are not for direct access

    Private Function SendToKestrel_OK(ByRef Strng As Object) As String
        'Subroutine which given a string input, will send that value to the Kestrel
        ' It will then read anything that is returned for 1.5 seconds, and either returns the string ("no instrument present" is printed to text box if no response)
        ' This subroutine assumes that a "> " prompt is issued after the response, it removes this before sending anything back.
        On Error Resume Next
        Dim KPrompt As Object
        Dim Response As String
        Dim EndMarker As Object
        Dim ReturnCrLF As Object
        Dim strngCRLF As Object
        ' This is built before Strng is encoded, and in its textual "<10><13>" form, because the
        ' reply is compared after ConvertFromBin. For "D?", 10 leading characters of the reply are
        ' dropped.
        ReturnCrLF = Strng & "<10><13>"
        KPrompt = "<13><10>> <13><10>> "
        strngCRLF = "<10><13><10><13>"
        ' Strng is ByRef and is overwritten with the encoded bytes, so a variable passed here is
        ' changed for the caller.
        Strng = Strng & strngCRLF

        Strng = ConvertToBin(Strng)
        EndMarker = ConvertToBin("ok")

        Axio1.WriteData(Strng, Len(Strng))

        Response = ConvertFromBin(ConvertFromBin(Axio1.ReadTil(EndMarker, Len(EndMarker), 1000, 5000)))

        Response = Strings.Right(Response, Len(Response) - Len(ReturnCrLF))

        If Strings.Right(Response, Len(KPrompt)) = KPrompt Then
            Response = Strings.Left(Response, Len(Response) - Len(KPrompt))
        End If

        SendToKestrel_OK = Response

    End Function
    Private Function SendToKestrel(ByRef Strng As Object) As String
        'Subroutine which given a string input, will send that value to the Kestrel
        '       It will then read anything that is returned for 4 seconds, and either returns the string ("no instrument present" is printed to text box if no response)
        '    This subroutine assumes that a "> " prompt is issued after the response, it removes this before sending anything back.
        On Error Resume Next
        Dim KPrompt As Object
        Dim Response As String
        Dim EndMarker As Object
        Dim ReturnCrLF As Object
        Dim strngCRLF As Object
        ' [Continue] is cleared so the IOQueueEvent handler does not read the reply, also for the
        ' callers that do not clear it themselves.
        Dim WasContinue As Boolean = [Continue]
        [Continue] = False
        ReturnCrLF = Strng & "<10><13>"
        KPrompt = "<13><10>> <13><10>> "
        strngCRLF = "<10><13><10><13>"
        Strng = Strng & strngCRLF

        Strng = ConvertToBin(Strng)
        EndMarker = ConvertToBin("<13><10>> <13><10>> ")

        Axio1.WriteData(Strng, Len(Strng))

        Response = Axio1.ReadTil(EndMarker, Len(EndMarker), 4000, 5000)
        Response = ConvertFromBin(Response)

        Response = Strings.Right(Response, Len(Response) - Len(ReturnCrLF))

        If Strings.Right(Response, Len(KPrompt)) = KPrompt Then
            Response = Strings.Left(Response, Len(Response) - Len(KPrompt))
        End If

        SendToKestrel = Response
        [Continue] = WasContinue

    End Function
    Private Function SendToKestrelDOWN(ByRef Strng As Object) As String
        'Subroutine which given a string input, will send that value to the Kestrel
        ' It will then read anything that is returned for 1.5 seconds, and either returns the string ("no instrument present" is printed to text box if no response)
        ' This subroutine assumes that a "> " prompt is issued after the response, it removes this before sending anything back.
        On Error Resume Next
        Dim KPrompt As Object
        Dim Response As String
        Dim EndMarker As Object
        Dim ReturnCrLF As Object
        Dim strngCRLF As Object
        ReturnCrLF = Strng & "<10><13>"
        KPrompt = "<13><10>> <13><10>> "
        strngCRLF = "<10><13><10><13>"
        Strng = Strng & strngCRLF

        Strng = ConvertToBin(Strng)
        EndMarker = ConvertToBin("<13><10>> <13><10>>")

        Axio1.WriteData(Strng, Len(Strng))

        Response = Axio1.ReadTil(EndMarker, Len(EndMarker), 50000, 1500000)
        Response = ConvertFromBin(Response)

        Response = Strings.Right(Response, Len(Response) - Len(ReturnCrLF))

        If Strings.Right(Response, Len(KPrompt)) = KPrompt Then
            Response = Strings.Left(Response, Len(Response) - Len(KPrompt))
        End If

        SendToKestrelDOWN = Response

    End Function
    Private Function NumSeconds(ByRef inDate As Date, ByRef inTime As Date) As Integer
        'Computes the number of seconds from 1/1/2000 until the date/time is Supplied
        NumSeconds = CInt((inDate.ToOADate - CDate("1/1/2000").ToOADate) * 24 * 3600)
        NumSeconds += Hour(inTime) * 3600
        NumSeconds += Minute(inTime) * 60
        NumSeconds += Second(inTime)
    End Function
    ''' <summary>
    ''' Splits a seconds count into a date at midnight and a time of day. A non-numeric count leaves
    ''' both at the default Date value.
    ''' </summary>
    Private Function SecondsToDateTime(ByRef inDate As Date, ByRef inTime As Date, ByRef inSeconds As Object) As Object
        'Returns a the date and the time representing the number of seconds from 1/1/2000
        inDate = CDate(Nothing)
        inTime = CDate(Nothing)
        If IsNumeric(inSeconds) Then
            inDate = DateAdd(DateInterval.Second, CDbl(inSeconds), CDate("1/1/2000"))
            inTime = CDate(Format(inDate, "HH:mm:ss"))
            inDate = CDate(Format(inDate, "dd-MMM-yyyy"))
        End If
    End Function
    Private Function ConvertToBin(ByRef Strng As String) As String
        ' This function will return a 8-bit string which is the hexidecimal representation of the Parameter Input String.
        ' All characters must be enclosed in triangle brackets (<>) and be in the standard ASCII form.
        ' Other triangle brackets cannot be used (this includes <35> used to represent "<" and "<>" to represent ">").

        Dim O As Object
        Dim ConvertStr As String
        Dim iChar As Short

        ' A "<" starts a code: either a decimal number such as <13> or a symbol name such as <CR>
        ' or <ESC>. Any other "<" in the text is misread as a code.
        For O = 1 To Len(Strng)
            If Mid(Strng, O, 1) =
             "<" Then
                'Note: This is obviously a limit to the program, that it cannot handle the '<' char without a number following.  Since we are using these codes, it is not anticipated
                '   to be a problem.
                iChar = CShort(Val(Mid(Strng, O + 1, 3)))
                If iChar = 0 And Not Mid(Strng, O + 1, 1) = "0" Then
                    'Convert from word text into a character
                    iChar = 0
                    Do
                        ' Name lookup depends on Symbols having been filled by ReadSymbols. Only
                        ' the first three characters after "<" are compared.
                        If Strings.Left(Symbols(iChar), 3) = Mid(Strng, O + 1, 3) Then
                            Exit Do
                        End If
                        iChar += 1
                    Loop While iChar <= 30
                    ConvertStr = ConvertStr & Chr(iChar)
                    ' The loop's Next adds one more, so O ends past the closing ">". For <CR>,
                    ' "CR>" already holds the ">", so O moves by 3. For <ESC>, "ESC" does not, so
                    ' O moves by 4.
                    If Strings.Right(Symbols(iChar), 1) = ">" Then
                        O += Len(Symbols(iChar))
                    Else
                        O += Len(Symbols(iChar)) + 1
                    End If
                Else
                    'Character code in straight number form
                    ConvertStr = ConvertStr & Chr(iChar)
                    ' For <7>, O moves by 2 to the ">" and Next steps past it. Two-digit codes
                    ' such as <13> move one further, and three-digit codes one more again.
                    O = O + 2
                    If iChar >= 10 Then
                        O += 1
                    End If
                    If iChar >= 100 Then
                        O += 1
                    End If
                End If
            Else
                ConvertStr = ConvertStr & Mid(Strng, O, 1)
            End If

        Next

        ConvertToBin = ConvertStr

    End Function
    Private Function ConvertFromBin(ByRef Strng As String) As String
        ' This function will create a string with character containing '<#>'.  If the ASCII code for the character is
        ' less then 32, this is converted to its code in alphanumeric form, always enclosed in less then/greater then signs.
        ' This is done using the Symbols array.
        Dim I As Integer
        Dim NameMode As Object
        Dim SymbolNumber As Short
        Dim TempSymbol As String
        Dim ConvertStr As String
        For I = 1 To Len(Strng)
            If Mid(Strng, I, 1) < " " Then
                SymbolNumber = CShort(Asc(Mid(Strng, I, 1)))
                TempSymbol = Format(SymbolNumber, "")
                ' NameMode is never assigned, so control characters always come out in numeric
                ' form, such as <13><10>. The "<13><10>" splits and the prompt strings elsewhere
                ' depend on this.
                If NameMode = 1 Then
                    If Strings.Right(CStr(Symbols(SymbolNumber)), 1) = ">" Then
                        ConvertStr = ConvertStr & "<" + Symbols(SymbolNumber)
                    Else
                        ConvertStr = ConvertStr & "<" + Symbols(SymbolNumber) + ">"
                    End If
                Else
                    ConvertStr = ConvertStr & "<" + TempSymbol + ">"
                End If
            Else
                ConvertStr = ConvertStr & Mid(Strng, I, 1)
            End If
        Next
        ConvertFromBin = ConvertStr
    End Function
    ''' <summary>
    ''' Index equals the ASCII code. Names shorter than three letters carry their closing "&gt;" so
    ''' that every entry is three characters long, which the skip lengths in ConvertToBin rely on.
    ''' </summary>
    Private Sub ReadSymbols()
        'Place the ASCII codes and names into an array of strings that converts the string representing the
        ' code to an index that will return the ASCII character.  This is used in the equivalent 'convert to Hex' function
        ' which uses a for next loop.
        ' Eg. ConvertHex(" <dde>") ' NOTE: This code will send a value of '221' currently not in the array and represent the character 'Y'
        Symbols(0) = "NULL"
        Symbols(1) = "SOH"
        Symbols(2) = "STX"
        Symbols(3) = "ETX"
        Symbols(4) = "EOT"
        Symbols(5) = "ENQ"
        Symbols(6) = "ACK"
        Symbols(7) = "BEL"
        Symbols(8) = "BS>"
        Symbols(9) = "HT>"
        Symbols(10) = "LF>"
        Symbols(11) = "VT>"
        Symbols(12) = "FF>"
        Symbols(13) = "CR>"
        Symbols(14) = "SO>"
        Symbols(15) = "SI>"

        Symbols(16) = "DEL"
        Symbols(17) = "DC1"
        Symbols(18) = "DC2"
        Symbols(19) = "DC3"
        Symbols(20) = "DC4"
        Symbols(21) = "NAK"
        Symbols(22) = "SYN"
        Symbols(23) = "ETB"
        Symbols(24) = "CAN"
        Symbols(25) = "EM>"
        Symbols(26) = "SUB"
        Symbols(27) = "ESC"
        Symbols(28) = "FS>"
        Symbols(29) = "GS>"
        Symbols(30) = "RS>"
        Symbols(31) = "US>"
    End Sub
    ''' <summary>
    ''' Incoming data is parsed only while [Continue] is set. An empty read keeps the previous
    ''' RTValues. The fields are used in order: 0 seconds since 2000, 1 wind, 2 temperature, 3
    ''' humidity, 4 pressure.
    ''' </summary>
    Private Sub Axio1_IOQueueEvent(ByVal sender As Object, ByVal e As AxIOLib._DIOEvents_IOQueueEventEvent) Handles Axio1.IOQueueEvent
        'Event procedure that will be fired whenever data is present at the input serial port.
        'Any data will be read and placed into the RTValues variable
        On Error Resume Next
        If e.numCharsInputQue > 0 And [Continue] Then
            Dim strTmp As String
            strTmp = ConvertFromBin(Axio1.ReadTil(vbCrLf, 50, 500, 300))
            If strTmp <> "" Then
                RTValues = Split(strTmp, ",")
            End If
        End If

    End Sub
    Public Function Current_Date_Time() As Date
        On Error Resume Next
        Dim TimeAns As Date
        ' On Error Resume Next covers RTValues still being Nothing, or holding too few fields. In
        ' those cases the accessors return "Unknown", or the default Date here.
        If IsNumeric(RTValues(0)) And [Continue] Then
            SecondsToDateTime(Current_Date_Time, TimeAns, RTValues(0))
            ' A time-only Date converts through ToOADate to just a day fraction, so adding it to
            ' the midnight date gives the full timestamp.
            Current_Date_Time = Date.FromOADate(Current_Date_Time.ToOADate + TimeAns.ToOADate)
        End If
    End Function
    Public Function Current_Wind_Speed() As String
        On Error Resume Next
        Current_Wind_Speed = "Unknown"
        If IsNumeric(RTValues(1)) And [Continue] Then Return (RTValues(1))
    End Function
    Public Function Current_Temperature() As String
        On Error Resume Next
        Current_Temperature = "Unknown"
        If IsNumeric(RTValues(2)) And [Continue] Then Current_Temperature = RTValues(2)
    End Function
    Public Function Current_Pressure() As String
        On Error Resume Next
        Current_Pressure = "Unknown"
        ' Pressure is the last field, so the line ending, in its textual "<13><10>" form, is
        ' removed first. The cleaned value is written back into RTValues.
        RTValues(4) = Replace(RTValues(4), "<13><10>", "")
        If IsNumeric(RTValues(4)) And [Continue] Then Current_Pressure = RTValues(4)
    End Function
    Public Function Current_Humidity() As String
        On Error Resume Next
        Current_Humidity = "Unknown"
        If IsNumeric(RTValues(3)) And [Continue] Then Current_Humidity = RTValues(3)
    End Function
    Public Function Reset_Humidity_To_Default() As String
        'Procedure to reset the humidity condition back to default 
        Reset_Humidity_To_Default = SendToKestrel("N&H")
    End Function
    Public Function Reset_Pressure_To_Default() As String
        'Procedure to reset the pressure condition back to default - USD calibration
        Reset_Pressure_To_Default = SendToKestrel("N&P")
    End Function
    Public Function Calibrate_RH_Point1(ByRef inValue As Single) As String
        'Procedure to calibrate the kestrel for zero humidity point Point 1
        'Assumes that the humidity sensor is in the 0% humidity atmosphere already.
        Calibrate_RH_Point1 = SendToKestrel("Y" & inValue)
    End Function
    Public Function Calibrate_RH_Point2(ByRef inValue As Single) As String
        'Procedure to calibrate the kestrel for a 3% humidity point Point 2
        'Assumes that the humidity sensor is in the 3% humidity atmosphere already.
        Calibrate_RH_Point2 = SendToKestrel("Y" & inValue)
    End Function
    Public Function Calibrate_Pressure(ByRef PressureValue As Single) As String
        ' Example: Calibrate_Pressure( 102.36 )
        '          ^ calibrates Kestrel pressure to 102.36 kPa
        'Procedure to calibrate the Kestrel for the pressure. Input value for PressureValue must be in kPa
        Calibrate_Pressure = SendToKestrel("T" & PressureValue)
    End Function
    Public Function ReadLocation(ByRef Loc As String) As String
        'Procedure to point to a certain calibration location in memory
        ReadLocation = SendToKestrel("ER" & Loc)
    End Function
    Public Function WriteLocation(ByRef Loc As String, ByRef Value As String) As String
        ' Procedure to write a value to a certain location in memory
        ' Follow the same procedure as Periodic Query: Ex 123-345
        WriteLocation = SendToKestrel("EW" & Loc & "," & Value)
    End Function
    Public Function Parameters_Metric_NonUSDATE() As String
        ' Set the Unit configuration to be in metric and set as a non-US
        ' date format dd-mmm-yyyy. 
        Parameters_Metric_NonUSDATE = SendToKestrel("R0")
    End Function
    Public Function Parameters_Imperial_USDate() As String
        ' Set the Unit configuration to be in imperial and set as a US
        ' date format mm-dd-yyyy. 
        Parameters_Imperial_USDate = SendToKestrel("R1")
    End Function
    Public Function Parameters_Restore_Calibration_Data() As String
        ' will reset all calibration data
        Parameters_Restore_Calibration_Data = SendToKestrel("R&C")
    End Function
    Private Sub Axio1_IOStatusEvent(ByVal sender As Object, ByVal e As AxIOLib._DIOEvents_IOStatusEventEvent) Handles Axio1.IOStatusEvent

    End Sub

#End Region

End Class
