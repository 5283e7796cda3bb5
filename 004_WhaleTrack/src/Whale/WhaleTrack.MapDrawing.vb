' Draws acoustic contacts, species sightings and estimated points on the AxMap1 map, and lets a
' mouse click act on the nearest drawn acoustic contact. Add_AcousticLines records each acoustic
' drawing in the AHand array, with its own drawing handle. For tracked contacts,
' Update_AcoustTrack joins successive positions into per-contact segments held in TrackHand. The
' mouse-up handler picks the nearest AHand entry and, depending on which mode flag is set, shows
' its details, toggles its track, or changes its point size, colour or symbol, writing edits
' through DataDB before redrawing. Redraws reuse an existing slot by setting MaxArrayHandle to
' that slot's index around the Add_AcousticLines call and restoring it afterwards.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports MapWinGIS
Namespace Whale
Partial Public Class WhaleTrack
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles two jobs on mouse release. After a zoom it stores the new map height as a
    ''' preference. When a mode flag is set, it finds the shown AHand entry nearest the click and
    ''' applies that mode to it.
    ''' </summary>
    Private Sub AxMap1_MouseUpEvent(ByVal sender As Object, ByVal e As AxMapWinGIS._DMapEvents_MouseUpEvent) Handles AxMap1.MouseUpEvent
        Dim ExtentX As Double
        Dim CXt As MapWinGIS.Extents
        Dim SpSelect, i As Integer
        Dim X1, Y1, Z12, Z21 As Double
        Dim PP As DataDBB.ACOUST_PARAM
        Dim OldAco, NewAco As DataDBB.ACOUST_PARAM
        Dim sAcoust As String
        Dim OldMaxArrayHandle As Integer
        Dim temp As MapWinGIS.Image
        If AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn Or AxMap1.CursorMode = MapWinGIS.tkCursorMode.cmZoomOut Then
            ' The map height is measured along the right edge of the view, from the top-right to
            ' the bottom-right corner, with unit "nmi". The result goes both to the MAP_SCALE
            ' preference and to Area.
            CXt = AxMap1.Extents
            With CXt
                ExtentX = Geo_Dist_Between(.xMax, .yMax, .xMax, .yMin, "nmi")
            End With
            SysDB.Edit_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.MAP_SCALE, ExtentX)
            Area = ExtentX
        End If
        ' Only one pass is made per click. Each mode flag is cleared inside its own block after
        ' use, so a mode applies to a single click.
        If IDPoint = True Or PTSizeChange = True Or ToggleTrack = True Or CColor = True Or SymSel = True Then
            If IDPoint = True Then
                CInf = New ContactInfo5
                CInf.Show()
            End If
            ' From here on, runtime errors do not stop the handler, so the later blocks still run
            ' and still clear their flags.
            On Error Resume Next
            ' Converts the click from screen pixels to map coordinates, the same units as the
            ' stored Lat/Long fields.
            AxMap1.PixelToProj(e.x, e.y, X1, Y1)
            SpSelect = 0
            ' 1000000 is the "nothing found" sentinel for the smallest squared distance. SpSelect
            ' stays 0 until a closer entry replaces it, so the blocks below test Z21 against the
            ' sentinel before using SpSelect.
            Z21 = 1000000
            For i = 0 To UBound(AHand)
                If AHand(i).IsShown Then
                    Select Case AHand(i).PSB
                        Case "starboard"
                            ' Distance is squared Euclidean distance in map units, not a ground
                            ' distance. For a click at (-70.0, 42.0) and an entry at (-70.1,
                            ' 42.1), Z12 = 0.01 + 0.01 = 0.02.
                            Z12 = (AHand(i).Long1 - X1) ^ 2 + (AHand(i).Lat1 - Y1) ^ 2
                            If Z12 < Z21 Then
                                Z21 = Z12
                                SpSelect = i
                            End If
                        Case "port" 'lat and long maybe still an old number
                            Z12 = (AHand(i).Long2 - X1) ^ 2 + (AHand(i).Lat2 - Y1) ^ 2
                            If Z12 < Z21 Then
                                Z21 = Z12
                                SpSelect = i
                            End If
                        ' Any bearing other than starboard or port (for example "both") is tested
                        ' at both ends. The entry is chosen if either end is the closest so far.
                        Case Else
                            Z12 = (AHand(i).Long1 - X1) ^ 2 + (AHand(i).Lat1 - Y1) ^ 2
                            If Z12 < Z21 Then
                                Z21 = Z12
                                SpSelect = i
                            End If
                            Z12 = (AHand(i).Long2 - X1) ^ 2 + (AHand(i).Lat2 - Y1) ^ 2
                            If Z12 < Z21 Then
                                Z21 = Z12
                                SpSelect = i
                            End If
                    End Select
                End If
            Next
            If IDPoint = True Then
                ' A new ContactInfo5 window was opened above. It is only filled when a contact was
                ' found and the window is still visible.
                If Z21 <> 1000000 And CInf.Visible = True Then
                    PP = DataDB.Get_Acoustics(AHand(SpSelect).AcoDate, AHand(SpSelect).AcoTime, AHand(SpSelect).ContactID, AHand(SpSelect).ContactType)
                    CInf.Update_AcousticData(PP, Me)
                End If
            End If
            If ToggleTrack = True Then
                If Z21 <> 1000000 Then
                    NewAco = DataDB.Get_Acoustics(AHand(SpSelect).AcoDate, AHand(SpSelect).AcoTime, AHand(SpSelect).ContactID, AHand(SpSelect).ContactType)
                    OldAco = NewAco
                    ' Assigns the negation of Track: the right-hand "NewAco.Track = False" is a
                    ' comparison, so a True value becomes False and False becomes True.
                    NewAco.Track = NewAco.Track = False
                    DataDB.Edit_Acoustics(OldAco, NewAco)
                    ' Rebuilds the whole track for this contact so the toggled record is included
                    ' in, or dropped from, its segments.
                    Update_Redraw_AcoustTrack(NewAco.ContactType, NewAco.ContactID)
                End If
                ToggleTrack = False
            End If
            If PTSizeChange = True Then
                If Z21 <> 1000000 Then
                    OldAco = DataDB.Get_Acoustics(AHand(SpSelect).AcoDate, AHand(SpSelect).AcoTime, AHand(SpSelect).ContactID, AHand(SpSelect).ContactType)
                    ' The current point size is offered as the default. A cancelled box returns
                    ' empty text, which fails IsNumeric and leaves everything unchanged.
                    sAcoust = InputBox("Input new point size:", "Change point size", OldAco.PTSize)
                    If IsNumeric(sAcoust) Then
                        AxMap1.ClearDrawing(AHand(SpSelect).AcoHand)
                        OldMaxArrayHandle = MaxArrayHandle
                        NewAco = OldAco
                        NewAco.PTSize = CInt(sAcoust)
                        DataDB.Edit_Acoustics(OldAco, NewAco)
                        ' Points MaxArrayHandle at the selected slot so Add_AcousticLines, called
                        ' with DONOTRESIZE True, overwrites that entry instead of appending.
                        ' Add_AcousticLines also increments MaxArrayHandle, which is why the saved
                        ' value is put back right after.
                        MaxArrayHandle = SpSelect
                        Add_AcousticLines(NewAco, True)
                        MaxArrayHandle = OldMaxArrayHandle
                        ' Refreshes the grid with today's acoustics table so the edited size shows
                        ' there too.
                        DataGrid6.DataSource = DataDB.Acoustics_Table(False, CStr(Today), "", "").DefaultView
                    End If
                End If
                PTSizeChange = False
            End If
            If CColor = True Then
                ' A cancelled colour dialog changes nothing.
                If Z21 <> 1000000 AndAlso ColorDialog1.ShowDialog() = DialogResult.OK Then
                    NewAco = DataDB.Get_Acoustics(AHand(SpSelect).AcoDate, AHand(SpSelect).AcoTime, AHand(SpSelect).ContactID, AHand(SpSelect).ContactType)

                    ' The colour is stored as an ARGB integer. Add_AcousticLines turns it back
                    ' into a Color and then into a Win32 colour for drawing.
                    NewAco.Color = ColorDialog1.Color.ToArgb
                    DataDB.Change_Acoustics_Color_Single(NewAco.DateNow, NewAco.TimeNow, NewAco.ContactID, NewAco.ContactType, NewAco.Color)

                    AxMap1.ClearDrawing(AHand(SpSelect).AcoHand)
                    OldMaxArrayHandle = MaxArrayHandle

                    ' Same slot-reuse pattern as the point-size change: the selected slot is
                    ' redrawn in place and MaxArrayHandle is restored afterwards.
                    MaxArrayHandle = SpSelect
                    Add_AcousticLines(NewAco, True)
                    MaxArrayHandle = OldMaxArrayHandle

                    DataGrid6.DataSource = DataDB.Acoustics_Table(False, CStr(Today), "", "").DefaultView
                End If
                CColor = False
            End If
            If SymSel = True Then
                If Z21 <> 1000000 Then
                    OldAco = DataDB.Get_Acoustics(AHand(SpSelect).AcoDate, AHand(SpSelect).AcoTime, AHand(SpSelect).ContactID, AHand(SpSelect).ContactType)

                    ' Only .bmp and .jpg files are offered for the symbol image.
                    OpenFileDialog1.Filter = "Bitmap (*.bmp)|*.bmp|Jpeg|*.jpg"
                    If OpenFileDialog1.ShowDialog() = DialogResult.OK AndAlso Not (OpenFileDialog1.FileName = vbNullString) Then
                        temp = New MapWinGIS.Image
                        temp.Open(OpenFileDialog1.FileName)
                        ' The image becomes the user-defined point symbol of the contact's own
                        ' drawing handle, with point size 1. The stored record is not edited here,
                        ' so the symbol is not saved through DataDB.
                        AxMap1.set_UDPointType(AHand(SpSelect).AcoHand, temp)
                        AxMap1.set_ShapeLayerPointSize(AHand(SpSelect).AcoHand, 1)
                        AxMap1.set_ShapeLayerPointType(AHand(SpSelect).AcoHand, MapWinGIS.tkPointType.ptUserDefined)
                    End If
                End If
                SymSel = False
            End If
            ' IDPoint is the one flag cleared here rather than in its own block, because its
            ' window was already opened before the search.
            IDPoint = False
        End If

    End Sub
    ''' <summary>
    ''' Draws one sighting as a radius-4 circle in the species colour and labels it with the
    ''' sighting ID. Red is used when no species is given.
    ''' </summary>
    Private Sub Add_Species_Point(ByVal inLat As Double, ByVal inLong As Double, ByVal inSpecies As String, ByVal inSightingID As Single, Optional ByVal inTravelDir As Double = -999)
        Dim speciesLayerHandle As Long
        Dim SpeciesColor As Color
        SpeciesColor = Color.Red
        On Error Resume Next
        ' The label goes on the map's first layer, while the circle goes into a new spatially
        ' referenced drawing.
        speciesLayerHandle = AxMap1.get_LayerHandle(0)
        AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        If inSpecies <> "" Then
            ' The species colour is read as an ARGB value from the SPECIES parameters of SysDB.
            SpeciesColor = Color.FromArgb(SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.SPECIES, inSpecies))

        End If
        Dim aColor As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(SpeciesColor))

        AxMap1.DrawCircle(inLong, inLat, 4, aColor, False)
        AxMap1.AddLabel(speciesLayerHandle, CStr(inSightingID) & " ", aColor, inLong, inLat, MapWinGIS.tkHJustification.hjLeft)

        If inTravelDir <> -999 Then


        End If
    End Sub


    ''' <summary>
    ''' Marks an estimated position with a size-5 purple point labelled "E" plus a running counter,
    ''' so successive calls give E0, E1, E2 and so on, starting from the current IncEstPts value.
    ''' </summary>
    Private Sub Add_Estimated_Point(ByVal inLat As Double, ByVal inLong As Double)
        Dim speciesLayerHandle As Long
        Dim estimatedColor As Color

        estimatedColor = Color.Purple
        On Error Resume Next
        ' Labels go on layer handle 0 directly, not through get_LayerHandle.
        speciesLayerHandle = 0
        AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

        Dim aColor As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(estimatedColor))

        AxMap1.DrawPoint(inLong, inLat, 5, aColor)
        AxMap1.AddLabel(speciesLayerHandle, "E" & IncEstPts, aColor, inLong, inLat, MapWinGIS.tkHJustification.hjLeft)


        ' Incremented after labelling, so the counter always holds the number for the next point.
        IncEstPts = IncEstPts + 1

    End Sub
    ''' <summary>
    ''' Draws one acoustic record in a new drawing layer and records it in AHand at index
    ''' MaxArrayHandle. By default it grows AHand to take that slot. With DONOTRESIZE True it writes
    ''' into a slot that must already exist, which callers use to redraw an entry in place.
    ''' </summary>
    Private Sub Add_AcousticLines(ByVal inAcousticInfo As DataDBB.ACOUST_PARAM, Optional ByVal DONOTRESIZE As Boolean = False)
        Dim AcousticLinesLayerHandle As Long
        Dim AcousticColor As Color
        Dim ATypeCol As UInt32
        AcousticColor = Color.Red
        On Error Resume Next
        AcousticLinesLayerHandle = AxMap1.get_LayerHandle(0)
        ' Each record gets its own drawing handle, stored in AcoHand, so it can later be cleared
        ' or restyled on its own.
        AcousticLinesLayerHandle = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        If DONOTRESIZE = False Then
            ' MaxArrayHandle is the next free index. With MaxArrayHandle = 3, AHand becomes 0 to
            ' 3, slot 3 is filled, and MaxArrayHandle then becomes 4.
            ReDim Preserve AHand(0 To MaxArrayHandle)
        End If
        With AHand(MaxArrayHandle)
            .AcoDate = inAcousticInfo.DateNow
            .AcoTime = inAcousticInfo.TimeNow
            .ContactType = inAcousticInfo.ContactType
            .ContactID = inAcousticInfo.ContactID
            ' PSB is stored in lower case because the nearest-point search compares it with
            ' "starboard" and "port".
            .PSB = LCase(inAcousticInfo.Bearing_Direction)
            .Lat1 = inAcousticInfo.ContactStarLat
            .Lat2 = inAcousticInfo.ContactPortLat
            .Long1 = inAcousticInfo.ContactStarLong
            .AcoColor = Color.FromArgb(inAcousticInfo.Color)
            .Long2 = inAcousticInfo.ContactPortLong
            .AcoHand = AcousticLinesLayerHandle
            .IsShown = True
        End With
        MaxArrayHandle = MaxArrayHandle + 1

        AcousticColor = Color.FromArgb(inAcousticInfo.Color)
        ATypeCol = Convert.ToUInt32(ColorTranslator.ToWin32(AcousticColor))

        ' This only replaces the stored colour of the entry. The lines drawn below still use
        ' ATypeCol, taken from the record's own colour.
        If DoBColor = True And LCase(inAcousticInfo.Bearing_Direction) = "both" Then
            AHand(MaxArrayHandle - 1).AcoColor = BColor
        End If
        ' With AcousticLines on, bearing lines of width 2 are drawn from the array position to
        ' each contact end. In both branches the contact position itself is drawn as a zero-length
        ' line of width PTSize, which shows as a dot of that size.
        If AcousticLines = True Then

            Select Case LCase(inAcousticInfo.Bearing_Direction)
                Case "starboard"
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ArrayLong, inAcousticInfo.ArrayLat, 2, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.PTSize, ATypeCol)
                Case "port"
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ArrayLong, inAcousticInfo.ArrayLat, 2, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.PTSize, ATypeCol)
                ' Any bearing other than starboard or port draws both sides, matching how the
                ' nearest-point search tests both ends.
                Case Else
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ArrayLong, inAcousticInfo.ArrayLat, 2, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ArrayLong, inAcousticInfo.ArrayLat, 2, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.PTSize, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.PTSize, ATypeCol)
            End Select
        Else
            Select Case LCase(inAcousticInfo.Bearing_Direction)
                Case "starboard"
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.PTSize, ATypeCol)
                Case "port"
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.PTSize, ATypeCol)
                Case Else
                    AxMap1.DrawLine(inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.ContactStarLong, inAcousticInfo.ContactStarLat, inAcousticInfo.PTSize, ATypeCol)
                    AxMap1.DrawLine(inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.ContactPortLong, inAcousticInfo.ContactPortLat, inAcousticInfo.PTSize, ATypeCol)
            End Select
        End If
        ' Tracked records also extend their contact's track, so track segments stay in step with
        ' newly drawn points.
        If inAcousticInfo.Track = True Then
            Update_AcoustTrack(inAcousticInfo)
        End If
    End Sub
    ''' <summary>
    ''' Relabels every AHand entry whose date, time of day, type and ID match OldAco, then redraws
    ''' each one in its own slot under the new type and ID.
    ''' </summary>
    Public Sub ChangeAHANDParam(ByVal ContactType As String, ByVal ContactID As String, ByVal OldAco As DataDBB.ACOUST_PARAM)
        Dim NewLayerHand As Integer
        NewLayerHand = AxMap1.get_LayerHandle(0)
        Dim NewAco As DataDBB.ACOUST_PARAM
        Dim ChgHand As Integer
        ' Every matching entry is changed, not just the first. The time test compares time of day
        ' only.
        For ChgHand = 0 To UBound(AHand)
            If AHand(ChgHand).AcoDate = OldAco.DateNow And AHand(ChgHand).AcoTime.TimeOfDay = OldAco.TimeNow.TimeOfDay And AHand(ChgHand).ContactType = OldAco.ContactType And AHand(ChgHand).ContactID = OldAco.ContactID Then
                AHand(ChgHand).ContactID = ContactID
                AHand(ChgHand).ContactType = ContactType
                AxMap1.ClearDrawing(AHand(ChgHand).AcoHand)
                ' NewLayerHand is reused here only to hold MaxArrayHandle while the slot is
                ' redrawn in place.
                NewLayerHand = MaxArrayHandle
                NewAco = OldAco
                NewAco.ContactType = ContactType
                NewAco.ContactID = ContactID
                MaxArrayHandle = ChgHand
                Add_AcousticLines(NewAco, True)
                MaxArrayHandle = NewLayerHand
            End If
        Next

    End Sub
    ''' <summary>
    ''' Clears the drawing of every segment in every track. The TrackHand entries and their IsShown
    ''' flags are left as they were.
    ''' </summary>
    Private Sub Clear_All_Tracks()
        Dim i, j As Integer
        For i = 0 To UBound(TrackHand)
            For j = 0 To UBound(TrackHand(i).Hand)
                AxMap1.ClearDrawing(TrackHand(i).Hand(j).AcoHand)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds one contact's track from today's stored records and then hides segments that are
    ''' too old in all tracks. N records give N-1 segments. With three records, segment 0 joins
    ''' record 0 to 1 and segment 1 joins record 1 to 2.
    ''' </summary>
    Private Sub Update_Redraw_AcoustTrack(ByVal inContactType As String, ByVal inContactID As String)
        Dim Track_SightingInfo() As DataDBB.ACOUST_PARAM
        Dim i, j As Integer
        Dim j1 As Date
        Dim i1 As Date
        Dim CTypeCol As Color = Color.Red
        CTypeCol = Get_Contact_Color(inContactType, inContactID)
        Dim ATypeCol As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(CTypeCol))
        Dim z1 As Integer

        For i = 0 To UBound(TrackHand)
            If TrackHand(i).ContactID = inContactID And TrackHand(i).ContactType = inContactType Then
                For z1 = 0 To UBound(TrackHand(i).Hand)
                    ' Old segment drawings are removed first so that no stale segment stays on the
                    ' map after the rebuild.
                    AxMap1.ClearDrawing(TrackHand(i).Hand(z1).AcoHand)
                Next

                Track_SightingInfo = DataDB.Get_AcousticsMultiple(Today.ToString(), inContactID, inContactType, True)
                ReDim Preserve TrackHand(i).Hand(0 To UBound(Track_SightingInfo))

                ' With fewer than two records there is no segment to draw. Leaving the loop still
                ' falls through to the age check below.
                If UBound(Track_SightingInfo) <= 0 Then
                    Exit For
                End If


                ReDim TrackHand(i).Hand(0 To UBound(Track_SightingInfo) - 1)
                Dim z12, z13, z14 As Integer
                For z12 = 0 To UBound(Track_SightingInfo) - 1
                    With TrackHand(i).Hand(z12)
                        z13 = i
                        z14 = z12
                        ' Each segment takes its date and time from its later record, so the age
                        ' check below judges a segment by its newest end. Type, ID, bearing and
                        ' colour come from the earlier record.
                        TrackHand(z13).Hand(z14).AcoDate = Track_SightingInfo(z12 + 1).DateNow
                        TrackHand(z13).Hand(z14).AcoTime = Track_SightingInfo(z12 + 1).TimeNow
                        TrackHand(z13).Hand(z14).ContactType = Track_SightingInfo(z12).ContactType
                        TrackHand(z13).Hand(z14).ContactID = Track_SightingInfo(z12).ContactID
                        TrackHand(z13).Hand(z14).PSB = LCase(Track_SightingInfo(z12).Bearing_Direction)
                        ' TrackPort decides which side of an ambiguous bearing the track follows,
                        ' separately for each end of the segment.
                        If Track_SightingInfo(z12).TrackPort = True Then
                            TrackHand(z13).Hand(z14).Lat1 = Track_SightingInfo(z12).ContactPortLat
                            TrackHand(z13).Hand(z14).Long1 = Track_SightingInfo(z12).ContactPortLong
                        Else
                            TrackHand(z13).Hand(z14).Lat1 = Track_SightingInfo(z12).ContactStarLat
                            TrackHand(z13).Hand(z14).Long1 = Track_SightingInfo(z12).ContactStarLong
                        End If
                        If Track_SightingInfo(z12 + 1).TrackPort = True Then
                            TrackHand(z13).Hand(z14).Lat2 = Track_SightingInfo(z12 + 1).ContactPortLat
                            TrackHand(z13).Hand(z14).Long2 = Track_SightingInfo(z12 + 1).ContactPortLong
                        Else
                            TrackHand(z13).Hand(z14).Lat2 = Track_SightingInfo(z12 + 1).ContactStarLat
                            TrackHand(z13).Hand(z14).Long2 = Track_SightingInfo(z12 + 1).ContactStarLong
                        End If
                        TrackHand(z13).Hand(z14).AcoColor = Color.FromArgb(Track_SightingInfo(z12).Color)
                        TrackHand(z13).Hand(z14).AcoHand = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
                        ATypeCol = Convert.ToUInt32(ColorTranslator.ToWin32(TrackHand(z13).Hand(z14).AcoColor))
                        TrackHand(z13).Hand(z14).IsShown = True
                        ' Track segments are drawn dotted at width 2, in the colour of the
                        ' segment's earlier record.
                        AxMap1.set_ShapeLineStipple(TrackHand(z13).Hand(z14).AcoHand, 0, MapWinGIS.tkLineStipple.lsDotted)
                        AxMap1.DrawLine(TrackHand(z13).Hand(z14).Long1, TrackHand(z13).Hand(z14).Lat1, TrackHand(z13).Hand(z14).Long2, TrackHand(z13).Hand(z14).Lat2, 2, ATypeCol)
                    End With
                Next
                ' Only the first TrackHand entry matching the contact is rebuilt.
                Exit For
            End If
        Next


' Cut-off is the current time of day minus AcoustLineTime. At 14:30:00 with 00:20:00 the cut-off
' is 14:10:00, and a segment at 14:05:00 is hidden. Before AcoustLineTime has passed in the day
' the cut-off is midnight.
TimeComparison:
        For i = 0 To UBound(TrackHand)
            For j = 0 To UBound(TrackHand(i).Hand)
                If TrackHand(i).Hand(j).AcoDate = Today Then
                    ' Both times are turned into "HH:mm:ss" text and back into Date values, so the
                    ' comparison ignores the calendar date.
                    i1 = Format(TrackHand(i).Hand(j).AcoTime, "HH:mm:ss")
                    j1 = Format(DateTime.FromOADate(Math.Max(0, TimeOfDay.ToOADate - AcoustLineTime.ToOADate)), "HH:mm:ss")
                    If j1 > i1 Then
                        If TrackHand(i).Hand(j).IsShown Then
                            AxMap1.ClearDrawing(TrackHand(i).Hand(j).AcoHand)
                            TrackHand(i).Hand(j).IsShown = False
                        End If
                    End If
                ElseIf Format(TimeOfDay, "HH:mm:ss") > Format(AcoustLineTime, "HH:mm:ss") Then
                    If TrackHand(i).Hand(j).IsShown Then
                        AxMap1.ClearDrawing(TrackHand(i).Hand(j).AcoHand)
                        TrackHand(i).Hand(j).IsShown = False
                    End If
                End If
            Next
        Next




    End Sub

    ''' <summary>
    ''' Adds the newest tracked position of a contact to its TrackHand entry and draws the joining
    ''' segment. The first position starts a new entry with no line, the second completes segment 0,
    ''' and each later one appends a segment starting where the previous one ended.
    ''' </summary>
    Private Sub Update_AcoustTrack(ByVal inAcos As DataDBB.ACOUST_PARAM)
        Dim NewHand, OldHand As Integer
        Dim AddTrack As Boolean
        AddTrack = False
        Dim CTypeCol As Color = Color.Red
        Dim Alay As Long
        ' If no track exists for the contact yet, this first-layer handle is what the new entry's
        ' AcoHand receives.
        Alay = AxMap1.get_LayerHandle(0)
        CTypeCol = Get_Contact_Color(inAcos.ContactType, inAcos.ContactID)
        Dim ATypeCol As UInt32 = Convert.ToUInt32(ColorTranslator.ToWin32(CTypeCol))
        For NewHand = 0 To UBound(TrackHand) 'which track
            If TrackHand(NewHand).ContactType = inAcos.ContactType And TrackHand(NewHand).ContactID = inAcos.ContactID Then 'add track to hand map tracking
                AddTrack = True
                Alay = AxMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
                ' A Lat2 of -999 marks a track holding only its start point, so this position
                ' becomes the end of segment 0 instead of a new segment.
                If TrackHand(NewHand).Hand(0).Lat2 = -999 Then
                    OldHand = 0
                    With TrackHand(NewHand).Hand(0)
                        .AcoDate = inAcos.DateNow
                        .AcoTime = inAcos.TimeNow
                        .ContactType = inAcos.ContactType
                        .ContactID = inAcos.ContactID
                        .PSB = LCase(inAcos.Bearing_Direction)
                        If inAcos.TrackPort = True Then
                            .Lat2 = inAcos.ContactPortLat
                            .Long2 = inAcos.ContactPortLong
                        Else
                            .Lat2 = inAcos.ContactStarLat
                            .Long2 = inAcos.ContactStarLong
                        End If
                        .AcoColor = Color.FromArgb(inAcos.Color)
                        ATypeCol = Convert.ToUInt32(ColorTranslator.ToWin32(.AcoColor))
                        .AcoHand = Alay
                        .IsShown = True
                        ' A latitude equal to Nothing, which is 0 for Double, skips drawing, so a
                        ' point exactly on latitude 0 is stored but never drawn.
                        If Not (.Lat1 = Nothing) And Not (.Lat2 = Nothing) Then
                            AxMap1.DrawLine(.Long1, .Lat1, .Long2, .Lat2, 2, ATypeCol)
                        End If
                    End With 'track the last two handles so when a new handle is added then move them up and add new
                Else
                    OldHand = UBound(TrackHand(NewHand).Hand)
                    ReDim Preserve TrackHand(NewHand).Hand(0 To OldHand + 1)
                    With TrackHand(NewHand).Hand(OldHand + 1)
                        .AcoDate = inAcos.DateNow
                        .AcoTime = inAcos.TimeNow
                        .ContactType = inAcos.ContactType
                        .ContactID = inAcos.ContactID
                        .PSB = LCase(inAcos.Bearing_Direction)
                        ' Each appended segment starts at the previous segment's end, which keeps
                        ' the track continuous.
                        .Lat1 = TrackHand(NewHand).Hand(OldHand).Lat2
                        .Long1 = TrackHand(NewHand).Hand(OldHand).Long2
                        If inAcos.TrackPort = True Then
                            .Lat2 = inAcos.ContactPortLat
                            .Long2 = inAcos.ContactPortLong
                        Else
                            .Lat2 = inAcos.ContactStarLat
                            .Long2 = inAcos.ContactStarLong
                        End If
                        .AcoHand = Alay
                        .AcoColor = Color.FromArgb(inAcos.Color)
                        ATypeCol = Convert.ToUInt32(ColorTranslator.ToWin32(.AcoColor))
                        .IsShown = True
                        If Not (.Lat1 = Nothing) And Not (.Lat2 = Nothing) Then
                            AxMap1.DrawLine(.Long1, .Lat1, .Long2, .Lat2, 2, ATypeCol)
                        End If
                    End With
                End If
            End If
        Next
        'Add track to hand map array tracking
        If AddTrack = False Then
            ' This grows an existing TrackHand array, so TrackHand must already be dimensioned
            ' before the first call.
            ReDim Preserve TrackHand(0 To UBound(TrackHand) + 1)
            TrackHand(UBound(TrackHand)).ContactID = inAcos.ContactID
            TrackHand(UBound(TrackHand)).ContactType = inAcos.ContactType
            ReDim TrackHand(UBound(TrackHand)).Hand(0)
            NewHand = UBound(TrackHand)
            OldHand = 0
            With TrackHand(NewHand).Hand(OldHand)
                .AcoDate = inAcos.DateNow
                .AcoTime = inAcos.TimeNow
                .ContactType = inAcos.ContactType
                .ContactID = inAcos.ContactID
                .PSB = LCase(inAcos.Bearing_Direction)
                ' The -999 sentinel tells the next call for this contact to complete this entry
                ' rather than append a new one.
                .Lat2 = -999
                If inAcos.TrackPort = True Then
                    .Lat1 = inAcos.ContactPortLat
                    .Long1 = inAcos.ContactPortLong
                Else
                    .Lat1 = inAcos.ContactStarLat
                    .Long1 = inAcos.ContactStarLong
                End If
                .AcoColor = Color.FromArgb(inAcos.Color)
                ATypeCol = Convert.ToUInt32(ColorTranslator.ToWin32(.AcoColor))
                .AcoHand = Alay
                .IsShown = True
            End With
        End If
    End Sub


End Class
End Namespace
