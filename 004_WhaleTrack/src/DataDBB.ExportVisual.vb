' Copies every row of the VISUAL table onto a caller-supplied Excel worksheet, sorted by local
' date and then local time, beneath a fixed 29-column header row, and then styles that header.
' Rows are read through an ADODB static recordset on the shared DATADB connection, so that
' connection must be open before the call. Headers sit in row 1 and records start at row 2. The
' column numbers used in the header block and in the copy loop must stay paired.
Imports System.Data.OleDb
Imports ADODB

Partial Public Class DataDBB


#Region " EXport"

   

    ''' <summary>
    ''' Fills and renames the sheet it is given, so the caller keeps using the same worksheet
    ''' object. Excel rejects the rename to VISUAL if another sheet in the workbook already has that
    ''' name.
    ''' </summary>
    Private Function Export_Visual_Excel(ByVal inWorkSheet As Excel.Worksheet)
        Dim CurrRecord As ADODB.Recordset
        Dim CurrSheet As Excel.Worksheet
        Dim rngTotal As Excel.Range
        Dim iRow As Integer

        CurrRecord = New ADODB.Recordset
        CurrSheet = inWorkSheet

        CurrSheet.Name = "VISUAL"
        ' The labels are shown names that differ from the field names, for example column 7
        ' "Sighting ID" takes SIGHTING_ID.
        CurrSheet.Cells(1, 1).Value = "UTC_DATE"
        CurrSheet.Cells(1, 2).Value = "UTC_TIME"
        CurrSheet.Cells(1, 3).Value = "LOCAL_DATE"
        CurrSheet.Cells(1, 4).Value = "LOCAL_TIME"
        CurrSheet.Cells(1, 5).Value = "STATUS"
        CurrSheet.Cells(1, 6).Value = "SPECIES"
        CurrSheet.Cells(1, 7).Value = "Sighting ID"
        CurrSheet.Cells(1, 8).Value = "Group Size (Min)"
        CurrSheet.Cells(1, 9).Value = "Group Size (Best)"
        CurrSheet.Cells(1, 10).Value = "Group Size (Max)"
        CurrSheet.Cells(1, 11).Value = "Behavior"
        CurrSheet.Cells(1, 12).Value = "Travel Direction"
        CurrSheet.Cells(1, 13).Value = "Observer"
        CurrSheet.Cells(1, 14).Value = "Observer Location"
        CurrSheet.Cells(1, 15).Value = "Bearing True"
        CurrSheet.Cells(1, 16).Value = "Distance (km)"
        CurrSheet.Cells(1, 17).Value = "Latitude"
        CurrSheet.Cells(1, 18).Value = "Longitude"
        CurrSheet.Cells(1, 19).Value = "Vessel Latitude"
        CurrSheet.Cells(1, 20).Value = "Vessel Longitude"
        CurrSheet.Cells(1, 21).Value = "Vessel Heading"
        CurrSheet.Cells(1, 22).Value = "Vessel Speed"
        CurrSheet.Cells(1, 23).Value = "Visual Aid"
        CurrSheet.Cells(1, 24).Value = "Conv Factor"
        CurrSheet.Cells(1, 25).Value = "Eye Height"
        CurrSheet.Cells(1, 26).Value = "Bearing Relative"
        CurrSheet.Cells(1, 27).Value = "Reticle"
        CurrSheet.Cells(1, 28).Value = "Temperature"
        CurrSheet.Cells(1, 29).Value = "Pressure"


        ' A static cursor gives RecordCount a real row count, whereas a forward-only cursor can
        ' report -1. The check below relies on that count.
        CurrRecord.Open("SELECT ALL * FROM VISUAL ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' With an empty table only the header row is written, and the close and formatting steps
        ' still run.
        If CurrRecord.RecordCount <> 0 Then
            CurrRecord.MoveFirst()
            ' Data starts below the header, so the first record lands in row 2 and the third in
            ' row 4.
            iRow = 2
            While Not CurrRecord.EOF
                CurrSheet.Cells(iRow, 1).Value = CurrRecord.Fields("UTC_DATE").Value
                CurrSheet.Cells(iRow, 2).Value = CurrRecord.Fields("UTC_TIME").Value
                CurrSheet.Cells(iRow, 3).Value = CurrRecord.Fields("LOCAL_DATE").Value
                CurrSheet.Cells(iRow, 4).Value = CurrRecord.Fields("LOCAL_TIME").Value
                CurrSheet.Cells(iRow, 5).Value = CurrRecord.Fields("STATUS").Value
                CurrSheet.Cells(iRow, 6).Value = CurrRecord.Fields("SPECIES").Value
                CurrSheet.Cells(iRow, 7).Value = CurrRecord.Fields("SIGHTING_ID").Value
                CurrSheet.Cells(iRow, 8).Value = CurrRecord.Fields("MIN_GRPSIZE").Value
                CurrSheet.Cells(iRow, 9).Value = CurrRecord.Fields("BEST_GRPSIZE").Value
                CurrSheet.Cells(iRow, 10).Value = CurrRecord.Fields("MAX_GRPSIZE").Value
                ' Columns 11 to 14 are written only when the field is not null, so a null leaves
                ' the cell blank. The other fields are assigned whatever value they hold.
                If Not IsDBNull(CurrRecord.Fields("BEHAVIOR").Value) Then
                    CurrSheet.Cells(iRow, 11).Value = CurrRecord.Fields("BEHAVIOR").Value
                End If
                If Not IsDBNull(CurrRecord.Fields("TRAVEL_DIR").Value) Then
                    CurrSheet.Cells(iRow, 12).Value = CurrRecord.Fields("TRAVEL_DIR").Value
                End If
                If Not IsDBNull(CurrRecord.Fields("OBSERVER").Value) Then
                    CurrSheet.Cells(iRow, 13).Value = CurrRecord.Fields("OBSERVER").Value
                End If
                If Not IsDBNull(CurrRecord.Fields("OBS_LOCATION").Value) Then
                    CurrSheet.Cells(iRow, 14).Value = CurrRecord.Fields("OBS_LOCATION").Value
                End If
                ' Column 15 takes TRUE_BEARING, and column 26, "Bearing Relative", takes the
                ' separate BEARING field.
                CurrSheet.Cells(iRow, 15).Value = CurrRecord.Fields("TRUE_BEARING").Value
                CurrSheet.Cells(iRow, 16).Value = CurrRecord.Fields("DISTANCE_KM").Value
                CurrSheet.Cells(iRow, 17).Value = CurrRecord.Fields("LATITUDE").Value
                CurrSheet.Cells(iRow, 18).Value = CurrRecord.Fields("LONGITUDE").Value
                CurrSheet.Cells(iRow, 19).Value = CurrRecord.Fields("VESSEL_LATITUDE").Value
                CurrSheet.Cells(iRow, 20).Value = CurrRecord.Fields("VESSEL_LONGITUDE").Value
                CurrSheet.Cells(iRow, 21).Value = CurrRecord.Fields("VESSEL_HEADING").Value
                CurrSheet.Cells(iRow, 22).Value = CurrRecord.Fields("VESSEL_SPDKMPH").Value
                CurrSheet.Cells(iRow, 23).Value = CurrRecord.Fields("VISUAL_AID").Value
                CurrSheet.Cells(iRow, 24).Value = CurrRecord.Fields("CONV_FACTOR").Value
                CurrSheet.Cells(iRow, 25).Value = CurrRecord.Fields("EYE_HEIGHT").Value
                CurrSheet.Cells(iRow, 26).Value = CurrRecord.Fields("BEARING").Value
                CurrSheet.Cells(iRow, 27).Value = CurrRecord.Fields("RETICLE").Value
                CurrSheet.Cells(iRow, 28).Value = CurrRecord.Fields("TEMPERATURE").Value
                CurrSheet.Cells(iRow, 29).Value = CurrRecord.Fields("PRESSURE").Value
                ' Advancing the cursor is what ends the loop at EOF. Without it the same record
                ' would be written to rows without end.
                CurrRecord.MoveNext()
                iRow = iRow + 1
            End While
        End If

        CurrRecord.Close()

        CurrSheet = Nothing

        ' A1 to AC1 covers columns 1 to 29, only the header row. A new column means widening this
        ' range and adding a matching header cell and loop line.
        rngTotal = inWorkSheet.Range("A1", "AC1")


        rngTotal.AutoFormat(Excel.XlRangeAutoFormat.xlRangeAutoFormatClassic1)
        ' EntireColumn makes AutoFit size each of the 29 columns to all its rows, not only the
        ' header.
        rngTotal.EntireColumn.AutoFit()
        ' This is set after AutoFormat so this fill replaces the one the format gave the header
        ' cells.
        rngTotal.Interior.ColorIndex = 31
    End Function

#End Region


End Class
