Imports System.Text.RegularExpressions

''' <summary>
''' Angle helpers of the driver: degree/radian/hour conversions, the alt/az to HA/Dec conversion
''' used by TelescopeToDomePosition, sexagesimal text, and the observing site from the Def_Site_*
''' settings. As a module in ASCOM.SolraVex its members are reached unqualified as well.
''' </summary>
Public Module Astro32

    ''' <summary>
    ''' One shared ASCOM.Utilities.Util for DegreesToDMS, DateLocalToJulian and TimeZoneOffset.
    ''' </summary>
    Public ASCOMUtilitiesUtil As New ASCOM.Utilities.Util

    Public Function degrad(ByVal deg As Double) As Double
        Return deg * Math.PI / 180.0
    End Function

    Public Function raddeg(ByVal rad As Double) As Double
        Return rad * 180.0 / Math.PI
    End Function

    ''' <summary>
    ''' Hours to degrees (15° an hour).
    ''' </summary>
    Public Function hrdeg(ByVal hours As Double) As Double
        Return hours * 15.0
    End Function

    ''' <summary>
    ''' Altitude/azimuth to hour angle/declination, all in radians. Azimuth counts from north through
    ''' east; the hour angle comes back in -pi..pi, negative east of the meridian. Longitude and
    ''' elevation do not change the hour angle; gem (0 from the caller) asks for no mount flip.
    ''' </summary>
    Public Sub aa_AltAz_To_RaDec(ByVal lat As Double, ByVal lon As Double, ByVal elev As Double, ByVal alt As Double, ByVal az As Double,
                                 ByRef ha As Double, ByRef dec As Double, ByVal gem As Integer)
        dec = Math.Asin(Math.Sin(lat) * Math.Sin(alt) + Math.Cos(lat) * Math.Cos(alt) * Math.Cos(az))
        ha = Math.Atan2(-Math.Sin(az) * Math.Cos(alt), Math.Cos(lat) * Math.Sin(alt) - Math.Sin(lat) * Math.Cos(alt) * Math.Cos(az))
    End Sub

    ''' <summary>
    ''' Degrees as "d:mm:ss" (120.5 gives "120:30:00", -5.25 gives "-5:15:00"). ShowPlus puts a "+"
    ''' before values that are not negative.
    ''' </summary>
    Public Function FmtSexa(ByVal value As Double, ByVal ShowPlus As Boolean) As String
        Dim sign As String = ""
        If value < 0 Then
            sign = "-"
        ElseIf ShowPlus Then
            sign = "+"
        End If
        Dim totalSeconds As Long = CLng(Math.Round(Math.Abs(value) * 3600.0))
        Return sign & (totalSeconds \ 3600).ToString & ":" & ((totalSeconds \ 60) Mod 60).ToString("00") & ":" & (totalSeconds Mod 60).ToString("00")
    End Function

    ''' <summary>
    ''' Hours as "h:mm:ss", the same layout as FmtSexa.
    ''' </summary>
    Public Function FmtSexaHour(ByVal hours As Double, ByVal ShowPlus As Boolean) As String
        Return FmtSexa(hours, ShowPlus)
    End Function

    ''' <summary>
    ''' Splits the text of Util.DegreesToDMS (e.g. "-51° 28' 39""") into its three numbers and the
    ''' sign: "-" when the text starts with a minus, otherwise "+".
    ''' </summary>
    Public Sub Degrees_To_DD_MM_SS_Sign(ByVal dms As String, ByRef deg As Double, ByRef min As Double, ByRef sec As Double, ByRef sign As String)
        Dim numbers As MatchCollection = Regex.Matches(dms, "\d+(\.\d+)?")
        deg = Double.Parse(numbers(0).Value, Globalization.CultureInfo.InvariantCulture)
        min = Double.Parse(numbers(1).Value, Globalization.CultureInfo.InvariantCulture)
        sec = Double.Parse(numbers(2).Value, Globalization.CultureInfo.InvariantCulture)
        If dms.Trim.StartsWith("-") Then sign = "-" Else sign = "+"
    End Sub

    ''' <summary>
    ''' Site latitude in degrees, north positive, from the Def_Site_Latitude_* settings.
    ''' </summary>
    Public Function Get_Site_Latitude_From_Settings() As Double
        Dim lat As Double = CDbl(My.Settings.Def_Site_Latitude_Degrees) + CDbl(My.Settings.Def_Site_Latitude_Minutes) / 60.0 + CDbl(My.Settings.Def_Site_Latitude_Seconds) / 3600.0
        If CStr(My.Settings.Def_Site_Latitude_Direction) = "S" Then lat = -lat
        Return lat
    End Function

    ''' <summary>
    ''' Site longitude in degrees, east positive, from the Def_Site_Longitude_* settings.
    ''' </summary>
    Public Function Get_Site_Longitude_From_Settings() As Double
        Dim lon As Double = CDbl(My.Settings.Def_Site_Longitude_Degrees) + CDbl(My.Settings.Def_Site_Longitude_Minutes) / 60.0 + CDbl(My.Settings.Def_Site_Longitude_Seconds) / 3600.0
        If CStr(My.Settings.Def_Site_Longitude_Direction) = "W" Then lon = -lon
        Return lon
    End Function

    ''' <summary>
    ''' Site elevation in metres.
    ''' </summary>
    Public Function Get_Site_Elevation_From_Settings() As Double
        Return CDbl(My.Settings.Def_Site_Elevation)
    End Function

End Module
