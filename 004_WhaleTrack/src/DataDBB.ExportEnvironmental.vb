' Exports every row of the ENVIRONMENTAL table into the given Excel worksheet and then styles its
' header row. The sheet is renamed, and row 1 gets 18 fixed headers plus one header per non-empty
' name in the environmental string parameter list. The same list is walked again for each record,
' so each extra value lands under its own header. lastColumn is set while the header is built and
' later sets the width of the formatted header range.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class DataDBB
    ''' <summary>
    ''' The caller must pass an existing worksheet, because its name and cell contents are
    ''' overwritten.
    ''' </summary>
    Private Function Export_Environmental_Excel(ByVal inWorkSheet As Excel.Worksheet)
        '------------------------------------------------------------------
        ' build the header line
        '------------------------------------------------------------------
        Dim lastColumn As Integer
        Dim columnList() As String
        Dim row As Integer
        Dim column As Integer
        Dim count As Short
        Dim varRange As Excel.Range
        Dim rs As New ADODB.Recordset
        With inWorkSheet
            .Name = "ENVIRONMENTAL"
            .Cells(1, 1).Value = "UTC_DATE"
            .Cells(1, 2).Value = "UTC_TIME"
            .Cells(1, 3).Value = "LOCAL_DATE"
            .Cells(1, 4).Value = "LOCAL_TIME"
            .Cells(1, 5).Value = "BEAUFORT"
            .Cells(1, 6).Value = "VISIBILITY"
            .Cells(1, 7).Value = "WEATHER"
            .Cells(1, 8).Value = "WATER_COLOR"
            .Cells(1, 9).Value = "CLOUD_COVER"
            .Cells(1, 10).Value = "GLARE"
            .Cells(1, 11).Value = "H_SUN_ANGLE"
            .Cells(1, 12).Value = "V_SUN_ANGLE"
            .Cells(1, 13).Value = "WIND_SPD_KMPH"
            .Cells(1, 14).Value = "WIND_DIR"
            .Cells(1, 15).Value = "SWELL_HGHT"
            .Cells(1, 16).Value = "SWELL_DIR"
            .Cells(1, 17).Value = "AIR_TEMP"
            .Cells(1, 18).Value = "ATM_PRESSURE"
            '----------------------------------------------------------------------
            ' assume variable para, and order of the elements may be manipulated
            '----------------------------------------------------------------------
            columnList = SysDB.Get_STRING_PARA(SysDBB.PARA_TYPE.ENVIRONMENTAL)
            ' Column 19 is the first one after the 18 fixed headers.
            column = 19
            ' Empty names in the list are skipped and take no column, so the list {"A","","B"}
            ' puts A in column 19 and B in column 20.
            For count = 0 To UBound(columnList)
                If columnList(count) <> "" Then
                    .Cells(1, column).Value = columnList(count)
                    column = column + 1
                End If
            Next count
            ' column has already moved one past the last header written, so the example list gives
            ' lastColumn 20.
            lastColumn = column - 1
            '----------------------------------------------------------------
            ' read data into the worksheet
            '-----------------------------------------------------------------
            rs.Open("SELECT ALL * FROM ENVIRONMENTAL ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            ' A count of zero is False, so an empty table leaves only the header row on the sheet.
            If rs.RecordCount Then
                rs.MoveFirst()
                ' Data starts on row 2, just below the headers.
                row = 2
                Do While Not rs.EOF
                    .Cells(row, 1).Value = rs.Fields("UTC_DATE").Value
                    .Cells(row, 2).Value = rs.Fields("UTC_TIME").Value
                    .Cells(row, 3).Value = rs.Fields("LOCAL_DATE").Value
                    .Cells(row, 4).Value = rs.Fields("LOCAL_TIME").Value
                    .Cells(row, 5).Value = rs.Fields("BEAUFORT").Value
                    ' Null values in these guarded fields are not written, so their cells stay
                    ' blank.
                    If Not IsDBNull(rs.Fields("VISIBILITY").Value) Then .Cells(row, 6).Value = rs.Fields("VISIBILITY").Value
                    If Not IsDBNull(rs.Fields("WEATHER").Value) Then .Cells(row, 7).Value = rs.Fields("WEATHER").Value
                    If Not IsDBNull(rs.Fields("WATER_COLOR").Value) Then .Cells(row, 8).Value = rs.Fields("WATER_COLOR").Value
                    .Cells(row, 9).Value = rs.Fields("CLOUD_COVER").Value
                    .Cells(row, 10).Value = rs.Fields("GLARE").Value
                    .Cells(row, 11).Value = rs.Fields("H_SUN_ANGLE").Value
                    .Cells(row, 12).Value = rs.Fields("V_SUN_ANGLE").Value
                    .Cells(row, 13).Value = rs.Fields("WIND_SPD_KMPH").Value
                    If Not IsDBNull(rs.Fields("WIND_DIR").Value) Then .Cells(row, 14).Value = rs.Fields("WIND_DIR").Value
                    .Cells(row, 15).Value = rs.Fields("SWELL_HGHT").Value
                    If Not IsDBNull(rs.Fields("SWELL_DIR").Value) Then .Cells(row, 16).Value = rs.Fields("SWELL_DIR").Value
                    .Cells(row, 17).Value = rs.Fields("AIR_TEMP").Value
                    .Cells(row, 18).Value = rs.Fields("ATM_PRESSURE").Value
                    ' column is reset for each record and follows the same skip rule as the header
                    ' loop, which keeps each value under its header.
                    column = 19
                    For count = 0 To UBound(columnList)
                        If columnList(count) <> "" Then
                            ' Each list entry is also used as a field name, so it has to match a
                            ' column of the ENVIRONMENTAL table.
                            If Not IsDBNull(rs.Fields(columnList(count)).Value) Then
                                .Cells(row, column).Value = rs.Fields(columnList(count)).Value
                            End If
                            ' column still advances when the value is null, so the values after it
                            ' stay aligned.
                            column = column + 1
                        End If
                    Next count
                    rs.MoveNext()
                    row = row + 1
                Loop
            End If
            rs.Close()
        End With
        '--------------------------------------------
        ' format the worksheet
        '--------------------------------------------
        With inWorkSheet
            ' The column number becomes a letter through its character code: lastColumn 18 gives
            ' Chr(82) "R", and 20 gives "T".
            varRange = .Range("A1", Chr(64 + lastColumn) & "1")
            varRange.AutoFormat(Excel.XlRangeAutoFormat.xlRangeAutoFormatClassic1)
            varRange.EntireColumn.AutoFit()
            ' The color is set after AutoFormat, so it replaces the header fill that AutoFormat
            ' applied.
            varRange.Interior.ColorIndex = 31
        End With
    End Function
End Class
