' Stand-in for the EnterpriseDT.Net.Ftp library, which no package registry serves: only the
' members TORRATIA calls, handing the FTP work to the FluentFTP package.
Imports FluentFTP

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPConnectMode
        PASV
        ACTIVE
    End Enum

    Public Enum FTPTransferType
        BINARY
    End Enum

    Public Class FTPFile
        Public Name As String
        Public Dir As Boolean
    End Class

    Public Class BytesTransferredEventArgs
        Inherits EventArgs
        Public ByteCount As Long
    End Class

    Public Class FTPClient
        Public RemoteHost As String
        Public ControlPort As Integer = 21
        Public ConnectMode As FTPConnectMode = FTPConnectMode.PASV
        ''' <summary>
        ''' TransferType is never read here and BINARY is its only value, unlike the library, where
        ''' ASCII can be chosen and changes how files are sent.
        ''' </summary>
        Public TransferType As FTPTransferType = FTPTransferType.BINARY
        Public TransferNotifyInterval As Long = 4096
        Public Event BytesTransferred(ByVal sender As Object, ByVal e As BytesTransferredEventArgs)

        Private client As FluentFTP.FtpClient
        Private username As String

        ' The login needs the user and the password, so the connection is made once both are given.
        Public Sub Connect()
            client = New FluentFTP.FtpClient(RemoteHost, ControlPort)
        End Sub

        Public Sub User(ByVal name As String)
            username = name
        End Sub

        Public Sub Password(ByVal pass As String)
            client.Credentials = New System.Net.NetworkCredential(username, pass)
            If ConnectMode = FTPConnectMode.PASV Then
                client.Config.DataConnectionType = FtpDataConnectionType.PASV
            Else
                client.Config.DataConnectionType = FtpDataConnectionType.PORT
            End If
            client.Connect()
        End Sub

        Public Sub ChDir(ByVal path As String)
            client.SetWorkingDirectory(path)
        End Sub

        Public Function Dir(Optional ByVal path As String = "") As String()
            Dim names As New List(Of String)
            For Each item As FtpListItem In client.GetListing(path)
                names.Add(item.Name)
            Next
            Return names.ToArray()
        End Function

        Public Function DirDetails(ByVal path As String) As FTPFile()
            Dim files As New List(Of FTPFile)
            For Each item As FtpListItem In client.GetListing(path)
                files.Add(New FTPFile With {.Name = item.Name, .Dir = item.Type = FtpObjectType.Directory})
            Next
            Return files.ToArray()
        End Function

        Public Sub [Get](ByVal localPath As String, ByVal remoteFile As String)
            Dim status As FtpStatus = client.DownloadFile(localPath, remoteFile, FtpLocalExists.Overwrite, FtpVerify.None, AddressOf progress)
            If status = FtpStatus.Failed Then Throw New IO.IOException("Download of " & remoteFile & " failed")
        End Sub

        Public Sub Put(ByVal localPath As String, ByVal remoteFile As String)
            Dim status As FtpStatus = client.UploadFile(localPath, remoteFile, FtpRemoteExists.Overwrite, False, FtpVerify.None, AddressOf progress)
            If status = FtpStatus.Failed Then Throw New IO.IOException("Upload of " & remoteFile & " failed")
        End Sub

        Public Sub Quit()
            client.Disconnect()
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return client IsNot Nothing AndAlso client.IsConnected
            End Get
        End Property

        ' Raises BytesTransferred each time about TransferNotifyInterval more bytes have moved.
        Private notified As Long
        Private Sub progress(ByVal p As FtpProgress)
            If p.TransferredBytes < notified Then notified = 0
            If p.TransferredBytes - notified >= Math.Max(TransferNotifyInterval, 1) Then
                notified = p.TransferredBytes
                RaiseEvent BytesTransferred(Me, New BytesTransferredEventArgs With {.ByteCount = p.TransferredBytes})
            End If
        End Sub
    End Class

End Namespace
