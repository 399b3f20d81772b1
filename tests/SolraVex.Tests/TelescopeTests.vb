Imports System.Threading
Imports ASCOM.DeviceInterface
Imports ASCOM.SolraVex.My

''' <summary>
''' The telescope jobs of the driver on the telescope stand-in (ASCOM.Simulator.Telescope): Select
''' Scope, the telescope buttons and labels, the telescope script lines and Dome actions, slaving
''' the dome to the scope, and the rules of TelescopeToDomePosition. Each test leaves the dome
''' unslaved and the telescope disconnected.
''' </summary>
Public Class TelescopeTests
    Implements IDisposable

    Private Const StandIn As String = "ASCOM.Simulator.Telescope"
    ' The stand-in keeps one mount for all its objects: this one sets up and reads the mount.
    Private ReadOnly Scope As New ASCOM.Simulator.Telescope
    Private ReadOnly ScriptFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TelescopeTests")
    Private ReadOnly SavedScriptFolder As String
    Private ReadOnly SavedLatitude As Double
    Private ReadOnly SavedGeometry() As Double
    Private ReadOnly SavedMapFile As String

    Public Sub New()
        Dim Started As MiveViaMain = Main
        Choose_Telescope(StandIn)
        SavedLatitude = Scope.SiteLatitude
        Scope.SiteLatitude = 50
        SavedScriptFolder = MySettings.Default.Def_Script_Directory
        Directory.CreateDirectory(ScriptFolder)
        MySettings.Default.Def_Script_Directory = ScriptFolder
        With MySettings.Default
            SavedGeometry = { .Def_Scope_X0, .Def_Scope_Y0, .Def_Scope_Z0, .Def_Gem_Axis, .Def_DomeRadius}
            SavedMapFile = .Def_MapPoint_FileName
        End With
        SetGeometry(0, 0, 0, 0, 1500)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If myDome.card.ScopeSync = CheckState.Checked Then Click(Main.ButtonSyncScope)
        WaitFor(Function() myDome.card.ScopeSync = CheckState.Unchecked AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing(), 60)
        Ui(Sub() Main.Oposite_Position.Checked = False)
        MySettings.Default.Def_MapPoint_UseMapPoint = False
        MySettings.Default.Def_MapPoint_FileName = SavedMapFile
        SetGeometry(SavedGeometry(0), SavedGeometry(1), SavedGeometry(2), SavedGeometry(3), SavedGeometry(4))
        Disconnect()
        Scope.SiteLatitude = SavedLatitude
        MySettings.Default.Def_Script_Directory = SavedScriptFolder
    End Sub

