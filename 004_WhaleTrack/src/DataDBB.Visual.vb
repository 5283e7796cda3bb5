' Reads and rewrites rows of the VISUAL table through ADODB recordsets opened on the shared DATADB
' connection, copying each column to or from a Visual_Data field one by one. A row is found by
' local date, local time, species and sighting ID, built into WHERE clauses with # date literals
' and doubled single quotes. Get_VisualData and Edit_Visual_Data expect that key to match one row
' and show a message box when it matches none or several. Get_VisualData_ALL returns every row
' that passes whichever filters are given, and Get_Visual_Last returns the latest row of one
' sighting. Edit_Visual_Data recomputes true bearing, distance and sighting position from the
' edited values before it writes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class DataDBB
	
    ''' <summary>
    ''' Fills the result from the first matching row. When nothing matches it shows a message and
    ''' returns without setting any field, so the caller gets a result with default values rather
    ''' than an error.
    ''' </summary>
    Public Function Get_VisualData(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inSpecies As String, ByVal inSightingID As Single) As Visual_Data
        Dim rs As New ADODB.Recordset
        Dim X As String
        ' The # delimiters mark a date literal in the query, which Jet reads month first, so the
        ' date and time are written in that form whatever the locale.
        X = "LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "#"
        ' HH gives a 24-hour time, so afternoon sightings match. The backslash keeps the colon
        ' literal even where the locale uses another time separator.
        X = X & " And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "#"
        ' Each single quote is doubled so a species such as Bryde's becomes 'Bryde''s' and does
        ' not end the SQL string early.
        X = X & " And SPECIES = '" & Replace(inSpecies, "'", "''") & "'"
        X = X & " And SIGHTING_ID = " & inSightingID
        ' A static cursor is used so RecordCount holds the real row count, which the tests below
        ' depend on.
        rs.Open("SELECT ALL * FROM VISUAL WHERE " & X & " ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.RecordCount Then
            ' This is only a warning: the recordset is already on its first row after Open, so
            ' that row is the one returned.
            If rs.RecordCount > 1 Then MsgBox("Multiple records with the same date, time, species, and sighting ID exists!")
            Get_VisualData.UTCDate = rs.Fields("UTC_DATE").Value
            Get_VisualData.UTCTime = rs.Fields("UTC_TIME").Value
            Get_VisualData.LocalDate = rs.Fields("LOCAL_DATE").Value
            Get_VisualData.LocalTime = rs.Fields("LOCAL_TIME").Value
            Get_VisualData.Latitude_Vessel = rs.Fields("VESSEL_LATITUDE").Value
            Get_VisualData.Longitude_Vessel = rs.Fields("VESSEL_LONGITUDE").Value
            Get_VisualData.Bearing_Vessel = rs.Fields("VESSEL_HEADING").Value
            Get_VisualData.Speed_Vessel = rs.Fields("VESSEL_SPDKMPH").Value
            Get_VisualData.Status_Effort = rs.Fields("STATUS").Value
            Get_VisualData.Sighting_ID = rs.Fields("SIGHTING_ID").Value
            Get_VisualData.ObserverName = rs.Fields("OBSERVER").Value
            Get_VisualData.ObserverLoc = rs.Fields("OBS_LOCATION").Value
            Get_VisualData.VisualAid = rs.Fields("VISUAL_AID").Value
            Get_VisualData.EyeHeight = rs.Fields("EYE_HEIGHT").Value
            Get_VisualData.Conv_Factor = rs.Fields("CONV_FACTOR").Value
            Get_VisualData.Species = rs.Fields("SPECIES").Value
            Get_VisualData.GroupSizeMin = rs.Fields("MIN_GRPSIZE").Value
            Get_VisualData.GroupSizeBest = rs.Fields("BEST_GRPSIZE").Value
            Get_VisualData.GroupSizeMax = rs.Fields("MAX_GRPSIZE").Value
            Get_VisualData.Behavior = rs.Fields("BEHAVIOR").Value
            Get_VisualData.Travel_Direction = rs.Fields("TRAVEL_DIR").Value
            Get_VisualData.Reticles = rs.Fields("RETICLE").Value
            Get_VisualData.Bearing_Relative = rs.Fields("BEARING").Value
            Get_VisualData.Distance_km = rs.Fields("DISTANCE_KM").Value
            Get_VisualData.Bearing_True = rs.Fields("TRUE_BEARING").Value
            Get_VisualData.Latitude_Sighting = rs.Fields("LATITUDE").Value
            Get_VisualData.Longitude_Sighting = rs.Fields("LONGITUDE").Value
            Get_VisualData.Temperature = rs.Fields("TEMPERATURE").Value
            Get_VisualData.Pressure = rs.Fields("PRESSURE").Value
        Else
            MsgBox("Unable to find record!")
        End If
        ' The recordset is closed on both the found and the not-found path.
        rs.Close()
    End Function
	
    ''' <summary>
    ''' Each argument left at its default adds no filter. A sighting ID of 0 is treated the same as
    ''' -999, so ID 0 cannot be searched for. With no arguments at all, every row in the table is
    ''' returned.
    ''' </summary>
    Public Function Get_VisualData_ALL(Optional ByVal inLocalDate As String = "", Optional ByVal inSpecies As String = "", Optional ByVal inSightingID As Single = -999) As Visual_Data()
        Dim rs As New ADODB.Recordset
        Dim X As String
        Dim SQL, Q1, Q2 As String
        X = ""
        Q1 = ""
        Q2 = ""
        Dim n As Integer = 0
        ' A date string that does not parse is dropped without a message, so the query runs with
        ' no date filter instead of failing.
        If inLocalDate <> "" And IsDate(inLocalDate) Then
            X = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        End If
        If inSpecies <> "" Then
            Q1 = "SPECIES = '" & Replace(inSpecies, "'", "''") & "'"
        End If
        If inSightingID <> -999 And inSightingID <> 0 Then
            Q2 = "SIGHTING_ID = " & inSightingID
        End If
        ' SQL is declared without a value and starts as Nothing. VB compares Nothing as equal to
        ' "", so the <> "" tests below work before SQL is first set.
        If X <> "" Then
            SQL = " WHERE " & X
        End If
        ' Testing inSpecies gives the same result as testing Q1, because Q1 is set under the same
        ' condition. For example, species Humpback with ID 4 and no date gives " WHERE SPECIES =
        ' 'Humpback' And SIGHTING_ID = 4".
        If inSpecies <> "" Then
            If SQL <> "" Then
                SQL = SQL & " And " & Q1
            Else
                SQL = " WHERE " & Q1
            End If
        End If
        If Q2 <> "" Then
            If SQL <> "" Then
                SQL = SQL & " And " & Q2
            Else
                SQL = " WHERE " & Q2
            End If
        End If
        ' When no row matches, the caller still gets a one-element array holding a default entry,
        ' not an empty array. A caller can only tell this from a real result by checking the
        ' entry's contents.
        ReDim Get_VisualData_ALL(0)
        rs.Open("SELECT ALL * FROM VISUAL " & SQL & " ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.RecordCount Then
            ' The array is sized to exactly the static cursor's count, so n runs from 0 to
            ' RecordCount - 1 and the loop cannot overrun it.
            ReDim Get_VisualData_ALL(rs.RecordCount - 1)
            ' Get_VisualData_ALL(n) would be a recursive call here; VisRows is the same array.
            Dim VisRows As Visual_Data() = Get_VisualData_ALL
            ' The cursor is moved back to the first row explicitly before the loop, so the rows
            ' are filled in query order.
            rs.MoveFirst()
            Do While Not rs.EOF
                VisRows(n).UTCDate = rs.Fields("UTC_DATE").Value
                VisRows(n).UTCTime = rs.Fields("UTC_TIME").Value
                VisRows(n).LocalDate = rs.Fields("LOCAL_DATE").Value
                VisRows(n).LocalTime = rs.Fields("LOCAL_TIME").Value
                VisRows(n).Latitude_Vessel = rs.Fields("VESSEL_LATITUDE").Value
                VisRows(n).Longitude_Vessel = rs.Fields("VESSEL_LONGITUDE").Value
                VisRows(n).Bearing_Vessel = rs.Fields("VESSEL_HEADING").Value
                VisRows(n).Speed_Vessel = rs.Fields("VESSEL_SPDKMPH").Value
                VisRows(n).Status_Effort = rs.Fields("STATUS").Value
                VisRows(n).Sighting_ID = rs.Fields("SIGHTING_ID").Value
                VisRows(n).ObserverName = rs.Fields("OBSERVER").Value
                VisRows(n).ObserverLoc = rs.Fields("OBS_LOCATION").Value
                VisRows(n).VisualAid = rs.Fields("VISUAL_AID").Value
                VisRows(n).EyeHeight = rs.Fields("EYE_HEIGHT").Value
                VisRows(n).Conv_Factor = rs.Fields("CONV_FACTOR").Value
                VisRows(n).Species = rs.Fields("SPECIES").Value
                VisRows(n).GroupSizeMin = rs.Fields("MIN_GRPSIZE").Value
                VisRows(n).GroupSizeBest = rs.Fields("BEST_GRPSIZE").Value
                VisRows(n).GroupSizeMax = rs.Fields("MAX_GRPSIZE").Value
                VisRows(n).Behavior = rs.Fields("BEHAVIOR").Value
                VisRows(n).Travel_Direction = rs.Fields("TRAVEL_DIR").Value
                VisRows(n).Reticles = rs.Fields("RETICLE").Value
                VisRows(n).Bearing_Relative = rs.Fields("BEARING").Value
                VisRows(n).Distance_km = rs.Fields("DISTANCE_KM").Value
                VisRows(n).Bearing_True = rs.Fields("TRUE_BEARING").Value
                VisRows(n).Latitude_Sighting = rs.Fields("LATITUDE").Value
                VisRows(n).Longitude_Sighting = rs.Fields("LONGITUDE").Value
                VisRows(n).Temperature = rs.Fields("TEMPERATURE").Value
                VisRows(n).Pressure = rs.Fields("PRESSURE").Value
                ' The index advances with the cursor, so element n holds the nth row in date and
                ' time order.
                n = n + 1
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Function
	
    ''' <summary>
    ''' Returns the row with the latest local time for one date, species and sighting. On Error
    ''' Resume Next means a runtime error, such as an inLocalDate that CDate cannot parse, raises
    ''' nothing to the caller, and the result may be left partly or wholly unfilled.
    ''' </summary>
    Public Function Get_Visual_Last(ByVal inLocalDate As String, ByVal inSpecies As String, ByVal inSightingID As Single) As Visual_Data
        Dim rs As New ADODB.Recordset
        On Error Resume Next
        ' Only LOCAL_TIME is in the sort, because the date is already fixed by the WHERE clause.
        ' No time filter is applied, so every row of the sighting on that day is read.
        rs.Open("SELECT ALL * FROM VISUAL WHERE LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "# And SPECIES = '" & Replace(inSpecies, "'", "''") & "' And SIGHTING_ID = " & inSightingID & " ORDER BY LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.RecordCount Then
            ' The last row in time order is the latest one. If two rows share the latest time, the
            ' row taken is whichever of them the provider returns last.
            rs.MoveLast()
            Get_Visual_Last.UTCDate = rs.Fields("UTC_DATE").Value
            Get_Visual_Last.UTCTime = rs.Fields("UTC_TIME").Value
            Get_Visual_Last.LocalDate = rs.Fields("LOCAL_DATE").Value
            Get_Visual_Last.LocalTime = rs.Fields("LOCAL_TIME").Value
            Get_Visual_Last.Latitude_Vessel = rs.Fields("VESSEL_LATITUDE").Value
            Get_Visual_Last.Longitude_Vessel = rs.Fields("VESSEL_LONGITUDE").Value
            Get_Visual_Last.Bearing_Vessel = rs.Fields("VESSEL_HEADING").Value
            Get_Visual_Last.Speed_Vessel = rs.Fields("VESSEL_SPDKMPH").Value
            Get_Visual_Last.Status_Effort = rs.Fields("STATUS").Value
            Get_Visual_Last.Sighting_ID = rs.Fields("SIGHTING_ID").Value
            Get_Visual_Last.ObserverName = rs.Fields("OBSERVER").Value
            Get_Visual_Last.ObserverLoc = rs.Fields("OBS_LOCATION").Value
            Get_Visual_Last.VisualAid = rs.Fields("VISUAL_AID").Value
            Get_Visual_Last.EyeHeight = rs.Fields("EYE_HEIGHT").Value
            Get_Visual_Last.Conv_Factor = rs.Fields("CONV_FACTOR").Value
            Get_Visual_Last.Species = rs.Fields("SPECIES").Value
            Get_Visual_Last.GroupSizeMin = rs.Fields("MIN_GRPSIZE").Value
            Get_Visual_Last.GroupSizeBest = rs.Fields("BEST_GRPSIZE").Value
            Get_Visual_Last.GroupSizeMax = rs.Fields("MAX_GRPSIZE").Value
            Get_Visual_Last.Behavior = rs.Fields("BEHAVIOR").Value
            Get_Visual_Last.Travel_Direction = rs.Fields("TRAVEL_DIR").Value
            Get_Visual_Last.Reticles = rs.Fields("RETICLE").Value
            Get_Visual_Last.Bearing_Relative = rs.Fields("BEARING").Value
            Get_Visual_Last.Distance_km = rs.Fields("DISTANCE_KM").Value
            Get_Visual_Last.Bearing_True = rs.Fields("TRUE_BEARING").Value
            Get_Visual_Last.Latitude_Sighting = rs.Fields("LATITUDE").Value
            Get_Visual_Last.Longitude_Sighting = rs.Fields("LONGITUDE").Value
            Get_Visual_Last.Temperature = rs.Fields("TEMPERATURE").Value
            Get_Visual_Last.Pressure = rs.Fields("PRESSURE").Value
        End If
        rs.Close()
    End Function
	
	''' <summary>
	''' Finds the row by the old key, writes the new values into it, and recomputes the sighting
	''' position from the new reticles, eye height, factor, bearings and vessel fix. Because the row
	''' is found by inOldData, the new data can change the key columns themselves.
	''' </summary>
	Public Sub Edit_Visual_Data(ByVal inOldData As Visual_Data, ByVal inNewData As Visual_Data, ByVal inRefraction As Boolean)
		Dim rs As New ADODB.Recordset
		Dim X As String
		Dim Azimuth As Double
		Dim G As GeoRtn
		X = ""
		X = "LOCAL_DATE = #" & Format(inOldData.LocalDate, "MM\/dd\/yyyy") & "#"
		X = X & " And LOCAL_TIME = #" & Format(inOldData.LocalTime, "HH\:mm\:ss") & "#"
		X = X & " And SPECIES = '" & Replace(inOldData.Species, "'", "''") & "'"
		X = X & " And SIGHTING_ID = " & inOldData.Sighting_ID
		rs.Open("SELECT ALL * FROM VISUAL WHERE " & X & " ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		If rs.RecordCount Then
			If rs.RecordCount > 1 Then
				' Answering No closes the recordset and leaves without writing. Answering Yes
				' edits the first row found, which is the same row Get_VisualData would return.
				If MsgBox("There are multiple records with the same date, time, species and sighing id!" & vbCrLf & "Do you want to edit the first entry?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then rs.Close() : Exit Sub
			End If
			rs.MoveFirst()
			' True bearing is vessel heading plus relative bearing, brought into the range 0 to
			' 360. For example, 300 + 90 = 390 becomes 30, and 10 + (-45) = -35 becomes 325. Only
			' one correction is applied in each direction, so sums below -360 or at 720 and above
			' stay out of range.
			Azimuth = inNewData.Bearing_Vessel + inNewData.Bearing_Relative
			If Azimuth >= 360 Then
				Azimuth = Azimuth - 360
			End If
			If Azimuth < 0 Then
				Azimuth = Azimuth + 360
			End If
			G = Binocular_Destination(inNewData.Reticles, inNewData.EyeHeight, inNewData.Conv_Factor, Azimuth, inNewData.Latitude_Vessel, inNewData.Longitude_Vessel, inRefraction, inNewData.Temperature, inNewData.Pressure)
			' Whatever bearing Binocular_Destination returns is replaced here, so TRUE_BEARING
			' always stores the azimuth computed above.
			G.Bearing = Azimuth
			rs.Fields("UTC_DATE").Value = inNewData.UTCDate
			' The times are written as HH:mm:ss text, while the dates are assigned directly.
			rs.Fields("UTC_TIME").Value = Format(inNewData.UTCTime, "HH:mm:ss")
			rs.Fields("LOCAL_DATE").Value = inNewData.LocalDate
			rs.Fields("LOCAL_TIME").Value = Format(inNewData.LocalTime, "HH:mm:ss")
			rs.Fields("VESSEL_LATITUDE").Value = inNewData.Latitude_Vessel
			rs.Fields("VESSEL_LONGITUDE").Value = inNewData.Longitude_Vessel
			rs.Fields("VESSEL_HEADING").Value = inNewData.Bearing_Vessel
			rs.Fields("VESSEL_SPDKMPH").Value = inNewData.Speed_Vessel
			rs.Fields("STATUS").Value = inNewData.Status_Effort
			rs.Fields("SIGHTING_ID").Value = inNewData.Sighting_ID
			rs.Fields("OBSERVER").Value = inNewData.ObserverName
			rs.Fields("OBS_LOCATION").Value = inNewData.ObserverLoc
			rs.Fields("VISUAL_AID").Value = inNewData.VisualAid
			rs.Fields("EYE_HEIGHT").Value = inNewData.EyeHeight
			rs.Fields("CONV_FACTOR").Value = inNewData.Conv_Factor
			rs.Fields("SPECIES").Value = inNewData.Species
			rs.Fields("MIN_GRPSIZE").Value = inNewData.GroupSizeMin
			rs.Fields("BEST_GRPSIZE").Value = inNewData.GroupSizeBest
			rs.Fields("MAX_GRPSIZE").Value = inNewData.GroupSizeMax
			rs.Fields("BEHAVIOR").Value = inNewData.Behavior
			rs.Fields("TRAVEL_DIR").Value = inNewData.Travel_Direction
			rs.Fields("RETICLE").Value = inNewData.Reticles
			rs.Fields("BEARING").Value = inNewData.Bearing_Relative
            rs.Fields("TEMPERATURE").Value = inNewData.Temperature
            rs.Fields("PRESSURE").Value = inNewData.Pressure
			' These four columns come from G, not from inNewData. Any Distance_km, Bearing_True or
			' sighting latitude and longitude the caller put in inNewData are ignored.
			rs.Fields("DISTANCE_KM").Value = G.Dist_Km
			rs.Fields("TRUE_BEARING").Value = G.Bearing
			rs.Fields("LATITUDE").Value = G.Latitude
			rs.Fields("LONGITUDE").Value = G.Longitude
			' Update writes the changed fields of the current row under the optimistic lock chosen
			' when the recordset was opened.
			rs.Update()
        Else
            MsgBox("Unable to find record!")
        End If
        rs.Close()
    End Sub
End Class
