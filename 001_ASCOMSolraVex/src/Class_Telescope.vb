Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities

''' <summary>
''' The telescope as the driver sees it. Type "ASCOM" (the one type there is) reaches the mount through
''' the ASCOM telescope driver picked in SetupDialog with the ASCOM Chooser; its ProgId is kept in the
''' driver's profile (device type "Dome", driver "ASCOM.SolraVex.DomeLS", value "Telescope ProgId") and
''' the driver is made late-bound with CreateObject. Get_Telescope_Status reads the mount into the
''' cached values that the properties give back.
''' </summary>
Public Class Class_Telescope

    ''' <summary>
    ''' Quarter of the sky by the scope azimuth, as the Side-of-Pier diagram shows it looking up with
    ''' north on top and east on the left: A = NE (0-90), B = NW (270-360), C = SE (90-180),
    ''' D = SW (180-270). B and D are the western half that TelescopeToDomePosition mirrors.
    ''' </summary>
    Public Enum PartsOfTheSky
        PartUnknown
        PartA
        PartB
        PartC
        PartD
    End Enum

    Private Const ProfileDriverID As String = "ASCOM.SolraVex.DomeLS"
    Private Const ProfileValueName As String = "Telescope ProgId"
    ' Def_TelescopeParkMethod: any other value parks with the driver's Park/Unpark.
    Private Const ParkMethod_Position As String = "Slew To Park Position"
    ' Def_TelescopeParkSensorType: any other value takes AtPark from the driver.
    Private Const ParkSensor_Position As String = "Park Position"
    Private Const ParkSensor_Card As String = "Card Sensor"
    ' Def_Telescope_Calculate_Sleving: a move of more than this (degrees) between two polls is a slew.
    Private Const SlewingMinMove As Double = 0.01

    Private m_TelescopeType As String
    Private m_ProgId As String
    Private m_Scope As Object = Nothing

    Private m_Connected As Boolean = False
    Private m_AtPark As Boolean = False
    Private m_Slewing As Boolean = False
    Private m_Tracking As Boolean = False
    Private m_Alt, m_Az, m_Ra, m_Dec, m_HourAngle As Double
    Private m_RaOld As Double = Double.NaN
    Private m_DecOld As Double = Double.NaN
    Private m_SideOfPier As PierSide = PierSide.pierUnknown
    Private m_PartOfTheSky As PartsOfTheSky = PartsOfTheSky.PartUnknown
    Private m_SiteLatitude, m_SiteLongitude, m_SiteElevation As Double
    Private m_ObjectInfo As String = ""
    Private m_Error As String = ""

    Public Sub New(ByVal TelescopeType As String)
        m_TelescopeType = TelescopeType
        Dim p As New Profile
        p.DeviceType = "Dome"
        m_ProgId = p.GetValue(ProfileDriverID, ProfileValueName)
    End Sub

    ''' <summary>
    ''' Picks the telescope driver with the ASCOM Chooser and keeps its ProgId in the profile.
    ''' </summary>
    Public Sub SetupDialog()
        Dim ch As New Chooser
        ch.DeviceType = "Telescope"
        Dim id As String = ch.Choose(m_ProgId)
        If id <> "" Then
            m_ProgId = id
            Dim p As New Profile
            p.DeviceType = "Dome"
            p.WriteValue(ProfileDriverID, ProfileValueName, id)
        End If
    End Sub

    ''' <summary>
    ''' Get: connected at the last status read. Set True makes the driver (once) and connects it; set
    ''' False disconnects it. With no driver picked yet nothing connects.
    ''' </summary>
    Public Property Connect As Boolean
        Get
            Return m_Connected
        End Get
        Set(ByVal value As Boolean)
            m_Error = ""
            Try
                If value Then
                    If m_ProgId = "" Then Exit Property
                    If m_Scope Is Nothing Then m_Scope = CreateObject(m_ProgId)
                    m_Scope.Connected = True
                    Read_Site()
                    m_RaOld = Double.NaN
                    m_DecOld = Double.NaN
                ElseIf m_Scope IsNot Nothing Then
                    m_Scope.Connected = False
                End If
            Catch ex As Exception
                m_Error = ex.Message
            End Try
            Get_Telescope_Status()
        End Set
    End Property

    ''' <summary>
    ''' Reads the mount into the cached values. A failing read counts as a lost connection.
    ''' </summary>
    Public Sub Get_Telescope_Status()
        If m_Scope Is Nothing Then
            m_Connected = False
            Exit Sub
        End If
        Try
            m_Connected = m_Scope.Connected
            If Not m_Connected Then Exit Sub

            m_Ra = m_Scope.RightAscension
            m_Dec = m_Scope.Declination
            m_HourAngle = m_Scope.SiderealTime - m_Ra
            If m_HourAngle > 12 Then m_HourAngle -= 24
            If m_HourAngle <= -12 Then m_HourAngle += 24

            If My.Settings.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec Then
                ' Alt/Az from the hour angle (the driver's sidereal time less RA) and the site latitude.
                Dim h As Double = degrad(hrdeg(m_HourAngle))
                Dim d As Double = degrad(m_Dec)
                Dim f As Double = degrad(m_SiteLatitude)
                m_Alt = raddeg(Math.Asin(Math.Sin(f) * Math.Sin(d) + Math.Cos(f) * Math.Cos(d) * Math.Cos(h)))
                m_Az = raddeg(Math.Atan2(-Math.Cos(d) * Math.Sin(h), Math.Sin(d) * Math.Cos(f) - Math.Cos(d) * Math.Sin(f) * Math.Cos(h)))
                If m_Az < 0 Then m_Az += 360
            Else
                m_Alt = m_Scope.Altitude
                m_Az = m_Scope.Azimuth
            End If

            m_Tracking = m_Scope.Tracking
            If My.Settings.Def_Telescope_Calculate_Sleving Then
                ' Slewing when RA or Dec moved since the last poll (RA across 0/24 h counts the short way).
                Dim dRa As Double = Math.Abs(m_Ra - m_RaOld)
                dRa = hrdeg(Math.Min(dRa, 24 - dRa))
                m_Slewing = dRa > SlewingMinMove Or Math.Abs(m_Dec - m_DecOld) > SlewingMinMove
            Else
                m_Slewing = m_Scope.Slewing
            End If
            m_RaOld = m_Ra
            m_DecOld = m_Dec

            If m_Az < 90 Then
                m_PartOfTheSky = PartsOfTheSky.PartA
            ElseIf m_Az < 180 Then
                m_PartOfTheSky = PartsOfTheSky.PartC
            ElseIf m_Az < 270 Then
                m_PartOfTheSky = PartsOfTheSky.PartD
            Else
                m_PartOfTheSky = PartsOfTheSky.PartB
            End If
            m_SideOfPier = Read_SideOfPier()
            m_AtPark = Read_AtPark()
        Catch ex As Exception
            m_Error = ex.Message
            m_Connected = False
        End Try
    End Sub

    ''' <summary>
    ''' Off (Def_SideOfPier_Use) gives pierUnknown. Calculate: from the hour angle, a German mount
    ''' looking west of the meridian (HA >= 0) is pierEast. From_Diagram: the side set for the part of
    ''' the sky ("East" or "West"). Else the driver's SideOfPier. Invers swaps east and west.
    ''' </summary>
    Private Function Read_SideOfPier() As PierSide
        If Not My.Settings.Def_SideOfPier_Use Then Return PierSide.pierUnknown
        Dim side As PierSide
        If My.Settings.Def_SideOfPier_Calculate Then
            side = If(m_HourAngle >= 0, PierSide.pierEast, PierSide.pierWest)
        ElseIf My.Settings.Def_SideOfPier_From_Diagram Then
            Dim partSide As String = ""
            Select Case m_PartOfTheSky
                Case PartsOfTheSky.PartA : partSide = My.Settings.Def_SideOfPier_Diagram_Part_A
                Case PartsOfTheSky.PartB : partSide = My.Settings.Def_SideOfPier_Diagram_Part_B
                Case PartsOfTheSky.PartC : partSide = My.Settings.Def_SideOfPier_Diagram_Part_C
                Case PartsOfTheSky.PartD : partSide = My.Settings.Def_SideOfPier_Diagram_Part_D
            End Select
            Select Case partSide
                Case "East" : side = PierSide.pierEast
                Case "West" : side = PierSide.pierWest
                Case Else : side = PierSide.pierUnknown
            End Select
        Else
            side = CType(m_Scope.SideOfPier, PierSide)
        End If
        If My.Settings.Def_SideOfPier_Invers Then
            If side = PierSide.pierEast Then
                side = PierSide.pierWest
            ElseIf side = PierSide.pierWest Then
                side = PierSide.pierEast
            End If
        End If
        Return side
    End Function

    ''' <summary>
    ''' Def_TelescopeParkSensorType: "Park Position" = within HomeSensorAccuracy degrees of
    ''' Def_TelescopeAtPark_Alt/Az; "Card Sensor" = the card's Scope At Home input; else the driver's AtPark.
    ''' </summary>
    Private Function Read_AtPark() As Boolean
        Select Case CStr(My.Settings.Def_TelescopeParkSensorType)
            Case ParkSensor_Position
                Dim dAz As Double = Math.Abs(((m_Az - CDbl(My.Settings.Def_TelescopeAtPark_Az)) Mod 360 + 540) Mod 360 - 180)
                Return Math.Abs(m_Alt - CDbl(My.Settings.Def_TelescopeAtPark_Alt)) <= myDome.HomeSensorAccuracy And dAz <= myDome.HomeSensorAccuracy
            Case ParkSensor_Card
                Return myDome.card.Input_ScopeAtHomeSensor_Get = CheckState.Checked
            Case Else
                Return m_Scope.AtPark
        End Select
    End Function

    Private Sub Read_Site()
        m_SiteLatitude = m_Scope.SiteLatitude
        m_SiteLongitude = m_Scope.SiteLongitude
        m_SiteElevation = m_Scope.SiteElevation
    End Sub

    ''' <summary>
    ''' True parks, False unparks. Def_TelescopeParkMethod "Slew To Park Position" slews to
    ''' Def_TelescopeAtPark_Alt/Az with tracking off (unpark turns tracking on); else the driver's Park/Unpark.
    ''' </summary>
    Public WriteOnly Property Park As Boolean
        Set(ByVal value As Boolean)
            m_Error = ""
            Try
                If CStr(My.Settings.Def_TelescopeParkMethod) = ParkMethod_Position Then
                    If value Then
                        m_Scope.Tracking = False
                        m_Scope.SlewToAltAzAsync(CDbl(My.Settings.Def_TelescopeAtPark_Az), CDbl(My.Settings.Def_TelescopeAtPark_Alt))
                    Else
                        m_Scope.Tracking = True
                    End If
                ElseIf value Then
                    m_Scope.Park()
                Else
                    m_Scope.Unpark()
                End If
                m_ObjectInfo = If(value, "Park", "")
            Catch ex As Exception
                m_Error = ex.Message
            End Try
        End Set
    End Property

    Public Sub FindHome()
        m_Error = ""
        Try
            m_Scope.FindHome()
            m_ObjectInfo = "Home"
        Catch ex As Exception
            m_Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Slews to alt/az (degrees) with tracking off. sync True waits for the slew to end
    ''' (SlewToAltAz), False only starts it (SlewToAltAzAsync).
    ''' </summary>
    Public Sub Slew_To_AltAz(ByVal alt As Double, ByVal az As Double, ByVal sync As Boolean)
        m_Error = ""
        Try
            m_Scope.Tracking = False
            If sync Then m_Scope.SlewToAltAz(az, alt) Else m_Scope.SlewToAltAzAsync(az, alt)
            m_ObjectInfo = "Alt " & FmtSexa(alt, False) & " Az " & FmtSexa(az, False)
        Catch ex As Exception
            m_Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Slews to RA (hours) and Dec (degrees) with tracking on; sync as in Slew_To_AltAz.
    ''' </summary>
    Public Sub Slew_To_RaDec(ByVal ra As Double, ByVal dec As Double, ByVal sync As Boolean)
        m_Error = ""
        Try
            m_Scope.Tracking = True
            If sync Then m_Scope.SlewToCoordinates(ra, dec) Else m_Scope.SlewToCoordinatesAsync(ra, dec)
            m_ObjectInfo = "RA " & FmtSexaHour(ra, False) & " Dec " & FmtSexa(dec, True)
        Catch ex As Exception
            m_Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Tracking rate offsets: RA in seconds of RA per sidereal second, Dec in arcseconds per second.
    ''' </summary>
    Public Sub SetRates(ByVal ra As Double, ByVal dec As Double)
        m_Error = ""
        Try
            m_Scope.RightAscensionRate = ra
            m_Scope.DeclinationRate = dec
        Catch ex As Exception
            m_Error = ex.Message
        End Try
    End Sub

    Public WriteOnly Property UTCDate As Date
        Set(ByVal value As Date)
            m_Scope.UTCDate = value
        End Set
    End Property

    ''' <summary>
    ''' Get reads the site from the telescope into Site_Latitude/Longitude/Elevation and gives them as
    ''' {lat, long, elevation}; Set writes the site of the Def_Site_* settings into the telescope. The
    ''' driver is connected for the call if it was not. TelescopeType: only "ASCOM" exists.
    ''' </summary>
    Public Property Site_Lat_Long_Elevation(ByVal TelescopeType As String) As Object
        Get
            Dim wasConnected As Boolean = Open_Driver()
            Read_Site()
            If Not wasConnected Then m_Scope.Connected = False
            Return New Double() {m_SiteLatitude, m_SiteLongitude, m_SiteElevation}
        End Get
        Set(ByVal value As Object)
            Dim wasConnected As Boolean = Open_Driver()
            m_Scope.SiteLatitude = Get_Site_Latitude_From_Settings()
            m_Scope.SiteLongitude = Get_Site_Longitude_From_Settings()
            m_Scope.SiteElevation = Get_Site_Elevation_From_Settings()
            Read_Site()
            If Not wasConnected Then m_Scope.Connected = False
        End Set
    End Property

    ' Makes and connects the driver if needed; gives back whether it was connected before.
    Private Function Open_Driver() As Boolean
        If m_Scope Is Nothing Then m_Scope = CreateObject(m_ProgId)
        Dim wasConnected As Boolean = m_Scope.Connected
        If Not wasConnected Then m_Scope.Connected = True
        Return wasConnected
    End Function

    Public ReadOnly Property Site_Latitude As Double
        Get
            Return m_SiteLatitude
        End Get
    End Property

    Public ReadOnly Property Site_Longitude As Double
        Get
            Return m_SiteLongitude
        End Get
    End Property

    Public ReadOnly Property Site_Elevation As Double
        Get
            Return m_SiteElevation
        End Get
    End Property

    Public ReadOnly Property AtPark As Boolean
        Get
            Return m_AtPark
        End Get
    End Property

    Public ReadOnly Property Slewing As Boolean
        Get
            Return m_Slewing
        End Get
    End Property

    ''' <summary>
    ''' Degrees.
    ''' </summary>
    Public ReadOnly Property Alt As Double
        Get
            Return m_Alt
        End Get
    End Property

    ''' <summary>
    ''' Degrees from north through east.
    ''' </summary>
    Public ReadOnly Property Az As Double
        Get
            Return m_Az
        End Get
    End Property

    ''' <summary>
    ''' Hours.
    ''' </summary>
    Public ReadOnly Property Ra As Double
        Get
            Return m_Ra
        End Get
    End Property

    ''' <summary>
    ''' Degrees.
    ''' </summary>
    Public ReadOnly Property Dec As Double
        Get
            Return m_Dec
        End Get
    End Property

    ''' <summary>
    ''' Hours, -12..12, negative east of the meridian.
    ''' </summary>
    Public ReadOnly Property HourAngle As Double
        Get
            Return m_HourAngle
        End Get
    End Property

    Public ReadOnly Property Alt_Txt As String
        Get
            Return FmtSexa(m_Alt, False)
        End Get
    End Property

    Public ReadOnly Property Az_Txt As String
        Get
            Return FmtSexa(m_Az, False)
        End Get
    End Property

    Public ReadOnly Property Ra_Txt As String
        Get
            Return FmtSexaHour(m_Ra, False)
        End Get
    End Property

    Public ReadOnly Property Dec_Txt As String
        Get
            Return FmtSexa(m_Dec, True)
        End Get
    End Property

    Public ReadOnly Property HourAngle_Txt As String
        Get
            Return FmtSexaHour(m_HourAngle, True)
        End Get
    End Property

    Public ReadOnly Property SideOfPier As PierSide
        Get
            Return m_SideOfPier
        End Get
    End Property

    Public Function SideOfPier_ToString(ByVal side As PierSide) As String
        Select Case side
            Case PierSide.pierEast : Return "East"
            Case PierSide.pierWest : Return "West"
            Case Else : Return "Unknown"
        End Select
    End Function

    Public ReadOnly Property PartOfTheSky As PartsOfTheSky
        Get
            Return m_PartOfTheSky
        End Get
    End Property

    ''' <summary>
    ''' The last place the telescope was sent to ("Park", "Home", "Alt .. Az ..", "RA .. Dec ..").
    ''' </summary>
    Public ReadOnly Property ObjectInfo As String
        Get
            Return m_ObjectInfo
        End Get
    End Property

    ''' <summary>
    ''' The error of the last command or status read, else Parked / Slewing / Tracking / Stopped.
    ''' </summary>
    Public ReadOnly Property TelescopeStatusTxt As String
        Get
            If m_Error <> "" Then Return "Error: " & m_Error
            If m_AtPark Then Return "Parked"
            If m_Slewing Then Return "Slewing"
            If m_Tracking Then Return "Tracking"
            Return "Stopped"
        End Get
    End Property

End Class
