' Starts tests/ftpserver.py over a folder of known files and folders, and keeps what it logs.
Public Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' A fixed time for every entry, so that the listing dates in the expected rows never change.
    ''' </summary>
    Private Shared ReadOnly Stamp As New DateTime(2020, 1, 10, 12, 0, 0, DateTimeKind.Utc)
    Private ReadOnly server As Process
    Private ReadOnly log As New StringBuilder()

    Public Sub New()
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(root)
        ' "name=text" writes a file and a trailing "/" makes a folder. Each folder is listed
        ' before the files inside it, because File.WriteAllText needs the parent to exist.
        For Each entry As String In {"a.txt=alpha!", "pub/", "readme.txt=read me first", "zeta/", "zeta/locked/", "pub/b.txt=bravo", "pub/docs/", "pub/docs/c.txt=charlie"}
            Dim parts As String() = entry.Split("="c)
            Dim full As String = Path.Combine(root, parts(0))
            If parts.Length = 1 Then Directory.CreateDirectory(full) Else File.WriteAllText(full, parts(1))
        Next
        ' Stamped only after all writes, since adding an entry to a folder changes the folder's
        ' own time.
        For Each entry As String In Directory.GetFileSystemEntries(root, "*", SearchOption.AllDirectories)
            File.SetLastWriteTimeUtc(entry, Stamp)
        Next
        server = New Process()
        ' The script is run from the test output folder, and only standard error is read as the
        ' log.
        server.StartInfo = New ProcessStartInfo("/usr/bin/python3", "ftpserver.py " & root) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        AddHandler server.ErrorDataReceived, AddressOf Logged
        server.Start()
        server.BeginErrorReadLine()
        ' Waits up to 100 × 100 ms for port 21 to accept a connection; if it never does, the
        ' constructor ends anyway.
        For attempt As Integer = 1 To 100
            Try
                Using New TcpClient("localhost", 21)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Private Sub Logged(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        ' ErrorDataReceived runs on another thread, so every read and write of log is locked.
        SyncLock log
            log.AppendLine(e.Data)
        End SyncLock
    End Sub

    ' Where the server's log ends now, to read what it logs after.
    Public Function Mark() As Integer
        SyncLock log
            Return log.Length
        End SyncLock
    End Function

    ' What the server logged after mark, once it has logged text there, or after 10 seconds.
    Public Function LoggedSince(ByVal mark As Integer, ByVal text As String) As String
        Dim since As String = ""
        For attempt As Integer = 1 To 100
            SyncLock log
                ' Copies the text after mark each time. After 100 tries it returns what it has, so
                ' the caller's Contains check fails.
                since = log.ToString(mark, log.Length - mark)
            End SyncLock
            If since.Contains(text) Then Exit For
            Thread.Sleep(100)
        Next
        Return since
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub
End Class

''' <summary>
''' Binds the "server" collection to one FtpServer, made before its first test and disposed after
''' its last.
''' </summary>
<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of FtpServer)
End Class
