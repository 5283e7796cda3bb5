' Shows a MapWinGIS map with shapefile base layers and overlays of acoustic contacts, visual
' sightings and the ship's track, filtered by the date, type and ID chosen in three list boxes. On
' load, the lists are filled from DataDB, the base layers are drawn, and then the overlays.
' Choosing a date narrows the type and ID lists, choosing a type narrows the ID list, and every
' choice redraws. UpdatePlots rebuilds each checked overlay and keeps its drawing handle in a
' class field, so the check box handlers can clear one overlay without touching the others. A
' button saves a snapshot of the visible map.
Imports System.IO

Public Class View_Sightings
#Region "Class Variables"
    ''' <summary>
    ''' Drawing handle of the visual sightings overlay, set in UpdatePlots; its labels are attached
    ''' to this handle, so both UpdatePlots and the CheckBox2 handler clear them through it.
    ''' </summary>
    Private VisualHandle As Long
    ''' <summary>
    ''' Drawing handle of the acoustic overlay, set in UpdatePlots and used by the CheckBox1 handler
    ''' to clear that overlay alone.
    ''' </summary>
    Private AcousticHandle As Long
    ''' <summary>
    ''' Drawing handle of the ship track overlay, set in UpdatePlots only when at least two
    ''' positions exist, and used by the CheckBox3 handler.
    ''' </summary>
    Private ShipHandle As Long
#End Region

#Region "Routines"
    Private Sub View_Sightings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AxMap1.SerialNumber = "YOUR-MAPWINGIS-SERIAL"
        ' Passing empty filters fills the lists with every date, type and ID; base layers are
        ' added before the overlays are drawn on top.
        DataDB.List_All_Dates(ListBox1)
        DataDB.List_Types(ListBox2, "")
        DataDB.List_All_IDS(ListBox3, "", "")

        Show_GISLayers()
        UpdatePlots()
    End Sub
    ''' <summary>
    ''' Returns True after reporting a shapefile that fails to open, and False once every listed
    ''' layer is added; layer colours, labels and gradients come from per-file settings in SysDB.
    ''' </summary>
    Public Function Show_GISLayers() As Boolean
        On Error GoTo L0
        Dim strMessage, LayerName As String
        Dim LayerHandle As Long
        Dim TempColor As Color
        Dim n, p, q, FeatureIndex, ColorScheme As Integer
        Dim CBreak As MapWinGIS.ShapefileColorBreak
        Dim CScheme As MapWinGIS.ShapefileColorScheme
        Dim shpA As MapWinGIS.Shapefile
        Dim MapList() As String

        ' The background preference is stored as an ARGB integer.
        TempColor = Color.FromArgb(SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.MAP_BACKGROUND))
        AxMap1.CtlBackColor = TempColor


        MapList = SysDB.GET_SELECT_MAPS()

        ' Clearing first keeps repeated calls from stacking duplicate layers.
        AxMap1.RemoveAllLayers()
        For n = 0 To UBound(MapList)
            shpA = New MapWinGIS.Shapefile
            ' Entries that are Nothing or empty are skipped.
            If Not IsNothing(MapList(n)) And MapList(n) <> "" Then
                If Not shpA.Open(MapList(n)) Then
                    strMessage = shpA.get_ErrorMsg(shpA.LastErrorCode)
                    MsgBox("The file, " + MapList(n) + " failed to open for the following reason:" + vbCrLf + strMessage, MsgBoxStyle.Critical)
                    ' Returning here stops the loop, so later maps are not loaded, while layers
                    ' already added stay on the map.
                    Return True
                End If

                LayerHandle = AxMap1.AddLayer(shpA, True)
                TempColor = Color.FromArgb(SysDB.GET_MAP_LINE_COLOR(MapList(n)))
                ' ToWin32 packs the colour as 0x00BBGGRR, the layout MapWinGIS colour properties
                ' take; for example, pure red (255,0,0) becomes 255.
                AxMap1.set_ShapeLayerLineColor(LayerHandle, Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(TempColor)))
                TempColor = Color.FromArgb(SysDB.GET_MAP_FILL_COLOR(MapList(n)))
                AxMap1.set_ShapeLayerFillColor(LayerHandle, Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(TempColor)))

                ' A field index of -1 means no labels; otherwise each shape gets that field's
                ' value in black, left-justified at the lower-left corner of its extent.
                FeatureIndex = SysDB.GET_MAP_FEATURE(MapList(n))
                If (FeatureIndex > -1) Then
                    Dim strDispValue As String
                    For q = 0 To shpA.NumShapes - 1
                        strDispValue = shpA.CellValue(FeatureIndex, q)
                        AxMap1.AddLabel(LayerHandle, strDispValue, Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(Color.Black)), shpA.Shape(q).Extents.xMin, shpA.Shape(q).Extents.yMin, MapWinGIS.tkHJustification.hjLeft)
                    Next
                End If

                ' A field index of -1 means no colour scheme; otherwise the field's minimum and
                ' maximum over all shapes set the range of a single gradient break.
                ColorScheme = SysDB.GET_MAP_COLOR_SCHEME(MapList(n))
                If (ColorScheme > -1) Then
                    CScheme = New MapWinGIS.ShapefileColorScheme
                    Dim tempmax, tempmin As Double
                    Dim strDispValue As String
                    ' Both bounds are seeded from shape 0; for values 3, 10 and 7 the scan ends
                    ' with tempmin 3 and tempmax 10.
                    tempmax = shpA.CellValue(ColorScheme, 0)
                    tempmin = shpA.CellValue(ColorScheme, 0)
                    For p = 0 To shpA.NumShapes - 1
                        If shpA.CellValue(ColorScheme, p) < tempmin Then
                            tempmin = shpA.CellValue(ColorScheme, p)
                        End If
                        If shpA.CellValue(ColorScheme, p) > tempmax Then
                            tempmax = shpA.CellValue(ColorScheme, p)
                        End If
                    Next
                    With CScheme
                        .LayerHandle = LayerHandle
                        .FieldIndex = ColorScheme
                    End With
                    CBreak = New MapWinGIS.ShapefileColorBreak
                    CBreak.Caption = "TEMPP"


                    TempColor = Color.FromArgb(SysDB.GET_MAP_START_COLOR(MapList(n)))
                    CBreak.StartColor = Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(TempColor))
                    TempColor = Color.FromArgb(SysDB.GET_MAP_END_COLOR(MapList(n)))
                    CBreak.EndColor = Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(TempColor))
                    CBreak.StartValue = tempmin
                    CBreak.EndValue = tempmax
                    ' The single break runs from the start colour at the minimum to the end colour
                    ' at the maximum.
                    CScheme.Add(CBreak)
                    AxMap1.ApplyLegendColors(CScheme)

                End If
            End If
        Next
        Return (False)

