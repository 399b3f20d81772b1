' Stand-in for the maker's DCMlib 2.0 USB dome card library (MiveViaCard_v20): a plain in-memory card
' (DCMlib.DCMCard), found through a device list and reached through a handle.
Imports DCMlib

Namespace DCMlib_2_0

    Public Class DCMClass_2_0
        Private Const Version As String = "2.0"
        Private ReadOnly C As DCMCard = DCMCard.Current

        ' Puts the ID of each card found into list and returns how many there are.
        Public Function FindDevices(ByRef list As Byte()(), ByRef err As UInteger) As Integer
            err = 0
            If Not C.Finds(Version) Then Return 0
            list(0) = C.DeviceId(Version)
            Return 1
        End Function

        ' Returns the handle (1), or 0 when the card isn't there.
        Public Function OpenDevices(ByVal device As Byte(), ByRef err As UInteger) As Integer
            Return If(C.Open(Version, err), 1, 0)
        End Function

        Public Sub CloseDevice(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.IsOpen = False, inStandBy:=True)
        End Sub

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

        Public Function ReadVersionDll() As String
            Return Version
        End Function

        Public Sub SetCounterMaxExt(ByVal h As Integer, ByVal limit As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMax = limit, limit)
        End Sub

        Public Sub SetCounterMinExt(ByVal h As Integer, ByVal limit As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMin = limit, limit)
        End Sub

        Public Sub SetStopTime(ByVal h As Integer, ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.StopTime = time, time)
        End Sub

        Public Sub SetHomeSensorPosition(ByVal h As Integer, ByVal pos As UInteger, ByRef err As UInteger)
            C.Act(err, Sub() C.HomePos = CInt(pos), pos)
        End Sub

        Public Sub SetShutterConfig(ByVal h As Integer, ByVal config As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ShutterConfig = config, config)
        End Sub

        ' flag 1: the shutter has power only at home (bit 1 of the shutter config).
        Public Sub PowerOnlyAtHome(ByVal h As Integer, ByVal flag As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.ShutterConfig = CByte((C.ShutterConfig And 1) Or If(flag <> 0, 2, 0)), flag)
        End Sub

        Public Sub SetAutoCloseTime(ByVal h As Integer, ByVal time As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.AutoCloseTime = time, time)
        End Sub

        Public Function GetAutoCloseEvents(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.AutoCloseEvents)
        End Function

        Public Sub SetAutoCloseEvents(ByVal h As Integer, ByVal events As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.AutoCloseEvents = events, events)
        End Sub

        Public Sub NegHomeSensorActiveState(ByVal h As Integer, ByVal state As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.NegHome = state, state)
        End Sub

        Public Sub SetCounterDebounceTimeExt(ByVal h As Integer, ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.DebounceExt = time, time)
        End Sub

        Public Sub SetDebounceTimeInputs(ByVal h As Integer, ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.DebounceInputs = time, time)
        End Sub

        Public Function ReadAllDigitalExt(ByVal h As Integer, ByRef err As UInteger) As ULong
            Return C.Ask(err, Function() C.Word())
        End Function

        Public Sub ClearAllDigital(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = 0)
        End Sub

        Public Sub SetDigitalChannel(ByVal h As Integer, ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs Or C.Channel(channel), channel)
        End Sub

        Public Sub ClearDigitalChannel(ByVal h As Integer, ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs And Not C.Channel(channel), channel)
        End Sub

        Public Sub CWRotation(ByVal h As Integer, ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(-1, steps), steps)
        End Sub

        Public Sub CCWRotation(ByVal h As Integer, ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(1, steps), steps)
        End Sub

        Public Sub FindHome(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.MoveToHome())
        End Sub

        Public Sub [Stop](ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Stop())
        End Sub

        Public Function ReadCounter(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Az)
        End Function

        Public Sub ResetCounter(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Az = 0)
        End Sub

        Public Function ReadCounterExt(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Ext)
        End Function

        Public Sub ResetCounterExt(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Ext = 0)
        End Sub

        Public Function ReadVersionFirmware(ByVal h As Integer, ByRef err As UInteger) As String
            Return C.Ask(err, Function() C.Firmware)
        End Function

        ' Status &H21 when the card has no rotary board.
        Public Function ReadVersionFirmwareRotary(ByVal h As Integer, ByRef err As UInteger) As String
            Return C.Ask(err, Function() C.RotaryFirmware())
        End Function

        ' Resets the USB port; the card keeps its state.
        Public Sub FtReset(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Nothing)
        End Sub

        Public Sub EPOSSAVE(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.PosSave = True)
        End Sub

        Public Sub DPOSSAVE(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.PosSave = False)
        End Sub

        Public Function GetPowerState(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.PowerState, True)
        End Function

        Public Sub StandByOn(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.PowerState = 1, inStandBy:=True)
        End Sub

        Public Sub StandByOff(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.PowerState = 0, inStandBy:=True)
        End Sub

        Public Function ReadLinkStrength(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.LinkStrength)
        End Function

        Public Function ReadTempIn(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempIn)
        End Function

        Public Function ReadTempOut(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempOut)
        End Function

        Public Function READTEMPHUM(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.TempHum)
        End Function

        Public Function READHUM(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Hum)
        End Function

        Public Function ReadPressure(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Pressure)
        End Function

        Public Function ReadMainAnalog1(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.MainAnalog1)
        End Function

        Public Function ReadMainAnalog2(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.MainAnalog2)
        End Function

        Public Function READANALOG1(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Analog1)
        End Function

        Public Function READANALOG2(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.Analog2)
        End Function

        Public Function READ230(ByVal h As Integer, ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() C.In230)
        End Function

        Public Function GetLowVoltageMain(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.LowVoltMain)
        End Function

        Public Sub SetLowVoltageMain(ByVal h As Integer, ByVal volt As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.LowVoltMain = volt, volt)
        End Sub

        Public Function GetLowVoltageRotary(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.LowVoltRotary)
        End Function

        Public Sub SetLowVoltageRotary(ByVal h As Integer, ByVal volt As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.LowVoltRotary = volt, volt)
        End Sub

        Public Function ReadRotaryCounter1(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() CInt(Math.Truncate(C.Rotary1)))
        End Function

        Public Sub ResetRotaryCounter1(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Rotary1 = 0)
        End Sub

        Public Function ReadRotaryCounter2(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() CInt(Math.Truncate(C.Rotary2)))
        End Function

        Public Sub ResetRotaryCounter2(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Rotary2 = 0)
        End Sub

        Public Function GetTherm1Val(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(0))
        End Function

        Public Sub SetTherm1Val(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(0) = value, value)
        End Sub

        Public Function GetTherm1out1(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(0))
        End Function

        Public Sub SetTherm1out1(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(0) = value, value)
        End Sub

        Public Function GetTherm1out2(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(0))
        End Function

        Public Sub SetTherm1out2(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(0) = value, value)
        End Sub

        Public Function GetTherm1mode(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(0))
        End Function

        Public Sub SetTherm1mode(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(0) = value, value)
        End Sub

        Public Function GetTherm1Hist(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(0))
        End Function

        Public Sub SetTherm1Hist(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(0) = value, value)
        End Sub

        Public Function GetTherm2Val(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(1))
        End Function

        Public Sub SetTherm2Val(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(1) = value, value)
        End Sub

        Public Function GetTherm2out1(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(1))
        End Function

        Public Sub SetTherm2out1(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(1) = value, value)
        End Sub

        Public Function GetTherm2out2(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(1))
        End Function

        Public Sub SetTherm2out2(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(1) = value, value)
        End Sub

        Public Function GetTherm2mode(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(1))
        End Function

        Public Sub SetTherm2mode(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(1) = value, value)
        End Sub

        Public Function GetTherm2Hist(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(1))
        End Function

        Public Sub SetTherm2Hist(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(1) = value, value)
        End Sub

        Public Function GetTherm3Val(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThVal(2))
        End Function

        Public Sub SetTherm3Val(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThVal(2) = value, value)
        End Sub

        Public Function GetTherm3out1(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut1(2))
        End Function

        Public Sub SetTherm3out1(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut1(2) = value, value)
        End Sub

        Public Function GetTherm3out2(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThOut2(2))
        End Function

        Public Sub SetTherm3out2(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThOut2(2) = value, value)
        End Sub

        Public Function GetTherm3mode(ByVal h As Integer, ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ThMode(2))
        End Function

        Public Sub SetTherm3mode(ByVal h As Integer, ByVal value As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ThMode(2) = value, value)
        End Sub

        Public Function GetTherm3Hist(ByVal h As Integer, ByRef err As UInteger) As Single
            Return C.Ask(err, Function() C.ThHist(2))
        End Function

        Public Sub SetTherm3Hist(ByVal h As Integer, ByVal value As Single, ByRef err As UInteger)
            C.Act(err, Sub() C.ThHist(2) = value, value)
        End Sub

    End Class

End Namespace
