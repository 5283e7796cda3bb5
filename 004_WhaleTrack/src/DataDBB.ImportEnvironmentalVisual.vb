' Imports worksheet rows from an Excel file, one row per environmental record or per visual
' sighting, and hands each row to the program's own add routines. Each function opens an ADO
' recordset over a named sheet through the Excel ODBC driver and walks every row. A row is
' accepted only when its first four columns hold dates. The remaining columns are copied by fixed
' position into a record structure, with placeholders put in for empty cells, and the record is
' passed to Add_Environmental or Add_Sighting. Rejected rows are only counted, and a message box
' reports both counts after the recordset is closed.
Imports System.Data.SqlClient
Imports System.Environment
Imports ADODB
Imports VB = Microsoft.VisualBasic

Partial Public Class DataDBB

    ''' <summary>
    ''' inSheetName is the bare worksheet name, to which the query appends "$" to form the driver's
    ''' table name, so "Env" becomes [Env$]; inFile is the workbook path placed after DBQ= in the
    ''' connection string.
    ''' </summary>
    Public Function Import_Environmental_Excel(ByVal inSheetName As String, ByVal inFile As String)
        Dim ConnStr As String
        Dim aRec As Recordset
        ' Both counters are Integer, because in VB.NET the As clause applies to every name in the
        ' Dim list.
        Dim Record_Good, Record_Bad As Integer
        'set record counters to zero
        Record_Good = 0
        Record_Bad = 0
        '------------------
        'get the values from the environmental database file using ADO and write them to SQL Server
        'Since the current environmental database file only uses one table, only one record set needs to be opened
        aRec = New Recordset
        'open access to the environmental database file
        aRec.CursorLocation = CursorLocationEnum.adUseClient
        ' A client-side cursor makes ADO fetch the whole sheet so RecordCount holds the real row
        ' count; with a server-side forward-only cursor it can be -1, which would defeat the
        ' empty-sheet test below.
        aRec.CursorType = CursorTypeEnum.adOpenKeyset
        aRec.LockType = LockTypeEnum.adLockBatchOptimistic
        ' The Excel ODBC driver exposes each worksheet as a table whose columns take their names
        ' from the sheet's first row.
        ConnStr = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
        ' Every column is selected, and all later reads go by position, so the sheet's column
        ' order must match the indexes used below.
        aRec.Open("SELECT * FROM [" & inSheetName & "$]", ConnStr)
        'loop throught the recordset and create Sightings and Environmentals for each one infinalizing this project
        If aRec.RecordCount <> 0 Then
            ' An empty sheet skips the loop entirely, so the summary reports zero imported and
            ' zero failed.
            aRec.MoveFirst()
            While aRec.EOF = False
                'Break apart the date field
                If IsDate(aRec.Fields(aRec.Fields(0).Name).Value) And IsDate(aRec.Fields(aRec.Fields(1).Name).Value) And IsDate(aRec.Fields(aRec.Fields(2).Name).Value) And IsDate(aRec.Fields(aRec.Fields(3).Name).Value) Then
                    Dim EnvrionmentalRecord As Env_Data
                    EnvrionmentalRecord.UTCDate = aRec.Fields(aRec.Fields(0).Name).Value
                    EnvrionmentalRecord.UTCTime = aRec.Fields(aRec.Fields(1).Name).Value
                    EnvrionmentalRecord.LocalDate = aRec.Fields(aRec.Fields(2).Name).Value
                    EnvrionmentalRecord.LocalTime = aRec.Fields(aRec.Fields(3).Name).Value
                    ' Missing numeric values become -999 and missing text values become an empty
                    ' string; only DBNull is replaced, and any other value goes through CSng or
                    ' direct assignment unchanged.
                    If IsDBNull(aRec.Fields(aRec.Fields(4).Name).Value) Then
                        EnvrionmentalRecord.Beaufort = -999
                    Else
                        EnvrionmentalRecord.Beaufort = CSng(aRec.Fields(aRec.Fields(4).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(5).Name).Value) Then
                        EnvrionmentalRecord.Visibility = ""
                    Else
                        EnvrionmentalRecord.Visibility = aRec.Fields(aRec.Fields(5).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(6).Name).Value) Then
                        EnvrionmentalRecord.Weather = ""
                    Else
                        EnvrionmentalRecord.Weather = aRec.Fields(aRec.Fields(6).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(7).Name).Value) Then
                        EnvrionmentalRecord.WaterColor = ""
                    Else
                        EnvrionmentalRecord.WaterColor = aRec.Fields(aRec.Fields(7).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(8).Name).Value) Then
                        EnvrionmentalRecord.Cloud_Cover = -999
                    Else
                        EnvrionmentalRecord.Cloud_Cover = CSng(aRec.Fields(aRec.Fields(8).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(9).Name).Value) Then
                        ' Glare is held as text, so its placeholder is the string "-999" rather
                        ' than a number.
                        EnvrionmentalRecord.Glare = CStr(-999)
                    Else
                        EnvrionmentalRecord.Glare = aRec.Fields(aRec.Fields(9).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(10).Name).Value) Then
                        EnvrionmentalRecord.Sun_Horz_Angle = -999
                    Else
                        EnvrionmentalRecord.Sun_Horz_Angle = CSng(aRec.Fields(aRec.Fields(10).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(11).Name).Value) Then
                        EnvrionmentalRecord.Sun_Vert_Angle = -999
                    Else
                        EnvrionmentalRecord.Sun_Vert_Angle = CSng(aRec.Fields(aRec.Fields(11).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(12).Name).Value) Then
                        EnvrionmentalRecord.Wind_Speed_kmph = -999
                    Else
                        EnvrionmentalRecord.Wind_Speed_kmph = CSng(aRec.Fields(aRec.Fields(12).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(13).Name).Value) Then
                        EnvrionmentalRecord.Wind_Direction = ""
                    Else
                        EnvrionmentalRecord.Wind_Direction = aRec.Fields(aRec.Fields(13).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(14).Name).Value) Then
                        EnvrionmentalRecord.Swell_Height = -999
                    Else
                        EnvrionmentalRecord.Swell_Height = CSng(aRec.Fields(aRec.Fields(14).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(15).Name).Value) Then
                        EnvrionmentalRecord.Swell_Direction = ""
                    Else
                        EnvrionmentalRecord.Swell_Direction = aRec.Fields(aRec.Fields(15).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(16).Name).Value) Then
                        EnvrionmentalRecord.Temperature = -999
                    Else
                        EnvrionmentalRecord.Temperature = CSng(aRec.Fields(aRec.Fields(16).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(17).Name).Value) Then
                        EnvrionmentalRecord.Pressure = -999
                    Else
                        EnvrionmentalRecord.Pressure = CSng(aRec.Fields(aRec.Fields(17).Name).Value)
                    End If
                    'read the user defined fields
                    'set up the array
                    ReDim EnvrionmentalRecord.UserParam(1, aRec.Fields.Count - 18)
                    ' Columns from index 18 onward are treated as user-defined parameters: row 0
                    ' of UserParam holds the header text and row 1 the cell value. The ReDim upper
                    ' bound Count - 18 gives Count - 17 slots, so with 20 columns the bound is 2,
                    ' indexes 18 and 19 fill slots 0 and 1, and slot 2 stays unset; with exactly
                    ' 18 columns the loop does not run.
                    For i As Integer = 18 To aRec.Fields.Count - 1
                        ' The column's header text becomes the parameter name, so renaming a
                        ' header in the sheet changes the name that is stored.
                        EnvrionmentalRecord.UserParam(0, i - 18) = aRec.Fields(i).Name
                        If IsDBNull(aRec.Fields(aRec.Fields(i).Name).Value) Then
                            EnvrionmentalRecord.UserParam(1, i - 18) = ""
                        Else
                            EnvrionmentalRecord.UserParam(1, i - 18) = aRec.Fields(aRec.Fields(i).Name).Value
                        End If
                    Next
                    '-----------------
                    'populate fields
                    '-----------------
                    Call Add_Environmental(EnvrionmentalRecord.UTCDate, EnvrionmentalRecord.UTCTime, EnvrionmentalRecord.LocalDate, EnvrionmentalRecord.LocalTime, EnvrionmentalRecord.Sun_Horz_Angle, EnvrionmentalRecord.Sun_Vert_Angle, EnvrionmentalRecord.Glare, EnvrionmentalRecord.WaterColor, EnvrionmentalRecord.Visibility, EnvrionmentalRecord.Weather, EnvrionmentalRecord.Cloud_Cover, EnvrionmentalRecord.Beaufort, EnvrionmentalRecord.Wind_Speed_kmph, EnvrionmentalRecord.Wind_Direction, EnvrionmentalRecord.Swell_Height, EnvrionmentalRecord.Swell_Direction, EnvrionmentalRecord.Temperature, EnvrionmentalRecord.Pressure, EnvrionmentalRecord.UserParam)
                    ' The good count rises only after Add_Environmental returns, so an exception
                    ' there leaves this row uncounted.
                    Record_Good = Record_Good + 1
                Else
                    Record_Bad = Record_Bad + 1
                End If
                ' MoveNext runs for both accepted and rejected rows; moving it inside either
                ' branch would make the loop repeat one row forever.
                aRec.MoveNext()
            End While
        End If
        ' The recordset is closed before the message box appears, so the workbook is released
        ' while the dialog waits for the user.
        aRec.Close()
        ' The summary is shown only through MsgBox; no counts are returned to the caller.
        MsgBox("Imported Environmental Summary: " & vbNewLine & "     # Imported: " & CStr(Record_Good) & " Environments " & vbNewLine & "     # Failed: " & CStr(Record_Bad) & " Environments")
    End Function

    ''' <summary>
    ''' Same flow as the environmental import but for sightings: fixed columns 0 to 24 map onto
    ''' Visual_Data and no user-defined columns are read.
    ''' </summary>
    Public Function Import_Visual_Excel(ByVal inSheetName As String, ByVal inFile As String)

        Dim ConnStr As String
        Dim aRec As Recordset
        Dim Record_Good, Record_Bad As Integer
        ' Refract holds the refraction preference; it is read once from SysDB and applies to the
        ' whole import.
        Dim Refract As Boolean
        'set record counters to zero
        Record_Good = 0
        Record_Bad = 0

        '------------------
        'get the values from the visual database file using ADO and write them to SQL Server
        'Since the current visual database file only uses one table, only one record set needs to be opened
        aRec = New Recordset
        'open access to the visual database file
        aRec.CursorLocation = CursorLocationEnum.adUseClient
        aRec.CursorType = CursorTypeEnum.adOpenKeyset
        aRec.LockType = LockTypeEnum.adLockBatchOptimistic
        ConnStr = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
        aRec.Open("SELECT * FROM [" & inSheetName & "$]", ConnStr)
        'loop throught the recordset and create Sightings and Environmentals for each one infinalizing this project
        Refract = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.REFRACTION)
        ' One Visual_Data is reused for every row. Each field passed to Add_Sighting is reassigned
        ' for every accepted row, so no value from an earlier row carries into a later call.
        Dim visualRecord As Visual_Data = Nothing
        If aRec.RecordCount <> 0 Then
            aRec.MoveFirst()
            While aRec.EOF = False
                'Break apart the date field
                If IsDate(aRec.Fields(aRec.Fields(0).Name).Value) And IsDate(aRec.Fields(aRec.Fields(1).Name).Value) And IsDate(aRec.Fields(aRec.Fields(2).Name).Value) And IsDate(aRec.Fields(aRec.Fields(3).Name).Value) Then
                    visualRecord.UTCDate = aRec.Fields(aRec.Fields(0).Name).Value
                    visualRecord.UTCTime = aRec.Fields(aRec.Fields(1).Name).Value
                    visualRecord.LocalDate = aRec.Fields(aRec.Fields(2).Name).Value
                    visualRecord.LocalTime = aRec.Fields(aRec.Fields(3).Name).Value
                    ' Column 4 is assigned directly with no DBNull substitution, unlike the
                    ' columns after it.
                    visualRecord.Status_Effort = aRec.Fields(aRec.Fields(4).Name).Value
                    If IsDBNull(aRec.Fields(aRec.Fields(5).Name).Value) Then
                        visualRecord.Species = ""
                    Else
                        visualRecord.Species = aRec.Fields(aRec.Fields(5).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(6).Name).Value) Then
                        ' The sighting identifier falls back to -999 when blank, and a value
                        ' present in the cell is converted through CSng.
                        visualRecord.Sighting_ID = -999
                    Else
                        visualRecord.Sighting_ID = CSng(aRec.Fields(aRec.Fields(6).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(7).Name).Value) Then
                        visualRecord.Behavior = ""
                    Else
                        visualRecord.Behavior = aRec.Fields(aRec.Fields(7).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(8).Name).Value) Then
                        visualRecord.GroupSizeMin = -999
                    Else
                        ' Group sizes are converted with CInt, which rounds half to even, so 2.5
                        ' becomes 2 and 3.5 becomes 4.
                        visualRecord.GroupSizeMin = CInt(aRec.Fields(aRec.Fields(8).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(9).Name).Value) Then
                        visualRecord.GroupSizeBest = -999
                    Else
                        visualRecord.GroupSizeBest = CInt(aRec.Fields(aRec.Fields(9).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(10).Name).Value) Then
                        visualRecord.GroupSizeMax = -999
                    Else
                        visualRecord.GroupSizeMax = CInt(aRec.Fields(aRec.Fields(10).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(11).Name).Value) Then
                        visualRecord.Travel_Direction = ""
                    Else
                        visualRecord.Travel_Direction = aRec.Fields(aRec.Fields(11).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(12).Name).Value) Then
                        visualRecord.ObserverName = ""
                    Else
                        visualRecord.ObserverName = aRec.Fields(aRec.Fields(12).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(13).Name).Value) Then
                        visualRecord.ObserverLoc = ""
                    Else
                        visualRecord.ObserverLoc = aRec.Fields(aRec.Fields(13).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(14).Name).Value) Then
                        visualRecord.VisualAid = ""
                    Else
                        visualRecord.VisualAid = aRec.Fields(aRec.Fields(14).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(15).Name).Value) Then
                        ' Conv_Factor and EyeHeight fall back to 0 rather than -999, and a value
                        ' present in the cell is assigned without an explicit conversion.
                        visualRecord.Conv_Factor = 0
                    Else
                        visualRecord.Conv_Factor = aRec.Fields(aRec.Fields(15).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(16).Name).Value) Then
                        visualRecord.EyeHeight = 0
                    Else
                        visualRecord.EyeHeight = aRec.Fields(aRec.Fields(16).Name).Value
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(17).Name).Value) Then
                        ' Reticles and the relative bearing use -999 for a blank cell, so the -999
                        ' placeholder reaches Add_Sighting just as a real value would.
                        visualRecord.Reticles = -999
                    Else
                        visualRecord.Reticles = CSng(aRec.Fields(aRec.Fields(17).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(18).Name).Value) Then
                        visualRecord.Bearing_Relative = -999
                    Else
                        visualRecord.Bearing_Relative = CSng(aRec.Fields(aRec.Fields(18).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(19).Name).Value) Then
                        visualRecord.Temperature = -999
                    Else
                        visualRecord.Temperature = CSng(aRec.Fields(aRec.Fields(19).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(20).Name).Value) Then
                        visualRecord.Pressure = -999
                    Else
                        visualRecord.Pressure = CSng(aRec.Fields(aRec.Fields(20).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(21).Name).Value) Then
                        visualRecord.Latitude_Vessel = -999
                    Else
                        ' Vessel latitude, longitude, speed and bearing use CDbl rather than CSng,
                        ' keeping double precision for coordinates; blanks still become -999.
                        visualRecord.Latitude_Vessel = CDbl(aRec.Fields(aRec.Fields(21).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(22).Name).Value) Then
                        visualRecord.Longitude_Vessel = -999
                    Else
                        visualRecord.Longitude_Vessel = CDbl(aRec.Fields(aRec.Fields(22).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(23).Name).Value) Then
                        visualRecord.Speed_Vessel = -999
                    Else
                        visualRecord.Speed_Vessel = CDbl(aRec.Fields(aRec.Fields(23).Name).Value)
                    End If
                    If IsDBNull(aRec.Fields(aRec.Fields(24).Name).Value) Then
                        visualRecord.Bearing_Vessel = -999
                    Else
                        visualRecord.Bearing_Vessel = CDbl(aRec.Fields(aRec.Fields(24).Name).Value)
                    End If
                    '-----------------
                    'populate...
                    Call Add_Sighting(visualRecord.Sighting_ID, visualRecord.UTCDate, visualRecord.UTCTime, visualRecord.LocalDate, visualRecord.LocalTime, visualRecord.Latitude_Vessel, visualRecord.Longitude_Vessel, visualRecord.Bearing_Vessel, visualRecord.Speed_Vessel, visualRecord.Status_Effort, visualRecord.ObserverName, visualRecord.ObserverLoc, visualRecord.EyeHeight, visualRecord.VisualAid, visualRecord.Conv_Factor, visualRecord.Species, visualRecord.Travel_Direction, visualRecord.GroupSizeMin, visualRecord.GroupSizeBest, visualRecord.GroupSizeMax, visualRecord.Behavior, visualRecord.Reticles, visualRecord.Bearing_Relative, Refract, visualRecord.Temperature, visualRecord.Pressure)
                    ' The row is counted as imported only after Add_Sighting returns; the Refract
                    ' flag read before the loop is passed with every call.
                    Record_Good = Record_Good + 1
                Else
                    Record_Bad = Record_Bad + 1
                End If
                aRec.MoveNext()
            End While
        End If
        ' Closing the recordset releases the workbook before the summary dialog is shown.
        aRec.Close()

        ' The counts cover only rows that passed the date test and those that did not; rows
        ' skipped by an empty sheet are not reported.
        MsgBox("Imported Visual Summary: " & vbNewLine & "     # Imported: " & CStr(Record_Good) & " Sightings " & vbNewLine & "     # Failed: " & CStr(Record_Bad) & " Sightings")
    End Function

End Class
