' Declares the designer-managed half of the Config Windows Form, with late binding allowed by
' Option Strict Off.
Option Strict Off
Option Explicit On

Imports ASCOM.DeviceInterface
Imports ASCOM

Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Math


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds non-visual components that designer-generated code creates for this form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
