' Stand-in for the ASCOM Platform's ASCOM.Utilities.Profile: the store of registered drivers and their
' values. Each driver is one XML file, <ApplicationData>/ASCOM/Profile/<DeviceType> Drivers/<ProgId>.xml,
' so registrations and values outlive the run. The value with the empty name holds the description.
Imports System.Xml.Linq

Namespace ASCOM.Utilities

    Public Class Profile
        Public Property DeviceType As String = "Telescope"

        Public Function IsRegistered(ByVal DriverID As String) As Boolean
            Return File.Exists(DriverFile(DriverID))
        End Function

        Public Sub Register(ByVal DriverID As String, ByVal DescriptiveName As String)
            WriteValue(DriverID, "", DescriptiveName)
        End Sub

        Public Function Values(ByVal DriverID As String) As Dictionary(Of String, String)
            Return Load(DriverID)
        End Function

        ''' <summary>
        ''' An unregistered driver gives an empty result here; the Platform's Profile throws
        ''' DriverNotRegisteredException.
        ''' </summary>
        Public Function GetValue(ByVal DriverID As String, ByVal Name As String) As String
            Dim all = Load(DriverID)
            If all.ContainsKey(Name) Then Return all(Name)
            Return ""
        End Function

        ''' <summary>
        ''' Writing for an unregistered driver creates its file and so registers it; the Platform's
        ''' Profile throws instead.
        ''' </summary>
        Public Sub WriteValue(ByVal DriverID As String, ByVal Name As String, ByVal Value As String)
            Dim all = Load(DriverID)
            all(Name) = Value
            Dim doc As New XElement("Profile", From kv In all Select New XElement("Value", New XAttribute("Name", kv.Key), kv.Value))
            Directory.CreateDirectory(Path.GetDirectoryName(DriverFile(DriverID)))
            doc.Save(DriverFile(DriverID))
        End Sub

        ' ProgId -> description of every driver registered for DeviceType (for the Chooser).
        Friend Function RegisteredDrivers() As Dictionary(Of String, String)
            Dim list As New Dictionary(Of String, String)
            Dim folder = Path.GetDirectoryName(DriverFile("x"))
            If Directory.Exists(folder) Then
                For Each f In Directory.GetFiles(folder, "*.xml")
                    Dim id = Path.GetFileNameWithoutExtension(f)
                    list(id) = GetValue(id, "")
                Next
            End If
            Return list
        End Function

        Private Function DriverFile(ByVal DriverID As String) As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ASCOM", "Profile", DeviceType & " Drivers", DriverID & ".xml")
        End Function

        Private Function Load(ByVal DriverID As String) As Dictionary(Of String, String)
            Dim all As New Dictionary(Of String, String)
            If IsRegistered(DriverID) Then
                For Each v In XElement.Load(DriverFile(DriverID)).Elements("Value")
                    all(v.Attribute("Name").Value) = v.Value
                Next
            End If
            Return all
        End Function
    End Class

End Namespace
