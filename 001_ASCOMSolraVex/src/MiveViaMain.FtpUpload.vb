' Keeps the form's sample lists that feed the sensor graphs, the timing fields for periodic work,
' three FTP jobs and the constructor. The command job downloads a command file from the FTP server
' and, if it holds any text, passes that text to an object created from the dome driver's ProgID
' and logs it. The image job writes each enabled dome image beside the HTML template and uploads
' it, and the status job writes the current dome status file and then uploads it. Every transfer
' takes its server address and credentials from My.Settings. The constructor registers the ASCOM
' profile on first run and otherwise loads the configuration from it.
Option Explicit On

Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.Remoting.Channels
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports ASCOM.Utilities.Serial
Imports ZedGraph

Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form

#Region "Definitions"

#End Region

#Region "Variables"

    Private Timer_Telescope_Info As DateTime = Date.MinValue
    Private Timer_Telescope_Status As DateTime = Date.MinValue
    Private Timer_Shutter_Link As DateTime = Date.MinValue
    Private Timer_InternalSensors As DateTime = Date.MinValue

    ' Database
    Public List_PowerFailure As New PointPairList
    ''' <summary>
    ''' These lists are the graph data. InternalSensors_SelList returns these same objects by name,
    ''' so a plotted curve and its list are one object.
    ''' </summary>
    Public List_ShutterLinkStrength As New PointPairList
    Public List_CardBatteryPower As New PointPairList
    Public List_CardInternalPower As New PointPairList
    Public List_ShutterBatteryPower As New PointPairList
    Public List_ShutterInternalPower As New PointPairList
    Public List_TemperatureInDome As New PointPairList
    Public List_TemperatureOutSideDome As New PointPairList
    Public List_TemperatureHumSensor As New PointPairList
    Public List_Preassure As New PointPairList
    Public List_Humidity As New PointPairList
    Public List_DeltaT As New PointPairList
    Public List_ShutterState As New PointPairList
    Public List_DomeAzimuth As New PointPairList

    Public List_Cloud_Sensor_Day_Night As New PointPairList
    Public List_Cloud_Sensor_Clouds As New PointPairList
    Public List_Cloud_Sensor_Rain As New PointPairList
    Public List_Cloud_Sensor_Wind As New PointPairList
    Public List_Cloud_Sensor_Temperature As New PointPairList

    ' Weather Station
    Public List_Weather_Station_Wind_Speed As New PointPairList
    Public List_Weather_Station_Wind_Direction As New PointPairList
    Public List_Weather_Station_Temp_In As New PointPairList
    Public List_Weather_Station_Temp_Out As New PointPairList

    ' SQM Meter

    Public List_SQM_Meter As New PointPairList

    ' FTP Images

    Private Local_Img_Export_InProgress As Boolean = False

    Private FTP_CommandsProcessor_Time As DateTime = Now
    Private FTP_DomeStatus_Time As DateTime = Now
    Private FTP_Html_Time As DateTime = Now
    Private FTP_LastPhoto_Time As DateTime = Now

    Public S_Label_FTP_Text As Object = ""

#End Region


