' Shared by the stand-ins (not a stand-in itself): Julian date, sidereal time, equatorial <-> horizon
' coordinates and the low-precision Sun and Moon positions of the Astronomical Almanac (about 0.01° for
' the Sun, 0.3° for the Moon).
Namespace ASCOM.Astrometry

    Friend Module SkyMath
        Friend Const D2R As Double = Math.PI / 180

        Friend Function JulianDate(ByVal utc As Date) As Double
            Return (utc - New Date(1858, 11, 17)).TotalDays + 2400000.5
        End Function

        ' Local mean sidereal time in hours (longitude east positive).
        Friend Function LocalSiderealTime(ByVal jd As Double, ByVal longitude As Double) As Double
            Dim gmst As Double = 280.46061837 + 360.98564736629 * (jd - 2451545.0)
            Return Range((gmst + longitude) / 15, 24)
        End Function

        Friend Function Range(ByVal value As Double, ByVal modulus As Double) As Double
            value = value Mod modulus
            If value < 0 Then value += modulus
            Return If(value >= modulus, 0, value)
        End Function

        ' Hour angle (h) and declination (°) -> altitude and azimuth (°, from north through east).
        Friend Sub HaDecToAltAz(ByVal ha As Double, ByVal dec As Double, ByVal lat As Double, ByRef alt As Double, ByRef az As Double)
            Dim h = ha * 15 * D2R, d = dec * D2R, f = lat * D2R
            alt = Math.Asin(Math.Sin(f) * Math.Sin(d) + Math.Cos(f) * Math.Cos(d) * Math.Cos(h)) / D2R
            az = Range(Math.Atan2(-Math.Cos(d) * Math.Sin(h), Math.Sin(d) * Math.Cos(f) - Math.Cos(d) * Math.Sin(f) * Math.Cos(h)) / D2R, 360)
        End Sub

        Friend Sub AltAzToHaDec(ByVal alt As Double, ByVal az As Double, ByVal lat As Double, ByRef ha As Double, ByRef dec As Double)
            Dim a = alt * D2R, z = az * D2R, f = lat * D2R
            dec = Math.Asin(Math.Sin(f) * Math.Sin(a) + Math.Cos(f) * Math.Cos(a) * Math.Cos(z)) / D2R
            ha = Range(Math.Atan2(-Math.Sin(z) * Math.Cos(a), Math.Cos(f) * Math.Sin(a) - Math.Sin(f) * Math.Cos(a) * Math.Cos(z)) / D2R / 15, 24)
        End Sub

        ' Topocentric RA (h) and Dec (°) of the Sun or the Moon for the observer (latitude, longitude east +, height in m).
        Friend Sub SunMoonPosition(ByVal moon As Boolean, ByVal jd As Double, ByVal lat As Double, ByVal lon As Double, ByVal height As Double, ByRef ra As Double, ByRef dec As Double)
            Dim n As Double = jd - 2451545.0, t As Double = n / 36525
            Dim lambda, beta, dist As Double ' ecliptic longitude, latitude (°), distance (Earth radii)
            If moon Then
                lambda = 218.32 + 481267.881 * t + 6.29 * Sin(135.0 + 477198.87 * t) - 1.27 * Sin(259.3 - 413335.36 * t) + 0.66 * Sin(235.7 + 890534.22 * t) _
                    + 0.21 * Sin(269.9 + 954397.74 * t) - 0.19 * Sin(357.5 + 35999.05 * t) - 0.11 * Sin(186.5 + 966404.03 * t)
                beta = 5.13 * Sin(93.3 + 483202.02 * t) + 0.28 * Sin(228.2 + 960400.89 * t) - 0.28 * Sin(318.3 + 6003.15 * t) - 0.17 * Sin(217.6 - 407332.21 * t)
                Dim parallax = 0.9508 + 0.0518 * Cos(135.0 + 477198.87 * t) + 0.0095 * Cos(259.3 - 413335.36 * t) + 0.0078 * Cos(235.7 + 890534.22 * t) + 0.0028 * Cos(269.9 + 954397.74 * t)
                dist = 1 / Sin(parallax)
            Else
                Dim g = 357.528 + 0.9856003 * n
                lambda = 280.46 + 0.9856474 * n + 1.915 * Sin(g) + 0.02 * Sin(2 * g)
                beta = 0
                dist = (1.00014 - 0.01671 * Cos(g) - 0.00014 * Cos(2 * g)) * 23454.8
            End If
            Dim eps = 23.439 - 0.0000004 * n
            ' Geocentric rectangular equatorial coordinates, then minus the observer's place.
            Dim x = dist * Cos(beta) * Cos(lambda)
            Dim y = dist * (Cos(eps) * Cos(beta) * Sin(lambda) - Sin(eps) * Sin(beta))
            Dim z = dist * (Sin(eps) * Cos(beta) * Sin(lambda) + Cos(eps) * Sin(beta))
            Dim lst = LocalSiderealTime(jd, lon) * 15, rho = 1 + height / 6378140
            x -= rho * Cos(lat) * Cos(lst)
            y -= rho * Cos(lat) * Sin(lst)
            z -= rho * Sin(lat)
            ra = Range(Math.Atan2(y, x) / D2R / 15, 24)
            dec = Math.Atan2(z, Math.Sqrt(x * x + y * y)) / D2R
        End Sub

        Private Function Sin(ByVal degrees As Double) As Double
            Return Math.Sin(degrees * D2R)
        End Function
        Private Function Cos(ByVal degrees As Double) As Double
            Return Math.Cos(degrees * D2R)
        End Function
    End Module

End Namespace
