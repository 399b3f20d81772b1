' Loads, checks and stores the dome driver's configuration form. On load it fills the card list
' and closes at once unless the dome mode is sldStop. It then takes values from defaults on first
' registration, or from the profile followed by LoadSettings. SaveSettings, LoadSettings and the
' file import and export all pair each control inside a group box with the My.Settings entry or
' key of the same Name, so a control's Name is its setting key. Edits raise the shared
' zn_DefUpdated flag through DefUpdated, LoadSettings clears it, and Validate_Limits rewrites
' out-of-range limit values in the boxes before they are saved.
Partial Public Class Config
    Inherits System.Windows.Forms.Form

    Private Sub Config_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim zl_loop As CardTypes
        ' The card names are added before LoadSettings writes the stored text into the controls,
        ' so the stored name can match an existing item of Def_Card_Name.
        For Each zl_loop In ListOfCardTypes
            Def_Card_Name.Items.Add(CardType_To_Txt(zl_loop))
        Next

        ' Dome se zastavenym klouzanim
        If myDome.Mode <> THwStatus.sldStop Then
            MsgBox("Stop all dome operations before open Config window", MsgBoxStyle.Information)
            ' Close does not end this handler, so Exit Sub is what keeps the profile read and
            ' handler wiring below from running on a closing form.
            st_emergency_exit = True
            Me.Close()
            Exit Sub
        End If

        Form_Location_Point_Set(Me, FormNameId.MiveViaConfig)
        HelpProvider1.HelpNamespace = HelpFileName

        'nacist defaultni nastaveni
        If AscomProfileIsRegistered(DomeProfile, csDriverID, csDriverDescription) = False Then
            ' When the profile is not registered, defaults go into My.Settings, are saved, and are
            ' written to the profile with selSave, the same pair of calls SaveSettings ends with.
            RestoreMyDefaultsSettings()
            My.Settings.Save()
            Config_Read_Write_to_Registry(DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)
        Else
            ' The profile is read before LoadSettings, so the controls show the values that this
            ' read produced.
            Config_Read_Write_to_Registry(DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selLoad)
            LoadSettings()
        End If

        ' The count is used as the divisor when counts are turned into degrees or turns, so a zero
        ' is replaced with 360.
        If Def_DomeAzCounterFor360.Text = 0 Then
            Def_DomeAzCounterFor360.Text = 360
        End If


        ' Cast ma 'zdroj' kod.
        If card IsNot Nothing Then
            ' Cast ma i spravne podminky
            If card.CardExists Then
                'Zastavime komunikaci aby neblokovala zmenu hodnot
                card.SafeCommunication_Stop()
                ' Only these five USB card versions enable the relay and sensor role groups; for
                ' any other card, or with no card, they stay as the designer left them.
                If (card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v11) Or (card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v12) Or (card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v20) Or (card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v21) Or (card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v201) Then
                    GroupBox_RelaysRole.Enabled = True
                    GroupBox_SensorRole.Enabled = True
                End If
            End If
        End If

        If Global_Telescope IsNot Nothing Then
            ' While the telescope is connected, its type, park sensor, park method and selection
            ' button cannot be changed from here.
            If Global_Telescope.Connect Then
                'Zamknu datova pole pro scope type, telescope park sensor a method
                Def_Telescope_Type.Enabled = False
                Def_TelescopeParkSensorType.Enabled = False
                Def_TelescopeParkMethod.Enabled = False
                ButtonSelectScope.Enabled = False
            End If
        End If

        ' Handlers are attached after LoadSettings has filled the controls, so the initial fill
        ' does not mark the form as edited. Only direct children of each tab page and children of
        ' group boxes on those pages are reached, and check boxes only inside group boxes.
        Dim Control As Control
        For Each Control In ConfigTabs.Controls
            For Each c As Control In Control.Controls
                Dim isTextBox As Boolean = TypeOf c Is TextBox
                Dim isMaskedTextBox As Boolean = TypeOf c Is MaskedTextBox
                Dim isComboBox As Boolean = TypeOf c Is ComboBox
                Dim isGroupBox As Boolean = TypeOf c Is GroupBox

                If (isTextBox) Then
                    ' ModifiedChanged follows the TextBox Modified flag, which user typing sets,
                    ' so the handler runs on the first edit rather than on each keystroke.
                    AddHandler DirectCast(c, TextBox).ModifiedChanged, AddressOf DefUpdated
                End If

                If (isMaskedTextBox) Then
                    ' TextChanged is also raised when code changes the text, so masked boxes and
                    ' combos mark the form as edited even on programmatic changes.
                    AddHandler DirectCast(c, MaskedTextBox).TextChanged, AddressOf DefUpdated
                End If

                If (isComboBox) Then
                    AddHandler DirectCast(c, ComboBox).TextChanged, AddressOf DefUpdated
                End If

                If (isGroupBox) Then
                    For Each c1 As Control In c.Controls
                        Dim isTextBox1 As Boolean = TypeOf c1 Is TextBox
                        Dim isMaskedTextBox1 As Boolean = TypeOf c1 Is MaskedTextBox
                        Dim isComboBox1 As Boolean = TypeOf c1 Is ComboBox
                        Dim isCheckBox1 As Boolean = TypeOf c1 Is CheckBox

                        If (isTextBox1) Then
                            AddHandler DirectCast(c1, TextBox).ModifiedChanged, AddressOf DefUpdated
                        End If

                        If (isMaskedTextBox1) Then
                            AddHandler DirectCast(c1, MaskedTextBox).TextChanged, AddressOf DefUpdated
                        End If

                        If (isComboBox1) Then
                            AddHandler DirectCast(c1, ComboBox).TextChanged, AddressOf DefUpdated
                        End If

                        If (isCheckBox1) Then
                            AddHandler DirectCast(c1, CheckBox).CheckedChanged, AddressOf DefUpdated
                        End If
                    Next

                End If
            Next
        Next

        Daily_Script_Display_Planet_Value()

    End Sub

    ''' <summary>
    ''' Shared edit marker for every hooked control; it is set here and in Validate_Limits and
    ''' cleared at the end of LoadSettings.
    ''' </summary>
    Private Sub DefUpdated(sender As Object, e As EventArgs)
        zn_DefUpdated = True
    End Sub

    ''' <summary>
    ''' Reads five limit values from the boxes, applies the rules below in order, and writes the
    ''' corrected values back. Each broken rule zeroes the values concerned, shows a message and
    ''' sets zn_DefUpdated, and later rules see values already changed by earlier ones. Nothing is
    ''' saved here.
    ''' </summary>
    Private Sub Validate_Limits()
        Dim v_From_Enc As Integer = Def_Rotate_Range_From.Text
        Dim v_To_Enc As Integer = Def_Rotate_Range_To.Text
        Dim v_Max_Derotate_Angle As Integer = Def_Max_Derotate_Angle.Text
        Dim v_Home_Pos As Integer = Def_DomeHomePosition.Text
        Dim v_Park_Pos As Integer = Def_DomeParkPosition.Text
        Dim v_Limit_Width As Integer = 0
        Dim v_Txt_Controle As String = ""
        ' Later checks divide by the saved My.Settings count, not by this box's value.
        Dim vn_DomeAzCounterFor360 As Double = My_CDbl(Def_DomeAzCounterFor360.Text)

        If vn_DomeAzCounterFor360 = 0 Then
            MsgBox("Bad Dome Az Counter for 360 degree value." & vbCrLf & "This number must be positiv and diferent then 0." & vbCrLf & "I changed the value to 360.", MsgBoxStyle.OkOnly)
            Def_DomeAzCounterFor360.Text = 360
            zn_DefUpdated = True
        End If

        '*** Validace zpracovani shutteru
        If v_From_Enc < 0 Or v_To_Enc < 0 Or v_Max_Derotate_Angle < 0 Then
            v_From_Enc = 0
            v_To_Enc = 0
            v_Max_Derotate_Angle = 0
            zn_DefUpdated = True
            MsgBox("Rotate limits value must be positive (>0)", MsgBoxStyle.OkOnly)
        End If

        ' From-To limits and Max Rotate Angle exclude each other: From=10, To=0, Max=90 leaves all
        ' three at 0.
        If (v_From_Enc <> 0 Or v_To_Enc <> 0) And v_Max_Derotate_Angle <> 0 Then
            v_From_Enc = 0
            v_To_Enc = 0
            v_Max_Derotate_Angle = 0
            zn_DefUpdated = True
            MsgBox("Do not use From-To limits with Max Rotate Angle at the same time", MsgBoxStyle.OkOnly)
        End If

        '*** Validace korektnosti rozsahu shutteru
        If v_From_Enc > v_To_Enc Then
            v_Limit_Width = v_From_Enc - v_To_Enc
            v_Txt_Controle = "From=" & v_From_Enc & " To=" & v_To_Enc & " Out Of Limits Width=" & v_Limit_Width

            If InRange(270, 360, v_From_Enc) And InRange(0, 90, v_To_Enc) Then
                Dim vn_elem As Integer
                vn_elem = v_From_Enc : v_From_Enc = v_To_Enc : v_To_Enc = vn_elem
                zn_DefUpdated = True
                MsgBox("I change order for From-To limits", MsgBoxStyle.OkOnly)
            End If

        End If

        '*** Validace home sensor pozice
        If (v_Home_Pos < 0 Or v_Home_Pos >= 360) Then
            v_Home_Pos = 0
            zn_DefUpdated = True
            MsgBox("HomeSensor position value must be positive (>=0 or <360)", MsgBoxStyle.OkOnly)
        End If

        '*** Validace park pozice
        If (v_Park_Pos < 0 Or v_Park_Pos >= 360) Then
            v_Park_Pos = 0
            zn_DefUpdated = True
            MsgBox("Park position value must be positive (>=0 or <360)", MsgBoxStyle.OkOnly)
        End If

        '*** Validace kompatiblity mezi limity shutteru a polohou home sensoru
        If (v_From_Enc < v_To_Enc) Then
            v_Limit_Width = 360 - (v_To_Enc - v_From_Enc)
            v_Txt_Controle = "From=" & v_From_Enc & " To=" & v_To_Enc & " Out Of Limits Width=" & v_Limit_Width
            If Not (InRange(v_From_Enc, v_To_Enc, v_Home_Pos)) Then
                v_From_Enc = 0 : v_To_Enc = 0 : v_Max_Derotate_Angle = 0 : v_Home_Pos = 0
                zn_DefUpdated = True
                MsgBox("HomeSensor position value must be in From-To Range", MsgBoxStyle.OkOnly)
            End If
        End If

        ' For a wrapping range the home position must lie either from 0 to To or from From to 360.
        If (v_From_Enc > v_To_Enc) Then
            If Not (InRange(0, v_To_Enc, v_Home_Pos) Or InRange(v_From_Enc, 360, v_Home_Pos)) Then
                v_From_Enc = 0 : v_To_Enc = 0 : v_Max_Derotate_Angle = 0 : v_Home_Pos = 0
                zn_DefUpdated = True
                MsgBox("HomeSensor position value must be in From-To Range", MsgBoxStyle.OkOnly)
            End If
        End If

        '*** Validace kompatiblity mezi limity shutteru a Az count skalou
        If v_Limit_Width <> 0 Then
            If v_Limit_Width < 10 * (360 / My.Settings.Def_DomeAzCounterFor360) Then
                v_From_Enc = 0 'do defaultniho stavu
                v_To_Enc = 0
                zn_DefUpdated = True
                MsgBox("Value of out of limits width must be bigger than 10 x 'Az Counter Scale'" & vbCrLf _
                    & "Now You have: " & v_Txt_Controle, MsgBoxStyle.OkOnly)
            End If
        End If

        '*** Validace max derotate angle hodnoty
        If v_Max_Derotate_Angle > 0 Then
            ' DomeRotateCounter times degrees per count gives the rotation the dome has built up.
            ' With 360 counts per turn and a counter of -400, 400 degrees exceeds a maximum of
            ' 360, so the maximum is reset to 0.
            If Math.Abs(DomeRotateCounter * (360 / My.Settings.Def_DomeAzCounterFor360)) > v_Max_Derotate_Angle Then
                v_Max_Derotate_Angle = 0      'do defaultniho stavu
                zn_DefUpdated = True
                MsgBox("Max Rotate Angle value must be smaler then 'Derotate Angle' - look at Dome Radar." & vbCrLf & _
                        "Please derotate dome first or press 'Reset Dome Derotate Counter' button.", MsgBoxStyle.OkOnly)
            End If
        End If

        ' Corrected values go back into the boxes as text; the caller has to run SaveSettings to
        ' store them.
        Def_Rotate_Range_From.Text = v_From_Enc
        Def_Rotate_Range_To.Text = v_To_Enc
        Def_Max_Derotate_Angle.Text = v_Max_Derotate_Angle
        Def_DomeHomePosition.Text = v_Home_Pos
        Def_DomeParkPosition.Text = v_Park_Pos
    End Sub


    ''' <summary>
    ''' Copies every text, masked, combo and check box inside a group box into My.Settings under its
    ''' control Name, so each such control needs a setting of that name. Controls placed directly on
    ''' a tab page are not saved.
    ''' </summary>
    Public Sub SaveSettings()
        Dim Control As Control
        For Each Control In ConfigTabs.Controls
            For Each c As Control In Control.Controls
                Dim isGroupBox As Boolean = TypeOf c Is GroupBox
                If (isGroupBox) Then
                    For Each c1 As Control In c.Controls
                        Dim isTextBox1 As Boolean = TypeOf c1 Is TextBox
                        Dim isMaskedTextBox1 As Boolean = TypeOf c1 Is MaskedTextBox
                        Dim isComboBox1 As Boolean = TypeOf c1 Is ComboBox
                        Dim isCheckBox1 As Boolean = TypeOf c1 Is CheckBox
                        Dim vn_FuncName As String
                        vn_FuncName = c1.Name

                        If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1) Then
                            Dim obj As Control
                            Dim val1 As Object = Nothing
                            obj = c1
                            ' The conversion is chosen from the runtime type of the value
                            ' currently stored, so the stored setting decides how the text is
                            ' parsed.
                            Select Case My.Settings(vn_FuncName).GetType.FullName
                                Case "System.String"
                                    val1 = obj.Text
                                Case "System.Integer"
                                    val1 = CInt(My_CDbl(obj.Text))
                                Case "System.Int32"
                                    val1 = CInt(My_CDbl(obj.Text))
                                Case "System.Int64"
                                    val1 = CLng(My_CDbl(obj.Text))
                                Case "System.Long"
                                    val1 = CLng(My_CDbl(obj.Text))
                                Case "System.Double"
                                    val1 = My_CDbl(obj.Text)
                                Case "System.Date"
                                    val1 = CDate(obj.Text)
                                Case "System.Boolean"
                                    ' Boolean settings shown as text are parsed as numbers: "1"
                                    ' gives True and "0" gives False.
                                    val1 = My_CDbl(obj.Text) <> 0
                                Case "System.Byte"
                                    val1 = CByte(My_CDbl(obj.Text))
                                ' For any other type the stored value is kept unchanged after the
                                ' message.
                                Case Else
                                    MsgBox("Save Settings - Unhandlet settings type")
                                    val1 = My.Settings(vn_FuncName)
                            End Select

                            My.Settings(vn_FuncName) = val1
                        End If

                        If (isCheckBox1) Then
                            Dim obj As CheckBox = CType(c1, CheckBox)
                            My.Settings(vn_FuncName) = obj.Checked
                        End If
                    Next

                End If
            Next
        Next

        If card IsNot Nothing Then
            card.Shutter_AutoClose_Events = 1
        End If

        ' My.Settings is saved first and then written to the profile with selSave, the same pair
        ' of calls Config_Load makes on first registration.
        My.Settings.Save()
        Config_Read_Write_to_Registry(DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)
    End Sub

    ''' <summary>
    ''' Writes the same group-box controls to an INI-style text file: a [header] section, then an
    ''' [SC] section with one name = "value" line per control, sorted by name. Check boxes are
    ''' written as True or False, which Settings_Load_From_File compares against "True".
    ''' </summary>
    Public Sub Settings_Save_To_File(FileName As String)
        Dim files As New List(Of String)()
        Dim s_txt As String = ""

        Dim Control As Control

        For Each Control In ConfigTabs.Controls
            For Each c As Control In Control.Controls
                Dim isGroupBox As Boolean = TypeOf c Is GroupBox
                If isGroupBox Then
                    For Each c1 As Control In c.Controls
                        Dim isTextBox1 As Boolean = TypeOf c1 Is TextBox
                        Dim isMaskedTextBox1 As Boolean = TypeOf c1 Is MaskedTextBox
                        Dim isComboBox1 As Boolean = TypeOf c1 Is ComboBox
                        Dim isCheckBox1 As Boolean = TypeOf c1 Is CheckBox
                        Dim vn_FuncName As String = c1.Name
                        Dim vn_ValueName As String = ""

                        If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1) Then
                            vn_ValueName = c1.Text
                        End If

                        If isCheckBox1 Then
                            Dim obj As CheckBox = CType(c1, CheckBox)
                            vn_ValueName = obj.Checked
                        End If

                        If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1 Or isCheckBox1) Then
                            s_txt = vn_FuncName & " = """ & vn_ValueName & """" & vbCrLf
                            files.Add(s_txt)
                        End If

                    Next
                End If
            Next
        Next

        files.Sort()

        ' Append=False creates or overwrites the file; every later write appends.
        My.Computer.FileSystem.WriteAllText(FileName, "[header]" & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText(FileName, "programm_name = ""MiveVia Driver""" & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(FileName, "programm_version = """ & getVersionNumber() & """" & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(FileName, "file_name = """ & FileName & """" & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(FileName, "file_format_version = ""ver. 1.0""" & vbCrLf & vbCrLf, True)

        My.Computer.FileSystem.WriteAllText(FileName, "[SC]" & vbCrLf, True)

        For Each s_txt In files
            My.Computer.FileSystem.WriteAllText(FileName, s_txt, True)
        Next
    End Sub

    ''' <summary>
    ''' Reads each group-box control's key from the [SC] section into the control only; nothing
    ''' reaches My.Settings until SaveSettings runs. A returned "None" leaves the control as it is,
    ''' and a check box is checked only when the text is exactly "True".
    ''' </summary>
    Public Sub Settings_Load_From_File(FileName As String)
        Dim files As New List(Of String)()
        Dim s_txt As String = ""

        Dim Control As Control
        For Each Control In ConfigTabs.Controls
            For Each c As Control In Control.Controls
                Dim isGroupBox As Boolean = TypeOf c Is GroupBox
                If (isGroupBox) Then
                    For Each c1 As Control In c.Controls
                        Dim isTextBox1 As Boolean = TypeOf c1 Is TextBox
                        Dim isMaskedTextBox1 As Boolean = TypeOf c1 Is MaskedTextBox
                        Dim isComboBox1 As Boolean = TypeOf c1 Is ComboBox
                        Dim isCheckBox1 As Boolean = TypeOf c1 Is CheckBox
                        Dim vn_FuncName As String = c1.Name
                        Dim vn_ValueName As String = ""

                        If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1 Or isCheckBox1) Then
                            vn_ValueName = m_Weather.ReadINI("SC", vn_FuncName, FileName)
                            If vn_ValueName <> "None" Then
                                If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1) Then
                                    ' Changing the text here raises TextChanged on masked boxes
                                    ' and combos, so their handlers set zn_DefUpdated.
                                    c1.Text = vn_ValueName
                                End If

                                If isCheckBox1 Then
                                    Dim obj As CheckBox = CType(c1, CheckBox)
                                    obj.Checked = (vn_ValueName = "True")
                                End If
                            End If
                        End If

                    Next
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Reverse of SaveSettings: each group-box control gets the setting of the same Name, converted
    ''' implicitly to text for boxes and combos and to Boolean for check boxes.
    ''' </summary>
    Public Sub LoadSettings()
        'nacist hodnoty ze souboru settings (pres property My.Settings...
        Dim Control As Control

        For Each Control In ConfigTabs.Controls
            For Each c As Control In Control.Controls
                Dim isGroupBox As Boolean = TypeOf c Is GroupBox
                If (isGroupBox) Then
                    For Each c1 As Control In c.Controls
                        Dim isTextBox1 As Boolean = TypeOf c1 Is TextBox
                        Dim isMaskedTextBox1 As Boolean = TypeOf c1 Is MaskedTextBox
                        Dim isComboBox1 As Boolean = TypeOf c1 Is ComboBox
                        Dim isCheckBox1 As Boolean = TypeOf c1 Is CheckBox
                        Dim vn_FuncName As String = c1.Name

                        If (isTextBox1 Or isMaskedTextBox1 Or isComboBox1) Then
                            c1.Text = My.Settings(vn_FuncName)
                        End If

                        If (isCheckBox1) Then
                            Dim obj As CheckBox = CType(c1, CheckBox)
                            obj.Checked = My.Settings(vn_FuncName)
                        End If
                    Next

                End If
            Next
        Next

        ' Shows the dome travel in turns: DomeAzCounter_DomeWay=7200 counts with 360 counts per
        ' turn shows 20.
        DomeWay_Counter.Text = Math.Round(DomeAzCounter_DomeWay / CInt(Def_DomeAzCounterFor360.Text), 1)
        ' Cleared last, so any handler raised while the controls were being filled does not count
        ' as a user edit.
        zn_DefUpdated = False
    End Sub


End Class
