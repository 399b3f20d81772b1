' Tests for the heat rules, which switch a relay from a thermometer's latest reading. Each rule
' runs on the UI thread through Ui, and the Fan relay is then read back from the card. FanAfter
' queues a Light On command in the same UI call as the rule. Waiting for the light shows the
' action list has been worked through that far, so the fan state read next is the rule's result.
' Settings changed on MySettings.Default are put back in Finally blocks, and both tests finish by
' switching the fan off.
Imports ASCOM.SolraVex.My
Imports ASCOM.SolraVex.CardIo

''' <summary>
''' Heating: the DomeHeat rules switch their relays from the thermometers' last readings against their thresholds.
''' </summary>
Public Class HeatTests

    ''' <summary>Queues a light switch behind whatever the rule queued and waits for it, so the fan shows the rule's result.</summary>
    Private Shared Function FanAfter(ByVal Rule As Action) As CheckState
        Ui(Sub()
               Rule()
               Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Relay_Light_On, "0", "0", "")
           End Sub)
        ' Reading the fan only after the light reports Checked keeps the answer from being the fan
        ' state before the queue reached the rule's command.
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Checked, 10)
        Dim Fan As CheckState = myDome.card.FanOnOff
        ' The light is switched off again and awaited, so the next FanAfter call has a fresh
        ' change to wait for; a light left on would let its wait return at once.
        Ui(Sub() Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Relay_Light_Off, "0", "0", ""))
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Unchecked, 10)
        Return Fan
    End Function

    ''' <summary>
    ''' Switches the fan off through the action list and waits up to 10 s for the card. This gives a
    ''' known fan state before and after the cases.
    ''' </summary>
    Private Shared Sub FanOff()
        Ui(Sub() Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Relay_Fan_Off, "0", "0", ""))
        WaitFor(Function() myDome.card.FanOnOff = CheckState.Unchecked, 10)
    End Sub

    <Fact>
    Public Sub Weather_temperature_below_the_threshold_switches_the_fan_on_and_above_it_off()
        Dim Window = Main ' the driver's start loads the settings from its profile
        Dim s = MySettings.Default
        ' Kept so the Finally block can put back the user's read interval.
        Dim Interval As Integer = s.Def_Internal_Sensors_Read_Interval
        Try
            ' 50 °F outside in the Davis file, read on entering the weather tab.
            s.Def_Weather_StationType = "Davis Vantage Pro" : s.Def_Weather_CurrentData_FileName = DataFile("DavisVantagePro.txt")
            ' Selecting the main tab first makes the weather tab a real change of tab even if it
            ' was already shown, so the file is read again.
            Ui(Sub()
                   Main.TabControl1.SelectedTab = Main.TabPage_Main
                   Main.TabControl1.SelectedTab = Main.TabPage_Weather
               End Sub)
            ' With the reading between 5 and 15, a Lower threshold of 15 should turn the fan on,
            ' and lowering the threshold to 5 should turn it off again.
            s.Def_Temp_Weather_Out_Treshold = 15 : s.Def_Temp_Weather_Out_Active_If_Biger_Lower = "Lower"
            s.Def_Temp_Weather_Out_ActiveRelay1 = "Fan"
            ' A one-unit interval makes the periodic sensor pass run the rule soon enough for the
            ' 20 s waits.
            s.Def_Internal_Sensors_Read_Interval = 1
            WaitFor(Function() myDome.card.FanOnOff = CheckState.Checked, 20)
            s.Def_Temp_Weather_Out_Treshold = 5
            WaitFor(Function() myDome.card.FanOnOff = CheckState.Unchecked, 20)
        Finally
            ' The rule is disabled first, so no later pass switches the fan back on. The station
            ' is set to none and the Weather object replaced, so the Davis data is not kept.
            s.Def_Temp_Weather_Out_ActiveRelay1 = "none" : s.Def_Temp_Weather_Out_Active_If_Biger_Lower = "None" : s.Def_Temp_Weather_Out_Treshold = 0
            s.Def_Internal_Sensors_Read_Interval = Interval
            s.Def_Weather_StationType = "None" : s.Def_Weather_CurrentData_FileName = ""
            Ui(Sub() myDome.m_Weather = New Weather)
            FanOff()
        End Try
    End Sub

    <Fact>
    Public Sub Each_heat_rule_switches_its_relay_against_its_threshold()
        Dim Window = Main
        Dim s = MySettings.Default
        Dim Interval As Integer = s.Def_Internal_Sensors_Read_Interval
        Dim Seen As New List(Of String)
        Try
            ' A very long interval keeps the periodic sensor pass from adding readings or
            ' switching relays while the cases call the rules directly.
            s.Def_Internal_Sensors_Read_Interval = 100000
            FanOff()
            ' Adds a point stamped with the current OLE date to a graph list, which becomes that
            ' thermometer's latest reading.
            Dim Reading = Sub(List As ZedGraph.PointPairList, Value As Double) List.Add(Now.ToOADate, Value)
            ' A threshold on one thermometer: Lower and Biger both take the threshold itself as on; another mode
            ' leaves the relay as it was, off or on.
            For Each c In {"None 10", "Lower 10", "Lower 15", "Lower 16", "Biger 14", "Biger 15", "Biger 20", "None 10"}
                ' Each case is "Mode Reading" against a fixed threshold of 15. For example, "Lower
                ' 16" puts 16 above 15, so the fan goes off, while "Biger 15" sits on the
                ' threshold, so the fan goes on.
                Dim Mode As String = c.Split(" "c)(0), T As Double = CDbl(c.Split(" "c)(1))
                Seen.Add(c & " " & FanAfter(Sub()
                                                Reading(Main.List_Weather_Station_Temp_Out, T)
                                                ' The second relay is "none", so only the fan is
                                                ' switched.
                                                myDome.DomeHeat_SetRelays(myDome.Thermometers.st_Temp_Weather_Out, "Fan", "none", 15, Mode)
                                            End Sub).ToString)
            Next
            ' The difference of two named thermometers against Def_Thermometers_Delta_Temp, either sign.
            s.Def_Thermometers_Name_1 = "Weather Temp. In" : s.Def_Thermometers_Name_2 = "Weather Temp. Out" : s.Def_Thermometers_RelayName_1 = "Fan"
            ' Each case is "Delta In Out". For example, "3 12 8" gives 12 − 8 = 4, past 3, so the
            ' fan turns on. "3 12 10" gives 2, and the fan goes off. "-3 6 10" gives −4, past −3,
            ' and the fan turns on. "0 20 10" ends off despite a difference of 10.
            For Each c In {"3 12 8", "3 12 10", "-3 6 10", "-3 9 10", "0 20 10"}
                Dim v = c.Split(" "c)
                s.Def_Thermometers_Delta_Temp = CDbl(v(0))
                Seen.Add("Delta " & c & " " & FanAfter(Sub()
                                                           Reading(Main.List_Weather_Station_Temp_In, CDbl(v(1)))
                                                           Reading(Main.List_Weather_Station_Temp_Out, CDbl(v(2)))
                                                           ' The DeltaT list gets In minus Out, matching the
                                                           ' two thermometer readings just added.
                                                           Reading(Main.List_DeltaT, CDbl(v(1)) - CDbl(v(2)))
                                                           myDome.DomeHeat_SetRelays_On_Delta()
                                                       End Sub).ToString)
            Next
        Finally
            s.Def_Thermometers_RelayName_1 = "none" : s.Def_Thermometers_Delta_Temp = 0
            ' The thermometer names go back to the card's own sensors.
            s.Def_Thermometers_Name_1 = "Card Temp. In" : s.Def_Thermometers_Name_2 = "Card Temp. Out"
            s.Def_Internal_Sensors_Read_Interval = Interval
            FanOff()
        End Try
        ' Results are collected before this single comparison, so every case runs and a failure
        ' shows the whole sequence at once.
        Assert.Equal({"None 10 Unchecked", "Lower 10 Checked", "Lower 15 Checked", "Lower 16 Unchecked",
                      "Biger 14 Unchecked", "Biger 15 Checked", "Biger 20 Checked", "None 10 Checked",
                      "Delta 3 12 8 Checked", "Delta 3 12 10 Unchecked", "Delta -3 6 10 Checked", "Delta -3 9 10 Unchecked", "Delta 0 20 10 Unchecked"}, Seen)
    End Sub

End Class
