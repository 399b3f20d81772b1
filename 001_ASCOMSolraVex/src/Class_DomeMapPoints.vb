Imports System.IO
Imports System.Globalization

Namespace Global.DomeMapPoint_DLL

    ''' <summary>
    ''' Map points: dome azimuths measured by hand for scope positions, one set for each pier side.
    '''
    ''' The map-point file has one point a line, four numbers separated by ";", "," or blanks, with
    ''' "." as the decimal point:
    '''     pier side; scope azimuth; scope altitude; dome azimuth
    ''' e.g. "0;120.5;45.0;123.2". Pier side is the ASCOM PierSide value: 0 = pierEast (the Normal set),
    ''' any other value = pierWest (the Oposite set). Angles are in degrees. Empty lines and lines
    ''' starting with "#" are skipped.
    '''
    ''' Load reads the file; MapPointInitMesh and TransferToDll build the working sets that
    ''' CalculatePosition uses; MapPointsRelaseMemory drops those working sets.
    ''' </summary>
    Public Class Class_DomeMapPoints

        Private Structure MapPoint
            Dim ScopeAz As Double
            Dim ScopeAlt As Double
            Dim DomeAz As Double
        End Structure

        Private PointsNormal As New List(Of MapPoint)
        Private PointsOposite As New List(Of MapPoint)
        Private MeshNormal() As MapPoint
        Private MeshOposite() As MapPoint

        ''' <summary>
        ''' Reads the map-point file. A file that is not there leaves no points.
        ''' </summary>
        Public Sub Load(ByVal FileName As String)
            PointsNormal.Clear()
            PointsOposite.Clear()
            If Not File.Exists(FileName) Then Exit Sub
            For Each line As String In File.ReadAllLines(FileName)
                line = line.Trim
                If line = "" Or line.StartsWith("#") Then Continue For
                Dim f() As String = line.Split(New Char() {";"c, ","c, " "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim p As New MapPoint
                p.ScopeAz = Double.Parse(f(1), CultureInfo.InvariantCulture)
                p.ScopeAlt = Double.Parse(f(2), CultureInfo.InvariantCulture)
                p.DomeAz = Double.Parse(f(3), CultureInfo.InvariantCulture)
                If CInt(Double.Parse(f(0), CultureInfo.InvariantCulture)) = 0 Then
                    PointsNormal.Add(p)
                Else
                    PointsOposite.Add(p)
                End If
            Next
        End Sub

        Public ReadOnly Property NumberOfPoints_Normal As Integer
            Get
                Return PointsNormal.Count
            End Get
        End Property

        Public ReadOnly Property NumberOfPoints_Oposite As Integer
            Get
                Return PointsOposite.Count
            End Get
        End Property

        ''' <summary>
        ''' Makes room for the working sets.
        ''' </summary>
        Public Sub MapPointInitMesh(ByVal nNormal As Integer, ByVal nOposite As Integer)
            ReDim MeshNormal(nNormal - 1)
            ReDim MeshOposite(nOposite - 1)
        End Sub

        ''' <summary>
        ''' Copies the loaded points into the working sets.
        ''' </summary>
        Public Sub TransferToDll()
            PointsNormal.CopyTo(0, MeshNormal, 0, Math.Min(PointsNormal.Count, MeshNormal.Length))
            PointsOposite.CopyTo(0, MeshOposite, 0, Math.Min(PointsOposite.Count, MeshOposite.Length))
        End Sub

        Public Sub MapPointsRelaseMemory()
            MeshNormal = Nothing
            MeshOposite = Nothing
        End Sub

        ''' <summary>
        ''' Dome azimuth (degrees) for the scope position, from the points of the scope's pier side
        ''' that lie within Radius degrees of it on the sky. A point nearer than Accuracy degrees gives
        ''' its dome azimuth as it is; otherwise the azimuths are averaged with weights 1/distance^2, as
        ''' directions, so 350 and 10 average to 0. MapAz and MapAlt are -1 when no point is near; else
        ''' MapAlt is the scope altitude (the map holds no dome altitude).
        ''' </summary>
        Public Sub CalculatePosition(ByVal PierNotEast As Boolean, ByVal ScopeAz As Double, ByVal ScopeAlt As Double, ByVal Accuracy As Double, ByVal Radius As Double,
                                     ByRef MapAz As Double, ByRef MapAlt As Double)
            MapAz = -1
            MapAlt = -1
            Dim mesh() As MapPoint = If(PierNotEast, MeshOposite, MeshNormal)
            If mesh Is Nothing Then Exit Sub

            Dim sumSin As Double = 0
            Dim sumCos As Double = 0
            Dim found As Boolean = False
            For Each p As MapPoint In mesh
                Dim d As Double = AngularDistance(ScopeAz, ScopeAlt, p.ScopeAz, p.ScopeAlt)
                If d > Radius Then Continue For
                If d < Accuracy Then
                    MapAz = p.DomeAz
                    MapAlt = ScopeAlt
                    Exit Sub
                End If
                Dim w As Double = 1.0 / (d * d)
                sumSin += w * Math.Sin(p.DomeAz * Math.PI / 180.0)
                sumCos += w * Math.Cos(p.DomeAz * Math.PI / 180.0)
                found = True
            Next
            If Not found Then Exit Sub

            MapAz = Math.Atan2(sumSin, sumCos) * 180.0 / Math.PI
            If MapAz < 0 Then MapAz += 360.0
            MapAlt = ScopeAlt
        End Sub

        ''' <summary>
        ''' Great-circle distance in degrees between two az/alt positions.
        ''' </summary>
        Private Function AngularDistance(ByVal az1 As Double, ByVal alt1 As Double, ByVal az2 As Double, ByVal alt2 As Double) As Double
            Dim r As Double = Math.PI / 180.0
            Dim c As Double = Math.Sin(alt1 * r) * Math.Sin(alt2 * r) + Math.Cos(alt1 * r) * Math.Cos(alt2 * r) * Math.Cos((az1 - az2) * r)
            Return Math.Acos(Math.Max(-1.0, Math.Min(1.0, c))) / r
        End Function

    End Class

End Namespace
