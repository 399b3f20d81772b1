' Stand-in for the ASCOM Observing Conditions simulator (ASCOM.Simulator.ObservingConditions), used
' early-bound by Weather.vb. Its readings are its state: the values of its Profile entry, read when it
' is connected (registered with no readings on first use; a reading not written there throws).
Imports ASCOM.Utilities

Namespace ASCOM.Simulator

    Public Class ObservingConditions
        Private Const ProgId As String = "ASCOM.Simulator.ObservingConditions"
        Private mReadings As Dictionary(Of String, String)

        Public Property Connected As Boolean
            Get
                Return mReadings IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    mReadings = Nothing
                    Exit Property
                End If
                Dim prof As New Profile With {.DeviceType = "ObservingConditions"}
                If Not prof.IsRegistered(ProgId) Then prof.Register(ProgId, "Simulator ObservingConditions")
                mReadings = prof.Values(ProgId)
            End Set
        End Property

        Private Function Reading(ByVal name As String) As Double
            ' Disconnected use throws InvalidOperationException here; the Platform's simulator
            ' throws ASCOM's NotConnectedException.
            If mReadings Is Nothing Then Throw New InvalidOperationException("ObservingConditions is not connected")
            ' A reading absent from the Profile throws KeyNotFoundException, not the
            ' PropertyNotImplementedException ASCOM drivers give for a sensor they lack.
            Return Double.Parse(mReadings(name), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public ReadOnly Property CloudCover As Double       ' %
            Get
                Return Reading("CloudCover")
            End Get
        End Property
        Public ReadOnly Property DewPoint As Double         ' °C
            Get
                Return Reading("DewPoint")
            End Get
        End Property
        Public ReadOnly Property Humidity As Double         ' %
            Get
                Return Reading("Humidity")
            End Get
        End Property
        Public ReadOnly Property Pressure As Double         ' hPa
            Get
                Return Reading("Pressure")
            End Get
        End Property
        Public ReadOnly Property RainRate As Double         ' mm/h
            Get
                Return Reading("RainRate")
            End Get
        End Property
        Public ReadOnly Property SkyBrightness As Double    ' lux
            Get
                Return Reading("SkyBrightness")
            End Get
        End Property
        Public ReadOnly Property SkyQuality As Double       ' mag/arcsec²
            Get
                Return Reading("SkyQuality")
            End Get
        End Property
        Public ReadOnly Property Temperature As Double      ' °C
            Get
                Return Reading("Temperature")
            End Get
        End Property
        Public ReadOnly Property WindDirection As Double    ' °
            Get
                Return Reading("WindDirection")
            End Get
        End Property
        Public ReadOnly Property WindSpeed As Double        ' m/s
            Get
                Return Reading("WindSpeed")
            End Get
        End Property
    End Class

End Namespace
