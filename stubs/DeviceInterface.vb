' Stand-in for the ASCOM Platform's ASCOM.DeviceInterface assembly: the IDomeV2 interface that Dome.vb
' implements, and the ShutterState and PierSide enums the driver uses.
Namespace ASCOM.DeviceInterface

    Public Interface IDomeV2
        Sub AbortSlew()
        ReadOnly Property Altitude() As Double
        ReadOnly Property AtHome() As Boolean
        ReadOnly Property AtPark() As Boolean
        ReadOnly Property Azimuth() As Double
        ReadOnly Property CanFindHome() As Boolean
        ReadOnly Property CanPark() As Boolean
        ReadOnly Property CanSetAltitude() As Boolean
        ReadOnly Property CanSetAzimuth() As Boolean
        ReadOnly Property CanSetPark() As Boolean
        ReadOnly Property CanSetShutter() As Boolean
        ReadOnly Property CanSlave() As Boolean
        ReadOnly Property CanSyncAzimuth() As Boolean
        Sub CommandBlind(ByVal Command As String, Optional ByVal Raw As Boolean = False)
        Function CommandBool(ByVal Command As String, Optional ByVal Raw As Boolean = False) As Boolean
        Function CommandString(ByVal Command As String, Optional ByVal Raw As Boolean = False) As String
        Property Connected() As Boolean
        ReadOnly Property Description() As String
        ReadOnly Property DriverInfo() As String
        ReadOnly Property DriverVersion() As String
        ReadOnly Property InterfaceVersion() As Short
        ReadOnly Property Name() As String
        Sub CloseShutter()
        Sub OpenShutter()
        Sub Park()
        Sub FindHome()
        Sub SetPark()
        Sub SetupDialog()
        ReadOnly Property ShutterStatus() As ShutterState
        Property Slaved() As Boolean
        ReadOnly Property Slewing() As Boolean
        Sub SlewToAltitude(ByVal Altitude As Double)
        Sub SlewToAzimuth(ByVal Azimuth As Double)
        Sub SyncToAzimuth(ByVal Azimuth As Double)
        ReadOnly Property SupportedActions() As ArrayList
        Function Action(ByVal ActionName As String, ByVal ActionParameters As String) As String
        Sub Dispose()
    End Interface

    Public Enum ShutterState
        shutterOpen = 0
        shutterClosed = 1
        shutterOpening = 2
        shutterClosing = 3
        shutterError = 4
    End Enum

    Public Enum PierSide
        pierUnknown = -1
        pierEast = 0
        pierWest = 1
    End Enum

End Namespace
