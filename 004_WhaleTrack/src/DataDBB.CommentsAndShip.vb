' Reads and writes three tables through the shared ADO connection DATADB: visual sightings,
' free-text comments and a ship position log. Each method opens its own static, optimistic-lock
' recordset on SQL built by joining strings, then copies fields out to a DataTable, structure or
' array, or writes a new or edited row back. Dates go into queries as month-first #...# literals,
' and times are kept as HH:mm:ss text, so comments are found again by local date and time, with
' the comment text added to tell apart rows at the same moment. Current_Leg_ID reads the last ship
' log row to decide whether a new fix continues that leg, and ADD_SHIP_POINT stores whichever leg
' ID the caller passes.
Imports System.Data.OleDb
Imports ADODB
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports System.Math
Imports MapWinGIS
Imports AxMapWinGIS

Partial Public Class DataDBB

    ''' <summary>
    ''' Returns sightings newest first, filtered by any mix of the three optional arguments, which
    ''' are joined with And. For example, species "Bryde's" alone gives " WHERE SPECIES =
    ''' 'Bryde''s'". A date that fails IsDate or an ID that fails IsNumeric is dropped from the
    ''' filter instead of raising an error, which widens the result.
    ''' </summary>
    Function Visual_DataTable(Optional ByVal InLocalDate As String = "", Optional ByVal inSpecies As String = "", Optional ByVal inID As String = "") As DataTable
        Dim NewRow As DataRow

        Dim SQLWhere As String
        Dim VisualDataTable As DataTable = New DataTable

        Dim DataObs As ADODB.Recordset = New ADODB.Recordset

        SQLWhere = ""

        If InLocalDate <> "" And IsDate(InLocalDate) Then
            If CDate(InLocalDate) <> Nothing Then
                ' The escaped slashes make Format write a literal "/" whatever the culture's date
                ' separator is, so the literal always reads month/day/year.
                SQLWhere = SQLWhere & "LOCAL_DATE = #" & Format(CDate(InLocalDate), "MM\/dd\/yyyy") & "#"
            End If
        End If

        If inSpecies <> "" Then
            If SQLWhere <> "" Then
                SQLWhere = SQLWhere & " And "
            End If
            SQLWhere = SQLWhere & "SPECIES = '" & Replace(inSpecies, "'", "''") & "'"
        End If

        If inID <> "" And IsNumeric(inID) Then
            If SQLWhere <> "" Then
                SQLWhere = SQLWhere & " And "
            End If
            ' The numeric text is converted to Single before it is appended, so only a number,
            ' never raw caller text, reaches the SQL.
            SQLWhere = SQLWhere & "SIGHTING_ID = " & CSng(inID)
        End If

        If SQLWhere <> "" Then
            SQLWhere = " WHERE " & SQLWhere
        End If

        ' Rows below are filled by column index 0 to 7, so this column order must stay in step
        ' with both filling loops.
        VisualDataTable.Columns.Add(New DataColumn("Date", GetType(Date)))
        VisualDataTable.Columns.Add(New DataColumn("Time", GetType(String)))
        VisualDataTable.Columns.Add(New DataColumn("ID", GetType(Single)))
        VisualDataTable.Columns.Add(New DataColumn("Species", GetType(String)))
        VisualDataTable.Columns.Add(New DataColumn("Distance (km)", GetType(Double)))
        VisualDataTable.Columns.Add(New DataColumn("Bearing", GetType(Double)))
        VisualDataTable.Columns.Add(New DataColumn("Latitude", GetType(Double)))
        VisualDataTable.Columns.Add(New DataColumn("Longitude", GetType(Double)))

        ' Estimated positions are added whenever date text is given, ahead of the real sightings,
        ' and the species and ID filters are not applied to them.
        If InLocalDate <> "" Then
            Dim EstimatedPositions() As EstPos = GET_ESTIMATED_POSITIONS(InLocalDate)
            Dim CurrentPosition As Integer

            For CurrentPosition = 0 To UBound(EstimatedPositions)
                ' An entry is skipped unless both coordinates are non-zero. Its ID is the array
                ' index plus one, so numbering follows the array: the third entry gets ID 3 even
                ' when an earlier one was skipped.
                If EstimatedPositions(CurrentPosition).Latitude <> 0 And EstimatedPositions(CurrentPosition).Longitude <> 0 Then
                    NewRow = VisualDataTable.NewRow
                    NewRow(0) = EstimatedPositions(CurrentPosition).LocalDate
                    NewRow(1) = Format(EstimatedPositions(CurrentPosition).LocalTime, "HH:mm:ss")
                    NewRow(2) = CurrentPosition + 1
                    NewRow(3) = "ESTIMATED_POSITION"
                    NewRow(4) = EstimatedPositions(CurrentPosition).Ship_Distance
                    NewRow(5) = EstimatedPositions(CurrentPosition).BearingTOShip
                    NewRow(6) = EstimatedPositions(CurrentPosition).Latitude
                    NewRow(7) = EstimatedPositions(CurrentPosition).Longitude

                    VisualDataTable.Rows.Add(NewRow)
                End If
            Next
        End If

        DataObs.Open("SELECT ALL * FROM VISUAL" & SQLWhere & " ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' RecordCount is a real count on a static cursor, and comparing it to Nothing means
        ' comparing to 0, so an empty result leaves only the estimated rows.
        If DataObs.RecordCount = Nothing Then
        Else
            DataObs.MoveFirst()

            Do Until DataObs.EOF
                NewRow = VisualDataTable.NewRow
                NewRow(0) = DataObs.Fields("LOCAL_DATE").Value
                NewRow(1) = Format(DataObs.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                NewRow(2) = DataObs.Fields("SIGHTING_ID").Value
                NewRow(3) = DataObs.Fields("SPECIES").Value
                NewRow(4) = DataObs.Fields("DISTANCE_KM").Value
                NewRow(5) = DataObs.Fields("TRUE_BEARING").Value
                NewRow(6) = DataObs.Fields("LATITUDE").Value
                NewRow(7) = DataObs.Fields("LONGITUDE").Value

                VisualDataTable.Rows.Add(NewRow)

                DataObs.MoveNext()
            Loop
        End If

        DataObs.Close()
        Return VisualDataTable
    End Function
    ''' <summary>
    ''' Appends one comment row, with the dates stored as Date values and both times stored as
    ''' HH:mm:ss text. Any failure only shows a message box and returns, so callers cannot tell
    ''' whether the row was saved.
    ''' </summary>
    Public Sub ADD_COMMENT(ByVal inUTCDate As Date, ByVal inUTCTime As Date, ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal inComment As String)
        Dim COMMENTRecords As ADODB.Recordset = New ADODB.RecordsetClass

        On Error GoTo err_handler

        COMMENTRecords.Open("SELECT ALL * FROM COMMENTS", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)


        COMMENTRecords.AddNew()
        COMMENTRecords.Fields("UTC_DATE").Value = inUTCDate
        COMMENTRecords.Fields("UTC_TIME").Value = Format(inUTCTime, "HH:mm:ss")

        COMMENTRecords.Fields("LOCAL_DATE").Value = inLocalDate
        COMMENTRecords.Fields("LOCAL_TIME").Value = Format(inLocalTime, "HH:mm:ss")

        COMMENTRecords.Fields("COMMENT").Value = inComment
        COMMENTRecords.Update()
        COMMENTRecords.Close()
        Exit Sub

err_handler:
        MsgBox("Unable to save comment!" & vbCrLf & Err.Description)
    End Sub
    ''' <summary>
    ''' Returns all comments, or only those on one local date, newest first. Date text that fails
    ''' IsDate is ignored, and all comments are returned.
    ''' </summary>
    Function Comment_Table(Optional ByVal inLocalDate As String = "") As DataTable
        Dim NewRow As DataRow
        Dim SQLWhere As String
        Dim CommentDataTable As DataTable
        Dim CommentRecordset As ADODB.Recordset = New ADODB.Recordset
        SQLWhere = ""

        If inLocalDate <> "" And IsDate(inLocalDate) Then
            SQLWhere = "LOCAL_DATE = #" & Format(CDate(inLocalDate), "MM\/dd\/yyyy") & "#"
        End If

        If SQLWhere <> "" Then
            SQLWhere = " WHERE " & SQLWhere
        End If

        CommentDataTable = New DataTable
        CommentDataTable.Columns.Add(New DataColumn("UTC Date", GetType(Date)))
        CommentDataTable.Columns.Add(New DataColumn("UTC Time", GetType(String)))
        CommentDataTable.Columns.Add(New DataColumn("Local Date", GetType(Date)))
        CommentDataTable.Columns.Add(New DataColumn("Local Time", GetType(String)))
        CommentDataTable.Columns.Add(New DataColumn("Comment", GetType(String)))

        CommentRecordset.Open("SELECT ALL * FROM COMMENTS" & SQLWhere & "  ORDER BY LOCAL_DATE DESC, LOCAL_TIME DESC", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If CommentRecordset.RecordCount <> Nothing Then
            CommentRecordset.MoveFirst()

            Do Until CommentRecordset.EOF
                NewRow = CommentDataTable.NewRow
                NewRow(0) = CommentRecordset.Fields("UTC_DATE").Value
                ' UTC_TIME is parsed back with CDate before it is formatted, so a stored value
                ' that CDate cannot read raises an error here.
                NewRow(1) = CDate(CommentRecordset.Fields("UTC_TIME").Value).ToString("HH:mm:ss")
                NewRow(2) = CommentRecordset.Fields("LOCAL_DATE").Value
                NewRow(3) = Format(CommentRecordset.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                NewRow(4) = CommentRecordset.Fields("COMMENT").Value

                CommentDataTable.Rows.Add(NewRow)

                CommentRecordset.MoveNext()
            Loop
        End If

        CommentRecordset.Close()
        CommentDataTable.TableName = "COMMENTS"


        Return CommentDataTable
    End Function

    ''' <summary>
    ''' Finds a comment by its local date and time, plus its exact text when that text is non-empty,
    ''' and returns the first match. When nothing matches, a message is shown and the returned local
    ''' has never been filled in.
    ''' </summary>
    Function Get_Comment_Data(ByVal inCommentData As Comment_Data) As Comment_Data
        Dim CommentRecordset As ADODB.Recordset = New ADODB.Recordset
        Dim CommentData As Comment_Data
        Dim CommentString As String = ""

        If inCommentData.Comment <> "" Then
            CommentString = " And COMMENT = '" & Replace(inCommentData.Comment, "'", "''") & "'"
        End If

        ' If the query that includes the comment text fails to open, it is run again on date and
        ' time alone, and the first row found may then belong to a different comment at the same
        ' moment.
        Try
            ' "HH\:mm\:ss" escapes the colons so the literal keeps ":" under any culture. For
            ' example, 14:05:09 becomes LOCAL_TIME = #14:05:09#.
            CommentRecordset.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inCommentData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inCommentData.Local_Time, "HH\:mm\:ss") & "#" & CommentString, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        Catch ex As Exception
            CommentRecordset.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inCommentData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inCommentData.Local_Time, "HH\:mm\:ss") & "#", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        End Try

        If CommentRecordset.RecordCount <> Nothing Then
            ' Duplicates only raise a warning. The first row in recordset order is still returned.
            If CommentRecordset.RecordCount > 1 Then
                MsgBox("There are multiple records with the same date, time, and comment!")
            End If

            CommentRecordset.MoveFirst()

            CommentData.UTC_Date = CDate(CommentRecordset.Fields("UTC_DATE").Value)
            CommentData.UTC_Time = CDate(CommentRecordset.Fields("UTC_TIME").Value)
            CommentData.Local_Date = CDate(CommentRecordset.Fields("LOCAL_DATE").Value)
            CommentData.Local_Time = CDate(CommentRecordset.Fields("LOCAL_TIME").Value)
            CommentData.Comment = CStr(CommentRecordset.Fields("COMMENT").Value)

        Else
            MsgBox("Unable to find record!")
        End If

        CommentRecordset.Close()
        Return CommentData
    End Function

    ''' <summary>
    ''' Finds the row by the old date, time and text, in the same way as Get_Comment_Data, then
    ''' overwrites all five fields of the first match with the new values. The user can cancel when
    ''' several rows match.
    ''' </summary>
    Sub Edit_Comment_Data(ByVal inOldData As Comment_Data, ByVal inNewData As Comment_Data)
        Dim CommentRecordset As ADODB.Recordset = New ADODB.Recordset
        Dim CommentString As String = ""

        If inOldData.Comment <> "" Then
            CommentString = " And COMMENT = '" & Replace(inOldData.Comment, "'", "''") & "'"
        End If

        Try
            CommentRecordset.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inOldData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inOldData.Local_Time, "HH\:mm\:ss") & "#" & CommentString, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        Catch ex As Exception
            CommentRecordset.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inOldData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inOldData.Local_Time, "HH\:mm\:ss") & "#", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        End Try

        If CommentRecordset.RecordCount <> Nothing Then
            If CommentRecordset.RecordCount > 1 Then
                If MsgBox("There are multiple records with the same date, time, and comment!" & vbNewLine & "Do you want to edit the first entry?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    CommentRecordset.Close()
                    Exit Sub
                End If
            End If

            CommentRecordset.MoveFirst()

            ' Every field is rewritten, including unchanged ones, so inNewData must be fully
            ' filled or the row loses data.
            CommentRecordset.Fields("UTC_DATE").Value = inNewData.UTC_Date
            CommentRecordset.Fields("UTC_TIME").Value = Format(inNewData.UTC_Time, "HH:mm:ss")
            CommentRecordset.Fields("LOCAL_DATE").Value = inNewData.Local_Date
            CommentRecordset.Fields("LOCAL_TIME").Value = Format(inNewData.Local_Time, "HH:mm:ss")
            CommentRecordset.Fields("COMMENT").Value = inNewData.Comment
            CommentRecordset.Update()

        Else
            MsgBox("Unable to find record!")
        End If

        CommentRecordset.Close()
    End Sub

    ''' <summary>
    ''' Unlike Get and Edit, this always matches on the comment text in the first query, even when
    ''' that text is empty. Nothing is deleted until the user confirms a Yes/No prompt.
    ''' </summary>
    Sub Delete_Comment(ByVal inCommentData As Comment_Data)
        Dim CommentRecordSet As ADODB.Recordset = New ADODB.Recordset


        Try
            CommentRecordSet.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inCommentData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inCommentData.Local_Time, "HH\:mm\:ss") & "# And COMMENT = '" & Replace(inCommentData.Comment, "'", "''") & "'", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Catch ex As Exception
            CommentRecordSet.Open("SELECT ALL * FROM COMMENTS WHERE LOCAL_DATE = #" & Format(inCommentData.Local_Date, "MM\/dd\/yyyy") & "# And LOCAL_TIME = #" & Format(inCommentData.Local_Time, "HH\:mm\:ss") & "#", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        End Try

        If CommentRecordSet.RecordCount <> Nothing Then
            If CommentRecordSet.RecordCount > 1 Then
                If MsgBox("There are multiple records with the same date, time, and comment!" & vbNewLine & "Do you want to delete one of these records?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    CommentRecordSet.Close()
                    Exit Sub
                End If
            Else
                ' A single match still needs confirmation, and the prompt shows the caller's date,
                ' time and text rather than the stored row.
                If MsgBox("Are you sure you want to delete this record?" & vbNewLine & "Date: " & inCommentData.Local_Date & vbNewLine & "Time: " & inCommentData.Local_Time & vbNewLine & "Comment: " & inCommentData.Comment, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    CommentRecordSet.Close()
                    Exit Sub
                End If
            End If

            CommentRecordSet.MoveFirst()
            ' Rows found on date and time alone (the second query above) are passed over up to the
            ' one with the comment's own text, so no other comment at that time is deleted.
            Do Until CommentRecordSet.EOF OrElse StrComp(CommentRecordSet.Fields("COMMENT").Value & "", inCommentData.Comment & "", CompareMethod.Text) = 0
                CommentRecordSet.MoveNext()
            Loop

            ' The loop compares text case-insensitively and treats a Null COMMENT as empty, so
            ' reaching EOF means no row at that time carries this text.
            If CommentRecordSet.EOF Then
                MsgBox("Unable to find record!")
            Else
                ' Only the row under the cursor is removed. Update is then called to commit the
                ' change.
                CommentRecordSet.Delete(AffectEnum.adAffectCurrent)
                CommentRecordSet.Update()
            End If
        Else
            MsgBox("Unable to find record!")
        End If

        CommentRecordSet.Close()
    End Sub

    ''' <summary>
    ''' Appends one ship fix. The leg ID is stored as given, with no check against existing legs,
    ''' and errors are shown in a message box instead of raised.
    ''' </summary>
    Sub ADD_SHIP_POINT(ByVal inLEGID As Integer, ByVal inUTCDate As Date, ByVal inUTCTime As Date, ByVal inLocalDate As Date, ByVal inLocalTime As Date, ByVal InLat As Double, ByVal inLong As Double, ByVal inSpdkmph As Single, ByVal inBearing As Single)

        Dim SHIPRecords As ADODB.Recordset = New ADODB.RecordsetClass

        On Error GoTo err_handler

        SHIPRecords.Open("SELECT ALL * FROM SHIP_LOG", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        SHIPRecords.AddNew()
        SHIPRecords.Fields("LEG_ID").Value = inLEGID

        SHIPRecords.Fields("UTC_DATE").Value = inUTCDate
        SHIPRecords.Fields("UTC_TIME").Value = Format(inUTCTime, "HH:mm:ss")

        SHIPRecords.Fields("LOCAL_DATE").Value = inLocalDate
        SHIPRecords.Fields("LOCAL_TIME").Value = Format(inLocalTime, "HH:mm:ss")

        SHIPRecords.Fields("LATITUDE").Value = InLat
        SHIPRecords.Fields("LONGITUDE").Value = inLong
        SHIPRecords.Fields("SPEED_KMPH").Value = inSpdkmph
        SHIPRecords.Fields("BEARING").Value = inBearing


        SHIPRecords.Update()
        SHIPRecords.Close()
        Exit Sub

err_handler:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Sorting ascending and moving to the last row yields the highest LEG_ID in the log, or 0 when
    ''' the log is empty.
    ''' </summary>
    Function LAST_SHIP_LEGID() As Integer
        Dim SHIPRecords As New ADODB.Recordset

        SHIPRecords.Open("SELECT LEG_ID FROM SHIP_LOG" & " ORDER BY LEG_ID", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        If SHIPRecords.RecordCount <> Nothing Then
            SHIPRecords.MoveLast()
            LAST_SHIP_LEGID = SHIPRecords.Fields("LEG_ID").Value
        Else
            LAST_SHIP_LEGID = 0

        End If
        SHIPRecords.Close()
    End Function

    ''' <summary>
    ''' Decides whether a fix at InDate continues the latest leg. The limit is the last fix's time
    ''' plus the logging interval plus a tolerance of 10 s, or half the interval when the interval
    ''' is 10 s or less. For example, with a 60 s interval the limit is the last fix + 70 s, so a
    ''' fix 65 s later keeps the leg and one 75 s later starts leg + 1. An empty log gives 0.
    ''' </summary>
    Function Current_Leg_ID(ByVal InDate As Date, ByVal inLogTimeSeconds As Integer) As Integer
        Dim DBSHIPRecords As ADODB.Recordset = New ADODB.RecordsetClass
        Dim TempDate As String
        Dim PreviousPositionDate As Date
        Dim WindowSeconds As Integer = 10

        DBSHIPRecords.Open("SELECT ALL * FROM SHIP_LOG ORDER BY LEG_ID, LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If DBSHIPRecords.RecordCount <> Nothing Then
            ' Because of the ORDER BY, the last row is the latest date and time within the highest
            ' LEG_ID.
            DBSHIPRecords.MoveLast()

            If inLogTimeSeconds <= WindowSeconds Then
                ' CInt rounds to even, so a 5 s interval gives CInt(2.5) = 2 and a limit of 7 s,
                ' while a 6 s interval gives 3 and a limit of 9 s.
                WindowSeconds = CInt(inLogTimeSeconds / 2)
            End If

            ' Date and time are stored in separate fields, so they are joined into one string and
            ' parsed back. The month name is written and read in the same current culture.
            TempDate = Format(CDate(DBSHIPRecords.Fields("LOCAL_DATE").Value), "dd-MMM-yyyy")
            TempDate = TempDate & " " & Format(DBSHIPRecords.Fields("LOCAL_TIME").Value, "HH:mm:ss")

            WindowSeconds = inLogTimeSeconds + WindowSeconds
            PreviousPositionDate = CDate(TempDate).AddSeconds(WindowSeconds)

            If PreviousPositionDate >= InDate Then
                Current_Leg_ID = CInt(DBSHIPRecords.Fields("LEG_ID").Value)
            Else
                ' The 1 is added to the field value before CInt converts it.
                Current_Leg_ID = CInt(DBSHIPRecords.Fields("LEG_ID").Value + 1)

            End If
        Else
            Current_Leg_ID = 0
        End If

        DBSHIPRecords.Close()
    End Function

    ''' <summary>
    ''' Returns every ship fix whose local date is after the cutoff computed below, ordered by leg,
    ''' date and time.
    ''' </summary>
    Function Get_Past_Ship_Positions(ByVal inToday As Date) As Ship_Pos()
        Dim RecordSet As ADODB.Recordset = New ADODB.RecordsetClass
        Dim ShipPositions() As Ship_Pos
        Dim CurrentRecord As Integer
        Dim TheDate As Date

        ' The literal's OLE Automation value is -2, because day zero falls two days after it, so
        ' TheDate is inToday minus two days. For example, 40000.5 becomes 39998.5. With the strict
        ' ">" in the query, the fixes start from the day before inToday.
        TheDate = Date.FromOADate(inToday.ToOADate + #12/28/1899#.ToOADate)


        RecordSet.Open("SELECT ALL * FROM SHIP_LOG WHERE LOCAL_DATE > #" & Format(TheDate, "MM\/dd\/yyyy") & "# ORDER BY LEG_ID, LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' The array starts with one default element, so an empty result returns a single blank
        ' entry instead of Nothing, and callers see a length of 1 either way.
        ReDim ShipPositions(0)

        If RecordSet.RecordCount <> Nothing Then
            ' The array is sized from the static cursor's RecordCount, so the loop fills every
            ' slot exactly once.
            ReDim ShipPositions(RecordSet.RecordCount - 1)
            RecordSet.MoveFirst()
            CurrentRecord = 0

            Do Until RecordSet.EOF
                ShipPositions(CurrentRecord).LEGID = RecordSet.Fields("LEG_ID").Value
                ShipPositions(CurrentRecord).UTCDate = RecordSet.Fields("UTC_DATE").Value
                ShipPositions(CurrentRecord).UTCTime = Format(RecordSet.Fields("UTC_TIME").Value, "HH:mm:ss")
                ShipPositions(CurrentRecord).LocalDate = RecordSet.Fields("LOCAL_DATE").Value
                ShipPositions(CurrentRecord).LocalTime = Format(RecordSet.Fields("LOCAL_TIME").Value, "HH:mm:ss")
                ShipPositions(CurrentRecord).Latitude = RecordSet.Fields("LATITUDE").Value
                ShipPositions(CurrentRecord).Longitude = RecordSet.Fields("LONGITUDE").Value
                ShipPositions(CurrentRecord).Speed_KMPH = RecordSet.Fields("SPEED_KMPH").Value
                ShipPositions(CurrentRecord).Bearing = RecordSet.Fields("BEARING").Value
                CurrentRecord = CurrentRecord + 1

                RecordSet.MoveNext()
            Loop

        End If
        RecordSet.Close()
        Return ShipPositions
    End Function

End Class
