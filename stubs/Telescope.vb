' Stand-in for an ASCOM telescope driver (the Platform's telescope simulator, ProgId
' ASCOM.Simulator.Telescope), reached late-bound through CreateObject with the ITelescopeV3 member names.
' A plain in-memory equatorial mount: slews set its position, alt/az and RA/Dec agree for its site and
' clock. It registers itself in the Profile as a Telescope driver; the site is kept there.
Imports System.Runtime.InteropServices
Imports ASCOM.Astrometry
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities

Namespace ASCOM.Simulator

    <ProgId("ASCOM.Simulator.Telescope")>
    Public Class Telescope
        Private Const DriverId As String = "ASCOM.Simulator.Telescope"
        Private Const SlewRate As Double = 6 ' °/s per axis, for the asynchronous slews

        ' One mount, whichever driver object is used.
        Private Shared sConnected, sTracking, sAtPark As Boolean
        Private Shared sRa, sDec As Double          ' position at sRefTime (h, °)
        Private Shared sRefTime As Date             ' on the mount's clock
        Private Shared sRaRate, sDecRate As Double  ' s of RA per sidereal s, arcsec per s
        Private Shared sClockOffset As TimeSpan     ' UTCDate minus the computer's UTC
        Private Shared sSlewEnd As Date
        Private Shared sLatitude, sLongitude, sElevation As Double

        Shared Sub New()
            Register()
            Park_To_Pole()
            sAtPark = True
        End Sub

        ' Registers the driver on first use and loads its site.
        Friend Shared Sub Register()
            Dim prof As New Profile With {.DeviceType = "Telescope"}
            If Not prof.IsRegistered(DriverId) Then
                prof.Register(DriverId, "Simulator Telescope")
                For Each key In {"SiteLatitude", "SiteLongitude", "SiteElevation"}
                    prof.WriteValue(DriverId, key, "0")
                Next
            End If
            sLatitude = Val(prof.GetValue(DriverId, "SiteLatitude"))
            sLongitude = Val(prof.GetValue(DriverId, "SiteLongitude"))
            sElevation = Val(prof.GetValue(DriverId, "SiteElevation"))
        End Sub

        Private Shared Sub SaveSite(ByVal name As String, ByVal value As Double)
            Dim prof As New Profile With {.DeviceType = "Telescope"}
            prof.WriteValue(DriverId, name, value.ToString("R", Globalization.CultureInfo.InvariantCulture))
        End Sub

#Region "Position"
        Private Shared Function ClockNow() As Date
            Return Date.UtcNow + sClockOffset
        End Function

        ' Tracking keeps RA/Dec (plus the offset rates); standing still keeps the hour angle.
        Private Shared Sub Position(ByRef ra As Double, ByRef dec As Double)
            Dim secs As Double = (ClockNow() - sRefTime).TotalSeconds
            If sTracking Then
                ra = sRa + sRaRate * secs * 1.00273790935 / 3600
                dec = sDec + sDecRate * secs / 3600
            Else
                ra = sRa + secs * 1.00273790935 / 3600
                dec = sDec
            End If
            ra = SkyMath.Range(ra, 24)
        End Sub

        Private Shared Function HourAngle(ByVal ra As Double) As Double
            Return SkyMath.Range(SkyMath.LocalSiderealTime(SkyMath.JulianDate(ClockNow()), sLongitude) - ra, 24)
        End Function

        Private Shared Sub MoveTo(ByVal ra As Double, ByVal dec As Double, ByVal async As Boolean)
            If async Then
                Dim ra0, dec0 As Double
                Position(ra0, dec0)
                Dim axis As Double = Math.Max(Math.Abs(SkyMath.Range(ra - ra0 + 12, 24) - 12) * 15, Math.Abs(dec - dec0))
                sSlewEnd = Date.UtcNow.AddSeconds(axis / SlewRate)
            End If
            sRa = SkyMath.Range(ra, 24)
            sDec = dec
            sRefTime = ClockNow()
            sAtPark = False
        End Sub

        Private Shared Sub MoveToAltAz(ByVal az As Double, ByVal alt As Double, ByVal async As Boolean)
            Dim ha, dec As Double
            SkyMath.AltAzToHaDec(alt, az, sLatitude, ha, dec)
            MoveTo(SkyMath.LocalSiderealTime(SkyMath.JulianDate(ClockNow()), sLongitude) - ha, dec, async)
        End Sub

        ' Rates and tracking apply from now on.
        Private Shared Sub Rebase()
            Position(sRa, sDec)
            sRefTime = ClockNow()
        End Sub

        ' Pointing at the visible celestial pole.
        Private Shared Sub Park_To_Pole()
            sTracking = False
            MoveToAltAz(If(sLatitude >= 0, 0, 180), Math.Abs(sLatitude), False)
        End Sub
