Option Strict On
Option Explicit On

Imports System.Configuration

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        ' Under Mono a setting still at its default is saved as an empty value, so every value is
        ' set to itself before a save. Mono's Reset also keeps the current values, so Reset puts
        ' the defaults back here and saves them, as Reset does under .NET.
        Private Sub MySettings_SettingsSaving(sender As Object, e As Global.System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each v As SettingsPropertyValue In PropertyValues
                v.PropertyValue = v.PropertyValue
            Next
        End Sub

        Public Shadows Sub Reset()
            For Each p As SettingsProperty In Properties
                Me(p.Name) = Global.System.ComponentModel.TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(CStr(p.DefaultValue))
            Next
            Save()
        End Sub

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_ASCOM_Disable_SlewTo_ALt() As Boolean
            Get
                Return CType(Me("Def_ASCOM_Disable_SlewTo_ALt"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_ASCOM_Disable_SlewTo_ALt") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_ASCOM_Disable_SlewTo_Azimuth() As Boolean
            Get
                Return CType(Me("Def_ASCOM_Disable_SlewTo_Azimuth"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_ASCOM_Disable_SlewTo_Azimuth") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_ASCOM_Use_Async_ScopeSync() As Boolean
            Get
                Return CType(Me("Def_ASCOM_Use_Async_ScopeSync"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_ASCOM_Use_Async_ScopeSync") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_ASCOM_Use_Async_SlewToAzimuth() As Boolean
            Get
                Return CType(Me("Def_ASCOM_Use_Async_SlewToAzimuth"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_ASCOM_Use_Async_SlewToAzimuth") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Card_Disable_Calibration_Request() As Boolean
            Get
                Return CType(Me("Def_Card_Disable_Calibration_Request"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Card_Disable_Calibration_Request") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Simulator")>
        Public Property Def_Card_Name() As String
            Get
                Return CType(Me("Def_Card_Name"), String)
            End Get
            Set(value As String)
                Me("Def_Card_Name") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Card_NegHomeSensor() As Boolean
            Get
                Return CType(Me("Def_Card_NegHomeSensor"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Card_NegHomeSensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Card_Read_Loop_Time_in_Miliseconds() As Integer
            Get
                Return CType(Me("Def_Card_Read_Loop_Time_in_Miliseconds"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Card_Read_Loop_Time_in_Miliseconds") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Card_Restart_After_USB_Connection_Lost() As Boolean
            Get
                Return CType(Me("Def_Card_Restart_After_USB_Connection_Lost"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Card_Restart_After_USB_Connection_Lost") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Bad_Weather_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Bad_Weather_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Bad_Weather_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Bad_Weather_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Bad_Weather_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Bad_Weather_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Bad_Weather_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Bad_Weather_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Bad_Weather_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Card_Rain_Sensor_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Card_Rain_Sensor_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("60")>
        Public Property Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period() As Integer
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("127.0.0.1")>
        Public Property Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck() As String
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck"), String)
            End Get
            Set(value As String)
                Me("Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_On_Time_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Time_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_On_Time_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("06:00")>
        Public Property Def_CloseShutter_Automatically_On_Time_HH_MM() As String
            Get
                Return CType(Me("Def_CloseShutter_Automatically_On_Time_HH_MM"), String)
            End Get
            Set(value As String)
                Me("Def_CloseShutter_Automatically_On_Time_HH_MM") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_CloseShutter_Automatically_Time_In_Hours_Enable() As Boolean
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Time_In_Hours_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_CloseShutter_Automatically_Time_In_Hours_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("08:00")>
        Public Property Def_CloseShutter_Automatically_Time_In_Hours_HH() As String
            Get
                Return CType(Me("Def_CloseShutter_Automatically_Time_In_Hours_HH"), String)
            End Get
            Set(value As String)
                Me("Def_CloseShutter_Automatically_Time_In_Hours_HH") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Activate_Daily_Scripts() As Boolean
            Get
                Return CType(Me("Def_Daily_Activate_Daily_Scripts"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Activate_Daily_Scripts") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Friday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Friday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Friday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Monday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Monday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Monday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Saturday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Saturday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Saturday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Sunday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Sunday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Sunday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Thursday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Thursday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Thursday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Tuesday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Tuesday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Tuesday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Daily_Day_Wednesday() As Boolean
            Get
                Return CType(Me("Def_Daily_Day_Wednesday"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Day_Wednesday") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Finish_On_Object_Set() As Boolean
            Get
                Return CType(Me("Def_Daily_Finish_On_Object_Set"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Finish_On_Object_Set") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("00:00")>
        Public Property Def_Daily_Finish_On_Object_Set_Offset() As String
            Get
                Return CType(Me("Def_Daily_Finish_On_Object_Set_Offset"), String)
            End Get
            Set(value As String)
                Me("Def_Daily_Finish_On_Object_Set_Offset") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Finish_On_Time() As Boolean
            Get
                Return CType(Me("Def_Daily_Finish_On_Time"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Finish_On_Time") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("00:00")>
        Public Property Def_Daily_Finish_On_Time_Offset() As String
            Get
                Return CType(Me("Def_Daily_Finish_On_Time_Offset"), String)
            End Get
            Set(value As String)
                Me("Def_Daily_Finish_On_Time_Offset") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Finish_Script_Was_Rised() As Boolean
            Get
                Return CType(Me("Def_Daily_Finish_Script_Was_Rised"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Finish_Script_Was_Rised") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_HH_MM_Script_Was_Rised() As Boolean
            Get
                Return CType(Me("Def_Daily_HH_MM_Script_Was_Rised"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_HH_MM_Script_Was_Rised") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("SUN")>
        Public Property Def_Daily_Object_Selector() As String
            Get
                Return CType(Me("Def_Daily_Object_Selector"), String)
            End Get
            Set(value As String)
                Me("Def_Daily_Object_Selector") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Start_On_Object_Rise() As Boolean
            Get
                Return CType(Me("Def_Daily_Start_On_Object_Rise"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Start_On_Object_Rise") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("00:00")>
        Public Property Def_Daily_Start_On_Object_Rise_Offset() As String
            Get
                Return CType(Me("Def_Daily_Start_On_Object_Rise_Offset"), String)
            End Get
            Set(value As String)
                Me("Def_Daily_Start_On_Object_Rise_Offset") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Start_On_Time() As Boolean
            Get
                Return CType(Me("Def_Daily_Start_On_Time"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Start_On_Time") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("00:00")>
        Public Property Def_Daily_Start_On_Time_Offset() As String
            Get
                Return CType(Me("Def_Daily_Start_On_Time_Offset"), String)
            End Get
            Set(value As String)
                Me("Def_Daily_Start_On_Time_Offset") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Daily_Start_Script_OldDayNumber() As Integer
            Get
                Return CType(Me("Def_Daily_Start_Script_OldDayNumber"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Daily_Start_Script_OldDayNumber") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Start_Script_Was_Rised() As Boolean
            Get
                Return CType(Me("Def_Daily_Start_Script_Was_Rised"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Start_Script_Was_Rised") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Daily_Telescope_Slew_To_Object() As Boolean
            Get
                Return CType(Me("Def_Daily_Telescope_Slew_To_Object"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Daily_Telescope_Slew_To_Object") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_DebounceTime_Counter() As Integer
            Get
                Return CType(Me("Def_DebounceTime_Counter"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DebounceTime_Counter") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("30")>
        Public Property Def_DebounceTime_Sensors() As Integer
            Get
                Return CType(Me("Def_DebounceTime_Sensors"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DebounceTime_Sensors") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Dome_Counter_Az() As Long
            Get
                Return CType(Me("Def_Dome_Counter_Az"), Long)
            End Get
            Set(value As Long)
                Me("Def_Dome_Counter_Az") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Dome_Counter_Rotate() As Long
            Get
                Return CType(Me("Def_Dome_Counter_Rotate"), Long)
            End Get
            Set(value As Long)
                Me("Def_Dome_Counter_Rotate") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("120")>
        Public Property Def_Dome_Inertia_Calibration_Steps() As Integer
            Get
                Return CType(Me("Def_Dome_Inertia_Calibration_Steps"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Dome_Inertia_Calibration_Steps") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Dome_Inertia_Disable_Derotate() As Boolean
            Get
                Return CType(Me("Def_Dome_Inertia_Disable_Derotate"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Dome_Inertia_Disable_Derotate") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_DomeAzCounter_DomeWay() As Long
            Get
                Return CType(Me("Def_DomeAzCounter_DomeWay"), Long)
            End Get
            Set(value As Long)
                Me("Def_DomeAzCounter_DomeWay") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2000")>
        Public Property Def_DomeAzCounter_Max() As Integer
            Get
                Return CType(Me("Def_DomeAzCounter_Max"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeAzCounter_Max") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("-2000")>
        Public Property Def_DomeAzCounter_Min() As Integer
            Get
                Return CType(Me("Def_DomeAzCounter_Min"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeAzCounter_Min") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("360")>
        Public Property Def_DomeAzCounterFor360() As Integer
            Get
                Return CType(Me("Def_DomeAzCounterFor360"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeAzCounterFor360") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_DomeHomePosition() As Double
            Get
                Return CType(Me("Def_DomeHomePosition"), Double)
            End Get
            Set(value As Double)
                Me("Def_DomeHomePosition") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_DomeInertia() As Integer
            Get
                Return CType(Me("Def_DomeInertia"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeInertia") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_DomeParkPosition() As Double
            Get
                Return CType(Me("Def_DomeParkPosition"), Double)
            End Get
            Set(value As Double)
                Me("Def_DomeParkPosition") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1500")>
        Public Property Def_DomeRadius() As Integer
            Get
                Return CType(Me("Def_DomeRadius"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeRadius") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2000")>
        Public Property Def_DomeStopPause() As Integer
            Get
                Return CType(Me("Def_DomeStopPause"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_DomeStopPause") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Driver_First_Run() As Boolean
            Get
                Return CType(Me("Def_Driver_First_Run"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Driver_First_Run") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_FormSizeState() As Integer
            Get
                Return CType(Me("Def_FormSizeState"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_FormSizeState") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_FormTopMostState() As Boolean
            Get
                Return CType(Me("Def_FormTopMostState"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_FormTopMostState") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("ftp://127.0.0.1/")>
        Public Property Def_Ftp_Server_Address() As String
            Get
                Return CType(Me("Def_Ftp_Server_Address"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_Address") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("DomeCommand.txt")>
        Public Property Def_Ftp_Server_Command_FileName() As String
            Get
                Return CType(Me("Def_Ftp_Server_Command_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_Command_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MiveViaUSBCard_Current_Status.txt")>
        Public Property Def_Ftp_Server_Current_Dome_Status_FileName() As String
            Get
                Return CType(Me("Def_Ftp_Server_Current_Dome_Status_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_Current_Dome_Status_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Ftp_Server_Enable_Command_Proccesor() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_Enable_Command_Proccesor"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_Enable_Command_Proccesor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Ftp_Server_Enable_Current_Dome_Status() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_Enable_Current_Dome_Status"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_Enable_Current_Dome_Status") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Ftp_Server_Enable_Html_Export() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_Enable_Html_Export"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_Enable_Html_Export") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Ftp_Server_Enable_MaximDL_Photo_Export() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_Enable_MaximDL_Photo_Export"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_Enable_MaximDL_Photo_Export") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_CloudSensorData() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_CloudSensorData"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_CloudSensorData") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_Dome_State() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_Dome_State"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_Dome_State") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_DomeRadar_JPG() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_DomeRadar_JPG"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_DomeRadar_JPG") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_DomeState_JPG() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_DomeState_JPG"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_DomeState_JPG") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_InternalSensors() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_InternalSensors"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_InternalSensors") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_MaximDL_Camera_State() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_MaximDL_Camera_State"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_MaximDL_Camera_State") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_SkyCondition_JPG() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_SkyCondition_JPG"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_SkyCondition_JPG") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_Telescope_State() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_Telescope_State"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_Telescope_State") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Ftp_Server_HTML_Export_WeatherData() As Boolean
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Export_WeatherData"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Ftp_Server_HTML_Export_WeatherData") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("status.html")>
        Public Property Def_Ftp_Server_HTML_Template_FileName() As String
            Get
                Return CType(Me("Def_Ftp_Server_HTML_Template_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_HTML_Template_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_Ftp_Server_Loop_Command_Proccesor() As Integer
            Get
                Return CType(Me("Def_Ftp_Server_Loop_Command_Proccesor"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Ftp_Server_Loop_Command_Proccesor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("60")>
        Public Property Def_Ftp_Server_Loop_Current_Dome_Status() As Integer
            Get
                Return CType(Me("Def_Ftp_Server_Loop_Current_Dome_Status"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Ftp_Server_Loop_Current_Dome_Status") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("60")>
        Public Property Def_Ftp_Server_Loop_Html_Export() As Integer
            Get
                Return CType(Me("Def_Ftp_Server_Loop_Html_Export"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Ftp_Server_Loop_Html_Export") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("300")>
        Public Property Def_Ftp_Server_Loop_MaximDL_Photo_Export() As Integer
            Get
                Return CType(Me("Def_Ftp_Server_Loop_MaximDL_Photo_Export"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Ftp_Server_Loop_MaximDL_Photo_Export") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MaximDL_Photo.jpg")>
        Public Property Def_Ftp_Server_MaximDL_Photo_FileName() As String
            Get
                Return CType(Me("Def_Ftp_Server_MaximDL_Photo_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_MaximDL_Photo_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_Ftp_Server_Password() As String
            Get
                Return CType(Me("Def_Ftp_Server_Password"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_Password") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("anonymous")>
        Public Property Def_Ftp_Server_UserName() As String
            Get
                Return CType(Me("Def_Ftp_Server_UserName"), String)
            End Get
            Set(value As String)
                Me("Def_Ftp_Server_UserName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Gem_Axis() As Double
            Get
                Return CType(Me("Def_Gem_Axis"), Double)
            End Get
            Set(value As Double)
                Me("Def_Gem_Axis") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_GoTo_Encoder_Value() As Long
            Get
                Return CType(Me("Def_GoTo_Encoder_Value"), Long)
            End Get
            Set(value As Long)
                Me("Def_GoTo_Encoder_Value") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("60")>
        Public Property Def_Internal_Sensors_Read_Interval() As Integer
            Get
                Return CType(Me("Def_Internal_Sensors_Read_Interval"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Internal_Sensors_Read_Interval") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MiveVia_Config.ini")>
        Public Property Def_Load_Save_Config_ToFile() As String
            Get
                Return CType(Me("Def_Load_Save_Config_ToFile"), String)
            End Get
            Set(value As String)
                Me("Def_Load_Save_Config_ToFile") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Log_Enable() As Boolean
            Get
                Return CType(Me("Def_Log_Enable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Log_Enable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MiveViaUSBCard_Log.txt")>
        Public Property Def_Log_FileName() As String
            Get
                Return CType(Me("Def_Log_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Log_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MiveViaUSBCard_Log_ASCOM.txt")>
        Public Property Def_Log_FileName_ASCOM() As String
            Get
                Return CType(Me("Def_Log_FileName_ASCOM"), String)
            End Get
            Set(value As String)
                Me("Def_Log_FileName_ASCOM") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1024")>
        Public Property Def_Log_Max_File_Size() As Integer
            Get
                Return CType(Me("Def_Log_Max_File_Size"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Log_Max_File_Size") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("11")>
        Public Property Def_Low_Battery_Treshold_Dome() As Double
            Get
                Return CType(Me("Def_Low_Battery_Treshold_Dome"), Double)
            End Get
            Set(value As Double)
                Me("Def_Low_Battery_Treshold_Dome") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("11")>
        Public Property Def_Low_Battery_Treshold_Shutter() As Double
            Get
                Return CType(Me("Def_Low_Battery_Treshold_Shutter"), Double)
            End Get
            Set(value As Double)
                Me("Def_Low_Battery_Treshold_Shutter") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_MapPoint_Accuracy() As Double
            Get
                Return CType(Me("Def_MapPoint_Accuracy"), Double)
            End Get
            Set(value As Double)
                Me("Def_MapPoint_Accuracy") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("MapPoints.txt")>
        Public Property Def_MapPoint_FileName() As String
            Get
                Return CType(Me("Def_MapPoint_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_MapPoint_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_MapPoint_Radius() As Double
            Get
                Return CType(Me("Def_MapPoint_Radius"), Double)
            End Get
            Set(value As Double)
                Me("Def_MapPoint_Radius") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_MapPoint_UseMapPoint() As Boolean
            Get
                Return CType(Me("Def_MapPoint_UseMapPoint"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_MapPoint_UseMapPoint") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("180")>
        Public Property Def_Max_Derotate_Angle() As Double
            Get
                Return CType(Me("Def_Max_Derotate_Angle"), Double)
            End Get
            Set(value As Double)
                Me("Def_Max_Derotate_Angle") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("100")>
        Public Property Def_Max_Graph_List_Count() As Integer
            Get
                Return CType(Me("Def_Max_Graph_List_Count"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Max_Graph_List_Count") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Precision() As Integer
            Get
                Return CType(Me("Def_Precision"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Precision") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Rotation CW")>
        Public Property Def_Relays_Name_01() As String
            Get
                Return CType(Me("Def_Relays_Name_01"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_01") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Rotation CCW")>
        Public Property Def_Relays_Name_02() As String
            Get
                Return CType(Me("Def_Relays_Name_02"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_02") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter Open")>
        Public Property Def_Relays_Name_03() As String
            Get
                Return CType(Me("Def_Relays_Name_03"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_03") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter Close")>
        Public Property Def_Relays_Name_04() As String
            Get
                Return CType(Me("Def_Relays_Name_04"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_04") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Telescope On/Off")>
        Public Property Def_Relays_Name_05() As String
            Get
                Return CType(Me("Def_Relays_Name_05"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_05") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Camera On/Off")>
        Public Property Def_Relays_Name_06() As String
            Get
                Return CType(Me("Def_Relays_Name_06"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_06") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Light On/Off")>
        Public Property Def_Relays_Name_07() As String
            Get
                Return CType(Me("Def_Relays_Name_07"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_07") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Fan On/Off")>
        Public Property Def_Relays_Name_08() As String
            Get
                Return CType(Me("Def_Relays_Name_08"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_08") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("REL1")>
        Public Property Def_Relays_Name_09() As String
            Get
                Return CType(Me("Def_Relays_Name_09"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_09") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("REL2")>
        Public Property Def_Relays_Name_10() As String
            Get
                Return CType(Me("Def_Relays_Name_10"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_10") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("REL3")>
        Public Property Def_Relays_Name_11() As String
            Get
                Return CType(Me("Def_Relays_Name_11"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_11") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("REL4")>
        Public Property Def_Relays_Name_12() As String
            Get
                Return CType(Me("Def_Relays_Name_12"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_12") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 2 - Open")>
        Public Property Def_Relays_Name_13() As String
            Get
                Return CType(Me("Def_Relays_Name_13"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_13") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 2 - Close")>
        Public Property Def_Relays_Name_14() As String
            Get
                Return CType(Me("Def_Relays_Name_14"), String)
            End Get
            Set(value As String)
                Me("Def_Relays_Name_14") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_Relays_Role_Number_01_Rotation_CCW() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_01_Rotation_CCW"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_01_Rotation_CCW") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Relays_Role_Number_02_Rotation_CW() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_02_Rotation_CW"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_02_Rotation_CW") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("4")>
        Public Property Def_Relays_Role_Number_03_Shutter_1_Open() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_03_Shutter_1_Open"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_03_Shutter_1_Open") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_Relays_Role_Number_04_Shutter_1_Close() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_04_Shutter_1_Close"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_04_Shutter_1_Close") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("8")>
        Public Property Def_Relays_Role_Number_05_Scope_On_Off() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_05_Scope_On_Off"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_05_Scope_On_Off") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("7")>
        Public Property Def_Relays_Role_Number_06_CCD_On_Off() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_06_CCD_On_Off"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_06_CCD_On_Off") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("6")>
        Public Property Def_Relays_Role_Number_07_Light_On_Off() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_07_Light_On_Off"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_07_Light_On_Off") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("5")>
        Public Property Def_Relays_Role_Number_08_Fan_On_Off() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_08_Fan_On_Off"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_08_Fan_On_Off") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("21")>
        Public Property Def_Relays_Role_Number_09_REL1() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_09_REL1"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_09_REL1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("22")>
        Public Property Def_Relays_Role_Number_10_REL2() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_10_REL2"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_10_REL2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("23")>
        Public Property Def_Relays_Role_Number_11_REL3() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_11_REL3"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_11_REL3") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("24")>
        Public Property Def_Relays_Role_Number_12_REL4() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_12_REL4"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_12_REL4") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("25")>
        Public Property Def_Relays_Role_Number_13_Shutter2_Open() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_13_Shutter2_Open"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_13_Shutter2_Open") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("26")>
        Public Property Def_Relays_Role_Number_14_Shutter2_Close() As Integer
            Get
                Return CType(Me("Def_Relays_Role_Number_14_Shutter2_Close"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Relays_Role_Number_14_Shutter2_Close") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Rotate_Range_From() As Double
            Get
                Return CType(Me("Def_Rotate_Range_From"), Double)
            End Get
            Set(value As Double)
                Me("Def_Rotate_Range_From") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Rotate_Range_To() As Double
            Get
                Return CType(Me("Def_Rotate_Range_To"), Double)
            End Get
            Set(value As Double)
                Me("Def_Rotate_Range_To") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("5")>
        Public Property Def_Rotate_TimeCheck() As Integer
            Get
                Return CType(Me("Def_Rotate_TimeCheck"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Rotate_TimeCheck") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_RotateMinDelta() As Double
            Get
                Return CType(Me("Def_RotateMinDelta"), Double)
            End Get
            Set(value As Double)
                Me("Def_RotateMinDelta") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Scope_X0() As Double
            Get
                Return CType(Me("Def_Scope_X0"), Double)
            End Get
            Set(value As Double)
                Me("Def_Scope_X0") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Scope_Y0() As Double
            Get
                Return CType(Me("Def_Scope_Y0"), Double)
            End Get
            Set(value As Double)
                Me("Def_Scope_Y0") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Scope_Z0() As Double
            Get
                Return CType(Me("Def_Scope_Z0"), Double)
            End Get
            Set(value As Double)
                Me("Def_Scope_Z0") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Scripts")>
        Public Property Def_Script_Directory() As String
            Get
                Return CType(Me("Def_Script_Directory"), String)
            End Get
            Set(value As String)
                Me("Def_Script_Directory") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Az Counter")>
        Public Property Def_Sensor_Name_01() As String
            Get
                Return CType(Me("Def_Sensor_Name_01"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_01") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Rotate CWW")>
        Public Property Def_Sensor_Name_02() As String
            Get
                Return CType(Me("Def_Sensor_Name_02"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_02") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Dome At Home")>
        Public Property Def_Sensor_Name_03() As String
            Get
                Return CType(Me("Def_Sensor_Name_03"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_03") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 1 Open")>
        Public Property Def_Sensor_Name_04() As String
            Get
                Return CType(Me("Def_Sensor_Name_04"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_04") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 1 Close")>
        Public Property Def_Sensor_Name_05() As String
            Get
                Return CType(Me("Def_Sensor_Name_05"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_05") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 2 Open")>
        Public Property Def_Sensor_Name_06() As String
            Get
                Return CType(Me("Def_Sensor_Name_06"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_06") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Shutter 2 Close")>
        Public Property Def_Sensor_Name_07() As String
            Get
                Return CType(Me("Def_Sensor_Name_07"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_07") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Scope At Home")>
        Public Property Def_Sensor_Name_08() As String
            Get
                Return CType(Me("Def_Sensor_Name_08"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_08") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Rain Sensor")>
        Public Property Def_Sensor_Name_09() As String
            Get
                Return CType(Me("Def_Sensor_Name_09"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_09") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Cloud Sensor")>
        Public Property Def_Sensor_Name_10() As String
            Get
                Return CType(Me("Def_Sensor_Name_10"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_10") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Observatory Safe")>
        Public Property Def_Sensor_Name_11() As String
            Get
                Return CType(Me("Def_Sensor_Name_11"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_11") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Power Failure")>
        Public Property Def_Sensor_Name_12() As String
            Get
                Return CType(Me("Def_Sensor_Name_12"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_12") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Free Input")>
        Public Property Def_Sensor_Name_13() As String
            Get
                Return CType(Me("Def_Sensor_Name_13"), String)
            End Get
            Set(value As String)
                Me("Def_Sensor_Name_13") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Sensor_Role_Number_01_Az_Counter() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_01_Az_Counter"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_01_Az_Counter") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_Sensor_Role_Number_02_Rotate_CCW() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_02_Rotate_CCW"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_02_Rotate_CCW") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3")>
        Public Property Def_Sensor_Role_Number_03_Home() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_03_Home"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_03_Home") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("4")>
        Public Property Def_Sensor_Role_Number_04_Shutter_1_Open() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_04_Shutter_1_Open"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_04_Shutter_1_Open") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("5")>
        Public Property Def_Sensor_Role_Number_05_Shutter_1_Close() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_05_Shutter_1_Close"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_05_Shutter_1_Close") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("6")>
        Public Property Def_Sensor_Role_Number_06_Shutter_2_Open() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_06_Shutter_2_Open"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_06_Shutter_2_Open") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("7")>
        Public Property Def_Sensor_Role_Number_07_Shutter_2_Close() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_07_Shutter_2_Close"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_07_Shutter_2_Close") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("8")>
        Public Property Def_Sensor_Role_Number_08_Scope_At_Home() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_08_Scope_At_Home"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_08_Scope_At_Home") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("9")>
        Public Property Def_Sensor_Role_Number_09_Rain_Sensor() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_09_Rain_Sensor"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_09_Rain_Sensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_Sensor_Role_Number_10_Cloud_Sensor() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_10_Cloud_Sensor"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_10_Cloud_Sensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("11")>
        Public Property Def_Sensor_Role_Number_11_Observatory_Safe() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_11_Observatory_Safe"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_11_Observatory_Safe") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("12")>
        Public Property Def_Sensor_Role_Number_12_Power_Failure() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_12_Power_Failure"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_12_Power_Failure") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("13")>
        Public Property Def_Sensor_Role_Number_13_Free_Input() As Integer
            Get
                Return CType(Me("Def_Sensor_Role_Number_13_Free_Input"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Sensor_Role_Number_13_Free_Input") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Shutter_1_Counter() As Long
            Get
                Return CType(Me("Def_Shutter_1_Counter"), Long)
            End Get
            Set(value As Long)
                Me("Def_Shutter_1_Counter") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Shutter_1_Counter_MaxValue() As Long
            Get
                Return CType(Me("Def_Shutter_1_Counter_MaxValue"), Long)
            End Get
            Set(value As Long)
                Me("Def_Shutter_1_Counter_MaxValue") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_1_Have_Encoder() As Boolean
            Get
                Return CType(Me("Def_Shutter_1_Have_Encoder"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_1_Have_Encoder") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("90")>
        Public Property Def_Shutter_1_MaxOpening_Degree() As Double
            Get
                Return CType(Me("Def_Shutter_1_MaxOpening_Degree"), Double)
            End Get
            Set(value As Double)
                Me("Def_Shutter_1_MaxOpening_Degree") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("50")>
        Public Property Def_Shutter_1_MaxOpeningTime() As Integer
            Get
                Return CType(Me("Def_Shutter_1_MaxOpeningTime"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_1_MaxOpeningTime") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3000")>
        Public Property Def_Shutter_1_SensorDelay() As Integer
            Get
                Return CType(Me("Def_Shutter_1_SensorDelay"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_1_SensorDelay") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Shutter_2_Counter() As Long
            Get
                Return CType(Me("Def_Shutter_2_Counter"), Long)
            End Get
            Set(value As Long)
                Me("Def_Shutter_2_Counter") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Shutter_2_Counter_MaxValue() As Long
            Get
                Return CType(Me("Def_Shutter_2_Counter_MaxValue"), Long)
            End Get
            Set(value As Long)
                Me("Def_Shutter_2_Counter_MaxValue") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_2_Have_Encoder() As Boolean
            Get
                Return CType(Me("Def_Shutter_2_Have_Encoder"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_2_Have_Encoder") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("90")>
        Public Property Def_Shutter_2_MaxOpening_Degree() As Double
            Get
                Return CType(Me("Def_Shutter_2_MaxOpening_Degree"), Double)
            End Get
            Set(value As Double)
                Me("Def_Shutter_2_MaxOpening_Degree") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("50")>
        Public Property Def_Shutter_2_MaxOpeningTime() As Integer
            Get
                Return CType(Me("Def_Shutter_2_MaxOpeningTime"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_2_MaxOpeningTime") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3000")>
        Public Property Def_Shutter_2_SensorDelay() As Integer
            Get
                Return CType(Me("Def_Shutter_2_SensorDelay"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_2_SensorDelay") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("30")>
        Public Property Def_Shutter_Link_Minimal_Value() As Integer
            Get
                Return CType(Me("Def_Shutter_Link_Minimal_Value"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_Link_Minimal_Value") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds() As Integer
            Get
                Return CType(Me("Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_Open_Only_If_No_Bad_Weather() As Boolean
            Get
                Return CType(Me("Def_Shutter_Open_Only_If_No_Bad_Weather"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_Open_Only_If_No_Bad_Weather") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_Open_Only_If_No_Cloud_Sensor() As Boolean
            Get
                Return CType(Me("Def_Shutter_Open_Only_If_No_Cloud_Sensor"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_Open_Only_If_No_Cloud_Sensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_Open_Only_If_No_Rain_Sensor() As Boolean
            Get
                Return CType(Me("Def_Shutter_Open_Only_If_No_Rain_Sensor"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_Open_Only_If_No_Rain_Sensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Shutter_Open_Only_If_Telescope_is_Parked() As Boolean
            Get
                Return CType(Me("Def_Shutter_Open_Only_If_Telescope_is_Parked"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_Open_Only_If_Telescope_is_Parked") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Shutter_Powered_By_Cable() As Boolean
            Get
                Return CType(Me("Def_Shutter_Powered_By_Cable"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Shutter_Powered_By_Cable") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_Shutter_Sequence_Close_1() As String
            Get
                Return CType(Me("Def_Shutter_Sequence_Close_1"), String)
            End Get
            Set(value As String)
                Me("Def_Shutter_Sequence_Close_1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Shutter_Sequence_Close_2() As String
            Get
                Return CType(Me("Def_Shutter_Sequence_Close_2"), String)
            End Get
            Set(value As String)
                Me("Def_Shutter_Sequence_Close_2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Shutter_Sequence_Open_1() As String
            Get
                Return CType(Me("Def_Shutter_Sequence_Open_1"), String)
            End Get
            Set(value As String)
                Me("Def_Shutter_Sequence_Open_1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_Shutter_Sequence_Open_2() As String
            Get
                Return CType(Me("Def_Shutter_Sequence_Open_2"), String)
            End Get
            Set(value As String)
                Me("Def_Shutter_Sequence_Open_2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_SideOfPier_Calculate() As Boolean
            Get
                Return CType(Me("Def_SideOfPier_Calculate"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_SideOfPier_Calculate") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_SideOfPier_Diagram_Part_A() As String
            Get
                Return CType(Me("Def_SideOfPier_Diagram_Part_A"), String)
            End Get
            Set(value As String)
                Me("Def_SideOfPier_Diagram_Part_A") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_SideOfPier_Diagram_Part_B() As String
            Get
                Return CType(Me("Def_SideOfPier_Diagram_Part_B"), String)
            End Get
            Set(value As String)
                Me("Def_SideOfPier_Diagram_Part_B") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_SideOfPier_Diagram_Part_C() As String
            Get
                Return CType(Me("Def_SideOfPier_Diagram_Part_C"), String)
            End Get
            Set(value As String)
                Me("Def_SideOfPier_Diagram_Part_C") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_SideOfPier_Diagram_Part_D() As String
            Get
                Return CType(Me("Def_SideOfPier_Diagram_Part_D"), String)
            End Get
            Set(value As String)
                Me("Def_SideOfPier_Diagram_Part_D") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_SideOfPier_From_Diagram() As Boolean
            Get
                Return CType(Me("Def_SideOfPier_From_Diagram"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_SideOfPier_From_Diagram") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_SideOfPier_Invers() As Boolean
            Get
                Return CType(Me("Def_SideOfPier_Invers"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_SideOfPier_Invers") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_SideOfPier_Use() As Boolean
            Get
                Return CType(Me("Def_SideOfPier_Use"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_SideOfPier_Use") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Elevation() As Double
            Get
                Return CType(Me("Def_Site_Elevation"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Elevation") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Latitude_Degrees() As Double
            Get
                Return CType(Me("Def_Site_Latitude_Degrees"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Latitude_Degrees") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("N")>
        Public Property Def_Site_Latitude_Direction() As String
            Get
                Return CType(Me("Def_Site_Latitude_Direction"), String)
            End Get
            Set(value As String)
                Me("Def_Site_Latitude_Direction") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Latitude_Minutes() As Double
            Get
                Return CType(Me("Def_Site_Latitude_Minutes"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Latitude_Minutes") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Latitude_Seconds() As Double
            Get
                Return CType(Me("Def_Site_Latitude_Seconds"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Latitude_Seconds") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Longitude_Degrees() As Double
            Get
                Return CType(Me("Def_Site_Longitude_Degrees"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Longitude_Degrees") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("E")>
        Public Property Def_Site_Longitude_Direction() As String
            Get
                Return CType(Me("Def_Site_Longitude_Direction"), String)
            End Get
            Set(value As String)
                Me("Def_Site_Longitude_Direction") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Longitude_Minutes() As Double
            Get
                Return CType(Me("Def_Site_Longitude_Minutes"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Longitude_Minutes") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Site_Longitude_Seconds() As Double
            Get
                Return CType(Me("Def_Site_Longitude_Seconds"), Double)
            End Get
            Set(value As Double)
                Me("Def_Site_Longitude_Seconds") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Telescope_Calculate_Alt_Az_On_Ra_Dec() As Boolean
            Get
                Return CType(Me("Def_Telescope_Calculate_Alt_Az_On_Ra_Dec"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Telescope_Calculate_Alt_Az_On_Ra_Dec") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Telescope_Calculate_Sleving() As Boolean
            Get
                Return CType(Me("Def_Telescope_Calculate_Sleving"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Telescope_Calculate_Sleving") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Telescope_Init_After_Power_It_On() As Boolean
            Get
                Return CType(Me("Def_Telescope_Init_After_Power_It_On"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Telescope_Init_After_Power_It_On") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("3292")>
        Public Property Def_Telescope_IP_Port_For_CdC() As Integer
            Get
                Return CType(Me("Def_Telescope_IP_Port_For_CdC"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Telescope_IP_Port_For_CdC") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("True")>
        Public Property Def_Telescope_Sync_Slave() As Boolean
            Get
                Return CType(Me("Def_Telescope_Sync_Slave"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Telescope_Sync_Slave") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("ASCOM")>
        Public Property Def_Telescope_Type() As String
            Get
                Return CType(Me("Def_Telescope_Type"), String)
            End Get
            Set(value As String)
                Me("Def_Telescope_Type") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_TelescopeAtPark_Alt() As Double
            Get
                Return CType(Me("Def_TelescopeAtPark_Alt"), Double)
            End Get
            Set(value As Double)
                Me("Def_TelescopeAtPark_Alt") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_TelescopeAtPark_Az() As Double
            Get
                Return CType(Me("Def_TelescopeAtPark_Az"), Double)
            End Get
            Set(value As Double)
                Me("Def_TelescopeAtPark_Az") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_TelescopeParkMethod() As String
            Get
                Return CType(Me("Def_TelescopeParkMethod"), String)
            End Get
            Set(value As String)
                Me("Def_TelescopeParkMethod") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_TelescopeParkSensorType() As String
            Get
                Return CType(Me("Def_TelescopeParkSensorType"), String)
            End Get
            Set(value As String)
                Me("Def_TelescopeParkSensorType") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_TelescopePositionScanInterval() As Integer
            Get
                Return CType(Me("Def_TelescopePositionScanInterval"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_TelescopePositionScanInterval") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("CurrentTelescopeStatus.txt")>
        Public Property Def_TelescopeStatusFileName() As String
            Get
                Return CType(Me("Def_TelescopeStatusFileName"), String)
            End Get
            Set(value As String)
                Me("Def_TelescopeStatusFileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("2")>
        Public Property Def_TelescopeWakeUpPause() As Integer
            Get
                Return CType(Me("Def_TelescopeWakeUpPause"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_TelescopeWakeUpPause") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_CloudSensor_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_CloudSensor_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_CloudSensor_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_CloudSensor_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_CloudSensor_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_CloudSensor_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_CloudSensor_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_CloudSensor_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_CloudSensor_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_CloudSensor_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_CloudSensor_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_CloudSensor_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_Hum_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_Hum_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Hum_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Hum_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_Hum_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Hum_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Hum_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_Hum_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Hum_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Temp_Hum_Hist() As Double
            Get
                Return CType(Me("Def_Temp_Hum_Hist"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Hum_Hist") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Hum_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_Hum_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Hum_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_In_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_In_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_In_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_In_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_In_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_In_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_In_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_In_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_In_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Temp_In_Hist() As Double
            Get
                Return CType(Me("Def_Temp_In_Hist"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_In_Hist") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_In_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_In_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_In_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_CloudSensor() As Double
            Get
                Return CType(Me("Def_Temp_Offset_CloudSensor"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_CloudSensor") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_Humidity() As Double
            Get
                Return CType(Me("Def_Temp_Offset_Humidity"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_Humidity") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_In() As Double
            Get
                Return CType(Me("Def_Temp_Offset_In"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_In") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_Out() As Double
            Get
                Return CType(Me("Def_Temp_Offset_Out"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_Out") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_Weather_In() As Double
            Get
                Return CType(Me("Def_Temp_Offset_Weather_In"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_Weather_In") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Offset_Weather_Out() As Double
            Get
                Return CType(Me("Def_Temp_Offset_Weather_Out"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Offset_Weather_Out") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_Out_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_Out_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Out_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Out_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_Out_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Out_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Out_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_Out_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Out_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Def_Temp_Out_Hist() As Double
            Get
                Return CType(Me("Def_Temp_Out_Hist"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Out_Hist") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Out_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_Out_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Out_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_Weather_In_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_Weather_In_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_In_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Weather_In_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_Weather_In_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_In_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Weather_In_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_Weather_In_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_In_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Weather_In_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_Weather_In_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Weather_In_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Temp_Weather_Out_Active_If_Biger_Lower() As String
            Get
                Return CType(Me("Def_Temp_Weather_Out_Active_If_Biger_Lower"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_Out_Active_If_Biger_Lower") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Weather_Out_ActiveRelay1() As String
            Get
                Return CType(Me("Def_Temp_Weather_Out_ActiveRelay1"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_Out_ActiveRelay1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Temp_Weather_Out_ActiveRelay2() As String
            Get
                Return CType(Me("Def_Temp_Weather_Out_ActiveRelay2"), String)
            End Get
            Set(value As String)
                Me("Def_Temp_Weather_Out_ActiveRelay2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Temp_Weather_Out_Treshold() As Double
            Get
                Return CType(Me("Def_Temp_Weather_Out_Treshold"), Double)
            End Get
            Set(value As Double)
                Me("Def_Temp_Weather_Out_Treshold") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Thermometers_Delta_Temp() As Double
            Get
                Return CType(Me("Def_Thermometers_Delta_Temp"), Double)
            End Get
            Set(value As Double)
                Me("Def_Thermometers_Delta_Temp") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Card Temp. In")>
        Public Property Def_Thermometers_Name_1() As String
            Get
                Return CType(Me("Def_Thermometers_Name_1"), String)
            End Get
            Set(value As String)
                Me("Def_Thermometers_Name_1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("Card Temp. Out")>
        Public Property Def_Thermometers_Name_2() As String
            Get
                Return CType(Me("Def_Thermometers_Name_2"), String)
            End Get
            Set(value As String)
                Me("Def_Thermometers_Name_2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Thermometers_RelayName_1() As String
            Get
                Return CType(Me("Def_Thermometers_RelayName_1"), String)
            End Get
            Set(value As String)
                Me("Def_Thermometers_RelayName_1") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("none")>
        Public Property Def_Thermometers_RelayName_2() As String
            Get
                Return CType(Me("Def_Thermometers_RelayName_2"), String)
            End Get
            Set(value As String)
                Me("Def_Thermometers_RelayName_2") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Use_Two_Shutters() As Boolean
            Get
                Return CType(Me("Def_Use_Two_Shutters"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Use_Two_Shutters") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("http://127.0.0.1/allsky.jpg")>
        Public Property Def_Weather_AllSky_Camera_Ip_Address() As String
            Get
                Return CType(Me("Def_Weather_AllSky_Camera_Ip_Address"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_AllSky_Camera_Ip_Address") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Weather_CloudSensor_Type() As String
            Get
                Return CType(Me("Def_Weather_CloudSensor_Type"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_CloudSensor_Type") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_Weather_Current_Sky_Condition_Log_Filename() As String
            Get
                Return CType(Me("Def_Weather_Current_Sky_Condition_Log_Filename"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_Current_Sky_Condition_Log_Filename") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_Weather_CurrentData_FileName() As String
            Get
                Return CType(Me("Def_Weather_CurrentData_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_CurrentData_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property Def_Weather_SQM_Status_FileName() As String
            Get
                Return CType(Me("Def_Weather_SQM_Status_FileName"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_SQM_Status_FileName") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Weather_SQM_Type() As String
            Get
                Return CType(Me("Def_Weather_SQM_Type"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_SQM_Type") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("None")>
        Public Property Def_Weather_StationType() As String
            Get
                Return CType(Me("Def_Weather_StationType"), String)
            End Get
            Set(value As String)
                Me("Def_Weather_StationType") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("False")>
        Public Property Def_Weather_Use_Unsafe_From_Logs() As Boolean
            Get
                Return CType(Me("Def_Weather_Use_Unsafe_From_Logs"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Def_Weather_Use_Unsafe_From_Logs") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("10")>
        Public Property Def_WeatherHiWindSpeed() As Double
            Get
                Return CType(Me("Def_WeatherHiWindSpeed"), Double)
            End Get
            Set(value As Double)
                Me("Def_WeatherHiWindSpeed") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("5")>
        Public Property Def_WeatherMidWindSpeed() As Double
            Get
                Return CType(Me("Def_WeatherMidWindSpeed"), Double)
            End Get
            Set(value As Double)
                Me("Def_WeatherMidWindSpeed") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("60")>
        Public Property Def_WeatherScanInterval() As Integer
            Get
                Return CType(Me("Def_WeatherScanInterval"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_WeatherScanInterval") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Window_Pos_X() As Integer
            Get
                Return CType(Me("Def_Window_Pos_X"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Window_Pos_X") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Window_Pos_X_Config() As Integer
            Get
                Return CType(Me("Def_Window_Pos_X_Config"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Window_Pos_X_Config") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Window_Pos_Y() As Integer
            Get
                Return CType(Me("Def_Window_Pos_Y"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Window_Pos_Y") = value
            End Set
        End Property

        <UserScopedSetting(), DefaultSettingValue("0")>
        Public Property Def_Window_Pos_Y_Config() As Integer
            Get
                Return CType(Me("Def_Window_Pos_Y_Config"), Integer)
            End Get
            Set(value As Integer)
                Me("Def_Window_Pos_Y_Config") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.ASCOM.SolraVex.My.MySettings
            Get
                Return Global.ASCOM.SolraVex.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
