Option Strict Off
Option Explicit On

Partial Module SYSMOD

    ''' <summary>
    ''' Mean earth radius in km; one degree of latitude is then about 111.2 km, or 60 nautical miles.
    ''' </summary>
    Private Const EARTH_KM As Double = 6371.0
    Private Const KM_PER_NMI As Double = 1.852

    Public Function ConvertDecToRad(ByVal inDeg As Double) As Double
        Return inDeg * Math.PI / 180.0
    End Function

    Private Function RadToDeg(ByVal inRad As Double) As Double
        Return inRad * 180.0 / Math.PI
    End Function

    ''' <summary>
    ''' The point reached on the sphere from a start position along a true bearing (degrees) over
    ''' a distance in km. The bearing and distance are returned with it.
    ''' </summary>
    Public Function Destination(ByVal inLat As Double, ByVal inLong As Double, ByVal inBearing As Double, ByVal inDistKm As Double) As DataDBB.GeoRtn
        Dim Rtn As DataDBB.GeoRtn
        Dim lat1 As Double = ConvertDecToRad(inLat)
        Dim brg As Double = ConvertDecToRad(inBearing)
        Dim d As Double = inDistKm / EARTH_KM
        Dim lat2 As Double = Math.Asin(Math.Sin(lat1) * Math.Cos(d) + Math.Cos(lat1) * Math.Sin(d) * Math.Cos(brg))
        Dim dLon As Double = Math.Atan2(Math.Sin(brg) * Math.Sin(d) * Math.Cos(lat1), Math.Cos(d) - Math.Sin(lat1) * Math.Sin(lat2))
        Rtn.Latitude = RadToDeg(lat2)
        ' Longitude is brought back into -180 to 180.
        Rtn.Longitude = inLong + RadToDeg(dLon)
        If Rtn.Longitude > 180 Then Rtn.Longitude -= 360
        If Rtn.Longitude < -180 Then Rtn.Longitude += 360
        Rtn.Bearing = inBearing
        Rtn.Dist_Km = inDistKm
        Return Rtn
    End Function

    ''' <summary>
    ''' Great-circle distance between two points, longitude before latitude for each, in "km" or
    ''' "nmi".
    ''' </summary>
    Public Function Geo_Dist_Between(ByVal inLong1 As Double, ByVal inLat1 As Double, ByVal inLong2 As Double, ByVal inLat2 As Double, ByVal inUnits As String) As Double
        Dim lat1 As Double = ConvertDecToRad(inLat1)
        Dim lat2 As Double = ConvertDecToRad(inLat2)
        Dim sLat As Double = Math.Sin((lat2 - lat1) / 2)
        Dim sLon As Double = Math.Sin(ConvertDecToRad(inLong2 - inLong1) / 2)
        Dim a As Double = sLat * sLat + Math.Cos(lat1) * Math.Cos(lat2) * sLon * sLon
        Dim km As Double = 2 * EARTH_KM * Math.Asin(Math.Min(1.0, Math.Sqrt(a)))
        If LCase(inUnits) = "nmi" Then Return km / KM_PER_NMI
        Return km
    End Function

    ''' <summary>
    ''' Initial true bearing (0 to 360) from point 1 to point 2, from both latitudes, both
    ''' longitudes and the distance between them in nautical miles.
    ''' </summary>
    Public Function Bearing(ByVal inLat1 As Double, ByVal inLat2 As Double, ByVal inLong1 As Double, ByVal inLong2 As Double, ByVal inDistNmi As Double) As Double
        Dim lat1 As Double = ConvertDecToRad(inLat1)
        Dim lat2 As Double = ConvertDecToRad(inLat2)
        Dim d As Double = inDistNmi * KM_PER_NMI / EARTH_KM
        If d = 0 Then Return 0
        If Math.Cos(lat1) < 0.0000000001 Then
            ' From a pole every way is south, or north.
            If inLat1 > 0 Then Return 180
            Return 0
        End If
        Dim c As Double = (Math.Sin(lat2) - Math.Sin(lat1) * Math.Cos(d)) / (Math.Sin(d) * Math.Cos(lat1))
        Dim brg As Double = RadToDeg(Math.Acos(Math.Max(-1.0, Math.Min(1.0, c))))
        ' Acos gives 0 to 180; a point to the west lies on the other half.
        If Math.Sin(ConvertDecToRad(inLong2 - inLong1)) < 0 Then brg = 360 - brg
        If brg >= 360 Then brg -= 360
        Return brg
    End Function

    ''' <summary>
    ''' A number of seconds as a time of day (no date part), as CDate("01:30:00") gives; whole days
    ''' are dropped.
    ''' </summary>
    Public Function SecToHMS(ByVal inSeconds As Integer) As Date
        Return New Date(CLng(inSeconds Mod 86400) * TimeSpan.TicksPerSecond)
    End Function

    ''' <summary>
    ''' Bearing in degrees of the Ishmael X/Y position, X to starboard and Y ahead: 0 ahead, 90
    ''' starboard beam, negative to port (down to -180).
    ''' </summary>
    Public Function XY_BEARING(ByVal inX As Single, ByVal inY As Single) As Double
        Return RadToDeg(Math.Atan2(inX, inY))
    End Function

    ''' <summary>
    ''' Range in km of the Ishmael X/Y position, given in metres.
    ''' </summary>
    Public Function XY_DISTANCE_KM(ByVal inX As Single, ByVal inY As Single) As Double
        Return Math.Sqrt(CDbl(inX) * inX + CDbl(inY) * inY) / 1000.0
    End Function

    ''' <summary>
    ''' Range in metres along the sea surface to an object seen inReticles below the horizon
    ''' (inConv degrees a reticle) from inEyeHeight metres up. The line of sight is depressed by
    ''' the dip of the horizon plus the reticle angle and meets the sphere. With refraction the
    ''' sphere is the effective earth of radius R/(1-k), k = 503 P/T^2 (0.0343 - 0.0065) for
    ''' pressure P in hPa, temperature T in kelvin and the standard lapse rate.
    ''' </summary>
    Public Function RetDistToStation(ByVal inReticles As Single, ByVal inEyeHeight As Single, ByVal inConv As Single, ByVal inRefraction As Boolean, ByVal inTemp As Single, ByVal inPressure As Single) As Double
        Dim R As Double = EARTH_KM * 1000.0
        If inRefraction Then
            Dim TK As Double = inTemp + 273.15
            R = R / (1 - 503.0 * inPressure / (TK * TK) * (0.0343 - 0.0065))
        End If
        Dim h As Double = inEyeHeight
        Dim r0 As Double = R + h
        Dim beta As Double = Math.Acos(R / r0) + ConvertDecToRad(CDbl(inReticles) * inConv)
        ' Nearer root of R^2 = r0^2 + D^2 - 2 r0 D sin(beta), D the slant range.
        Dim s As Double = r0 * Math.Sin(beta)
        Dim D As Double = s - Math.Sqrt(Math.Max(0.0, s * s - h * (2 * R + h)))
        ' The angle at the earth's centre turns the slant range into a surface range.
        Return R * Math.Atan2(D * Math.Cos(beta), r0 - D * Math.Sin(beta))
    End Function

    ''' <summary>
    ''' The sighting position: the binocular range (RetDistToStation) projected from the vessel
    ''' along the true bearing. Dist_Km is that range in km.
    ''' </summary>
    Public Function Binocular_Destination(ByVal inReticles As Single, ByVal inEyeHeight As Single, ByVal inConv As Single, ByVal inTrueBearing As Double, ByVal inVesselLat As Double, ByVal inVesselLong As Double, ByVal inRefraction As Boolean, ByVal inTemp As Single, ByVal inPressure As Single) As DataDBB.GeoRtn
        Dim km As Double = RetDistToStation(inReticles, inEyeHeight, inConv, inRefraction, inTemp, inPressure) / 1000.0
        Return Destination(inVesselLat, inVesselLong, inTrueBearing, km)
    End Function

    ''' <summary>
    ''' Dipole (degree 1) IGRF Gauss coefficients g10, g11, h11 in nT at the five-year epochs from
    ''' 1990, and the secular variation a year after the last one.
    ''' </summary>
    Private ReadOnly IGRF_DIPOLE(,) As Double = { _
        {1990, -29775, -1848, 5406}, {1995, -29692, -1784, 5306}, {2000, -29619.4, -1728.2, 5186.1}, _
        {2005, -29554.63, -1669.05, 5077.99}, {2010, -29496.57, -1586.42, 4944.26}, _
        {2015, -29441.46, -1501.77, 4795.99}, {2020, -29403.41, -1451.37, 4653.35}, _
        {2025, -29350.0, -1410.3, 4545.5}}
    Private ReadOnly IGRF_DIPOLE_SV() As Double = {12.6, 10.0, -21.5}

    ''' <summary>
    ''' Magnetic variation in degrees at a position and date from the geomagnetic dipole, signed to
    ''' be added to a true bearing to give the magnetic one (a westerly declination is positive).
    ''' Dates before 1990 use 1990.
    ''' </summary>
    Public Function MagVar(ByVal inLat As Double, ByVal inLong As Double, ByVal inDate As Date) As Double
        Dim yr As Double = inDate.Year + (inDate.DayOfYear - 1) / If(Date.IsLeapYear(inDate.Year), 366.0, 365.0)
        Dim last As Integer = IGRF_DIPOLE.GetUpperBound(0)
        Dim g(2) As Double
        Dim i, j As Integer
        For j = 0 To 2
            If yr >= IGRF_DIPOLE(last, 0) Then
                g(j) = IGRF_DIPOLE(last, j + 1) + IGRF_DIPOLE_SV(j) * (yr - IGRF_DIPOLE(last, 0))
            Else
                i = Math.Max(0, Math.Min(last - 1, CInt(Math.Floor((yr - IGRF_DIPOLE(0, 0)) / 5))))
                Dim f As Double = Math.Max(0.0, (yr - IGRF_DIPOLE(i, 0)) / 5)
                g(j) = IGRF_DIPOLE(i, j + 1) + f * (IGRF_DIPOLE(i + 1, j + 1) - IGRF_DIPOLE(i, j + 1))
            End If
        Next
        Dim theta As Double = ConvertDecToRad(90 - inLat)
        Dim phi As Double = ConvertDecToRad(inLong)
        ' North (X) and east (Y) components of the dipole field; declination is east of north.
        Dim X As Double = -g(0) * Math.Sin(theta) + (g(1) * Math.Cos(phi) + g(2) * Math.Sin(phi)) * Math.Cos(theta)
        Dim Y As Double = g(1) * Math.Sin(phi) - g(2) * Math.Cos(phi)
        Return -RadToDeg(Math.Atan2(Y, X))
    End Function

    ''' <summary>
    ''' The hydrophone positions as text, phone by phone, values separated by ',' in invariant
    ''' notation (no ';', as the text also travels in ';'-separated network messages). No
    ''' positions give "".
    ''' </summary>
    Public Function Phones_To_String(ByVal inAcoust As DataDBB.ACOUST_PARAM) As String
        If inAcoust.Phones_XYZ Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For p As Integer = 0 To inAcoust.Phones_XYZ.GetUpperBound(0)
            For d As Integer = 0 To inAcoust.Phones_XYZ.GetUpperBound(1)
                If sb.Length > 0 Then sb.Append(",")
                sb.Append(inAcoust.Phones_XYZ(p, d).ToString("R", Globalization.CultureInfo.InvariantCulture))
            Next
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The inverse of Phones_To_String: an array of Phones_Number by Phones_Dimensions, both
    ''' already set in inAcoust, filled phone by phone from the text; missing values stay 0.
    ''' </summary>
    Public Function Phones_To_Array(ByVal inText As String, ByVal inAcoust As DataDBB.ACOUST_PARAM) As Single(,)
        Dim arr(inAcoust.Phones_Number - 1, inAcoust.Phones_Dimensions - 1) As Single
        If inText Is Nothing OrElse inText = "" OrElse inAcoust.Phones_Dimensions <= 0 Then Return arr
        Dim parts() As String = inText.Split(","c)
        For k As Integer = 0 To Math.Min(parts.Length, arr.Length) - 1
            arr(k \ inAcoust.Phones_Dimensions, k Mod inAcoust.Phones_Dimensions) = Single.Parse(parts(k), Globalization.CultureInfo.InvariantCulture)
        Next
        Return arr
    End Function

End Module
