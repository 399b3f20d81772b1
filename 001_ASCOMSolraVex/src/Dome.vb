' Exposes an observatory dome to ASCOM clients as an IDomeV2 device served by a local COM server.
' Each standard call is turned into state written on myDome plus a command queued through
' DomeAction_List_Add_Command, and the call then blocks in polling helpers until shared flags show
' the motion has ended. Two settings, Def_ASCOM_Disable_SlewTo_Azimuth and
' Def_ASCOM_Disable_SlewTo_ALt, switch whole groups of capabilities off, and the Can* properties
' report the same gates the methods enforce. Most motion calls act only once a main form has been
' handed in through the Form property, because the form and card are shared through myDome rather
' than owned by an instance. Action and the three Command* methods all go through
' ASCOM_Command_Procesor, a text dispatcher for relays, sensors, telescope queries and GUI-level
' dome modes.
Imports ASCOM
Imports ASCOM.Astrometry
Imports ASCOM.Utilities
Imports ASCOM.DeviceInterface
Imports System.Runtime.InteropServices
Imports ASCOM.SolraVex.myDome
Imports ASCOM.SolraVex.CardIo

''' <summary>
''' The Guid and ProgId are the COM identity clients use to create this driver, and
''' ClassInterfaceType.None exposes only the implemented interfaces.
''' </summary>
<Guid("440e9c21-590c-4838-93ee-427a49d95689")> <ClassInterface(ClassInterfaceType.None)> <ProgId("ASCOM.SolraVex.DomeLS")> <ServedClassName("SolraVex Local Server")> _
Public Class Dome
    Inherits ReferenceCountedObjectBase
    Implements ASCOM.DeviceInterface.IDomeV2

#Region "Variable "
    ''' <summary>
    ''' True only after a successful card check in the Connected setter. Each instance keeps its own
    ''' flag even though the card and form it guards are shared through myDome.
    ''' </summary>
    Private mDomeConnected As Boolean = False
    ''' <summary>
    ''' Starts as myDome.csDriverID, but the constructor overwrites it with the ProgId generated
    ''' from the runtime type, which for this class is the ProgId attribute value
    ''' ASCOM.SolraVex.DomeLS. The Connected setter reads myDome.csDriverID, not this field.
    ''' </summary>
    Private Shared s_csDriverID As String = myDome.csDriverID ' Dome Driver ID 
    Private Shared s_csDriverDescription As String = myDome.csDriverDescription ' Dome driver description that displays in the ASCOM Chooser.

    ''' <summary>
    ''' Filled once per instance by SupportedActions_Set in the constructor and returned by
    ''' reference from SupportedActions, so a caller that edits the returned ArrayList edits this
    ''' instance's list.
    ''' </summary>
    Private m_SupportedAction As New ArrayList
#End Region

#Region "Contractor "
    ''' <summary>
    ''' Because the list is built here, every new instance starts with the full set of action names,
    ''' whatever a caller did to an earlier instance's list.
    ''' </summary>
    Public Sub New()
        SupportedActions_Set()
        s_csDriverID = System.Runtime.InteropServices.Marshal.GenerateProgIdForType(Me.GetType())

    End Sub

#End Region