#Region "Timer ON stuff"

    ''' <summary>
    ''' Runs one poll of the FTP command file. Every failure ends in a log line rather than an
    ''' exception to the caller.
    ''' </summary>
    Private Sub Ftp_Server_Commands_Porcessor()

        Try
            Dim Command_String As String = ""

            ' The same setting names the file, and the server URI is built from it.
            Dim Local_File_Name As String = My.Settings.Def_Ftp_Server_Command_FileName

            Dim File_Uri As Uri = Dome_TopLevel_Command.Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, Local_File_Name)

            Dim Ftp_User_name As String = My.Settings.Def_Ftp_Server_UserName
            Dim Ftp_Password As String = My.Settings.Def_Ftp_Server_Password


            ' A failed download is swallowed here, so Command_String stays empty and no command is
            ' sent for this poll.
            Try
                Command_String = Dome_TopLevel_Command.Ftp_Get_String_From_File_On_FTP_Server(File_Uri, Ftp_User_name, Ftp_Password)

            Catch ex As Exception

            End Try


            ' An empty file or a failed read means there is nothing to do.
            If Not Command_String = "" Then

                ' With an empty path, GetObject creates a new instance from the ProgID, so each
                ' command goes to a fresh driver object.
                Dim ASCOM_SCOPE As Object = GetObject("", "ASCOM.SolraVex.DomeLS")
                ASCOM_SCOPE.CommandString(Command_String)

                ' Monitor Ftp Commands to file 
                myDome.log.FreeLogAdd(myDome.log.GetLogFileName("c:\MiveVia\FtpCommands.txt", "FtpCommands.txt"), Now & ";" & Command_String & vbCrLf)

                ' Drops this method's reference once the command has been passed on and logged.
                ASCOM_SCOPE = Nothing

            End If


        Catch ex As Exception
            ' Errors go to the same log as commands, marked with ERROR in the second field.
            myDome.log.FreeLogAdd(myDome.log.GetLogFileName("c:\MiveVia\FtpCommands.txt", "FtpCommands.txt"), Now & ";ERROR;" & ex.Message & vbCrLf)
        End Try

    End Sub

    ''' <summary>
    ''' Each enabled image has its own Try, so a failure on one image does not stop the others from
    ''' being written and uploaded.
    ''' </summary>
    Private Sub FTP_Server_Upload_DomeStatus_Images()

        ' The images are written in the template's folder. When the template setting has no folder
        ' part, the current directory is used.
        Dim Ftp_UploadImages_FileName As String = My.Computer.FileSystem.GetParentPath(My.Settings.Def_Ftp_Server_HTML_Template_FileName)

        If Ftp_UploadImages_FileName = "" Then Ftp_UploadImages_FileName = FileSystem.CurDir

        Ftp_UploadImages_FileName = Ftp_UploadImages_FileName & "\"


        Dim DomeStatus_Local_File_Name As String = Ftp_UploadImages_FileName & "Dome_Status_Img.jpg"
        Dim SkyCondtion_Local_File_Name As String = Ftp_UploadImages_FileName & "Sky_Condition_Img.jpg"
        Dim DomeRadar_Local_File_Name As String = Ftp_UploadImages_FileName & "Dome_Radar_Img.jpg"


        Dim Ftp_User_name As String = My.Settings.Def_Ftp_Server_UserName
        Dim Ftp_Password As String = My.Settings.Def_Ftp_Server_Password

        If My.Settings.Def_Ftp_Server_HTML_Export_DomeState_JPG Then


            Try
                ' If a step below throws, this flag stays True until the reset at the end of the
                ' method.
                Local_Img_Export_InProgress = True

                Dome_TopLevel_Command.FTP_Write_Img_To_Local_File(DomeStatus_Local_File_Name, Local_Dome_Status_Image)

                Dim File_Uri As Uri = Dome_TopLevel_Command.Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, DomeStatus_Local_File_Name)

                Dome_TopLevel_Command.Ftp_Write_JPG_File_OnServer(File_Uri, Ftp_User_name, Ftp_Password, DomeStatus_Local_File_Name)

                Local_Img_Export_InProgress = False
            Catch ex As Exception

            End Try

        End If

        ' Set Def_Ftp_Server_HTML_Export_SkyCondition_JPG = True - enables export SkyCondition.jpg to FTP server and Refresh local Image "Local_Sky_Condition_Image"


        If My.Settings.Def_Ftp_Server_HTML_Export_SkyCondition_JPG Then

            Try
                Local_Img_Export_InProgress = True


                ' Only the sky-condition image is redrawn before export. The dome-status and radar
                ' images are written as they are currently stored.
                Local_Sky_Condition_Image = Draw_SkyCondition(PictureBox_SkyCondition)

                Dome_TopLevel_Command.FTP_Write_Img_To_Local_File(SkyCondtion_Local_File_Name, Local_Sky_Condition_Image)

                Dim File_Uri As Uri = Dome_TopLevel_Command.Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, SkyCondtion_Local_File_Name)

                ' The local file must be written first, because the upload reads it from disk.
                Dome_TopLevel_Command.Ftp_Write_JPG_File_OnServer(File_Uri, Ftp_User_name, Ftp_Password, SkyCondtion_Local_File_Name)

                Local_Img_Export_InProgress = False

            Catch ex As Exception

            End Try


        End If

        If My.Settings.Def_Ftp_Server_HTML_Export_DomeRadar_JPG Then

            Try
                Local_Img_Export_InProgress = True

                Dome_TopLevel_Command.FTP_Write_Img_To_Local_File(DomeRadar_Local_File_Name, Local_Dome_Radar_Image)

                Dim File_Uri As Uri = Dome_TopLevel_Command.Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, DomeRadar_Local_File_Name)

                Dome_TopLevel_Command.Ftp_Write_JPG_File_OnServer(File_Uri, Ftp_User_name, Ftp_Password, DomeRadar_Local_File_Name)

                Local_Img_Export_InProgress = False
            Catch ex As Exception

            End Try



        End If

        ' Clears the flag even when an export threw part way through.
        Local_Img_Export_InProgress = False

    End Sub

    ''' <summary>
    ''' Writes the status file and then uploads it. The upload sends whatever the write just
    ''' produced, so the two steps must stay in this order.
    ''' </summary>
    Private Sub FTP_Server_Upload_Dome_Status_File()

        Try

            myDome.log.CurrentStatus_Write_To_File(myDome.DomeAction)

            Dim File_Uri As Uri = Dome_TopLevel_Command.Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, myDome.log.GetCurrentStatusLogFileName)

            Dim Ftp_User_name As String = My.Settings.Def_Ftp_Server_UserName
            Dim Ftp_Password As String = My.Settings.Def_Ftp_Server_Password


            ' Any failure in the write or the upload is swallowed, so a missed status upload
            ' leaves no trace.
            Dome_TopLevel_Command.Ftp_Write_Txt_File_OnServer(File_Uri, Ftp_User_name, Ftp_Password, myDome.log.GetCurrentStatusLogFileName)


        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Dome_Script_Processor"

    Private DomeStateOld As Long = 0

    Private _DomeStateDisplay_Lock As New Object
    Private DomeStateShown As Boolean = True
    Private DomeStateReportedAt As Date

    Private _lock As Boolean = False


