''' <summary>
''' The About box of the driver.
''' </summary>
Public Class MiveViaAboutBox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the driver description, assembly version and driver ID, read once when the box is
    ''' built.
    ''' </summary>
    Friend WithEvents Label_Info As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label_Info = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label_Info.Location = New System.Drawing.Point(12, 12)
        Me.Label_Info.Size = New System.Drawing.Size(376, 110)
        Me.Label_Info.Text = myDome.csDriverDescription & Environment.NewLine & "Version " & My.Application.Info.Version.ToString & Environment.NewLine & Environment.NewLine & "ASCOM dome driver: " & myDome.csDriverID
        Me.ButtonOK.Location = New System.Drawing.Point(300, 130)
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ClientSize = New System.Drawing.Size(400, 165)
        Me.Controls.Add(Me.Label_Info)
        Me.Controls.Add(Me.ButtonOK)
        Me.AcceptButton = Me.ButtonOK
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "MiveViaAboutBox"
        Me.Text = "About " & myDome.csDriverDescription
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Enter also clicks this, as ButtonOK is the AcceptButton.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

End Class
