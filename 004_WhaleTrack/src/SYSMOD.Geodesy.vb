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
    ''' World Magnetic Model WMM2025 (NOAA NCEI and BGS, public domain): for degree n = 1 to 12 and
    ''' order m = 0 to n, in that order, the Gauss coefficients g and h in nT at 2025.0 and their
    ''' secular variation in nT a year.
    ''' </summary>
    Private ReadOnly WMM2025(,) As Double = { _
        {-29351.8, 0, 12.0, 0}, {-1410.8, 4545.4, 9.7, -21.5}, _
        {-2556.6, 0, -11.6, 0}, {2951.1, -3133.6, -5.2, -27.7}, {1649.3, -815.1, -8.0, -12.1}, _
        {1361.0, 0, -1.3, 0}, {-2404.1, -56.6, -4.2, 4.0}, {1243.8, 237.5, 0.4, -0.3}, {453.6, -549.5, -15.6, -4.1}, _
        {895.0, 0, -1.6, 0}, {799.5, 278.6, -2.4, -1.1}, {55.7, -133.9, -6.0, 4.1}, {-281.1, 212.0, 5.6, 1.6}, {12.1, -375.6, -7.0, -4.4}, _
        {-233.2, 0, 0.6, 0}, {368.9, 45.4, 1.4, -0.5}, {187.2, 220.2, 0, 2.2}, {-138.7, -122.9, 0.6, 0.4}, {-142.0, 43.0, 2.2, 1.7}, {20.9, 106.1, 0.9, 1.9}, _
        {64.4, 0, -0.2, 0}, {63.8, -18.4, -0.4, 0.3}, {76.9, 16.8, 0.9, -1.6}, {-115.7, 48.8, 1.2, -0.4}, {-40.9, -59.8, -0.9, 0.9}, {14.9, 10.9, 0.3, 0.7}, {-60.7, 72.7, 0.9, 0.9}, _
        {79.5, 0, 0, 0}, {-77.0, -48.9, -0.1, 0.6}, {-8.8, -14.4, -0.1, 0.5}, {59.3, -1.0, 0.5, -0.8}, {15.8, 23.4, -0.1, 0}, {2.5, -7.4, -0.8, -1.0}, {-11.1, -25.1, -0.8, 0.6}, {14.2, -2.3, 0.8, -0.2}, _
        {23.2, 0, -0.1, 0}, {10.8, 7.1, 0.2, -0.2}, {-17.5, -12.6, 0, 0.5}, {2.0, 11.4, 0.5, -0.4}, {-21.7, -9.7, -0.1, 0.4}, {16.9, 12.7, 0.3, -0.5}, {15.0, 0.7, 0.2, -0.6}, {-16.8, -5.2, 0, 0.3}, {0.9, 3.9, 0.2, 0.2}, _
        {4.6, 0, 0, 0}, {7.8, -24.8, -0.1, -0.3}, {3.0, 12.2, 0.1, 0.3}, {-0.2, 8.3, 0.3, -0.3}, {-2.5, -3.3, -0.3, 0.3}, {-13.1, -5.2, 0, 0.2}, {2.4, 7.2, 0.3, -0.1}, {8.6, -0.6, -0.1, -0.2}, {-8.7, 0.8, 0.1, 0.4}, {-12.9, 10.0, -0.1, 0.1}, _
        {-1.3, 0, 0.1, 0}, {-6.4, 3.3, 0, 0}, {0.2, 0, 0.1, 0}, {2.0, 2.4, 0.1, -0.2}, {-1.0, 5.3, 0, 0.1}, {-0.6, -9.1, -0.3, -0.1}, {-0.9, 0.4, 0, 0.1}, {1.5, -4.2, -0.1, 0}, {0.9, -3.8, -0.1, -0.1}, {-2.7, 0.9, 0, 0.2}, {-3.9, -9.1, 0, 0}, _
        {2.9, 0, 0, 0}, {-1.5, 0, 0, 0}, {-2.5, 2.9, 0, 0.1}, {2.4, -0.6, 0, 0}, {-0.6, 0.2, 0, 0.1}, {-0.1, 0.5, -0.1, 0}, {-0.6, -0.3, 0, 0}, {-0.1, -1.2, 0, 0.1}, {1.1, -1.7, -0.1, 0}, {-1.0, -2.9, -0.1, 0}, {-0.2, -1.8, -0.1, 0}, {2.6, -2.3, -0.1, 0}, _
        {-2.0, 0, 0, 0}, {-0.2, -1.3, 0, 0}, {0.3, 0.7, 0, 0}, {1.2, 1.0, 0, -0.1}, {-1.3, -1.4, 0, 0.1}, {0.6, 0, 0, 0}, {0.6, 0.6, 0.1, 0}, {0.5, -0.1, 0, 0}, {-0.1, 0.8, 0, 0}, {-0.4, 0.1, 0, 0}, {-0.2, -1.0, -0.1, 0}, {-1.3, 0.1, 0, 0}, {-0.7, 0.2, -0.1, -0.1}}

    ''' <summary>
    ''' Magnetic variation in degrees at a position at sea level and a date from the World Magnetic
    ''' Model WMM2025, signed to be added to a true bearing to give the magnetic one (a westerly
    ''' declination is positive).
    ''' </summary>
    Public Function MagVar(ByVal inLat As Double, ByVal inLong As Double, ByVal inDate As Date) As Double
        Dim t As Double = inDate.Year + (inDate.DayOfYear - 1) / If(Date.IsLeapYear(inDate.Year), 366.0, 365.0) - 2025.0
        ' Geodetic latitude on the WGS84 ellipsoid to geocentric latitude and radius (km).
        Dim e2 As Double = (2 - 1 / 298.257223563) / 298.257223563
        Dim lat As Double = ConvertDecToRad(inLat)
        Dim rc As Double = 6378.137 / Math.Sqrt(1 - e2 * Math.Sin(lat) ^ 2)
        Dim r As Double = rc * Math.Sqrt(Math.Cos(lat) ^ 2 + ((1 - e2) * Math.Sin(lat)) ^ 2)
        Dim latc As Double = Math.Asin(rc * (1 - e2) * Math.Sin(lat) / r)
        Dim x As Double = Math.Sin(latc), s As Double = Math.Cos(latc)
        ' Legendre functions P(n, m) of cos(colatitude), their derivatives dP in colatitude and the
        ' Schmidt semi-normalising factors Norm, built up in the table's order.
        Dim P(12, 12), dP(12, 12), Norm(12, 12) As Double
        P(0, 0) = 1 : Norm(0, 0) = 1
        Dim north, east, down As Double
        Dim n, m As Integer
        n = 1 : m = 0
        For k As Integer = 0 To WMM2025.GetUpperBound(0)
            If m = n Then
                P(n, m) = s * P(n - 1, m - 1)
                dP(n, m) = s * dP(n - 1, m - 1) + x * P(n - 1, m - 1)
                Norm(n, m) = Norm(n, m - 1) * Math.Sqrt(If(m = 1, 2.0, 1.0) / (2 * n))
            Else
                Dim K2 As Double = If(n > 1, ((n - 1) ^ 2 - m * m) / ((2 * n - 1) * (2 * n - 3)), 0)
                P(n, m) = x * P(n - 1, m) - If(n > 1, K2 * P(n - 2, m), 0)
                dP(n, m) = x * dP(n - 1, m) - s * P(n - 1, m) - If(n > 1, K2 * dP(n - 2, m), 0)
                Norm(n, m) = If(m = 0, Norm(n - 1, 0) * (2 * n - 1) / n, Norm(n, m - 1) * Math.Sqrt((n - m + 1) * If(m = 1, 2.0, 1.0) / (n + m)))
            End If
            Dim g As Double = WMM2025(k, 0) + t * WMM2025(k, 2)
            Dim h As Double = WMM2025(k, 1) + t * WMM2025(k, 3)
            Dim rr As Double = (6371.2 / r) ^ (n + 2)
            Dim cm As Double = Math.Cos(m * ConvertDecToRad(inLong)), sm As Double = Math.Sin(m * ConvertDecToRad(inLong))
            north += rr * (g * cm + h * sm) * Norm(n, m) * dP(n, m)
            east += rr * m * (g * sm - h * cm) * Norm(n, m) * P(n, m) / s
            down -= rr * (n + 1) * (g * cm + h * sm) * Norm(n, m) * P(n, m)
            If m = n Then
                n += 1 : m = 0
            Else
                m += 1
            End If
        Next
        ' The geocentric north and down components turned to the geodetic frame.
        north = north * Math.Cos(latc - lat) - down * Math.Sin(latc - lat)
        Return -RadToDeg(Math.Atan2(east, north))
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
