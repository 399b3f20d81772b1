' Stand-in for the ASCOM Platform's ASCOM.Utilities.Util: waiting, unit conversion, angle text, Julian
' date and time-zone offset, as the driver calls them.
Namespace ASCOM.Utilities

    Public Enum Units
        metresPerSecond
        milesPerHour
        knots
        degreesCelsius
        degreesFarenheit
        degreesKelvin
    End Enum

    Public Class Util

        ' Waits while the window messages go on being handled, in steps of the Windows clock tick
        ' (about 15.6 ms), so a short wait lasts at least one tick as it does on Windows.
        Public Sub WaitForMilliseconds(ByVal Milliseconds As Integer)
            Dim until As Date = Date.UtcNow.AddMilliseconds(Milliseconds)
            Do
                If Not Threading.Thread.CurrentThread.IsThreadPoolThread Then System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(15)
            Loop While Date.UtcNow < until
        End Sub

        ' Speeds go through m/s and temperatures through kelvin; a speed can't become a temperature.
        Public Function ConvertUnits(ByVal InputValue As Double, ByVal FromUnits As Units, ByVal ToUnits As Units) As Double
            If (FromUnits <= Units.knots) <> (ToUnits <= Units.knots) Then
                Throw New InvalidOperationException("Can't convert " & FromUnits.ToString & " to " & ToUnits.ToString)
            End If
            Dim base As Double
            Select Case FromUnits
                Case Units.metresPerSecond : base = InputValue
                Case Units.milesPerHour : base = InputValue * 0.44704
                Case Units.knots : base = InputValue * 1852 / 3600
                Case Units.degreesCelsius : base = InputValue + 273.15
                Case Units.degreesFarenheit : base = (InputValue - 32) * 5 / 9 + 273.15
                Case Units.degreesKelvin : base = InputValue
            End Select
            Select Case ToUnits
                Case Units.milesPerHour : Return base / 0.44704
                Case Units.knots : Return base * 3600 / 1852
                Case Units.degreesCelsius : Return base - 273.15
                Case Units.degreesFarenheit : Return (base - 273.15) * 9 / 5 + 32
                Case Else : Return base
            End Select
        End Function

        ' 51.4775 -> "51° 28' 39""", -0.5 -> "-00° 30' 00""" (seconds rounded).
        Public Function DegreesToDMS(ByVal Degrees As Double) As String
            Dim sign As String = If(Degrees < 0, "-", "")
            Dim totalSeconds As Long = CLng(Math.Round(Math.Abs(Degrees) * 3600))
            Return sign & (totalSeconds \ 3600).ToString("00") & "° " & ((totalSeconds \ 60) Mod 60).ToString("00") & "' " & (totalSeconds Mod 60).ToString("00") & """"
        End Function

        ' Local date and time -> Julian date (UT).
        Public Function DateLocalToJulian(ByVal LocalDate As Date) As Double
            Return Astrometry.SkyMath.JulianDate(Date.SpecifyKind(LocalDate, DateTimeKind.Local).ToUniversalTime())
        End Function

        ' Hours to add to local time to get UTC (e.g. -2 for UTC+2).
        Public ReadOnly Property TimeZoneOffset As Double
            Get
                Return -TimeZoneInfo.Local.GetUtcOffset(Now).TotalHours
            End Get
        End Property
    End Class

End Namespace

