' Stand-in for the USB dome card that the maker's DCMlib 1.0, 2.0, 3.0 and 3.51 libraries talk to: a plain
' in-memory card, one per process, shared by the four DCMClass stand-ins. The project's calls set and read
' its outputs, counters and settings; its inputs and sensor readings are values a run or a test sets,
' but for the end switches that its running shutters trip.
' Environment (read when a library looks for the card):
'   DCMLIB_CARD      "1.0" | "2.0" | "3.0" | "3.51": the library that finds a card; unset = no card.
'   DCMLIB_FIRMWARE  "main[,rotary]": firmware texts the card reports (default: the DCMLIB_CARD value;
'                    rotary = main when not given; an empty rotary part = no rotary board, status &H21).
'   DCMLIB_SENSORS   "Name=value;..." start values of the public fields below, e.g. "TempIn=21.5;Inputs=8192".
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace DCMlib

    Public Class DCMCard

        ' The one card on this machine.
        Public Shared ReadOnly Current As New DCMCard()

        ' Inputs (bits of the state word) and sensor readings; a run or a test sets them.
        Public Inputs As ULong
        Public TempIn, TempOut, TempHum, Hum, Pressure As Single
        Public Analog1, Analog2, MainAnalog1, MainAnalog2 As Single
        ' Link strength in per cent, as libraries 2.0 and 3.x report it: a good link unless set.
        Public LinkStrength As Integer = 100, PortCom As Integer
        Public In230 As Boolean
        ' Shutter encoders on the rotary board: they count while an OPEN (+) or CLOSE (-) output is on.
        Public Rotary1, Rotary2 As Double
        ' Impulses a shutter runs from closed to open; its switches trip at either end of that travel.
        Public Travel As Double = 2500
        Private Pos1, Pos2 As Double
        ' 0 on, 1 stand-by, 2 update_rf, 3 update_rs, 4 low supply voltage.
        Public PowerState As Byte
        ' Impulses per second of the dome and shutter motors.
        Public Speed As Double = 500

        ' What the project's calls set and read back.
        Friend IsOpen, PosSave, CalDone As Boolean
        Friend Firmware, FirmwareRotary, LogPath As String
        Friend LogOn As Boolean
        Friend Outputs As ULong
        Friend Az, Ext, CounterMin, CounterMax, HomePos, StartCnt, Sent, Errors As Integer
        Friend ImpPerTurn As UInteger
        Friend DebounceExt, DebounceInputs, StopTime As UShort
        Friend AutoCloseTime, AutoCloseEvents, AutoCloseOrder, ShutterConfig, ComMode, NegHome As Byte
        Friend LowVoltMain, LowVoltRotary As Single
        Friend ThVal(2), ThHist(2) As Single
        Friend ThOut1(2), ThOut2(2), ThMode(2) As Byte
        Friend LastError, CallError As UInteger

        ' The output bits of the rotation relays (CCW, CW) and of the shutter relays; the library that
        ' opens the card sets them. While a rotation relay is on the dome turns and the counters count.
        Friend CcwRelay As ULong = 1, CwRelay As ULong = 2, Open1 As ULong = 4, Close1 As ULong = 8, Open2 As ULong = 1UL << 24, Close2 As ULong = 1UL << 25

        ' The move under way: direction (CW -1, CCW +1), its relay, length and impulses done so far.
        Private Moving, MoveHome As Boolean
        Private MoveStart, LastTick As Date
        Private MoveDir, MoveSteps, MoveDone As Integer
        Private MoveRelay As ULong
        Private Turn As Double

        Private Sub New()
            LastTick = Now
            For Each pair As String In (Environment.GetEnvironmentVariable("DCMLIB_SENSORS") & "").Split(";"c)
                Dim kv() As String = pair.Split("="c)
                Dim f = If(kv.Length = 2, GetType(DCMCard).GetField(kv(0).Trim()), Nothing)
                If f IsNot Nothing Then f.SetValue(Me, Convert.ChangeType(kv(1).Trim(), f.FieldType, CultureInfo.InvariantCulture))
            Next
        End Sub

        ' Whether library version finds the card.
        Friend Function Finds(ByVal version As String) As Boolean
            Return Environment.GetEnvironmentVariable("DCMLIB_CARD") = version
        End Function

        ' The 8-letter ID of the card in a device list (libraries 1.0 and 2.0).
        Friend Function DeviceId(ByVal version As String) As Byte()
            Return Text.Encoding.ASCII.GetBytes(("DCM-" & version).PadRight(8))
        End Function

        ' Opens the card for library version; status 2 (card not found) when that library finds none.
        Friend Function Open(ByVal version As String, ByRef err As UInteger, <CallerMemberName> Optional ByVal name As String = "") As Boolean
            SyncLock Me
                IsOpen = Finds(version)
                err = If(IsOpen, 0UI, 2UI)
                CcwRelay = 1UL : CwRelay = 2UL : Open1 = 4UL : Close1 = 8UL : Open2 = 1UL << 24 : Close2 = 1UL << 25
                If IsOpen Then
                    Dim fw() As String = (Environment.GetEnvironmentVariable("DCMLIB_FIRMWARE") & "").Split(","c)
                    Firmware = If(fw(0) = "", version, fw(0))
                    FirmwareRotary = If(fw.Length > 1, fw(1), Firmware)
                End If
                Return Done(err, IsOpen, name)
            End SyncLock
        End Function

        ' One call to the open card: f runs only when the card is open (else status 3) and on (else 112,
        ' unless the call works in stand-by). f may set CallError. Every call writes its status.
        Friend Function Ask(Of T)(ByRef err As UInteger, ByVal f As Func(Of T), Optional ByVal inStandBy As Boolean = False, <CallerMemberName> Optional ByVal name As String = "") As T
            SyncLock Me
                Advance()
                Dim r As T = Nothing
                CallError = 0
                If Not IsOpen Then
                    CallError = 3
                ElseIf PowerState = 1 And Not inStandBy Then
                    CallError = 112
                Else
                    r = f()
                End If
                err = CallError
                Return Done(err, r, name)
            End SyncLock
        End Function

        Friend Sub Act(ByRef err As UInteger, ByVal a As Action, Optional ByVal arg As Object = Nothing, Optional ByVal inStandBy As Boolean = False, <CallerMemberName> Optional ByVal name As String = "")
            Ask(err, Function()
                         If a IsNot Nothing Then a()
                         Return arg
                     End Function, inStandBy, name)
        End Sub

        Private Function Done(Of T)(ByVal err As UInteger, ByVal r As T, ByVal name As String) As T
            LastError = err
            Sent += 1
            If err <> 0 Then Errors += 1
            If LogOn Then File.AppendAllText(If(LogPath, "dcm.log"), String.Format(CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm:ss.fff} {1} {2} status {3}{4}", Now, name, r, err, Environment.NewLine))
            Return r
        End Function

        ' The rotary board's firmware; status &H21 when the card has no rotary board.
        Friend Function RotaryFirmware() As String
            If FirmwareRotary = "" Then CallError = &H21
            Return FirmwareRotary
        End Function

        Friend ReadOnly Property ErrorInfo() As String
            Get
                Select Case LastError
                    Case 0 : Return "OK"
                    Case 2 : Return "Card not found"
                    Case 3 : Return "Card not opened"
                    Case &H21 : Return "Not available on this card"
                    Case 106 : Return "Parameter error"
                    Case 112 : Return "Card in stand-by"
                    Case Else : Return "Error " & LastError
                End Select
            End Get
        End Property

        ' Brings the counters up to now: the move steps at Speed impulses per second and switches its
        ' relay off at the end (a relay switched off earlier ends it); a rotation relay switched on by a
        ' channel turns the dome at Speed; the shutter encoders count while their OPEN/CLOSE outputs are on.
        Private Sub Advance()
            Dim t As Date = Now
            Dim dt As Double = (t - LastTick).TotalSeconds * Speed
            LastTick = t
            Rotary1 += dt * (OutBit(2) - OutBit(3))
            Rotary2 += dt * (OutBit(24) - OutBit(25))
            EndSwitch(Open1, Close1, 14, 15, Pos1, dt)
            EndSwitch(Open2, Close2, 26, 27, Pos2, dt)
            If Moving And (Outputs And MoveRelay) <> MoveRelay Then Moving = False
            If Not Moving Then
                Turn += dt * If((Outputs And CcwRelay) = CcwRelay, 1, If((Outputs And CwRelay) = CwRelay, -1, 0))
                Dim k As Integer = CInt(Math.Truncate(Turn))
                Turn -= k
                Az = Wrap(Az + k)
                Ext += k
                Return
            End If
            Dim n As Integer = CInt(Math.Min(MoveSteps, Math.Floor((t - MoveStart).TotalSeconds * Speed)))
            Az = Wrap(Az + MoveDir * (n - MoveDone))
            Ext += MoveDir * (n - MoveDone)
            MoveDone = n
            If n = MoveSteps Then
                Moving = False
                Outputs = Outputs And Not MoveRelay
                If MoveHome Then Az = 0
            End If
        End Sub

        ' A shutter at an end switch (input bit) stands at 0 (closed) or Travel impulses (open). A running
        ' shutter leaves the switch behind it and trips the one of the way it runs at the end of its
        ' travel; the card switches it off at that switch.
        Private Sub EndSwitch(ByVal open As ULong, ByVal close As ULong, ByVal openBit As Integer, ByVal closeBit As Integer, ByRef pos As Double, ByVal dt As Double)
            If ((Inputs >> openBit) And 1UL) = 1UL Then pos = Travel Else If ((Inputs >> closeBit) And 1UL) = 1UL Then pos = 0
            If open <> 0 AndAlso (Outputs And open) = open Then
                pos = Math.Min(Travel, pos + dt)
                Inputs = (Inputs And Not (1UL << closeBit)) Or If(pos >= Travel, 1UL << openBit, 0UL)
                If ((Inputs >> openBit) And 1UL) = 1UL Then Outputs = Outputs And Not open
            ElseIf close <> 0 AndAlso (Outputs And close) = close Then
                pos = Math.Max(0, pos - dt)
                Inputs = (Inputs And Not (1UL << openBit)) Or If(pos <= 0, 1UL << closeBit, 0UL)
                If ((Inputs >> closeBit) And 1UL) = 1UL Then Outputs = Outputs And Not close
            End If
        End Sub

        Private Function OutBit(ByVal bit As Integer) As Integer
            Return CInt((Outputs >> bit) And 1UL)
        End Function

        ' The azimuth counter runs over one turn (ImpPerTurn impulses) when that is set.
        Private Function Wrap(ByVal v As Integer) As Integer
            Dim n As Integer = CInt(ImpPerTurn)
            Return If(n > 0, ((v Mod n) + n) Mod n, v)
        End Function

        ' Starts a move of steps impulses, CW (dir -1) or CCW (+1); the rotation counter stops at the
        ' min/max set (when max > min). home: the azimuth counter is zeroed at the end.
        Friend Sub Move(ByVal dir As Integer, ByVal steps As Integer, Optional ByVal home As Boolean = False)
            Dim free As Integer = If(dir > 0, CounterMax - Ext, Ext - CounterMin)
            If CounterMax > CounterMin Then steps = Math.Max(0, Math.Min(steps, free))
            MoveHome = home And (CounterMax <= CounterMin Or steps <= free)
            MoveDir = dir : MoveSteps = steps : MoveDone = 0 : MoveStart = Now
            MoveRelay = If(dir > 0, CcwRelay, CwRelay)
            Outputs = (Outputs And Not (CcwRelay Or CwRelay)) Or MoveRelay
            Moving = True
            StartCnt += 1
        End Sub

        ' To azimuth counter 0 the shorter way.
        Friend Sub MoveToHome()
            Dim d As Integer = Az
            If ImpPerTurn > 0 AndAlso d > ImpPerTurn / 2 Then d -= CInt(ImpPerTurn)
            Move(If(d > 0, -1, 1), Math.Abs(d), True)
        End Sub

        Friend Sub [Stop]()
            Moving = False
            Outputs = Outputs And Not (CcwRelay Or CwRelay)
        End Sub

        Friend ReadOnly Property Busy() As Boolean
            Get
                Return Moving
            End Get
        End Property

        ' The 64-bit state word: outputs and inputs.
        Friend Function Word() As ULong
            Return Outputs Or Inputs
        End Function

        ' Output channel ch (1..64) is bit ch - 1 of the state word; another number is status 106.
        Friend Function Channel(ByVal ch As Integer) As ULong
            If ch < 1 Or ch > 64 Then CallError = 106 : Return 0
            Return 1UL << (ch - 1)
        End Function

        ' The outputs of the state word: relays CCW..SCOPE, REL1-4, OPEN2/CLOSE2, SHIFT..WEATHER PROTECT.
        Friend Const AllOutputs As ULong = &HF3F000FFUL

        ' Rotary board: a shutter's OPEN and CLOSE outputs (bits) never run together.
        Friend Sub Shutter(ByVal onBit As Integer, ByVal offBit As Integer)
            Outputs = (Outputs Or (1UL << onBit)) And Not (1UL << offBit)
        End Sub

    End Class

End Namespace
