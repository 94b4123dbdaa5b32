' Stand-in for EnterpriseDT.Net.Ftp, an FTP client library that no registry serves here: the
' members eDoc calls, handing the protocol on to FluentFTP.
Imports System.IO
Imports FluentFTP

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPConnectMode
        ACTIVE
        PASV
    End Enum

    Public Enum FTPTransferType
        BINARY
    End Enum

    Public Class BytesTransferredEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The bytes of the current file sent so far.
        ''' </summary>
        Public ReadOnly Property ByteCount As Long

        Public Sub New(ByVal ByteCount As Long)
            Me.ByteCount = ByteCount
        End Sub
    End Class

    Public Class FTPConnection
        Public Event BytesTransferred As EventHandler(Of BytesTransferredEventArgs)

        Public Property ServerAddress As String
        Public Property ConnectMode As FTPConnectMode
        Public Property UserName As String
        Public Property Password As String
        Public Property TransferType As FTPTransferType

        Private Client As FtpClient
        Private Transferring As Boolean = False
        Private Canceled As Boolean = False

        ''' <summary>
        ''' Connects to port 21 of ServerAddress; FluentFTP logs in with UserName and Password as it
        ''' connects.
        ''' </summary>
        Public Sub Connect()
            Client = New FtpClient(ServerAddress, UserName, Password)
            If ConnectMode = FTPConnectMode.PASV Then
                Client.Config.DataConnectionType = FtpDataConnectionType.PASV
            Else
                Client.Config.DataConnectionType = FtpDataConnectionType.PORT
            End If
            Client.Connect()
        End Sub

        ''' <summary>
        ''' Connect has logged in already.
        ''' </summary>
        Public Sub Login()
        End Sub

        Public Sub ChangeWorkingDirectory(ByVal Directory As String)
            Client.SetWorkingDirectory(Directory)
        End Sub

        Public Sub DeleteFile(ByVal RemoteFile As String)
            Client.DeleteFile(RemoteFile)
        End Sub

        Public Sub RenameFile(ByVal FromName As String, ByVal ToName As String)
            Client.Rename(FromName, ToName)
        End Sub

        Public ReadOnly Property IsTransferring As Boolean
            Get
                Return Transferring
            End Get
        End Property

        ''' <summary>
        ''' Stops the running upload after the chunk it is sending.
        ''' </summary>
        Public Sub CancelTransfer()
            Canceled = True
        End Sub

        ''' <summary>
        ''' Sends LocalFile as RemoteFile in binary, raising BytesTransferred after each chunk.
        ''' </summary>
        Public Sub UploadFile(ByVal LocalFile As String, ByVal RemoteFile As String)
            Canceled = False
            Using Source As FileStream = File.OpenRead(LocalFile), Target As Stream = Client.OpenWrite(RemoteFile, FtpDataType.Binary, False)
                Transferring = True
                Try
                    Dim Buffer(65535) As Byte
                    Dim Sent As Long = 0
                    Dim Count As Integer = Source.Read(Buffer, 0, Buffer.Length)
                    While Count > 0 AndAlso Not Canceled
                        Target.Write(Buffer, 0, Count)
                        Sent += Count
                        RaiseEvent BytesTransferred(Me, New BytesTransferredEventArgs(Sent))
                        Count = Source.Read(Buffer, 0, Buffer.Length)
                    End While
                Finally
                    Transferring = False
                End Try
            End Using
            Client.GetReply()
        End Sub

        Public Sub Close()
            Client.Disconnect()
        End Sub
    End Class
End Namespace
