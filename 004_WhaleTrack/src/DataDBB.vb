' Reads, lists, adds and deletes rows in the ENVIRONMENTAL and VISUAL tables through the shared
' ADODB connection DATADB. Each method builds an SQL string, with dates and times written as
' #-delimited literals in fixed month/day/year and 24-hour forms. It then opens a static,
' optimistic Recordset so that RecordCount is known and rows can be added or deleted, and closes
' it before returning. Get_Environmental and Environmental_Table turn environmental rows into an
' Env_Data value or a DataTable. Add_Sighting works out a target position before storing a visual
' row, and Visual_GeoInfo reads a stored position back.
Option Strict Off
Option Explicit On


Imports ADODB
Imports WhaleTrack.SYSMOD

Partial Public Class DataDBB
	
	''' <summary>
	''' Every query below runs on this connection, and none of these methods opens or closes it, so
	''' it must already be open before any of them is called.
	''' </summary>
	Public DATADB As Connection

    ''' <summary>
    ''' Returns the environmental row whose local date and time match exactly, plus the values of
    ''' the extra columns named in inUserPara. When no row matches, the result holds only those
    ''' names and default values.
    ''' </summary>
    Public Function Get_Environmental(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inUserPara() As String) As Env_Data
        Dim i As Integer
        Dim Env As New Recordset
        Dim GetEnv As Env_Data
        ' UserParam row 0 holds the column names and row 1 holds their values, so with inUserPara
        ' = {"A", "B"} the array is 2 by 2 and UserParam(0, 1) = "B".
        ReDim GetEnv.UserParam(1, UBound(inUserPara))
        For i = 0 To UBound(inUserPara)
            GetEnv.UserParam(0, i) = inUserPara(i)
        Next i
        ' This call receives the table name and the name array before the SELECT is opened.
        CheckAndAddFields("ENVIRONMENTAL", GetEnv.UserParam)

        ' The backslashes make the slashes and colons literal, so the literal keeps this form
        ' under any regional setting; 2:05:09 PM becomes #14:05:09#.
        Env.Open("SELECT ALL * FROM ENVIRONMENTAL WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "#", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Env.RecordCount <> 0 Then
            ' Duplicates are only reported; the fields are still read from the first row returned.
            If Env.RecordCount > 1 Then
                MsgBox("There are multiple records with the same date and time!")
            End If
            Env.MoveFirst()

            GetEnv.UTCDate = Env.Fields("UTC_DATE").Value
            GetEnv.UTCTime = Env.Fields("UTC_TIME").Value
            GetEnv.LocalDate = Env.Fields("LOCAL_DATE").Value
            GetEnv.LocalTime = Env.Fields("LOCAL_TIME").Value
            GetEnv.Sun_Horz_Angle = Env.Fields("H_SUN_ANGLE").Value
            GetEnv.Sun_Vert_Angle = Env.Fields("V_SUN_ANGLE").Value
            GetEnv.Glare = Env.Fields("GLARE").Value
            GetEnv.WaterColor = Env.Fields("WATER_COLOR").Value
            GetEnv.Visibility = Env.Fields("VISIBILITY").Value
            GetEnv.Weather = Env.Fields("WEATHER").Value
            GetEnv.Cloud_Cover = Env.Fields("CLOUD_COVER").Value
            GetEnv.Beaufort = Env.Fields("BEAUFORT").Value
            GetEnv.Wind_Speed_kmph = Env.Fields("WIND_SPD_KMPH").Value
            GetEnv.Wind_Direction = Env.Fields("WIND_DIR").Value
            GetEnv.Swell_Height = Env.Fields("SWELL_HGHT").Value
            GetEnv.Swell_Direction = Env.Fields("SWELL_DIR").Value
            GetEnv.Temperature = Env.Fields("AIR_TEMP").Value
            GetEnv.Pressure = Env.Fields("ATM_PRESSURE").Value

            ' Entries whose name is blank are skipped, so their row 1 value stays unset.
            For i = 0 To UBound(GetEnv.UserParam, 2)
                If GetEnv.UserParam(0, i) <> "" Then
                    ' A column added after this row was stored holds Null, which reads as "".
                    GetEnv.UserParam(1, i) = Env.Fields(GetEnv.UserParam(0, i)).Value & ""
                End If
            Next i
        Else
            ' After this message the partly filled GetEnv is still returned, so callers get
            ' default dates and numbers rather than an error.
            MsgBox("Unable to find record!")
        End If
        Env.Close()
        Return GetEnv
    End Function

    ''' <summary>
    ''' Builds a DataTable with one column per field of ENVIRONMENTAL, newest row first, optionally
    ''' limited to one local date. Columns are added in the order the Recordset reports its fields,
    ''' so DataTable column i and field i are the same column.
    ''' </summary>
    Public Function Environmental_Table(Optional ByVal inLocalDate As String = "") As DataTable
        Dim i As Integer
        ' j is the last used index of IndexFields and SQLField, starting at -1 so the first extra
        ' column lands at 0.
        Dim j As Integer = -1
        ' Slots 0 to 17 each stand for one known column; DefaultIndex keeps its position and
        ' DefaultField its name. All 18 must exist in the table, because the row loop reads every
        ' slot.
        Dim DefaultIndex(17) As Integer
        Dim DefaultField(17) As String
        Dim IndexFields() As Integer
        Dim SQLField() As String
        Dim NonDefault As Boolean = False
        Dim Env As New Recordset
        Dim EnvRow As DataRow
        Dim EnvTable As New DataTable
        Dim QStr As String
        ' A filter that is not a valid date is ignored, leaving QStr empty, so the whole table is
        ' listed.
        If inLocalDate <> "" And IsDate(inLocalDate) Then QStr = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        If QStr <> "" Then QStr = " WHERE " & QStr
        Env.Open("SELECT ALL * FROM ENVIRONMENTAL " & QStr & " ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        For i = 0 To Env.Fields.Count - 1
            Select Case Env.Fields(i).Name
                Case "UTC_DATE"
                    EnvTable.Columns.Add(New DataColumn("UTC Date", GetType(DateTime)))
                    DefaultIndex(0) = i
                    DefaultField(0) = Env.Fields(i).Name
                Case "UTC_TIME"
                    EnvTable.Columns.Add(New DataColumn("UTC Time", GetType(String)))
                    DefaultIndex(1) = i
                    DefaultField(1) = Env.Fields(i).Name
                Case "LOCAL_DATE"
                    EnvTable.Columns.Add(New DataColumn("Local Date", GetType(DateTime)))
                    DefaultIndex(2) = i
                    DefaultField(2) = Env.Fields(i).Name
                Case "LOCAL_TIME"
                    EnvTable.Columns.Add(New DataColumn("Local Time", GetType(String)))
                    DefaultIndex(3) = i
                    DefaultField(3) = Env.Fields(i).Name
                Case "H_SUN_ANGLE"
                    EnvTable.Columns.Add(New DataColumn("Horz Sun Angle", GetType(Single)))
                    DefaultIndex(4) = i
                    DefaultField(4) = Env.Fields(i).Name
                Case "V_SUN_ANGLE"
                    EnvTable.Columns.Add(New DataColumn("Vert Sun Angle", GetType(Single)))
                    DefaultIndex(5) = i
                    DefaultField(5) = Env.Fields(i).Name
                Case "GLARE"
                    EnvTable.Columns.Add(New DataColumn("Glare", GetType(String)))
                    DefaultIndex(6) = i
                    DefaultField(6) = Env.Fields(i).Name
                Case "WATER_COLOR"
                    EnvTable.Columns.Add(New DataColumn("Water Color", GetType(String)))
                    DefaultIndex(7) = i
                    DefaultField(7) = Env.Fields(i).Name
                Case "WEATHER"
                    EnvTable.Columns.Add(New DataColumn("Weather", GetType(String)))
                    DefaultIndex(8) = i
                    DefaultField(8) = Env.Fields(i).Name
                Case "CLOUD_COVER"
                    EnvTable.Columns.Add(New DataColumn("Cloud Cover", GetType(Single)))
                    DefaultIndex(9) = i
                    DefaultField(9) = Env.Fields(i).Name
                Case "BEAUFORT"
                    EnvTable.Columns.Add(New DataColumn("Beaufort", GetType(Single)))
                    DefaultIndex(10) = i
                    DefaultField(10) = Env.Fields(i).Name
                Case "VISIBILITY"
                    EnvTable.Columns.Add(New DataColumn("Visibility", GetType(String)))
                    DefaultIndex(11) = i
                    DefaultField(11) = Env.Fields(i).Name
                Case "WIND_SPD_KMPH"
                    EnvTable.Columns.Add(New DataColumn("Wind Spd", GetType(Single)))
                    DefaultIndex(12) = i
                    DefaultField(12) = Env.Fields(i).Name
                Case "WIND_DIR"
                    EnvTable.Columns.Add(New DataColumn("Wind Dir", GetType(String)))
                    DefaultIndex(13) = i
                    DefaultField(13) = Env.Fields(i).Name
                Case "SWELL_HGHT"
                    EnvTable.Columns.Add(New DataColumn("Swell Height", GetType(Single)))
                    DefaultIndex(14) = i
                    DefaultField(14) = Env.Fields(i).Name
                Case "SWELL_DIR"
                    EnvTable.Columns.Add(New DataColumn("Swell Dir", GetType(String)))
                    DefaultIndex(15) = i
                    DefaultField(15) = Env.Fields(i).Name
                Case "AIR_TEMP"
                    EnvTable.Columns.Add(New DataColumn("Temperature", GetType(Single)))
                    DefaultIndex(16) = i
                    DefaultField(16) = Env.Fields(i).Name
                Case "ATM_PRESSURE"
                    EnvTable.Columns.Add(New DataColumn("Pressure", GetType(Single)))
                    DefaultIndex(17) = i
                    DefaultField(17) = Env.Fields(i).Name
                ' Any column not in the known list becomes a String column, and its position and
                ' name are recorded for the row loop.
                Case Else
                    NonDefault = True
                    EnvTable.Columns.Add(New DataColumn(Env.Fields(i).Name, GetType(String)))
                    j = j + 1
                    ReDim Preserve IndexFields(j)
                    ReDim Preserve SQLField(j)
                    IndexFields(j) = i
                    SQLField(j) = Env.Fields(i).Name
            End Select
        Next i
        If Env.RecordCount <> 0 Then
            Env.MoveFirst()

            While Not Env.EOF
                EnvRow = EnvTable.NewRow()
                ' The slot number, not the field position, chooses the conversion.
                For i = 0 To 17
                    Select Case i
                        ' Slots 1 and 3 are UTC_TIME and LOCAL_TIME; they become HH:mm:ss text to
                        ' fit their String columns.
                        Case 1, 3
                            EnvRow.Item(DefaultIndex(i)) = CDate(Env.Fields(DefaultField(i)).Value).ToString("HH:mm:ss")
                        Case Else
                            EnvRow.Item(DefaultIndex(i)) = Env.Fields(DefaultField(i)).Value
                    End Select
                Next i
                ' NonDefault guards the loop because IndexFields is never dimensioned when the
                ' table has only the 18 known columns.
                If NonDefault Then
                    For i = 0 To UBound(IndexFields)
                        EnvRow.Item(IndexFields(i)) = Env.Fields(SQLField(i)).Value
                    Next i
                End If
                EnvTable.Rows.Add(EnvRow)
                Env.MoveNext()
            End While
        End If
        Env.Close()
        Return EnvTable
    End Function

    ''' <summary>
    ''' Returns the local date and time of the latest environmental row, or the default Date value
    ''' when the table is empty.
    ''' </summary>
    Public Function Env_LastDateTime() As Date
        Dim LastDateTime As Date = Nothing
        Dim Env As New Recordset
        ' The sort is ascending, so MoveLast lands on the latest row.
        Env.Open("SELECT ALL * FROM ENVIRONMENTAL ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Env.RecordCount <> 0 Then
            Env.MoveLast()

            ' Joining the two values with a space and assigning the text to a Date relies on the
            ' implicit conversion that Option Strict Off allows.
            LastDateTime = Env.Fields("LOCAL_DATE").Value & " " & Env.Fields("LOCAL_TIME").Value
        End If
        Env.Close()
        Return LastDateTime
    End Function

    ''' <summary>
    ''' Deletes the environmental row matching the given local date and time, after the user
    ''' confirms.
    ''' </summary>
    Public Sub Delete_Environmental(ByVal inLocalDate As Date, ByVal inLocalTime As Date)
        Dim Env As New Recordset
        On Error GoTo ErrHand
        Env.Open("SELECT ALL * FROM ENVIRONMENTAL WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "#", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Env.RecordCount <> 0 Then
            ' With duplicates the user can only agree to remove one of them; the single-row case
            ' shows the date and time being deleted instead.
            If Env.RecordCount > 1 Then
                If MsgBox("There are multiple records with the same date and time!" & vbCrLf & "Do you want to delete one of these records?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Env.Close()
                    Exit Sub
                End If
            Else
                If MsgBox("Are you sure you want to delete this record?" & vbCrLf & "Date: " & CStr(inLocalDate) & vbCrLf & "Time: " & CStr(inLocalTime), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Env.Close()
                    Exit Sub
                End If
            End If

            ' Only the first matching row is removed, and Update commits the deletion through the
            ' optimistic lock.
            Env.MoveFirst()
            Env.Delete()
            Env.Update()
        Else
            MsgBox("Unable to find record!")
        End If
        Env.Close()
        Exit Sub
' Any failure while opening or deleting jumps here, and the provider's error text is shown.
ErrHand:
        MsgBox("Unable to delete environmental!" & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' Stores one visual sighting and returns its computed position: distance, true bearing,
    ''' latitude and longitude.
    ''' </summary>
    Public Function Add_Sighting(ByVal InSightID As Single, ByVal UTC_Date As Date, ByVal UTC_Time As Date, ByVal LDate As Date, ByVal LTime As Date, ByVal Vessel_Lat As Double, ByVal Vessel_Long As Double, ByVal Vessel_Heading As Double, ByVal Vessel_SpdKMPH As Double, ByVal Status As Boolean, ByVal ObsName As String, ByVal ObsLocation As String, ByVal EyeHgt As Single, ByVal Visual_Aid As String, ByVal ConvFactor As Single, ByVal Species As String, ByVal Travel_Dir As String, ByVal MinGrpSize As Integer, _
    ByVal BestGrpSize As Integer, ByVal MaxGrpSize As Integer, ByVal Behavior As String, ByVal inReticles As Single, ByVal inBear As Single, ByVal Refraction As Boolean, ByVal inTemp As Single, ByVal inPressure As Single) As GeoRtn
        Dim Vis As New Recordset
        Dim BoatRefBear As Double
        Dim RtnGeo As GeoRtn
        ' The observer's bearing is measured from the bow, so adding the vessel heading gives a
        ' bearing from north, which is then wrapped into 0 to under 360. Heading 350 with bearing
        ' 20 gives 370, stored as 10; heading 10 with bearing -30 gives -20, stored as 340.
        BoatRefBear = Vessel_Heading + inBear
        If BoatRefBear >= 360 Then BoatRefBear = BoatRefBear - 360
        If BoatRefBear < 0 Then BoatRefBear = 360 + BoatRefBear
        ' The reticle reading, eye height and conversion factor, together with optional refraction
        ' from temperature and pressure, are passed on to produce the target's position from the
        ' vessel's.
        RtnGeo = Binocular_Destination(inReticles, EyeHgt, ConvFactor, BoatRefBear, Vessel_Lat, Vessel_Long, Refraction, inTemp, inPressure)
        ' Bearing is overwritten with the wrapped value, so the returned and stored true bearing
        ' is always BoatRefBear.
        RtnGeo.Bearing = BoatRefBear
        ' The table is opened only so that AddNew can append a row to it.
        Vis.Open("SELECT ALL * FROM VISUAL", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Vis.AddNew()
        Vis.Fields("UTC_DATE").Value = UTC_Date
        ' Both times are stored as HH:mm:ss text.
        Vis.Fields("UTC_TIME").Value = Format(UTC_Time, "HH:mm:ss")
        Vis.Fields("LOCAL_DATE").Value = LDate
        Vis.Fields("LOCAL_TIME").Value = Format(LTime, "HH:mm:ss")
        Vis.Fields("VESSEL_LATITUDE").Value = Vessel_Lat
        Vis.Fields("VESSEL_LONGITUDE").Value = Vessel_Long
        Vis.Fields("VESSEL_HEADING").Value = Vessel_Heading
        Vis.Fields("VESSEL_SPDKMPH").Value = Vessel_SpdKMPH
        Vis.Fields("STATUS").Value = Status
        Vis.Fields("SIGHTING_ID").Value = InSightID
        Vis.Fields("OBSERVER").Value = ObsName
        Vis.Fields("OBS_LOCATION").Value = ObsLocation
        Vis.Fields("VISUAL_AID").Value = Visual_Aid
        Vis.Fields("EYE_HEIGHT").Value = EyeHgt
        Vis.Fields("CONV_FACTOR").Value = ConvFactor
        Vis.Fields("SPECIES").Value = Species
        Vis.Fields("MIN_GRPSIZE").Value = MinGrpSize
        Vis.Fields("BEST_GRPSIZE").Value = BestGrpSize
        Vis.Fields("MAX_GRPSIZE").Value = MaxGrpSize
        Vis.Fields("BEHAVIOR").Value = Behavior
        Vis.Fields("TRAVEL_DIR").Value = Travel_Dir
        Vis.Fields("RETICLE").Value = inReticles
        ' BEARING keeps the raw bow-relative reading, while TRUE_BEARING holds the wrapped bearing
        ' from north.
        Vis.Fields("BEARING").Value = inBear
        Vis.Fields("DISTANCE_KM").Value = RtnGeo.Dist_Km
        Vis.Fields("TRUE_BEARING").Value = RtnGeo.Bearing
        Vis.Fields("LATITUDE").Value = RtnGeo.Latitude
        Vis.Fields("LONGITUDE").Value = RtnGeo.Longitude
        Vis.Fields("TEMPERATURE").Value = inTemp
        Vis.Fields("PRESSURE").Value = inPressure
        Vis.Update()
        Vis.Close()
        Return RtnGeo
    End Function

    ''' <summary>
    ''' Fills inCombo with one "SPECIES SIGHTING_ID" entry per distinct date, species and sighting,
    ''' optionally for one local date only.
    ''' </summary>
    Public Sub Visual_ComboSightingIDs(ByVal inCombo As ComboBox, Optional ByVal inLocalDate As String = "")
        Dim QStr As String = ""
        Dim Vis As New Recordset
        If inLocalDate <> "" And IsDate(inLocalDate) Then QStr = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        If QStr <> "" Then QStr = " WHERE " & QStr
        inCombo.Items.Clear()
        ' The combo is cleared first, so an empty result leaves it empty. Because LOCAL_DATE is
        ' part of DISTINCT, the same species and ID on two dates appear twice when no date is
        ' given.
        Vis.Open("SELECT DISTINCT LOCAL_DATE, SPECIES, SIGHTING_ID FROM VISUAL" & QStr & " ORDER BY SPECIES DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Vis.RecordCount <> 0 Then
            ' Walking from the last row back to the first reverses the descending sort, so the
            ' entries are added in ascending species order.
            Vis.MoveLast()

            While Not Vis.BOF
                inCombo.Items.Add(Vis.Fields("SPECIES").Value & " " & Vis.Fields("SIGHTING_ID").Value)
                Vis.MovePrevious()
            End While
        End If
        Vis.Close()
    End Sub

    ''' <summary>
    ''' Returns the stored position of a sighting, taken from its latest matching row by local time.
    ''' </summary>
    Public Function Visual_GeoInfo(ByVal inLocalDate As Date, ByVal inSpecies As String, ByVal inSightingID As Single) As GeoRtn
        Dim Vis As New Recordset
        Dim SightingGeo As GeoRtn
        ' Errors are skipped, so a failed query or a missing value leaves the matching parts of
        ' SightingGeo at their defaults instead of raising.
        On Error Resume Next
        ' Doubling apostrophes keeps a species name containing one inside its quoted literal.
        Vis.Open("SELECT ALL * FROM VISUAL WHERE LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "# And SPECIES = '" & Replace(inSpecies, "'", "''") & "' And SIGHTING_ID = " & CStr(inSightingID) & " ORDER BY LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Vis.RecordCount <> 0 Then
            Vis.MoveLast()
            ' BEARING holds the bow-relative reading, not TRUE_BEARING, so this Bearing differs
            ' from the one Add_Sighting returns.
            SightingGeo.Bearing = Vis.Fields("BEARING").Value
            SightingGeo.Dist_Km = Vis.Fields("DISTANCE_KM").Value
            SightingGeo.Latitude = Vis.Fields("LATITUDE").Value
            SightingGeo.Longitude = Vis.Fields("LONGITUDE").Value
        End If
        Vis.Close()
        Return SightingGeo
    End Function

    ''' <summary>
    ''' Deletes the visual row matching date, time, species and sighting ID, after the user
    ''' confirms.
    ''' </summary>
    Public Sub Delete_Visual(ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inSpecies As String, ByVal inSightingID As Single)
        Dim Vis As New Recordset
        Dim QStr As String
        On Error GoTo ErrHand
        QStr = "LOCAL_DATE = #" & Format(inLocalDate, "MM\/dd\/yyyy") & "#"
        QStr = QStr & " And LOCAL_TIME = #" & Format(inLocalTime, "HH\:mm\:ss") & "#"
        QStr = QStr & " And SPECIES = '" & Replace(inSpecies, "'", "''") & "'"
        QStr = QStr & " And SIGHTING_ID = " & CStr(inSightingID)
        Vis.Open("SELECT ALL * FROM VISUAL WHERE " & QStr & " ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Vis.RecordCount <> 0 Then
            ' When several rows match all four keys, at most one is removed, and only if the user
            ' agrees.
            If Vis.RecordCount > 1 Then
                If MsgBox("There are multiple records with the same date, time, species and Sighting ID!" & vbCrLf & "Do you want to delete one of these records?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Vis.Close()
                    Exit Sub
                End If
            Else
                If MsgBox("Are you sure you want to delete this record?" & vbCrLf & "Date: " & CStr(inLocalDate) & vbCrLf & "Time: " & CStr(inLocalTime) & vbCrLf & "Species: " & inSpecies & vbCrLf & "SightingID: " & CStr(inSightingID), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Vis.Close()
                    Exit Sub
                End If
            End If

            ' The first row in date and time order is the one deleted, and Update commits it.
            Vis.MoveFirst()
            Vis.Delete()
            Vis.Update()
        Else
            MsgBox("Unable to find record!")
        End If
        Vis.Close()
        Exit Sub
' Any error while opening or deleting lands here and is shown with its description.
ErrHand:
        MsgBox("Unable to delete Visual record!" & vbCrLf & Err.Description)
    End Sub
End Class
