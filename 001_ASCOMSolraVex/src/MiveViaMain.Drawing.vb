' Draws the dome controller's main window. It covers the form size and always-on-top toggles, the
' painted status pictures (sky condition, shutter link strength, dome and shutter state, and an
' azimuth radar), the script editor, and the menu commands that drive the dome. Every Paint
' handler asks a Draw_* function for a fresh bitmap the size of its PictureBox, and that function
' also keeps the bitmap in a matching Local_*_Image field. The drawings read live state from
' myDome, its card and its weather object, plus several My.Settings values. Motion commands mostly
' go through Dome_TopLevel_Command, either directly or by queuing an action, and they set
' myDome.Mode alongside.
Imports System
Imports System.Drawing.Image

Imports ASCOM.Utilities
Imports ASCOM.Utilities.GlobalState
Imports ASCOM.DeviceInterface
Imports System.Runtime.InteropServices

Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form


    '------------------ Change Form Size ---------------------
    Private Sub MinMaxInterface()
        Dim NewSize As New Size
        Dim WidthHeight As Integer = 235
        Dim SmallFormHeightWithLabel As Integer = 278
        Dim BigHeight As Integer = formMaxHeight
        Dim BigWidth As Integer = formMaxWidth

        Select Case FormSizeState
            Case 1 'Big
                NewSize.Height = BigHeight
                NewSize.Width = BigWidth
                DomeModeLabelSmallSize.Visible = False
                ButtonMinMaxInterface.BackgroundImage = My.Resources.ArrowLeft
                Me.Size = NewSize

            Case 2 'Small
                NewSize.Height = BigHeight
                NewSize.Width = WidthHeight
                DomeModeLabelSmallSize.Visible = False
                ButtonMinMaxInterface.BackgroundImage = My.Resources.ArrowLeft
            Case 3 'Small with Bottom Text
                NewSize.Height = SmallFormHeightWithLabel
                NewSize.Width = WidthHeight
                DomeModeLabelSmallSize.Visible = True
                ButtonMinMaxInterface.BackgroundImage = My.Resources.ArrowRight
            Case Else 'Big
                NewSize.Height = BigHeight
                NewSize.Width = BigWidth
                DomeModeLabelSmallSize.Visible = False
                ButtonMinMaxInterface.BackgroundImage = My.Resources.ArrowLeft
                Me.Size = NewSize
        End Select
        ' Applies the size for every branch, including state 2, whose branch only fills in
        ' NewSize.
        Me.Size = NewSize
        My.Settings.Def_FormSizeState = FormSizeState
    End Sub

    ''' <summary>
    ''' Each click cycles the layout 1 → 2 → 3 → 1. For example, a state of 3 becomes 4, which is
    ''' wrapped back to 1 before being applied.
    ''' </summary>
    Private Sub ButtonMinMaxInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinMaxInterface.Click
        FormSizeState = FormSizeState + 1
        If FormSizeState > 3 Then FormSizeState = 1
        MinMaxInterface()
    End Sub

    '------------------ Change Form Top Most Level -------------
    Private Sub SetTopMost()
        Me.TopMost = FormTopMostState
        If FormTopMostState Then
            ButtonTopMost.BackgroundImage = My.Resources.ArrowDown
        Else
            ButtonTopMost.BackgroundImage = My.Resources.ArrowUp
        End If
        My.Settings.Def_FormTopMostState = FormTopMostState
    End Sub

    Private Sub ButtonTopMost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTopMost.Click
        FormTopMostState = Not FormTopMostState
        SetTopMost()
    End Sub

    '------------------ Draw Sky Condition  -------------
    Private Sub PictureBox_SkyCondition_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox_SkyCondition.Paint
        ' Each Paint handler redraws its picture from current state on every paint, so
        ' invalidating the PictureBox is enough to refresh it.
        e.Graphics.DrawImage(Draw_SkyCondition(PictureBox_SkyCondition), 0, 0)
        MyBase.OnPaint(e)
    End Sub
    Private Sub PictureBox_SkyCondition_Small_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox_SkyCondition_Small.Paint
        e.Graphics.DrawImage(Draw_SkyCondition_Small(PictureBox_SkyCondition_Small), 0, 0)
        MyBase.OnPaint(e)
    End Sub
    Private Sub PictureBox_ShutterLink_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox_ShutterLink.Paint
        e.Graphics.DrawImage(Draw_Shutter_Link(PictureBox_ShutterLink), 0, 0)
        MyBase.OnPaint(e)
    End Sub
    Private Sub PictureBox_Radar_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox_Radar.Paint
        e.Graphics.DrawImage(Draw_Dome_Radar(PictureBox_Radar), 0, 0)
        MyBase.OnPaint(e)
    End Sub

    Private Sub PictureBox_DomeImage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox_DomeImage.Paint
        e.Graphics.DrawImage(Draw_Dome_State(PictureBox_DomeImage), 0, 0)
        MyBase.OnPaint(e)
    End Sub


    ''' <summary>
    ''' Builds the small sky icon. The status image is scaled to the box's full width and height,
    ''' and the result is also kept in Local_SkyCondition_Small_Image.
    ''' </summary>
    Private Function Draw_SkyCondition_Small(ByVal PictureBox As PictureBox) As Image
        Dim bm As New Bitmap(PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim x, y As Integer
        x = 0
        y = 0

        ' Every pixel starts transparent, so a status outside the three handled cases returns an
        ' empty, transparent image.
        For x = 0 To PictureBox.Width - 1
            For y = 0 To PictureBox.Height - 1
                bm.SetPixel(x, y, Color.Transparent)
            Next
        Next

        Select Case myDome.m_Weather.CloudSensorStatus
            Case Weather.TCloudSensorStatus.stUnknown
                g.DrawImage(My.Resources.unknown_weather, 0, 0, PictureBox.Width, PictureBox.Height)
            Case Weather.TCloudSensorStatus.stCloudy
                g.DrawImage(My.Resources.cloudy, 0, 0, PictureBox.Width, PictureBox.Height)
            Case Weather.TCloudSensorStatus.stClear
                g.DrawImage(My.Resources.clear, 0, 0, PictureBox.Width, PictureBox.Height)
        End Select

        Draw_SkyCondition_Small = bm
        g.Dispose()


        Local_SkyCondition_Small_Image = Draw_SkyCondition_Small
    End Function

    ''' <summary>
    ''' Builds the large sky icon, drawing the status image at its own size from the top-left
    ''' corner. It also assigns the same resource as the small PictureBox's Image, so both views
    ''' show the same status.
    ''' </summary>
    Private Function Draw_SkyCondition(ByVal PictureBox As PictureBox) As Image
        Dim bm As New Bitmap(PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim x, y As Integer
        x = 0
        y = 0

        For x = 0 To PictureBox.Width - 1
            For y = 0 To PictureBox.Height - 1
                bm.SetPixel(x, y, Color.Transparent)
            Next
        Next

        Select Case myDome.m_Weather.CloudSensorStatus
            Case Weather.TCloudSensorStatus.stUnknown
                g.DrawImage(My.Resources.unknown_weather, 0, 0)
                PictureBox_SkyCondition_Small.Image = My.Resources.unknown_weather
            Case Weather.TCloudSensorStatus.stCloudy
                g.DrawImage(My.Resources.cloudy, 0, 0)
                PictureBox_SkyCondition_Small.Image = My.Resources.cloudy
            Case Weather.TCloudSensorStatus.stClear
                g.DrawImage(My.Resources.clear, 0, 0)
                PictureBox_SkyCondition_Small.Image = My.Resources.clear
        End Select

        Draw_SkyCondition = bm
        g.Dispose()

        Local_SkyCondition_Image = Draw_SkyCondition
    End Function

    '------------------ Draw Shutter Link Strength
    Private Function Draw_Shutter_Link(ByVal PictureBox As PictureBox) As Image
        Dim bm As New Bitmap(PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim x, y As Integer
        Dim ColorUnder As Color
        Dim CenterX, CenterY As Single
        Dim ImageCenterX, ImageCenterY As Single
        Dim QualitySize As Integer
        Dim drawFont As New System.Drawing.Font("Arial", 7, FontStyle.Bold)
        Dim drawBrush As System.Drawing.Brush = System.Drawing.Brushes.Maroon
        x = 0
        y = 0
        Dim R, Gr, B, A As Byte

        For x = 0 To PictureBox.Width - 1
            For y = 0 To PictureBox.Height - 1
                bm.SetPixel(x, y, Color.Transparent)
            Next
        Next

        ' The bar anchor is taken from the bitmap's visible bounds. The height is used as the
        ' horizontal start and width minus one as the base row, so every bar begins at the same x
        ' and runs leftward.
        ImageCenterX = g.VisibleClipBounds.Width - 1
        ImageCenterY = g.VisibleClipBounds.Height
        QualitySize = 0

        ColorUnder = Color.LightSlateGray
        R = ColorUnder.R
        Gr = ColorUnder.G
        B = ColorUnder.B
        A = ColorUnder.A

        ' The link strength is also used as an alpha value on the next line, which Color.FromArgb
        ' accepts only in 0 to 255.
        QualitySize = myDome.card.Multimeter_LinkStrength_Get

        ColorUnder = Color.FromArgb(QualitySize, R, Gr, B)

        ' Each successive bar pen is more opaque (alpha 40 up to 120) in the same slate-gray tint,
        ' so higher bars stand out more.
        Dim OldPen As Pen = New Pen(Color.FromArgb(40, R, Gr, B), 2)
        Dim OldPen2 As Pen = New Pen(Color.FromArgb(60, R, Gr, B), 2)
        Dim OldPen3 As Pen = New Pen(Color.FromArgb(80, R, Gr, B), 2)
        Dim OldPen4 As Pen = New Pen(Color.FromArgb(100, R, Gr, B), 2)
        Dim OldPen5 As Pen = New Pen(Color.FromArgb(120, R, Gr, B), 2)

        ' Below the configured minimum, the first bar turns maroon and "Bad Link" is written in
        ' the top-left corner. The bars are still drawn.
        If QualitySize < My.Settings.Def_Shutter_Link_Minimal_Value Then
            OldPen.Color = Color.Maroon
            g.DrawString("Bad", drawFont, drawBrush, 0, 0)
            g.DrawString("Link", drawFont, drawBrush, 0, 10)
        End If

        If QualitySize >= 0 Then g.DrawLine(OldPen, ImageCenterY, ImageCenterX - 4, ImageCenterY - 5, ImageCenterX - 4)
        If QualitySize >= 20 Then g.DrawLine(OldPen2, ImageCenterY, ImageCenterX - 7, ImageCenterY - 10, ImageCenterX - 7)
        If QualitySize >= 40 Then g.DrawLine(OldPen3, ImageCenterY, ImageCenterX - 10, ImageCenterY - 15, ImageCenterX - 10)
        If QualitySize >= 60 Then g.DrawLine(OldPen4, ImageCenterY, ImageCenterX - 13, ImageCenterY - 20, ImageCenterX - 13)
        If QualitySize >= 80 Then g.DrawLine(OldPen5, ImageCenterY, ImageCenterX - 16, ImageCenterY - 25, ImageCenterX - 16)

        Draw_Shutter_Link = bm
        g.Dispose()

        Local_Shutter_Signal_Image = Draw_Shutter_Link
    End Function

    '------------------ Draw Dome State---------------------
    Private Function Draw_Dome_State(ByVal PictureBox As PictureBox) As Image
        Dim bm As New Bitmap(PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim x, y As Integer
        x = 0
        y = 0

        For x = 0 To PictureBox.Width - 1
            For y = 0 To PictureBox.Height - 1
                bm.SetPixel(x, y, Color.Transparent)
            Next
        Next
        If Not (myDome.card Is Nothing) Then
            ' Any shutter state other than open or closed shows the error picture. A dome state
            ' outside stop, CW and CCW draws nothing.
            Select Case myDome.card.Shutter_1_State
                Case CardIo.TShutterState.ShutterIsClose
                    Select Case myDome.card.DomeState
                        Case CardIo.TDomeState.DomeStop
                            g.DrawImage(My.Resources.dome_Stop_shutter_Close, 0, 0)
                        Case CardIo.TDomeState.DomeRotateCCW
                            g.DrawImage(My.Resources.dome_CCW_shutter_Close, 0, 0)
                        Case CardIo.TDomeState.DomeRotateCW
                            g.DrawImage(My.Resources.dome_CW_shutter_Close, 0, 0)
                    End Select
                Case CardIo.TShutterState.ShutterIsOpen
                    Select Case myDome.card.DomeState
                        Case CardIo.TDomeState.DomeStop
                            g.DrawImage(My.Resources.dome_Stop_shutter_Open, 0, 0)
                        Case CardIo.TDomeState.DomeRotateCCW
                            g.DrawImage(My.Resources.dome_CCW_shutter_Open, 0, 0)
                        Case CardIo.TDomeState.DomeRotateCW
                            g.DrawImage(My.Resources.dome_CW_shutter_Open, 0, 0)
                    End Select
                Case Else
                    g.DrawImage(My.Resources.dome_shutter_Error, 0, 0)
            End Select
        End If

        Draw_Dome_State = bm
        g.Dispose()

        Local_Dome_Status_Image = Draw_Dome_State
    End Function

    ''' <summary>
    ''' Draws a top-down azimuth dial. It layers an optional cable-wrap sector, a 40° dome-opening
    ''' sector, an optional 8° wind marker, an optional telescope marker, the rotation count text,
    ''' compass letters, rings and ticks. GDI+ measures pie angles clockwise from the +x axis
    ''' (screen right), so the -90 offsets used below put azimuth 0 at the top.
    ''' </summary>
    Private Function Draw_Dome_Radar(ByVal PictureBox As PictureBox) As Image
        Dim bm As New Bitmap(PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim x, y As Integer

        For x = 0 To PictureBox.Width - 1
            For y = 0 To PictureBox.Height - 1
                bm.SetPixel(x, y, Color.Transparent)
            Next
        Next

        x = 0
        y = 0

        Dim ImageCenterX, ImageCenterY As Single
        ImageCenterX = g.VisibleClipBounds.Width
        ImageCenterY = g.VisibleClipBounds.Height
        Dim PositionX, PositionY As Integer
        ' The center is half the drawing size, rounded to Integer. Ticks later use half the width
        ' as the radius for both axes, so the dial assumes a square box.
        PositionX = ImageCenterX / 2
        PositionY = ImageCenterY / 2

        Dim DomeAngle As Integer = myDome.DomeAz
        Dim DomeHomeAngle As Integer = My.Settings.Def_DomeHomePosition

        ' The accumulated rotation angle is signed: positive sweeps clockwise on the dial and
        ' negative sweeps counter-clockwise.
        Dim DomeRotateAngle As Integer = myDome.GetDomeRotateAngle(myDome.DomeRotateCounter)

        'Define dome background Color
        Dim DomeBackgroundColor As Brush = Brushes.PaleGoldenrod
        Dim DomeAngleColor As Brush = Brushes.LightSteelBlue
        Dim DirectionFont As New System.Drawing.Font("Arial", 7, FontStyle.Regular)
        Dim DomeAngleFontColor As System.Drawing.Brush = Brushes.Black
        Dim DirectionFontColor As System.Drawing.Brush = Brushes.Maroon

        ' Once the dome has turned more than a full circle either way and the shutter is fed by
        ' cable, the dial switches to a maroon and brown scheme.
        If (DomeRotateAngle < -360 Or DomeRotateAngle > 360) And My.Settings.Def_Shutter_Powered_By_Cable Then
            DomeBackgroundColor = Brushes.Maroon
            DomeAngleColor = Brushes.Brown
            DomeAngleFontColor = Brushes.Black
        End If


        If My.Settings.Def_Shutter_Powered_By_Cable Then
            ' Cable sector: starts at the home azimuth and sweeps by the accumulated rotation. For
            ' example, with home at 0 and a rotation of -90, the sector runs from the top
            ' counter-clockwise to the left side.
            g.FillPie(Brushes.Lavender, CSng(x), CSng(y), ImageCenterX, ImageCenterY, (-90 + DomeHomeAngle), DomeRotateAngle)
        End If

        ' The start of -110 + azimuth with a 40° sweep centers the sector on the dome azimuth. For
        ' example, an azimuth of 90 spans GDI angles -20 to +20, which is screen right, where "E"
        ' is drawn.
        g.FillPie(DomeAngleColor, CSng(x), CSng(y), ImageCenterX, ImageCenterY, (-110 + DomeAngle), 40)

        If Not My.Settings.Def_Weather_StationType = "None" Then
            If Not myDome.m_Weather Is Nothing Then
                ' The -4 - 90 start with an 8° sweep centers a thin marker on the wind direction.
                g.FillPie(Brushes.DarkRed, CSng(x), CSng(y), ImageCenterX, ImageCenterY, (CInt(myDome.m_Weather.HW_Wind_Direction) - 4 - 90), 8)
            End If
        End If

        'Display Telescope
        If Not myDome.Global_Telescope Is Nothing Then
            If myDome.Global_Telescope.Connect Then
                ' The marker rectangle is drawn along +y (downward) in local coordinates, so the
                ' extra 180° makes azimuth 0 point up. For example, an azimuth of 90 rotates by
                ' 270°, which points the marker right (east). ResetTransform restores plain
                ' coordinates for the later drawing.
                g.TranslateTransform(PositionX, PositionY)
                g.RotateTransform(180 + myDome.Global_Telescope.Az)


                g.FillRectangle(Brushes.Gray, -3, 8, 7, 20)
                g.FillRectangle(Brushes.DarkGray, -4, 17, 9, 3)
                g.ResetTransform()
            End If
        End If

        Dim OffSetForDomeValue As Integer = 0
        ' Shifts the rotation text left by 3 px per character beyond the first so it stays roughly
        ' centered. For example, "-120" has four characters, giving an offset of 9 and placing the
        ' text at PositionX - 14.
        OffSetForDomeValue = (DomeRotateAngle.ToString.Length - 1) * 3
        g.DrawString(DomeRotateAngle.ToString, New System.Drawing.Font("Arial", 8, FontStyle.Bold), DomeAngleFontColor, (PositionX - OffSetForDomeValue - 5), 12)

        g.DrawString("W", DirectionFont, DirectionFontColor, 5, PositionY - 5)
        g.DrawString("E", DirectionFont, DirectionFontColor, ImageCenterX - 13, PositionY - 5)
        g.DrawString("N", DirectionFont, DirectionFontColor, PositionX - 5, 4)
        g.DrawString("S", DirectionFont, DirectionFontColor, PositionX - 5, ImageCenterY - 16)


        'Draw dome outer ring
        g.DrawEllipse(New System.Drawing.Pen(Color.LightGray, 3), CSng(x + 4), CSng(y + 4), ImageCenterX - 8, ImageCenterY - 8)
        g.DrawEllipse(New System.Drawing.Pen(Color.White, 1), CSng(x + 4), CSng(y + 4), ImageCenterX - 8, ImageCenterY - 8)

        'Draw house-star
        g.DrawEllipse(New System.Drawing.Pen(Color.LightGray, 1), PositionX - 7, PositionY - 7, 14, 14)
        g.DrawLine(New System.Drawing.Pen(Color.LightGray, 1), PositionX, PositionY - 10, PositionX, PositionY + 10)
        g.DrawLine(New System.Drawing.Pen(Color.LightGray, 1), PositionX - 10, PositionY, PositionX + 10, PositionY)


        'Draw Major points
        For DomeAngle = 0 To 360 Step 90
            g.TranslateTransform(PositionX, PositionY)
            g.RotateTransform(DomeAngle)
            ' Major ticks run from one pixel outside the radius to 5 px inside it, 2 px thick.
            g.DrawLine(New System.Drawing.Pen(Color.DarkGray, 2), CSng(ImageCenterX / 2 + 1), CSng(0), CSng(ImageCenterX / 2 - (2 + 3)), CSng(0))
            g.ResetTransform()
        Next

        'Draw Minor points
        For DomeAngle = 0 To 360 Step 30
            g.TranslateTransform(PositionX, PositionY)
            g.RotateTransform(DomeAngle)
            ' Minor ticks every 30° run from one pixel outside the radius to 2 px inside, 1 px
            ' thick. They overlap the major ticks at the 90° multiples.
            g.DrawLine(New System.Drawing.Pen(Color.DarkGray, 1), CSng(ImageCenterX / 2 + 1), CSng(0), CSng(ImageCenterX / 2 - CSng(1 + 1)), CSng(0))
            g.ResetTransform()
        Next


        Draw_Dome_Radar = bm
        g.Dispose()

        Local_Dome_Radar_Image = Draw_Dome_Radar

    End Function


    '--------------------------------
    Private Sub Oposite_Position_CheckedChanged( _
   ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Oposite_Position.CheckedChanged
        ' Copies the checkbox state into the dome's opposite-position flag.
        If Oposite_Position.Checked = True Then
            myDome.DomeInOpisitPosition = True
        Else
            myDome.DomeInOpisitPosition = False
        End If
    End Sub

    Private Sub CheckBox_Map_Standard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Map_Standard.CheckedChanged
        ' Stores the checkbox's CheckState value directly in the MapPoint setting.
        My.Settings.Def_MapPoint_UseMapPoint = CheckBox_Map_Standard.CheckState
    End Sub


    Private Sub Button_ScriptClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ScriptClear.Click
        ScriptRichTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' Saves the editor text under the selected name through a fresh processor first, then runs the
    ''' script by that name, so the run uses the text as currently edited.
    ''' </summary>
    Private Sub Button_Script_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Script_Run.Click
        Dim tmp As DomeScriptProcesor = New DomeScriptProcesor
        tmp.Script_Save_From_RichTextBox((ScriptName.Text), ScriptRichTextBox)
        Dome_TopLevel_Command.ExecuteScript(ScriptName.Text)
    End Sub

    ''' <summary>
    ''' Selecting a script empties the editor, loads the script into a new processor and rebuilds
    ''' the text one line per entry as "command param1 param2".
    ''' </summary>
    Private Sub ScriptName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScriptName.SelectedIndexChanged
        ScriptRichTextBox.Text = ""
        Dim LocalScript As DomeScriptProcesor = New DomeScriptProcesor

        LocalScript.ScriptLoad(ScriptName.Text, LocalScript)


        For Each Item As DomeScriptProcesor.TScriptLine In LocalScript.m_Script
            ScriptRichTextBox.Text = ScriptRichTextBox.Text + Item.ScriptCommand + " " + Item.CommandParam1 + " " + Item.CommandParam2 + ControlChars.NewLine
        Next
    End Sub

    Private Sub ButtonScript_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScript_Save.Click
        ' Saving goes through the form's shared Script processor. Running and selecting use a new
        ' one each time.
        Script.Script_Save_From_RichTextBox((ScriptName.Text), ScriptRichTextBox)
    End Sub

    ''' <summary>
    ''' Adds one line built from the three combo boxes with single spaces between them. Empty
    ''' parameters still leave their separating spaces.
    ''' </summary>
    Private Sub Button_Add_Line_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Add_Line.Click
        Dim StringToAdd As String
        StringToAdd = ComboBox_Script_Command.Text + " " + ComboBoxScript_Parameter1.Text + " " + ComboBoxScript_Parameter2.Text
        ScriptRichTextBox.Text = ScriptRichTextBox.Text + StringToAdd + ControlChars.NewLine
    End Sub

    ''' <summary>
    ''' Picking a new command clears both parameter boxes so parameters from the previous command
    ''' are not carried over.
    ''' </summary>
    Private Sub ComboBox_Script_Command_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Script_Command.SelectedIndexChanged
        ComboBoxScript_Parameter1.Text = ""
        ComboBoxScript_Parameter2.Text = ""
    End Sub

    ''' <summary>
    ''' Clears the shared processor's lines before loading, but keeps the editor text. The loaded
    ''' lines are appended after whatever is already in the box.
    ''' </summary>
    Private Sub ButtonScript_Load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScript_Load.Click
        Script.m_Script.Clear()
        Script.ScriptLoad(ScriptName.Text, Script)

        For Each Item As DomeScriptProcesor.TScriptLine In Script.m_Script
            ScriptRichTextBox.Text = ScriptRichTextBox.Text + Item.ScriptCommand + " " + Item.CommandParam1 + " " + Item.CommandParam2 + ControlChars.NewLine
        Next
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim About As New MiveViaAboutBox
        About.Show()
    End Sub

    Private Sub MiveViaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MiveViaToolStripMenuItem.Click
        ' Starts Internet Explorer from the Program Files folder with the address as a
        ' command-line argument, in a maximized window.
        Dim strProgramFilesDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        Call Shell(strProgramFilesDirectory & "\Internet Explorer\iexplore.exe http://www.vendor.example", AppWinStyle.MaximizedFocus)
    End Sub

    Private Sub ASCOMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ASCOMToolStripMenuItem.Click
        Dim strProgramFilesDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        Call Shell(strProgramFilesDirectory & "\Internet Explorer\iexplore.exe http://www.ascom-standards.org", AppWinStyle.MaximizedFocus)
    End Sub

    Private Sub ConfigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigToolStripMenuItem.Click
        OpenConfigWindow()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuOnOffAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuOnOffAll.Click
        OnOffAllRelays()
    End Sub

    Private Sub SyncWithScopeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncWithScopeToolStripMenuItem.Click
        Dome_TopLevel_Command.myDome_Sync_Scope_Top(CheckState.Checked)
    End Sub

    ''' <summary>
    ''' Holding the menu item turns the dome: pressing starts CCW rotation and releasing sends a
    ''' stop.
    ''' </summary>
    Private Sub CCWToolStripMenuItem_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCWToolStripMenuItem.MouseDown
        Dome_TopLevel_Command.myDome_MoveCCW_Top()
    End Sub

    Private Sub CCWToolStripMenuItem_MouseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCWToolStripMenuItem.MouseUp
        Dome_TopLevel_Command.MyDome_Stop_Top()
    End Sub

    ''' <summary>
    ''' Same hold-to-move pattern for clockwise rotation.
    ''' </summary>
    Private Sub CWToolStripMenuItem_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CWToolStripMenuItem.MouseDown
        Dome_TopLevel_Command.myDome_MoveCW_Top()
    End Sub

    Private Sub CWToolStripMenuItem_MouseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CWToolStripMenuItem.MouseUp
        Dome_TopLevel_Command.MyDome_Stop_Top()
    End Sub

    Private Sub HomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HomeToolStripMenuItem.Click
        ' Queued like the buttons: the command worker runs the move and its waits, so its pass
        ' does not clear the move's action under a move run from here.
        myDome.Mode = CardIo.TAction.Dome_GoToHomePosition
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Dome_GoToHomePosition, CStr(0), CStr(0), "")
    End Sub

    Private Sub ParkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParkToolStripMenuItem.Click
        ' Park follows the Home pattern: the mode is set, and the move goes onto the action queue
        ' instead of running here.
        myDome.Mode = CardIo.TAction.Dome_GoToParkPosition
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Dome_GoToParkPosition, CStr(0), CStr(0), "")
    End Sub

    Private Sub DomeStopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DomeStopToolStripMenuItem.Click
        Dome_TopLevel_Command.MyDome_Stop_Top()
    End Sub

    Private Sub ShutterOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutterOnToolStripMenuItem.Click
        ' Shutter open and close are queued the same way, but here the mode is set after queuing.
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Open, CStr(0), CStr(0), "")
        myDome.Mode = CardIo.TAction.Shutter_1_Open
    End Sub

    Private Sub ShutterOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutterOffToolStripMenuItem.Click
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Close, CStr(0), CStr(0), "")
        myDome.Mode = CardIo.TAction.Shutter_1_Close
    End Sub

    Private Sub ShutterStopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutterStopToolStripMenuItem.Click
        ' Stops shutter 1 directly, without going through the queue.
        Dome_TopLevel_Command.myDomeShutter_Stop_Top(1)
    End Sub

    Private Sub GoToToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoToToolStripMenuItem.Click
        GoToList()
    End Sub

    Private Sub ToolStripMenuItem_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Setup.Click
        Dim QuickSetup As New Quick_Setup
        QuickSetup.Show()
    End Sub

    Private Sub VersionHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionHistoryToolStripMenuItem.Click
        ' Shown as Config's View buttons show their files, from beside the program.
        Dim VersionFile As String = My.Application.Info.DirectoryPath + "\Version.txt"
        Shell("notepad.exe """ + VersionFile + """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Sets the stop mode and turns off the sync modes before sending the ASCOM-level stop, so the
    ''' stop is the last command issued here.
    ''' </summary>
    Public Sub myDome_Stop_Click()
        myDome.Mode = CardIo.TAction.DomeStop
        Dome_TopLevel_Command.Disable_Sync_Modes_Top()
        Dome_TopLevel_Command.Ascom_Dome_Stop_Top()
    End Sub

    ''' <summary>
    ''' The default Indeterminate toggles sky tracking, and any other CheckState sets it explicitly.
    ''' The start azimuth is recorded before the change and again after the 500 ms pause. If
    ''' tracking ends up off, the mode, the top-level stop and the card's dome command are all set
    ''' to stop.
    ''' </summary>
    Public Sub myDome_TrackSky_Click(Optional ByVal RelayState As CheckState = CheckState.Indeterminate)
        Dome_TopLevel_Command.TrackSkyStartAz = myDome.DomeAz 'remember start position

        myDome.Mode = CardIo.TAction.Dome_SyncWithSky_On
        Select Case RelayState
            Case CheckState.Indeterminate
                myDome.card.TrackSky = Dome_TopLevel_Command.ToggleCheckstate(myDome.card.TrackSky)
            Case Else
                myDome.card.TrackSky = RelayState
        End Select
        Dome_TopLevel_Command.Pause_Soft(500)
        Dome_TopLevel_Command.TrackSkyStartAz = myDome.DomeAz 'redefine start position 

        If myDome.card.TrackSky = CheckState.Unchecked Then
            myDome.Mode = CardIo.TAction.DomeStop
            Dome_TopLevel_Command.MyDome_Stop_Top()
            myDome.card.DomeCommand = CardIo.TDomeState.DomeStop
        End If

    End Sub

    ''' <summary>
    ''' Same toggle-or-set pattern for wind sync. Turning it off stops the dome in the same three
    ''' ways.
    ''' </summary>
    Public Sub myDome_WindSync_Click(Optional ByVal RelayState As CheckState = CheckState.Indeterminate)

        myDome.Mode = CardIo.TAction.Dome_SyncWithWind_On
        Select Case RelayState
            Case CheckState.Indeterminate
                myDome.card.WindSync = Dome_TopLevel_Command.ToggleCheckstate(myDome.card.WindSync)
            Case Else
                myDome.card.WindSync = RelayState
        End Select

        Dome_TopLevel_Command.Pause_Soft(500)

        If myDome.card.WindSync = CheckState.Unchecked Then 'and track wind state 
            myDome.Mode = CardIo.TAction.DomeStop
            Dome_TopLevel_Command.MyDome_Stop_Top()
            myDome.card.DomeCommand = CardIo.TDomeState.DomeStop
        End If

    End Sub

    ''' <summary>
    ''' Toggles weather protection or sets it to the given state, then pauses 500 ms. Unlike the
    ''' sync modes, it changes neither the dome mode nor its motion.
    ''' </summary>
    Public Sub myDome_Weather_Protect_Click(Optional ByVal RelayState As CheckState = CheckState.Indeterminate)
        Select Case RelayState
            Case CheckState.Indeterminate
                myDome.card.WeatherProtect = Dome_TopLevel_Command.ToggleCheckstate(myDome.card.WeatherProtect)
            Case Else
                myDome.card.WeatherProtect = RelayState
        End Select

        Dome_TopLevel_Command.Pause_Soft(500)

    End Sub

    ''' <summary>
    ''' Parses the azimuth text with My_CDbl, records it as the dome's target and queues a go-to
    ''' whose first parameter is that value. For example, "123.5" queues Dome_GoToAzPosition with
    ''' "123.5". The mode is set after queuing.
    ''' </summary>
    Public Sub MyDome_GoTo(ByVal GoToAz As String)
        Dim localGoToAz As Double = Dome_TopLevel_Command.My_CDbl(GoToAz)
        myDome.DomeGoToAz = localGoToAz
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Dome_GoToAzPosition, CStr(localGoToAz), 0, "")
        myDome.Mode = CardIo.TAction.Dome_GoToAzPosition

    End Sub

End Class
