''' <summary>
''' Excel import window: lists the sheets of a workbook, and the sheet picked is imported by the
''' DataDBB.Import_*_Excel routine of the data type given.
''' </summary>
Partial Public Class XLS_TABLES
    ''' <summary>The kind of rows the workbook holds; it chooses the import routine.</summary>
    Public Enum DType
        Comments
        Effort
        Ship_Log
        Environmental
        Visual
        Acoustics
    End Enum

    Private ExcelFile As String
    Private ImportType As DType

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Lists the sheets of inFile (read through the Excel driver, as the import reads them) and
    ''' shows the window until a sheet is imported or the window is closed.
    ''' </summary>
    Public Sub Set_ExcelFile(ByVal inFile As String, ByVal inType As DType)
        Dim XLSDB As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim SheetName As String

        ExcelFile = inFile
        ImportType = inType
        ListBox1.Items.Clear()
        XLSDB.Open("DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile)
        rs = XLSDB.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Do While Not rs.EOF
            ' The driver names a worksheet "Name$"; the import routines add the "$" themselves.
            SheetName = rs.Fields("TABLE_NAME").Value
            If SheetName.EndsWith("$") Then ListBox1.Items.Add(SheetName.Substring(0, SheetName.Length - 1))
            rs.MoveNext()
        Loop
        rs.Close()
        XLSDB.Close()
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
        Me.ShowDialog()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, ListBox1.DoubleClick
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Dim Sheet As String = ListBox1.SelectedItem
        Select Case ImportType
            Case DType.Comments
                DataDB.Import_Comments_Excel(Sheet, ExcelFile)
            Case DType.Effort
                DataDB.Import_Effort_Excel(Sheet, ExcelFile)
            Case DType.Ship_Log
                DataDB.Import_ShipLog_Excel(Sheet, ExcelFile)
            Case DType.Environmental
                DataDB.Import_Environmental_Excel(Sheet, ExcelFile)
            Case DType.Visual
                DataDB.Import_Visual_Excel(Sheet, ExcelFile)
            Case DType.Acoustics
                DataDB.Import_Acoustics_Excel(Sheet, ExcelFile)
        End Select
        Me.Close()
    End Sub
End Class
