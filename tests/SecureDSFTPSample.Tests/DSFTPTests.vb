''' <summary>
''' Tests the DSFTP form against the shared FTP server that xUnit injects for the "server"
''' collection, driving each screen action through a new FormDriver. Each test compares the list's
''' rows, the form's log box and the message boxes it answered. Because the server lives for the
''' whole collection, tests take a Mark of its log before an action and read only what LoggedSince
''' returns after it.
''' </summary>
<Collection("server")>
Public Class DSFTPTests

    ''' <summary>
    ''' The one FtpServer of the collection, so its log also holds every earlier test's commands.
    ''' </summary>
    Private ReadOnly server As FtpServer
    ''' <summary>
    ''' xUnit builds a new DSFTPTests for each test, so each test gets a fresh form and an empty
    ''' Messages list.
    ''' </summary>
    Private ReadOnly ftp As New FormDriver()
    ''' <summary>
    ''' The ".." row comes first, then files, then folders. Folders have an empty size column, and
    ''' every date comes from the Stamp that FtpServer sets on its files.
    ''' </summary>
    Private Shared ReadOnly RootRows As String() = {"..", "a.txt | 6 | Jan/10 2020 | -rw-r--r--", "readme.txt | 13 | Jan/10 2020 | -rw-r--r--",
                                                   "pub |  | Jan/10 2020 | drwxr-xr-x", "zeta |  | Jan/10 2020 | drwxr-xr-x"}
    Private Shared ReadOnly PubRows As String() = {"..", "b.txt | 5 | Jan/10 2020 | -rw-r--r--", "docs |  | Jan/10 2020 | drwxr-xr-x"}

    Public Sub New(ByVal server As FtpServer)
        Me.server = server
    End Sub

    <Fact>
    Public Sub StartShowsTheLicenceMessageAndEnds()
        ' The thread fills this and the test reads it only after Join, so no lock is needed.
        Dim messages As List(Of String) = Nothing
        Dim program As New Thread(Sub()
                                      Dim start As New FormDriver()
                                      start.Answering(AddressOf DSFTP.Main)
                                      messages = start.Messages
                                  End Sub)
        ' Windows Forms needs a single-threaded apartment for the form, its timer and its message
        ' boxes.
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        ' Gives Main 30 seconds; if the licence message is not answered and Main does not return,
        ' Join yields False.
        Assert.True(program.Join(30000), "the program did not end")
        Assert.Equal({"Registration key is expired or Invalid"}, messages)
    End Sub

    <Fact>
    Public Sub PlainLoginListsTheRootFilesThenFolders()
        ftp.Login()
        Assert.Equal({"Connected successfuly"}, ftp.Messages)
        Assert.Contains("Current working directory /", ftp.Form.TextLog.Text)
        Assert.Equal(RootRows, ftp.Rows())
    End Sub

    <Fact>
    Public Sub SslLoginListsTheRootOverTls()
        ' Taken before Login so that the AUTH TLS and PROT P checks see only this login's
        ' commands.
        Dim mark As Integer = server.Mark()
        ftp.Login(ssl:=True)
        Assert.Equal({"Connected successfuly"}, ftp.Messages)
        Assert.Equal(RootRows, ftp.Rows())
        Dim commands As String = server.LoggedSince(mark, "<- PROT P")
        Assert.Contains("<- AUTH TLS", commands)
        Assert.Contains("<- PROT P", commands)
    End Sub

    <Fact>
    Public Sub UncheckedSslAfterARefusedSslLoginLogsInPlain()
        Dim mark As Integer = server.Mark()
        ' A wrong password over TLS is refused with 530 after AUTH TLS was sent.
        ftp.Login("wrong", ssl:=True)
        Assert.Contains("<- AUTH TLS", server.LoggedSince(mark, "<- AUTH TLS"))
        mark = server.Mark()
        ftp.Login(ssl:=False)
        Assert.Equal({"Error in login : Error code 530", "Connected successfuly"}, ftp.Messages)
        ' Reading up to "logged in" waits until the plain login has finished before checking that
        ' no TLS was asked for.
        Assert.DoesNotContain("AUTH TLS", server.LoggedSince(mark, "logged in"))
    End Sub

    <Fact>
    Public Sub RefusedLoginsShowTheReplyCodeOrTheError()
        ftp.Login("wrong")
        ' An empty host makes the connection itself fail, which the form reports as "Error  : "
        ' rather than as a reply code.
        ftp.Form.txtHost.Text = ""
        ftp.Login()
        Assert.Equal("Error in login : Error code 530", ftp.Messages(0))
        Assert.StartsWith("Error  : ", ftp.Messages(1))
        Assert.Equal(2, ftp.Messages.Count)
        Assert.False(ftp.Form.connectFlag)
    End Sub

    <Fact>
    Public Sub OpenFolderListsIt()
        ftp.Login()
        ftp.RightClick("pub", "MenuItem2_Click")
        Assert.Equal(PubRows, ftp.Rows())
        Assert.Contains("/pub current working directory", ftp.Form.TextLog.Text)
        ' A folder that the server lets one enter but not list leaves only "..", and the list paints
        ' again: Mono's ListView paints nothing while its updating flag is set.
        ftp.Click("MenuItem3_Click")
        ' Back at the root, this opens zeta so that its locked subfolder becomes a row.
        ftp.RightClick("zeta", "MenuItem2_Click")
        ftp.RightClick("locked", "MenuItem2_Click")
        Assert.Equal({".."}, ftp.Rows())
        ' Reads ListView's private updating field by reflection.
        Assert.False(CBool(GetType(ListView).GetField("updating", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ftp.Form.ListViewServer)))
    End Sub

    <Fact>
    Public Sub GoToParentDirectoryListsEachParent()
        ftp.Login()
        ftp.RightClick("pub", "MenuItem2_Click")
        ftp.RightClick("docs", "MenuItem2_Click")
        Assert.Equal({"..", "c.txt | 7 | Jan/10 2020 | -rw-r--r--"}, ftp.Rows())
        ftp.Click("MenuItem3_Click")
        Assert.Equal(PubRows, ftp.Rows())
        ftp.Click("MenuItem3_Click")
        Assert.Equal(RootRows, ftp.Rows())
        ' Two parent steps from /pub/docs must end at the root path itself.
        Assert.Equal("/", ftp.Form.strFTPCurDir)
    End Sub

    <Fact>
    Public Sub DownloadFileSavesTheServersBytes()
        ' Deleted first so that a file left by an earlier run cannot pass the check.
        Dim saved As String = ftp.Form.txtLocalPath.Text & "a.txt"
        File.Delete(saved)
        ftp.Login()
        ftp.RightClick("a.txt", "MenuItem1_Click")
        Assert.Equal("alpha!", File.ReadAllText(saved))
        Assert.Contains("a.txt file downloaded succesfuly", ftp.Form.TextLog.Text)
        ' ".." is not a file, so the download fails and the form logs it.
        ftp.RightClick("..", "MenuItem1_Click")
        Assert.Contains(".. file download failed", ftp.Form.TextLog.Text)
    End Sub

    <Fact>
    Public Sub ExitAnsweredNoKeepsAllAndYesDisconnects()
        ftp.Login()
        ' AnswerBox clicks the button whose text matches Answer, so the exit question is refused.
        ftp.Answer = "No"
        ftp.Click("Button3_Click")
        Assert.Equal(RootRows, ftp.Rows())
        Assert.True(ftp.Form.connectFlag)
        Dim mark As Integer = server.Mark()
        ftp.Answer = "Yes"
        ftp.Click("Button3_Click")
        ' The exit question appears once for each click, and only the second one disconnects.
        Assert.Equal({"Connected successfuly", "Do you want to disconnect and close ?", "Do you want to disconnect and close ?",
                      "Disconnected successfully"}, ftp.Messages)
        Assert.Empty(ftp.Rows())
        Assert.False(ftp.Form.connectFlag)
        Assert.Contains("<- QUIT", server.LoggedSince(mark, "<- QUIT"))
    End Sub

    <Fact>
    Public Sub SecondLoginAnsweredYesLogsOut()
        ftp.Login()
        Dim mark As Integer = server.Mark()
        ' A second login click while connected asks to disconnect; Answer is still "Yes", so the
        ' form logs out.
        ftp.Click("Button1_Click")
        Assert.Equal("Connection with the server already opened. Do you want to disconnect?", ftp.Messages(1))
        Assert.Contains("Logout successfully", ftp.Form.TextLog.Text)
        Assert.False(ftp.Form.connectFlag)
        Assert.Contains("<- QUIT", server.LoggedSince(mark, "<- QUIT"))
    End Sub
End Class