#Region "Helpers"
    ' The profile value Class_Telescope reads: the ProgId that the Chooser picked.
    Private Shared Sub Choose_Telescope(ByVal ProgId As String)
        Dim p As New ASCOM.Utilities.Profile With {.DeviceType = "Dome"}
        p.WriteValue("ASCOM.SolraVex.DomeLS", "Telescope ProgId", ProgId)
    End Sub

    Private Shared Function Connected() As Boolean
        Dim t As Class_Telescope = myDome.Global_Telescope
        Return t IsNot Nothing AndAlso t.Connect
    End Function

    Private Shared Sub Connect()
        If Not Connected() Then
            WaitFor(Function() myDome.Global_Telescope Is Nothing, 10)
            Click(Main.ButtonTelescopeConnect)
        End If
        WaitFor(Function() Connected(), 30)
    End Sub

    Private Shared Sub Disconnect()
        If myDome.Global_Telescope IsNot Nothing Then Click(Main.ButtonTelescopeConnect)
        WaitFor(Function() myDome.Global_Telescope Is Nothing AndAlso myDome.Telescope_Action_List.Count = 0 AndAlso myDome.Telescope_Action_Command = myDome.Telescope_Cmd.DoNothing, 60)
    End Sub

    ' Puts the mount at alt/az, not tracking, and waits until a connected driver has read it.
    Private Sub PointScope(ByVal Alt As Double, ByVal Az As Double)
        Scope.Unpark()
        Scope.Tracking = False
        Scope.SlewToAltAz(Az, Alt)
        If Connected() Then WaitFor(Function() Math.Abs(myDome.Global_Telescope.Alt - Alt) < 0.01 AndAlso Math.Abs(myDome.Global_Telescope.Az - Az) < 0.01, 30)
    End Sub

    ' Writes the lines on the Script tab under one name and presses Run, as a user does.
    Private Shared Sub RunScript(ParamArray Lines() As String)
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Script
               Main.ScriptName.Text = "TelescopeTests"
               Main.ScriptRichTextBox.Text = String.Join(vbCrLf, Lines)
               Main.Button_Script_Run.PerformClick()
           End Sub)
    End Sub

    Private Shared Sub GoToDome(ByVal Az As Double)
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Main
               Main.CurrentDomeGoToPosition.Text = CStr(Az)
               Main.ButtonGoTo.PerformClick()
           End Sub)
        WaitDome(Az)
    End Sub

    Private Shared Sub WaitDome(ByVal Az As Double)
        WaitFor(Function() AngleOff(myDome.DomeAz, Az) <= 1 AndAlso Not myDome.Slewing(), 90)
    End Sub

    Private Shared Sub SetGeometry(ByVal X0 As Double, ByVal Y0 As Double, ByVal Z0 As Double, ByVal GemAxis As Double, ByVal Radius As Double)
        MySettings.Default.Def_Scope_X0 = X0
        MySettings.Default.Def_Scope_Y0 = Y0
        MySettings.Default.Def_Scope_Z0 = Z0
        MySettings.Default.Def_Gem_Axis = GemAxis
        MySettings.Default.Def_DomeRadius = Radius
    End Sub

    ' Dome azimuth in degrees for a scope position (the hour angle and declination passed are
    ' worked out again from alt/az inside).
    Private Shared Function DomeFor(ByVal Alt As Double, ByVal Az As Double, ByVal Pier As PierSide, ByVal Part As Class_Telescope.PartsOfTheSky) As Double
        Return Astro32.raddeg(myDome.TelescopeToDomePosition(Alt, Az, 0, 0, Pier, Part))
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub Select_Scope_picks_the_stand_in_in_the_Chooser_for_the_next_connect()
        Disconnect()
        Choose_Telescope("")
        ' Config's Select Scope, on the window's thread; the Chooser it opens is answered below.
        Main.BeginInvoke(Sub()
                             Using c As New Config
                                 c.ScopeSetupDialog()
                             End Using
                         End Sub)
        Dim Chooser As Form = Nothing
        WaitFor(Function()
                    Chooser = Ui(Function() System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = "ASCOM Telescope Chooser"))
                    Return Chooser IsNot Nothing
                End Function, 10)
        Ui(Sub()
               Dim Combo As ComboBox = Chooser.Controls.OfType(Of ComboBox).First
               Combo.SelectedIndex = Combo.Items.IndexOf("Simulator Telescope")
               Chooser.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
        ' The choice is written to the profile once the Chooser has closed.
        WaitFor(Function() New ASCOM.Utilities.Profile With {.DeviceType = "Dome"}.GetValue("ASCOM.SolraVex.DomeLS", "Telescope ProgId") = StandIn, 10)
        Connect()
        Assert.True(Scope.Connected)
    End Sub

    <Fact>
    Public Sub Connect_shows_the_scope_position_in_the_labels_and_Disconnect_clears_them()
        Disconnect()
        PointScope(30, 75)
        Click(Main.ButtonTelescopeConnect)
        WaitFor(Function() Ui(Function() Main.TelescopeAlt.Text = "30:00:00" AndAlso Main.TelescopeAz.Text = "75:00:00" AndAlso
                                         Main.TelescopeDec.Text = Astro32.FmtSexa(Scope.Declination, True) AndAlso
                                         Main.Scope_Pier_Side.Text = "West" AndAlso Main.ButtonTelescopeConnect.Text = "Disc"), 30)
        Click(Main.ButtonTelescopeConnect)
        WaitFor(Function() Ui(Function() Main.Telescope_Status.Text = "Not Connected" AndAlso Main.TelescopeAlt.Text = "?---.--.--" AndAlso Main.ButtonTelescopeConnect.Text = "Conn"), 30)
        Assert.False(Scope.Connected)
    End Sub

    <Fact>
    Public Sub Home_and_Park_buttons_home_park_and_unpark_the_scope()
        Connect()
        PointScope(30, 75)
        Click(Main.ButtonTelescopeHome)
        ' Home is on the meridian at the equator: altitude 90 - 50 (the site latitude), azimuth 180.
        WaitFor(Function() Math.Abs(myDome.Global_Telescope.Alt - 40) < 0.01 AndAlso Math.Abs(myDome.Global_Telescope.Az - 180) < 0.01 AndAlso myDome.Global_Telescope.ObjectInfo = "Home", 40)
        Click(Main.ButtonTelescopePark)
        WaitFor(Function() Ui(Function() Main.ButtonTelescopePark.Text = "UnPark" AndAlso Main.Telescope_Status.Text = "Parked") AndAlso Scope.AtPark, 40)
        Click(Main.ButtonTelescopePark)
        WaitFor(Function() Ui(Function() Main.ButtonTelescopePark.Text = "Park") AndAlso Not Scope.AtPark, 40)
    End Sub

    <Fact>
    Public Sub Script_lines_slew_set_rates_and_wait_for_the_scope_before_the_next_line()
        Connect()
        PointScope(30, 75)
        Scope.RightAscensionRate = 0
        Scope.DeclinationRate = 0
        Dim DomeStart As Double = myDome.DomeAz
        Dim DomeTarget As Double = Math.Round((DomeStart + 90) Mod 360)
        ' The dome line may only start once the scope has done every line before the wait.
        Dim ScopeDoneWhenDomeMoved As Boolean? = Nothing
        Dim Watch As New Thread(Sub()
                                    Dim Until As Date = Now.AddSeconds(120)
                                    Do While AngleOff(myDome.DomeAz, DomeStart) < 2 AndAlso Now < Until
                                        Thread.Sleep(20)
                                    Loop
                                    ScopeDoneWhenDomeMoved = Math.Abs(Scope.Altitude - 45) < 0.01 AndAlso Math.Abs(Scope.Azimuth - 120) < 0.01 AndAlso
                                                             Scope.RightAscensionRate = 0.5 AndAlso Scope.DeclinationRate = 2
                                End Sub)
        Watch.Start()
        RunScript("SCOPEGOTOALTAZ 45 120", "SCOPESETRATES 0.5 2", "SCOPEWAITFOROPERATIONFINISH 60", "GOTO " & DomeTarget)
        Watch.Join()
        Assert.True(ScopeDoneWhenDomeMoved)
        WaitDome(DomeTarget)
        Scope.RightAscensionRate = 0
        Scope.DeclinationRate = 0
    End Sub

    <Fact>
    Public Sub Script_lines_connect_home_park_unpark_and_disconnect_the_scope_in_order()
        Disconnect()
        PointScope(30, 75)
        Dim Seen As New List(Of String)
        Dim Note = Sub(Name As String, Happened As Boolean)
                       If Happened AndAlso Not Seen.Contains(Name) Then Seen.Add(Name)
                   End Sub
        Dim Watch As New Thread(Sub()
                                    Dim Until As Date = Now.AddSeconds(150)
                                    Do Until Seen.Contains("disconnected") OrElse Now > Until
                                        Note("connected", Scope.Connected)
                                        Dim T As Class_Telescope = myDome.Global_Telescope
                                        Note("home", T IsNot Nothing AndAlso T.ObjectInfo = "Home")
                                        Note("parked", Scope.AtPark)
                                        Note("unparked", Seen.Contains("parked") AndAlso Not Scope.AtPark)
                                        Note("disconnected", Seen.Contains("unparked") AndAlso Not Scope.Connected)
                                        Thread.Sleep(20)
                                    Loop
                                End Sub)
        Watch.Start()
        RunScript("SCOPECONNECT", "SCOPEHOME", "SCOPEPARK", "SCOPEUNPARK", "SCOPEDISCONNECT")
        Watch.Join()
        Assert.Equal({"connected", "home", "parked", "unparked", "disconnected"}, Seen.ToArray())
    End Sub

    <Fact>
    Public Sub Script_lines_slew_the_scope_to_RA_Dec_the_Sun_and_the_Moon()
        Connect()
        RunScript("SCOPEGOTORADEC 5.5 20")
        WaitFor(Function() Math.Abs(Scope.RightAscension - 5.5) < 0.001 AndAlso Math.Abs(Scope.Declination - 20) < 0.001, 40)

        ' The Sun by the Astronomical Almanac's low-precision formulas (0.01°): mean longitude L,
        ' mean anomaly g, ecliptic longitude lambda, obliquity eps.
        RunScript("SCOPEGOTOCURRENTSUNPOSITION")
        Dim n As Double = (Date.UtcNow - New Date(2000, 1, 1, 12, 0, 0)).TotalDays
        Dim r As Double = Math.PI / 180
        Dim g As Double = (357.528 + 0.9856003 * n) * r
        Dim lambda As Double = (280.46 + 0.9856474 * n) * r + (1.915 * Math.Sin(g) + 0.02 * Math.Sin(2 * g)) * r
        Dim eps As Double = (23.439 - 0.0000004 * n) * r
        Dim SunRa As Double = ((Math.Atan2(Math.Cos(eps) * Math.Sin(lambda), Math.Cos(lambda)) / r / 15) + 24) Mod 24
        Dim SunDec As Double = Math.Asin(Math.Sin(eps) * Math.Sin(lambda)) / r
        WaitFor(Function() Math.Abs(Scope.RightAscension - SunRa) < 0.02 AndAlso Math.Abs(Scope.Declination - SunDec) < 0.2, 40)

        RunScript("SCOPEGOTOCURRENTMOONPOSITION")
        Dim Moon As Dome_TopLevel_Command.Planet_Struct = Dome_TopLevel_Command.Get_Planet("MOON")
        Dome_TopLevel_Command.Calculate_Current_Sun_Moon_Position(Moon, Now)
        WaitFor(Function() Math.Abs(Scope.RightAscension - Moon.Ra) < 0.01 AndAlso Math.Abs(Scope.Declination - Moon.Dec) < 0.1, 40)
    End Sub

    <Fact>
    Public Sub Script_line_GOTOTELESCOPEPOSITION_turns_the_dome_to_the_scope()
        Connect()
        PointScope(45, 200)
        GoToDome(100)
        RunScript("GOTOTELESCOPEPOSITION")
        WaitDome(200)
    End Sub

    <Fact>
    Public Sub Sync_button_slaves_the_dome_to_the_scope_until_pressed_again()
        Connect()
        PointScope(45, 120)
        GoToDome(100)
        Click(Main.ButtonSyncScope)
        WaitDome(120)
        Assert.Equal(CardIo.TAction.Dome_SyncWithScope_On, myDome.Mode)
        ' The dome follows the scope to its next place.
        Scope.SlewToAltAz(160, 45)
        WaitDome(160)
        Click(Main.ButtonSyncScope)
        WaitFor(Function() myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso myDome.card.ScopeSync = CheckState.Unchecked, 30)
        Scope.SlewToAltAz(100, 45)
        Thread.Sleep(6000)
        Assert.True(AngleOff(myDome.DomeAz, 160) <= 1)
    End Sub

    <Fact>
    Public Sub Menu_Slaved_action_and_script_line_each_start_slaving()
        Connect()
        PointScope(45, 120)
        Dim D As IDomeV2 = CType(CreateObject("ASCOM.SolraVex.DomeLS"), IDomeV2)
        D.Connected = True
        Dim Starts As New Dictionary(Of String, Action) From {
            {"menu", Sub() Ui(Sub() Main.SyncWithScopeToolStripMenuItem.PerformClick())},
            {"Slaved", Sub() D.Slaved = True},
            {"action", Sub() D.Action("Scope_Sync 1", "")},
            {"script", Sub() RunScript("SYNCSCOPE_ON")}}
        For Each Start In Starts
            GoToDome(100)
            Start.Value.Invoke()
            WaitDome(120)
            Assert.True(myDome.card.ScopeSync = CheckState.Checked, Start.Key)
            D.Slaved = False
            Assert.Equal(CheckState.Unchecked, myDome.card.ScopeSync)
            WaitFor(Function() Not myDome.Slewing() AndAlso myDome.DomeAction_List.Count = 0, 30)
        Next
    End Sub

    <Fact>
    Public Sub Dome_actions_connect_read_and_disconnect_the_scope()
        Disconnect()
        Dim D As IDomeV2 = CType(CreateObject("ASCOM.SolraVex.DomeLS"), IDomeV2)
        D.Connected = True
        D.Action("Dome_Scope_Connect", "")
        WaitFor(Function() D.CommandString("Dome_Scope_Is_Connected") = "True", 30)
        PointScope(45, 120)
        Assert.Equal(45, CDbl(D.CommandString("Dome_Scope_Alt")), 2)
        Assert.Equal(120, CDbl(D.CommandString("Dome_Scope_Az")), 2)
        Assert.Equal(Scope.RightAscension, CDbl(D.CommandString("Dome_Scope_Ra")), 2)
        Assert.Equal(Scope.Declination, CDbl(D.CommandString("Dome_Scope_Dec")), 2)
        Assert.Equal(120, CDbl(D.CommandString("Get_TelescopeToDomePosition")), 2)
        D.Action("Dome_Scope_DisConnect", "")
        WaitFor(Function() D.CommandString("Dome_Scope_Is_Connected") = "False" AndAlso Not Scope.Connected, 30)
    End Sub

    <Fact>
    Public Sub With_a_map_point_file_loaded_the_slaved_dome_goes_to_the_mapped_azimuth()
        MySettings.Default.Def_MapPoint_UseMapPoint = True
        MySettings.Default.Def_MapPoint_FileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "telescope", "ScopeMap.txt")
        myDome.Map_Point_LoadPoints()
        Connect()
        PointScope(30, 75)
        GoToDome(100)
        ' Slaved with no point near: the computed azimuth, also in the Dome Map window.
        Click(Main.Button_DomeMap)
        Click(Main.ButtonSyncScope)
        WaitDome(75)
        WaitFor(Function() Ui(Function() myDome.F_DomeMap.Label_Dome_Position.Text = "75:00:00 St."), 10)
        ' Looking east the mount is on the west side of the pier: the point "1;120;45;150".
        PointScope(45, 120)
        Assert.Equal(PierSide.pierWest, myDome.Global_Telescope.SideOfPier)
        WaitDome(150)
        WaitFor(Function() Ui(Function() Main.Label_MapPointStatus.Text = "Map." AndAlso myDome.F_DomeMap.Label_Dome_Position.Text = "150:00:00 Map."), 10)
        Ui(Sub() myDome.F_DomeMap.Close())
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub Zero_offsets_give_the_scope_azimuth_in_every_part_of_the_sky()
        Connect()
        Assert.Equal(30, DomeFor(30, 30, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartA), 6)
        Assert.Equal(120, DomeFor(30, 120, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartC), 6)
        Assert.Equal(210, DomeFor(30, 210, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartD), 6)
        Assert.Equal(300, DomeFor(30, 300, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartB), 6)
        Assert.Equal("St.", myDome.MapPointsIndicator)
    End Sub

    ' By hand, with x to the south, y to the east, z up (mm), dome radius R = 1500, scope at
    ' altitude 45, azimuth 120: its direction is
    '   D = (-cos45 cos120, cos45 sin120, sin45) = (0.353553, 0.612372, 0.707107).
    ' Mount offset P = (X0, Y0, Z0) = (300, 200, 100); the ray P + s D meets the dome where
    '   s = -P.D + sqrt((P.D)^2 + R^2 - |P|^2)
    ' and the dome azimuth is 180 - atan2(y, x) of that point.
    ' Pier west (the mount's side looking east): P.D = 299.251, |P|^2 = 140000, s = 1183.837,
    '   point (718.55, 924.95, 937.10), atan2 = 52.158, dome 127.842.
    ' Pier east swaps the side of the lateral offset, P = (300, -200, 100): P.D = 54.302,
    '   s = 1399.296, point (794.73, 656.89, 1089.45), atan2 = 39.576, dome 140.424.
    ' Azimuth 240 (sky part D) is the mirror image about the meridian of azimuth 120 with the
    ' lateral offset the other way: pier east 360 - 140.424 = 219.576, pier west 360 - 127.842 = 232.158.
    <Fact>
    Public Sub Mount_offsets_move_the_dome_as_worked_by_hand_and_the_pier_side_swaps_the_lateral_one()
        Connect()
        SetGeometry(300, 200, 100, 0, 1500)
        Assert.Equal(127.842, DomeFor(45, 120, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartC), 3)
        Assert.Equal(140.424, DomeFor(45, 120, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartC), 3)
        Assert.Equal(219.576, DomeFor(45, 240, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartD), 3)
        Assert.Equal(232.158, DomeFor(45, 240, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartD), 3)
    End Sub

    ' By hand, latitude phi = 50, declination-axis offset r = 400, no mount offset, scope at
    ' altitude 45, azimuth 120: hour angle HA = atan2(-sin120 cos45, cos50 sin45 - sin50 cos45 cos120)
    ' = -40.172 (-2.678 h). The optical axis starts at the end of the declination axis,
    '   (r sin(phi) (-sin HA), -r cos HA, -r cos(phi) sin HA) = (197.67, -305.64, 165.86),
    ' at right angles to the optical axis (P.D = 0), |P|^2 = 160000: s = 1445.683,
    ' point (708.79, 579.65, 1188.11), atan2 = 39.276, dome 140.724 for pier west.
    ' Pier east swaps the lateral part, P = (197.67, 305.64, 165.86): P.D = 374.335,
    ' s = 1119.026, point (593.30, 990.90, 957.13), atan2 = 59.089, dome 120.911.
    <Fact>
    Public Sub The_declination_axis_offset_swings_with_the_hour_angle_as_worked_by_hand()
        Connect()
        Assert.Equal(50, myDome.Global_Telescope.Site_Latitude)
        SetGeometry(0, 0, 0, 400, 1500)
        Assert.Equal(140.724, DomeFor(45, 120, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartC), 3)
        Assert.Equal(120.911, DomeFor(45, 120, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartC), 3)
    End Sub

    <Fact>
    Public Sub Opposite_turns_the_dome_half_a_circle()
        Connect()
        SetGeometry(300, 200, 100, 0, 1500)
        Ui(Sub() Main.Oposite_Position.Checked = True)
        Assert.Equal(127.842 + 180, DomeFor(45, 120, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartC), 3)
    End Sub

    <Fact>
    Public Sub Map_points_replace_the_computed_azimuth_near_a_point_of_the_scope_pier_side()
        Connect()
        MySettings.Default.Def_MapPoint_UseMapPoint = True
        MySettings.Default.Def_MapPoint_FileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "telescope", "ScopeMap.txt")
        myDome.Map_Point_LoadPoints()
        Assert.Equal(150, DomeFor(45, 120, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartC), 6)
        Assert.Equal("Map.", myDome.MapPointsIndicator)
        Assert.Equal(100, DomeFor(45, 120, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartC), 6)
        ' Between two points as near, the azimuths 345 and 25 are weighted alike, across north.
        Assert.Equal(5, DomeFor(30, 0, PierSide.pierEast, Class_Telescope.PartsOfTheSky.PartA), 6)
        ' No point within Def_MapPoint_Radius (10) of azimuth 200: the computed azimuth.
        Assert.Equal(200, DomeFor(45, 200, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartD), 6)
        Assert.Equal("St.", myDome.MapPointsIndicator)
        MySettings.Default.Def_MapPoint_UseMapPoint = False
        Assert.Equal(120, DomeFor(45, 120, PierSide.pierWest, Class_Telescope.PartsOfTheSky.PartC), 6)
    End Sub

    <Fact>
    Public Sub Side_of_pier_settings_choose_where_the_pier_side_comes_from()
        Connect()
        PointScope(45, 120)
        Dim t As Class_Telescope = myDome.Global_Telescope
        Dim SideWith = Function(Use As Boolean, Calculate As Boolean, Diagram As Boolean, Invers As Boolean) As PierSide
                           MySettings.Default.Def_SideOfPier_Use = Use
                           MySettings.Default.Def_SideOfPier_Calculate = Calculate
                           MySettings.Default.Def_SideOfPier_From_Diagram = Diagram
                           MySettings.Default.Def_SideOfPier_Invers = Invers
                           t.Get_Telescope_Status()
                           Return t.SideOfPier
                       End Function
        Dim SavedPartC As String = MySettings.Default.Def_SideOfPier_Diagram_Part_C
        MySettings.Default.Def_SideOfPier_Diagram_Part_C = "East"
        Try
            ' The mount's own answer, west looking east; swapped by Invers.
            Assert.Equal(PierSide.pierWest, SideWith(True, False, False, False))
            Assert.Equal(PierSide.pierEast, SideWith(True, False, False, True))
            ' Calculated from the hour angle: east of the meridian is the west side.
            Assert.True(t.HourAngle < 0)
            Assert.Equal(PierSide.pierWest, SideWith(True, True, False, False))
            ' From the diagram: azimuth 120 is sky part C, set to East here.
            Assert.Equal(Class_Telescope.PartsOfTheSky.PartC, t.PartOfTheSky)
            Assert.Equal(PierSide.pierEast, SideWith(True, False, True, False))
            Assert.Equal(PierSide.pierUnknown, SideWith(False, False, False, False))
        Finally
            MySettings.Default.Def_SideOfPier_Diagram_Part_C = SavedPartC
            Dim Restored As PierSide = SideWith(True, False, False, False)
        End Try
    End Sub

    <Fact>
    Public Sub Alt_Az_calculated_from_RA_Dec_agree_with_the_mount()
        Connect()
        PointScope(45, 120)
        Dim t As Class_Telescope = myDome.Global_Telescope
        MySettings.Default.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec = True
        Try
            t.Get_Telescope_Status()
            Assert.Equal(45, t.Alt, 2)
            Assert.Equal(120, t.Az, 2)
        Finally
            MySettings.Default.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec = False
        End Try
    End Sub

    <Fact>
    Public Sub Park_by_slewing_to_the_park_position_and_at_park_by_that_position()
        Connect()
        PointScope(45, 120)
        MySettings.Default.Def_TelescopeParkMethod = "Slew To Park Position"
        MySettings.Default.Def_TelescopeParkSensorType = "Park Position"
        MySettings.Default.Def_TelescopeAtPark_Alt = 10
        MySettings.Default.Def_TelescopeAtPark_Az = 200
        Try
            Click(Main.ButtonTelescopePark)
            WaitFor(Function() myDome.Global_Telescope.AtPark AndAlso Math.Abs(Scope.Altitude - 10) < 0.01 AndAlso Math.Abs(Scope.Azimuth - 200) < 0.01, 60)
            ' The mount itself was not parked, and stopped tracking: the position says parked.
            Assert.False(Scope.AtPark)
            Assert.False(Scope.Tracking)
        Finally
            MySettings.Default.Def_TelescopeParkMethod = ""
            MySettings.Default.Def_TelescopeParkSensorType = ""
            MySettings.Default.Def_TelescopeAtPark_Alt = 0
            MySettings.Default.Def_TelescopeAtPark_Az = 0
        End Try
    End Sub
#End Region

End Class
