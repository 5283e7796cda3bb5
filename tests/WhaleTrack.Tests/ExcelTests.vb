Option Strict Off
Option Explicit On
Imports System.IO
Imports WhaleTrack.DataDBB

''' <summary>
''' Excel export (J53, DataDBB.Export_Data_Excel) and import (J52, XLS_TABLES and the
''' DataDBB.Import_*_Excel routines), as the menus call them, on a settings file and a data file in
''' a temp folder opened as SYSMOD's SysDB and DataDB. Workbooks are read back through the Excel
''' driver connection the imports use.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' The workbook path is appended straight after DBQ=, and both SheetNames and Sheet build their
    ''' connections from this prefix.
    ''' </summary>
    Private Const XLSCONN As String = "DRIVER=Microsoft Excel Driver (*.xls);DBQ="
    ''' <summary>
    ''' Each seeded and written record uses D as both its UTC and local date, so the expected sheet
    ''' text can be built with CStr(D).
    ''' </summary>
    Private Shared ReadOnly D As Date = #6/1/2024#

    ''' <summary>One record of each kind on D.</summary>
    Private Shared Sub Seed()
        ' Seed writes into whichever data file SYSMOD.DataDB has open, so it must run after InTemp
        ' has created and opened one. UTC times step by a minute per kind and local times are two
        ' hours later.
        With SYSMOD.DataDB
            .ADD_COMMENT(D, #8:00:00 AM#, D, #10:00:00 AM#, "first")
            .ADD_Effort_Status(D, #8:01:00 AM#, D, #10:01:00 AM#, "START EFFORT")
            ' The last argument holds user-parameter names in its first row and values in its
            ' second, as the user-parameter test passes {{"SEA_STATE"}, {"calm"}}.
            .Add_Environmental(D, #8:02:00 AM#, D, #10:02:00 AM#, 10, 20, "None", "Blue", "Good", "Clear", 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{""}, {""}})
            ' The species, group numbers and behaviour given here are what the export test looks
            ' for in the VISUAL row as "|Sperm Whales|1|1|2|3|Travel|".
            .Add_Sighting(1, D, #8:03:00 AM#, D, #10:03:00 AM#, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, False, 20.0F, 1000.0F)
            ' ACOUST_PARAM is filled field by field, and only the fields set below carry values.
            ' ContactType and ContactID come out next to each other as "|Sperm|7|", and RecordFile
            ' is the Acoustics case's check value.
            Dim a As ACOUST_PARAM
            a.DateUTC = D : a.TimeUTC = #8:04:00 AM# : a.DateNow = D : a.TimeNow = #10:04:00 AM#
            a.ContactID = "7" : a.ContactType = "Sperm" : a.Bearing_Direction = "Both" : a.RecordFile = "rec.wav"
            a.ContactBearing = 45 : a.ContactDistance = 2 : a.ArrayLat = 10 : a.ArrayLong = -20 : a.ArrayBearing = 30
            a.ShipLat = 10 : a.ShipLong = -20 : a.ShipBear = 30 : a.LowFreq = 100 : a.HighFreq = 2000
            .ADD_ACOUSTICS(a)
            ' Latitude 10.5, longitude -20.25, speed 12 and bearing 90 are expected in SHIP_LOG as
            ' "|10.5|-20.25|12|90|".
            .ADD_SHIP_POINT(1, D, #8:05:00 AM#, D, #10:05:00 AM#, 10.5, -20.25, 12, 90)
        End With
    End Sub

    ''' <summary>
    ''' The current data file is closed before the new one is created and opened. Later exports,
    ''' imports and RowCount calls therefore act on the new, empty file.
    ''' </summary>
    Private Shared Sub NewDataFile(ByVal file As String)
        SYSMOD.DataDB.CloseDataDB()
        SYSMOD.DataDB.CreateDataDB(file)
        SYSMOD.DataDB.OpenDataDB(file)
    End Sub

    Private Shared Sub InTemp(ByVal body As Action(Of String))
        ' A GUID-named folder gives each test its own databases and workbooks.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wt_xls_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Reset runs before each test, whose assertions then read UiHelper.Messages.Last() for the
        ' import's summary.
        UiHelper.Reset()
        Try
            ' Setup, the body and cleanup all run inside UiHelper.Run. The settings file is
            ' created and opened before the data file.
            UiHelper.Run(Sub()
                             Try
                                 SYSMOD.SysDB.CreateSysDB(Path.Combine(dir, "SYSDB.mdb"))
                                 SYSMOD.SysDB.OpenSysDB(Path.Combine(dir, "SYSDB.mdb"))
                                 NewDataFile(Path.Combine(dir, "data.mdb"))
                                 body(dir)
                             Finally
                                 ' The inner Finally closes both databases even when the body
                                 ' throws, so the folder is not deleted while they are still open.
                                 SYSMOD.DataDB.CloseDataDB()
                                 SYSMOD.SysDB.CloseSysDB()
                             End Try
                         End Sub)
        Finally
            ' A recursive delete removes the databases and every workbook the test wrote.
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>The sheets of a workbook as XLS_TABLES lists them.</summary>
    Private Shared Function SheetNames(ByVal file As String) As List(Of String)
        ' A fresh connection on each call means the workbook is read as it is on disk at that
        ' moment.
        Dim cn As New ADODB.Connection
        Dim names As New List(Of String)
        cn.Open(XLSCONN & file)
        Dim rs As ADODB.Recordset = cn.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Do While Not rs.EOF
            ' The driver lists sheets with a trailing "$", which Sheet appends again. Trimming it
            ' lets names compare to "COMMENTS" and similar.
            names.Add(CStr(rs.Fields("TABLE_NAME").Value).TrimEnd("$"c))
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return names
    End Function

    ''' <summary>A sheet as the imports read it: the header line, then one line of values a row.</summary>
    Private Shared Function Sheet(ByVal file As String, ByVal name As String) As List(Of String)
        Dim rs As New ADODB.Recordset
        Dim lines As New List(Of String)
        rs.Open("SELECT * FROM [" & name & "$]", XLSCONN & file)
        ' Each line starts and ends with "|" and has "|" between fields, so Contains("|x|")
        ' matches whole cells only. For example, the COMMENTS header reads
        ' "|UTC_DATE|UTC_TIME|LOCAL_DATE|LOCAL_TIME|COMMENTS|".
        Dim s As String = "|"
        For i As Integer = 0 To rs.Fields.Count - 1
            s &= rs.Fields(i).Name & "|"
        Next
        lines.Add(s)
        Do While Not rs.EOF
            s = "|"
            For i As Integer = 0 To rs.Fields.Count - 1
                ' A null cell becomes an empty field ("||"). Other values go through CStr, so
                ' dates and numbers take the current culture's format, which is why the expected
                ' lines use CStr too.
                s &= If(IsDBNull(rs.Fields(i).Value), "", CStr(rs.Fields(i).Value)) & "|"
            Next
            lines.Add(s)
            rs.MoveNext()
        Loop
        rs.Close()
        Return lines
    End Function

    ''' <summary>The import as the menu starts it (or the menu item given): XLS_TABLES lists the sheets, and name is picked.</summary>
    Private Shared Sub ImportSheet(ByVal file As String, ByVal kind As XLS_TABLES.DType, ByVal name As String, Optional ByVal menu As MenuItem = Nothing)
        ' Set_ExcelFile or the menu click does not return until the form is done, so the sheet
        ' choice has to come from this 50 ms timer, which ticks while that call is running.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f As XLS_TABLES = Application.OpenForms.OfType(Of XLS_TABLES)().FirstOrDefault()
                               ' Ticks do nothing until an XLS_TABLES form exists and is visible.
                               If f Is Nothing OrElse Not f.Visible Then Return
                               ' The timer stops before it clicks, so a later tick cannot select
                               ' and click again while the import runs.
                               t.Stop()
                               ' The sheet is picked by the name XLS_TABLES lists, and Button1
                               ' starts its import.
                               CType(f.Controls("ListBox1"), ListBox).SelectedItem = name
                               CType(f.Controls("Button1"), Button).PerformClick()
                           End Sub
        t.Start()
        ' With a menu item, the menu's own handler gets the file through its dialog, which
        ' UiHelper.Answer answers. Otherwise the file and kind are passed in directly.
        If menu IsNot Nothing Then
            menu.PerformClick()
        Else
            Dim XLS As New XLS_TABLES
            XLS.Set_ExcelFile(file, kind)
        End If
        ' If no form ever appeared, as with a cancelled dialog, the timer is disposed here without
        ' having acted.
        t.Dispose()
    End Sub

    ''' <summary>Writes rows (the first one the header) to sheet Sheet1 of a new workbook.</summary>
    Private Shared Sub WriteWorkbook(ByVal file As String, ByVal ParamArray rows As Object()())
        ' Excel is driven through COM. Row r of rows goes to worksheet row r + 1 and element c to
        ' column c + 1, because Cells is 1-based.
        Dim app As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = wb.Sheets("Sheet1")
        For r As Integer = 0 To rows.Length - 1
            For c As Integer = 0 To rows(r).Length - 1
                ws.Cells(r + 1, c + 1).Value = rows(r)(c)
            Next
        Next
        wb.SaveAs(file)
        app.Quit()
    End Sub

    ''' <summary>
    ''' A static cursor is used because RecordCount is only a real count on such a cursor; a
    ''' forward-only one reports -1.
    ''' </summary>
    Private Shared Function RowCount(ByVal table As String) As Integer
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & table, SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        RowCount = rs.RecordCount
        rs.Close()
    End Function

    <Fact>
    Public Sub ExportAll_WritesASheetForEachTable()
        InTemp(Sub(dir)
                   Seed()
                   Dim file As String = Path.Combine(dir, "all.xls")
                   SYSMOD.DataDB.Export_Data_Excel(file, ExportType.ALL)
                   ' The sheet names are sorted before comparing, so the driver's listing order
                   ' does not matter. ALL gives one sheet for each of the six seeded kinds.
                   Assert.Equal({"ACOUSTIC", "COMMENTS", "EFFORT", "ENVIRONMENTAL", "SHIP_LOG", "VISUAL"}, SheetNames(file).OrderBy(Function(n) n))
                   ' COMMENTS is compared whole, as a header plus the single seeded row.
                   Assert.Equal({"|UTC_DATE|UTC_TIME|LOCAL_DATE|LOCAL_TIME|COMMENTS|",
                                 "|" & CStr(D) & "|" & CStr(#8:00:00 AM#) & "|" & CStr(D) & "|" & CStr(#10:00:00 AM#) & "|first|"},
                                Sheet(file, "COMMENTS"))
                   Assert.Contains("|Sperm Whales|1|1|2|3|Travel|", Sheet(file, "VISUAL")(1))
                   Assert.Contains("|Sperm|7|", Sheet(file, "ACOUSTIC")(1))
                   Assert.Contains("|3|Good|Clear|Blue|50|None|", Sheet(file, "ENVIRONMENTAL")(1))
                   Assert.Contains("|START EFFORT|", Sheet(file, "EFFORT")(1))
                   Assert.Equal("|UTC_DATE|UTC_TIME|LOCAL_DATE|LOCAL_TIME|LATITUDE|LONGITUDE|SPEED_KPH|BEARING|", Sheet(file, "SHIP_LOG")(0))
                   Assert.Contains("|10.5|-20.25|12|90|", Sheet(file, "SHIP_LOG")(1))
               End Sub)
    End Sub

    <Theory>
    <InlineData(ExportType.Comments, "COMMENTS", "first")>
    <InlineData(ExportType.ShipLog, "SHIP_LOG", "-20.25")>
    <InlineData(ExportType.Effort, "EFFORT", "START EFFORT")>
    <InlineData(ExportType.Environmental, "ENVIRONMENTAL", "Clear")>
    <InlineData(ExportType.Visual, "VISUAL", "Sperm Whales")>
    <InlineData(ExportType.Acoustics, "ACOUSTIC", "rec.wav")>
    Public Sub ExportOneKind_WritesItsSheet(ByVal kind As ExportType, ByVal name As String, ByVal value As String)
        InTemp(Sub(dir)
                   Seed()
                   Dim file As String = Path.Combine(dir, "one.xls")
                   SYSMOD.DataDB.Export_Data_Excel(file, kind)
                   Assert.Contains(name, SheetNames(file))
                   Dim lines As List(Of String) = Sheet(file, name)
                   Assert.StartsWith("|UTC_DATE|UTC_TIME|LOCAL_DATE|LOCAL_TIME|", lines(0))
                   ' Exactly a header and one row show that exporting one kind writes only that
                   ' kind's single seeded record.
                   Assert.Equal(2, lines.Count)
                   Assert.Contains("|" & value & "|", lines(1))
               End Sub)
    End Sub

    ''' <summary>Kinds whose export columns are the import's columns.</summary>
    <Theory>
    <InlineData(ExportType.Comments, XLS_TABLES.DType.Comments, "COMMENTS")>
    <InlineData(ExportType.Effort, XLS_TABLES.DType.Effort, "EFFORT")>
    <InlineData(ExportType.Environmental, XLS_TABLES.DType.Environmental, "ENVIRONMENTAL")>
    <InlineData(ExportType.Acoustics, XLS_TABLES.DType.Acoustics, "ACOUSTIC")>
    Public Sub ExportThenImport_GivesTheSameRows(ByVal kind As ExportType, ByVal type As XLS_TABLES.DType, ByVal name As String)
        InTemp(Sub(dir)
                   Seed()
                   Dim a As String = Path.Combine(dir, "a.xls"), b As String = Path.Combine(dir, "b.xls")
                   SYSMOD.DataDB.Export_Data_Excel(a, kind)
                   ' The import goes into a fresh empty file, so "# Imported: 1" and the second
                   ' export cover only the row read from a.
                   NewDataFile(Path.Combine(dir, "empty.mdb"))
                   ImportSheet(a, type, name)
                   Assert.Contains("# Imported: 1 ", UiHelper.Messages.Last())
                   SYSMOD.DataDB.Export_Data_Excel(b, kind)
                   ' Matching sheets, cell for cell, show that the import put each exported column
                   ' back where the export reads it.
                   Assert.Equal(Sheet(a, name), Sheet(b, name))
               End Sub)
    End Sub

    ''' <summary>
    ''' A sheet in the import's column order with one good row and one whose date column is not a
    ''' date (ship log rows start with the leg ID, so their dates start at column 2).
    ''' </summary>
    <Theory>
    <InlineData(XLS_TABLES.DType.Comments, "COMMENTS")>
    <InlineData(XLS_TABLES.DType.Effort, "EFFORT")>
    <InlineData(XLS_TABLES.DType.Ship_Log, "SHIP_LOG")>
    <InlineData(XLS_TABLES.DType.Environmental, "ENVIRONMENTAL")>
    <InlineData(XLS_TABLES.DType.Visual, "VISUAL")>
    <InlineData(XLS_TABLES.DType.Acoustics, "ACOUSTICS")>
    Public Sub ImportSheet_AddsGoodRows_AndCountsFailedOnes(ByVal type As XLS_TABLES.DType, ByVal table As String)
        Dim tail As Object()
        Select Case type
            Case XLS_TABLES.DType.Ship_Log
                tail = {10.5, -20.25, 12, 90}
            Case XLS_TABLES.DType.Environmental
                tail = {3, "Good", "Clear", "Blue", 50, "None", 10, 20, 15, "N", 1, "S", 15, 1010}
            Case XLS_TABLES.DType.Visual
                tail = {"True", "Humpback", 4, "Feeding", 1, 2, 3, "N", "Obs", "Bridge", "Binoculars", 0.1, 10, 1, 60, 20, 1000, 10, -20, 12, 30}
            Case XLS_TABLES.DType.Acoustics
                tail = {"Sperm", "7", 10.1, -20.1, 10.2, -20.2, 45, 2, 10, -20, 30, 10, -20, 30, "rec.wav", 1, 2, 3, 100, 2000, 1500, "Ishmael", "tag", "Both"}
            Case Else
                tail = {"note"}
        End Select
        ' Only ship-log rows start with the leg ID 3. lead.Length is therefore 1 for ship log and
        ' 0 otherwise, which is the index of the first date cell.
        Dim lead As Object() = If(type = XLS_TABLES.DType.Ship_Log, {CObj(3)}, {})
        ' A row is lead, then date, time, date and time, then the tail. For Comments that is {D,
        ' 8:00, D, 10:00, "note"}, five cells.
        Dim good As Object() = lead.Concat({D, #8:00:00 AM#, D, #10:00:00 AM#}).Concat(tail).ToArray()
        Dim bad As Object() = CType(good.Clone(), Object())
        ' Only the first date cell differs, so the bad row fails on its date alone.
        bad(lead.Length) = "not a date"
        InTemp(Sub(dir)
                   Dim file As String = Path.Combine(dir, "in.xls")
                   ' The headers are placeholders COL0, COL1, ..., so the rows can match the
                   ' import only by column position.
                   WriteWorkbook(file, good.Select(Function(v, c) CObj("COL" & c)).ToArray(), good, bad)
                   ImportSheet(file, type, "Sheet1")
                   ' The pattern needs the imported count of 1 and then, on a following line, a
                   ' failed count of 1.
                   Assert.Matches("# Imported: 1 .*\n.*# Failed: 1 ", UiHelper.Messages.Last())
                   ' Only the good row reaches the table.
                   Assert.Equal(1, RowCount(table))
               End Sub)
    End Sub

    ''' <summary>J52 from the main window's menu, then again with the file dialog cancelled: the rows come in once.</summary>
    <Fact>
    Public Sub ImportFromTheMenu_ACancelledDialogImportsNothing()
        MainWindowTests.WithWindow(Sub(f, dir)
                                       Dim file As String = Path.Combine(dir, "in.xls")
                                       SYSMOD.DataDB.ADD_COMMENT(D, #8:00:00 AM#, D, #10:00:00 AM#, "first")
                                       SYSMOD.DataDB.Export_Data_Excel(file, ExportType.Comments)
                                       ' In the first pass the dialog returns the file. In the
                                       ' second, Nothing stands for a cancelled dialog.
                                       For Each answer As String In {file, Nothing}
                                           UiHelper.Answer(answer)
                                           ImportSheet(file, XLS_TABLES.DType.Comments, "COMMENTS", f.MenuItem77)
                                       Next
                                       ' Two rows: the comment added above plus the one import.
                                       ' The cancelled pass adds none, since this import goes into
                                       ' the same file.
                                       Assert.Equal(2, RowCount("COMMENTS"))
                                   End Sub)
    End Sub

    ''' <summary>A user parameter of ENVIRONMENTAL is exported after the 18 fixed columns, and imported back as a column.</summary>
    <Fact>
    Public Sub EnvironmentalUserParameter_ExportsAndImportsAsAColumn()
        InTemp(Sub(dir)
                   Dim file As String = Path.Combine(dir, "env.xls")
                   ' The parameter is registered in SysDB before the record is added, so the
                   ' record's {"SEA_STATE"}, {"calm"} pair has a column to go to.
                   SYSMOD.SysDB.Add_PARAMETERS(SysDBB.PARA_TYPE.ENVIRONMENTAL, "SEA_STATE")
                   SYSMOD.DataDB.Add_Environmental(D, #8:02:00 AM#, D, #10:02:00 AM#, 10, 20, "None", "Blue", "Good", "Clear", 50, 3, 20, "N", 1, "S", 15, 1010, New String(,) {{"SEA_STATE"}, {"calm"}})
                   SYSMOD.DataDB.Export_Data_Excel(file, ExportType.Environmental)
                   Assert.EndsWith("|ATM_PRESSURE|SEA_STATE|", Sheet(file, "ENVIRONMENTAL")(0))
                   ' Only the data file is replaced. SysDB still holds SEA_STATE for the import to
                   ' use.
                   NewDataFile(Path.Combine(dir, "empty.mdb"))
                   ImportSheet(file, XLS_TABLES.DType.Environmental, "ENVIRONMENTAL")
                   Dim rs As New ADODB.Recordset
                   rs.Open("SELECT * FROM ENVIRONMENTAL", SYSMOD.DataDB.DATADB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                   ' The value comes back under its own SEA_STATE column.
                   Assert.Equal("calm", rs.Fields("SEA_STATE").Value)
                   rs.Close()
               End Sub)
    End Sub
End Class
