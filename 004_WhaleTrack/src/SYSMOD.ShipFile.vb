Option Strict Off
Option Explicit On

Partial Module SYSMOD

    ''' <summary>
    ''' Creates the empty ship track shapefile APPPATH\BIN\SHIP_FILE.shp (with its .shx and .dbf),
    ''' which WhaleTrack_Load makes on first run. It is a point file, one point for each logged ship
    ''' position, with the columns of the point export in DataDBB.Export_Ship_Shp.
    ''' </summary>
    Public Sub NEW_SHIP_FILE()
        Dim ShipShp As New MapWinGIS.Shapefile
        Dim ShipField As MapWinGIS.Field
        Dim FieldNames() As String = {"LEG_ID", "UTC_DATE", "UTC_TIME", "LOCAL_DATE", "LOCAL_TIME", "LATITUDE", "LONGITUDE", "SPEED", "BEARING"}
        Dim n As Integer

        System.IO.Directory.CreateDirectory(APPPATH & "\BIN")
        ShipShp.CreateNew(APPPATH & "\BIN\SHIP_FILE.shp", MapWinGIS.ShpfileType.SHP_POINT)
        ShipShp.StartEditingShapes()
        ShipShp.StartEditingTable()
        For n = 0 To UBound(FieldNames)
            ShipField = New MapWinGIS.Field
            ShipField.Name = FieldNames(n)
            ShipField.Width = 12
            ' LEG_ID is an integer, the dates and times are text and the rest are doubles.
            Select Case n
                Case 0
                    ShipField.Type = MapWinGIS.FieldType.INTEGER_FIELD
                Case 1 To 4
                    ShipField.Type = MapWinGIS.FieldType.STRING_FIELD
                Case Else
                    ShipField.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    ShipField.Precision = 6
            End Select
            ShipShp.EditInsertField(ShipField, n)
        Next
        If ShipShp.StopEditingShapes(True, True) = False Then MsgBox(ShipShp.ErrorMsg(ShipShp.LastErrorCode))
        ShipShp.Close()
    End Sub

End Module
