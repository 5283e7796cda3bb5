' Reads and writes the ship track log, the effort status log and acoustic contact records through
' ADO recordsets on the shared DATADB connection. Ship and effort rows can be read into a Ship_Pos
' array or into DataTables with display column names, optionally filtered to one local date.
' Effort rows can also be fetched, edited, added or deleted one at a time by matching local date,
' local time and status text. Every query is built as text, with dates written month-first inside
' # literals and single quotes doubled in string values. Each method opens its own static,
' optimistically locked recordset, so RecordCount is known before the rows are walked and no
' recordset state is shared between calls.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class DataDBB

    ''' <summary>
    ''' Returns SHIP_LOG rows sorted by leg, then local date and time, optionally only those whose
    ''' LOCAL_DATE equals inToday; text that IsDate rejects is ignored and all rows are returned.
    ''' The array is sized from RecordCount, so three rows give outShip(0) to outShip(2). An empty
    ''' result still returns one element left at its default values, so callers cannot tell it apart
    ''' by length alone.
    ''' </summary>
    Public Function Get_Ship_Positions(Optional ByVal inToday As String = "") As Ship_Pos()

        Dim ShipRS As New ADODB.Recordset
        Dim lcount As Integer
        Dim outShip() As Ship_Pos
        Dim tString As String

        ' The backslash makes Format emit a literal slash instead of the regional date separator,
        ' so the # literal is always read as month/day/year.
        If inToday <> "" And IsDate(inToday) Then
            tString = " WHERE LOCAL_DATE = #" & Format(CDate(inToday), "MM\/dd\/yyyy") & "#"
        End If

        ' tString stays Nothing when no valid date is given, and concatenating Nothing adds no
        ' text, leaving the query unfiltered.
        ShipRS.Open("SELECT ALL * FROM SHIP_LOG" & tString _
           & " ORDER BY LEG_ID, LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If ShipRS.RecordCount = 0 Then
            ReDim outShip(0)
        Else
            ReDim outShip(ShipRS.RecordCount - 1)
            ShipRS.MoveFirst()

            lcount = 0

            While Not ShipRS.EOF

                With outShip(lcount)
                    .LEGID = ShipRS.Fields("LEG_ID").Value
                    .UTCDate = ShipRS.Fields("UTC_DATE").Value
                    ' Times are kept as 24-hour text, so a record taken at half past two in the
                    ' afternoon becomes "14:30:00".
                    .UTCTime = Format(ShipRS.Fields("UTC_TIME").Value, "HH:mm:ss")
                    .LocalDate = ShipRS.Fields("LOCAL_DATE").Value
                    .LocalTime = Format(ShipRS.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                    .Latitude = ShipRS.Fields("LATITUDE").Value
                    .Longitude = ShipRS.Fields("LONGITUDE").Value
                    .Speed_KMPH = ShipRS.Fields("SPEED_KMPH").Value
                    .Bearing = ShipRS.Fields("BEARING").Value
                End With

                ' lcount advances once per record walked, so it indexes the slots 0 to RecordCount
                ' - 1 in query order.
                lcount = lcount + 1

                ShipRS.MoveNext()
            End While

        End If

        ShipRS.Close()

        Get_Ship_Positions = outShip

    End Function


    ''' <summary>
    ''' Builds a display DataTable from the same SHIP_LOG rows, filter and ordering as
    ''' Get_Ship_Positions, with readable headers and typed columns and times stored as "HH:mm:ss"
    ''' strings. When nothing matches, the table has its nine columns and no rows, unlike the
    ''' one-element array returned by Get_Ship_Positions.
    ''' </summary>
    Public Function Ship_Table(Optional ByVal inLocalDate As String = "") As DataTable
        Dim ShipRS As New ADODB.Recordset
        Dim dRow As DataRow
        Dim ReturnDataTable As DataTable
        Dim sqlstring As String = ""

        ReturnDataTable = New DataTable
        ReturnDataTable.Columns.Add(New DataColumn("Leg ID", GetType(Integer)))
        ReturnDataTable.Columns.Add(New DataColumn("UTC Date", GetType(DateTime)))
        ReturnDataTable.Columns.Add(New DataColumn("UTC Time", GetType(String)))
        ReturnDataTable.Columns.Add(New DataColumn("Local Date", GetType(DateTime)))
        ReturnDataTable.Columns.Add(New DataColumn("Local Time", GetType(String)))
        ReturnDataTable.Columns.Add(New DataColumn("Latitude", GetType(Double)))
        ReturnDataTable.Columns.Add(New DataColumn("Longitude", GetType(Double)))
        ReturnDataTable.Columns.Add(New DataColumn("Speed (kmph)", GetType(Double)))
        ReturnDataTable.Columns.Add(New DataColumn("Bearing", GetType(Double)))

        If inLocalDate <> "" And IsDate(inLocalDate) Then
            sqlstring = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        End If

        ' WHERE is added only when a filter exists, so an empty sqlstring leaves the query
        ' unfiltered.
        If sqlstring <> "" Then
            sqlstring = " WHERE " & sqlstring
        End If

        ShipRS.Open("SELECT ALL * FROM SHIP_LOG" & sqlstring & " ORDER BY LEG_ID, LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic, -1)

        If ShipRS.RecordCount <> 0 Then
            ShipRS.MoveFirst()
            Do While Not ShipRS.EOF
                dRow = ReturnDataTable.NewRow()
                ' Cells are filled by position, so this order must follow the Columns.Add calls
                ' above; moving a column means changing its index here too.
                dRow(0) = ShipRS.Fields("LEG_ID").Value
                dRow(1) = ShipRS.Fields("UTC_DATE").Value
                dRow(2) = Format(ShipRS.Fields("UTC_TIME").Value, "HH:mm:ss")
                dRow(3) = ShipRS.Fields("LOCAL_DATE").Value
                dRow(4) = Format(ShipRS.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                dRow(5) = ShipRS.Fields("LATITUDE").Value
                dRow(6) = ShipRS.Fields("LONGITUDE").Value
                dRow(7) = ShipRS.Fields("SPEED_KMPH").Value
                dRow(8) = ShipRS.Fields("BEARING").Value

                ReturnDataTable.Rows.Add(dRow)

                ShipRS.MoveNext()
            Loop
        End If

        ShipRS.Close()

        Ship_Table = ReturnDataTable
    End Function

    ''' <summary>
    ''' Looks up one EFFORT row by the local date and time in inEffortData, narrowed by status text
    ''' only when Effort_Msg is non-empty, and copies its five fields into the result. With several
    ''' matches the user is warned and the first row in recordset order is used. With none, a
    ''' message is shown and OutEffortData is returned without any field set from the table.
    ''' </summary>
    Public Function Get_Effort_Data(ByVal inEffortData As Effort_Data) As Effort_Data
        Dim EffortDBRS As New ADODB.Recordset
        Dim OutEffortData As Effort_Data
        Dim tEffortString As String = ""

        If inEffortData.Effort_Msg <> "" Then
            ' Doubling each single quote keeps a status containing an apostrophe from ending the
            ' quoted SQL string early: it's becomes 'it''s'.
            tEffortString = " And Effort_Status = '" & Replace(inEffortData.Effort_Msg, "'", "''") & "'"
        End If

        ' HH\:mm\:ss escapes the colons so the time literal uses colons whatever the regional time
        ' separator; seven seconds past 9:05 in the morning becomes #09:05:07#.
        EffortDBRS.Open("SELECT ALL * FROM EFFORT WHERE LOCAL_DATE = #" & Format(inEffortData.Local_Date, "MM\/dd\/yyyy") _
            & "# And LOCAL_TIME = #" & Format(inEffortData.Local_Time, "HH\:mm\:ss") & "#" & tEffortString, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If EffortDBRS.RecordCount <> 0 Then

            If EffortDBRS.RecordCount > 1 Then
                MsgBox("There are multiple records with the same date, time, and effort message!")
            End If

            EffortDBRS.MoveFirst()

            OutEffortData.UTC_Date = EffortDBRS.Fields("UTC_DATE").Value
            OutEffortData.UTC_Time = EffortDBRS.Fields("UTC_TIME").Value
            OutEffortData.Local_Date = EffortDBRS.Fields("LOCAL_DATE").Value
            OutEffortData.Local_Time = EffortDBRS.Fields("LOCAL_TIME").Value
            OutEffortData.Effort_Msg = EffortDBRS.Fields("Effort_Status").Value

        Else
            MsgBox("Unable to find record!")
        End If


        EffortDBRS.Close()

        Get_Effort_Data = OutEffortData

    End Function

    ''' <summary>
    ''' Finds the EFFORT row matching the old local date, time and (if non-empty) status, then
    ''' overwrites all five columns with the new values. Because the row is located by its old
    ''' values, inOldEffortData must hold exactly what is stored. When several rows match, the user
    ''' chooses whether to edit the first one or abandon the change.
    ''' </summary>
    Public Sub Edit_Effort_Data(ByVal inOldEffortData As Effort_Data, ByVal inNewEffortData As Effort_Data)
        Dim EffortDBRS As New ADODB.Recordset
        Dim tEffortString As String = ""

        If inOldEffortData.Effort_Msg <> "" Then
            tEffortString = " And Effort_Status = '" & Replace(inOldEffortData.Effort_Msg, "'", "''") & "'"
        End If

        EffortDBRS.Open("SELECT ALL * FROM EFFORT WHERE LOCAL_DATE = #" & Format(inOldEffortData.Local_Date, "MM\/dd\/yyyy") _
            & "# And LOCAL_TIME = #" & Format(inOldEffortData.Local_Time, "HH\:mm\:ss") & "#" & tEffortString, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If EffortDBRS.RecordCount <> 0 Then
            If EffortDBRS.RecordCount > 1 Then
                If (MsgBox("There are multiple records with the same date, time, and effort message!" _
                & vbNewLine & "Do you want to edit the first entry?", MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                    ' The recordset is closed here because Exit Sub skips the Close at the end of
                    ' the method.
                    EffortDBRS.Close()
                    Exit Sub
                End If
            End If

            EffortDBRS.MoveFirst()

            EffortDBRS.Fields("UTC_DATE").Value = inNewEffortData.UTC_Date
            ' Times are written as HH:mm:ss text, the same form ADD_Effort_Status stores.
            EffortDBRS.Fields("UTC_TIME").Value = Format(inNewEffortData.UTC_Time, "HH:mm:ss")
            EffortDBRS.Fields("LOCAL_DATE").Value = inNewEffortData.Local_Date
            EffortDBRS.Fields("LOCAL_TIME").Value = Format(inNewEffortData.Local_Time, "HH:mm:ss")
            EffortDBRS.Fields("Effort_Status").Value = inNewEffortData.Effort_Msg

            ' Update writes the edited row back; under optimistic locking the row is locked only
            ' while this call saves it.
            EffortDBRS.Update()

        Else
            MsgBox("Unable to find record!")
        End If

        EffortDBRS.Close()

    End Sub

    ''' <summary>
    ''' Appends one EFFORT row from separate UTC and local date and time values and the status text.
    ''' Any error from opening, filling or saving jumps to ERROR_HANDLER, which shows the error
    ''' description and returns normally, so the caller is not told the save failed.
    ''' </summary>
    Public Sub ADD_Effort_Status(ByVal inUTCDate As Date, ByVal inUTCTime As Date, ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inEffortStatus As String)

        Dim EffortData As New Recordset

        On Error GoTo ERROR_HANDLER

        ' The whole table is opened only to get an updatable recordset for AddNew; no existing row
        ' is read.
        EffortData.Open("SELECT ALL * FROM EFFORT", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        EffortData.AddNew()
        EffortData.Fields("UTC_DATE").Value = inUTCDate
        EffortData.Fields("UTC_TIME").Value = Format(inUTCTime, "HH:mm:ss")
        EffortData.Fields("LOCAL_DATE").Value = inLocalDate
        EffortData.Fields("LOCAL_TIME").Value = Format(inLocalTime, "HH:mm:ss")
        EffortData.Fields("Effort_Status").Value = inEffortStatus

        EffortData.Update()
        EffortData.Close()

        Exit Sub

ERROR_HANDLER:
        MsgBox("Unable to save effort!" & vbNewLine & Err.Description)

    End Sub

    ''' <summary>
    ''' Deletes one EFFORT row matched on local date, local time and status. Unlike the lookup and
    ''' edit methods, the status is always part of the filter, so an empty status matches only rows
    ''' whose status is an empty string. Each path asks for confirmation first: a single match shows
    ''' its values, while several matches ask whether to delete one of them.
    ''' </summary>
    Public Sub Delete_Effort_Status(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inEffortStatus As String)

        Dim EffortData As New Recordset

        On Error GoTo ERROR_HANDLER

        EffortData.Open("SELECT ALL * FROM EFFORT WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") _
            & "# And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "# And Effort_Status = '" & Replace(inEffortStatus, "'", "''") & "'", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If EffortData.RecordCount <> 0 Then
            If EffortData.RecordCount > 1 Then
                If (MsgBox("There are multiple records with the same date, time, and effort message!" _
                & vbNewLine & "Do you want to delete one of these records?", MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                    ' Closed before leaving, since Exit Sub skips the Close further down.
                    EffortData.Close()
                    Exit Sub
                End If
            Else
                If (MsgBox("Are you sure you want to delete this record?" _
                & vbNewLine & "Date: " & inLocalDate _
                & vbNewLine & "Time: " & inLocalTime _
                & vbNewLine & "Effort Status: " & inEffortStatus, MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                    EffortData.Close()
                    Exit Sub
                End If
            End If

            ' Only the first matching row is removed even when several matched, so duplicates need
            ' one call each.
            EffortData.MoveFirst()
            EffortData.Delete(AffectEnum.adAffectCurrent)
            EffortData.Update()

        Else
            MsgBox("Unable to find record!")
        End If

        EffortData.Close()

        Exit Sub

ERROR_HANDLER:
        MsgBox("Unable to delete effort!" & vbNewLine & Err.Description)

    End Sub


    ''' <summary>
    ''' Returns EFFORT rows, optionally for one local date, newest first by local date and then
    ''' local time, as a DataTable named EFFORTS with five display columns. A date string that
    ''' IsDate rejects is ignored and every row is returned.
    ''' </summary>
    Public Function Effort_Table(Optional ByVal inLocalDate As String = "") As DataTable
        Dim EffortData As New ADODB.Recordset
        Dim dRow As DataRow
        Dim ReturnDataTable As DataTable
        Dim sqlstring As String = ""

        If inLocalDate <> "" And IsDate(inLocalDate) Then
            sqlstring = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        End If

        If sqlstring <> "" Then
            sqlstring = " WHERE " & sqlstring
        End If

        ReturnDataTable = New DataTable
        ReturnDataTable.Columns.Add(New DataColumn("UTC Date", GetType(DateTime)))
        ReturnDataTable.Columns.Add(New DataColumn("UTC Time", GetType(String)))
        ReturnDataTable.Columns.Add(New DataColumn("Local Date", GetType(DateTime)))
        ReturnDataTable.Columns.Add(New DataColumn("Local Time", GetType(String)))
        ReturnDataTable.Columns.Add(New DataColumn("EFFORT", GetType(String)))

        EffortData.Open("SELECT ALL * FROM EFFORT" & sqlstring & " ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic, -1)

        If EffortData.RecordCount <> 0 Then
            EffortData.MoveFirst()

            While Not EffortData.EOF
                dRow = ReturnDataTable.NewRow()
                dRow(0) = EffortData.Fields("UTC_DATE").Value
                ' UTC time is converted with CDate and ToString while local time uses Format; both
                ' give 24-hour HH:mm:ss text.
                dRow(1) = CDate(EffortData.Fields("UTC_TIME").Value).ToString("HH:mm:ss")
                dRow(2) = EffortData.Fields("LOCAL_DATE").Value
                dRow(3) = Format(EffortData.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                dRow(4) = EffortData.Fields("Effort_Status").Value

                ReturnDataTable.Rows.Add(dRow)

                EffortData.MoveNext()
            End While

        End If

        EffortData.Close()
        ReturnDataTable.TableName = "EFFORTS"

        Effort_Table = ReturnDataTable

    End Function


    ''' <summary>
    ''' Appends one ACOUSTICS row from an ACOUST_PARAM, copying most fields unconditionally and the
    ''' optional ones only when they are set. Errors are shown in a message box and the method
    ''' returns normally, as in ADD_Effort_Status.
    ''' </summary>
    Public Sub ADD_ACOUSTICS(ByVal inAcousticsData As ACOUST_PARAM)
        Dim AcousticsData As New Recordset

        On Error GoTo ERROR_HANDLER

        AcousticsData.Open("SELECT ALL * FROM ACOUSTICS ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        AcousticsData.AddNew()
        AcousticsData.Fields("UTC_DATE").Value = inAcousticsData.DateUTC
        AcousticsData.Fields("UTC_TIME").Value = Format(inAcousticsData.TimeUTC, "HH:mm:ss")
        AcousticsData.Fields("LOCAL_DATE").Value = inAcousticsData.DateNow
        AcousticsData.Fields("LOCAL_TIME").Value = Format(inAcousticsData.TimeNow, "HH:mm:ss")
        AcousticsData.Fields("CONTACT_ID").Value = inAcousticsData.ContactID
        AcousticsData.Fields("CONTACT_TYPE").Value = inAcousticsData.ContactType
        AcousticsData.Fields("CALL_TYPE").Value = inAcousticsData.CallType
        AcousticsData.Fields("CONTACT_PLATITUDE").Value = inAcousticsData.ContactPortLat
        AcousticsData.Fields("CONTACT_PLONGITUDE").Value = inAcousticsData.ContactPortLong
        AcousticsData.Fields("CONTACT_SLATITUDE").Value = inAcousticsData.ContactStarLat
        AcousticsData.Fields("CONTACT_SLONGITUDE").Value = inAcousticsData.ContactStarLong
        AcousticsData.Fields("CONTACT_BEARING").Value = inAcousticsData.ContactBearing
        AcousticsData.Fields("CONTACT_DISTANCE").Value = inAcousticsData.ContactDistance
        AcousticsData.Fields("ARRAY_LATITUDE").Value = inAcousticsData.ArrayLat
        AcousticsData.Fields("ARRAY_LONGITUDE").Value = inAcousticsData.ArrayLong
        AcousticsData.Fields("ARRAY_BEARING").Value = inAcousticsData.ArrayBearing
        AcousticsData.Fields("ARRAY_DEPTHM").Value = inAcousticsData.ArrayDepth
        AcousticsData.Fields("SHIP_LATITUDE").Value = inAcousticsData.ShipLat
        AcousticsData.Fields("SHIP_LONGITUDE").Value = inAcousticsData.ShipLong
        AcousticsData.Fields("SHIP_BEARING").Value = inAcousticsData.ShipBear
        AcousticsData.Fields("PT_SIZE").Value = inAcousticsData.PTSize
        AcousticsData.Fields("TRACK").Value = inAcousticsData.Track
        AcousticsData.Fields("TRACK_PORT").Value = inAcousticsData.TrackPort
        AcousticsData.Fields("DRAW_COLOR").Value = inAcousticsData.Color
        ' Optional text fields are assigned only when non-empty; otherwise the column keeps
        ' whatever value a new row starts with.
        If inAcousticsData.RecordFile <> "" And inAcousticsData.RecordFile <> Nothing Then
            AcousticsData.Fields("RECORDING_FILE").Value = inAcousticsData.RecordFile
        End If
        AcousticsData.Fields("RECORDING_START").Value = inAcousticsData.RecordStart
        AcousticsData.Fields("RECORDING_END").Value = inAcousticsData.RecordEnd
        ' -999 marks a numeric value as not provided, so BEARING_QUALITY, LOW_FREQ, HIGH_FREQ and
        ' SPDSOUNDMS are left unassigned for it. For example, a LowFreq of -999 writes nothing to
        ' LOW_FREQ, while 0 is stored as 0.
        If inAcousticsData.BearQuality <> -999 Then
            AcousticsData.Fields("BEARING_QUALITY").Value = inAcousticsData.BearQuality
        End If
        If inAcousticsData.LowFreq <> -999 Then
            AcousticsData.Fields("LOW_FREQ").Value = inAcousticsData.LowFreq
        End If
        If inAcousticsData.HighFreq <> -999 Then
            AcousticsData.Fields("HIGH_FREQ").Value = inAcousticsData.HighFreq
        End If
        If inAcousticsData.SpeedOfSound_MS <> -999 Then
            AcousticsData.Fields("SPDSOUNDMS").Value = inAcousticsData.SpeedOfSound_MS
        End If
        If inAcousticsData.Method_Bearing <> "" And inAcousticsData.Method_Bearing <> Nothing Then
            AcousticsData.Fields("METHODBEAR").Value = inAcousticsData.Method_Bearing
        End If
        If inAcousticsData.TagInfo <> "" And inAcousticsData.TagInfo <> Nothing Then
            AcousticsData.Fields("TAGID").Value = inAcousticsData.TagInfo
        End If
        If inAcousticsData.Bearing_Direction <> "" And inAcousticsData.Bearing_Direction <> Nothing Then
            AcousticsData.Fields("BEAR_DIR").Value = inAcousticsData.Bearing_Direction
        End If
        AcousticsData.Fields("AMBIGUITY").Value = inAcousticsData.Ambiquity
        AcousticsData.Fields("NUM_PHONES").Value = inAcousticsData.Phones_Number
        AcousticsData.Fields("PHONE_2D3D").Value = inAcousticsData.Phones_Dimensions
        ' The phone coordinates go into one text column, built by SYSMOD.Phones_To_String from the
        ' whole parameter record.
        AcousticsData.Fields("PHONES_XYZ").Value = SYSMOD.Phones_To_String(inAcousticsData)
        AcousticsData.Fields("ISH_POS_2D3D").Value = inAcousticsData.IshPosition_Dimensions
        AcousticsData.Fields("ISH_POS_X").Value = inAcousticsData.IshPosX
        AcousticsData.Fields("ISH_POS_Y").Value = inAcousticsData.IshPosY
        AcousticsData.Fields("ISH_POS_Z").Value = inAcousticsData.IshPosZ

        AcousticsData.Update()
        AcousticsData.Close()

        Exit Sub

ERROR_HANDLER:
        MsgBox("Unable to save acoustical information!" & vbNewLine & Err.Description)

    End Sub

    ''' <summary>
    ''' Sets DRAW_COLOR on every ACOUSTICS row for one contact, matched by CONTACT_ID and
    ''' CONTACT_TYPE, on one local date, so all of that contact's points for the day change
    ''' together. When nothing matches, nothing changes and no message is shown.
    ''' </summary>
    Public Sub Change_Acoustics_Color(ByVal inLocalDate As Date, ByVal inContactID As String, ByVal inContactType As String, ByVal inColor As Integer)

        Dim AcousticsData As New Recordset

        On Error GoTo ERROR_HANDLER

        AcousticsData.Open("SELECT ALL * FROM ACOUSTICS WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") _
            & "# And CONTACT_ID = '" & Replace(inContactID, "'", "''") & "' And CONTACT_TYPE = '" & Replace(inContactType, "'", "''") & "'", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If AcousticsData.RecordCount <> 0 Then
            AcousticsData.MoveFirst()

            While Not AcousticsData.EOF
                AcousticsData.Fields("DRAW_COLOR").Value = inColor
                ' Each row is saved with its own Update before moving on, so if an error occurs,
                ' rows already processed keep the new color and later rows keep the old one.
                AcousticsData.Update()
                AcousticsData.MoveNext()
            End While

        End If

        AcousticsData.Close()

        Exit Sub

ERROR_HANDLER:
        MsgBox("Unable to change acoustics color!" & vbNewLine & Err.Description)

    End Sub

End Class
