' Stand-in for MaxIm DL, the camera program reached late-bound through CreateObject("MaxIm.CCDCamera")
' and CreateObject("MaxIm.Application"). An in-memory camera that runs one light exposure after another
' (ExposureSeconds each); the current document is the last finished image, so its DATE-OBS moves on
' with each exposure, and SaveFile writes that image.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace MaxIm

    Friend Module Camera
        Friend Const ExposureSeconds As Integer = 30

        ' Start (UTC) of the last exposure that has finished.
        Friend Function LastImageStart() As Date
            Dim now As Date = Date.UtcNow
            Dim started As Date = now.Date.AddSeconds(Math.Floor(now.TimeOfDay.TotalSeconds / ExposureSeconds) * ExposureSeconds)
            Return started.AddSeconds(-ExposureSeconds)
        End Function
    End Module

    <ProgId("MaxIm.CCDCamera")>
    Public Class CCDCamera
        Private Shared sLinked As Boolean
        Private Shared sFilter As Short = 0
        Private Shared ReadOnly sFilterNames As String() = {"Luminance", "Red", "Green", "Blue", "H-alpha"}

        Public Property LinkEnabled As Boolean
            Get
                Return sLinked
            End Get
            Set(ByVal value As Boolean)
                sLinked = value
            End Set
        End Property

        Public ReadOnly Property Filter As Short
            Get
                Return sFilter
            End Get
        End Property

        Public ReadOnly Property FilterNames As String()
            Get
                Return sFilterNames
            End Get
        End Property

        ' Sensor temperature (°C): cooled while linked.
        Public ReadOnly Property Temperature As Double
            Get
                Return If(sLinked, -15.0, 20.0)
            End Get
        End Property

        ' 0 = not connected, 3 = exposing a light image.
        Public ReadOnly Property CameraStatus As Short
            Get
                Return If(sLinked, 3S, 0S)
            End Get
        End Property
    End Class

    <ProgId("MaxIm.Application")>
    Public Class Application
        Public ReadOnly Property Documents As ArrayList
            Get
                Return New ArrayList From {CurrentDocument}
            End Get
        End Property

        Public ReadOnly Property CurrentDocument As Document
            Get
                Return New Document(LastImageStart())
            End Get
        End Property
    End Class

    Public Class Document
        Private ReadOnly mDateObs As Date

        Friend Sub New(ByVal dateObs As Date)
            mDateObs = dateObs
        End Sub

        Public Function GetFITSKey(ByVal Key As String) As String
            If Key = "DATE-OBS" Then Return mDateObs.ToString("yyyy-MM-ddTHH:mm:ss")
            Return Nothing
        End Function

        ' FileType 6 = JPEG; Quality 1-100. The picture is a star field made from the exposure time.
        Public Sub SaveFile(ByVal Filename As String, ByVal FileType As Short, ByVal AutoStretch As Boolean, ByVal Quality As Short)
            Dim rnd As New Random(CInt(mDateObs.Ticks \ TimeSpan.TicksPerSecond Mod Integer.MaxValue))
            Using bmp As New Bitmap(640, 480), g = Graphics.FromImage(bmp)
                g.Clear(Color.Black)
                For i = 1 To 200
                    Dim size = CSng(rnd.NextDouble() * 3 + 1)
                    g.FillEllipse(Brushes.White, CSng(rnd.Next(640)), CSng(rnd.Next(480)), size, size)
                Next
                g.DrawString("DATE-OBS " & GetFITSKey("DATE-OBS"), SystemFonts.DefaultFont, Brushes.Gray, 4, 4)
                Dim jpeg = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                Dim params As New EncoderParameters(1)
                params.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, CLng(Quality))
                bmp.Save(Filename, jpeg, params)
            End Using
        End Sub
    End Class

End Namespace
