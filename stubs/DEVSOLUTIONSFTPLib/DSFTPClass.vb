' Stand-in for the COM FTP component DEVSOLUTIONSFTPLib.DSFTPClass, which no registry serves.
' It does the FTP work through FluentFTP, with only the members that the form calls. Its licence
' check, UnlockKey, always refuses. SecureFTP = 1 makes the next Login use explicit FTPS (AUTH TLS,
' data connections protected too), and then any server certificate is accepted.
Public Class DSFTPClass

    Public SecureFTP As Integer
    Private client As FtpClient

    Public Function UnlockKey(ByVal key As String) As Integer
        Return 1
    End Function

    ' 0 on success, the server's reply code when it refuses the login. A failure to connect throws.
    Public Function Login(ByVal host As String, ByVal user As String, ByVal password As String) As Integer
        Logout()
        client = New FtpClient(host, user, password, 21)
        If SecureFTP = 1 Then
            client.Config.EncryptionMode = FtpEncryptionMode.Explicit
            client.Config.DataConnectionEncryption = True
            client.Config.ValidateAnyCertificate = True
        End If
        Try
            client.Connect()
        Catch ex As FtpAuthenticationException
            Return CInt(ex.CompletionCode)
        End Try
        Return 0
    End Function

    Public Sub Logout()
        If client IsNot Nothing Then
            client.Dispose()
            client = Nothing
        End If
    End Sub

    ' 0 with dir set from the server's PWD reply; the reply code when the server refuses it.
    Public Function PresentDirectory(ByRef dir As String) As Integer
        Try
            dir = client.GetWorkingDirectory()
        Catch ex As FtpCommandException
            Return CInt(ex.CompletionCode)
        End Try
        Return 0
    End Function

    ' flag is 1 when the server lists in Unix "ls -l" style, else 0.
    Public Function DirectoryListingStyle(ByRef flag As Integer) As Integer
        Dim reply As FtpReply = client.Execute("SYST")
        flag = If(reply.Message.ToUpper().Contains("UNIX"), 1, 0)
        Return Result(reply)
    End Function

    ' command is one command line; the CR LF that ends it is sent once.
    Public Function ExecuteCommand(ByVal command As String) As Integer
        Return Result(client.Execute(command.TrimEnd(ControlChars.Cr, ControlChars.Lf)))
    End Function

    ' listing gets the LIST lines as the server sent them, each ended with CR LF; localFile gets the same text.
    Public Function DirectoryInfo(ByVal remoteDir As String, ByVal localFile As String, ByRef listing As Object) As Integer
        Dim text As String = ""
        For Each item As FtpListItem In client.GetListing(remoteDir, FtpListOption.ForceList)
            text &= item.Input & vbCrLf
        Next
        If Result(client.LastReply) <> 0 Then Return Result(client.LastReply)
        System.IO.File.WriteAllText(localFile, text)
        listing = text
        Return 0
    End Function

    Public Function CurrentWorkingDir(ByVal path As String) As Integer
        Return Result(client.Execute("CWD " & path))
    End Function

    ' 0 when the file is saved at localPath; 1 when the download fails.
    Public Function DownloadFile(ByVal remotePath As String, ByVal localPath As String) As Integer
        Try
            Return If(client.DownloadFile(localPath, remotePath, FtpLocalExists.Overwrite) = FtpStatus.Success, 0, 1)
        Catch ex As FtpException
            Return 1
        End Try
    End Function

    ' 0 for a 2xx reply, else the reply code.
    Private Function Result(ByVal reply As FtpReply) As Integer
        Return If(reply.Code.StartsWith("2"), 0, CInt(reply.Code))
    End Function

End Class
