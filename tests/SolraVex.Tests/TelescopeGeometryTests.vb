Imports DomeMapPoint_DLL

' Map-point interpolation, the Astro32 conversions and the site from the settings.
Public Class TelescopeGeometryTests

    ' Loads the given lines as a map-point file and makes them ready for CalculatePosition, as
    ' myDome.Map_Point_LoadPoints does.
    Private Shared Function LoadPoints(ParamArray lines() As String) As Class_DomeMapPoints
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllLines(file, lines)
        Dim points As New Class_DomeMapPoints
        points.Load(file)
        points.MapPointsRelaseMemory()
        points.MapPointInitMesh(points.NumberOfPoints_Normal, points.NumberOfPoints_Oposite)
        points.TransferToDll()
        System.IO.File.Delete(file)
        Return points
    End Function

    Private Shared Function MapAz(points As Class_DomeMapPoints, pierNotEast As Boolean, az As Double, alt As Double) As Double
        Dim resultAz As Double = 0
        Dim resultAlt As Double = 0
        points.CalculatePosition(pierNotEast, az, alt, 1.0, 10.0, resultAz, resultAlt)
        Return resultAz
    End Function

    <Fact>
    Public Sub MapPoint_NearPointGivesItsDomeAzimuth_AndPointsBetweenAreWeighted()
        Dim points = LoadPoints("0;100;0;100", "0;110;0;120", "0 150.5 45.0 160.2")
        Assert.Equal(160.2, MapAz(points, False, 150.8, 45.0), 6)
        Assert.Equal(110.0, MapAz(points, False, 105.0, 0.0), 6)
    End Sub

    <Fact>
    Public Sub MapPoint_AzimuthsAcross360AverageToNorth()
        Dim points = LoadPoints("0;355;30;350", "0;5;30;10")
        Dim az As Double = MapAz(points, False, 0.0, 30.0)
        Assert.True(Math.Min(az, 360.0 - az) < 0.000001, "got " & az)
    End Sub

    <Fact>
    Public Sub MapPoint_NoPointWithinRadiusGivesMinusOne()
        Dim points = LoadPoints("0;120;45;125")
        Assert.Equal(-1.0, MapAz(points, False, 200.0, 45.0))
    End Sub

    <Fact>
    Public Sub MapPoint_PierSideSelectsTheSet()
        Dim points = LoadPoints("0;120;45;125", "1;120;45;300")
        Assert.Equal(1, points.NumberOfPoints_Normal)
        Assert.Equal(1, points.NumberOfPoints_Oposite)
        Assert.Equal(125.0, MapAz(points, False, 120.0, 45.0))
        Assert.Equal(300.0, MapAz(points, True, 120.0, 45.0))
    End Sub

    <Fact>
    Public Sub AltAzToHaDec_KnownPositions()
        Dim ha, dec As Double
        ' Latitude 45: due south at altitude 45 is on the meridian at the equator.
        Astro32.aa_AltAz_To_RaDec(Astro32.degrad(45), 0, 0, Astro32.degrad(45), Astro32.degrad(180), ha, dec, 0)
        Assert.Equal(0.0, Astro32.raddeg(ha), 6)
        Assert.Equal(0.0, Astro32.raddeg(dec), 6)
        ' Latitude 50: due east on the horizon is the equator rising, 6 h east of the meridian.
        Astro32.aa_AltAz_To_RaDec(Astro32.degrad(50), 0, 0, 0, Astro32.degrad(90), ha, dec, 0)
        Assert.Equal(-6.0, Astro32.raddeg(ha) / 15.0, 6)
        Assert.Equal(0.0, Astro32.raddeg(dec), 6)
    End Sub

    <Fact>
    Public Sub SiteFromScope_DegreesTextSplitsIntoNumbersAndSign()
        Dim d, m, s As Double
        Dim sign As String = ""
        Astro32.Degrees_To_DD_MM_SS_Sign(Astro32.ASCOMUtilitiesUtil.DegreesToDMS(-50.5125), d, m, s, sign)
        Assert.Equal({50.0, 30.0, 45.0}, {d, m, s})
        Assert.Equal("-", sign)
        Astro32.Degrees_To_DD_MM_SS_Sign(Astro32.ASCOMUtilitiesUtil.DegreesToDMS(14.25), d, m, s, sign)
        Assert.Equal({14.0, 15.0, 0.0}, {d, m, s})
        Assert.Equal("+", sign)
    End Sub

    ' My.Settings of the driver is Friend, so the test sets it by reflection.
    Private Shared Sub SetSetting(name As String, value As Object)
        Dim t As Type = GetType(Astro32).Assembly.GetType("ASCOM.SolraVex.My.MySettings")
        Dim settings As Object = t.GetProperty("Default").GetValue(Nothing)
        t.GetProperty(name).SetValue(settings, value)
    End Sub

    <Fact>
    Public Sub SiteFromSettings_SouthAndWestAreNegative()
        SetSetting("Def_Site_Latitude_Degrees", 50.0)
        SetSetting("Def_Site_Latitude_Minutes", 30.0)
        SetSetting("Def_Site_Latitude_Seconds", 36.0)
        SetSetting("Def_Site_Longitude_Degrees", 14.0)
        SetSetting("Def_Site_Longitude_Minutes", 15.0)
        SetSetting("Def_Site_Longitude_Seconds", 0.0)
        SetSetting("Def_Site_Elevation", 320.0)
        SetSetting("Def_Site_Latitude_Direction", "N")
        SetSetting("Def_Site_Longitude_Direction", "E")
        Assert.Equal(50.51, Astro32.Get_Site_Latitude_From_Settings(), 9)
        Assert.Equal(14.25, Astro32.Get_Site_Longitude_From_Settings(), 9)
        Assert.Equal(320.0, Astro32.Get_Site_Elevation_From_Settings())
        SetSetting("Def_Site_Latitude_Direction", "S")
        SetSetting("Def_Site_Longitude_Direction", "W")
        Assert.Equal(-50.51, Astro32.Get_Site_Latitude_From_Settings(), 9)
        Assert.Equal(-14.25, Astro32.Get_Site_Longitude_From_Settings(), 9)
    End Sub

End Class
