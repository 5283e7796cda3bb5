' Copies every row of the ACOUSTICS table into an Excel worksheet as a flat 28-column sheet. It
' first renames the sheet and writes fixed header labels in row 1. It then opens a recordset
' sorted by local date and time and writes one record per row, mapping each database field to a
' fixed column. Afterwards it closes the recordset and styles the header range. The header
' positions, the field-to-column mapping in the loop and the A1:AB1 format range must stay in
' step, so adding a column means changing all three.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic

Partial Public Class DataDBB
    Inherits Object


    ' ---------------------------------------------------------------
    'Export Acoustic data to the ACOUSTIC worksheet
    ' ---------------------------------------------------------------
    Private Function Export_Acoustics_Excel(ByVal inWorkSheet As Excel.Worksheet)

        Dim formatRange As Excel.Range
        Dim rowIndex As Integer
        Dim DBRecordset As New ADODB.Recordset

        With inWorkSheet
            .Name = "ACOUSTIC"

            ' Row 1 holds the labels. Columns 7-10 are the port and starboard contact positions,
            ' 13-15 the array, 16-18 the ship, and 19-28 the optional recording and bearing
            ' details.
            .Cells(1, 1).Value = "UTC_DATE"
            .Cells(1, 2).Value = "UTC_TIME"
            .Cells(1, 3).Value = "LOCAL_DATE"
            .Cells(1, 4).Value = "LOCAL_TIME"
            .Cells(1, 5).Value = "CONTACT_TYPE"
            .Cells(1, 6).Value = "CONTACT_ID"
            .Cells(1, 7).Value = "LATITUDE (Port)"
            .Cells(1, 8).Value = "LONGITUDE (Port)"

            .Cells(1, 9).Value = "LATITUDE (Starboard)"
            .Cells(1, 10).Value = "LONGITUDE (Starboard)"
            .Cells(1, 11).Value = "BEARING"
            .Cells(1, 12).Value = "DISTANCE"

            .Cells(1, 13).Value = "ARRAY LATITUDE"
            .Cells(1, 14).Value = "ARRAY LONGITUDE"
            .Cells(1, 15).Value = "ARRAY BEARING"

            .Cells(1, 16).Value = "SHIP LATITUDE"
            .Cells(1, 17).Value = "SHIP LONGITUDE"
            .Cells(1, 18).Value = "SHIP BEARING"

            .Cells(1, 19).Value = "Recording File"
            .Cells(1, 20).Value = "Recording Start"
            .Cells(1, 21).Value = "Recording End"
            .Cells(1, 22).Value = "Bearing Quality"

            .Cells(1, 23).Value = "Low Frequency"
            .Cells(1, 24).Value = "High Frequency"
            .Cells(1, 25).Value = "Speed of Sound"
            .Cells(1, 26).Value = "Bearing Method"

            .Cells(1, 27).Value = "Tag Info"
            .Cells(1, 28).Value = "Bearind Direction"

        End With

        ' A static cursor reports a real RecordCount, which the check below relies on. Rows arrive
        ' in local date and time order, not UTC order.
        DBRecordset.Open("SELECT ALL * FROM ACOUSTICS ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, _
                                         CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

        ' If the table is empty, only the header row is written, and the formatting below still
        ' runs.
        If DBRecordset.RecordCount = 0 Then
        Else
            DBRecordset.MoveFirst()

            ' Data starts under the header, so the record at position k in sort order lands on row
            ' k+1; the third record fills row 4.
            rowIndex = 2

            Do While DBRecordset.EOF = False

                With inWorkSheet

                    ' Columns 1-18 are assigned without any null check.
                    .Cells(rowIndex, 1).Value = DBRecordset.Fields("UTC_DATE").Value

                    .Cells(rowIndex, 2).Value = DBRecordset.Fields("UTC_TIME").Value

                    .Cells(rowIndex, 3).Value = DBRecordset.Fields("LOCAL_DATE").Value

                    .Cells(rowIndex, 4).Value = DBRecordset.Fields("LOCAL_TIME").Value

                    .Cells(rowIndex, 5).Value = DBRecordset.Fields("CONTACT_TYPE").Value

                    .Cells(rowIndex, 6).Value = DBRecordset.Fields("CONTACT_ID").Value

                    .Cells(rowIndex, 7).Value = DBRecordset.Fields("CONTACT_PLATITUDE").Value

                    .Cells(rowIndex, 8).Value = DBRecordset.Fields("CONTACT_PLONGITUDE").Value

                    .Cells(rowIndex, 9).Value = DBRecordset.Fields("CONTACT_SLATITUDE").Value

                    .Cells(rowIndex, 10).Value = DBRecordset.Fields("CONTACT_SLONGITUDE").Value

                    .Cells(rowIndex, 11).Value = DBRecordset.Fields("CONTACT_BEARING").Value

                    .Cells(rowIndex, 12).Value = DBRecordset.Fields("CONTACT_DISTANCE").Value

                    .Cells(rowIndex, 13).Value = DBRecordset.Fields("ARRAY_LATITUDE").Value

                    .Cells(rowIndex, 14).Value = DBRecordset.Fields("ARRAY_LONGITUDE").Value

                    .Cells(rowIndex, 15).Value = DBRecordset.Fields("ARRAY_BEARING").Value

                    .Cells(rowIndex, 16).Value = DBRecordset.Fields("SHIP_LATITUDE").Value

                    .Cells(rowIndex, 17).Value = DBRecordset.Fields("SHIP_LONGITUDE").Value

                    .Cells(rowIndex, 18).Value = DBRecordset.Fields("SHIP_BEARING").Value

                    ' From column 19 on, a field is written only when it is not null, so a missing
                    ' value leaves its cell empty.
                    If IsDBNull(DBRecordset.Fields("RECORDING_FILE").Value) = False Then
                        .Cells(rowIndex, 19).Value = DBRecordset.Fields("RECORDING_FILE").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("RECORDING_START").Value) = False Then
                        .Cells(rowIndex, 20).Value = DBRecordset.Fields("RECORDING_START").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("RECORDING_END").Value) = False Then
                        .Cells(rowIndex, 21).Value = DBRecordset.Fields("RECORDING_END").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("BEARING_QUALITY").Value) = False Then
                        .Cells(rowIndex, 22).Value = DBRecordset.Fields("BEARING_QUALITY").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("LOW_FREQ").Value) = False Then
                        .Cells(rowIndex, 23).Value = DBRecordset.Fields("LOW_FREQ").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("HIGH_FREQ").Value) = False Then
                        .Cells(rowIndex, 24).Value = DBRecordset.Fields("HIGH_FREQ").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("SPDSOUNDMS").Value) = False Then
                        .Cells(rowIndex, 25).Value = DBRecordset.Fields("SPDSOUNDMS").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("METHODBEAR").Value) = False Then
                        .Cells(rowIndex, 26).Value = DBRecordset.Fields("METHODBEAR").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("TAGID").Value) = False Then
                        .Cells(rowIndex, 27).Value = DBRecordset.Fields("TAGID").Value
                    End If

                    If IsDBNull(DBRecordset.Fields("BEAR_DIR").Value) = False Then
                        .Cells(rowIndex, 28).Value = DBRecordset.Fields("BEAR_DIR").Value
                    End If

                End With

                ' Without MoveNext the loop would never reach EOF. Advancing the record and the
                ' row together keeps them in step.
                DBRecordset.MoveNext()

                rowIndex = rowIndex + 1

            Loop

        End If

        DBRecordset.Close()

        With inWorkSheet

            ' A1:AB1 spans exactly the 28 header columns, since AA is column 27 and AB is column
            ' 28.
            formatRange = .Range("A1", "AB1")
            ' AutoFormat runs before the colour is set, so the fill assigned after it is the one
            ' that remains. AutoFit widens whole columns to fit the data as well as the labels.
            formatRange.AutoFormat(Excel.XlRangeAutoFormat.xlRangeAutoFormatClassic1)
            formatRange.EntireColumn.AutoFit()
            formatRange.Interior.ColorIndex = 31

        End With

    End Function


End Class
