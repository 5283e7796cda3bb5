' Fills Excel worksheets from the SHIP_LOG and EFFORT tables, one sheet per table, reading through
' the shared DATADB connection, which must already be open. Each routine renames the sheet it is
' given and writes a header row. It then copies every record in local date and time order,
' starting at row 2. Last, it formats the header and sizes the columns. The two routines share
' nothing but that connection and can run in either order.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class DataDBB
	
	
	'********************************************************
	'   Export_ShipLog_Excel
	'********************************************************
	Private Function Export_ShipLog_Excel(ByVal inWorkSheet As Excel.Worksheet)
		
		Dim ShipLogRS As New ADODB.Recordset
		Dim myWorksheet As Excel.Worksheet
		Dim Row As Integer
		Dim formatRange As Excel.Range
		
		
		myWorksheet = inWorkSheet
		myWorksheet.Name = "SHIP_LOG"
		myWorksheet.Cells(1, 1).Value = "UTC_DATE"
		myWorksheet.Cells(1, 2).Value = "UTC_TIME"
		myWorksheet.Cells(1, 3).Value = "LOCAL_DATE"
		myWorksheet.Cells(1, 4).Value = "LOCAL_TIME"
		myWorksheet.Cells(1, 5).Value = "LATITUDE"
		myWorksheet.Cells(1, 6).Value = "LONGITUDE"
		myWorksheet.Cells(1, 7).Value = "SPEED_KPH"
		myWorksheet.Cells(1, 8).Value = "BEARING"
		
		
		' A static cursor makes RecordCount report the real number of rows, so the empty check
		' below is reliable.
		ShipLogRS.Open("SELECT ALL * FROM SHIP_LOG ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		
		If ShipLogRS.RecordCount <> 0 Then
			
			ShipLogRS.MoveFirst()
			
			' Row 1 holds the headers, so record n lands in row n+1; the third record goes to row
			' 4.
			Row = 2
			
			Do Until ShipLogRS.EOF
				myWorksheet.Cells(Row, 1).Value = ShipLogRS.Fields("UTC_DATE").Value
				myWorksheet.Cells(Row, 2).Value = ShipLogRS.Fields("UTC_TIME").Value
				myWorksheet.Cells(Row, 3).Value = ShipLogRS.Fields("LOCAL_DATE").Value
				myWorksheet.Cells(Row, 4).Value = ShipLogRS.Fields("LOCAL_TIME").Value
				myWorksheet.Cells(Row, 5).Value = ShipLogRS.Fields("LATITUDE").Value
				myWorksheet.Cells(Row, 6).Value = ShipLogRS.Fields("LONGITUDE").Value
				myWorksheet.Cells(Row, 7).Value = ShipLogRS.Fields("SPEED_KMPH").Value
				myWorksheet.Cells(Row, 8).Value = ShipLogRS.Fields("BEARING").Value
				ShipLogRS.MoveNext()
				Row = Row + 1
			Loop 
		End If
		ShipLogRS.Close()
		
		
		' Only the local reference is dropped; formatting below goes through inWorkSheet, which is
		' still the same sheet.
		myWorksheet = Nothing
		
		' Only the header cells get the format and colour, but AutoFit sizes whole columns to the
		' data already written, so it must come after the loop.
		formatRange = inWorkSheet.Range("A1", "H1")
		formatRange.AutoFormat()
		formatRange.EntireColumn.AutoFit()
		formatRange.Interior.ColorIndex = 31
	End Function
	
	'********************************************************
	'   Export_Efforts_Excel
	'********************************************************
	Private Function Export_Efforts_Excel(ByVal inWorkSheet As Excel.Worksheet)
		
		Dim EffortsRS As New ADODB.Recordset
		Dim myWorksheet As Excel.Worksheet
		Dim Row As Integer
		Dim formatRange As Excel.Range
		
		
		myWorksheet = inWorkSheet
		myWorksheet.Name = "EFFORT"
		myWorksheet.Cells(1, 1).Value = "UTC_DATE"
		myWorksheet.Cells(1, 2).Value = "UTC_TIME"
		myWorksheet.Cells(1, 3).Value = "LOCAL_DATE"
		myWorksheet.Cells(1, 4).Value = "LOCAL_TIME"
		myWorksheet.Cells(1, 5).Value = "STATUS"
		
		
		EffortsRS.Open("SELECT ALL * FROM EFFORT ORDER BY LOCAL_DATE, LOCAL_TIME", DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		
		If EffortsRS.RecordCount <> 0 Then
			
			EffortsRS.MoveFirst()
			
			Row = 2
			
			Do Until EffortsRS.EOF
				myWorksheet.Cells(Row, 1).Value = EffortsRS.Fields("UTC_DATE").Value
				myWorksheet.Cells(Row, 2).Value = EffortsRS.Fields("UTC_TIME").Value
				myWorksheet.Cells(Row, 3).Value = EffortsRS.Fields("LOCAL_DATE").Value
				myWorksheet.Cells(Row, 4).Value = EffortsRS.Fields("LOCAL_TIME").Value
				' A null status leaves the cell blank instead of writing a DBNull value into
				' Excel.
				If Not (IsDBNull(EffortsRS.Fields("Effort_Status").Value)) Then
					myWorksheet.Cells(Row, 5).Value = EffortsRS.Fields("Effort_Status").Value
				End If
				EffortsRS.MoveNext()
				Row = Row + 1
			Loop 
		End If
		EffortsRS.Close()
		
		
		myWorksheet = Nothing
		
		' Same header formatting as the ship log sheet, here across its five columns.
		formatRange = inWorkSheet.Range("A1", "E1")
		formatRange.AutoFormat()
		formatRange.EntireColumn.AutoFit()
		formatRange.Interior.ColorIndex = 31
	End Function
End Class
