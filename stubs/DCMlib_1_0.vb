' Stand-in for the maker's DCMlib 1.0 USB dome card library (the BC-4 card of MiveViaCard_v10/v11/v12): a plain
' in-memory card (DCMlib.DCMCard), found through a device list and reached through a handle.
Imports DCMlib

Namespace DCMlib_1_0

    Public Class DCMClass_1_0
        Private Const Version As String = "1.0"
        Private ReadOnly C As DCMCard = DCMCard.Current

        ' Puts the ID of each card found into list and returns how many there are.
        Public Function FindDevices(ByRef list As Object, ByRef err As UInteger) As Integer
            err = 0
            If Not C.Finds(Version) Then Return 0
            list = New Byte()() {C.DeviceId(Version)}
            Return 1
        End Function

        ' Returns the handle (1), or 0 when the card isn't there.
        Public Function OpenDevices(ByVal device As Object, ByRef err As UInteger) As Integer
            If Not C.Open(Version, err) Then Return 0
            C.CcwRelay = Bits(1) : C.CwRelay = Bits(2) : C.Open1 = Bits(3) : C.Close1 = Bits(4) : C.Open2 = 0 : C.Close2 = 0
            Return 1
        End Function

        ' Channels 1-4 switch the relays of state-word bits 18, 16, 19, 17 (rotate CCW, rotate CW, shutter
        ' open, shutter close), channels 5-8 bits 20-23. The old board (firmware below 2) runs each motor
        ' through a power relay (16, 17) and a direction relay (18, 19): CCW and open switch both.
        Private Function Bits(ByVal channel As Byte) As ULong
            Dim old As Boolean = Val(C.Firmware) < 2
            Select Case channel
                Case 1 : Return (1UL << 18) Or If(old, 1UL << 16, 0UL)
                Case 2 : Return 1UL << 16
                Case 3 : Return (1UL << 19) Or If(old, 1UL << 17, 0UL)
                Case 4 : Return 1UL << 17
                Case 5 To 8 : Return 1UL << (channel + 15)
                Case Else : Return C.Channel(channel)
            End Select
        End Function

        Public Sub CloseDevice(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.IsOpen = False, inStandBy:=True)
        End Sub

        Public Sub SetCounterMax(ByVal h As Integer, ByVal limit As Short, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMax = limit, limit)
        End Sub

        Public Sub SetCounterMin(ByVal h As Integer, ByVal limit As Short, ByRef err As UInteger)
            C.Act(err, Sub() C.CounterMin = limit, limit)
        End Sub

        Public Function ReadAllDigital(ByVal h As Integer, ByRef err As UInteger) As ULong
            Return C.Ask(err, Function() C.Word())
        End Function

        Public Sub CWRotation(ByVal h As Integer, ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(-1, steps), steps)
        End Sub

        Public Sub CCWRotation(ByVal h As Integer, ByVal steps As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.Move(1, steps), steps)
        End Sub

        Public Sub SetCounterDebounceTime(ByVal h As Integer, ByVal time As UShort, ByRef err As UInteger)
            C.Act(err, Sub() C.DebounceExt = time, time)
        End Sub

        Public Sub ClearAllDigital(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = 0)
        End Sub

        Public Sub SetDigitalChannel(ByVal h As Integer, ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs Or Bits(channel), channel)
        End Sub

        Public Sub ClearDigitalChannel(ByVal h As Integer, ByVal channel As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs And Not Bits(channel), channel)
        End Sub

        Public Sub ResetCounter(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Az = 0)
        End Sub

        Public Function ReadCounter(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Az)
        End Function

        Public Function ReadVersionFirmware(ByVal h As Integer, ByRef err As UInteger) As String
            Return C.Ask(err, Function() C.Firmware)
        End Function

        Public Function ReadVersionDll() As String
            Return Version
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

        Public Function ReadCounterExt(ByVal h As Integer, ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.Ext)
        End Function

        Public Sub ResetCounterExt(ByVal h As Integer, ByRef err As UInteger)
            C.Act(err, Sub() C.Ext = 0)
        End Sub

    End Class

End Namespace
