' Declares the fields of a Windows Forms window: the controls it shows, background workers, cached
' images and late-bound COM objects. Because the control fields are WithEvents, any method with a
' matching Handles clause in another part of this partial class is wired to their events
' automatically when the field is assigned. The class is a designer-managed partial, so these
' declarations are shared state for every part of the same form class.
Imports ASCOM
Imports ASCOM.Astrometry
Imports ASCOM.Attributes
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Threading
Imports System.Math
Imports ZedGraph

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MiveViaMain
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' A WithEvents field unhooks handlers from the old control and hooks them to the new one
  ''' whenever it is reassigned, so replace a control by assigning the field rather than by creating
  ''' a loose instance.
  ''' </summary>
  Friend WithEvents Label_Shutter_2_State_Txt As System.Windows.Forms.Label
  Friend WithEvents Label40 As System.Windows.Forms.Label
  Friend WithEvents GoTo_Encoder_Value As System.Windows.Forms.TextBox
  Friend WithEvents Button_ENC_GoTo As System.Windows.Forms.Button
  Friend WithEvents ButtonWindSync As System.Windows.Forms.Button
  Friend WithEvents Button_ASCOM_Shutter_Open As System.Windows.Forms.Button
  Friend WithEvents Button_ASCOM_Shutter_Stop As System.Windows.Forms.Button
  Friend WithEvents Button_ASCOM_Shutter_Close As System.Windows.Forms.Button
  Friend WithEvents Button_Weather_Protect As System.Windows.Forms.Button
  Friend WithEvents Shutter_1_Angle_GoTo As System.Windows.Forms.TextBox
  Friend WithEvents Button_Shutter_1_Angle_GoTo As System.Windows.Forms.Button
  Friend WithEvents Label_Shutter_1_Counter_Value_In_Degree As System.Windows.Forms.Label
  Friend WithEvents Shutter_2_Angle_GoTo As System.Windows.Forms.TextBox
  Friend WithEvents Button_Shutter_2_Angle_GoTo As System.Windows.Forms.Button
  Friend WithEvents Label_Shutter_2_Counter_Value_In_Degree As System.Windows.Forms.Label
  Friend WithEvents Label42 As System.Windows.Forms.Label
  Friend WithEvents Label41 As System.Windows.Forms.Label
  ''' <summary>
  ''' BackgroundWorker runs its DoWork handler on a thread-pool thread, so the controls declared
  ''' here must only be touched from the UI thread, through ReportProgress, RunWorkerCompleted or
  ''' Invoke.
  ''' </summary>
  Friend WithEvents BackGround_Dome_Command As System.ComponentModel.BackgroundWorker
  Friend WithEvents ASCOMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
  Friend WithEvents Label44 As System.Windows.Forms.Label
  Friend WithEvents Label_Mode As System.Windows.Forms.Label
  Friend WithEvents BackGround_Dome_State As System.ComponentModel.BackgroundWorker
  Friend WithEvents Button_Restart_USB_Card As System.Windows.Forms.Button
  Friend WithEvents Label_WeatherStationData As System.Windows.Forms.Label
  Friend WithEvents Scope_Pier_Side As System.Windows.Forms.Label
  Friend WithEvents BackGround_Telescope_State As System.ComponentModel.BackgroundWorker
  Friend WithEvents BackGround_Ftp As System.ComponentModel.BackgroundWorker
  Friend WithEvents Label_DomeRadar As System.Windows.Forms.Label
  Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripMenuItem_Setup As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents VersionHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents PictureBox_ShutterLink As System.Windows.Forms.PictureBox
  Friend WithEvents GroupBox_Shutter_1_Sensors As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox_Shutter_2_Sensors As System.Windows.Forms.GroupBox
  ''' <summary>
  ''' The status labels below are items in this strip's Items collection; these fields only give
  ''' direct access to them, and removing a label from the strip does not clear its field.
  ''' </summary>
  Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents S_Label_FTP_Status As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Error As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Dome_Counter_Az As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Dome_Counter_Rotate As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Dome_Command_Progress As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Dome_Status_progress As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents S_Label_Scope_Status As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents ButtonScript_Load As System.Windows.Forms.Button
  Friend WithEvents Label35 As System.Windows.Forms.Label
  Friend WithEvents Label_Shutter_Emergency_Error As System.Windows.Forms.Label
  Friend WithEvents Label36 As System.Windows.Forms.Label
  Friend WithEvents Label43 As System.Windows.Forms.Label
  Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox

#Region "Box Variables"

  ''' <summary>
  ''' Image holds GDI+ resources; code that swaps a new image into one of these fields owns
  ''' disposing of the one it replaces once no control still shows it.
  ''' </summary>
  Dim Local_Dome_Status_Image As Drawing.Image
  Dim Local_Sky_Condition_Image As Drawing.Image
  Dim Local_Dome_Radar_Image As Drawing.Image
  Dim Local_Shutter_Signal_Image As Drawing.Image


  Dim Local_SkyCondition_Image As System.Drawing.Image ' Used to display Sky Cendition on the screen
  Dim Local_SkyCondition_Small_Image As System.Drawing.Image ' Used to display Sky Cendition on the screen

#End Region

#Region "Variable Definition"

  ''' <summary>
  ''' Declared As Object, so member calls on these are bound at run time, which needs Option Strict
  ''' Off; a misspelt or absent member only fails when the call executes, raising
  ''' MissingMemberException.
  ''' </summary>
  Public CCDCamera As Object
  Public CCDMaximApp As Object
  Public CCD_Document_Date As String


  ''' <summary>
  ''' Starts as the zero value of TCardTypes, so code that reads it before anything assigns it sees
  ''' that default rather than an error.
  ''' </summary>
  Dim m_Detected_Card_Type As CardIo.TCardTypes

  ' Store our original, requested form dimensions.

#End Region

End Class
