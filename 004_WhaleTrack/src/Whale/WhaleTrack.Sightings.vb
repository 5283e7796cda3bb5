' Turns one observer's sighting inputs into a distance and a map position, stores sightings, and
' keeps the sightings grid and map in step. The inputs are a reticle reading, a relative bearing,
' eye heights, a visual-aid factor, and temperature and pressure. CalcTempPositions gives a live
' preview whenever the reticle box changes: it gets a distance from RetDistToStation, turns
' CurHead plus the relative bearing into a true bearing, and projects the sighting point with
' Destination. It then measures from today's stored "Tagging Vessel" and "Photo ID" positions to
' that point. Button3_Click_1 checks the form, stores the sighting through DataDB.Add_Sighting,
' reloads DataGrid3, plots the returned point with Add_Species_Point and may send the record to
' clients, while Add_Incoming_VisualData stores and plots a Visual_Data record passed in from
' outside the form. State shared with the rest of the class includes VDataTable, Visual_GEO_Obj
' and the Obj_Info thread.
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Threading
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports ADODB                                    ' need to import 'Microsoft ActiveX Data Objects 2.#' through COM tab.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports StormSource
Imports StormSource.Gps
Imports System.Net.Sockets
Imports System.Web


Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form
    '-------------------------------------------
#Region " Thread Handlers "
    ' Threads

#End Region

    '--------------------------------------------------
#Region " Whale Declares "
    ' *************************************************************
    '  VISUAL SIGHTING DATA
    '*************************************************************

#End Region

