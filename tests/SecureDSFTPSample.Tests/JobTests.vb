Imports System.Threading

<Collection("server")>
Public Class JobTests

    Private ReadOnly server As FtpServer
    Private ReadOnly ftp As FormDriver

    Public Sub New(ByVal server As FtpServer)
        Me.server = server
        ftp = New FormDriver()
    End Sub

    <Fact>
    Public Sub PlainLoginListsTheRootFilesThenFolders()
        ftp.Login()
        Assert.Equal({"Connected successfuly"}, ftp.Messages)
        Assert.Contains("Current working directory /", ftp.Form.TextLog.Text)
        Assert.Equal({"..", "a.txt | 6 | Jan/10 2020 | -rw-r--r--", "readme.txt | 13 | Jan/10 2020 | -rw-r--r--",
                      "pub |  | Jan/10 2020 | drwxr-xr-x", "zeta |  | Jan/10 2020 | drwxr-xr-x"}, ftp.Rows())
    End Sub
End Class
