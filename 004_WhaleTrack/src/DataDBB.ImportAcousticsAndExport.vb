' Moves survey data between the class's DATADB store and outside files. Import_Acoustics_Excel
' reads one worksheet through the Excel ODBC driver and passes each row that passes its check to
' ADD_ACOUSTICS as an ACOUST_PARAM. IMPORTDB appends seven named tables from another Jet database
' into DATADB, copying column by column. Export_Data_Excel drives a hidden Excel instance, gives
' each chosen table its own worksheet filled by a private Export_*_Excel helper, and then saves
' the workbook. Each routine opens its own recordsets against DATADB rather than sharing a cursor.
Imports System.IO

Partial Public Class DataDBB

#Region "Data Import"
    ''' <summary>
    ''' Reads the sheet strictly by column position 0 to 27, so the spreadsheet's column order must
    ''' match the ACOUST_PARAM fields assigned below, and header text is ignored. Rows are counted
    ''' as imported or failed, and the totals are shown in a message box rather than returned.
    ''' </summary>
    Public Function Import_Acoustics_Excel(ByVal inSheetName As String, ByVal inFile As String)
        Dim rs As New ADODB.Recordset
        Dim fs As ADODB.Field
        Dim fc As ADODB.Fields
        Dim f As String
        Dim i As Integer, error_count As Integer
        Dim success_count As Integer
        Dim tmpAco As ACOUST_PARAM

        error_count = 0
        success_count = 0

        'Open the excel file
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.CursorType = ADODB.CursorTypeEnum.adOpenKeyset
        rs.LockType = ADODB.LockTypeEnum.adLockBatchOptimistic
        ' The Excel driver addresses a worksheet as its name followed by $ inside brackets, so for
        ' inSheetName "Acoustics" the query is SELECT * FROM [Acoustics$].
        Dim strSql As String = "SELECT * FROM [" & inSheetName & "$]"
        Dim sConString As String = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
        rs.Open(strSql, sConString)

        ' The client-side cursor set above gives an exact RecordCount, so an empty sheet skips the
        ' loop and reports zero imported and zero failed.
        If (rs.RecordCount() <> 0) Then
            rs.MoveFirst()
            While (Not rs.EOF())
                ' A row is kept only if its first four cells all parse as dates. Because And
                ' evaluates every test, all four cells are read even when an earlier one fails.
                ' Example: a sheet of 10 rows where 2 have a blank date cell reports 8 imported
                ' and 2 failed.
                If IsDate(rs.Fields(rs.Fields(0).Name).Value) And
                    IsDate(rs.Fields(rs.Fields(1).Name).Value) And
                    IsDate(rs.Fields(rs.Fields(2).Name).Value) And
                    IsDate(rs.Fields(rs.Fields(3).Name).Value) Then
                    ' tmpAco is reused across rows, but every field set below is reassigned for
                    ' each accepted row.
                    tmpAco.DateUTC = rs.Fields(rs.Fields(0).Name).Value
                    tmpAco.TimeUTC = rs.Fields(rs.Fields(1).Name).Value
                    tmpAco.DateNow = rs.Fields(rs.Fields(2).Name).Value
                    tmpAco.TimeNow = rs.Fields(rs.Fields(3).Name).Value
                    ' Empty cells come back as DBNull, so text fields get an empty string and
                    ' numeric fields get -999 in their place, and no DBNull reaches ADD_ACOUSTICS.
                    If IsDBNull(rs.Fields(rs.Fields(4).Name).Value) Then
                        tmpAco.ContactType = ""
                    Else
                        tmpAco.ContactType = rs.Fields(rs.Fields(4).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(5).Name).Value) Then
                        tmpAco.ContactID = ""
                    Else
                        tmpAco.ContactID = rs.Fields(rs.Fields(5).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(6).Name).Value) Then
                        tmpAco.ContactPortLat = -999
                    Else
                        tmpAco.ContactPortLat = rs.Fields(rs.Fields(6).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(7).Name).Value) Then
                        tmpAco.ContactPortLong = -999
                    Else
                        tmpAco.ContactPortLong = rs.Fields(rs.Fields(7).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(8).Name).Value) Then
                        tmpAco.ContactStarLat = -999
                    Else
                        tmpAco.ContactStarLat = rs.Fields(rs.Fields(8).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(9).Name).Value) Then
                        tmpAco.ContactStarLong = -999
                    Else
                        tmpAco.ContactStarLong = rs.Fields(rs.Fields(9).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(10).Name).Value) Then
                        tmpAco.ContactBearing = -999
                    Else
                        tmpAco.ContactBearing = rs.Fields(rs.Fields(10).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(11).Name).Value) Then
                        tmpAco.ContactDistance = -999
                    Else
                        tmpAco.ContactDistance = rs.Fields(rs.Fields(11).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(12).Name).Value) Then
                        tmpAco.ArrayLat = -999
                    Else
                        tmpAco.ArrayLat = rs.Fields(rs.Fields(12).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(13).Name).Value) Then
                        tmpAco.ArrayLong = -999
                    Else
                        tmpAco.ArrayLong = rs.Fields(rs.Fields(13).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(14).Name).Value) Then
                        tmpAco.ArrayBearing = -999
                    Else
                        tmpAco.ArrayBearing = rs.Fields(rs.Fields(14).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(15).Name).Value) Then
                        tmpAco.ShipLat = -999
                    Else
                        tmpAco.ShipLat = rs.Fields(rs.Fields(15).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(16).Name).Value) Then
                        tmpAco.ShipLong = -999
                    Else
                        tmpAco.ShipLong = rs.Fields(rs.Fields(16).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(17).Name).Value) Then
                        tmpAco.ShipBear = -999
                    Else
                        tmpAco.ShipBear = rs.Fields(rs.Fields(17).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(18).Name).Value) Then
                        tmpAco.RecordFile = ""
                    Else
                        tmpAco.RecordFile = rs.Fields(rs.Fields(18).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(19).Name).Value) Then
                        tmpAco.RecordStart = -999
                    Else
                        tmpAco.RecordStart = rs.Fields(rs.Fields(19).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(20).Name).Value) Then
                        tmpAco.RecordEnd = -999
                    Else
                        tmpAco.RecordEnd = rs.Fields(rs.Fields(20).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(21).Name).Value) Then
                        tmpAco.BearQuality = -999
                    Else
                        tmpAco.BearQuality = rs.Fields(rs.Fields(21).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(22).Name).Value) Then
                        tmpAco.LowFreq = -999
                    Else
                        tmpAco.LowFreq = rs.Fields(rs.Fields(22).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(23).Name).Value) Then
                        tmpAco.HighFreq = -999
                    Else
                        tmpAco.HighFreq = rs.Fields(rs.Fields(23).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(24).Name).Value) Then
                        tmpAco.SpeedOfSound_MS = -999
                    Else
                        tmpAco.SpeedOfSound_MS = rs.Fields(rs.Fields(24).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(25).Name).Value) Then
                        tmpAco.Method_Bearing = ""
                    Else
                        tmpAco.Method_Bearing = rs.Fields(rs.Fields(25).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(26).Name).Value) Then
                        tmpAco.TagInfo = ""
                    Else
                        tmpAco.TagInfo = rs.Fields(rs.Fields(26).Name).Value
                    End If
                    If IsDBNull(rs.Fields(rs.Fields(27).Name).Value) Then
                        tmpAco.Bearing_Direction = ""
                    Else
                        tmpAco.Bearing_Direction = rs.Fields(rs.Fields(27).Name).Value
                    End If
                    ' Only rows that passed the date test reach ADD_ACOUSTICS; a failing row is
                    ' counted and otherwise ignored.
                    ADD_ACOUSTICS(tmpAco)
                    success_count = success_count + 1
                Else
                    error_count = error_count + 1
                End If
                ' MoveNext runs for kept and skipped rows alike, which keeps the loop advancing to
                ' EOF.
                rs.MoveNext()
            End While
        End If

        rs.Close()

        ' For the 10-row example above, the message shows "# Imported: 8 Contacts" and "# Failed:
        ' 2 Contacts".
        MsgBox("Imported Acoustic Summary: " & vbCrLf & "     # Imported: " & CStr(success_count) &
                    " Contacts" & vbCrLf & "     # Failed: " & CStr(error_count) & " Contacts")
    End Function

    ''' <summary>
    ''' Appends every row of the seven tables listed below from the Jet database at inDb into the
    ''' same-named tables reached through DATADB. Rows are added with AddNew and never matched
    ''' against existing ones, so importing the same file twice adds its rows again.
    ''' </summary>
    Public Function IMPORTDB(ByVal inDb As String)
        Dim RSIN As New ADODB.Recordset
        Dim RSOUT As New ADODB.Recordset
        Dim i As Integer
        Dim tables(0 To 6) As String
        Dim IMPORTDATADB As New ADODB.Connection
        IMPORTDATADB.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & inDb)
        tables(0) = "ACOUSTICS"
        tables(1) = "COMMENTS"
        tables(2) = "EFFORT"
        tables(3) = "SHIP_LOG"
        tables(4) = "VISUAL"
        tables(5) = "ENVIRONMENTAL"
        tables(6) = "POSITIONS"

        ' From here on, any runtime error, such as a table or column missing from the source file,
        ' makes execution continue at the next statement instead of stopping. The loop therefore
        ' goes on through all seven tables, and the function reports nothing.
        On Error Resume Next

        For i = 0 To 6
            RSIN.Open("SELECT ALL * FROM " & tables(i), IMPORTDATADB, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            RSOUT.Open("SELECT ALL * FROM " & tables(i), DATADB, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' With this cursor, RecordCount can be -1 when the provider does not count rows. That
            ' value still passes the <> 0 test, and the EOF check is what ends the loop.
            If RSIN.RecordCount() <> 0 Then
                RSIN.MoveFirst()
                While (Not RSIN.EOF)
                    RSOUT.AddNew()
                    Dim j As Integer
                    ' The destination table's columns drive the copy: each DATADB column takes the
                    ' value of the source column with the same name. Extra source columns are
                    ' dropped, and a destination column absent from the source raises an error
                    ' that the handler above passes over, leaving that column unset.
                    For j = 0 To RSOUT.Fields.Count - 1
                        RSOUT.Fields(RSOUT.Fields(j).Name).Value = RSIN.Fields(RSOUT.Fields(j).Name).Value
                    Next j
                    RSOUT.Update()
                    RSIN.MoveNext()
                End While
            End If
            ' Both recordsets are closed on each pass so the same objects can be reopened for the
            ' next table.
            RSOUT.Close()
            RSIN.Close()
        Next i
        IMPORTDATADB.Close()
    End Function

#End Region

#Region "Data Export"

    ''' <summary>
    ''' Selects what Export_Data_Excel writes: ALL produces several sheets in one workbook, and
    ''' every other value produces one sheet.
    ''' </summary>
    Public Enum ExportType
        Comments = 0
        Rough_Location = 1
        ShipLog = 2
        Effort = 3
        Environmental = 4
        Visual = 5
        Acoustics = 6
        ALL = 7
    End Enum

    ''' <summary>
    ''' The file is saved in the xlExcel7 format. Rough_Location has no Case below, so that choice
    ''' saves a workbook holding only Excel's default blank sheets.
    ''' </summary>
    Public Function Export_Data_Excel(ByVal inFile As String, ByVal inType As ExportType)
        Dim excelApp As Excel.Application
        Dim workbook As Excel.Workbook
        Dim visualSheet, acousticsSheet, enviroSheet, commentsSheet, effortSheet, shiplogSheet As Excel.Worksheet
        excelApp = CreateObject("Excel.Application")
        excelApp.Visible = False
        workbook = excelApp.Workbooks.Add

        Select Case inType
            Case ExportType.ALL
                ' The ALL branch looks sheets up by the names Sheet1 to Sheet6, which relies on
                ' the new workbook plus these three added sheets carrying exactly those default
                ' names. Rough location is not among the six exports, and the comments helper
                ' renames its sheet to COMMENTS.
                workbook.Sheets.Add()
                workbook.Sheets.Add()
                workbook.Sheets.Add()
                visualSheet = workbook.Sheets("Sheet1")
                Export_Visual_Excel(visualSheet)
                acousticsSheet = workbook.Sheets("Sheet2")
                Export_Acoustics_Excel(acousticsSheet)
                enviroSheet = workbook.Sheets("Sheet3")
                Export_Environmental_Excel(enviroSheet)
                commentsSheet = workbook.Sheets("Sheet4")
                Export_Comments_Excel(commentsSheet)
                effortSheet = workbook.Sheets("Sheet5")
                Export_Efforts_Excel(effortSheet)
                shiplogSheet = workbook.Sheets("Sheet6")
                Export_ShipLog_Excel(shiplogSheet)
            Case ExportType.Comments
                commentsSheet = workbook.Sheets("Sheet1")
                Export_Comments_Excel(commentsSheet)
            Case ExportType.ShipLog
                shiplogSheet = workbook.Sheets("Sheet1")
                Export_ShipLog_Excel(shiplogSheet)
            Case ExportType.Effort
                effortSheet = workbook.Sheets("Sheet1")
                Export_Efforts_Excel(effortSheet)
            Case ExportType.Environmental
                enviroSheet = workbook.Sheets("Sheet1")
                Export_Environmental_Excel(enviroSheet)
            Case ExportType.Visual
                visualSheet = workbook.Sheets("Sheet1")
                Export_Visual_Excel(visualSheet)
            Case ExportType.Acoustics
                acousticsSheet = workbook.Sheets("Sheet1")
                Export_Acoustics_Excel(acousticsSheet)
        End Select
        ' Saving, closing and quitting in this order shuts down the hidden Excel instance, and
        ' clearing the variables afterwards drops this method's references to its COM objects.
        workbook.SaveAs(inFile, FileFormat:=Excel.XlFileFormat.xlExcel7)
        workbook.Close()
        excelApp.Quit()

        commentsSheet = Nothing
        shiplogSheet = Nothing
        workbook = Nothing
        excelApp = Nothing
    End Function


    ''' <summary>
    ''' Writes a header row, then one worksheet row per COMMENTS record from row 2 down, in
    ''' ascending LOCAL_DATE, LOCAL_TIME order, and finishes by styling the header. Example: three
    ''' stored comments land in rows 2, 3 and 4, with i ending at 5.
    ''' </summary>
    Private Function Export_Comments_Excel(ByVal inWorkSheet As Excel.Worksheet)
        Dim laRange As Excel.Range
        Dim RS As New ADODB.Recordset
        Dim i As Integer
        With inWorkSheet
            .Name = "COMMENTS"

            .Cells(1, 1).Value = "UTC_DATE"
            .Cells(1, 2).Value = "UTC_TIME"
            .Cells(1, 3).Value = "LOCAL_DATE"
            .Cells(1, 4).Value = "LOCAL_TIME"
            ' The header cell reads COMMENTS, while the values below it come from the COMMENT
            ' field.
            .Cells(1, 5).Value = "COMMENTS"

            RS.Open("SELECT ALL * FROM COMMENTS ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If (RS.RecordCount() <> 0) Then
                RS.MoveFirst()
                i = 2
                While (Not RS.EOF)
                    .Cells(i, 1).Value = RS.Fields("UTC_DATE").Value
                    .Cells(i, 2).Value = RS.Fields("UTC_TIME").Value
                    .Cells(i, 3).Value = RS.Fields("LOCAL_DATE").Value
                    .Cells(i, 4).Value = RS.Fields("LOCAL_TIME").Value
                    ' A null comment leaves column E empty rather than writing DBNull into the
                    ' cell, whereas the four date and time columns are written exactly as
                    ' returned.
                    If Not IsDBNull(RS.Fields("COMMENT").Value) Then
                        .Cells(i, 5).Value = RS.Fields("COMMENT").Value
                    End If

                    RS.MoveNext()
                    i = i + 1
                End While
            End If
            RS.Close()
        End With
        ' Formatting targets only header cells A1:E1, but AutoFit on their entire columns also
        ' widens columns A to E to fit the data rows. Colour index 31 is applied after AutoFormat,
        ' so it replaces the header fill that AutoFormat set.
        laRange = inWorkSheet.Range("A1", "E1")
        laRange.AutoFormat(Excel.XlRangeAutoFormat.xlRangeAutoFormatList3)
        laRange.EntireColumn.AutoFit()
        laRange.Interior.ColorIndex = 31

    End Function


#End Region

End Class
