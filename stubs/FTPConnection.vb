' Stand-in for edtFTPnet's EnterpriseDT.Net.Ftp.FTPConnection: the FTP client Dome_TopLevel_Command.RelaysFtp.vb uses, doing
' real transfers through the framework's FtpWebRequest (port 21, passive mode).
Imports System.Net

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPTransferType
        ASCII
        BINARY
    End Enum

    Public Class FTPConnection
        Public Property ServerAddress As String
        Public Property UserName As String
        Public Property Password As String
        Public Property TransferType As FTPTransferType = FTPTransferType.BINARY

        ' Logs in once to check the server and the account; each later call is its own request.
        Public Sub Connect()
            Run(Request("/", WebRequestMethods.Ftp.PrintWorkingDirectory))
        End Sub

        ''' <summary>
        ''' Does nothing, since every request logs in and ends on its own; edtFTPnet's Close ends
        ''' the session that Connect opened.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub DeleteFile(ByVal remoteFile As String)
            Run(Request(remoteFile, WebRequestMethods.Ftp.DeleteFile))
        End Sub

        Public Sub RenameFile(ByVal from As String, ByVal [to] As String)
            Dim req = Request(from, WebRequestMethods.Ftp.Rename)
            req.RenameTo = [to]
            Run(req)
        End Sub

        Public Sub UploadFile(ByVal localPath As String, ByVal remoteFile As String)
            Dim req = Request(remoteFile, WebRequestMethods.Ftp.UploadFile)
            Dim data = File.ReadAllBytes(localPath)
            req.ContentLength = data.Length
            Using s = req.GetRequestStream()
                s.Write(data, 0, data.Length)
            End Using
            Run(req)
        End Sub

        Public Sub DownloadFile(ByVal localPath As String, ByVal remoteFile As String)
            Using resp = GetResponse(Request(remoteFile, WebRequestMethods.Ftp.DownloadFile)), s = resp.GetResponseStream(), f = File.Create(localPath)
                s.CopyTo(f)
            End Using
        End Sub

        Private Function Request(ByVal remotePath As String, ByVal method As String) As FtpWebRequest
            Dim req = CType(WebRequest.Create(New Uri("ftp://" & ServerAddress & "/" & remotePath.TrimStart("/"c))), FtpWebRequest)
            req.Method = method
            req.Credentials = New NetworkCredential(UserName, Password)
            req.UseBinary = (TransferType = FTPTransferType.BINARY)
            req.KeepAlive = False
            Return req
        End Function

        Private Shared Function GetResponse(ByVal req As FtpWebRequest) As FtpWebResponse
            Return CType(req.GetResponse(), FtpWebResponse)
        End Function

        Private Shared Sub Run(ByVal req As FtpWebRequest)
            GetResponse(req).Close()
        End Sub
    End Class

End Namespace
