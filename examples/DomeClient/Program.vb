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
        Run("SlewToAzimuth 120", Sub() D.SlewToAzimuth(120))
        WaitForSlew()
        Ask("Azimuth", Function() D.Azimuth)
        Run("OpenShutter", Sub() D.OpenShutter())
        Ask("ShutterStatus", Function() D.ShutterStatus)
        Run("CloseShutter", Sub() D.CloseShutter())
        Ask("ShutterStatus", Function() D.ShutterStatus)
        Ask("Action Rel_Fan_On", Function() D.Action("Rel_Fan_On", ""))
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
