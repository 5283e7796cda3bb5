' Creates, opens and writes a Jet database file of survey records through ADO and ADOX. The
' constructor puts an unopened connection in DATADB, and OpenDataDB must succeed before
' Add_Environmental or Edit_Environmental can use it; CloseDataDB then releases it. CreateDataDB
' builds the file and its seven tables through a separate ADOX catalog and never touches DATADB,
' so a newly created file still has to be opened afterwards. Both record methods first pass their
' user-defined parameters to CheckAndAddFields, then fill one row of an ENVIRONMENTAL recordset,
' and show a message box instead of raising when any step fails.
Imports ADOX

Partial Public Class DataDBB

    ''' <summary>
    ''' Only creates the connection object; nothing is opened here, so every method that reads or
    ''' writes records depends on a later OpenDataDB call.
    ''' </summary>
    Public Sub New()
        DATADB = New ADODB.Connection
    End Sub

	Public Function DoesDataFileExist(ByVal inLocation As String) As Boolean
		Return System.IO.File.Exists(inLocation)
	End Function
    ''' <summary>
    ''' Connects through the Jet 4.0 OLE DB provider with an empty user name and password; no error
    ''' handler is set, so a failure to open raises to the caller.
    ''' </summary>
    Public Function OpenDataDB(ByVal inLocation As String)
		DATADB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inLocation, "", "")

	End Function

	Public Function CloseDataDB()
		' Errors are ignored so that closing a connection that was never opened, or is already
		' closed, does not raise.
		On Error Resume Next
		DATADB.Close()

	End Function
	''' <summary>
	''' Writes a new database file at inFile holding the ACOUSTICS, COMMENTS, EFFORT, SHIP_LOG,
	''' VISUAL, ENVIRONMENTAL and POSITIONS tables; the caller must open it with OpenDataDB before
	''' adding records.
	''' </summary>
	Public Function CreateDataDB(ByVal inFile As String)

		Dim catDB As New ADOX.Catalog
		Dim objACOUSTICS As New ADOX.Table
		Dim objENVIRONMENTAL As New ADOX.Table
		Dim objCOMMENTS As New ADOX.Table
		Dim objVISUAL As New ADOX.Table
		Dim objSHIPLOG As New ADOX.Table
		Dim objEffort As New ADOX.Table
		Dim objPositions As New ADOX.Table

		' Creates the empty database file itself; the table objects defined below exist only in
		' memory until they are appended to catDB.Tables at the end.
		catDB.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inFile)

		'Create ACOUSTICS Table
		With objACOUSTICS
			.Name = "ACOUSTICS"
			With .Columns
                ' Every table stores date and time in separate adDate columns; the record methods
                ' write the time as an HH:mm:ss string so that only the time of day is kept in it.
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("CONTACT_ID", ADOX.DataTypeEnum.adVarWChar)
                .Append("CONTACT_TYPE", ADOX.DataTypeEnum.adVarWChar)
                .Append("CALL_TYPE", ADOX.DataTypeEnum.adVarWChar)
                .Append("CONTACT_PLATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("CONTACT_PLONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("CONTACT_SLATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("CONTACT_SLONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("CONTACT_BEARING", ADOX.DataTypeEnum.adSingle)
                .Append("CONTACT_DISTANCE", ADOX.DataTypeEnum.adSingle)
                .Append("ARRAY_LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("ARRAY_LONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("ARRAY_BEARING", ADOX.DataTypeEnum.adDouble)
                .Append("ARRAY_DEPTHM", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_LONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_BEARING", ADOX.DataTypeEnum.adDouble)
                .Append("PT_SIZE", ADOX.DataTypeEnum.adInteger)
                .Append("TRACK", ADOX.DataTypeEnum.adBoolean)
                .Append("TRACK_PORT", ADOX.DataTypeEnum.adBoolean)
                .Append("DRAW_COLOR", ADOX.DataTypeEnum.adInteger)

                .Append("RECORDING_FILE", ADOX.DataTypeEnum.adVarWChar)
                .Append("RECORDING_START", ADOX.DataTypeEnum.adDouble)
                .Append("RECORDING_END", ADOX.DataTypeEnum.adDouble)
                .Append("BEARING_QUALITY", ADOX.DataTypeEnum.adSingle)
                .Append("LOW_FREQ", ADOX.DataTypeEnum.adSingle)
                .Append("HIGH_FREQ", ADOX.DataTypeEnum.adSingle)
                .Append("SPDSOUNDMS", ADOX.DataTypeEnum.adSingle)
                .Append("METHODBEAR", ADOX.DataTypeEnum.adVarWChar)
                .Append("TAGID", ADOX.DataTypeEnum.adVarWChar)
                .Append("BEAR_DIR", ADOX.DataTypeEnum.adVarWChar)
                .Append("AMBIGUITY", ADOX.DataTypeEnum.adBoolean)
                .Append("NUM_PHONES", ADOX.DataTypeEnum.adInteger)
                .Append("PHONE_2D3D", ADOX.DataTypeEnum.adInteger)

                .Append("PHONES_XYZ", ADOX.DataTypeEnum.adVarWChar)
                .Append("ISH_POS_2D3D", ADOX.DataTypeEnum.adInteger)
                .Append("ISH_POS_X", ADOX.DataTypeEnum.adSingle)
                .Append("ISH_POS_Y", ADOX.DataTypeEnum.adSingle)
                .Append("ISH_POS_Z", ADOX.DataTypeEnum.adSingle)

                ' Attributes are set on the columns before the table is appended to the catalog;
                ' only these listed ACOUSTICS columns get the nullable flag, and the rest keep the
                ' default attributes.
                .Item("PHONES_XYZ").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("RECORDING_FILE").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("RECORDING_START").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("RECORDING_END").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("BEARING_QUALITY").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("LOW_FREQ").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("HIGH_FREQ").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("SPDSOUNDMS").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("METHODBEAR").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("TAGID").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Item("BEAR_DIR").Attributes = ADOX.ColumnAttributesEnum.adColNullable

            End With
		End With

		'Create COMMENTS Table
		With objCOMMENTS
			.Name = "COMMENTS"
			With .Columns
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("COMMENT", ADOX.DataTypeEnum.adLongVarWChar)
                ' The comment text is a long text column and may be left empty.
                .Item("COMMENT").Attributes = ADOX.ColumnAttributesEnum.adColNullable
			End With
		End With

		'Create EFFORT Table
		With objEffort
			.Name = "EFFORT"
			With .Columns
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("Effort_Status", ADOX.DataTypeEnum.adVarWChar)
            End With
		End With

		'Create SHIP_LOG Table
		With objSHIPLOG
			.Name = "SHIP_LOG"
			With .Columns
                ' SHIP_LOG is the only table with a LEG_ID column; the other tables are keyed in
                ' practice only by their date and time columns.
                .Append("LEG_ID", ADOX.DataTypeEnum.adInteger)
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("LONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("SPEED_KMPH", ADOX.DataTypeEnum.adSingle)
                .Append("BEARING", ADOX.DataTypeEnum.adSingle)
			End With
		End With

		'Create VISUAL Table
		With objVISUAL
			.Name = "VISUAL"
			With .Columns
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("VESSEL_LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("VESSEL_LONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("VESSEL_HEADING", ADOX.DataTypeEnum.adSingle)
                .Append("VESSEL_SPDKMPH", ADOX.DataTypeEnum.adSingle)

                .Append("STATUS", ADOX.DataTypeEnum.adVarWChar)
                .Append("SIGHTING_ID", ADOX.DataTypeEnum.adSingle)
                .Append("OBSERVER", ADOX.DataTypeEnum.adVarWChar)
                .Append("OBS_LOCATION", ADOX.DataTypeEnum.adVarWChar)
                .Append("VISUAL_AID", ADOX.DataTypeEnum.adVarWChar)
                .Append("EYE_HEIGHT", ADOX.DataTypeEnum.adSingle)
                .Append("CONV_FACTOR", ADOX.DataTypeEnum.adSingle)
                .Append("SPECIES", ADOX.DataTypeEnum.adVarWChar)
                .Append("MIN_GRPSIZE", ADOX.DataTypeEnum.adInteger)
                .Append("BEST_GRPSIZE", ADOX.DataTypeEnum.adInteger)
                .Append("MAX_GRPSIZE", ADOX.DataTypeEnum.adInteger)
                .Append("BEHAVIOR", ADOX.DataTypeEnum.adVarWChar)
                .Append("TRAVEL_DIR", ADOX.DataTypeEnum.adVarWChar)
                .Append("RETICLE", ADOX.DataTypeEnum.adSingle)

                .Append("BEARING", ADOX.DataTypeEnum.adSingle)
                .Append("DISTANCE_KM", ADOX.DataTypeEnum.adDouble)
                .Append("TRUE_BEARING", ADOX.DataTypeEnum.adSingle)
                .Append("LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("LONGITUDE", ADOX.DataTypeEnum.adDouble)

                .Append("TEMPERATURE", ADOX.DataTypeEnum.adSingle)
                .Append("PRESSURE", ADOX.DataTypeEnum.adSingle)

            End With
		End With

		'Create ENVIRONMENTAL Table
		With objENVIRONMENTAL
			.Name = "ENVIRONMENTAL"
			With .Columns
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("H_SUN_ANGLE", ADOX.DataTypeEnum.adSingle)
                .Append("V_SUN_ANGLE", ADOX.DataTypeEnum.adSingle)
                .Append("GLARE", ADOX.DataTypeEnum.adVarWChar)
                .Append("WATER_COLOR", ADOX.DataTypeEnum.adVarWChar)
                .Append("VISIBILITY", ADOX.DataTypeEnum.adVarWChar)
                .Append("WEATHER", ADOX.DataTypeEnum.adVarWChar)
                .Append("CLOUD_COVER", ADOX.DataTypeEnum.adSingle)
                .Append("BEAUFORT", ADOX.DataTypeEnum.adSingle)
                .Append("WIND_SPD_KMPH", ADOX.DataTypeEnum.adSingle)
                .Append("WIND_DIR", ADOX.DataTypeEnum.adVarWChar)
                .Append("SWELL_HGHT", ADOX.DataTypeEnum.adSingle)
                .Append("SWELL_DIR", ADOX.DataTypeEnum.adVarWChar)
                .Append("AIR_TEMP", ADOX.DataTypeEnum.adSingle)
                .Append("ATM_PRESSURE", ADOX.DataTypeEnum.adSingle)
			End With
		End With

		'Create POSITIONS Table
		With objPositions
			.Name = "POSITIONS"
			With .Columns
                .Append("UTC_DATE", ADOX.DataTypeEnum.adDate)
                .Append("UTC_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_DATE", ADOX.DataTypeEnum.adDate)
                .Append("LOCAL_TIME", ADOX.DataTypeEnum.adDate)
                .Append("LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("LONGITUDE", ADOX.DataTypeEnum.adDouble)

                .Append("SHIP_LATITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_LONGITUDE", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_HEADING", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_DISTANCE", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_TO_POSITION", ADOX.DataTypeEnum.adDouble)
                .Append("SHIP_SPEED_KMPH", ADOX.DataTypeEnum.adDouble)

			End With
		End With

		'Add the tables to database
		catDB.Tables.Append(objCOMMENTS)
		' Each Append writes one table definition into the file, COMMENTS just above included; no
		' table refers to another, so their order does not matter.
		catDB.Tables.Append(objSHIPLOG)
		catDB.Tables.Append(objVISUAL)
		catDB.Tables.Append(objACOUSTICS)
		catDB.Tables.Append(objENVIRONMENTAL)
		catDB.Tables.Append(objEffort)
		catDB.Tables.Append(objPositions)

		' Drops the catalog reference; the file stays closed and DATADB is still not connected to
		' it.
		catDB = Nothing

	End Function

	''' <summary>
	''' Adds one ENVIRONMENTAL row from the given values; UserPara carries extra user-defined
	''' columns, with names in row 0 and values in row 1, indexed by its second dimension.
	''' </summary>
	Public Sub Add_Environmental(ByVal inUTCDate As Date, ByVal inUTCTime As Date, ByVal inLDate As Date, ByVal inLTime As Date, _
		ByVal inHSunAngle As Single, ByVal inVSunAngle As Single, ByVal inGlare As String, ByVal inWaterColor As String, _
		ByVal inVisibility As String, ByVal inWeather As String, ByVal inCC As Single, ByVal inBeaufort As Single, ByVal inWindSpdKMPH As Single, _
		ByVal inWindDir As String, ByVal inSwellHgt As Single, ByVal inSwellDir As String, ByVal inTempC As Single, _
		ByVal inPressure As Single, ByVal UserPara As String(,))

		Dim TabENV As New ADODB.Recordset
		Dim i As Integer
		On Error GoTo ErrCheckEnv

		' Check for Extra fields before adding
		CheckAndAddFields("ENVIRONMENTAL", UserPara)

		' Opened only after CheckAndAddFields, so any columns it added are part of this
		' recordset's field list; the static cursor with optimistic locking allows AddNew and
		' Update.
		TabENV.Open("SELECT ALL * FROM ENVIRONMENTAL", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		TabENV.AddNew()

		'Fill the extra fields
		With TabENV
			' A user parameter with an empty name is skipped, so unused slots in UserPara are
			' harmless; a name with no matching column raises and ends in the error message below.
			For i = 0 To UBound(UserPara, 2)
				If UserPara(0, i) <> "" Then
					.Fields(UserPara(0, i)).Value = UserPara(1, i)
				End If
			Next
		End With

		' The standard fields are set after the extra ones, so a user parameter named like a
		' standard column is overwritten by the argument value.
		TabENV.Fields("UTC_DATE").Value = inUTCDate
		' Formatting keeps only the time of day; a Date holding 14:05:09 on any day is stored as
		' the string 14:05:09.
		TabENV.Fields("UTC_TIME").Value = Format(inUTCTime, "HH:mm:ss")
		TabENV.Fields("LOCAL_DATE").Value = inLDate
		TabENV.Fields("LOCAL_TIME").Value = Format(inLTime, "HH:mm:ss")
		TabENV.Fields("H_SUN_ANGLE").Value = inHSunAngle
		TabENV.Fields("V_SUN_ANGLE").Value = inVSunAngle
		TabENV.Fields("GLARE").Value = inGlare
		TabENV.Fields("WATER_COLOR").Value = inWaterColor
		TabENV.Fields("VISIBILITY").Value = inVisibility
		TabENV.Fields("WEATHER").Value = inWeather
		TabENV.Fields("CLOUD_COVER").Value = inCC
		TabENV.Fields("BEAUFORT").Value = inBeaufort
		TabENV.Fields("WIND_SPD_KMPH").Value = inWindSpdKMPH
		TabENV.Fields("WIND_DIR").Value = inWindDir
		TabENV.Fields("SWELL_HGHT").Value = inSwellHgt
		TabENV.Fields("SWELL_DIR").Value = inSwellDir
		TabENV.Fields("AIR_TEMP").Value = inTempC
		TabENV.Fields("ATM_PRESSURE").Value = inPressure

		' The row is written only here; if an earlier step fails, the handler below is reached
		' before Update and no row is saved.
		TabENV.Update()
		TabENV.Close()

		Exit Sub

ErrCheckEnv:

		' Failures are reported to the user and not raised, so callers cannot tell from the call
		' itself whether the row was saved.
		MsgBox("Unable to save environmental data!" & vbCrLf & Err.Description)

	End Sub

	''' <summary>
	''' Finds the ENVIRONMENTAL row whose local date and time match OldEnvData and overwrites it
	''' with NewEnvData, adding any new user-defined columns first.
	''' </summary>
	Public Sub Edit_Environmental(ByVal OldEnvData As Env_Data, ByVal NewEnvData As Env_Data)
		Dim TabEnv As New ADODB.Recordset
		Dim i As Integer
		On Error GoTo ErrCheckEnv

		CheckAndAddFields("ENVIRONMENTAL", NewEnvData.UserParam)

		With TabEnv
            ' Jet date literals are month first between # signs; the escaped slash and colon keep
            ' the current culture's separators from replacing them, so day 3 of month 7 is written
            ' as 07/03 followed by the year.
            .Open("SELECT ALL * FROM ENVIRONMENTAL WHERE LOCAL_DATE = #" & Format(OldEnvData.LocalDate, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(OldEnvData.LocalTime, "HH\:mm\:ss") & "#", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		End With

		' With a static cursor RecordCount gives the real number of matches, so zero means no row
		' has that local date and time.
		If TabEnv.RecordCount = 0 Then
            MsgBox("Unable to find data!")
			TabEnv.Close()
			Exit Sub
		End If

		TabEnv.MoveFirst()

		' Date and time are not unique in the table; if the user continues, only the first
		' matching row, selected by MoveFirst, is changed.
		If TabEnv.RecordCount > 1 Then
            If MsgBox("There are multiple records with the same date and time!" & vbCrLf & _
            "Would you like to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                TabEnv.Close()
                Exit Sub
            End If
		End If

		'Fill the extra fields
		With TabEnv
			For i = 0 To UBound(NewEnvData.UserParam, 2)
				If NewEnvData.UserParam(0, i) <> "" Then
					' In Visual Basic a string compared with Nothing is also equal when it is
					' empty, so both cases are stored as an empty string; the elements are
					' replaced in the UserParam array itself.
					If NewEnvData.UserParam(1, i) = Nothing Then
						NewEnvData.UserParam(1, i) = ""
					End If
					.Fields(NewEnvData.UserParam(0, i)).Value = NewEnvData.UserParam(1, i)
				End If
			Next
		End With

		' The same empty-string substitution for the text fields, so a missing value is written as
		' an empty string rather than a null.
		If NewEnvData.WaterColor = Nothing Then
			NewEnvData.WaterColor = ""
		End If
		If NewEnvData.Weather = Nothing Then
			NewEnvData.Weather = ""
		End If
		If NewEnvData.Wind_Direction = Nothing Then
			NewEnvData.Wind_Direction = ""
		End If
		If NewEnvData.Swell_Direction = Nothing Then
			NewEnvData.Swell_Direction = ""
		End If
		If NewEnvData.Visibility = Nothing Then
			NewEnvData.Visibility = ""
		End If

		' The date and time fields are overwritten too, so after an edit that changes them, the
		' next edit of this record must pass the new local date and time as OldEnvData.
		TabEnv.Fields("UTC_DATE").Value = NewEnvData.UTCDate
		TabEnv.Fields("UTC_TIME").Value = Format(NewEnvData.UTCTime, "HH:mm:ss")
		TabEnv.Fields("LOCAL_DATE").Value = NewEnvData.LocalDate
		TabEnv.Fields("LOCAL_TIME").Value = Format(NewEnvData.LocalTime, "HH:mm:ss")
        TabEnv.Fields("H_SUN_ANGLE").Value = NewEnvData.Sun_Horz_Angle
		TabEnv.Fields("V_SUN_ANGLE").Value = NewEnvData.Sun_Vert_Angle
		TabEnv.Fields("GLARE").Value = NewEnvData.Glare
		TabEnv.Fields("WATER_COLOR").Value = NewEnvData.WaterColor
        TabEnv.Fields("VISIBILITY").Value = NewEnvData.Visibility
		TabEnv.Fields("WEATHER").Value = NewEnvData.Weather
		TabEnv.Fields("CLOUD_COVER").Value = NewEnvData.Cloud_Cover
		TabEnv.Fields("BEAUFORT").Value = NewEnvData.Beaufort
		TabEnv.Fields("WIND_SPD_KMPH").Value = NewEnvData.Wind_Speed_kmph
		TabEnv.Fields("WIND_DIR").Value = NewEnvData.Wind_Direction
		TabEnv.Fields("SWELL_HGHT").Value = NewEnvData.Swell_Height
		TabEnv.Fields("SWELL_DIR").Value = NewEnvData.Swell_Direction
        TabEnv.Fields("AIR_TEMP").Value = NewEnvData.Temperature
		TabEnv.Fields("ATM_PRESSURE").Value = NewEnvData.Pressure

		' Saves the changes to the current row only; closing afterwards releases the recordset
		' before leaving.
		TabEnv.Update()
		TabEnv.Close()

		Exit Sub

ErrCheckEnv:

		' As in Add_Environmental, any failure ends here with a message and the record keeps its
		' earlier values.
		MsgBox("Unable to update environmental data!" & vbCrLf & Err.Description)

	End Sub

End Class
