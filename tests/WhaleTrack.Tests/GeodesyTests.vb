Option Strict Off
Option Explicit On

''' <summary>
''' The geodesy and sighting helpers of SYSMOD, through the code that calls them: the Distance
''' utility (J62), DataDBB.Add_Sighting (J5) and the acoustics record's hydrophone positions (J10).
''' </summary>
Public Class GeodesyTests

    ''' <summary>One degree of latitude on the 6371 km sphere, in km.</summary>
    Private Const DEG_KM As Double = 6371.0 * Math.PI / 180

    <Fact>
    Public Sub DistanceUtility_FillsDistanceBearingAndEndPosition()
        UiHelper.Reset()
        UiHelper.Run(Sub()
                         Dim f As New Distance_Util
                         f.Show()
                         Application.DoEvents()
                         Dim t As DataTable = CType(f.Controls.OfType(Of DataGrid)().First().DataSource, DataView).Table
                         t.Rows.Add(10.0, 20.0, 11.0, 20.0, DBNull.Value, DBNull.Value)
                         t.Rows.Add(0.0, 0.0, 0.0, 1.0, DBNull.Value, DBNull.Value)
                         ' Start, bearing and distance only, below a row with an end position.
                         t.Rows.Add(10.0, 20.0, DBNull.Value, DBNull.Value, 0.0, DEG_KM)
                         f.Controls.OfType(Of Button)().First().PerformClick()
                         Try
                             ' One degree of latitude: about 111.2 km due north (60 nmi).
                             Assert.Equal(111.2, CDbl(t.Rows(0)(5)), 1)
                             Assert.Equal(0.0, CDbl(t.Rows(0)(4)), 3)
                             ' Along the equator: due east.
                             Assert.Equal(90.0, CDbl(t.Rows(1)(4)), 3)
                             Assert.Equal(111.2, CDbl(t.Rows(1)(5)), 1)
                             Assert.Equal(11.0, CDbl(t.Rows(2)(2)), 6)
                             Assert.Equal(20.0, CDbl(t.Rows(2)(3)), 6)
                             Assert.Equal(0.0, CDbl(t.Rows(2)(4)), 6)
                         Finally
                             f.Close()
                         End Try
                     End Sub)
    End Sub

    ''' <summary>
    ''' Hand computation for an eye height h and an angle a below the horizon: the dip of the
    ''' horizon is Sqrt(2h/R) and the line of sight, depressed by b = dip + a, meets the sea where
    ''' h - b D = -D^2/(2R), so D = R (b - Sqrt(b^2 - 2h/R)). Refraction: R/(1 - k) with
    ''' k = 503 P/T^2 (0.0343 - 0.0065) (0.1627 at 20 °C and 1000 hPa).
    ''' </summary>
    Private Shared Function HandRange(ByVal h As Double, ByVal aDeg As Double, ByVal R As Double) As Double
        Dim b As Double = Math.Sqrt(2 * h / R) + aDeg * Math.PI / 180
        Return R * (b - Math.Sqrt(b * b - 2 * h / R))
    End Function

    <Fact>
    Public Sub AddSighting_PlacesSightingFromReticles_WithAndWithoutRefraction()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_geo_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        UiHelper.Reset()
        Try
            UiHelper.Run(Sub()
                             Dim db As New DataDBB
                             Dim file As String = IO.Path.Combine(dir, "data.mdb")
                             db.CreateDataDB(file)
                             db.OpenDataDB(file)
                             Dim d As Date = #6/1/2024#
                             Dim t As Date = #6/1/2024 10:20:30 AM#
                             Dim expect() As Double = {HandRange(10, 0.1, 6371000.0), HandRange(10, 0.1, 6371000.0 / (1 - 503.0 * 1000 / 293.15 ^ 2 * 0.0278))}
                             For i As Integer = 0 To 1
                                 ' Heading 30 plus relative bearing 60: due east from 10N 20W; 1 reticle
                                 ' of 0.1° from 10 m.
                                 Dim g As DataDBB.GeoRtn = db.Add_Sighting(i + 1, d, t, d, t, 10.0, -20.0, 30.0, 12.0, True, "Obs", "Bridge", 10.0F, "Binoculars", 0.1F, "Sperm Whales", "N", 1, 2, 3, "Travel", 1.0F, 60.0F, i = 1, 20.0F, 1000.0F)
                                 Assert.Equal(expect(i) / 1000, g.Dist_Km, 3)
                                 Assert.Equal(90.0, g.Bearing, 6)
                                 Assert.Equal(10.0, g.Latitude, 5)
                                 Assert.Equal(-20.0 + expect(i) / 1000 / DEG_KM / Math.Cos(10 * Math.PI / 180), g.Longitude, 5)
                                 Dim s As DataDBB.GeoRtn = db.Visual_GeoInfo(d, "Sperm Whales", i + 1)
                                 Assert.Equal(g.Dist_Km, s.Dist_Km, 6)
                                 Assert.Equal(g.Longitude, s.Longitude, 6)
                             Next
                             Assert.True(expect(1) > expect(0) + 100)
                             db.CloseDataDB()
                         End Sub)
            Assert.Empty(UiHelper.Messages)
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub AddAcoustics_GetAcoustics_KeepsHydrophonePositions()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "wt_geo_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        UiHelper.Reset()
        Try
            UiHelper.Run(Sub()
                             Dim db As New DataDBB
                             Dim file As String = IO.Path.Combine(dir, "data.mdb")
                             db.CreateDataDB(file)
                             db.OpenDataDB(file)
                             Dim a As DataDBB.ACOUST_PARAM
                             a.DateUTC = #6/1/2024# : a.TimeUTC = #6/1/2024 8:00:05 AM#
                             a.DateNow = #6/1/2024# : a.TimeNow = #6/1/2024 10:00:05 AM#
                             a.ContactID = "7" : a.ContactType = "Sperm" : a.CallType = "Click"
                             a.Bearing_Direction = "Both"
                             a.Phones_Number = 3 : a.Phones_Dimensions = 2
                             a.Phones_XYZ = New Single(,) {{0.5F, -12.25F}, {3.1F, 0F}, {-250.75F, 1234.5F}}
                             db.ADD_ACOUSTICS(a)
                             Dim r As DataDBB.ACOUST_PARAM = db.Get_Acoustics(a.DateNow, a.TimeNow, "7", "Sperm")
                             Assert.Equal(New Integer() {2, 1}, New Integer() {UBound(r.Phones_XYZ, 1), UBound(r.Phones_XYZ, 2)})
                             Assert.Equal(a.Phones_XYZ, r.Phones_XYZ)
                             db.CloseDataDB()
                         End Sub)
            Assert.Empty(UiHelper.Messages)
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The published WMM2025 test values at sea level (declination east positive, so the variation
    ''' is its negative): 2025.0 at 80N 0E and 0N 120E, 2027.5 at 80S 240E.
    ''' </summary>
    <Fact>
    Public Sub MagVar_GivesTheWorldMagneticModelDeclination()
        Assert.InRange(SYSMOD.MagVar(80, 0, #1/1/2025#), -1.38, -1.18)
        Assert.InRange(SYSMOD.MagVar(0, 120, #1/1/2025#), 0.06, 0.26)
        Assert.InRange(SYSMOD.MagVar(-80, 240, #7/2/2027#), -68.59, -68.39)
    End Sub

End Class
