' Stand-in for the ASCOM Platform's ASCOM.Exceptions assembly: the three exceptions Dome.vb throws.
Namespace ASCOM

    ''' <summary>
    ''' All three derive from Exception, unlike the Platform's DriverException-based ones.
    ''' </summary>
    Public Class PropertyNotImplementedException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class MethodNotImplementedException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class InvalidValueException
        Inherits Exception
        Public Sub New(ByVal propertyOrMethod As String, ByVal value As String, ByVal range As String)
            MyBase.New(propertyOrMethod & " - '" & value & "' is an invalid value. The valid range is: " & range & ".")
        End Sub
    End Class

End Namespace
