''' <summary>
''' The About box of the driver.
''' </summary>
Public Class MiveViaAboutBox
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim Info As New System.Windows.Forms.Label With {.Location = New Point(12, 12), .Size = New Size(376, 110),
            .Text = myDome.csDriverDescription & Environment.NewLine & "Version " & My.Application.Info.Version.ToString & Environment.NewLine & Environment.NewLine & "ASCOM dome driver: " & myDome.csDriverID}
        Dim ButtonOK As New System.Windows.Forms.Button With {.Text = "OK", .Location = New Point(300, 130), .DialogResult = DialogResult.OK}
        AddHandler ButtonOK.Click, Sub() Close()
        Controls.Add(Info)
        Controls.Add(ButtonOK)
        AcceptButton = ButtonOK
        ClientSize = New Size(400, 165)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Text = "About " & myDome.csDriverDescription
    End Sub

End Class