' Any runtime error jumps here, and the function ends with the Boolean default, False.
L0:
    End Function

    ''' <summary>
    ''' A new date limits the types to that date and the IDs to that date with no type filter; the
    ''' selected item's text is read late-bound through sender.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        DataDB.List_Types(ListBox2, sender.text)
        DataDB.List_All_IDS(ListBox3, sender.text, "")

        UpdatePlots()

    End Sub
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' IDs are limited by both the current date and the chosen type.
        DataDB.List_All_IDS(ListBox3, ListBox1.SelectedItem, sender.text)

        UpdatePlots()
    End Sub
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        UpdatePlots()
    End Sub
    ''' <summary>
    ''' Rebuilds every checked overlay from the current list selections; clearing all drawings first
    ''' means unchecked overlays stay hidden.
    ''' </summary>
    Private Sub UpdatePlots()
        Dim Histo, Line As Boolean
        Dim PlotColor As System.Drawing.Color
        Dim BGRCOLOR As UInt32
        Dim TRDS() As DataDBB.Visual_Data
        Dim ACTVS() As DataDBB.ACOUST_PARAM
        Dim lat1, lat2, long1, long2 As Double
        Dim ACTVS2() As DataDBB.ACOUST_PARAM
        Dim ACTVSIDS() As DataDBB.Acoustic_UniIDs
        Dim n, m, q As Integer
        Dim TSP() As DataDBB.Ship_Pos
        Dim time As Integer
        ' When set, each acoustic contact also gets a bearing line from the array position;
        ' otherwise only contact dots are drawn.
        Line = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.ACOUSTIC_LINES)
        PlotColor = Color.Red

        ' From here on, a failing query or draw call moves to the next statement instead of ending
        ' the routine, so one bad record does not stop the rest.
        On Error Resume Next
        AxMap1.ClearDrawings()
        ' Visual labels are not removed by ClearDrawings, so they are cleared separately through
        ' their stored handle.
        AxMap1.ClearLabels(VisualHandle)
        If CheckBox1.Checked Then
            AcousticHandle = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
            BGRCOLOR = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(PlotColor))

            ' The argument order here is date, ID, type, while Get_VisualData_ALL takes date,
            ' type, ID.
            ACTVS = DataDB.Get_AcousticsMultiple(ListBox1.SelectedItem, ListBox3.SelectedItem, ListBox2.SelectedItem, False)
            For n = 0 To UBound(ACTVS)
                m = n
                ' Each record carries its own ARGB colour, which replaces the red set above.
                BGRCOLOR = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(Color.FromArgb(ACTVS(m).Color)))
                If Line Then
                    ' The match ignores case; "starboard" or "port" draws that side only, and any
                    ' other value draws both the starboard and port positions.
                    Select Case LCase(ACTVS(m).Bearing_Direction)
                        Case "starboard"
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ArrayLong, ACTVS(m).ArrayLat, 2, BGRCOLOR)
                            ' A line from a point to itself with width PTSize draws a dot of that
                            ' size at the contact.
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).PTSize, BGRCOLOR)
                        Case "port"
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ArrayLong, ACTVS(m).ArrayLat, 2, BGRCOLOR)
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).PTSize, BGRCOLOR)
                        Case Else
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ArrayLong, ACTVS(m).ArrayLat, 2, BGRCOLOR)
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ArrayLong, ACTVS(m).ArrayLat, 2, BGRCOLOR)
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).PTSize, BGRCOLOR)
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).PTSize, BGRCOLOR)
                    End Select
                Else
                    Select Case LCase(ACTVS(m).Bearing_Direction)
                        Case "starboard"
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).PTSize, BGRCOLOR)
                        Case "port"
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).PTSize, BGRCOLOR)
                        Case Else
                            AxMap1.DrawLine(ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).ContactStarLong, ACTVS(m).ContactStarLat, ACTVS(m).PTSize, BGRCOLOR)
                            AxMap1.DrawLine(ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).ContactPortLong, ACTVS(m).ContactPortLat, ACTVS(m).PTSize, BGRCOLOR)
                    End Select

                End If
            Next


            ' Track pass: for each unique contact that matches every non-empty filter, its
            ' positions are fetched with the last argument True and joined in order.
            ACTVSIDS = DataDB.Get_AcousticsUniIDS_Tracks(ListBox1.SelectedItem)
            For n = 0 To UBound(ACTVSIDS)
                ' An unselected list gives Nothing, which VB compares as equal to "", so a missing
                ' selection acts as no filter.
                If ACTVSIDS(n).ContactDate = ListBox1.SelectedItem Or ListBox1.SelectedItem = "" Then
                    If ACTVSIDS(n).ContactID = ListBox3.SelectedItem Or ListBox3.SelectedItem = "" Then
                        If ACTVSIDS(n).ContactType = ListBox2.SelectedItem Or ListBox2.SelectedItem = "" Then

                            ACTVS2 = DataDB.Get_AcousticsMultiple(CStr(ACTVSIDS(n).ContactDate), ACTVSIDS(n).ContactID, ACTVSIDS(n).ContactType, True)
                            ' At least two records are needed for a segment; records 0, 1 and 2
                            ' give segments 0→1 and 1→2.
                            If UBound(ACTVS2) > 0 Then
                                For m = 1 To UBound(ACTVS2)
                                    ' TrackPort of the later record chooses the side for both
                                    ' endpoints, so each segment stays on one side of the array.
                                    If ACTVS2(m).TrackPort Then
                                        lat1 = ACTVS2(m - 1).ContactPortLat
                                        long1 = ACTVS2(m - 1).ContactPortLong
                                    Else
                                        lat1 = ACTVS2(m - 1).ContactStarLat
                                        long1 = ACTVS2(m - 1).ContactStarLong
                                    End If
                                    If ACTVS2(m).TrackPort Then
                                        lat2 = ACTVS2(m).ContactPortLat
                                        long2 = ACTVS2(m).ContactPortLong
                                    Else
                                        lat2 = ACTVS2(m).ContactStarLat
                                        long2 = ACTVS2(m).ContactStarLong
                                    End If
                                    ' Each segment takes the colour of its later record.
                                    BGRCOLOR = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(Color.FromArgb(ACTVS2(m).Color)))
                                    AxMap1.DrawLine(long1, lat1, long2, lat2, 2, BGRCOLOR)
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        End If

        If CheckBox2.Checked Then
            ' The query uses the date, type and ID selections, so an empty selection is passed
            ' through as is.
            TRDS = DataDB.Get_VisualData_ALL(ListBox1.SelectedItem, ListBox2.SelectedItem, ListBox3.SelectedItem)
            VisualHandle = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

            For n = 0 To UBound(TRDS)
                m = n
                ' A record with no species keeps the previous colour, which is red for the first
                ' record.
                If TRDS(m).Species <> "" Then PlotColor = Color.FromArgb(SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.SPECIES, TRDS(m).Species))
                BGRCOLOR = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(PlotColor))
                AxMap1.DrawPoint(TRDS(m).Longitude_Sighting, TRDS(m).Latitude_Sighting, 5, BGRCOLOR)
                ' The label shows the sighting ID centred on the point and is attached to
                ' VisualHandle so it can be cleared with the overlay.
                AxMap1.AddLabel(VisualHandle, CStr(TRDS(m).Sighting_ID), BGRCOLOR, TRDS(m).Longitude_Sighting, TRDS(m).Latitude_Sighting, MapWinGIS.tkHJustification.hjCenter)

                If CDbl(TRDS(m).Travel_Direction) <> -999 Then
                End If
            Next
        End If

        If CheckBox3.Checked Then
            Dim BGRCOLOR2 As UInt32
            BGRCOLOR2 = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(Color.Yellow))
            BGRCOLOR = System.Convert.ToUInt32(System.Drawing.ColorTranslator.ToWin32(Color.Red))
            ' Only the date filter applies to ship positions.
            TSP = DataDB.Get_Ship_Positions(ListBox1.SelectedItem)
            ' The gap limit is 1.5 times the log interval; an interval of 60 gives 90 seconds.
            time = SysDB.Get_PREFS_INTEGER(SysDBB.PREFS_TYPE_INTEGER.SHIP_LOG_TIME) * 1.5
            If UBound(TSP) > 0 Then
                ShipHandle = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
                For n = 1 To UBound(TSP)
                    m = n

                    ' Segments join only consecutive fixes on the same leg; a zero in the previous
                    ' latitude or the current longitude skips the pair.
                    If TSP(m - 1).LEGID = TSP(m).LEGID Then
                        If TSP(m - 1).Latitude <> 0 And TSP(m).Longitude <> 0 Then
                            ' Both times are converted to seconds since midnight; 10:00:00 gives
                            ' 36000 and 10:01:30 gives 36090, a 90-second gap that is drawn when
                            ' the limit is 90.
                            If (TSP(m).LocalTime.Hour * 3600 + TSP(m).LocalTime.Minute * 60 + TSP(m).LocalTime.Second) - (TSP(m - 1).LocalTime.Hour * 3600 + TSP(m - 1).LocalTime.Minute * 60 + TSP(m - 1).LocalTime.Second) <= time Then
                                ' Fixes are drawn as yellow points joined by red lines of width 3;
                                ' a fix in the middle of a run is drawn twice.
                                AxMap1.DrawPoint(TSP(m - 1).Longitude, TSP(m - 1).Latitude, 5, BGRCOLOR2)
                                AxMap1.DrawPoint(TSP(m).Longitude, TSP(m).Latitude, 5, BGRCOLOR2)
                                AxMap1.DrawLine(TSP(m - 1).Longitude, TSP(m - 1).Latitude, TSP(m).Longitude, TSP(m).Latitude, 3, BGRCOLOR)
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Unchecking removes only the visual drawing and its labels, and checking rebuilds all
    ''' overlays through UpdatePlots.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Not CheckBox2.Checked Then
            AxMap1.ClearDrawing(VisualHandle)
            AxMap1.ClearLabels(VisualHandle)
        Else
            UpdatePlots()
        End If
    End Sub
    ''' <summary>
    ''' The acoustic overlay is cleared by its own handle; checking the box again redraws
    ''' everything.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not CheckBox1.Checked Then
            AxMap1.ClearDrawing(AcousticHandle)
            AxMap1.ClearLabels(AcousticHandle)
        Else
            UpdatePlots()
        End If
    End Sub
    ''' <summary>
    ''' The ship track has no labels, so only its drawing is cleared.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If Not CheckBox3.Checked Then
            AxMap1.ClearDrawing(ShipHandle)
        Else
            UpdatePlots()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim exts As MapWinGIS.Extents
        Dim i As New MapWinGIS.Image
        ' The snapshot covers the current view and is taken before the dialog opens.
        exts = AxMap1.Extents
        i = AxMap1.SnapShot(exts)

        SaveFileDialog1.Filter = "GIF (*.gif)|*.gif|Bitmap (*.bmp)|*.bmp"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        If SaveFileDialog1.FileName = Nothing Then
            Exit Sub
        Else
            ' An existing file is refused rather than overwritten.
            If File.Exists(SaveFileDialog1.FileName) = True Then
                MsgBox("File Already Exists!")
                Exit Sub
            End If
            ' FilterIndex is 1-based and follows the order of the filter string: 1 is GIF, 2 is
            ' bitmap.
            Select Case SaveFileDialog1.FilterIndex
                Case 1 'GIF
                    i.Save(SaveFileDialog1.FileName, False, MapWinGIS.ImageType.GIF_FILE, Nothing)
                Case 2 'Bitmap image
                    i.Save(SaveFileDialog1.FileName, False, MapWinGIS.ImageType.BITMAP_FILE, Nothing)
            End Select
        End If
    End Sub
    Private Sub ReSize1_PreResize(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As System.Int32, ByRef NewLeft As System.Int32, ByRef NewWidth As System.Int32, ByRef NewHeight As System.Int32, ByRef NewFontSize As System.Single, ByRef IgnoreControl As System.Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
        ' The resize control scales fonts with the form; this caps the result at 12 points.
        If NewFontSize > 12 Then
            'limit the font to 12
            NewFontSize = 12
        End If
    End Sub
#End Region

End Class
