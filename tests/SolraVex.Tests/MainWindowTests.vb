''' <summary>
''' The dome jobs of the main window on the Simulator card.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub GoTo_90_brings_the_dome_and_its_labels_to_90()
        Ui(Sub()
               Main.CurrentDomeGoToPosition.Text = "90"
               Main.ButtonGoTo.PerformClick()
           End Sub)
        WaitFor(Function() Math.Abs(myDome.DomeAz - 90) < 1 AndAlso Not myDome.Slewing(), 60)
        Dim Shown As String = ""
        WaitFor(Function()
                    Shown = Ui(Function() Main.LabelCurrentDomePosition.Text)
                    Return Shown.StartsWith("90")
                End Function, 10)
    End Sub

End Class
