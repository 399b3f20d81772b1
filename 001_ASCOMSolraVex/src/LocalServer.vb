''' <summary>
''' The local server's start. There is no COM on this machine: client programs create Dome in the
''' same process while the main window runs (see the README's example client).
''' </summary>
Public Module Server

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(myDome.MiveViaMainForm)
    End Sub

    ''' <summary>
    ''' Ends the local server: closes the main window on its own thread, which ends Main.
    ''' </summary>
    Public Sub KillServer()
        If myDome.MiveViaMainForm.InvokeRequired Then
            myDome.MiveViaMainForm.BeginInvoke(New MethodInvoker(AddressOf myDome.MiveViaMainForm.Close))
        Else
            myDome.MiveViaMainForm.Close()
        End If
    End Sub

End Module

''' <summary>
''' Base class of the classes the local server serves.
''' </summary>
Public Class ReferenceCountedObjectBase
End Class

''' <summary>
''' The name under which the local server shows a served class.
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class ServedClassNameAttribute
    Inherits Attribute

    Public ReadOnly DisplayName As String

    Public Sub New(ByVal servedClassName As String)
        DisplayName = servedClassName
    End Sub

End Class
