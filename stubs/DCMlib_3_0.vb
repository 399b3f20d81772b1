' Stand-in for the maker's DCMlib 3.0 USB dome card library (MiveViaCard_v201): a plain in-memory card
' (DCMlib.DCMCard); the class opens the one card itself, no handle.
Imports DCMlib

Namespace DCMlib_3_0

    Public Class DCMClass_3_0
        Friend Version As String = "3.0"
        Friend ReadOnly C As DCMCard = DCMCard.Current

        ' True when the card is open (status 0); status 2 when this library finds no card.
        Public Function OpenDevice(ByRef err As UInteger) As Boolean
            Return C.Open(Version, err)
        End Function

        Public Sub CloseDevice(ByRef err As UInteger)
            C.Act(err, Sub() C.IsOpen = False, inStandBy:=True)
        End Sub

        Public ReadOnly Property DllVersion() As String
            Get
                Return Version
            End Get
        End Property

        ' The card's calls go to this file (default dcm.log in the current folder) while enabled.
        Public Property LoggingPath() As String
            Get
                Return C.LogPath
            End Get
            Set(ByVal value As String)
                C.LogPath = value
            End Set
        End Property

        Public Property LoggingEnable() As Boolean
            Get
                Return C.LogOn
            End Get
            Set(ByVal value As Boolean)
                C.LogOn = value
            End Set
        End Property

        Public ReadOnly Property ErrorNum() As UInteger
            Get
                Return C.LastError
            End Get
        End Property

        Public ReadOnly Property ErrorInfo() As String
            Get
                Return C.ErrorInfo
            End Get
        End Property

        Public Function GetPortCom(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.PortCom)
        End Function

        Public Function GetVersionFirmware(ByRef err As UInteger) As String
            Return C.Ask(err, Function() C.Firmware)
        End Function

        ' Status &H21 when the card has no rotary board.
        Public Function GetVersionFirmwareRotary(ByRef err As UInteger) As String
            Return C.Ask(err, Function() C.RotaryFirmware())
        End Function

        ' Safe communication changes only how the link is checked; the in-memory card has no link.
        Public Sub StartSafeCommunication(ByRef err As UInteger)
            C.Act(err, Nothing)
        End Sub

        Public Sub StopSafeCommunication(ByRef err As UInteger)
            C.Act(err, Nothing)
        End Sub

        Public Function GetPowerState(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.PowerState, True)
        End Function

        Public Sub StandByOn(ByRef err As UInteger)
            C.Act(err, Sub() C.PowerState = 1, inStandBy:=True)
        End Sub

        Public Sub StandByOff(ByRef err As UInteger)
            C.Act(err, Sub() C.PowerState = 0, inStandBy:=True)
        End Sub

        ' 1 while a move (rotation, home, calibration) is running, then 0.
        Public Function GetStatus(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() CByte(If(C.Busy, 1, 0)))
        End Function

        Public Function GetAllDigitalExt(ByRef err As UInteger) As ULong
            Return C.Ask(err, Function() C.Word())
        End Function

        Public Sub SetDigitalChannel(ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs Or C.Channel(channel), channel)
        End Sub

        Public Sub ClearDigitalChannel(ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs And Not C.Channel(channel), channel)
        End Sub

        Public Sub ClearAllDigital(ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = 0)
        End Sub

        Public Sub CWRotation(ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(-1, steps), steps)
        End Sub

        Public Sub CCWRotation(ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(1, steps), steps)
        End Sub

        Public Sub [Stop](ByRef err As UInteger)
            C.Act(err, Sub() C.Stop())
        End Sub

        Public Sub FindHome(ByRef err As UInteger)
            C.Act(err, Sub() C.MoveToHome())
        End Sub

        Public Function GetCounter(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Az)
        End Function

        Public Sub ResetCounter(ByRef err As UInteger)
            C.Act(err, Sub() C.Az = 0)
        End Sub

        Public Function GetCounterExt(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Ext)
        End Function

        Public Sub ResetCounterExt(ByRef err As UInteger)
            C.Act(err, Sub() C.Ext = 0)
        End Sub

        Public Sub SetCounterMaxExt(ByVal limit As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMax = limit, limit)
        End Sub

        Public Sub SetCounterMinExt(ByVal limit As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMin = limit, limit)
        End Sub

        Public Sub SetCounterDebounceTimeExt(ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.DebounceExt = time, time)
        End Sub

        Public Sub SetDebounceTimeInputs(ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.DebounceInputs = time, time)
        End Sub

        Public Sub SetStopTime(ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.StopTime = time, time)
        End Sub

        Public Function GetImpPerTurn(ByRef err As UInteger) As UInteger
            Return C.Ask(err, Function() C.ImpPerTurn)
        End Function

        Public Sub SetImpPerTurn(ByVal value As UInteger, ByRef err As UInteger)
            C.Act(err, Sub() C.ImpPerTurn = value, value)
        End Sub

        Public Sub SetHomeSensorPosition(ByVal pos As Short, ByRef err As UInteger)
            C.Act(err, Sub() C.HomePos = pos, pos)
        End Sub

        Public Sub NegHomeSensorActiveState(ByVal state As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.NegHome = state, state)
        End Sub

        Public Sub EnablePosSave(ByRef err As UInteger)
            C.Act(err, Sub() C.PosSave = True)
        End Sub

        Public Sub DisablePosSave(ByRef err As UInteger)
            C.Act(err, Sub() C.PosSave = False)
        End Sub

        ' One full turn CW (ImpPerTurn impulses); afterwards no calibration is required.
        Public Sub FullSystemCal(ByRef err As UInteger)
            C.Act(err, Sub()
                           C.Move(-1, CInt(C.ImpPerTurn))
                           C.CalDone = True
                       End Sub)
        End Sub

        Public Function IsFullSystemCalReq(ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() Not C.CalDone)
        End Function

        Public Function GetRotaryCounter1(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() CInt(Math.Truncate(C.Rotary1)))
        End Function

        Public Sub ResetRotaryCounter1(ByRef err As UInteger)
            C.Act(err, Sub() C.Rotary1 = 0)
        End Sub

        Public Function GetRotaryCounter2(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() CInt(Math.Truncate(C.Rotary2)))
        End Function

        Public Sub ResetRotaryCounter2(ByRef err As UInteger)
            C.Act(err, Sub() C.Rotary2 = 0)
        End Sub

        Public Function GetShutterConfig(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ShutterConfig)
        End Function

        Public Sub SetShutterConfig(ByVal config As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ShutterConfig = config, config)
        End Sub

        Public Sub SetAutoCloseOrder(ByVal order As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.AutoCloseOrder = order, order)
        End Sub

        Public Function GetAutoCloseEvents(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.AutoCloseEvents)
        End Function

        Public Sub SetAutoCloseEvents(ByVal events As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.AutoCloseEvents = events, events)
        End Sub

        Public Sub SetAutoCloseTime(ByVal time As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.AutoCloseTime = time, time)
        End Sub

        Public Function GetLowVoltageMain(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.LowVoltMain)
        End Function

        Public Sub SetLowVoltageMain(ByVal volt As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.LowVoltMain = volt, volt)
        End Sub

        Public Function GetLowVoltageRotary(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.LowVoltRotary)
        End Function

        Public Sub SetLowVoltageRotary(ByVal volt As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.LowVoltRotary = volt, volt)
        End Sub

        Public Function GetLinkStrength(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.LinkStrength)
        End Function

        Public Function Get230(ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() C.In230)
        End Function

        Public Function GetAnalog1(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Analog1)
        End Function

        Public Function GetAnalog2(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Analog2)
        End Function

        Public Function GetMainAnalog1(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.MainAnalog1)
        End Function

        Public Function GetMainAnalog2(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.MainAnalog2)
        End Function

        Public Function GetTempIn(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempIn)
        End Function

        Public Function GetTempOut(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempOut)
        End Function

        Public Function GetTempHum(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempHum)
        End Function

        Public Function GetHum(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Hum)
        End Function

        Public Function GetPressure(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Pressure)
        End Function

        Public Function GetTherm1Val(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(0))
        End Function

        Public Sub SetTherm1Val(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(0) = value, value)
        End Sub

        Public Function GetTherm1Out1(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(0))
        End Function

        Public Sub SetTherm1Out1(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(0) = value, value)
        End Sub

        Public Function GetTherm1Out2(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(0))
        End Function

        Public Sub SetTherm1Out2(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(0) = value, value)
        End Sub

        Public Function GetTherm1Mode(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(0))
        End Function

        Public Sub SetTherm1Mode(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(0) = value, value)
        End Sub

        Public Function GetTherm1Hist(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(0))
        End Function

        Public Sub SetTherm1Hist(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(0) = value, value)
        End Sub

        Public Function GetTherm2Val(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(1))
        End Function

        Public Sub SetTherm2Val(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(1) = value, value)
        End Sub

        Public Function GetTherm2Out1(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(1))
        End Function

        Public Sub SetTherm2Out1(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(1) = value, value)
        End Sub

        Public Function GetTherm2Out2(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(1))
        End Function

        Public Sub SetTherm2Out2(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(1) = value, value)
        End Sub

        Public Function GetTherm2Mode(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(1))
        End Function

        Public Sub SetTherm2Mode(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(1) = value, value)
        End Sub

        Public Function GetTherm2Hist(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(1))
        End Function

        Public Sub SetTherm2Hist(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(1) = value, value)
        End Sub

        Public Function GetTherm3Val(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(2))
        End Function

        Public Sub SetTherm3Val(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(2) = value, value)
        End Sub

        Public Function GetTherm3Out1(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(2))
        End Function

        Public Sub SetTherm3Out1(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(2) = value, value)
        End Sub

        Public Function GetTherm3Out2(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(2))
        End Function

        Public Sub SetTherm3Out2(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(2) = value, value)
        End Sub

        Public Function GetTherm3Mode(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(2))
        End Function

        Public Sub SetTherm3Mode(ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(2) = value, value)
        End Sub

        Public Function GetTherm3Hist(ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(2))
        End Function

        Public Sub SetTherm3Hist(ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(2) = value, value)
        End Sub

    End Class

End Namespace