#End Region

#Region "MiveVia Main"

#Region "Form"


    Public loaded As Boolean = False

    Private formMaxWidth = 468
    Private formMaxHeight = 493
    ''' <summary>
    ''' Read from settings once, when the form is created.
    ''' </summary>
    Private FormSizeState As Integer = My.Settings.Def_FormSizeState
    Private FormTopMostState As Boolean = My.Settings.Def_FormTopMostState

    ''' <summary>
    ''' After the form's controls are built, the dome's ASCOM profile is set up before any
    ''' configuration is read.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        myDome.DomeProfile = New ASCOM.Utilities.Profile()
        myDome.csDriverID = "ASCOM.SolraVex.DomeLS"
        myDome.csDriverDescription = "SolraVex Local Server"

        ' On first run the driver is registered, then defaults are restored and saved, and only
        ' then written to the profile, so the profile starts with the default values.
        If Not myDome.AscomProfileIsRegistered(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription) Then
            myDome.DomeProfile.Register(myDome.csDriverID, myDome.csDriverDescription)
            myDome.RestoreMyDefaultsSettings()
            My.Settings.Save()
            myDome.Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selSave)
        Else
            ' On later runs the configuration is loaded from the existing profile instead of being
            ' overwritten.
            myDome.Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selLoad)
        End If

    End Sub

#End Region

#End Region


    Public Script As New DomeScriptProcesor

End Class