#Region "Interface "
    ''' <summary>
    ''' With slewing disabled by the config, the card is not touched and only the local slave flag
    ''' is cleared. With it enabled and a main form present, sync modes are turned off first and the
    ''' stop is issued under the abort mode. The call then blocks until both the dome-stop wait and
    ''' the counter-based slewing wait finish. Without a main form nothing happens and the call
    ''' returns at once.
    ''' </summary>
    Public Sub AbortSlew() Implements DeviceInterface.IDomeV2.AbortSlew
        myDome.log.AddToASCOMLog("Sub", "AbortSlew", "None")
        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = False Then
            If myDome.MiveViaMainForm Is Nothing = False Then
                Disable_Sync_Modes_Top()
                myDome.Mode = TAction.Dome_Ascom_Abort_Slew
                Ascom_Dome_Stop_Top()
                Wait_For_Dome_Stop()
                Wait_For_Stop_Slewing()
                ' Goes through the Slaved setter rather than m_slaved, so it also logs, clears
                ' ScopeSync, sets DomeStop and waits once more. The setter's disabled-by-config
                ' exception cannot fire here, because this branch runs only when that setting is
                ' False.
                Slaved = False
                myDome.Mode = TAction.DomeDoNothing
                Pause_Soft(500)
            End If
        Else
            m_slaved = False
        End If

    End Sub

    ''' <summary>
    ''' Throws when altitude control is disabled. Otherwise it reads shutter 1's current angle from
    ''' the card on every call and caches it in m_Dome_Altitude, which SlewToAltitude also
    ''' refreshes.
    ''' </summary>
    Public ReadOnly Property Altitude() As Double Implements DeviceInterface.IDomeV2.Altitude
        Get

            myDome.log.AddToASCOMLog("GET", "Altitude", "None")
            If My.Settings.Def_ASCOM_Disable_SlewTo_ALt = True Then
                Throw New PropertyNotImplementedException("Can't get Altitude")
            End If
            m_Dome_Altitude = myDome.card.Shutter_1_Degrees_Position
            Return m_Dome_Altitude
        End Get
    End Property

    ''' <summary>
    ''' The log line and the return each call GetDomeAtHome separately, so the logged value can
    ''' differ from the returned one if the state changes between the two reads. AtPark, Azimuth and
    ''' ShutterStatus read their values twice in the same way.
    ''' </summary>
    Public ReadOnly Property AtHome() As Boolean Implements DeviceInterface.IDomeV2.AtHome
        Get
            myDome.log.AddToASCOMLog("GET", "AtHome", GetDomeAtHome.ToString)

            Return myDome.GetDomeAtHome
        End Get
    End Property
    ''' <summary>
    ''' Declared As Object and initialized to 0, so until Altitude or SlewToAltitude runs it holds a
    ''' boxed Integer 0. After that it holds whatever Shutter_1_Degrees_Position returned.
    ''' </summary>
    Private m_Dome_Altitude As Object = 0

    Public ReadOnly Property AtPark() As Boolean Implements DeviceInterface.IDomeV2.AtPark
        Get
            myDome.log.AddToASCOMLog("GET", "GetDomeAtpark", GetDomeAtpark.ToString)

            Return myDome.GetDomeAtpark
        End Get
    End Property

    ''' <summary>
    ''' GetDomeAzPosition derives the azimuth from the raw DomeAzCounter value at the moment of each
    ''' call, and nothing is cached here.
    ''' </summary>
    Public ReadOnly Property Azimuth() As Double Implements DeviceInterface.IDomeV2.Azimuth
        Get
            myDome.log.AddToASCOMLog("GET", "Azimuth", GetDomeAzPosition(myDome.DomeAzCounter).ToString)

            Return myDome.GetDomeAzPosition(myDome.DomeAzCounter)
        End Get
    End Property

    ''' <summary>
    ''' Reports the azimuth gate: True unless Def_ASCOM_Disable_SlewTo_Azimuth is set. The log entry
    ''' records the literal True whichever value is returned.
    ''' </summary>
    Public ReadOnly Property CanFindHome() As Boolean Implements DeviceInterface.IDomeV2.CanFindHome
        Get
            myDome.log.AddToASCOMLog("GET", "CanFindHome", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same gate as CanFindHome. Park throws MethodNotImplementedException under the same
    ''' setting, so the capability and the method agree as long as both read that one setting.
    ''' </summary>
    Public ReadOnly Property CanPark() As Boolean Implements DeviceInterface.IDomeV2.CanPark
        Get
            myDome.log.AddToASCOMLog("GET", "CanPark", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the altitude setting, while the log records the literal False even when True is
    ''' returned. Altitude and SlewToAltitude throw under the same setting.
    ''' </summary>
    Public ReadOnly Property CanSetAltitude() As Boolean Implements DeviceInterface.IDomeV2.CanSetAltitude
        Get
            myDome.log.AddToASCOMLog("GET", "CanSetAltitude", False.ToString)

            If My.Settings.Def_ASCOM_Disable_SlewTo_ALt = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' True exactly when SlewToAzimuth does not throw for being disabled by the config.
    ''' </summary>
    Public ReadOnly Property CanSetAzimuth() As Boolean Implements DeviceInterface.IDomeV2.CanSetAzimuth
        Get
            myDome.log.AddToASCOMLog("GET", "CanSetAzimuth", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property

    ''' <summary>
    ''' Gated by the azimuth setting like the other azimuth capabilities. SetPark throws under the
    ''' same setting.
    ''' </summary>
    Public ReadOnly Property CanSetPark() As Boolean Implements DeviceInterface.IDomeV2.CanSetPark
        Get
            myDome.log.AddToASCOMLog("GET", "CanSetPark", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unconditionally True, because OpenShutter and CloseShutter have no settings gate.
    ''' </summary>
    Public ReadOnly Property CanSetShutter() As Boolean Implements DeviceInterface.IDomeV2.CanSetShutter
        Get
            myDome.log.AddToASCOMLog("GET", "CanSetShutter", True.ToString)


            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gated by the azimuth setting, because setting Slaved throws PropertyNotImplementedException
    ''' when that setting is True.
    ''' </summary>
    Public ReadOnly Property CanSlave() As Boolean Implements DeviceInterface.IDomeV2.CanSlave
        Get
            myDome.log.AddToASCOMLog("GET", "CanSlave", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Matches SyncToAzimuth, which throws PropertyNotImplementedException when the azimuth setting
    ''' is True.
    ''' </summary>
    Public ReadOnly Property CanSyncAzimuth() As Boolean Implements DeviceInterface.IDomeV2.CanSyncAzimuth
        Get
            myDome.log.AddToASCOMLog("GET", "CanSyncAzimuth", True.ToString)
            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then
                Return False
            Else
                Return True
            End If
        End Get

    End Property

    ''' <summary>
    ''' Raw is ignored. Any exception from the processor, including one raised by a bad parameter,
    ''' is replaced by ArgumentOutOfRangeException carrying the command text, so the original
    ''' message and type do not reach the client.
    ''' </summary>
    Public Sub CommandBlind(ByVal Command As String, Optional ByVal Raw As Boolean = False) Implements ASCOM.DeviceInterface.IDomeV2.CommandBlind
        Try

            myDome.log.AddToASCOMLog("Sub", "CommandBlind", Command)
            ASCOM_Command_Procesor(Command)
        Catch ex As Exception
            Throw New ArgumentOutOfRangeException("CommandBlind", Command, "")
        End Try

    End Sub

    ''' <summary>
    ''' The processor's string is converted with CBool, which in Visual Basic accepts "True"/"False"
    ''' and numeric text. "Internal_Sensor_Rain" returning "1" gives True, "0" gives False, and the
    ''' card-missing "-1" also gives True. A command whose branch leaves the result empty, such as
    ''' Rel_Fan_On, still performs its action, but CBool("") then throws and the client receives
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function CommandBool(ByVal Command As String, Optional ByVal Raw As Boolean = False) As Boolean Implements ASCOM.DeviceInterface.IDomeV2.CommandBool
        Try

            myDome.log.AddToASCOMLog("Func", "CommandBool", Command)

            Dim ret As String = ASCOM_Command_Procesor(Command)
            Return CBool(ret)
        Catch ex As Exception
            Throw New ArgumentOutOfRangeException("CommandBool", Command, "")
        End Try
    End Function

    ''' <summary>
    ''' Unknown command names return an empty string rather than an error, because the processor's
    ''' Select Case has no Case Else. Only exceptions raised inside a branch become
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function CommandString(ByVal Command As String, Optional ByVal Raw As Boolean = False) As String Implements ASCOM.DeviceInterface.IDomeV2.CommandString
        Dim ret As String = ""
        Try
            myDome.log.AddToASCOMLog("Func", "CommandString", Command)


            ret = ASCOM_Command_Procesor(Command)
            ' Logged after the call so the entry pairs the command with its answer. A failing
            ' command leaves only the first entry.
            myDome.log.AddToASCOMLog("Func", "CommandString", Command & " | return: " & ret)
        Catch ex As Exception
            Throw New ArgumentOutOfRangeException("CommandString", Command, "")
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Not part of IDomeV2: the host hands the main form in here. The form is held in myDome, so
    ''' every instance sees the same form. While it is Nothing, Park, FindHome, SlewToAzimuth,
    ''' SyncToAzimuth and the enabled branch of AbortSlew skip their motion.
    ''' </summary>
    Public Property Form() As System.Windows.Forms.Form
        Get
            Return myDome.MiveViaMainForm
        End Get
        Set(value As System.Windows.Forms.Form)
            myDome.MiveViaMainForm = value
        End Set
    End Property

    Public Property Connected() As Boolean Implements DeviceInterface.IDomeV2.Connected
        Get
            myDome.log.AddToASCOMLog("GET", "Connected", mDomeConnected.ToString)
            Return mDomeConnected
        End Get
        Set(ByVal value As Boolean)
            myDome.log.AddToASCOMLog("SET", "Connected", value.ToString)
            ' Connecting checks three things in order: that this instance is not already
            ' connected, that the ASCOM profile is registered, and that the card is present. A
            ' missing card leaves the flag False without raising, so clients must read Connected
            ' back to learn the result.
            If value = True Then
                If mDomeConnected = True Then Exit Property 'return no action if connected 

                ' An unregistered profile opens SetupDialog, which ends by calling
                ' Server.KillServer, so this path never reaches the card check.
                If Not AscomProfileIsRegistered(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription) Then
                    Me.SetupDialog()
                    Exit Property
                End If

                If MiveViaUSB_cardExists_Top(myDome.card) Then
                    mDomeConnected = True
                End If
            End If

            ' Disconnecting clears the flag only when a main form exists. With no form, the
            ' property stays True after Connected = False. The 500 ms pause comes before the flag
            ' change, and no card call is made.
            If value = False Then
                If Not mDomeConnected Then Exit Property 'return no action if disconncted in previous step

                If myDome.MiveViaMainForm Is Nothing = False Then
                    Pause_Soft(500)
                    mDomeConnected = False
                End If
            End If

        End Set
    End Property

    Public ReadOnly Property Description() As String Implements DeviceInterface.IDomeV2.Description
        Get
            myDome.log.AddToASCOMLog("GET", "Description", "MiveVia Dome Driver")
            Return "MiveVia Dome Driver LS"
        End Get
    End Property

    Public ReadOnly Property DriverInfo() As String Implements DeviceInterface.IDomeV2.DriverInfo
        Get
            myDome.log.AddToASCOMLog("GET", "DriverInfo", "")

            ' Combines a fixed label with myDome.getVersionNumber, while DriverVersion returns
            ' that number alone.
            Return "MiveVia USB Card Driver ver:" & myDome.getVersionNumber()
        End Get
    End Property

    Public ReadOnly Property DriverVersion() As String Implements DeviceInterface.IDomeV2.DriverVersion
        Get
            myDome.log.AddToASCOMLog("GET", "DriverVersion", "")

            Return myDome.getVersionNumber
        End Get
    End Property

    Public ReadOnly Property InterfaceVersion() As Short Implements DeviceInterface.IDomeV2.InterfaceVersion
        Get
            myDome.log.AddToASCOMLog("GET", "InterfaceVersion", "2")

            ' Fixed at 2 to match the IDomeV2 interface this class implements.
            Return 2
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements DeviceInterface.IDomeV2.Name
        Get
            myDome.log.AddToASCOMLog("GET", "Name", "SolraVex")

            Return "SolraVex"
        End Get
    End Property

    ''' <summary>
    ''' The close is queued rather than run here. The wait below returns at once whenever no shutter
    ''' in-progress flag is set, so the one-second pause leaves time between queuing and that first
    ''' check.
    ''' </summary>
    Public Sub CloseShutter() Implements DeviceInterface.IDomeV2.CloseShutter
        myDome.log.AddToASCOMLog("Sub", "CloseShutter", "None")

        DomeAction_List_Add_Command(TAction.Shutter_Ascom_Close, 0, 0, "")  ' Add action to list on top level
        Pause_Soft(1000)


        Wait_For_Not_Shutter_Command_In_Progres()

    End Sub

    ''' <summary>
    ''' Same queue, pause and wait sequence as CloseShutter, with no settings gate and no main-form
    ''' check.
    ''' </summary>
    Public Sub OpenShutter() Implements DeviceInterface.IDomeV2.OpenShutter
        myDome.log.AddToASCOMLog("Sub", "OpenShutter", "None")
        DomeAction_List_Add_Command(TAction.Shutter_Ascom_Open, 0, 0, "")  ' Add action to list on top level
        Pause_Soft(1000)
        Wait_For_Not_Shutter_Command_In_Progres()
    End Sub

    ''' <summary>
    ''' Parking throws when disabled by the config, and with no main form the call returns without
    ''' moving. Otherwise Mode is set before the command is queued. The call then blocks through the
    ''' slewing wait and Wait_For_At_Park, which gives up after about six polls without raising, so
    ''' a normal return does not prove the dome is parked.
    ''' </summary>
    Public Sub Park() Implements DeviceInterface.IDomeV2.Park
        myDome.log.AddToASCOMLog("Sub", "Park", "None")
        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth Then 'Check if park definition is not disabled by the config page
            Throw New MethodNotImplementedException("Park is disabled by the Config")
        Else 'Run Park

            If myDome.MiveViaMainForm Is Nothing = False Then

                myDome.Mode = TAction.Dome_GoToParkPosition ' setting GUI mode
                DomeAction_List_Add_Command(TAction.Dome_GoToParkPosition, 0, 0, "")  ' Add action to list on top level
                Pause_Soft(1500)
                Wait_For_Stop_Slewing()

                Wait_For_At_Park()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors Park for the home position: config gate, form check, queue, 1.5 s pause, slewing
    ''' wait, then the bounded Wait_For_At_Home.
    ''' </summary>
    Public Sub FindHome() Implements DeviceInterface.IDomeV2.FindHome
        myDome.log.AddToASCOMLog("Sub", "FindHome", "None")
        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then 'Check if findhome is not disabled by the config page
            Throw New MethodNotImplementedException("Find Home is disabled by the Config")
        Else 'Run findhome
            If myDome.MiveViaMainForm Is Nothing = False Then
                myDome.Mode = TAction.Dome_GoToHomePosition ' setting GUI mode
                DomeAction_List_Add_Command(TAction.Dome_GoToHomePosition, 0, 0, "")  ' Add action to list on top level
                Pause_Soft(1500)
                Wait_For_Stop_Slewing()
                Wait_For_At_Home()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the config gate is checked. myDome.setPark stores the park position with no main-form
    ''' check and no wait.
    ''' </summary>
    Public Sub SetPark() Implements DeviceInterface.IDomeV2.SetPark
        myDome.log.AddToASCOMLog("Sub", "SetPark", "None")
        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then 'Check if Set park is not disabled by the config page
            Throw New MethodNotImplementedException("SetPark is disabled by the Config")
        Else 'set park
            myDome.setPark()
        End If

    End Sub

    Public Sub SetupDialog() Implements DeviceInterface.IDomeV2.SetupDialog
        myDome.log.AddToASCOMLog("Sub", "SetupDialog", "None")
        ' Requires myDome.MiveViaMainForm to be set. This blocks the calling thread, polling
        ' once a second, until the main form reports loaded.
        Dim mainSet As Boolean = myDome.MiveViaMainForm.loaded

        While myDome.MiveViaMainForm.loaded = False
            Pause_Soft(1000)
        End While
        ' Any earlier config form is hidden, not closed, before being replaced. The new form is
        ' modal and TopMost, so the call stays here until the user closes it.
        If myDome.ConfigForm Is Nothing = False Then myDome.ConfigForm.Hide()
        myDome.ConfigForm = New Config
        myDome.ConfigForm.TopMost = True
        myDome.ConfigForm.ShowDialog()

        MsgBox("Setup has ended, this execution of the driver will finish." & Environment.NewLine & Environment.NewLine & _
               "Please restart your application.")

        ' Server.KillServer runs after every setup, including the one Connected opens for an
        ' unregistered profile, so the client must create the driver again afterwards.
        Server.KillServer()
    End Sub

    Public ReadOnly Property ShutterStatus() As ASCOM.DeviceInterface.ShutterState Implements DeviceInterface.IDomeV2.ShutterStatus
        Get
            myDome.log.AddToASCOMLog("GET", "ShutterStatus", GetShutterStatus.ToString)

            Return myDome.GetShutterStatus
        End Get
    End Property

    ''' <summary>
    ''' Holds only what clients last asked for. Nothing reads the card's sync state back into it,
    ''' and AbortSlew clears it directly when azimuth control is disabled.
    ''' </summary>
    Private m_slaved As Boolean = False 'Driver local store of the slave state

    Public Property Slaved() As Boolean Implements DeviceInterface.IDomeV2.Slaved
        Get

            myDome.log.AddToASCOMLog("GET", "Slaved", m_slaved.ToString)

            Return m_slaved
        End Get

        Set(ByVal value As Boolean)
            myDome.log.AddToASCOMLog("SET", "Slaved", value.ToString)
            ' The value is stored before the settings check, so when slaving is disabled the
            ' exception is thrown but Slaved already reads back the requested value.
            m_slaved = value 'store the value

            If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then 'SlewTo Azimuth not suported
                Throw New PropertyNotImplementedException("Slaved is disabled by Dome Config")
            End If

            'SlewTo Azimuth suported
            If value Then
                ' Turning slaving on sets Mode and queues the sync command, then pauses two
                ' seconds and returns without waiting for any motion.
                myDome.Mode = TAction.Dome_SyncWithScope_On
                DomeAction_List_Add_Command(TAction.Dome_SyncWithScope_On, 0, 0, "")  ' Add action to list on top level
                m_slaved = True

                Pause_Soft(2000)
            Else
                ' Turning slaving off writes the card's ScopeSync and DomeStop fields directly
                ' instead of queuing a command. It then blocks in Wait_For_Stop_Slewing before
                ' clearing the flag.
                myDome.Mode = TAction.DomeDoNothing
                myDome.card.ScopeSync = CheckState.Unchecked
                myDome.card.DomeStop = CheckState.Checked
                myDome.Mode = TAction.DomeDoNothing

                Wait_For_Stop_Slewing()
                m_slaved = False

            End If

        End Set
    End Property

    ''' <summary>
    ''' The log records myDome.Slewing, while the value returned is myDome.Slewing_ASCOM, the same
    ''' flag the wait helpers poll.
    ''' </summary>
    Public ReadOnly Property Slewing() As Boolean Implements DeviceInterface.IDomeV2.Slewing
        Get
            myDome.log.AddToASCOMLog("GET", "Slewing", myDome.Slewing.ToString)

            Return myDome.Slewing_ASCOM
        End Get
    End Property

    Public Sub SlewToAltitude(ByVal Altitude As Double) Implements DeviceInterface.IDomeV2.SlewToAltitude
        myDome.log.AddToASCOMLog("Sub", "SlewToAltitude", Altitude.ToString)

        If My.Settings.Def_ASCOM_Disable_SlewTo_ALt = True Then 'Not Alt
            Throw New PropertyNotImplementedException("SlewToAltitude is disabled by Dome Config")
        End If

        Altitude = My_CDbl(Altitude)
        ' The accepted range is 0 to 99 inclusive: 99 passes, while 100 or -1 throws
        ' ArgumentOutOfRangeException. The azimuth methods throw InvalidValueException instead.
        If Altitude < 0 Or Altitude > 99 Then
            Throw New ArgumentOutOfRangeException("SlewToAltitude", CStr(Altitude), "Range is 0-99")
        End If

        ' The target is stored on myDome and also passed in the queued command. Mode is set only
        ' after queuing, the reverse order of the azimuth methods.
        myDome.Shutter_1_GoTo_Angle = My_CDbl(Altitude)

        DomeAction_List_Add_Command(TAction.Shutter_1_GoToAlt, myDome.Shutter_1_GoTo_Angle, 0, "")  ' Add action to list on top level


        myDome.Mode = TAction.Shutter_1_GoToAlt

        ' Blocks until every shutter in-progress flag clears or no dome action is running, then
        ' caches the angle the card reports after the move.
        Wait_For_Not_Shutter_Command_In_Progres()
        m_Dome_Altitude = myDome.card.Shutter_1_Degrees_Position
    End Sub

    Public Sub SlewToAzimuth(ByVal Azimuth As Double) Implements DeviceInterface.IDomeV2.SlewToAzimuth
        myDome.log.AddToASCOMLog("Sub", "SlewToAzimuth", Azimuth.ToString)

        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then 'if slewToAzimuth not suported
            Throw New PropertyNotImplementedException("SlewToAzimuth is disabled by Dome Config")
        End If

        Azimuth = My_CDbl(Azimuth)
        ' Both 0 and 360 are accepted, while -0.5 or 360.5 throws InvalidValueException with the
        ' value as text.
        If Azimuth < 0 Or Azimuth > 360 Then
            Throw New InvalidValueException("SlewToAzimuth", CStr(Azimuth), "Range is 0-360")
        End If

        ' Without a main form, the call returns silently with nothing queued, even though the
        ' range check has already passed.
        If myDome.MiveViaMainForm Is Nothing = False Then
            myDome.DomeGoToAz = My_CDbl(Azimuth)


            ' Mode is set first, to Dome_Ascom_SlewTo. The command then queued is
            ' Dome_GoToAzPosition, carrying the target from DomeGoToAz.
            myDome.Mode = TAction.Dome_Ascom_SlewTo
            DomeAction_List_Add_Command(TAction.Dome_GoToAzPosition, myDome.DomeGoToAz, 0, "")  ' Add action to list on top level

            ' With Def_ASCOM_Use_Async_SlewToAzimuth set, the call returns as soon as the move is
            ' queued, and clients must poll Slewing. Otherwise it blocks until the azimuth counter
            ' stops changing.
            If My.Settings.Def_ASCOM_Use_Async_SlewToAzimuth = False Then
                Wait_For_Stop_Slewing()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Queues the same Dome_GoToAzPosition command with the same target field as SlewToAzimuth. The
    ''' only differences are that it sets Mode = Dome_Ascom_SyncTo and that it always waits,
    ''' ignoring the async setting.
    ''' </summary>
    Public Sub SyncToAzimuth(ByVal Azimuth As Double) Implements DeviceInterface.IDomeV2.SyncToAzimuth
        myDome.log.AddToASCOMLog("Sub", "SyncToAzimuth", Azimuth.ToString)

        If My.Settings.Def_ASCOM_Disable_SlewTo_Azimuth = True Then 'if slewToAzimuth not suported
            Throw New PropertyNotImplementedException("SyncToAzimuth is disabled by Dome Config")
        End If

        Azimuth = My_CDbl(Azimuth)
        If Azimuth < 0 Or Azimuth > 360 Then
            Throw New InvalidValueException("SyncToAzimuth", CStr(Azimuth), "Range is 0-360")
        End If

        If Not (myDome.MiveViaMainForm Is Nothing) Then
            myDome.DomeGoToAz = My_CDbl(Azimuth)


            myDome.Mode = TAction.Dome_Ascom_SyncTo
            DomeAction_List_Add_Command(TAction.Dome_GoToAzPosition, myDome.DomeGoToAz, 0, "")  ' Add action to list on top level

            Wait_For_Stop_Slewing()

        End If

    End Sub

    ''' <summary>
    ''' The list advertises names but is not enforced: ASCOM_Command_Procesor also answers mode and
    ''' domeaction, which the list omits.
    ''' </summary>
    Public ReadOnly Property SupportedActions() As System.Collections.ArrayList Implements DeviceInterface.IDomeV2.SupportedActions
        Get

            Return m_SupportedAction
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Example: Action("Scope_Sync", "1") sends "Scope_Sync 1", giving the command Scope_Sync and
    ''' Param_1 "1". Action("Scope_Sync 1", "") sends "Scope_Sync 1 ", whose trailing space is
    ''' trimmed, so both forms reach the same branch.
    ''' </summary>
    Public Function Action(ByVal ActionName As String, ByVal ActionParameters As String) As String Implements DeviceInterface.IDomeV2.Action
        ' The parameters may follow the name inside ActionName, separated by spaces, or come in
        ' ActionParameters. The processor's answer is returned. Names are not checked against
        ' SupportedActions, and exceptions pass through unwrapped.
        Return ASCOM_Command_Procesor(ActionName & " " & ActionParameters)
    End Function

    ''' <summary>
    ''' Closes the shared main form and clears the reference in myDome. Every instance then sees no
    ''' form, and the form-guarded members issue no motion until a new form is assigned through
    ''' Form.
    ''' </summary>
    Public Sub Dispose() Implements DeviceInterface.IDomeV2.Dispose

        If myDome.MiveViaMainForm Is Nothing = False Then myDome.MiveViaMainForm.Close()
        myDome.MiveViaMainForm = Nothing


    End Sub
#End Region

#Region "Helper methods "
    ''' <summary>
    ''' Exits when Slewing_ASCOM is False and DomeAzCounter is unchanged across a one-second sample.
    ''' It also exits as soon as DomeAction is DomeDoNothing at the top of a pass. lastAz and newAz
    ''' start unequal, so at least one pass runs. Example: readings 120 then 125 loop again, while
    ''' 125 then 125 with slewing False end the loop. There is no timeout.
    ''' </summary>
    Private Sub Wait_For_Stop_Slewing()
        Dim lastAz As Integer = 0
        Dim newAz As Integer = 1
        ' Def_DomeStopPause is waited first, before any flag is read, which puts a fixed delay
        ' between queuing and the first check.
        Pause_Soft(My.Settings.Def_DomeStopPause) 'Just in case wait for Dome to stop
        While myDome.Slewing_ASCOM Or lastAz <> newAz
            ' When no dome action is active, the helper returns at once and skips the final 150 ms
            ' pause, so an idle dome costs only the initial pause.
            If myDome.DomeAction = TAction.DomeDoNothing Then
                Return
            End If
            lastAz = myDome.DomeAzCounter
            Pause_Soft(1000)
            newAz = CInt(myDome.DomeAzCounter)
        End While
        Pause_Soft(150)
    End Sub

    ''' <summary>
    ''' After a 150 ms pause, polls the four shutter in-progress flags once a second. It returns
    ''' when all are clear, or when DomeAction is DomeDoNothing during a pass, and has no timeout of
    ''' its own.
    ''' </summary>
    Private Sub Wait_For_Not_Shutter_Command_In_Progres()
        Pause_Soft(150)
        While st_Ascom_Shutter_Close_InProgress Or _
                      st_Ascom_Shutter_Open_InProgress Or _
                      st_Ascom_Shutter_Stop_InProgress Or _
                      st_Ascom_Shutter_SlewToAlt_InProgress

            If myDome.DomeAction = TAction.DomeDoNothing Then
                Return
            End If
            Pause_Soft(1000)

        End While

    End Sub

    ''' <summary>
    ''' counter runs from 0 to 5 inside the loop, so there are at most six one-second polls plus the
    ''' final second, about seven seconds in the worst case. The loop also ends when no dome action
    ''' is running. It returns normally in every case, so Park cannot report a failure to park.
    ''' </summary>
    Private Sub Wait_For_At_Park()
        Dim counter As Integer = 0
        While Not AtPark AndAlso counter <= 5
            Pause_Soft(1000)
            counter = counter + 1
            If myDome.DomeAction = TAction.DomeDoNothing Then
                Exit While
            End If
        End While
        Pause_Soft(1000)

    End Sub

    ''' <summary>
    ''' Same bounded six-poll loop as Wait_For_At_Park, reading AtHome, which writes a log entry on
    ''' every poll.
    ''' </summary>
    Private Sub Wait_For_At_Home()
        Dim counter As Integer = 0
        While Not AtHome AndAlso counter <= 5
            Pause_Soft(1000)
            counter = counter + 1
            If myDome.DomeAction = TAction.DomeDoNothing Then
                Exit While
            End If
        End While
        Pause_Soft(1000)

    End Sub

#End Region

#Region "Action procesor"

    ''' <summary>
    ''' Not part of IDomeV2. The card's TelescopeOnOff is returned as Boolean, and the setter writes
    ''' CheckState.Checked or Unchecked directly to the card field. The command processor's
    ''' rel_scope_* branches go through Relay_Set_State instead. CCD, Light and Fan below follow the
    ''' same pattern.
    ''' </summary>
    Public Property Scope() As Boolean
        Get
            Return myDome.card.TelescopeOnOff
        End Get

        Set(value As Boolean)
            Select Case value
                Case False
                    myDome.card.TelescopeOnOff = CheckState.Unchecked
                Case True
                    myDome.card.TelescopeOnOff = CheckState.Checked
            End Select
        End Set
    End Property
    Public Property CCD() As Boolean
        Get
            Return myDome.card.CCDOnOff
        End Get

        Set(value As Boolean)
            Select Case value
                Case False
                    myDome.card.CCDOnOff = CheckState.Unchecked
                Case True
                    myDome.card.CCDOnOff = CheckState.Checked
            End Select
        End Set
    End Property
    Public Property Light() As Boolean
        Get
            Return myDome.card.LightOnOff
        End Get

        Set(value As Boolean)
            Select Case value
                Case False
                    myDome.card.LightOnOff = CheckState.Unchecked
                Case True
                    myDome.card.LightOnOff = CheckState.Checked
            End Select
        End Set
    End Property
    Public Property Fan() As Boolean
        Get
            Return myDome.card.FanOnOff
        End Get

        Set(value As Boolean)
            Select Case value
                Case False
                    myDome.card.FanOnOff = CheckState.Unchecked
                Case True
                    myDome.card.FanOnOff = CheckState.Checked
            End Select
        End Set
    End Property
    Public Property Switch_All() As Boolean
        Get
            ' The getter handles only Checked and Unchecked. Any other state, such as
            ' Indeterminate, falls out of the Select, and the property returns False, the default
            ' of Boolean.
            Select Case myDome.card.OnOffAllState
                Case CheckState.Checked
                    Return True
                Case CheckState.Unchecked
                    Return False
            End Select
        End Get

        Set(value As Boolean)
            Select Case value
                Case False
                    myDome.card.OnOffAllState = CheckState.Unchecked
                Case True
                    myDome.card.OnOffAllState = CheckState.Checked
            End Select

            ' Each relay copies the stored all-state. CBool(CheckState.Checked) is True since
            ' Checked is 1, and CBool(CheckState.Unchecked) is False since it is 0, so setting
            ' True turns all four on. Only Light, Fan, CCD and Scope are touched, not REL_1 to
            ' REL_4.
            Light = CBool(myDome.card.OnOffAllState)
            Fan = CBool(myDome.card.OnOffAllState)
            CCD = CBool(myDome.card.OnOffAllState)
            Scope = CBool(myDome.card.OnOffAllState)

        End Set
    End Property

    ''' <summary>
    ''' Untyped function returning True. ASCOM_Command_Procesor discards the result, so
    ''' switch_all_on and switch_all_off answer with an empty string.
    ''' </summary>
    Private Function Switch_All_On()

        Switch_All = True

        Return True

    End Function

    Private Function Switch_All_Off()

        Switch_All = False

        Return True

    End Function

    ''' <summary>
    ''' Unlike FindHome, this has no settings gate, no main-form check and no wait. It returns True
    ''' right after queuing, and the processor discards that value.
    ''' </summary>
    Public Function Dome_Find_Home()
        myDome.Mode = TAction.Dome_GoToHomePosition ' setting GUI mode
        DomeAction_List_Add_Command(TAction.Dome_GoToHomePosition, 0, 0, "")  ' Add action to list on top level


        Return True

    End Function

    ''' <summary>
    ''' Queues a derotation under the matching Mode and returns without waiting.
    ''' </summary>
    Public Function Dome_Derotate()

        myDome.Mode = TAction.Dome_Derotate ' setting GUI mode


        DomeAction_List_Add_Command(TAction.Dome_Derotate, 0, 0, "")  ' Add action to list on top level

        Return True

    End Function

    ''' <summary>
    ''' Blocks the calling client thread for one second and touches no dome state.
    ''' </summary>
    Public Sub Dome_Wait()
        Pause_Soft(1000)

    End Sub

    ''' <summary>
    ''' The processor turns this number into its decimal text.
    ''' </summary>
    Public Function Dome_Error() As Integer

        Return myDome.CardError.ErrorNum

    End Function

    ''' <summary>
    ''' Both calibrations are queued under their own Mode and return immediately. Their progress can
    ''' be followed through the mode and domeaction commands of the processor.
    ''' </summary>
    Public Sub Dome_Calibrate_Az_Encoder()
        myDome.Mode = TAction.Dome_Calibrate ' setting GUI mode

        DomeAction_List_Add_Command(TAction.Dome_Calibrate, 0, 0, "")  ' Add action to list on top level
    End Sub
    Public Sub Dome_Calibrate_Inertia()
        myDome.Mode = TAction.Dome_Calibrate_Motor_Inertia ' setting GUI mode

        DomeAction_List_Add_Command(TAction.Dome_Calibrate_Motor_Inertia, 0, 0, "")  ' Add action to list on top level
    End Sub

    ''' <summary>
    ''' When no config form exists, one is created and shown non-modally before the defaults are
    ''' restored, so the call leaves a Config window open. An existing form is reused. The card type
    ''' passed in comes from GetCardTypeFromSettings_Top.
    ''' </summary>
    Public Sub Restore_Default()

        If Not (myDome.ConfigForm Is Nothing) Then
            myDome.ConfigForm.RestoreDefaultsSettings(GetCardTypeFromSettings_Top)
        Else
            myDome.ConfigForm = New Config
            myDome.ConfigForm.Show()

            myDome.ConfigForm.RestoreDefaultsSettings(GetCardTypeFromSettings_Top)
        End If
    End Sub

    ''' <summary>
    ''' Not reachable from the command processor, whose scope_sync branch goes through the main form
    ''' instead.
    ''' </summary>
    Public Sub SyncWithScope()
        myDome_Sync_Scope_Top((CheckState.Checked))
    End Sub

    ''' <summary>
    ''' Both commands go onto the telescope action list tagged ASCOM_Interface, and the function
    ''' returns without waiting for the connection. Dome_Scope_DisConnect below does the same for
    ''' disconnecting.
    ''' </summary>
    Public Function Dome_Scope_Connect() As Boolean
        Telescope_Action_List_Add_Command(Telescope_Cmd.Connect, 0, 0, 0, 0, "ASCOM_Interface")
        Telescope_Action_List_Add_Command(Telescope_Cmd.Wait_For_Connect, 0, 0, 0, 0, "ASCOM_Interface")

    End Function

    Public Function Dome_Scope_DisConnect() As Boolean
        Telescope_Action_List_Add_Command(Telescope_Cmd.Disconnect, 0, 0, 0, 0, "ASCOM_Interface")
        Telescope_Action_List_Add_Command(Telescope_Cmd.Wait_For_DisConnect, 0, 0, 0, 0, "ASCOM_Interface")

    End Function

    ''' <summary>
    ''' Returns False when no Global_Telescope exists. The processor turns the Boolean into the text
    ''' True or False.
    ''' </summary>
    Public Function Dome_ScopeIsConnected() As Boolean
        Dim ret As Boolean = False
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.Connect
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Yields 0 when no Global_Telescope exists, so a caller cannot tell a missing telescope from a
    ''' reading of 0. Dec, HourAngle, Alt and Az follow the same rule.
    ''' </summary>
    Public Function Dome_ScopeRa() As Double
        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.Ra
        End If
        Return ret
    End Function

    Public Function Dome_ScopeDec() As Double

        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.Dec
        End If
        Return ret
    End Function

    Public Function Dome_ScopeHourAngle() As Double

        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.HourAngle
        End If
        Return ret

    End Function

    Public Function Dome_ScopeAlt() As Double

        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.Alt
        End If
        Return ret

    End Function

    Public Function Dome_ScopeAz() As Double
        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            ret = Global_Telescope.Az
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Requires a telescope object that reports Connect = True; otherwise 0 is returned. Alt, Az,
    ''' HourAngle, Dec, SideOfPier and PartOfTheSky are passed to TelescopeToDomePosition, and its
    ''' result goes through Astro32.raddeg.
    ''' </summary>
    Public Function Get_TelescopeToDomePosition() As Double
        Dim ret As Double = 0R
        If Global_Telescope Is Nothing = False Then
            If Global_Telescope.Connect = True Then
                ret = Astro32.raddeg(TelescopeToDomePosition(Global_Telescope.Alt, Global_Telescope.Az, Global_Telescope.HourAngle, Global_Telescope.Dec, Global_Telescope.SideOfPier, Global_Telescope.PartOfTheSky))
            End If
        End If
        Return ret
    End Function

#End Region

#Region "SupportedActions"
    ''' <summary>
    ''' These names only advertise. ASCOM_Command_Procesor matches commands case-insensitively and
    ''' does not consult this list, so a name added here without a matching Case returns an empty
    ''' string.
    ''' </summary>
    Private Sub SupportedActions_Set()
        m_SupportedAction.Add("Rel_Scope_On")
        m_SupportedAction.Add("Rel_Scope_Off")
        m_SupportedAction.Add("Rel_CCD_On")
        m_SupportedAction.Add("Rel_CCD_Off")
        m_SupportedAction.Add("Rel_Light_On")
        m_SupportedAction.Add("Rel_Light_Off")
        m_SupportedAction.Add("Rel_Fan_On")
        m_SupportedAction.Add("Rel_Fan_Off")
        m_SupportedAction.Add("Rel_1_On")
        m_SupportedAction.Add("Rel_1_Off")
        m_SupportedAction.Add("Rel_2_On")
        m_SupportedAction.Add("Rel_2_Off")
        m_SupportedAction.Add("Rel_3_On")
        m_SupportedAction.Add("Rel_3_Off")
        m_SupportedAction.Add("Rel_4_On")
        m_SupportedAction.Add("Rel_4_Off")

        m_SupportedAction.Add("Dome_Find_Home")
        m_SupportedAction.Add("Switch_All_On")
        m_SupportedAction.Add("Switch_All_Off")
        m_SupportedAction.Add("Dome_Derotate")

        m_SupportedAction.Add("Dome_Error")

        m_SupportedAction.Add("Dome_Wait_1000ms")
        m_SupportedAction.Add("Dome_Scope_Connect")
        m_SupportedAction.Add("Dome_Scope_DisConnect")
        m_SupportedAction.Add("Dome_Scope_Is_Connected")
        m_SupportedAction.Add("Dome_Scope_Ra")
        m_SupportedAction.Add("Dome_Scope_Dec")
        m_SupportedAction.Add("Dome_Scope_Az")
        m_SupportedAction.Add("Dome_Scope_Alt")

        m_SupportedAction.Add("Get_TelescopeToDomePosition")

        m_SupportedAction.Add("Shutter_1_Open")
        m_SupportedAction.Add("Shutter_1_Close")

        m_SupportedAction.Add("Shutter_2_Open")
        m_SupportedAction.Add("Shutter_2_Close")

        m_SupportedAction.Add("Calibrate_Dome_Az_Encoder")
        m_SupportedAction.Add("Calibrate_Dome_Inertia")
        m_SupportedAction.Add("Reset_Dome_Az_Encoder")
        m_SupportedAction.Add("Reset_Dome_Rotate_Encoder")

        m_SupportedAction.Add("Restore_Default")

        m_SupportedAction.Add("Temperature_In_Dome")
        m_SupportedAction.Add("Temperature_Outside_Dome")
        m_SupportedAction.Add("Temperature_Humidity_Sensor")
        m_SupportedAction.Add("Humidity_Humidity_Sensor")

        m_SupportedAction.Add("Pressure")
        m_SupportedAction.Add("Dew_Point")
        m_SupportedAction.Add("Wind_Speed")
        m_SupportedAction.Add("Wind_Direction")

        m_SupportedAction.Add("Temperature_In_From_Weather_Station")
        m_SupportedAction.Add("Temperature_Out_From_Weather_Station")

        m_SupportedAction.Add("Cloud_Sensor_Day_Night")
        m_SupportedAction.Add("Cloud_Sensor_Clear_Cloudy")
        m_SupportedAction.Add("Cloud_Sensor_Rain")

        m_SupportedAction.Add("Shutter_Link_Strength")
        m_SupportedAction.Add("Analog_Input_Shutter")
        m_SupportedAction.Add("Analog_Input_Main")

        m_SupportedAction.Add("Internal_Sensor_Observatory_Safe")
        m_SupportedAction.Add("Internal_Sensor_Clouds")
        m_SupportedAction.Add("Internal_Sensor_Rain")
        m_SupportedAction.Add("Internal_Sensor_Power_Failure")
        m_SupportedAction.Add("Internal_Sensor_Free_Input")
        m_SupportedAction.Add("Internal_Sensor_Scope_At_Home")
        m_SupportedAction.Add("Internal_Sensor_Dome_At_Home")
        m_SupportedAction.Add("Internal_Sensor_Dome_Encoder_Counter")
        m_SupportedAction.Add("Internal_Sensor_Dome_Roatate_Counter")

        m_SupportedAction.Add("Scope_Sync")
        m_SupportedAction.Add("Wind_Sync")
        m_SupportedAction.Add("Sky_Sync")
        m_SupportedAction.Add("Weather_Protect")
        m_SupportedAction.Add("GoTo")
        m_SupportedAction.Add("Enc_GoTo")

        m_SupportedAction.Add("Stop")

        m_SupportedAction.Add("Rel_Scope_Get_State")
        m_SupportedAction.Add("Rel_CCD_Get_State")
        m_SupportedAction.Add("Rel_Light_Get_State")
        m_SupportedAction.Add("Rel_Fan_Get_State")
        m_SupportedAction.Add("Rel_REL_1_Get_State")
        m_SupportedAction.Add("Rel_REL_2_Get_State")
        m_SupportedAction.Add("Rel_REL_3_Get_State")
        m_SupportedAction.Add("Rel_REL_4_Get_State")
        m_SupportedAction.Add("Rel_Shutter_1_Open_Get_State")
        m_SupportedAction.Add("Rel_Shutter_1_Close_Get_State")
        m_SupportedAction.Add("Rel_Shutter_2_Open_Get_State")
        m_SupportedAction.Add("Rel_Shutter_2_Close_Get_State")
        m_SupportedAction.Add("Rel_Dome_CW_Get_State")
        m_SupportedAction.Add("Rel_Dome_CCW_Get_State")

        m_SupportedAction.Add("Card_Power_Off")
        m_SupportedAction.Add("Card_Power_On")
        m_SupportedAction.Add("Card_Power_Get_State")

        m_SupportedAction.Add("Dome_Relative_Rotate")
    End Sub

    ''' <summary>
    ''' Trims the text and splits it on spaces. The first token becomes the command and the next two
    ''' become Param_1 and Param_2. Absent tokens leave those as empty strings, because the index
    ''' errors are swallowed. Matching lowercases the command, so "REL_FAN_ON" and "rel_fan_on"
    ''' reach the same branch. Example: "  Wind_Sync   1 " yields the command Wind_Sync and Param_1
    ''' "1", which calls myDome_WindSync_Click(1).
    ''' </summary>
    Public Function ASCOM_Command_Procesor(ByVal Command As String) As String

        Command = Command.Trim
        Dim ret As String = "" 'fanction return
        Dim Param_1 As String = ""
        Dim Param_2 As String = ""

        Dim s_array() As Char = {CChar(" ")}
        ' RemoveEmptyEntries collapses repeated spaces. An empty or all-space command gives an
        ' empty array, so the command stays empty, no Case matches and the result is an empty
        ' string.
        Dim command_array() As String = Command.Split(s_array, StringSplitOptions.RemoveEmptyEntries)
        Try
            Command = command_array(0)
        Catch ex As Exception
        End Try

        Try
            Param_1 = command_array(1)
        Catch ex As Exception
        End Try

        Try
            Param_2 = command_array(2)
        Catch ex As Exception
        End Try

        ' Cases written as "Name".ToLower evaluate to the same lowercase text as the literal
        ' cases, so both styles match identically.
        Select Case Command.ToLower
            Case "rel_scope_on"
                Relay_Set_State(Relays.SCOPE, CheckState.Checked, "")

            Case "rel_scope_off"
                Relay_Set_State(Relays.SCOPE, CheckState.Unchecked, "")

            Case "rel_ccd_on"
                Relay_Set_State(Relays.CCD, CheckState.Checked, "")

            Case "rel_ccd_off"
                Relay_Set_State(Relays.CCD, CheckState.Unchecked, "")

            Case "rel_light_on"
                Relay_Set_State(Relays.LIGHT, CheckState.Checked, "")

            Case "rel_light_off"
                Relay_Set_State(Relays.LIGHT, CheckState.Unchecked, "")

            Case "rel_fan_on"
                Relay_Set_State(Relays.FAN, CheckState.Checked, "")

            Case "rel_fan_off"
                Relay_Set_State(Relays.FAN, CheckState.Unchecked, "")

            Case "rel_1_on"
                Relay_Set_State(Relays.REL_1, CheckState.Checked, "")

            Case "rel_1_off"
                Relay_Set_State(Relays.REL_1, CheckState.Unchecked, "")

            Case "rel_2_on"
                Relay_Set_State(Relays.REL_2, CheckState.Checked, "")

            Case "rel_2_off"
                Relay_Set_State(Relays.REL_2, CheckState.Unchecked, "")

            Case "rel_3_on"
                Relay_Set_State(Relays.REL_3, CheckState.Checked, "")

            Case "rel_3_off"
                Relay_Set_State(Relays.REL_3, CheckState.Unchecked, "")

            Case "rel_4_on"
                Relay_Set_State(Relays.REL_4, CheckState.Checked, "")

            Case "rel_4_off"
                Relay_Set_State(Relays.REL_4, CheckState.Unchecked, "")

                'Special
            Case "switch_all_on"
                Switch_All_On()

            Case "switch_all_off"
                Switch_All_Off()

            Case "dome_find_home"
                Dome_Find_Home()

            Case "dome_derotate"
                Dome_Derotate()

            Case "dome_error"
                ret = Dome_Error()

            Case "dome_wait_1000ms"
                Dome_Wait()

            Case "dome_scope_connect"
                Dome_Scope_Connect()

            Case "dome_scope_disconnect"
                Dome_Scope_DisConnect()

            Case "dome_scope_is_connected"
                ret = Dome_ScopeIsConnected()

            Case "dome_scope_ra"
                ret = Dome_ScopeRa()

            Case "dome_scope_dec"
                ret = Dome_ScopeDec()

            Case "dome_scope_az"
                ret = Dome_ScopeAz()

            Case "dome_scope_alt"
                ret = Dome_ScopeAlt()

            Case "get_telescopetodomeposition"
                ret = Get_TelescopeToDomePosition()

            Case "shutter_1_open"
                ' Shutter commands call the *_Top helpers with the shutter number and return at
                ' once. OpenShutter and CloseShutter, by contrast, queue a command and wait.
                myDomeShutter_Open_Top(1)

            Case "shutter_1_close"
                myDomeShutter_Close_Top(1)

            Case "shutter_2_open"
                myDomeShutter_Open_Top(2)

            Case "shutter_2_close"
                myDomeShutter_Close_Top(2)

            Case "calibrate_dome_az_encoder"
                Dome_Calibrate_Az_Encoder()

            Case "calibrate_dome_inertia"
                Dome_Calibrate_Inertia()

            Case "reset_dome_az_encoder"
                Reset_DomeCounter_Top()

            Case "reset_dome_rotate_encoder"
                Reset_DerotateCounter_Top()

            Case "restore_default"
                Restore_Default()

            Case "temperature_in_dome"
                ' The weather and temperature branches read the most recent point of a main-form
                ' list through GetLastPoint_Y, so they depend on myDome.MiveViaMainForm being set.
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_TemperatureInDome)

            Case "temperature_outside_dome"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_TemperatureOutSideDome)

            Case "temperature_humidity_sensor"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_TemperatureHumSensor)

            Case "humidity_humidity_sensor"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Humidity)

            Case "pressure"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Preassure)

            Case "dew_point"
                ' The dew point is computed on request by m_Weather.Dew_Point from the latest
                ' outside-temperature and humidity points, not read from a stored series.
                ret = CStr(myDome.m_Weather.Dew_Point(myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_TemperatureOutSideDome), myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Humidity)))

            Case "wind_speed"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Weather_Station_Wind_Speed)


            Case "wind_direction"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Weather_Station_Wind_Direction)

            Case "temperature_in_from_weather_station"
                ret = CStr(myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Weather_Station_Temp_In))

            Case "temperature_out_from_weather_station"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Weather_Station_Temp_Out)

            Case "cloud_sensor_day_night"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Cloud_Sensor_Day_Night)

            Case "cloud_sensor_clear_cloudy"
                ret = myDome.MiveViaMainForm.GetLastPoint_Y(myDome.MiveViaMainForm.List_Cloud_Sensor_Clouds)

            Case "cloud_sensor_rain"
                ret = myDome.m_Weather.RainSensorStatusTxt

            Case "shutter_link_strength"
                ' Multimeter readings report 0 when no card object exists, which cannot be told
                ' apart from a real reading of 0.
                If Not (myDome.card Is Nothing) Then
                    ret = CStr(myDome.card.Multimeter_LinkStrength_Get)
                Else
                    ret = CStr(0)
                End If

            Case "analog_input_shutter"
                If Not (myDome.card Is Nothing) Then
                    ret = CStr(myDome.card.Multimeter_PowerSource12V_Battery_Shutter_Get)
                Else
                    ret = CStr(0)
                End If

            Case "analog_input_main"
                If Not (myDome.card Is Nothing) Then
                    ret = CStr(myDome.card.Multimeter_PowerSource12V_Battery_Main_Get)
                Else
                    ret = CStr(0)
                End If

            ' The internal sensor branches answer in three states: 1 when the input is Checked, 0
            ' for any other state, and -1 when there is no card object.
            Case "internal_sensor_observatory_safe"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_ObservatorySafe_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "internal_sensor_clouds"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_CloudSensor_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "internal_sensor_rain"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_RainSensor_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "internal_sensor_power_failure"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_PowerFailure_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "internal_sensor_free_input"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_FreeInputSensor_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "internal_sensor_scope_at_home"
                If Not (myDome.card Is Nothing) Then
                    If myDome.card.Input_ScopeAtHomeSensor_Get = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            Case "Internal_Sensor_Dome_At_Home".ToLower
                If Not (myDome.card Is Nothing) Then
                    ' Reads the card through its TInpRole.AtHome indexer rather than a named
                    ' getter, but answers with the same 1, 0 or -1.
                    If myDome.card(TInpRole.AtHome) = CheckState.Checked Then
                        ret = CStr(1)
                    Else
                        ret = CStr(0)
                    End If
                Else
                    ret = CStr(-1)
                End If

            ' With no card object, this branch and the rotate counter below leave the answer empty
            ' rather than -1 or 0.
            Case "Internal_Sensor_Dome_Encoder_Counter".ToLower
                If Not (myDome.card Is Nothing) Then
                    ret = CStr(myDome.card.CounterAz)
                Else

                End If
            Case "Internal_Sensor_Dome_Roatate_Counter".ToLower
                If Not (myDome.card Is Nothing) Then
                    ret = CStr(myDome.card.CardRotateCounter_Get)
                Else

                End If

            Case "scope_sync"
                ' The mode branches convert Param_1 with CInt, so a missing parameter becomes
                ' CInt("") and throws, while "Scope_Sync 1" passes 1. goto and enc_goto pass
                ' Param_1 on as text.
                myDome.MiveViaMainForm.MyDome_ScopeSync_Click(CInt(Param_1))

            Case "wind_sync"
                myDome.MiveViaMainForm.myDome_WindSync_Click(CInt(Param_1))

            Case "sky_sync"
                myDome.MiveViaMainForm.myDome_TrackSky_Click(CInt(Param_1))

            Case "weather_protect"
                myDome.MiveViaMainForm.myDome_Weather_Protect_Click(CInt(Param_1))

            Case "goto"
                myDome.MiveViaMainForm.MyDome_GoTo(Param_1)

            Case "enc_goto"
                myDome.MiveViaMainForm.MyDome_ENC_GoTo_Click(Param_1)

            Case "stop"
                myDome.MiveViaMainForm.myDome_Stop_Click()

            Case "Rel_Scope_Get_State".ToLower
                ' Each relay state is answered as its integer value written as text.
                ret = CStr(CInt(Relay_Get_State(Relays.SCOPE)))
            Case "Rel_CCD_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.CCD)))
            Case "Rel_Light_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.LIGHT)))
            Case "Rel_Fan_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.FAN)))
            Case "Rel_REL_1_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_1)))
            Case "Rel_REL_2_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_2)))
            Case "Rel_REL_3_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_3)))
            Case "Rel_REL_4_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_4)))
            Case "Rel_Shutter_1_Open_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_SHUTTER_1_OPEN)))
            Case "Rel_Shutter_1_Close_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_SHUTTER_1_CLOSE)))
            Case "Rel_Shutter_2_Open_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_SHUTTER_2_OPEN)))
            Case "Rel_Shutter_2_Close_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.REL_SHUTTER_2_CLOSE)))
            Case "Rel_Dome_CW_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.DOME_CW)))
            Case "Rel_Dome_CCW_Get_State".ToLower
                ret = CStr(CInt(Relay_Get_State(Relays.DOME_CCW)))

            Case "card_power_off"
                ' Power is switched directly on the card object, not through the dome action list,
                ' so the call returns as soon as the card field is set.
                myDome.card.Power_OnOff_Set(CheckState.Unchecked)
            Case "card_power_on"
                myDome.card.Power_OnOff_Set(CheckState.Checked)

            Case "card_power_get_state"
                ret = CStr(CInt(myDome.card.Power_OnOff_Get))

            Case "dome_relative_rotate"
                ' The target is absolute: the current DomeAz plus the offset in Param_1, sent as
                ' text to MyDome_GoTo. Example: DomeAz 350 with "Dome_Relative_Rotate 20" sends
                ' "370", since no wrapping is applied here.
                myDome.MiveViaMainForm.MyDome_GoTo(CStr(myDome.DomeAz + My_CDbl(Param_1)))

            ' mode and domeaction are answered but not listed in SupportedActions. Both return the
            ' enum's integer value as text, which lets a client follow the queued work started
            ' through this processor.
            Case "mode"
                ret = CStr(CInt(myDome.Mode))

            Case "domeaction"
                ret = CStr(CInt(myDome.DomeAction))

        End Select

        Return ret

    End Function
#End Region


End Class
