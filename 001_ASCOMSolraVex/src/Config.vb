' A settings window (a partial class of a WinForms Form) that declares checkbox, text box, button,
' group box and label controls for dome and shutter options, and reads the chosen card type from
' stored settings. When the window closes, it copies the rotate range and maximum derotate angle
' from their text boxes into the dome's card, offers to validate and save if settings changed, and
' stores window positions. The close sequence runs in a fixed order: card limits, then the save
' prompt, then the positions, and finally the window releases its own reference from
' myDome.ConfigForm.
#Region "Imports"
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports ASCOM.Utilities
Imports System.Math

Imports System.Xml.XPath

#End Region

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses wire these controls' events, and Friend makes them reachable
    ''' from other code in the same assembly; text boxes hold raw text, so any numeric use needs a
    ''' conversion such as My_CDbl.
    ''' </summary>
    Friend WithEvents Def_Dome_Inertia_Disable_Derotate As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Heat_Disable As System.Windows.Forms.Button
    Friend WithEvents Button_Heat_Card_2_1_Preset As System.Windows.Forms.Button
    Friend WithEvents Button_Heat_Card_2_0_Preset As System.Windows.Forms.Button
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Def_FormSizeState As System.Windows.Forms.TextBox
    Friend WithEvents Def_FormTopMostState As System.Windows.Forms.CheckBox
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Label223 As System.Windows.Forms.Label
    Friend WithEvents Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds As System.Windows.Forms.TextBox
    Friend WithEvents Label224 As System.Windows.Forms.Label
    Friend WithEvents Label225 As System.Windows.Forms.Label
    Friend WithEvents Label226 As System.Windows.Forms.Label
    Friend WithEvents Def_CloseShutter_Automatically_Time_In_Hours_Enable As System.Windows.Forms.CheckBox
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents Label233 As System.Windows.Forms.Label
    Friend WithEvents Label231 As System.Windows.Forms.Label
    Friend WithEvents Label229 As System.Windows.Forms.Label
    Friend WithEvents Label232 As System.Windows.Forms.Label
    Friend WithEvents Label230 As System.Windows.Forms.Label
    Friend WithEvents Label228 As System.Windows.Forms.Label
    Friend WithEvents Label170 As System.Windows.Forms.Label
    ''' <summary>
    ''' Most close-shutter conditions below come as a CMax and Period text box pair, but
    ''' Lost_Internet_Connection has only a CMax box here.
    ''' </summary>
    Friend WithEvents Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_Rain_Sensor_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Bad_Weather_Period As System.Windows.Forms.TextBox
    Friend WithEvents Label243 As System.Windows.Forms.Label
    Friend WithEvents Label242 As System.Windows.Forms.Label
    Friend WithEvents Label241 As System.Windows.Forms.Label
    Friend WithEvents Label239 As System.Windows.Forms.Label
    Friend WithEvents Label237 As System.Windows.Forms.Label
    Friend WithEvents Label235 As System.Windows.Forms.Label
    Friend WithEvents Label240 As System.Windows.Forms.Label
    Friend WithEvents Label238 As System.Windows.Forms.Label
    Friend WithEvents Label236 As System.Windows.Forms.Label
    Friend WithEvents Label234 As System.Windows.Forms.Label
    Friend WithEvents Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Bad_Weather_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period As System.Windows.Forms.TextBox
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax As System.Windows.Forms.TextBox
    Friend WithEvents Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period As System.Windows.Forms.TextBox
    Friend WithEvents Shutter As System.Windows.Forms.TabPage
    Friend WithEvents Def_CloseShutter_Automatically_Time_In_Hours_HH As System.Windows.Forms.TextBox
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Def_Shutter_Open_Only_If_No_Cloud_Sensor As System.Windows.Forms.CheckBox
    Friend WithEvents Def_Shutter_Open_Only_If_No_Rain_Sensor As System.Windows.Forms.CheckBox
    Friend WithEvents Def_Shutter_Open_Only_If_No_Bad_Weather As System.Windows.Forms.CheckBox
    Friend WithEvents Def_Weather_Use_Unsafe_From_Logs As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Nothing is cached: every read calls GetCardTypeFromSettings_Top again, so the result follows
    ''' the current stored settings rather than any unsaved edits in this form.
    ''' </summary>
    Public ReadOnly Property SelectedCardType() As CardIo.TCardTypes
        Get

            Return Dome_TopLevel_Command.GetCardTypeFromSettings_Top

        End Get
    End Property

    ''' <summary>
    ''' The handler never sets e.Cancel, so the window closes whatever the user answers to the save
    ''' prompt.
    ''' </summary>
    Private Sub Config_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' This flag skips every step below: no limits are passed, no save prompt appears and no
        ' positions are stored. It is reset first, so the next close runs the full sequence, and
        ' the window is released so that Config can be opened again.
        If st_emergency_exit = True Then
            st_emergency_exit = False
            myDome.ConfigForm = Nothing
            Exit Sub
        End If

        ' The limits reach the card before the save prompt, so the card uses the edited values
        ' even if the user then cancels saving; with no card, the text boxes are not read at this
        ' step.
        If myDome.card IsNot Nothing Then
            myDome.card.Rotate_Range_From = My_CDbl(Def_Rotate_Range_From.Text)
            myDome.card.Rotate_Range_To = My_CDbl(Def_Rotate_Range_To.Text)
            myDome.card.Max_Derotate_Angle = My_CDbl(Def_Max_Derotate_Angle.Text)
        End If

        ' The prompt appears only when zn_DefUpdated is True; choosing OK runs Validate_Limits
        ' before SaveSettings, while Cancel skips both and lets the close continue.
        If zn_DefUpdated = True Then
            If MsgBox("Save Settings?", vbOKCancel) = MsgBoxResult.Ok Then Validate_Limits() : SaveSettings()
        End If

        ' The main form's position is stored only while that form exists, under its own
        ' FormNameId, which is separate from this window's entry.
        If myDome.MiveViaMainForm IsNot Nothing Then
            Form_Location_Point_Save(myDome.MiveViaMainForm, Dome_TopLevel_Command.FormNameId.MiveViaMain)
        End If

        ' myDome.ConfigForm is cleared only after every read of this form's controls and its
        ' position has finished, so the reference remains set until the close steps are done.
        Call Form_Location_Point_Save(Me, Dome_TopLevel_Command.FormNameId.MiveViaConfig)
        myDome.ConfigForm = Nothing

    End Sub

End Class