#End Region

        Public Property Connected As Boolean
            Get
                Return sConnected
            End Get
            Set(ByVal value As Boolean)
                ' Only a flag: no member here checks it, whereas ASCOM telescope drivers raise
                ' NotConnectedException when used while disconnected.
                sConnected = value
            End Set
        End Property

        Public Property SiteLatitude As Double
            Get
                Return sLatitude
            End Get
            Set(ByVal value As Double)
                ' Any value is stored, including ones outside -90 to 90, where ASCOM drivers raise
                ' InvalidValueException.
                sLatitude = value
                SaveSite("SiteLatitude", value)
            End Set
        End Property

        Public Property SiteLongitude As Double
            Get
                Return sLongitude
            End Get
            Set(ByVal value As Double)
                sLongitude = value
                SaveSite("SiteLongitude", value)
            End Set
        End Property

        Public Property SiteElevation As Double
            Get
                Return sElevation
            End Get
            Set(ByVal value As Double)
                sElevation = value
                SaveSite("SiteElevation", value)
            End Set
        End Property

        Public Property UTCDate As Date
            Get
                Return ClockNow()
            End Get
            Set(ByVal value As Date)
                sClockOffset = value - Date.UtcNow
            End Set
        End Property

        Public ReadOnly Property SiderealTime As Double
            Get
                Return SkyMath.LocalSiderealTime(SkyMath.JulianDate(ClockNow()), sLongitude)
            End Get
        End Property

        Public ReadOnly Property RightAscension As Double
            Get
                Dim ra, dec As Double
                Position(ra, dec)
                Return ra
            End Get
        End Property

        Public ReadOnly Property Declination As Double
            Get
                Dim ra, dec As Double
                Position(ra, dec)
                Return dec
            End Get
        End Property

        Public ReadOnly Property Altitude As Double
            Get
                Dim ra, dec, alt, az As Double
                Position(ra, dec)
                SkyMath.HaDecToAltAz(HourAngle(ra), dec, sLatitude, alt, az)
                Return alt
            End Get
        End Property

        Public ReadOnly Property Azimuth As Double
            Get
                Dim ra, dec, alt, az As Double
                Position(ra, dec)
                SkyMath.HaDecToAltAz(HourAngle(ra), dec, sLatitude, alt, az)
                Return az
            End Get
        End Property

        ' Looking west (hour angle 0-12 h) the mount is on the east side of the pier.
        Public ReadOnly Property SideOfPier As PierSide
            Get
                Dim ra, dec As Double
                Position(ra, dec)
                Return If(HourAngle(ra) < 12, PierSide.pierEast, PierSide.pierWest)
            End Get
        End Property

        Public Property Tracking As Boolean
            Get
                Return sTracking
            End Get
            Set(ByVal value As Boolean)
                Rebase()
                sTracking = value
            End Set
        End Property

        Public Property RightAscensionRate As Double
            Get
                Return sRaRate
            End Get
            Set(ByVal value As Double)
                Rebase()
                sRaRate = value
            End Set
        End Property

        Public Property DeclinationRate As Double
            Get
                Return sDecRate
            End Get
            Set(ByVal value As Double)
                Rebase()
                sDecRate = value
            End Set
        End Property

        Public ReadOnly Property Slewing As Boolean
            Get
                ' Only a timer: an asynchronous slew puts the mount at its target at once, whereas
                ' the Platform's simulator moves it there gradually while Slewing is true.
                Return Date.UtcNow < sSlewEnd
            End Get
        End Property

        Public Sub SlewToCoordinates(ByVal RightAscension As Double, ByVal Declination As Double)
            ' Neither the target range, Tracking nor AtPark is checked, and the move is instant;
            ' ITelescopeV3 calls for errors when parked, when not tracking or for an invalid
            ' target, and MoveTo here unparks the mount instead.
            MoveTo(RightAscension, Declination, False)
        End Sub

        Public Sub SlewToCoordinatesAsync(ByVal RightAscension As Double, ByVal Declination As Double)
            MoveTo(RightAscension, Declination, True)
        End Sub

        Public Sub SlewToAltAz(ByVal Azimuth As Double, ByVal Altitude As Double)
            ' Accepted while Tracking is on or the mount is parked, where ITelescopeV3 requires an
            ' error; Azimuth and Altitude get no range check either.
            MoveToAltAz(Azimuth, Altitude, False)
        End Sub

        Public Sub SlewToAltAzAsync(ByVal Azimuth As Double, ByVal Altitude As Double)
            MoveToAltAz(Azimuth, Altitude, True)
        End Sub

        Public ReadOnly Property AtPark As Boolean
            Get
                Return sAtPark
            End Get
        End Property

        Public Sub Park()
            Park_To_Pole()
            sAtPark = True
        End Sub

        Public Sub Unpark()
            sAtPark = False
        End Sub

        ' Home: on the meridian, at the celestial equator.
        Public Sub FindHome()
            MoveTo(SiderealTime, 0, False)
        End Sub

    End Class

End Namespace
