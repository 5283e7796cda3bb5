' Reads and writes survey records through the shared ADODB connection DATADB. Acoustic contacts
' are loaded into a DataTable with either a full or a short set of columns. Estimated positions
' are added one record at a time and read back as an EstPos array, and ListBoxes are filled with
' the distinct dates and contact types found across several tables. Two private helpers probe or
' extend a table's columns. Each method opens its own Recordset, walks it from first to last
' record and closes it, so the connection is the only state the methods share.
Option Strict Off
Option Explicit On

Imports ADODB


Partial Public Class DataDBB

    '************************** Sea Observation*****************
    Public Function Acoustics_Table(Optional ByVal FullData As Boolean = True, Optional ByVal inLocalDate As String = "", Optional ByVal inCType As String = "", Optional ByVal inCID As String = "") As DataTable
        ' Acoustics_Table joins up to three optional filters with And, reads ACOUSTICS newest
        ' first, and copies each record into a new row whose columns depend on FullData; the
        ' returned table is named ACOUSTICS.
        Dim DataT As New DataTable
        Dim DATARecord As ADODB.Recordset = New ADODB.Recordset
        Dim srchStr As String = ""
        'create search string
        If inLocalDate <> "" And IsDate(inLocalDate) Then
            ' The date is parsed by CDate and written month first, as Jet reads a # date, so any
            ' string IsDate accepts reaches the query as the same day.
            srchStr = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        End If
        ' Single quotes are doubled so the value stays inside its SQL string literal, e.g. A'B
        ' becomes 'A''B'.
        If inCType <> "" Then
            ' The joiner is added only after an earlier condition, so a date and an ID give
            ' "LOCAL_DATE = #...# And CONTACT_ID = '7'".
            If srchStr <> "" Then srchStr = srchStr & " And "
            srchStr = srchStr & "CONTACT_TYPE = '" & Replace(inCType, "'", "''") & "'"
        End If
        If inCID <> "" Then
            If srchStr <> "" Then srchStr = srchStr & " And "
            srchStr = srchStr & "CONTACT_ID = '" & Replace(inCID, "'", "''") & "'"
        End If
        ' WHERE is prefixed once, at the end, so with no filters the query has no WHERE and
        ' returns every record.
        If srchStr <> "" Then srchStr = " WHERE " & srchStr

        'add columns 
        If FullData Then
            ' The order of these columns matters, because the loop below fills indexes 0 to 27 by
            ' position; inserting a column here would shift every later value.
            DataT.Columns.Add(New DataColumn("Utc Date", GetType(Date)))
            DataT.Columns.Add(New DataColumn("Utc Time", GetType(String)))
            DataT.Columns.Add(New DataColumn("Local Date", GetType(Date)))
            DataT.Columns.Add(New DataColumn("Local Time", GetType(String)))
            DataT.Columns.Add(New DataColumn("Type", GetType(String)))
            DataT.Columns.Add(New DataColumn("ID", GetType(String)))
            DataT.Columns.Add(New DataColumn("Call Type", GetType(String)))
            DataT.Columns.Add(New DataColumn("Latitude (P|S)", GetType(String)))
            DataT.Columns.Add(New DataColumn("Longitude(P|S)", GetType(String)))
            DataT.Columns.Add(New DataColumn("Bearing", GetType(Single)))
            DataT.Columns.Add(New DataColumn("Distance", GetType(Single)))
            DataT.Columns.Add(New DataColumn("Array_Latitude", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Array_Longitude", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Array_Bearing", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Array_Depth", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Ship_Latitude", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Ship_Longitude", GetType(Double)))
            DataT.Columns.Add(New DataColumn("Ship_Bearing", GetType(Double)))
            DataT.Columns.Add(New DataColumn("File", GetType(String)))
            DataT.Columns.Add(New DataColumn("Recording_Start", GetType(String)))
            DataT.Columns.Add(New DataColumn("Recording_End", GetType(String)))
            DataT.Columns.Add(New DataColumn("Bearing Quality", GetType(Single)))
            DataT.Columns.Add(New DataColumn("LowFreq", GetType(Single)))
            DataT.Columns.Add(New DataColumn("HighFreq", GetType(Single)))
            DataT.Columns.Add(New DataColumn("SpdOfSound", GetType(Single)))
            DataT.Columns.Add(New DataColumn("Method", GetType(String)))
            DataT.Columns.Add(New DataColumn("Tag_ID", GetType(String)))
            DataT.Columns.Add(New DataColumn("Bearing_Dir", GetType(String)))
            DataT.Columns.Add(New DataColumn("Ambiguity", GetType(Boolean)))
            DataT.Columns.Add(New DataColumn("Track", GetType(Boolean)))
        Else
            ' The short layout keeps nine columns and has no UTC, array, ship or recording data.
            DataT.Columns.Add(New DataColumn("Date", GetType(Date)))
            DataT.Columns.Add(New DataColumn("Time", GetType(String)))
            DataT.Columns.Add(New DataColumn("Type", GetType(String)))
            DataT.Columns.Add(New DataColumn("ID", GetType(String)))
            DataT.Columns.Add(New DataColumn("CALL", GetType(String)))
            DataT.Columns.Add(New DataColumn("Latitude", GetType(String)))
            DataT.Columns.Add(New DataColumn("Longitude", GetType(String)))
            DataT.Columns.Add(New DataColumn("Bearing", GetType(Single)))
            DataT.Columns.Add(New DataColumn("Distance", GetType(Single)))
        End If

        'open recordset
        DATARecord.Open("SELECT ALL * FROM ACOUSTICS" & srchStr & " ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Dim ACOUSTICSRow As DataRow
        ' A static cursor reports a true RecordCount, so a count of zero skips the loop and
        ' returns an empty table that still has its columns.
        If DATARecord.RecordCount <> 0 Then
            DATARecord.MoveFirst()
            While Not DATARecord.EOF
                ACOUSTICSRow = DataT.NewRow

                If FullData Then
                    ACOUSTICSRow.Item(0) = DATARecord.Fields("UTC_DATE").Value
                    ' Times are formatted as 24-hour text, so a stored time of 2:05:09 PM becomes
                    ' "14:05:09".
                    ACOUSTICSRow.Item(1) = Format(DATARecord.Fields("UTC_TIME").Value, "HH:mm:ss")
                    ACOUSTICSRow.Item(2) = DATARecord.Fields("LOCAL_DATE").Value
                    ACOUSTICSRow.Item(3) = Format(DATARecord.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                    ACOUSTICSRow.Item(4) = DATARecord.Fields("CONTACT_TYPE").Value
                    ACOUSTICSRow.Item(5) = DATARecord.Fields("CONTACT_ID").Value
                    ACOUSTICSRow.Item(6) = DATARecord.Fields("CALL_TYPE").Value
                    ' The two latitude fields are joined into one string under the "Latitude
                    ' (P|S)" header, e.g. 12.5 and 12.7 give "12.5|12.7"; the longitudes are
                    ' joined the same way on the next line.
                    ACOUSTICSRow.Item(7) = DATARecord.Fields("CONTACT_PLATITUDE").Value & "|" & DATARecord.Fields("CONTACT_SLATITUDE").Value
                    ACOUSTICSRow.Item(8) = DATARecord.Fields("CONTACT_PLONGITUDE").Value & "|" & DATARecord.Fields("CONTACT_SLONGITUDE").Value
                    ACOUSTICSRow.Item(9) = DATARecord.Fields("CONTACT_BEARING").Value
                    ACOUSTICSRow.Item(10) = DATARecord.Fields("CONTACT_DISTANCE").Value
                    ACOUSTICSRow.Item(11) = DATARecord.Fields("ARRAY_LATITUDE").Value
                    ACOUSTICSRow.Item(12) = DATARecord.Fields("ARRAY_LONGITUDE").Value
                    ACOUSTICSRow.Item(13) = DATARecord.Fields("ARRAY_BEARING").Value
                    ACOUSTICSRow.Item(14) = DATARecord.Fields("ARRAY_DEPTHM").Value
                    ACOUSTICSRow.Item(15) = DATARecord.Fields("SHIP_LATITUDE").Value
                    ACOUSTICSRow.Item(16) = DATARecord.Fields("SHIP_LONGITUDE").Value
                    ACOUSTICSRow.Item(17) = DATARecord.Fields("SHIP_BEARING").Value
                    ' Optional fields are copied only when they are not null; skipped cells keep
                    ' the DBNull that a new DataRow starts with.
                    If Not IsDBNull(DATARecord.Fields("RECORDING_FILE").Value) Then ACOUSTICSRow.Item(18) = DATARecord.Fields("RECORDING_FILE").Value
                    If Not IsDBNull(DATARecord.Fields("RECORDING_START").Value) Then ACOUSTICSRow.Item(19) = DATARecord.Fields("RECORDING_START").Value
                    If Not IsDBNull(DATARecord.Fields("RECORDING_END").Value) Then ACOUSTICSRow.Item(20) = DATARecord.Fields("RECORDING_END").Value
                    If Not IsDBNull(DATARecord.Fields("BEARING_QUALITY").Value) Then ACOUSTICSRow.Item(21) = DATARecord.Fields("BEARING_QUALITY").Value
                    If Not IsDBNull(DATARecord.Fields("LOW_FREQ").Value) Then ACOUSTICSRow.Item(22) = DATARecord.Fields("LOW_FREQ").Value
                    If Not IsDBNull(DATARecord.Fields("HIGH_FREQ").Value) Then ACOUSTICSRow.Item(23) = DATARecord.Fields("HIGH_FREQ").Value
                    If Not IsDBNull(DATARecord.Fields("SPDSOUNDMS").Value) Then ACOUSTICSRow.Item(24) = DATARecord.Fields("SPDSOUNDMS").Value
                    If Not IsDBNull(DATARecord.Fields("METHODBEAR").Value) Then ACOUSTICSRow.Item(25) = DATARecord.Fields("METHODBEAR").Value
                    If Not IsDBNull(DATARecord.Fields("TAGID").Value) Then ACOUSTICSRow.Item(26) = DATARecord.Fields("TAGID").Value
                    If Not IsDBNull(DATARecord.Fields("BEAR_DIR").Value) Then ACOUSTICSRow.Item(27) = DATARecord.Fields("BEAR_DIR").Value
                    ' Ambiguity and Track are set by column name rather than by index, with no
                    ' null check.
                    ACOUSTICSRow.Item("Ambiguity") = DATARecord.Fields("AMBIGUITY").Value
                    ACOUSTICSRow.Item("Track") = DATARecord.Fields("TRACK").Value
                Else
                    ACOUSTICSRow.Item(0) = DATARecord.Fields("LOCAL_DATE").Value
                    ACOUSTICSRow.Item(1) = Format(DATARecord.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                    ACOUSTICSRow.Item(2) = DATARecord.Fields("CONTACT_TYPE").Value
                    ACOUSTICSRow.Item(3) = DATARecord.Fields("CONTACT_ID").Value
                    ACOUSTICSRow.Item(4) = DATARecord.Fields("CALL_TYPE").Value
                    ACOUSTICSRow.Item(5) = DATARecord.Fields("CONTACT_PLATITUDE").Value & "|" & DATARecord.Fields("CONTACT_SLATITUDE").Value
                    ACOUSTICSRow.Item(6) = DATARecord.Fields("CONTACT_PLONGITUDE").Value & "|" & DATARecord.Fields("CONTACT_SLONGITUDE").Value
                    ACOUSTICSRow.Item(7) = DATARecord.Fields("CONTACT_BEARING").Value
                    ACOUSTICSRow.Item(8) = DATARecord.Fields("CONTACT_DISTANCE").Value
                End If

                ' The row is added only after all its cells are set, then the cursor moves on;
                ' without MoveNext the loop would never reach EOF.
                DataT.Rows.Add(ACOUSTICSRow)
                DATARecord.MoveNext()
            End While
        End If
        DATARecord.Close()

        DataT.TableName = "ACOUSTICS"
        Return DataT
    End Function

    ''' <summary>
    ''' Adds one POSITIONS record from an EstPos. Any error while opening, setting fields or
    ''' updating jumps to ModifyError, which shows the error text in a message box, so the caller
    ''' receives no exception.
    ''' </summary>
    Public Sub ADD_ESTIMATED_POSITIONS(ByVal inESTData As EstPos)
        Dim POSRecord As ADODB.Recordset = New ADODB.Recordset
        On Error GoTo ModifyError
        POSRecord.Open("SELECT ALL * FROM POSITIONS", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        POSRecord.AddNew()
        POSRecord.Fields("UTC_DATE").Value = inESTData.UTCDate
        ' Times are stored as "HH:mm:ss" text, e.g. "14:05:09"; GET_ESTIMATED_POSITIONS turns them
        ' back into Date values with CDate.
        POSRecord.Fields("UTC_TIME").Value = Format(inESTData.UTCTime, "HH:mm:ss")
        POSRecord.Fields("LOCAL_DATE").Value = inESTData.LocalDate
        POSRecord.Fields("LOCAL_TIME").Value = Format(inESTData.LocalTime, "HH:mm:ss")
        POSRecord.Fields("LATITUDE").Value = inESTData.Latitude
        POSRecord.Fields("LONGITUDE").Value = inESTData.Longitude
        POSRecord.Fields("SHIP_LATITUDE").Value = inESTData.Ship_Latitude
        POSRecord.Fields("SHIP_LONGITUDE").Value = inESTData.Ship_Longitude
        POSRecord.Fields("SHIP_HEADING").Value = inESTData.Ship_Heading
        POSRecord.Fields("SHIP_DISTANCE").Value = inESTData.Ship_Distance
        POSRecord.Fields("SHIP_TO_POSITION").Value = inESTData.BearingTOShip
        POSRecord.Fields("SHIP_SPEED_KMPH").Value = inESTData.Ship_Speed
        POSRecord.Update()
        POSRecord.Close()
        Exit Sub
ModifyError:
        MsgBox("Unable to save estimated information!" & vbNewLine & Err.Description)
    End Sub

    ''' <summary>
    ''' Returns the saved estimated positions, oldest first, optionally only those for one local
    ''' date.
    ''' </summary>
    Public Function GET_ESTIMATED_POSITIONS(Optional ByVal inToday As String = "") As EstPos()
        Dim POSRecord As ADODB.Recordset = New ADODB.Recordset
        Dim srchStr As String
        ' When inToday is empty or is not a date, no WHERE is added and every position is
        ' returned.
        If inToday <> "" Then
            If IsDate(inToday) Then
                ' The inToday string is read as a date and written month first between the #
                ' delimiters, as Jet reads it whatever the locale.
                srchStr = " WHERE LOCAL_DATE = #" & Format(CDate(inToday), "MM\/dd\/yyyy") & "#"
            End If
        End If
        POSRecord.Open("SELECT ALL * FROM POSITIONS" & srchStr & " ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' If no record matches, the function still returns an array of length one whose only
        ' element is the default EstPos.
        Dim EstReturnArray(0) As EstPos
        If POSRecord.RecordCount <> 0 Then
            ' The array is sized to exactly RecordCount, so index i follows the records; e.g. 3
            ' records fill indexes 0 to 2.
            ReDim EstReturnArray(0 To POSRecord.RecordCount - 1)
            Dim i As Integer = 0

            While Not POSRecord.EOF
                With EstReturnArray(i)
                    ' Each field is converted with CDate or CDbl; a null field cannot be converted
                    ' and raises an error here.
                    .UTCDate = CDate(POSRecord.Fields("UTC_DATE").Value)
                    .UTCTime = CDate(POSRecord.Fields("UTC_TIME").Value)
                    .LocalDate = CDate(POSRecord.Fields("LOCAL_DATE").Value)
                    .LocalTime = CDate(POSRecord.Fields("LOCAL_TIME").Value)
                    .Latitude = CDbl(POSRecord.Fields("LATITUDE").Value)
                    .Longitude = CDbl(POSRecord.Fields("LONGITUDE").Value)
                    .Ship_Latitude = CDbl(POSRecord.Fields("SHIP_LATITUDE").Value)
                    .Ship_Longitude = CDbl(POSRecord.Fields("SHIP_LONGITUDE").Value)
                    .Ship_Heading = CDbl(POSRecord.Fields("SHIP_HEADING").Value)
                    .Ship_Distance = CDbl(POSRecord.Fields("SHIP_DISTANCE").Value)
                    .BearingTOShip = CDbl(POSRecord.Fields("SHIP_TO_POSITION").Value)
                    .Ship_Speed = CDbl(POSRecord.Fields("SHIP_SPEED_KMPH").Value)
                End With
                POSRecord.Update()
                POSRecord.MoveNext()
                ' i moves in step with MoveNext, so the Nth record lands in element N-1.
                i = i + 1
            End While
        End If
        POSRecord.Close()
        Return EstReturnArray

    End Function

    ''' <summary>
    ''' Reports whether a field exists by trying to select it. The result is set to False first; a
    ''' successful open sets it to True, and any error jumps to the label and returns the False.
    ''' </summary>
    Private Function DoesDataFieldExist(ByRef inTableName As String, ByRef inFieldName As String) As Boolean
        Dim TempRecord As New ADODB.Recordset
        DoesDataFieldExist = False

        On Error GoTo DoesDataFieldExistErr
        TempRecord.Open("SELECT " & inFieldName & " FROM " & inTableName, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        DoesDataFieldExist = True
        TempRecord.Close()
        Exit Function

DoesDataFieldExistErr:
        Return DoesDataFieldExist
    End Function

    ''' <summary>
    ''' Collects the names of the table's current fields, then for each entry in row 0 of
    ''' inFieldNames adds a TEXT column when no existing field has exactly that name. Under Resume
    ''' Next a failing statement is skipped and the loop goes on.
    ''' </summary>
    Private Function CheckAndAddFields(ByVal inTable As String, ByVal inFieldNames(,) As String) As Object
        Dim RecordsetC As ADODB.Recordset = New ADODB.Recordset
        Dim i As Integer
        Dim j As Integer
        Dim FoundC As Boolean
        On Error Resume Next  'if field arrays are not the same size then there will be an error

        'get names of fields
        RecordsetC.Open("SELECT ALL * FROM " & inTable, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' The array is sized from the field count, so a table with 5 fields gives indexes 0 to 4.
        Dim extantFields(RecordsetC.Fields.Count - 1) As String
        For i = 0 To RecordsetC.Fields.Count - 1
            extantFields(i) = RecordsetC.Fields(i).Name
        Next
        RecordsetC.Close()

        ' Only row 0 of the two-dimensional array is read; the second dimension indexes the
        ' fields.
        For i = 0 To UBound(inFieldNames, 2)
            ' Blank entries are skipped, so the caller can leave gaps in the array.
            If inFieldNames(0, i) <> "" And Not IsNothing(inFieldNames(0, i)) Then

                'check to see if field exists
                FoundC = False
                For j = 0 To UBound(extantFields)
                    If extantFields(j) = inFieldNames(0, i) Then
                        FoundC = True
                        Exit For
                    End If
                Next

                'add to table if it doese not exist
                If Not FoundC Then
                    ' Every added column has the TEXT type, whatever the name suggests.
                    DATADB.Execute("ALTER TABLE " & inTable & " ADD COLUMN " & inFieldNames(0, i) & " TEXT")
                End If

            End If
        Next

    End Function

    ''' <summary>
    ''' Clears the list, then adds each distinct LOCAL_DATE from the six tables in row 0, reading
    ''' the date field named in row 1 of the same column. A date is added only when no listed item
    ''' has the same calendar day.
    ''' </summary>
    Public Sub List_All_Dates(ByVal inList As ListBox)
        Dim ListTableDate(,) As String = New String(1, 5) {{"ENVIRONMENTAL", "VISUAL", "COMMENTS", "SHIP_LOG", "EFFORT", "ACOUSTICS"}, _
                                    {"LOCAL_DATE", "LOCAL_DATE", "LOCAL_DATE", "LOCAL_DATE", "LOCAL_DATE", "LOCAL_DATE"}}
        Dim DateRecord As ADODB.Recordset = New ADODB.Recordset
        Dim i As Integer
        Dim j As Integer
        Dim ADDEM As Boolean
        inList.Items.Clear()
        For i = 0 To UBound(ListTableDate, 2)
            ' DateRecord is reused: it is closed at the end of each pass before the next table is
            ' opened.
            DateRecord.Open("SELECT DISTINCT " & ListTableDate(1, i) & " FROM " & ListTableDate(0, i), DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            If DateRecord.RecordCount <> 0 Then
                DateRecord.MoveFirst()
                While Not DateRecord.EOF
                    ADDEM = True
                    For j = 0 To inList.Items.Count - 1
                        ' Only the .Date parts are compared, so time parts are ignored; list items
                        ' are short date strings and are turned back into dates here with the
                        ' current culture, the same culture that wrote them.
                        If CType(DateRecord.Fields(ListTableDate(1, i)).Value, Date).Date = CType(inList.Items(j), Date).Date Then
                            ADDEM = False
                            Exit For
                        End If
                    Next
                    ' The date goes in as a short date string, so the list shows no time part.
                    If ADDEM Then inList.Items.Add(CType(DateRecord.Fields(ListTableDate(1, i)).Value, Date).ToShortDateString)
                    DateRecord.MoveNext()
                End While
            End If
            DateRecord.Close()
        Next
    End Sub

    ''' <summary>
    ''' Fills the list with the VISUAL species followed by the ACOUSTICS contact types that are not
    ''' already listed, optionally only for one local date.
    ''' </summary>
    Public Sub List_Types(ByVal inList As ListBox, Optional ByVal inDate As String = "")
        Dim TypeRecord As New ADODB.Recordset
        Dim i As Integer
        Dim strExt As String = ""
        inList.Items.Clear()
        If inDate <> "" And IsDate(inDate) Then
            ' The date is written month first between # delimiters, as in the other queries in
            ' this class.
            strExt = " WHERE LOCAL_DATE = #" & Format(CDate(inDate), "MM\/dd\/yyyy") & "#"
        End If
        Dim strSql As String
        If strExt <> "" Then
            ' With a date filter, LOCAL_DATE is selected beside SPECIES; because the date is
            ' fixed, DISTINCT over both columns still gives each species once.
            strSql = "SELECT DISTINCT LOCAL_DATE, SPECIES FROM VISUAL" & strExt
        Else
            strSql = "SELECT DISTINCT SPECIES FROM VISUAL"
        End If
        TypeRecord.Open(strSql, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If TypeRecord.RecordCount <> 0 Then
            TypeRecord.MoveFirst()
            While Not TypeRecord.EOF
                ' Species are added without a duplicate check, because DISTINCT already makes them
                ' unique within VISUAL.
                inList.Items.Add(TypeRecord.Fields("SPECIES").Value)
                TypeRecord.MoveNext()
            End While
        End If
        TypeRecord.Close()

        If strExt <> "" Then
            strSql = "SELECT DISTINCT LOCAL_DATE, CONTACT_TYPE FROM ACOUSTICS" & strExt
        Else
            strSql = "SELECT DISTINCT CONTACT_TYPE FROM ACOUSTICS"
        End If
        TypeRecord.Open(strSql, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If TypeRecord.RecordCount <> 0 Then
            TypeRecord.MoveFirst()
            While Not TypeRecord.EOF
                ' ADDEM is reset for each record, so only a match in the current list stops the
                ' add.
                Dim ADDEM As Boolean = True
                For i = 0 To inList.Items.Count - 1
                    ' The object values are compared late bound, so a contact type equal to a
                    ' species already in the list is not repeated.
                    If TypeRecord.Fields("CONTACT_TYPE").Value = inList.Items(i) Then
                        ADDEM = False
                        Exit For
                    End If
                Next
                If ADDEM Then inList.Items.Add(TypeRecord.Fields("CONTACT_TYPE").Value)
                TypeRecord.MoveNext()
            End While
        End If
        ' TypeRecord was opened twice, once per table, and each open is closed before the method
        ' ends.
        TypeRecord.Close()
    End Sub


End Class
