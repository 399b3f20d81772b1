Imports ASCOM
Imports ASCOM.DeviceInterface
Imports ASCOM.SolraVex.My

''' <summary>
''' The ASCOM Dome driver as a client program uses it: made by its ProgId while the main window
''' runs, on the Simulator card.
''' </summary>
Public Class DomeDriverTests

    Private ReadOnly D As IDomeV2

    Public Sub New()
        Dim Started As MiveViaMain = Main
        ' A call waits for its own queued command only: start from an idle queue.
        WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing, 90)
        D = CType(CreateObject("ASCOM.SolraVex.DomeLS"), IDomeV2)
        D.Connected = True
    End Sub

    <Fact>
    Public Sub A_client_slews_syncs_parks_and_homes_the_dome()
        Assert.True(D.Connected)
        D.SlewToAzimuth(120)
        Assert.False(D.Slewing)
        Assert.InRange(D.Azimuth, 119, 121)
        D.SyncToAzimuth(30)
        Assert.InRange(D.Azimuth, 29, 31)

        D.Park()
        Assert.True(D.AtPark)
        D.SlewToAzimuth(60)
        Assert.False(D.AtPark)
        D.SetPark()
        Assert.True(D.AtPark)
        MySettings.Default.Def_DomeParkPosition = 0

        D.FindHome()
        Assert.True(D.AtHome)
        D.AbortSlew()
        Assert.False(D.Slewing)
        Assert.False(D.Slaved)

        D.Connected = False
        Assert.False(D.Connected)
    End Sub

    <Fact>
    Public Sub A_client_opens_and_closes_the_shutter()
        D.OpenShutter()
        Assert.Equal(ShutterState.shutterOpen, D.ShutterStatus)
        ' A shutter link that never reaches its minimum leaves the shutter open, and the driver keeps the error.
        Dim Minimal As Integer = MySettings.Default.Def_Shutter_Link_Minimal_Value
        MySettings.Default.Def_Shutter_Link_Minimal_Value = 101
        Try
            D.CloseShutter()
            Assert.Equal(ShutterState.shutterOpen, D.ShutterStatus)
            Assert.Equal(5500UI, myDome.DriverError.ErrorNum)
        Finally
            MySettings.Default.Def_Shutter_Link_Minimal_Value = Minimal
            myDome.DriverError.ErrorNum = 0
        End Try
        D.SlewToAltitude(45)
        D.CloseShutter()
        Assert.Equal(ShutterState.shutterClosed, D.ShutterStatus)
    End Sub

    <Fact>
    Public Sub Action_and_CommandString_carry_out_the_advertised_vocabulary()
        ' Relays and their states: every advertised _Get_State name answers 0 or 1.
        D.Action("Rel_Fan_On", "")
        WaitFor(Function() D.CommandString("Rel_Fan_Get_State") = "1", 10)
        Assert.Equal("1", D.Action("Rel_Fan_Get_State", ""))
        D.Action("Rel_Fan_Off", "")
        WaitFor(Function() D.CommandString("Rel_Fan_Get_State") = "0", 10)
        For Each Name As String In D.SupportedActions.Cast(Of String).Where(Function(n) n.EndsWith("_Get_State") AndAlso n.StartsWith("Rel_"))
            Assert.Contains(D.CommandString(Name), {"0", "1"})
        Next

        ' Moves and modes take their parameter in the name.
        D.CommandString("GoTo 90")
        WaitFor(Function() Math.Abs(D.Azimuth - 90) < 1 AndAlso Not D.Slewing, 60)
        D.Action("Enc_GoTo 50+", "")
        WaitFor(Function() D.Slewing, 10)
        D.Action("Stop", "")
        WaitFor(Function() Not D.Slewing, 10)
        D.CommandString("Weather_Protect 1")
        Assert.Equal(CheckState.Checked, myDome.card.WeatherProtect)
        D.Action("Weather_Protect", "0")
        Assert.Equal(CheckState.Unchecked, myDome.card.WeatherProtect)
        D.CommandString("Wind_Sync 0")
        D.CommandString("Sky_Sync 0")
        D.CommandString("Scope_Sync 0")
        Assert.Equal(CheckState.Unchecked, myDome.card.ScopeSync)

        ' Calibration actions: the encoder resets.
        D.Action("Reset_Dome_Rotate_Encoder", "")
        Assert.Equal("0", D.CommandString("Internal_Sensor_Dome_Roatate_Counter"))

        ' Sensor reads and card power.
        Assert.Equal(CStr(myDome.card.CounterAz), D.CommandString("Internal_Sensor_Dome_Encoder_Counter"))
        Assert.Contains(D.CommandString("Internal_Sensor_Dome_At_Home"), {"0", "1"})
        Assert.True(IsNumeric(D.CommandString("Shutter_Link_Strength")))
        ' The state is the card's as the state worker last read it.
        D.Action("Card_Power_Off", "")
        WaitFor(Function() D.CommandString("Card_Power_Get_State") = "0", 10)
        D.Action("Card_Power_On", "")
        WaitFor(Function() D.CommandString("Card_Power_Get_State") = "1", 10)
    End Sub

    <Fact>
    Public Sub Bad_values_get_the_drivers_exceptions()
        Assert.Throws(Of InvalidValueException)(Sub() D.SlewToAzimuth(400))
        Assert.Throws(Of InvalidValueException)(Sub() D.SyncToAzimuth(-1))
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() D.SlewToAltitude(120))
        ' A mode switch without its 0/1/2: CommandString reports it, Action lets it through.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() D.CommandString("Scope_Sync"))
        Assert.Throws(Of InvalidCastException)(Sub() D.Action("Scope_Sync", ""))
        Assert.Equal("", D.CommandString("No_Such_Command"))
    End Sub

End Class
