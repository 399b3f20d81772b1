' Stand-in for the maker's DCMlib 3.51 USB dome card library (MiveViaCard_v21 and the card test program 002):
' a plain in-memory card (DCMlib.DCMCard). It has the calls of 3.0 and the further ones below.
Imports DCMlib

Namespace DCMlib_3_51

    Public Class DCMClass_3_51
        Inherits DCMlib_3_0.DCMClass_3_0

        Public Sub New()
            Version = "3.51"
        End Sub

        ' The FTDI D2XX driver's version: the in-memory card uses none.
        Public Function GetD2xxVer() As String
            Return "none"
        End Function

        ' Calls made to the card, and those that ended with a status other than 0.
        Public ReadOnly Property Commands_sent() As Integer
            Get
                Return C.Sent
            End Get
        End Property

        Public ReadOnly Property Commands_error() As Integer
            Get
                Return C.Errors
            End Get
        End Property

        Public Function ConnectionTest(ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() True)
        End Function

        Public Function GetCommunicationMode(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.ComMode)
        End Function

        Public Sub SetCommunicationMode(ByVal mode As Byte, ByRef err As UInteger)
            C.Act(err, Sub() C.ComMode = mode, mode)
        End Sub

        ' Moves started since the program began.
        Public Function GetStartCnt(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.StartCnt)
        End Function

        Public Function Ready(ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() Not C.Busy)
        End Function

        Public Function GetDigitalChannel(ByVal channel As Byte, ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() (C.Word() And C.Channel(channel)) <> 0)
        End Function

        Public Sub SetAllDigital(ByRef err As UInteger)
            C.Act(err, Sub() C.Outputs = C.Outputs Or DCMCard.AllOutputs)
        End Sub

        Public Sub GoHome(ByRef err As UInteger)
            C.Act(err, Sub() C.MoveToHome())
        End Sub

        Public Function GetCounterMinExt(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.CounterMin)
        End Function

        Public Function GetCounterMaxExt(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.CounterMax)
        End Function

        Public Function GetCounterDebounceTimeExt(ByRef err As UInteger) As UShort
            Return C.Ask(err, Function() C.DebounceExt)
        End Function

        Public Function GetDebounceTimeInputs(ByRef err As UInteger) As UShort
            Return C.Ask(err, Function() C.DebounceInputs)
        End Function

        Public Function GetStopTime(ByRef err As UInteger) As UShort
            Return C.Ask(err, Function() C.StopTime)
        End Function

        Public Function GetHomeSensorPosition(ByRef err As UInteger) As Integer
            Return C.Ask(err, Function() C.HomePos)
        End Function

        Public Function GetPosSave(ByRef err As UInteger) As Boolean
            Return C.Ask(err, Function() C.PosSave)
        End Function

        ' The rotary board opens or closes a shutter: its OPEN or CLOSE output goes on, the other off.
        Public Sub RotaryAutoOpen1(ByRef err As UInteger)
            C.Act(err, Sub() C.Shutter(2, 3))
        End Sub

        Public Sub RotaryAutoClose1(ByRef err As UInteger)
            C.Act(err, Sub() C.Shutter(3, 2))
        End Sub

        Public Sub RotaryAutoOpen2(ByRef err As UInteger)
            C.Act(err, Sub() C.Shutter(24, 25))
        End Sub

        Public Sub RotaryAutoClose2(ByRef err As UInteger)
            C.Act(err, Sub() C.Shutter(25, 24))
        End Sub

        Public Function GetAutoCloseOrder(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.AutoCloseOrder)
        End Function

        Public Function GetAutoCloseTime(ByRef err As UInteger) As Byte
            Return C.Ask(err, Function() C.AutoCloseTime)
        End Function

    End Class

End Namespace
