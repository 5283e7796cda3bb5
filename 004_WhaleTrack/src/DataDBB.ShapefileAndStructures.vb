' Exports the SHIP_LOG table to a new shapefile and declares the record structures for ship
' positions, sightings, acoustic contacts, effort, comments and environment readings.
' Export_Ship_Shp asks whether to write points or polylines and builds the attribute fields
' through ADDMAPField. It then walks each distinct LEG_ID and that leg's log rows in local date
' and time order. Point mode writes one shape and one attribute row per log row, while polyline
' mode joins a leg's rows into one line carrying its start and end dates and times. ShapeRows is
' the shared counter that gives both the shape index and the attribute row index, so shapes and
' rows stay aligned.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports MapWinGIS

Partial Public Class DataDBB


    ''' <summary>
    ''' Holds one ship log row, and its members match the SHIP_LOG columns that Export_Ship_Shp
    ''' reads. Each Date member holds a full date-and-time value, so the date and time halves of UTC
    ''' and local time are kept as separate values.
    ''' </summary>
    Structure Ship_Pos
        Dim LEGID As Integer
        Dim UTCDate As Date
        Dim UTCTime As Date
        Dim LocalDate As Date
        Dim LocalTime As Date
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Speed_KMPH As Single
        Dim Bearing As Single
    End Structure


    ''' <summary>
    ''' Writes the whole ship log to inFile only when that path does not yet exist; an existing file
    ''' is left untouched and no prompt appears. No result is ever assigned, so callers get Nothing.
    ''' Failed MapWinGIS calls are shown in a message box and the export carries on with the next
    ''' call.
    ''' </summary>
    Public Function Export_Ship_Shp(ByVal inFile As String)

        Dim CursorRs As New Recordset
        Dim LEGRS As New Recordset
        Dim ShipShp As Shapefile = New Shapefile
        ' Replaced by a new shape for each log row in point mode and for each leg in polyline
        ' mode.
        Dim ShipShape As Shape = New Shape
        Dim TestPoint As Point = New Point
        Dim LEG As Integer
        ' Count of shapes inserted so far. It is both the insert index for the next shape and the
        ' attribute row that shape's cells fill, so shapes are appended at the end and row n
        ' always describes shape n. Example: after three point rows it is 3, so the fourth shape
        ' and its cells go to index 3.
        Dim ShapeRows As Integer
        Dim i As Integer
        ' Vertex index within the current shape, reset whenever a new shape is started.
        Dim j As Integer
        Dim ShapeTime As String
        Dim ShapeDate As String
        Dim EstRtnField As MapWinGIS.Field = New MapWinGIS.Field

        If Not File.Exists(inFile) Then
            Dim AskType As VB.MsgBoxResult = MsgBox("Point (yes) or Polyline (no)?", _
                                                    MsgBoxStyle.YesNo)
            Dim ShapeType As ShpfileType
            ' Yes gives a point shapefile; any other answer, and only No is offered, gives
            ' polylines.
            If AskType = MsgBoxResult.Yes Then ShapeType = ShpfileType.SHP_POINT Else ShapeType = ShpfileType.SHP_POLYLINE

            ShipShp.CreateNew(inFile, ShapeType)
            ' Shape and table editing must both be on before fields and shapes can be inserted,
            ' and StopEditingShapes at the end ends them together.
            ShipShp.StartEditingShapes()
            ShipShp.StartEditingTable()

            Select Case ShapeType
                ' Point mode stores the full log row in nine fields, indexes 0 to 8. The
                ' EditCellValue calls below address these fields by position, so any reordering
                ' here must be matched there.
                Case ShpfileType.SHP_POINT
                    'Add the fields
                    ShipShp.EditInsertField(ADDMAPField("LEG_ID", FieldType.INTEGER_FIELD), 0)
                    ShipShp.EditInsertField(ADDMAPField("UTC_DATE", FieldType.STRING_FIELD), 1)
                    ShipShp.EditInsertField(ADDMAPField("UTC_TIME", FieldType.STRING_FIELD), 2)
                    ShipShp.EditInsertField(ADDMAPField("LOCAL_DATE", FieldType.STRING_FIELD), 3)
                    ShipShp.EditInsertField(ADDMAPField("LOCAL_TIME", FieldType.STRING_FIELD), 4)
                    ShipShp.EditInsertField(ADDMAPField("LATITUDE", FieldType.DOUBLE_FIELD), 5)
                    ShipShp.EditInsertField(ADDMAPField("LONGITUDE", FieldType.DOUBLE_FIELD), 6)
                    ShipShp.EditInsertField(ADDMAPField("SPEED", FieldType.DOUBLE_FIELD), 7)
                    ShipShp.EditInsertField(ADDMAPField("BEARING", FieldType.DOUBLE_FIELD), 8)
                ' Polyline mode keeps only the leg id and its first and last local date and time
                ' in five fields. The column order is id, two dates, then two times, not the start
                ' pair followed by the end pair.
                Case ShpfileType.SHP_POLYLINE
                    ShipShp.EditInsertField(ADDMAPField("LEG_ID", FieldType.INTEGER_FIELD), 0)
                    ShipShp.EditInsertField(ADDMAPField("START_DATE", FieldType.STRING_FIELD), 1)
                    ShipShp.EditInsertField(ADDMAPField("END_DATE", FieldType.STRING_FIELD), 2)
                    ShipShp.EditInsertField(ADDMAPField("START_TIME", FieldType.STRING_FIELD), 3)
                    ShipShp.EditInsertField(ADDMAPField("END_TIME", FieldType.STRING_FIELD), 4)
            End Select

            ' A static cursor is used so that RecordCount gives the real row count; ADO reports -1
            ' for forward-only cursors.
            LEGRS.Open("SELECT DISTINCT LEG_ID FROM SHIP_LOG ORDER BY LEG_ID", _
                         DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            ' With no legs the loop is skipped, but the shapefile is still saved with its fields
            ' and no shapes.
            If LEGRS.RecordCount <> 0 Then
                LEGRS.MoveFirst()
                ShapeRows = 0
                While LEGRS.EOF = False
                    If ShapeType = ShpfileType.SHP_POLYLINE Then
                        ' Each leg starts a new line shape with a single part beginning at vertex
                        ' 0.
                        ShipShape = New Shape
                        ShipShape.Create(ShapeType)
                        ShipShape.InsertPart(0, 0)
                        j = 0
                    End If
                    LEG = LEGRS.Fields("LEG_ID").Value
                    ' The rows of one leg are read in local date and then local time order, which
                    ' sets the vertex order of the polyline and the row order of the points.
                    CursorRs.Open("SELECT ALL * FROM SHIP_LOG " & _
                                  "WHERE LEG_ID = " & LEG & " ORDER BY LOCAL_DATE, LOCAL_TIME", _
                                  DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                    ' A leg whose query returns no rows adds no shape and leaves ShapeRows
                    ' unchanged.
                    If CursorRs.RecordCount <> 0 Then
                        CursorRs.MoveFirst()
                        While CursorRs.EOF = False
                            If ShapeType = ShpfileType.SHP_POINT Then
                                ' Each log row becomes its own one-vertex shape, so j is always 0
                                ' when the point is inserted.
                                ShipShape = New Shape
                                ShipShape.Create(ShapeType)
                                ShipShape.InsertPart(0, 0)
                                j = 0
                            End If
                            TestPoint = New Point
                            ' Longitude goes to x and latitude to y.
                            TestPoint.x = CursorRs.Fields("LONGITUDE").Value
                            TestPoint.y = CursorRs.Fields("LATITUDE").Value
                            ' A failed vertex insert is only reported, and the work continues with
                            ' the same shape.
                            If ShipShape.InsertPoint(TestPoint, j) = False Then MsgBox(ShipShape.ErrorMsg( _
                                      ShipShape.LastErrorCode))

                            If ShapeType = ShpfileType.SHP_POINT Then
                                If ShipShp.EditInsertShape(ShipShape, ShapeRows) = False Then MsgBox(ShipShp.ErrorMsg( _
                                    ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(0, ShapeRows, CursorRs.Fields("LEG_ID").Value) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                ' Dates are written as text: 'dd-MMM-yyyy' gives a two-digit day,
                                ' an abbreviated month name and a four-digit year. 'HH:mm:ss' is a
                                ' 24-hour format, so a time of 2:05:09 PM is written '14:05:09'.
                                ShapeDate = VB.Format(CursorRs.Fields("UTC_DATE").Value, "dd-MMM-yyyy")
                                If ShipShp.EditCellValue(1, ShapeRows, ShapeDate) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(2, ShapeRows, _
                                                           VB.Format(CursorRs.Fields("UTC_TIME").Value, "HH:mm:ss").ToString) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(3, ShapeRows, _
                                                           VB.Format(CursorRs.Fields("LOCAL_DATE").Value, "dd-MMM-yyyy")) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(4, ShapeRows, _
                                                           VB.Format(CursorRs.Fields("LOCAL_TIME").Value, "HH:mm:ss")) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(5, ShapeRows, CursorRs.Fields("LATITUDE").Value) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(6, ShapeRows, CursorRs.Fields("LONGITUDE").Value) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                ' The SPEED field is filled from the SPEED_KMPH column.
                                If ShipShp.EditCellValue(7, ShapeRows, CursorRs.Fields("SPEED_KMPH").Value) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                If ShipShp.EditCellValue(8, ShapeRows, CursorRs.Fields("BEARING").Value) = False Then _
                                    MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                                ShapeRows += 1
                            End If
                            ' In polyline mode j advances so that the next row's point is appended
                            ' after the last one; a leg of four rows gets vertices 0 to 3.
                            j += 1
                            CursorRs.MoveNext()
                        End While

                        If ShapeType = ShpfileType.SHP_POLYLINE Then
                            ' The cursor has to go back to the first row for the start values
                            ' after the loop has reached EOF. MoveLast below then gives the end
                            ' values.
                            CursorRs.MoveFirst()
                            ' The finished line is inserted once per leg, after all its vertices
                            ' have been added.
                            If ShipShp.EditInsertShape(ShipShape, ShapeRows) = False Then MsgBox(ShipShp.ErrorMsg( _
                                    ShipShp.LastErrorCode))

                            If ShipShp.EditCellValue(0, ShapeRows, CursorRs.Fields("LEG_ID").Value) = False Then _
                                MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                            If ShipShp.EditCellValue(1, ShapeRows, _
                                                       VB.Format(CursorRs.Fields("LOCAL_DATE").Value, "dd-MMM-yyyy")) = False Then _
                                MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                            If ShipShp.EditCellValue(3, ShapeRows, _
                                                       VB.Format(CursorRs.Fields("LOCAL_TIME").Value, "HH:mm:ss")) = False Then _
                                MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                            CursorRs.MoveLast()
                            If ShipShp.EditCellValue(2, ShapeRows, _
                                                       VB.Format(CursorRs.Fields("LOCAL_DATE").Value, "dd-MMM-yyyy")) = False Then _
                                MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                            If ShipShp.EditCellValue(4, ShapeRows, _
                                                       VB.Format(CursorRs.Fields("LOCAL_TIME").Value, "HH:mm:ss")) = False Then _
                                MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
                            ShapeRows += 1
                        End If
                    End If
                    ' The recordset must be closed before it is reopened for the next leg, because
                    ' ADO refuses to open a Recordset that is already open.
                    CursorRs.Close()
                    LEGRS.MoveNext()
                End While

            End If

            LEGRS.Close()

            ' The first argument saves the edited shapes and attributes, and the second also ends
            ' table editing; without this call the new shapes are not kept.
            If ShipShp.StopEditingShapes(True, True) = False Then MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode()))
            ShipShp.Close()


        End If

    End Function

    ''' <summary>
    ''' Builds a field definition. Every field has width 12. Precision 6 is set only for double
    ''' fields; the width holds the decimals, so sign and integer digits keep 5 places (-179.123456).
    ''' </summary>
    Private Function ADDMAPField(ByVal inFieldName As String, ByVal FieldType As MapWinGIS.FieldType) As MapWinGIS.Field
        Dim FtmpFieldMap As MapWinGIS.Field = Nothing
        FtmpFieldMap = New MapWinGIS.Field

        FtmpFieldMap.Name = inFieldName
        FtmpFieldMap.Type = FieldType
        Select Case FieldType
            Case MapWinGIS.FieldType.DOUBLE_FIELD
                FtmpFieldMap.Precision = 6
        End Select
        FtmpFieldMap.Width = 12
        Return FtmpFieldMap
    End Function

    Public Structure Acoustic_UniIDs
        Dim ContactDate As Date
        Dim ContactID As String
        Dim ContactType As String
    End Structure


    ''' <summary>
    ''' Groups a latitude and longitude with a bearing and a distance in kilometres. Unlike the
    ''' other structures here, its members are declared Public.
    ''' </summary>
    Public Structure GeoRtn
        Public Latitude As Double
        Public Longitude As Double
        Public Bearing As Double
        Public Dist_Km As Double
    End Structure


    ''' <summary>
    ''' Pairs an estimated latitude and longitude with the ship's position, heading, speed and
    ''' distance and the bearing to the ship, all at one UTC and local time.
    ''' </summary>
    Public Structure EstPos
        Dim UTCDate As Date
        Dim UTCTime As Date
        Dim LocalDate As Date
        Dim LocalTime As Date
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Ship_Latitude As Double
        Dim Ship_Longitude As Double
        Dim Ship_Heading As Double
        Dim Ship_Speed As Double
        Dim Ship_Distance As Double
        Dim BearingTOShip As Double
    End Structure

    ''' <summary>
    ''' Effort_Data and Comment_Data share the same four date and time members and differ only in
    ''' their text member.
    ''' </summary>
    Public Structure Effort_Data
        Dim UTC_Date As Date
        Dim UTC_Time As Date
        Dim Local_Date As Date
        Dim Local_Time As Date
        Dim Effort_Msg As String
    End Structure

    Public Structure Comment_Data
        Dim UTC_Date As Date
        Dim UTC_Time As Date
        Dim Local_Date As Date
        Dim Local_Time As Date
        Dim Comment As String
    End Structure


    Public Structure Env_Data
        Dim UTCDate As Date
        Dim UTCTime As Date
        Dim LocalDate As Date
        Dim LocalTime As Date
        Dim Sun_Horz_Angle As Single
        Dim Sun_Vert_Angle As Single
        Dim Glare As String
        Dim WaterColor As String
        Dim Visibility As String
        Dim Weather As String
        Dim Cloud_Cover As Single
        Dim Beaufort As Single
        Dim Wind_Speed_kmph As Single
        Dim Wind_Direction As String
        Dim Swell_Height As Single
        Dim Swell_Direction As String
        Dim Temperature As Single
        Dim Pressure As Single
        ''' <summary>
        ''' This two-dimensional array has no size in the structure, so it is Nothing until ReDim
        ''' gives it bounds. Because arrays are reference types, copying the structure copies only
        ''' the reference to the array.
        ''' </summary>
        Dim UserParam(,) As String
    End Structure

    Public Structure ACOUST_PARAM
        Dim DateUTC As Date
        Dim TimeUTC As Date
        Dim DateNow As Date
        Dim TimeNow As Date
        Dim ContactID As String
        Dim ContactType As String
        Dim CallType As String
        ''' <summary>
        ''' Every name in a comma list before As Double is typed Double, so both members here are
        ''' Double. The same holds for ShipLat, ShipLong and ShipBear below.
        ''' </summary>
        Dim ContactPortLat, ContactPortLong As Double
        Dim ContactStarLat, ContactStarLong As Double
        Dim ContactBearing As Single
        Dim ContactDistance As Single
        Dim ArrayLat As Double
        Dim ArrayLong As Double
        Dim ArrayBearing As Double
        Dim ArrayDepth As Double
        Dim ShipLat, ShipLong, ShipBear As Double
        Dim Track As Boolean
        Dim TrackPort As Boolean
        Dim Color As Integer
        Dim RecordFile As String
        Dim RecordStart As Double
        Dim RecordEnd As Double
        Dim BearQuality As Single
        Dim LowFreq As Single
        Dim HighFreq As Single
        Dim SpeedOfSound_MS As Single
        Dim Method_Bearing As String
        Dim Ambiquity As Boolean
        Dim Phones_Number As Integer
        Dim Phones_Dimensions As Integer
        ''' <summary>
        ''' Like UserParam, this array is Nothing until ReDim sizes it.
        ''' </summary>
        Dim Phones_XYZ(,) As Single 'double array, phone number by xyz (3)
        Dim IshPosition_Dimensions As Integer
        Dim IshPosX As Single
        Dim IshPosY As Single
        Dim IshPosZ As Single
        Dim TagInfo As String
        Dim Bearing_Direction As String           'Hydrophones|NorthUp none
        Dim PTSize As Integer
    End Structure

    ''' <summary>
    ''' Holds one sighting record: the vessel's position, heading and speed, the effort status, the
    ''' observer and viewing aid, and the group size as minimum, best and maximum counts. It also
    ''' holds the sighting's distance, its relative and true bearings and its position.
    ''' </summary>
    Public Structure Visual_Data
        Dim UTCDate As Date
        Dim UTCTime As Date
        Dim LocalDate As Date
        Dim LocalTime As Date
        Dim Latitude_Vessel As Double
        Dim Longitude_Vessel As Double
        Dim Bearing_Vessel As Double
        Dim Speed_Vessel As Double
        Dim Status_Effort As Boolean
        Dim Sighting_ID As Single
        Dim ObserverName As String
        Dim ObserverLoc As String
        Dim VisualAid As String
        Dim EyeHeight As Single
        Dim Conv_Factor As Single
        Dim Species As String
        Dim GroupSizeMin As Integer
        Dim GroupSizeBest As Integer
        Dim GroupSizeMax As Integer
        Dim Behavior As String
        Dim Travel_Direction As String
        Dim Reticles As Single
        Dim Distance_km As Double
        Dim Bearing_Relative As Single
        Dim Bearing_True As Double
        Dim Latitude_Sighting As Double
        Dim Longitude_Sighting As Double
        Dim Temperature As Single
        Dim Pressure As Single
    End Structure

End Class
