' Reads rows from the ACOUSTICS table through the ADODB connection in DATADB and copies them into
' arrays of ACOUST_PARAM or Acoustic_UniIDs records. Each function builds an optional WHERE clause
' from its arguments and opens a static recordset, so RecordCount is known before reading. It then
' sizes the result array to that count, walks the rows once and closes the recordset. When no row
' matches, a one-element array holding a default record is returned, so a length of one does not
' by itself mean one row was found.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class DataDBB
#Region "Get Acoustic Entries"
    ''' <summary>
    ''' Returns full acoustic records matching any mix of date, contact ID, contact type and track
    ''' flag, joined with " And ". For example, inContactID "A'1" with Track True gives " WHERE
    ''' CONTACT_ID = 'A''1' And TRACK = True ORDER BY LOCAL_DATE, LOCAL_TIME". Rows are sorted only
    ''' when Track is set.
    ''' </summary>
    Public Function Get_AcousticsMultiple(Optional ByVal inLocalDate As String = "", Optional ByVal inContactID As String = "", Optional ByVal inContactType As String = "", Optional ByVal Track As Boolean = False) As ACOUST_PARAM()
        Dim Which As Integer
        Dim aRS As New ADODB.Recordset
        ' S collects the condition text. The date filter is written as a #MM/dd/yyyy# literal with
        ' escaped slashes, so the culture's date separator is not used in their place. A string
        ' that IsDate rejects adds no condition at all.
        Dim S As String = ""
        Dim Temp_ACOUSTIC() As ACOUST_PARAM
        'build search string
        If inLocalDate <> "" And IsDate(inLocalDate) Then S = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        If inContactID <> "" Then
            If S <> "" Then S = S & " And "
            ' Doubling single quotes keeps a quote inside the value from ending the SQL string
            ' literal.
            S = S & "CONTACT_ID = '" & Replace(inContactID, "'", "''") & "'"
        End If
        If inContactType <> "" Then
            If S <> "" Then S = S & " And "
            S = S & "CONTACT_TYPE = '" & Replace(inContactType, "'", "''") & "'"
        End If
        If Track Then
            If S <> "" Then S = S & " And "
            ' The ORDER BY rides inside S, so it must stay the last piece appended after all WHERE
            ' conditions.
            S = S & "TRACK = True ORDER BY LOCAL_DATE, LOCAL_TIME"
        End If
        If S <> "" Then S = " WHERE " & S
        ' This placeholder element is what callers get back when the query finds no rows.
        ReDim Temp_ACOUSTIC(0)
        'open table
        aRS.Open("SELECT ALL * FROM ACOUSTICS" & S, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' A static cursor reports a real row count. The array sizing below depends on that count.
        If aRS.RecordCount = 0 Then
            aRS.Close()
            Get_AcousticsMultiple = Temp_ACOUSTIC
            Exit Function
        End If
        ' ReDim without Preserve drops the placeholder and allocates exactly one slot per row.
        ReDim Temp_ACOUSTIC(aRS.RecordCount - 1)
        aRS.MoveFirst()
        Do Until aRS.EOF
            ' Which rises in step with MoveNext, so array order matches recordset order.
            With Temp_ACOUSTIC(Which)
                ' Columns read without an IsDBNull check are converted directly. The optional
                ' columns below leave the record's default value in place when NULL.
                .DateUTC = CDate(aRS.Fields("UTC_DATE").Value)
                .TimeUTC = CDate(aRS.Fields("UTC_TIME").Value)
                .DateNow = CDate(aRS.Fields("LOCAL_DATE").Value)
                .TimeNow = CDate(aRS.Fields("LOCAL_TIME").Value)
                .ContactID = aRS.Fields("CONTACT_ID").Value
                .ContactType = aRS.Fields("CONTACT_TYPE").Value
                .CallType = aRS.Fields("CALL_TYPE").Value
                .ContactPortLat = CDbl(aRS.Fields("CONTACT_PLATITUDE").Value)
                .ContactPortLong = CDbl(aRS.Fields("CONTACT_PLONGITUDE").Value)
                .ContactStarLat = CDbl(aRS.Fields("CONTACT_SLATITUDE").Value)
                .ContactStarLong = CDbl(aRS.Fields("CONTACT_SLONGITUDE").Value)
                .ContactBearing = CSng(aRS.Fields("CONTACT_BEARING").Value)
                .ContactDistance = CSng(aRS.Fields("CONTACT_DISTANCE").Value)
                .ArrayLat = CDbl(aRS.Fields("ARRAY_LATITUDE").Value)
                .ArrayLong = CDbl(aRS.Fields("ARRAY_LONGITUDE").Value)
                .ArrayBearing = CDbl(aRS.Fields("ARRAY_BEARING").Value)
                If Not IsDBNull(aRS.Fields("ARRAY_DEPTHM").Value) Then
                    .ArrayDepth = CDbl(aRS.Fields("ARRAY_DEPTHM").Value)
                End If
                .ShipLat = CDbl(aRS.Fields("SHIP_LATITUDE").Value)
                .ShipLong = CDbl(aRS.Fields("SHIP_LONGITUDE").Value)
                .ShipBear = CDbl(aRS.Fields("SHIP_BEARING").Value)
                .PTSize = CInt(aRS.Fields("PT_SIZE").Value)
                .Track = CBool(aRS.Fields("TRACK").Value)
                .TrackPort = CBool(aRS.Fields("TRACK_PORT").Value)
                .Color = CInt(aRS.Fields("DRAW_COLOR").Value)
                .Ambiquity = CBool(aRS.Fields("AMBIGUITY").Value)
                If Not IsDBNull(aRS.Fields("RECORDING_FILE").Value) Then
                    .RecordFile = CStr(aRS.Fields("RECORDING_FILE").Value)
                End If
                If Not IsDBNull(aRS.Fields("RECORDING_START").Value) Then
                    .RecordStart = CDbl(aRS.Fields("RECORDING_START").Value)
                End If
                If Not IsDBNull(aRS.Fields("RECORDING_END").Value) Then
                    .RecordEnd = CDbl(aRS.Fields("RECORDING_END").Value)
                End If
                If Not IsDBNull(aRS.Fields("BEARING_QUALITY").Value) Then
                    .BearQuality = CSng(aRS.Fields("BEARING_QUALITY").Value)
                End If
                If Not IsDBNull(aRS.Fields("LOW_FREQ").Value) Then
                    .LowFreq = CSng(aRS.Fields("LOW_FREQ").Value)
                End If
                If Not IsDBNull(aRS.Fields("HIGH_FREQ").Value) Then
                    .HighFreq = CSng(aRS.Fields("HIGH_FREQ").Value)
                End If
                If Not IsDBNull(aRS.Fields("SPDSOUNDMS").Value) Then
                    .SpeedOfSound_MS = CSng(aRS.Fields("SPDSOUNDMS").Value)
                End If
                If Not IsDBNull(aRS.Fields("METHODBEAR").Value) Then
                    .Method_Bearing = CStr(aRS.Fields("METHODBEAR").Value)
                End If
                If Not IsDBNull(aRS.Fields("TAGID").Value) Then
                    .TagInfo = CStr(aRS.Fields("TAGID").Value)
                End If
                If Not IsDBNull(aRS.Fields("BEAR_DIR").Value) Then
                    .Bearing_Direction = CStr(aRS.Fields("BEAR_DIR").Value)
                End If
                .Phones_Number = CInt(aRS.Fields("NUM_PHONES").Value)
                'PHONE_2D3D  must be set b4 PHONES_XYZ
                .Phones_Dimensions = CInt(aRS.Fields("PHONE_2D3D").Value)
                ' Phones_To_Array receives the record being filled, with NUM_PHONES and PHONE_2D3D
                ' already stored in it. Its result becomes Phones_XYZ.
                If Not IsDBNull(aRS.Fields("PHONES_XYZ").Value) Then
                    .Phones_XYZ = Phones_To_Array(CStr(aRS.Fields("PHONES_XYZ").Value), Temp_ACOUSTIC(Which))
                End If
                'ISH_POS_2D3D  must be set b4 ISH POSITION
                .IshPosition_Dimensions = CInt(aRS.Fields("ISH_POS_2D3D").Value)
                ' These positions are read only after their dimension count is stored, as the
                ' comment above requires.
                .IshPosX = CSng(aRS.Fields("ISH_POS_X").Value)
                .IshPosY = CSng(aRS.Fields("ISH_POS_Y").Value)
                .IshPosZ = CSng(aRS.Fields("ISH_POS_Z").Value)
            End With
            aRS.MoveNext()
            Which = Which + 1
        Loop
        aRS.Close()
        Get_AcousticsMultiple = Temp_ACOUSTIC
    End Function

    ''' <summary>
    ''' Returns each distinct combination of local date, contact type and contact ID, optionally
    ''' limited to one date.
    ''' </summary>
    Public Function Get_AcousticsUniIDS(Optional ByVal inLocalDate As String = "") As Acoustic_UniIDs()
        Dim Which As Integer
        Dim S As String
        Dim aRS As New ADODB.Recordset
        Dim Temp_ACOUST() As Acoustic_UniIDs

        ' S starts as Nothing, which VB compares equal to "". So with no valid date, no WHERE
        ' clause is added.
        If inLocalDate <> "" And IsDate(inLocalDate) Then S = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        If S <> "" Then S = " WHERE " & S
        ReDim Temp_ACOUST(0)
        'open table
        aRS.Open("SELECT DISTINCT LOCAL_DATE, CONTACT_TYPE, CONTACT_ID FROM ACOUSTICS" & S, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If aRS.RecordCount = 0 Then
            aRS.Close()
            Get_AcousticsUniIDS = Temp_ACOUST
            Exit Function
        End If
        ' Preserve keeps the placeholder at index 0, but every slot is overwritten by the loop.
        ReDim Preserve Temp_ACOUST(aRS.RecordCount - 1)
        Which = 0
        aRS.MoveFirst()
        Do Until aRS.EOF
            With Temp_ACOUST(Which)
                ' The date value is assigned as returned, with no CDate conversion.
                .ContactDate = aRS.Fields("LOCAL_DATE").Value
                .ContactID = CStr(aRS.Fields("CONTACT_ID").Value)
                .ContactType = CStr(aRS.Fields("CONTACT_TYPE").Value)
            End With
            aRS.MoveNext()
            Which = Which + 1
        Loop
        aRS.Close()
        Get_AcousticsUniIDS = Temp_ACOUST
    End Function

    ''' <summary>
    ''' Works like Get_AcousticsUniIDS but only over rows with TRACK = True. The TRACK column is
    ''' selected but not copied into the result.
    ''' </summary>
    Public Function Get_AcousticsUniIDS_Tracks(Optional ByVal inLocalDate As String = "") As Acoustic_UniIDs()
        Dim Which As Integer
        Dim S As String
        Dim aRS As New ADODB.Recordset
        Dim Temp_ACOUST() As Acoustic_UniIDs

        ' The fixed WHERE TRACK = True already opens the clause, so the date condition starts with
        ' "And". The trailing space in the query text separates the two.
        If inLocalDate <> "" And IsDate(inLocalDate) Then S = "And LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        ReDim Temp_ACOUST(0)
        'open table
        aRS.Open("SELECT DISTINCT LOCAL_DATE, CONTACT_TYPE, CONTACT_ID, TRACK FROM ACOUSTICS WHERE TRACK = True " & S, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If aRS.RecordCount = 0 Then
            aRS.Close()
            Get_AcousticsUniIDS_Tracks = Temp_ACOUST
            Exit Function
        End If
        ' The row count from the static cursor sets the final size here, as in the other queries.
        ReDim Preserve Temp_ACOUST(aRS.RecordCount - 1)
        Which = 0
        aRS.MoveFirst()
        Do Until aRS.EOF
            With Temp_ACOUST(Which)
                .ContactDate = aRS.Fields("LOCAL_DATE").Value
                .ContactID = CStr(aRS.Fields("CONTACT_ID").Value)
                .ContactType = CStr(aRS.Fields("CONTACT_TYPE").Value)
            End With
            ' After the last MoveNext, EOF ends the loop, and Which then equals the row count.
            aRS.MoveNext()
            Which = Which + 1
        Loop
        aRS.Close()
        Get_AcousticsUniIDS_Tracks = Temp_ACOUST
    End Function
#End Region
End Class
