' Stand-in for the ASCOM Platform's ASCOM.Astrometry assembly: NOVASCOM Planet/Site/PositionVector and
' AstroUtils.EventTimes for the Sun and the Moon, computed with the low-precision formulas in SkyMath.
Namespace ASCOM.Astrometry

    Public Enum Body
        Sun = 10
        Moon = 11
    End Enum

    Public Enum ObjectType
        MajorPlanetSunOrMoon = 0
    End Enum

    Public Enum EventType
        SunRiseSunset = 0
        MoonRiseMoonSet = 1
    End Enum

End Namespace

Namespace ASCOM.Astrometry.NOVASCOM

    Public Class Site
        Public Property Height As Double       ' m
        Public Property Latitude As Double     ' °, north positive
        Public Property Longitude As Double    ' °, east positive
        Public Property Pressure As Double     ' hPa
        Public Property Temperature As Double  ' °C
    End Class

    Public Class PositionVector
        Friend mElevation, mAzimuth, mRightAscension, mDeclination As Double
        Public ReadOnly Property Elevation As Double
            Get
                Return mElevation
            End Get
        End Property
        Public ReadOnly Property Azimuth As Double
            Get
                Return mAzimuth
            End Get
        End Property
        Public ReadOnly Property RightAscension As Double
            Get
                Return mRightAscension
            End Get
        End Property
        Public ReadOnly Property Declination As Double
            Get
                Return mDeclination
            End Get
        End Property
    End Class

    ' The Sun or the Moon (Number = Body.Sun / Body.Moon).
    Public Class Planet
        Public Property Name As String
        Public Property Number As Integer
        Public Property Type As ObjectType

        ' Topocentric place of date, elevation without refraction.
        Public Function GetLocalPosition(ByVal tjd As Double, ByVal site As Site) As PositionVector
            Dim pv As New PositionVector
            SkyMath.SunMoonPosition(Number = Body.Moon, tjd, site.Latitude, site.Longitude, site.Height, pv.mRightAscension, pv.mDeclination)
            SkyMath.HaDecToAltAz(SkyMath.LocalSiderealTime(tjd, site.Longitude) - pv.mRightAscension, pv.mDeclination, site.Latitude, pv.mElevation, pv.mAzimuth)
            Return pv
        End Function

        ' As GetLocalPosition, with the elevation raised by refraction for the site's pressure and
        ' temperature (Bennett). The low-precision series has no nutation to refine, so the last argument changes nothing.
        Public Function GetTopocentricPosition(ByVal tjd As Double, ByVal site As Site, ByVal HighPrecisionNutation As Boolean) As PositionVector
            Dim pv = GetLocalPosition(tjd, site)
            If pv.mElevation > -1 Then
                Dim r = 1.02 / Math.Tan((pv.mElevation + 10.3 / (pv.mElevation + 5.11)) * SkyMath.D2R) / 60
                pv.mElevation += r * site.Pressure / 1010 * 283 / (273 + site.Temperature)
            End If
            Return pv
        End Function
    End Class

End Namespace

Namespace ASCOM.Astrometry.AstroUtils

    Public Class AstroUtils

        ' Rise and set of the Sun's or the Moon's upper limb (altitude -0.833° with refraction) on one
        ' local day. TimeZone = hours to add to UT to get local time; longitude east positive.
        ' Returns: (0) Boolean above the horizon at 00:00, (1) number of rises, (2) number of sets,
        ' then the rise times, then the set times, in local hours (0-24).
        Public Function EventTimes(ByVal TypeofEvent As EventType, ByVal Day As Integer, ByVal Month As Integer, ByVal Year As Integer,
                                   ByVal SiteLatitude As Double, ByVal SiteLongitude As Double, ByVal SiteTimeZone As Double) As ArrayList
            Dim jd0 As Double = SkyMath.JulianDate(New Date(Year, Month, Day)) - SiteTimeZone / 24
            Dim alt = Function(hour As Double)
                          Dim ra, dec, a, z As Double
                          Dim jd = jd0 + hour / 24
                          SkyMath.SunMoonPosition(TypeofEvent = EventType.MoonRiseMoonSet, jd, SiteLatitude, SiteLongitude, 0, ra, dec)
                          SkyMath.HaDecToAltAz(SkyMath.LocalSiderealTime(jd, SiteLongitude) - ra, dec, SiteLatitude, a, z)
                          Return a + 0.8333
                      End Function
            Dim rises As New ArrayList, sets As New ArrayList
            Dim step1 As Double = 1 / 6 ' hours
            For h As Double = 0 To 24 - step1 / 2 Step step1
                Dim a0 = alt(h), a1 = alt(h + step1)
                If (a0 <= 0) <> (a1 <= 0) Then
                    Dim lo = h, hi = h + step1
                    For i = 1 To 20
                        Dim mid = (lo + hi) / 2
                        If (alt(mid) <= 0) = (a0 <= 0) Then lo = mid Else hi = mid
                    Next
                    If a0 <= 0 Then rises.Add((lo + hi) / 2) Else sets.Add((lo + hi) / 2)
                End If
            Next
            Dim result As New ArrayList From {alt(0) > 0, rises.Count, sets.Count}
            result.AddRange(rises)
            result.AddRange(sets)
            Return result
        End Function
    End Class

End Namespace
