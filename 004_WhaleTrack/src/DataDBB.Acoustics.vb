' Reads, edits, recolours and deletes rows of the ACOUSTICS table through the shared ADO
' connection DATADB. Every method finds its rows with the same query: local date and time go into
' the SQL as Jet # literals, and contact ID and contact type are bound as the two positional
' parameters. Local date, local time, contact ID and contact type together act as the row key, but
' more than one row can share a key, so each method decides for itself what to do when several
' rows match. Edit_Acoustics and Get_Acoustics copy an ACOUST_PARAM to and from a row, and
' PHONES_XYZ is packed by Phones_To_String and unpacked by Phones_To_Array.
Option Strict Off
Option Explicit On 

Partial Public Class DataDBB



    '
    '============= ACOUSTICS DATA =============================================
    '
    Public Sub Change_Acoustics_Color_Single(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inContactID As String, ByVal inContactType As String, ByVal inColor As Integer)
        ' Sets DRAW_COLOR on every row that matches the key, not just the first. When nothing
        ' matches it changes nothing and shows no message.
        Dim AcoustRecord As ADODB.Recordset
        AcoustRecord = New ADODB.Recordset

        ' Any failure here is shown in a message box and not raised to the caller.
        On Error GoTo ErrorHandler
        Dim AcoustCommand As ADODB.Command
        AcoustCommand = New ADODB.Command
        AcoustCommand.ActiveConnection = DATADB
        ' Date and time go into the SQL text between # marks, month first as Jet reads them
        ' whatever the locale. Only contact ID and type are bound. The ? markers are positional, so
        ' the two Appends must stay in this order.
        AcoustCommand.CommandText = "SELECT ALL * FROM ACOUSTICS WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "# And CONTACT_ID = ? And CONTACT_TYPE = ?"
        ' Appending "" turns a Nothing argument into an empty string, and Len of Nothing is 0. A
        ' missing ID therefore binds as an empty string with a declared size of 1, because the
        ' size is always the length plus one.
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_ID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactID) + 1, inContactID & ""))
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_TYPE", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactType) + 1, inContactType & ""))
        'Edit record
        With AcoustRecord
            ' A dynamic cursor with optimistic locking lets each row be changed in place. Each
            ' Update below writes that row before MoveNext goes on to the next.
            .Open(AcoustCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' A count of zero skips straight to Close, so a key with no rows is silently ignored.
            If .RecordCount = 0 Then
            Else
                .MoveFirst()
                Do While Not .EOF
                    AcoustRecord.Fields("DRAW_COLOR").Value = inColor

                    .Update()
                    .MoveNext()
                Loop
            End If
            'Close the record
            .Close()
        End With
        ' Exit Sub stops the normal path from falling through into the handler below.
        Exit Sub
ErrorHandler:
        MsgBox("Unable to change acoustics color!" & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' Removes at most one row, which is the first that matches the key, and only after the user
    ''' answers Yes. The wording of the prompt depends on whether the key matched one row or
    ''' several.
    ''' </summary>
    Public Sub Delete_Acoustics(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inContactID As String, ByVal inContactType As String)
        Dim AcoustRecord As ADODB.Recordset
        AcoustRecord = New ADODB.Recordset

        On Error GoTo ErrorHandler
        Dim AcoustCommand As ADODB.Command
        AcoustCommand = New ADODB.Command
        AcoustCommand.ActiveConnection = DATADB
        ' Same query as the colour change. The backslashes make the format write a literal slash
        ' and colon rather than the locale's separators, and HH gives a 24-hour time.
        AcoustCommand.CommandText = "SELECT ALL * FROM ACOUSTICS WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "# And CONTACT_ID = ? And CONTACT_TYPE = ?"
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_ID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactID) + 1, inContactID & ""))
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_TYPE", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactType) + 1, inContactType & ""))


        'Edit record
        With AcoustRecord
            .Open(AcoustCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If .RecordCount = 0 Then
                ' With no match, nothing is deleted and the recordset is still closed below.
                MsgBox("Unable to find record!")
            Else
                If .RecordCount > 1 Then
                    ' Answering Yes deletes only the first of the duplicates and leaves the others
                    ' in place.
                    If (MsgBox("There are multiple records with the same date, time, contact type and contact id!" & vbCrLf & "Do you want to delete one of these records?", MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                        ' The Close at the end is skipped on this early exit, so the recordset is
                        ' closed here first.
                        .Close()
                        Exit Sub
                    End If
                Else
                    If (MsgBox("Are you sure you want to delete this record?" & vbCrLf & "Date: " & inLocalDate & vbCrLf & "Time: " & inLocalTime & vbCrLf & "Contact Type: " & inContactType & vbCrLf & "Contact ID: " & inContactID, MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                        .Close()
                        Exit Sub
                    End If
                End If
                ' With duplicates, the row removed is whichever the provider returns first,
                ' because the query has no ORDER BY.
                .MoveFirst()
                .Delete(ADODB.AffectEnum.adAffectCurrent) 'delete the current record
                .Update()
            End If
            'Close the record
            .Close()
        End With
        Exit Sub
ErrorHandler:
        ' As in the colour change, failures are reported with the provider's error text.
        MsgBox("Unable to delete acoustics data!" & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' Finds the row by the key in inOldAcoustData and overwrites it with inNewAcoustData, key
    ''' columns included, so changing the date, time, ID or type moves the row to a new key. No On
    ''' Error is set here, so provider and conversion errors reach the caller instead of a message
    ''' box.
    ''' </summary>
    Public Sub Edit_Acoustics(ByVal inOldAcoustData As ACOUST_PARAM, ByVal inNewAcoustData As ACOUST_PARAM)
        Dim AcoustRecord As ADODB.Recordset
        AcoustRecord = New ADODB.Recordset

        Dim AcoustCommand As ADODB.Command
        AcoustCommand = New ADODB.Command
        AcoustCommand.ActiveConnection = DATADB
        ' The lookup uses only the old record's values; the new record is used only for the values
        ' written below.
        AcoustCommand.CommandText = "SELECT ALL * FROM ACOUSTICS WHERE LOCAL_DATE = #" & Format(inOldAcoustData.DateNow, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inOldAcoustData.TimeNow, "HH\:mm\:ss") & "# And CONTACT_ID = ? And CONTACT_TYPE = ?"
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_ID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inOldAcoustData.ContactID) + 1, inOldAcoustData.ContactID & ""))
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_TYPE", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inOldAcoustData.ContactType) + 1, inOldAcoustData.ContactType & ""))
        'Edit record

        With AcoustRecord
            .Open(AcoustCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If .RecordCount = 0 Then
                MsgBox("Unable to find record!")
            Else
                If .RecordCount > 1 Then
                    ' Answering Yes edits the first matching row only; the other duplicates keep
                    ' their values.
                    If (MsgBox("There are multiple records with the same date, time, contact type, and contact id!" & vbCrLf & "Do you want to edit the first entry?", MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                        .Close()
                        Exit Sub
                    End If
                End If

                ' All writes below go to this first row and are held until the single Update.
                .MoveFirst()
                AcoustRecord.Fields("UTC_DATE").Value = inNewAcoustData.DateUTC
                ' Both times are stored as HH:mm:ss text made by Format, while the two dates are
                ' assigned as Date values.
                AcoustRecord.Fields("UTC_TIME").Value = Format(inNewAcoustData.TimeUTC, "HH:mm:ss")
                AcoustRecord.Fields("LOCAL_DATE").Value = inNewAcoustData.DateNow
                AcoustRecord.Fields("LOCAL_TIME").Value = Format(inNewAcoustData.TimeNow, "HH:mm:ss")
                AcoustRecord.Fields("CONTACT_ID").Value = inNewAcoustData.ContactID
                AcoustRecord.Fields("CONTACT_TYPE").Value = inNewAcoustData.ContactType
                AcoustRecord.Fields("CALL_TYPE").Value = inNewAcoustData.CallType
                AcoustRecord.Fields("CONTACT_PLATITUDE").Value = inNewAcoustData.ContactPortLat
                AcoustRecord.Fields("CONTACT_PLONGITUDE").Value = inNewAcoustData.ContactPortLong
                AcoustRecord.Fields("CONTACT_SLATITUDE").Value = inNewAcoustData.ContactStarLat
                AcoustRecord.Fields("CONTACT_SLONGITUDE").Value = inNewAcoustData.ContactStarLong
                AcoustRecord.Fields("CONTACT_BEARING").Value = inNewAcoustData.ContactBearing
                AcoustRecord.Fields("CONTACT_DISTANCE").Value = inNewAcoustData.ContactDistance
                AcoustRecord.Fields("ARRAY_LATITUDE").Value = inNewAcoustData.ArrayLat
                AcoustRecord.Fields("ARRAY_LONGITUDE").Value = inNewAcoustData.ArrayLong
                AcoustRecord.Fields("ARRAY_BEARING").Value = inNewAcoustData.ArrayBearing
                AcoustRecord.Fields("SHIP_LATITUDE").Value = inNewAcoustData.ShipLat
                AcoustRecord.Fields("SHIP_LONGITUDE").Value = inNewAcoustData.ShipLong
                AcoustRecord.Fields("SHIP_BEARING").Value = inNewAcoustData.ShipBear
                AcoustRecord.Fields("ARRAY_DEPTHM").Value = inNewAcoustData.ArrayDepth
                AcoustRecord.Fields("PT_SIZE").Value = inNewAcoustData.PTSize
                AcoustRecord.Fields("TRACK").Value = inNewAcoustData.Track
                AcoustRecord.Fields("TRACK_PORT").Value = inNewAcoustData.TrackPort
                AcoustRecord.Fields("DRAW_COLOR").Value = inNewAcoustData.Color
                ' In VB, comparing a String with Nothing treats Nothing as empty, so both tests
                ' are the same check. An empty or Nothing RecordFile leaves the stored file name
                ' as it was, and any other value overwrites it.
                If inNewAcoustData.RecordFile = "" And inNewAcoustData.RecordFile = Nothing Then
                Else
                    AcoustRecord.Fields("RECORDING_FILE").Value = inNewAcoustData.RecordFile
                End If
                ' RECORDING_START, RECORDING_END and AMBIGUITY are always written, unlike the
                ' guarded columns around them.
                AcoustRecord.Fields("RECORDING_START").Value = inNewAcoustData.RecordStart
                AcoustRecord.Fields("RECORDING_END").Value = inNewAcoustData.RecordEnd
                AcoustRecord.Fields("AMBIGUITY").Value = inNewAcoustData.Ambiquity
                ' A value of -999 means "no new value", so the column keeps what it held. For
                ' example, a BearQuality of -999 against a stored 3 leaves 3 in place, while a
                ' BearQuality of 5 writes 5.
                If inNewAcoustData.BearQuality <> -999 Then
                    AcoustRecord.Fields("BEARING_QUALITY").Value = inNewAcoustData.BearQuality
                End If
                If inNewAcoustData.LowFreq <> -999 Then
                    AcoustRecord.Fields("LOW_FREQ").Value = inNewAcoustData.LowFreq
                End If
                If inNewAcoustData.HighFreq <> -999 Then
                    AcoustRecord.Fields("HIGH_FREQ").Value = inNewAcoustData.HighFreq
                End If
                If inNewAcoustData.SpeedOfSound_MS <> -999 Then
                    AcoustRecord.Fields("SPDSOUNDMS").Value = inNewAcoustData.SpeedOfSound_MS
                End If
                ' Same empty-or-Nothing test as RecordFile; the next two text columns are guarded
                ' the same way.
                If inNewAcoustData.Method_Bearing = "" And inNewAcoustData.Method_Bearing = Nothing Then
                Else
                    AcoustRecord.Fields("METHODBEAR").Value = inNewAcoustData.Method_Bearing
                End If
                If inNewAcoustData.TagInfo = "" And inNewAcoustData.TagInfo = Nothing Then
                Else
                    AcoustRecord.Fields("TAGID").Value = inNewAcoustData.TagInfo
                End If
                If inNewAcoustData.Bearing_Direction = "" And inNewAcoustData.Bearing_Direction = Nothing Then
                Else
                    AcoustRecord.Fields("BEAR_DIR").Value = inNewAcoustData.Bearing_Direction
                End If
                AcoustRecord.Fields("NUM_PHONES").Value = inNewAcoustData.Phones_Number
                AcoustRecord.Fields("PHONE_2D3D").Value = inNewAcoustData.Phones_Dimensions
                ' PHONES_XYZ holds the single string that Phones_To_String builds from the whole
                ' record; Get_Acoustics turns it back with Phones_To_Array.
                AcoustRecord.Fields("PHONES_XYZ").Value = Phones_To_String(inNewAcoustData)
                AcoustRecord.Fields("ISH_POS_2D3D").Value = inNewAcoustData.IshPosition_Dimensions
                AcoustRecord.Fields("ISH_POS_X").Value = inNewAcoustData.IshPosX
                AcoustRecord.Fields("ISH_POS_Y").Value = inNewAcoustData.IshPosY
                AcoustRecord.Fields("ISH_POS_Z").Value = inNewAcoustData.IshPosZ
                ' All fields are committed in this single Update; a failure above
                ' leaves the row unchanged.
                .Update()
            End If
            'Close the record
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Returns the first row that matches the key as an ACOUST_PARAM and warns when the key has
    ''' duplicates. With no match it shows a message and returns the result variable without setting
    ''' any of its fields. No On Error is set, so provider and conversion errors go to the caller.
    ''' </summary>
    Public Function Get_Acoustics(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inContactID As String, ByVal inContactType As String) As ACOUST_PARAM
        Dim AcoustRecord As ADODB.Recordset
        AcoustRecord = New ADODB.Recordset
        Dim founddata As Boolean
        founddata = False
        Dim tmLocalDate As String
        ' The date is turned into a yyyy/MM/dd string and back through CDate before the query
        ' formats it, which drops any time part. The time is likewise cut to whole seconds by
        ' HH:mm:ss.
        tmLocalDate = Format(inLocalDate, "yyyy/MM/dd")
        Dim tmLocalTime As String
        tmLocalTime = Format(inLocalTime, "HH:mm:ss")

        Dim AcoustCommand As ADODB.Command
        AcoustCommand = New ADODB.Command
        AcoustCommand.ActiveConnection = DATADB
        AcoustCommand.CommandText = "SELECT ALL * FROM ACOUSTICS WHERE LOCAL_DATE = #" & Format(CDate(tmLocalDate), "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(CDate(tmLocalTime), "HH\:mm\:ss") & "# And CONTACT_ID = ? And CONTACT_TYPE = ?"
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_ID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactID) + 1, inContactID & ""))
        AcoustCommand.Parameters.Append(AcoustCommand.CreateParameter("CONTACT_TYPE", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(inContactType) + 1, inContactType & ""))
        With AcoustRecord
            .Open(AcoustCommand, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' founddata is set only here, so the test below is true exactly when this count is
            ' non-zero.
            If .RecordCount <> 0 Then
                founddata = True
                .MoveFirst()
                If .RecordCount > 1 Then
                    MsgBox("There are multiple records with the same date, time, contact type and contact id!", MsgBoxStyle.OkOnly)
                End If
            End If
            If .RecordCount <> 0 And founddata = True Then
                ' Columns read without an IsDBNull test must hold a value: CDate, CStr, CDbl,
                ' CSng, CInt and CBool all throw on DBNull, and the error reaches the caller.
                Get_Acoustics.DateUTC = CDate(AcoustRecord.Fields("UTC_DATE").Value)
                ' CDate converts whatever the column holds, including HH:mm:ss text of the kind
                ' Edit_Acoustics writes.
                Get_Acoustics.TimeUTC = CDate(AcoustRecord.Fields("UTC_TIME").Value)
                Get_Acoustics.DateNow = CDate(AcoustRecord.Fields("LOCAL_DATE").Value)
                Get_Acoustics.TimeNow = CDate(AcoustRecord.Fields("LOCAL_TIME").Value)
                Get_Acoustics.ContactID = CStr(AcoustRecord.Fields("CONTACT_ID").Value)
                Get_Acoustics.ContactType = CStr(AcoustRecord.Fields("CONTACT_TYPE").Value)
                Get_Acoustics.CallType = CStr(AcoustRecord.Fields("CALL_TYPE").Value)
                Get_Acoustics.ContactPortLat = CDbl(AcoustRecord.Fields("CONTACT_PLATITUDE").Value)
                Get_Acoustics.ContactPortLong = CDbl(AcoustRecord.Fields("CONTACT_PLONGITUDE").Value)
                Get_Acoustics.ContactStarLat = CDbl(AcoustRecord.Fields("CONTACT_SLATITUDE").Value)
                Get_Acoustics.ContactStarLong = CDbl(AcoustRecord.Fields("CONTACT_SLONGITUDE").Value)
                Get_Acoustics.ContactBearing = CSng(AcoustRecord.Fields("CONTACT_BEARING").Value)
                Get_Acoustics.ContactDistance = CSng(AcoustRecord.Fields("CONTACT_DISTANCE").Value)
                Get_Acoustics.ArrayLat = CDbl(AcoustRecord.Fields("ARRAY_LATITUDE").Value)
                Get_Acoustics.ArrayLong = CDbl(AcoustRecord.Fields("ARRAY_LONGITUDE").Value)
                Get_Acoustics.ArrayBearing = CDbl(AcoustRecord.Fields("ARRAY_BEARING").Value)
                Get_Acoustics.ShipLat = CDbl(AcoustRecord.Fields("SHIP_LATITUDE").Value)
                Get_Acoustics.ShipLong = CDbl(AcoustRecord.Fields("SHIP_LONGITUDE").Value)
                Get_Acoustics.ShipBear = CDbl(AcoustRecord.Fields("SHIP_BEARING").Value)
                Get_Acoustics.ArrayDepth = CDbl(AcoustRecord.Fields("ARRAY_DEPTHM").Value)
                Get_Acoustics.PTSize = CInt(AcoustRecord.Fields("PT_SIZE").Value)
                Get_Acoustics.Track = CBool(AcoustRecord.Fields("TRACK").Value)
                Get_Acoustics.TrackPort = CBool(AcoustRecord.Fields("TRACK_PORT").Value)
                Get_Acoustics.Color = CInt(AcoustRecord.Fields("DRAW_COLOR").Value)
                Get_Acoustics.Ambiquity = CBool(AcoustRecord.Fields("AMBIGUITY").Value)
                ' Nullable columns are copied only when present. A DBNull leaves that field at
                ' whatever the result already held, not at -999.
                If IsDBNull(AcoustRecord.Fields("RECORDING_FILE").Value) = False Then
                    Get_Acoustics.RecordFile = CStr(AcoustRecord.Fields("RECORDING_FILE").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("RECORDING_START").Value) = False Then
                    Get_Acoustics.RecordStart = CDbl(AcoustRecord.Fields("RECORDING_START").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("RECORDING_END").Value) = False Then
                    Get_Acoustics.RecordEnd = CDbl(AcoustRecord.Fields("RECORDING_END").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("BEARING_QUALITY").Value) = False Then
                    Get_Acoustics.BearQuality = CSng(AcoustRecord.Fields("BEARING_QUALITY").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("LOW_FREQ").Value) = False Then
                    Get_Acoustics.LowFreq = CSng(AcoustRecord.Fields("LOW_FREQ").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("HIGH_FREQ").Value) = False Then
                    Get_Acoustics.HighFreq = CSng(AcoustRecord.Fields("HIGH_FREQ").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("SPDSOUNDMS").Value) = False Then
                    Get_Acoustics.SpeedOfSound_MS = CSng(AcoustRecord.Fields("SPDSOUNDMS").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("METHODBEAR").Value) = False Then
                    Get_Acoustics.Method_Bearing = CStr(AcoustRecord.Fields("METHODBEAR").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("TAGID").Value) = False Then
                    Get_Acoustics.TagInfo = CStr(AcoustRecord.Fields("TAGID").Value)
                End If
                If IsDBNull(AcoustRecord.Fields("BEAR_DIR").Value) = False Then
                    Get_Acoustics.Bearing_Direction = CStr(AcoustRecord.Fields("BEAR_DIR").Value)
                End If
                Get_Acoustics.Phones_Number = CInt(AcoustRecord.Fields("NUM_PHONES").Value)
                Get_Acoustics.Phones_Dimensions = CInt(AcoustRecord.Fields("PHONE_2D3D").Value)
                If IsDBNull(AcoustRecord.Fields("PHONES_XYZ").Value) = False Then
                    ' Phones_To_Array receives the result as filled so far, with Phones_Number and
                    ' Phones_Dimensions already set from this row. Moving those two reads below
                    ' this call would change what it receives.
                    Get_Acoustics.Phones_XYZ = Phones_To_Array(CStr(AcoustRecord.Fields("PHONES_XYZ").Value), Get_Acoustics)
                End If
                Get_Acoustics.IshPosition_Dimensions = CInt(AcoustRecord.Fields("ISH_POS_2D3D").Value)
                Get_Acoustics.IshPosX = CSng(AcoustRecord.Fields("ISH_POS_X").Value)
                Get_Acoustics.IshPosY = CSng(AcoustRecord.Fields("ISH_POS_Y").Value)
                Get_Acoustics.IshPosZ = CSng(AcoustRecord.Fields("ISH_POS_Z").Value)
            Else
                ' The result is returned with no fields set.
                MsgBox("Unable to find record!", MsgBoxStyle.OkOnly)
            End If
            ' Close runs on both the found and the not-found paths before the function returns.
            .Close()
        End With
    End Function
End Class
