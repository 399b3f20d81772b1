Imports ASCOM.DeviceInterface

''' <summary>
''' A client program of the SolraVex dome driver. There is no COM here, so it first starts the
''' local server's main window as Server.Main does; then, from its own thread, it creates the Dome
''' by its ProgId, calls it and prints each answer.
''' </summary>
Module Program

    Private D As IDomeV2

    Sub Main()
        Dim Created As New ManualResetEvent(False)
        Dim Server As New Thread(Sub()
                                     ' Mono posts the workers' progress through one static control, made by whichever
                                     ' thread touched WinForms first: make it on the window's thread.
                                     Dim Poster As New Control
                                     Poster.CreateControl()
                                     GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, Poster)
                                     Dim Window As Form = ASCOM.SolraVex.myDome.MiveViaMainForm
                                     Created.Set()
                                     ASCOM.SolraVex.Server.Main()
                                 End Sub)
        Server.SetApartmentState(ApartmentState.STA)
        Server.Start()
        Created.WaitOne()
        Do Until ASCOM.SolraVex.myDome.MiveViaMainForm.loaded
            Thread.Sleep(500)
        Loop

        Dim Client As New Thread(AddressOf Client_Main)
        Client.Start()
        Client.Join()

        ' The local server ends when its last client is done.
        ASCOM.SolraVex.Server.KillServer()
        Server.Join()
    End Sub

    Private Sub Client_Main()
        D = CType(CreateObject("ASCOM.SolraVex.DomeLS"), IDomeV2)

        Run("Connected = True", Sub() D.Connected = True)
        Ask("Connected", Function() D.Connected)
        Ask("Azimuth", Function() D.Azimuth)
        Run("SlewToAzimuth 120", Sub() D.SlewToAzimuth(120))
        Ask("Slewing", Function() D.Slewing)
        Ask("Azimuth", Function() D.Azimuth)
        Run("SlewToAzimuth 400", Sub() D.SlewToAzimuth(400))
        Ask("AtHome", Function() D.AtHome)
        Ask("AtPark", Function() D.AtPark)
        Run("OpenShutter", Sub() D.OpenShutter())
        Ask("ShutterStatus", Function() D.ShutterStatus)
        Run("SlewToAltitude 45", Sub() D.SlewToAltitude(45))
        Ask("Altitude", Function() D.Altitude)
        Run("CloseShutter", Sub() D.CloseShutter())
        Ask("ShutterStatus", Function() D.ShutterStatus)
        Run("SyncToAzimuth 30", Sub() D.SyncToAzimuth(30))
        Ask("Azimuth", Function() D.Azimuth)
        Run("Park", Sub() D.Park())
        Ask("AtPark", Function() D.AtPark)
        Run("SetPark", Sub() D.SetPark())
        Ask("AtPark", Function() D.AtPark)
        Run("AbortSlew", Sub() D.AbortSlew())
        Ask("Slaved", Function() D.Slaved)
        Ask("SupportedActions", Function() String.Join(" ", D.SupportedActions.ToArray()))

        ' Relays and their states (the card is read again within a second or two)
        Ask("Action Rel_Fan_On", Function() D.Action("Rel_Fan_On", ""))
        Thread.Sleep(2000)
        Ask("CommandString Rel_Fan_Get_State", Function() D.CommandString("Rel_Fan_Get_State"))
        Ask("Action Rel_Fan_Off", Function() D.Action("Rel_Fan_Off", ""))
        ' Dome moves and modes: the parameter goes in the name
        Ask("Action GoTo 200", Function() D.Action("GoTo 200", ""))
        WaitForSlew()
        Ask("Azimuth", Function() D.Azimuth)
        Ask("Action Enc_GoTo 100", Function() D.Action("Enc_GoTo 100", ""))
        Thread.Sleep(3000)
        Ask("Action Stop", Function() D.Action("Stop", ""))
        Ask("CommandString Scope_Sync 0", Function() D.CommandString("Scope_Sync 0"))
        Ask("CommandString Wind_Sync 0", Function() D.CommandString("Wind_Sync 0"))
        Ask("CommandString Sky_Sync 0", Function() D.CommandString("Sky_Sync 0"))
        Ask("CommandString Weather_Protect 1", Function() D.CommandString("Weather_Protect 1"))
        Ask("CommandString Weather_Protect 0", Function() D.CommandString("Weather_Protect 0"))
        ' Sensor reads
        For Each Sensor As String In {"Temperature_In_Dome", "Humidity_Humidity_Sensor", "Dew_Point", "Cloud_Sensor_Rain",
                                      "Shutter_Link_Strength", "Internal_Sensor_Dome_At_Home", "Internal_Sensor_Dome_Encoder_Counter"}
            Ask("CommandString " & Sensor, Function() D.CommandString(Sensor))
        Next
        ' Relay states
        For Each Relay As String In {"Rel_Scope_Get_State", "Rel_REL_1_Get_State", "Rel_Shutter_1_Open_Get_State", "Rel_Dome_CW_Get_State"}
            Ask("CommandString " & Relay, Function() D.CommandString(Relay))
        Next
        ' Card power
        Ask("Action Card_Power_Off", Function() D.Action("Card_Power_Off", ""))
        Thread.Sleep(2000)
        Ask("CommandString Card_Power_Get_State", Function() D.CommandString("Card_Power_Get_State"))
        Ask("Action Card_Power_On", Function() D.Action("Card_Power_On", ""))
        Thread.Sleep(2000)
        Ask("CommandString Card_Power_Get_State", Function() D.CommandString("Card_Power_Get_State"))

        ' Calibrations: unwind the dome, then reset its rotate counter (Calibrate_Dome_Az_Encoder
        ' asks the user in the window, Calibrate_Dome_Inertia runs for many minutes)
        Ask("Action Dome_Derotate", Function() D.Action("Dome_Derotate", ""))
        WaitForSlew()
        Ask("Action Reset_Dome_Rotate_Encoder", Function() D.Action("Reset_Dome_Rotate_Encoder", ""))
        Ask("CommandString Internal_Sensor_Dome_Roatate_Counter", Function() D.CommandString("Internal_Sensor_Dome_Roatate_Counter"))

        Run("FindHome", Sub() D.FindHome())
        Ask("AtHome", Function() D.AtHome)
        Run("Connected = False", Sub() D.Connected = False)
    End Sub

    Private Sub WaitForSlew()
        Thread.Sleep(2000)
        Do While D.Slewing
            Thread.Sleep(500)
        Loop
    End Sub

    Private Sub Ask(ByVal Member As String, ByVal Call_ As Func(Of Object))
        Try
            Console.WriteLine(Member & ": " & Convert.ToString(Call_()))
        Catch ex As Exception
            Console.WriteLine(Member & ": " & ex.GetType.FullName & ": " & ex.Message)
        End Try
    End Sub

    Private Sub Run(ByVal Member As String, ByVal Call_ As Action)
        Ask(Member, Function()
                        Call_()
                        Return "done"
                    End Function)
    End Sub

End Module
