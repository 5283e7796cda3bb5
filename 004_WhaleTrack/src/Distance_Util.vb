' A coordinate calculator form that keeps one six-column table of doubles (start latitude and
' longitude, end latitude and longitude, bearing, distance) in the field dt and shows it in
' DataGrid1 through a DataView. Load builds the table and binds it, and Button1 then walks every
' row. A row with both points filled gets a km distance and a bearing. A row with a start point,
' bearing and distance gets its end point. Ctrl+V in the grid fills cells from clipboard CSV,
' adding rows as needed, so pasted rows are ready for Button1.
Partial Public Class Distance_Util
    Private TypeDist As String  'km, mi, nmi
    Private dt As New Data.DataTable

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Distance_Util_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGrid1.DataSource = DataTable()
    End Sub
    ''' <summary>
    ''' Replaces dt with a new empty table on each call. Whatever view this returns must stay bound
    ''' to the grid, since Button1 and the paste handler count rows and columns in dt while reading
    ''' and writing cells through DataGrid1.
    ''' </summary>
    Private Function DataTable(Optional ByVal INI As Boolean = True) As System.Collections.ICollection
        dt = New Data.DataTable
        dt.Columns.Add(New DataColumn("Latitude (Start)", GetType(System.Double)))
        dt.Columns.Add(New DataColumn("Longitude (Start)", GetType(System.Double)))
        dt.Columns.Add(New DataColumn("Latitude (End)", GetType(System.Double)))
        dt.Columns.Add(New DataColumn("Longitude (End)", GetType(System.Double)))
        dt.Columns.Add(New DataColumn("Bearing", GetType(System.Double)))
        dt.Columns.Add(New DataColumn("Distance", GetType(System.Double)))

        Return New Data.DataView(dt)

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ilc As Integer = 0
        Dim x1, y1, x2, y2 As Double
        Dim bear, dist As Double

        Dim b1, l1, b2, l2 As String
        Dim bg, ld As String
        Dim typed As String
        ' ilc is 0, so every row in dt is processed.
        For il As Integer = ilc To dt.Rows.Count - 1

            ' Each row is read afresh; an empty cell must not keep the row above's value.
            b1 = Nothing : l1 = Nothing : b2 = Nothing : l2 = Nothing : bg = Nothing : ld = Nothing
            ' DataGrid1.Item takes (row, column); columns 0–3 are the two points, 4 is bearing and
            ' 5 is distance.
            If Not (IsDBNull(DataGrid1.Item(il, 0))) Then
                b1 = DataGrid1.Item(il, 0)
            End If
            If Not (IsDBNull(DataGrid1.Item(il, 1))) Then
                l1 = DataGrid1.Item(il, 1)
            End If
            If Not (IsDBNull(DataGrid1.Item(il, 2))) Then
                b2 = DataGrid1.Item(il, 2)
            End If
            If Not (IsDBNull(DataGrid1.Item(il, 3))) Then
                l2 = DataGrid1.Item(il, 3)
            End If
            ' Distance and bearing are read before either branch runs, so a row with both points
            ' still has its old column 5 and 4 values here.
            If Not (IsDBNull(DataGrid1.Item(il, 5))) Then
                ld = DataGrid1.Item(il, 5)
            End If
            If Not (IsDBNull(DataGrid1.Item(il, 4))) Then
                bg = DataGrid1.Item(il, 4)
            End If
            'distance
            If Not IsNothing(b1) And IsNumeric(b1) And Not IsNothing(l1) And IsNumeric(l1) Then

                'km
                If Not IsNothing(b2) And IsNumeric(b2) And Not IsNothing(l2) And IsNumeric(l2) Then

                    y1 = CDbl(l1)
                    x1 = CDbl(b1)
                    y2 = CDbl(l2)
                    x2 = CDbl(b2)
                    typed = "km"
                    ' Geo_Dist_Between takes longitude before latitude for each point. The km
                    ' result is the only distance written back to the grid.
                    dist = Geo_Dist_Between(y1, x1, y2, x2, typed)
                    DataGrid1.Item(il, 5) = dist
                    'nmiles
                    y1 = CDbl(l1)
                    x1 = CDbl(b1)
                    y2 = CDbl(l2)
                    x2 = CDbl(b2)
                    typed = "nmi"
                    ' The nautical-mile distance is not stored; it is only passed to Bearing
                    ' below.
                    dist = Geo_Dist_Between(y1, x1, y2, x2, typed)

                    'bearing
                    x1 = CDbl(b1)
                    x2 = CDbl(b2)
                    y1 = CDbl(l1)
                    y2 = CDbl(l2)
                    ' Bearing takes both latitudes first, then both longitudes, which differs from
                    ' the argument order of Geo_Dist_Between.
                    bear = Bearing(x1, x2, y1, y2, dist)
                    DataGrid1.Item(il, 4) = bear
                ElseIf Not IsNothing(ld) And IsNumeric(ld) And Not IsNothing(bg) And IsNumeric(bg) Then
                    ' In this branch y holds latitude and x longitude, the reverse of the first
                    ' branch.
                    y1 = CDbl(b1)
                    x1 = CDbl(l1)
                    bear = CDbl(bg)
                    dist = CDbl(ld)
                    Dim Clc As DataDBB.GeoRtn
                    Clc = Destination(y1, x1, bear, dist)

                    ld = CStr(dist)
                    bg = CStr(bear)
                    l1 = CStr(x1)
                    b1 = CStr(y1)
                    DataGrid1.Item(il, 2) = Clc.Latitude
                    DataGrid1.Item(il, 3) = Clc.Longitude
                End If

            End If

        Next

    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        ' Starts one row above the current one because p1 is incremented before each pasted line
        ' is written.
        Dim p1 As Integer = DataGrid1.CurrentRowIndex - 1
        Dim p2 As Integer = DataGrid1.CurrentCell.ColumnNumber
        Dim l As Integer
        Dim ctl As Integer
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.V
                    Dim iData As IDataObject = System.Windows.Forms.Clipboard.GetDataObject()
                    If Not iData Is Nothing Then
                        If (iData.GetDataPresent(DataFormats.CommaSeparatedValue)) Then
                            Dim sr As New System.IO.StreamReader(CType(iData.GetData(DataFormats.CommaSeparatedValue), System.IO.Stream))
                            Dim c() As Char = {Chr(44)}
                            If dt.Columns.Count <= 0 Then
                                dt.Columns.Add()
                            End If
                            ' Each clipboard line fills the next grid row, and its comma-separated
                            ' fields fill columns rightward from the current column. For example,
                            ' with the cursor at row 2, column 1, the text "10,20,x" puts 10 in
                            ' column 1 and 20 in column 2, while column 3 is left unchanged.
                            While sr.Peek > 0
                                ctl = 0
                                Dim st As String = sr.ReadLine()
                                Dim stArr As Array = st.Split(c)
                                l = p2
                                p1 += 1
                                ' Lines go to consecutive rows, so appending a single row is
                                ' enough to keep the target row within the table.
                                If p1 >= dt.Rows.Count Then
                                    Dim r As DataRow = dt.NewRow()
                                    dt.Rows.Add(r)
                                End If
                                For i As Integer = 0 To stArr.GetUpperBound(0)
                                    ' Fields beyond the last column are dropped.
                                    If l >= dt.Columns.Count Then
                                        Exit For
                                    End If
                                    ' Non-numeric fields leave the existing cell as it is, but l
                                    ' still advances so the next fields stay aligned.
                                    If IsNumeric(stArr.GetValue(i)) Then
                                        DataGrid1.Item(p1, l) = stArr.GetValue(i)
                                    End If
                                    l += 1
                                Next
                            End While

                            sr.Close()
                        End If
                    End If

            End Select

        End If
    End Sub
End Class
