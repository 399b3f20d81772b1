' Reads the connected telescope's position into private fields, then turns those stored values
' into a dome azimuth shown on the labels. Get_Current_Scope_Position must run before
' Calculate_Dome_Position, because the second reads only the stored fields and HaveScope. Load
' calls them in that order.
Imports ASCOM.DeviceInterface

''' <summary>
''' The Dome Map window: the current scope position and the dome azimuth that TelescopeToDomePosition
''' gives for it ("St." computed, "Map." from the map points). The main window refreshes it while the
''' dome syncs with the scope. Closing only hides it, so the Dome Map button can show it again.
''' </summary>
Public Class DomeMap
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_Scope_Caption As System.Windows.Forms.Label
    Friend WithEvents Label_Scope_Position As System.Windows.Forms.Label
    Friend WithEvents Label_Pier_Caption As System.Windows.Forms.Label
    Friend WithEvents Label_Pier_Side As System.Windows.Forms.Label
    Friend WithEvents Label_Dome_Caption As System.Windows.Forms.Label
    Friend WithEvents Label_Dome_Position As System.Windows.Forms.Label

    ''' <summary>
    ''' Each Get_Current_Scope_Position call resets this flag. While it is False,
    ''' Calculate_Dome_Position shows a dash instead of computing.
    ''' </summary>
    Private HaveScope As Boolean = False
    Private ScopeAlt, ScopeAz, ScopeHourAngle, ScopeDec As Double
    Private ScopeSideOfPier As PierSide = PierSide.pierUnknown
    Private ScopePartOfTheSky As Class_Telescope.PartsOfTheSky = Class_Telescope.PartsOfTheSky.PartUnknown

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label_Scope_Caption = New System.Windows.Forms.Label
        Me.Label_Scope_Position = New System.Windows.Forms.Label
        Me.Label_Pier_Caption = New System.Windows.Forms.Label
        Me.Label_Pier_Side = New System.Windows.Forms.Label
        Me.Label_Dome_Caption = New System.Windows.Forms.Label
        Me.Label_Dome_Position = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.Label_Scope_Caption.Location = New System.Drawing.Point(12, 15)
        Me.Label_Scope_Caption.Size = New System.Drawing.Size(145, 20)
        Me.Label_Scope_Caption.Text = "Scope Alt / Az:"
        Me.Label_Scope_Position.Location = New System.Drawing.Point(160, 15)
        Me.Label_Scope_Position.Size = New System.Drawing.Size(210, 20)
        Me.Label_Scope_Position.Text = "Not Connected"
        Me.Label_Pier_Caption.Location = New System.Drawing.Point(12, 45)
        Me.Label_Pier_Caption.Size = New System.Drawing.Size(145, 20)
        Me.Label_Pier_Caption.Text = "Side of pier / sky part:"
        Me.Label_Pier_Side.Location = New System.Drawing.Point(160, 45)
        Me.Label_Pier_Side.Size = New System.Drawing.Size(210, 20)
        Me.Label_Pier_Side.Text = "-"
        Me.Label_Dome_Caption.Location = New System.Drawing.Point(12, 75)
        Me.Label_Dome_Caption.Size = New System.Drawing.Size(145, 20)
        Me.Label_Dome_Caption.Text = "Dome azimuth:"
        Me.Label_Dome_Position.Location = New System.Drawing.Point(160, 75)
        Me.Label_Dome_Position.Size = New System.Drawing.Size(210, 20)
        Me.Label_Dome_Position.Text = "-"
        Me.ClientSize = New System.Drawing.Size(384, 111)
        Me.Controls.Add(Me.Label_Scope_Caption)
        Me.Controls.Add(Me.Label_Scope_Position)
        Me.Controls.Add(Me.Label_Pier_Caption)
        Me.Controls.Add(Me.Label_Pier_Side)
        Me.Controls.Add(Me.Label_Dome_Caption)
        Me.Controls.Add(Me.Label_Dome_Position)
        Me.Name = "DomeMap"
        Me.Text = "Dome Map"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Takes the scope position from the connected telescope and shows it.
    ''' </summary>
    Public Sub Get_Current_Scope_Position()
        HaveScope = Not myDome.Global_Telescope Is Nothing
        ' Connect is read only when the telescope object exists, so a missing telescope is never
        ' dereferenced.
        If HaveScope Then HaveScope = myDome.Global_Telescope.Connect
        If Not HaveScope Then
            Label_Scope_Position.Text = "Not Connected"
            Label_Pier_Side.Text = "-"
            Exit Sub
        End If
        ' These values are kept for Calculate_Dome_Position. When the scope is disconnected they
        ' keep their last values, but HaveScope stops them being used.
        ScopeAlt = myDome.Global_Telescope.Alt
        ScopeAz = myDome.Global_Telescope.Az
        ScopeHourAngle = myDome.Global_Telescope.HourAngle
        ScopeDec = myDome.Global_Telescope.Dec
        ScopeSideOfPier = myDome.Global_Telescope.SideOfPier
        ScopePartOfTheSky = myDome.Global_Telescope.PartOfTheSky
        Label_Scope_Position.Text = myDome.Global_Telescope.Alt_Txt & " / " & myDome.Global_Telescope.Az_Txt
        Label_Pier_Side.Text = myDome.Global_Telescope.SideOfPier_ToString(ScopeSideOfPier) & " / " & ScopePartOfTheSky.ToString
    End Sub

    ''' <summary>
    ''' Shows the dome azimuth computed for the scope position taken last.
    ''' </summary>
    Public Sub Calculate_Dome_Position()
        If Not HaveScope Then
            Label_Dome_Position.Text = "-"
            Exit Sub
        End If
        ' The result passes through Astro32.raddeg before FmtSexa formats it. The map-points
        ' indicator is added after a space.
        Dim DomeAz As Double = Astro32.raddeg(myDome.TelescopeToDomePosition(ScopeAlt, ScopeAz, ScopeHourAngle, ScopeDec, ScopeSideOfPier, ScopePartOfTheSky))
        Label_Dome_Position.Text = Astro32.FmtSexa(DomeAz, False) & " " & myDome.MapPointsIndicator
    End Sub

    Private Sub DomeMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Get_Current_Scope_Position()
        Calculate_Dome_Position()
    End Sub

    Private Sub DomeMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled and turned into a hide. Closes for other reasons, such as
        ' application exit, go ahead.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