#Region " Whale Functions "

    '************************************************
    '  DISPLAY VISUAL AND GPS DATA
    '************************************************
    Private Sub CalcTempPositions()
        Dim ShipEyeHeight As Single = 0.0F
        Dim Refraction As Boolean
        Dim Start_Date As Date
        Dim DistTo As Double
        Dim BearTo As Double
        Dim Dest_Obj As DataDBB.GeoRtn
        Dim Mag_Variation As Double
        Dim ObsEyeHeight As Single = 0.0F
        Dim Temperature As Single
        Dim Pressure As Single

        Dim VisualAid_Correction As Single = 0.0F
        ' These defaults are used unless refraction is on and the temperature and pressure boxes
        ' hold numbers.
        Temperature = 20
        Pressure = 1000

        Dim VesPos As New StormSource.Gps.Position
        Dim CurPos_Temp As New StormSource.Gps.Position         ' Current CALCULATED ('Dest_Obj')

        ' The whole preview runs only when the reticle box holds a number; otherwise the labels
        ' keep whatever the TextChanged handler set.
        If IsNumeric(TextBox38.Text) Then
            ShipEyeHeight = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.SHIP_HEIGHT)
            '-------------------
            ' GET OBSERVER EYE HEIGHT
            If (ComboBox2.Text <> "") Then
                ObsEyeHeight = SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.OBSERVERS, ComboBox2.Text)
            End If
            '-----------------------
            ' GET VISUAL AID CORRECTION FACTOR
            If (ComboBox4.Text <> "") Then
                VisualAid_Correction = SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.VISUAL_AID, ComboBox4.Text)

            End If
            ' A distance needs a nonzero visual-aid factor and a nonzero total eye height; if
            ' either is zero, no label is updated.
            If VisualAid_Correction <> 0 And (ShipEyeHeight + ObsEyeHeight) <> 0 Then
                Refraction = SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.REFRACTION)
                If Refraction Then
                    If IsNumeric(TextBox45.Text) Then
                        Temperature = CSng(TextBox45.Text)
                    End If
                    If IsNumeric(TextBox46.Text) Then
                        Pressure = CSng(TextBox46.Text)
                    End If
                End If

                ' Eye height is ship plus observer height. The result is in metres: it is divided
                ' by 1000 for the km label and for Destination, which takes km.
                DistTo = RetDistToStation(CSng(TextBox38.Text), (ShipEyeHeight + ObsEyeHeight), VisualAid_Correction, Refraction, Temperature, Pressure)

                Label64.Text = "Distance: " & Format(DistTo / 1000, "0.000") & " km"

                ' A position needs a numeric relative bearing and a GPS fix; without them only the
                ' distance label changes.
                If IsNumeric(TextBox37.Text) AndAlso GpsReceiver.IsFixObtained Then

                    Start_Date = Today
                    ' Variation is taken at the vessel's own fix for today's date and is added
                    ' below to both support-vessel bearings.
                    Mag_Variation = MagVar(GpsReceiver.Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, Start_Date)

                    '-----------------------
                    ' CALCULATE DESTINATION - (USING 'BearTo' Calculated, above, from  'CurHead'
                    BearTo = CurHead + CDbl(TextBox37.Text)

                    ' Wraps the sum into 0 to 360 with one correction each way, e.g. heading 350
                    ' plus relative 30 gives 380 and then 20, and heading 10 plus relative -30
                    ' gives -20 and then 340.
                    If BearTo >= 360.0# Then
                        BearTo = BearTo - 360.0#
                    End If

                    If BearTo < 0 Then
                        BearTo = 360.0# + BearTo
                    End If

                    Label86.Text = "Bearing: " & Format(BearTo, "000.0")
                    ' Destination takes its distance in km.
                    Dest_Obj = Destination(GpsReceiver.Position.Latitude.DecimalDegrees, GpsReceiver.Position.Longitude.DecimalDegrees, BearTo, (DistTo / 1000))

                    ' The raw Double values are shown without formatting, unlike the distance and
                    ' bearing labels.
                    Label83.Text = "Latitude: " & Dest_Obj.Latitude
                    Label84.Text = "Longitude: " & Dest_Obj.Longitude
                    ' CurPos_Temp holds the projected sighting point, which is the target of both
                    ' distance and bearing measurements below.
                    With CurPos_Temp

                        .Latitude.DecimalDegrees = Dest_Obj.Latitude
                        .Longitude.DecimalDegrees = Dest_Obj.Longitude
                    End With
                    '---------------
                    ' GET TAGGING VESSEL
                    Dim DistBearResult As Double
                    Dim RelBearResult As Double
                    Dim Bear_True As Double
                    Dim D_Obj As DataDBB.GeoRtn
                    Dim DT_Result As StormSource.Gps.Distance
                    Dim TrueBear As StormSource.Gps.Bearing
                    ' Today's entry named "Tagging Vessel" with ID 1.0 supplies the position;
                    ' Button10 stores that same name and ID, so a sighting logged there is what
                    ' this lookup finds.
                    D_Obj = DataDB.Visual_GeoInfo(Today(), "Tagging Vessel", 1.0)
                    With VesPos
                        .Latitude.DecimalDegrees = D_Obj.Latitude
                        .Longitude.DecimalDegrees = D_Obj.Longitude
                    End With

                    ' Distance is measured from the support vessel to the sighting point, so the
                    ' result reads as seen from the vessel.
                    DT_Result = StormSource.Gps.Position.DistanceTo(VesPos, CurPos_Temp)

                    DistBearResult = DT_Result.ToKilometers.Value

                    TrueBear = StormSource.Gps.Position.InitialBearingTo(VesPos, CurPos_Temp)
                    RelBearResult = TrueBear.DecimalDegrees

                    ' Adds the variation and wraps once into 0 to 360, e.g. 355 plus 8 gives 363
                    ' and then 3. Format "000" rounds to whole degrees, so 359.6 shows as "360".
                    Bear_True = RelBearResult + Mag_Variation
                    If Bear_True < 0 Then
                        Bear_True = Bear_True + 360.0
                    End If
                    If Bear_True >= 360 Then
                        Bear_True = Bear_True - 360
                    End If

                    Label17.Text = "Tagging: " & Format(DistBearResult, "0.0") & " km " & Format(Bear_True, "000") & "°"
                    ' Label68 is hidden once a tagging line has been written.
                    Label68.Visible = False
                    '----------------
                    ' GET PHOTO ID POSITION AND CALC DISTANCE
                    D_Obj = DataDB.Visual_GeoInfo(Today(), "Photo ID", 1.0)
                    ' VesPos is reused for the Photo ID entry, found the same way with ID 1.0, and
                    ' the steps repeat as for the tagging vessel.
                    With VesPos
                        .Latitude.DecimalDegrees = D_Obj.Latitude
                        .Longitude.DecimalDegrees = D_Obj.Longitude
                    End With

                    DistBearResult = StormSource.Gps.Position.DistanceTo(VesPos, CurPos_Temp).ToKilometers.Value
                    TrueBear = StormSource.Gps.Position.InitialBearingTo(VesPos, CurPos_Temp)
                    RelBearResult = TrueBear.DecimalDegrees

                    Bear_True = RelBearResult + Mag_Variation
                    If Bear_True < 0 Then
                        Bear_True = Bear_True + 360.0
                    End If
                    If Bear_True >= 360 Then
                        Bear_True = Bear_True - 360
                    End If

                    Label85.Text = "Photo ID: " & Format(DistBearResult, "0.0") & " km " & Format(Bear_True, "000") & "°"

                End If
            End If
        End If
    End Sub

    '************************************************************
    '   ADD VISUAL INFO TO GUI
    '************************************************************

    Private Sub TextBox38_TextChanged_1(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles TextBox38.TextChanged
        ' The placeholder is set first, so an old distance does not stay visible when the new text
        ' is not numeric or a factor is zero.
        Label64.Text = "Distance: -.--- km"
        Call CalcTempPositions()

    End Sub

    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        ' Picking a sighting from ComboBox9 refreshes Visual_GEO_Obj through GetVObjectInfo.
        GetVObjectInfo()

    End Sub
    ''' <summary>
    ''' Splits the combo text on spaces: the last token is the ID and the earlier tokens are joined
    ''' again with single spaces as the name, e.g. "Tagging Vessel 1" gives the name "Tagging
    ''' Vessel" and the ID 1. If the last token is not numeric, Visual_GEO_Obj is left as it was.
    ''' </summary>
    Private Sub GetVObjectInfo()
        '******************************************************
        'Check DATABASE and display Visual OBJECT Info
        '******************************************************
        Dim X As Integer
        Dim TempStr2 As String
        Dim ObjName As String
        Dim Temp As String()
        If ComboBox9.Text <> "" Then

            '****************************************************************
            Temp = Split(ComboBox9.Text, " ")
            ObjName = Temp(UBound(Temp))
            For X = 0 To UBound(Temp) - 1
                If TempStr2 = "" Then
                    TempStr2 = TempStr2 & Temp(X)
                Else
                    TempStr2 = TempStr2 & " " & Temp(X)
                End If
            Next
            '******************************************************************************
            If IsNumeric(ObjName) Then
                Visual_GEO_Obj = DataDB.Visual_GeoInfo(Today(), TempStr2, CSng(ObjName))

            End If

        End If
    End Sub
    ''' <summary>
    ''' The observer name is filled from the chosen location only when no name has been entered yet.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        If ComboBox2.Text = "" Then
            ComboBox2.Text = GetBeobactName(ComboBox3.Text)
        End If
    End Sub
    ''' <summary>
    ''' CheckBox3 and CheckBox4 behave as a pair: checking one fills the observer from its caption
    ''' and unchecks the other. Unchecking leaves the name as it is.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If sender.checked = True Then
            ComboBox2.Text = GetBeobactName(sender.Text)
            CheckBox4.Checked = False
        End If
    End Sub
    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If sender.checked = True Then
            ComboBox2.Text = GetBeobactName(sender.Text)
            CheckBox3.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The menu items and the grid's double-click lead to the same edit and delete routines as the
    ''' keyboard.
    ''' </summary>
    Private Sub MenuItem54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem54.Click
        Call Edit_Visual_Grid()
    End Sub

    Private Sub MenuItem55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click
        Call Delete_Visual_Grid()
    End Sub

    Private Sub DataGrid3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid3.DoubleClick
        Call Edit_Visual_Grid()
    End Sub
    ''' <summary>
    ''' Delete removes the current row only when the grid reports a row index of zero or more.
    ''' </summary>
    Private Sub DataGrid3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid3.KeyDown
        Dim rownum As Integer
        rownum = DataGrid3.CurrentRowIndex
        If rownum >= 0 Then
            Select Case e.KeyData
                Case Keys.Delete
                    Call Delete_Visual_Grid()

            End Select

        End If


    End Sub

    ''' <summary>
    ''' Identifies the selected sighting by the grid's first four columns (column 0 as a date,
    ''' column 1 as a time, column 3 as text, column 2 as a number) and loads it into a new
    ''' Edit_Visual form, which is handed this form.
    ''' </summary>
    Private Sub Edit_Visual_Grid()
        Dim X As Integer
        X = DataGrid3.CurrentRowIndex

        If X >= 0 Then
            Dim Edit_VisualForm As New Edit_Visual()
            Dim Visual_Data_SINGLE As DataDBB.Visual_Data
            '**********************************************
            ' GET VISUAL INFO
            Visual_Data_SINGLE = DataDB.Get_VisualData(CDate(DataGrid3.Item(X, 0)), CDate(DataGrid3.Item(X, 1)), CStr(DataGrid3.Item(X, 3)), CSng(DataGrid3.Item(X, 2)))

            Edit_VisualForm.Update_VisualData(Visual_Data_SINGLE)
            Edit_VisualForm.Set_ACTIVEWHALE(Me)

        End If
    End Sub
    Private Sub Delete_Visual_Grid()
        Dim X As Integer

        X = DataGrid3.CurrentRowIndex
        If X >= 0 Then
            ' Uses the same four-column key as the edit path, then rebinds the grid to today's
            ' table; this binds the table itself, while the other refreshes bind its DefaultView.
            DataDB.Delete_Visual(CDate(DataGrid3.Item(X, 0)), CDate(DataGrid3.Item(X, 1)), CStr(DataGrid3.Item(X, 3)), CSng(DataGrid3.Item(X, 2)))
            DataGrid3.DataSource = DataDB.Visual_DataTable(Today, "", "")
        End If
    End Sub
    ''' <summary>
    ''' Replots every sighting stored for today, skipping records with a zero distance; -999 marks a
    ''' record whose travel direction is not numeric.
    ''' </summary>
    Private Sub UpdateAllDaySightings()

        Dim Cur_Bearing As Double = -999
        '*****************************************************
        ' Need to Get ALL DayCusps!
        Dim V_Data() As DataDBB.Visual_Data = DataDB.Get_VisualData_ALL(Today, "", -999)

        Dim X As Integer
        For X = 0 To UBound(V_Data)
            If V_Data(X).Distance_km <> 0 Then
                Cur_Bearing = -999
                If IsNumeric(V_Data(X).Travel_Direction) Then
                    ' Travel direction is relative to the vessel heading, e.g. heading 300 plus 90
                    ' gives 390 and then 30.
                    Cur_Bearing = V_Data(X).Bearing_Vessel + CDbl(V_Data(X).Travel_Direction)
                    If Cur_Bearing >= 360 Then
                        Cur_Bearing = Cur_Bearing - 360
                    End If
                    If Cur_Bearing < 0 Then
                        Cur_Bearing = 360 + Cur_Bearing
                    End If
                End If
                Add_Species_Point(V_Data(X).Latitude_Sighting, V_Data(X).Longitude_Sighting, V_Data(X).Species, V_Data(X).Sighting_ID, Cur_Bearing)

            End If
        Next

    End Sub


    ''' <summary>
    ''' The quick buttons preset the species and save through Button3_Click_1. For the two support
    ''' vessels they also set the ID to 1, which is the ID CalcTempPositions looks up.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ComboBox8.Text = "Sperm Whales"
        Button3_Click_1(sender, e)
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ComboBox8.Text = "Tagging Vessel"
        TextBox36.Text = CStr(1)
        Button3_Click_1(sender, e)
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ComboBox8.Text = "Photo ID"
        TextBox36.Text = CStr(1)
        Button3_Click_1(sender, e)
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: bearing, reticles, ID, visual aid, species, ship height,
    ''' position, heading and date/time. Any failure exits before anything is written.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '************************************************************
        '   ADD VISUAL INFO TO DATABASE
        '************************************************************
        Dim NextRow As Integer
        Dim Obs_EyeHeight As Single = 0.0F
        '----------------------------
        ' READ INPUT VISUAL SIGHTING DATA AND STORE IN DATABASE


        If ComboBox2.Text <> "" Then
            Obs_EyeHeight = SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.OBSERVERS, ComboBox2.Text)
        End If

        If IsNumeric(TextBox37.Text) = False Then
            MsgBox("Please input bearing!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If
        If IsNumeric(TextBox38.Text) = False Then
            MsgBox("Please input reticles!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If
        If IsNumeric(TextBox36.Text) = False Then
            MsgBox("Please input Sighting ID!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If
        Dim Temperature As Single
        Dim Pressure As Single
        Dim Sighting_ID As Single
        Dim Vessel_Height As Single
        Dim Travel_Dir As Double

        Dim GroupSize_Min As Integer
        Dim GroupSize_Best As Integer
        Dim GroupSize_Max As Integer
        Dim V_Data As DataDBB.Visual_Data

        Dim SightingTime As Date
        Dim LatVesselPos As Double
        Dim LongVesselPos As Double
        Dim Ves_Bearing As Double
        Dim Speed_Vessel As Double
        Dim Geo_Result As DataDBB.GeoRtn
        Dim A_Param As Single
        '**************************************************
        ' GET VISUAL AID FACTOR
        If ComboBox4.Text <> "" Then
            A_Param = SysDB.Get_SINGLE_PARA(SysDBB.PARA_TYPE.VISUAL_AID, ComboBox4.Text)
            ' A visual aid whose factor is zero ends the save without any message.
            If A_Param = 0 Then
                Exit Sub
            End If
        Else
            MsgBox("Visual aid must be specified!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If
        If ComboBox8.Text = "" Then
            MsgBox("Please input species!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If
        Vessel_Height = SysDB.Get_PREFS_SINGLE(SysDBB.PREFS_TYPE_SINGLE.SHIP_HEIGHT)

        If Vessel_Height = 0 Then
            MsgBox("Ship height must be specified", MsgBoxStyle.OKOnly)
            Exit Sub
        End If

        ' A group size box that is not numeric stores -1; CInt rounds to even, so "2.5" becomes 2.
        If IsNumeric(TextBox41.Text) Then
            GroupSize_Min = CInt(TextBox41.Text)
        Else
            GroupSize_Min = -1
        End If
        If IsNumeric(TextBox40.Text) Then
            GroupSize_Best = CInt(TextBox40.Text)
        Else
            GroupSize_Best = -1
        End If
        If IsNumeric(TextBox39.Text) Then
            GroupSize_Max = CInt(TextBox39.Text)
        Else
            GroupSize_Max = -1
        End If


        ' -999 marks values not given; speed stays -999 when its box is empty, while the heading
        ' is always replaced because it is required.
        Ves_Bearing = -999
        Speed_Vessel = -999
        Temperature = 20
        Pressure = 1000
        If IsNumeric(TextBox49.Text) = False Or IsNumeric(TextBox48.Text) = False Then
            MsgBox("Invalid ship Lat and/or Long!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If

        LatVesselPos = CDbl(TextBox49.Text)
        LongVesselPos = CDbl(TextBox48.Text)
        If IsNumeric(TextBox44.Text) = False Then
            MsgBox("Invalid Vessel Heading!", MsgBoxStyle.OKOnly)
            Exit Sub
        Else
            Ves_Bearing = CDbl(TextBox44.Text)
        End If
        If IsNumeric(TextBox47.Text) = True Then

            Speed_Vessel = CDbl(TextBox47.Text)
        End If
        ' READ REFRACTION CORRECTION FACTOR
        If IsNumeric(TextBox45.Text) Then
            Temperature = CSng(TextBox45.Text)
        End If
        If IsNumeric(TextBox46.Text) Then
            Pressure = CSng(TextBox46.Text)
        End If
        If IsDate(TextBox42.Text) = True And IsDate(TextBox43.Text) = True Then
            ' Joins date and time by adding OLE Automation values: a time-only string parses onto
            ' day zero, so "12:00" adds 0.5, which is noon on the entered date.
            SightingTime = Date.FromOADate(CDate(TextBox42.Text).ToOADate + CDate(TextBox43.Text).ToOADate)
        Else
            MsgBox("Invalid Date and/or Time!", MsgBoxStyle.OKOnly)
            Exit Sub
        End If

        Sighting_ID = CSng(TextBox36.Text)
        ' GET VISUAL SIGHTING DATA
        V_Data.Sighting_ID = Sighting_ID
        ' ToUniversalTime treats the unspecified-kind local entry as local time, so the UTC fields
        ' depend on the machine's time zone.
        V_Data.UTCDate = SightingTime.ToUniversalTime.Date
        V_Data.UTCTime = SightingTime.ToUniversalTime
        V_Data.LocalDate = SightingTime.Date
        V_Data.LocalTime = SightingTime
        V_Data.Latitude_Vessel = LatVesselPos
        V_Data.Longitude_Vessel = LongVesselPos
        V_Data.Bearing_Vessel = Ves_Bearing
        V_Data.Speed_Vessel = Speed_Vessel
        ' V_Data is built only to be sent to clients; it holds the same values passed to
        ' Add_Sighting below.
        V_Data.Status_Effort = CheckBox5.Checked
        V_Data.ObserverName = ComboBox2.Text
        V_Data.ObserverLoc = ComboBox3.Text
        If CheckBox3.Checked Then
            V_Data.ObserverLoc = CheckBox3.Text
        End If
        ' When both location check boxes are set, CheckBox4's caption wins because it is applied
        ' last.
        If CheckBox4.Checked Then
            V_Data.ObserverLoc = CheckBox4.Text
        End If
        V_Data.EyeHeight = (Vessel_Height + Obs_EyeHeight)
        V_Data.VisualAid = ComboBox4.Text
        V_Data.Conv_Factor = A_Param

        V_Data.Species = ComboBox8.Text

        V_Data.GroupSizeMin = GroupSize_Min
        V_Data.GroupSizeBest = GroupSize_Best
        V_Data.GroupSizeMax = GroupSize_Max
        V_Data.Behavior = ComboBox5.Text
        V_Data.Reticles = CSng(TextBox38.Text)
        V_Data.Bearing_Relative = CSng(TextBox37.Text)
        V_Data.Travel_Direction = ComboBox6.Text
        V_Data.Temperature = Temperature
        V_Data.Pressure = Pressure

        ' Add_Sighting returns the computed sighting position used for plotting. The refraction
        ' flag is read from preferences when the record is written.
        Geo_Result = DataDB.Add_Sighting(Sighting_ID, SightingTime.ToUniversalTime.Date, SightingTime.ToUniversalTime, SightingTime.Date, SightingTime, LatVesselPos, LongVesselPos, Ves_Bearing, _
                    Speed_Vessel, CheckBox5.Checked, ComboBox2.Text, ComboBox3.Text, (Vessel_Height + Obs_EyeHeight), ComboBox4.Text, A_Param, ComboBox8.Text, ComboBox6.Text, _
                    GroupSize_Min, GroupSize_Best, GroupSize_Max, ComboBox5.Text, CSng(TextBox38.Text), CSng(TextBox37.Text), SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.REFRACTION), Temperature, Pressure)
        ' The selected row is remembered before the reload, and the selection moves one row past
        ' it, to an existing row only (an empty grid's CurrentRowIndex is 0 in Mono, not -1).
        NextRow = DataGrid3.CurrentRowIndex

        VDataTable = DataDB.Visual_DataTable(Today, "", "")

        DataGrid3.DataSource = VDataTable.DefaultView
        If (NextRow + 1) < VDataTable.Rows.Count Then
            DataGrid3.Select(NextRow + 1)
            DataGrid3.CurrentRowIndex = NextRow + 1
        End If
        Travel_Dir = -999
        If IsNumeric(ComboBox6.Text) Then

            ' Travel direction in ComboBox6 is relative to the heading in TextBox44; the result
            ' wraps the same way as in CalcTempPositions.
            Travel_Dir = CDbl(TextBox44.Text) + CDbl(ComboBox6.Text)
            If Travel_Dir >= 360 Then
                Travel_Dir = Travel_Dir - 360
            End If
            If Travel_Dir < 0 Then
                Travel_Dir = 360 + Travel_Dir
            End If
        End If
        Add_Species_Point(Geo_Result.Latitude, Geo_Result.Longitude, ComboBox8.Text, Sighting_ID, Travel_Dir)
        ' The Obj_Info thread is started here only if it is not already running.
        If VDataTable.Rows.Count >= 0 And Obj_Info.IsAlive = False Then
            Obj_Info.Start()
        End If

        ' With CheckBox10 checked the ID moves on by one, e.g. "3" becomes "4", ready for the next
        ' sighting.
        If IsNumeric(TextBox36.Text) = True And CheckBox10.Checked = True Then
            TextBox36.Text = CStr(CDbl(TextBox36.Text) + 1)
        End If
        ' Clearing the reticle box raises its TextChanged handler, which resets the distance label
        ' through CalcTempPositions.
        TextBox38.Text = Nothing
        TextBox37.Text = Nothing
        ComboBox5.Text = Nothing
        ComboBox6.Text = Nothing
        ComboBox2.Text = Nothing
        ComboBox3.Text = Nothing
        TextBox45.Text = Nothing
        TextBox46.Text = Nothing
        ' The sighting ID list is rebuilt so that ComboBox9 includes the new entry.
        DataDB.Visual_ComboSightingIDs(ComboBox9, Today)

        '*******************************************************
        ' PASS VISUAL DATA TO SERVER
        '************************************************
        If SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.AUTO_OUTPUT) Then
            ' V_Data was filled before the form was cleared, so clearing the boxes does not change
            ' what is sent.
            SClient.Send_Visual_To_Clients(V_Data)
        End If

        '-------------------------------------------------
        ' FINISH
        ComboBox2.Text = ""
        ' Both location check boxes are cleared for the next entry; the observer name combo was
        ' already blanked above.
        CheckBox3.Checked = False
        CheckBox4.Checked = False


    End Sub
    ''' <summary>
    ''' Stores, plots and shows a record passed in as a Visual_Data. Unlike the local save, it
    ''' leaves the form inputs alone and does not send the record on; the refraction flag comes from
    ''' local preferences, not from the record.
    ''' </summary>
    Public Function Add_Incoming_VisualData(ByVal inVData As DataDBB.Visual_Data)

        Dim Geo_Result As DataDBB.GeoRtn

        Dim Cur_Bearing As Double = -999
        Geo_Result = DataDB.Add_Sighting(inVData.Sighting_ID, inVData.UTCDate, inVData.UTCTime, inVData.LocalDate, inVData.LocalTime, inVData.Latitude_Vessel, inVData.Longitude_Vessel, inVData.Bearing_Vessel, _
                                                        inVData.Speed_Vessel, inVData.Status_Effort, inVData.ObserverName, inVData.ObserverLoc, inVData.EyeHeight, _
                                                        inVData.VisualAid, inVData.Conv_Factor, inVData.Species, inVData.Travel_Direction, inVData.GroupSizeMin, inVData.GroupSizeBest, _
                                                        inVData.GroupSizeMax, inVData.Behavior, inVData.Reticles, inVData.Bearing_Relative, SysDB.Get_PREFS_BOOLEAN(SysDBB.PREFS_TYPE_BOOLEAN.REFRACTION), inVData.Temperature, inVData.Pressure)

        If IsNumeric(inVData.Travel_Direction) Then
            Cur_Bearing = inVData.Bearing_Vessel + CDbl(inVData.Travel_Direction)
            If Cur_Bearing >= 360 Then
                Cur_Bearing = Cur_Bearing - 360
            End If
            If Cur_Bearing < 0 Then
                Cur_Bearing = 360 + Cur_Bearing
            End If
        End If
        Add_Species_Point(Geo_Result.Latitude, Geo_Result.Longitude, inVData.Species, inVData.Sighting_ID, Cur_Bearing)

        VDataTable = DataDB.Visual_DataTable(Today, "", "")
        ' A failure while binding the grid is written to ListBox2 instead of being raised to the
        ' caller.
        Try
            DataGrid3.DataSource = VDataTable.DefaultView
        Catch ex As Exception
            ListBox2.Items.Add(ex.ToString)
        End Try


    End Function
    ''' <summary>
    ''' Reloads today's table and rebinds the grid, keeping the earlier row index so the selection
    ''' can be moved afterwards.
    ''' </summary>
    Private Sub UPDATE_VTABLE()
        Dim xrow As Integer
        xrow = DataGrid3.CurrentRowIndex
        VDataTable = DataDB.Visual_DataTable(Today, "", "")
        DataGrid3.DataSource = VDataTable.DefaultView
        ' The selection moves to the previous row only when the earlier index was 1 to 5 (a
        ' negative row is a no-op in .NET's DataGrid but throws in Mono's).
        If xrow <= 5 And xrow >= 1 Then
            DataGrid3.CurrentRowIndex = xrow - 1
        End If
    End Sub
#End Region

End Class

End Namespace
