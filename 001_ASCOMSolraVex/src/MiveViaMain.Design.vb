#Region "Imports"
Imports System
Imports ASCOM
Imports ASCOM.Astrometry.AstroUtils
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports System.Threading
Imports Microsoft.Win32
Imports System.IO.Ports
#End Region

Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form

#Region "Design"
#End Region


End Class
