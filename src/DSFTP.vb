''' <summary>
''' A Windows Forms FTP browser. On load it creates one FTP component object and unlocks it, and it
''' quits if the unlock does not return 0. The connect button logs in over plain FTP or SSL, reads
''' the server's working directory into strFTPCurDir and fills the server list through
''' RefreshRemoteList, which parses Unix "ls -l" listing lines. Context-menu handlers download the
''' selected file into strLocalPath, open a selected folder, or list the parent folder, each
''' building remote paths from strFTPCurDir. connectFlag records whether a session is open: a second
''' connect click offers to log out, and the close button logs out and exits.
''' </summary>
Public Class DSFTP

        ''' <summary>
        ''' The single FTP component shared by every handler; it exists only after the Load event
        ''' runs.
        ''' </summary>
        Public objFTP As DEVSOLUTIONSFTPLib.DSFTPClass
        ''' <summary>
        ''' True from a successful login until a logout; the connect and close buttons read it.
        ''' </summary>
        Public connectFlag As Boolean
        ''' <summary>
        ''' Remote directory shown in the list. PresentDirectory sets it after login, and
        ''' RefreshRemoteList sets it only when a listing succeeds.
        ''' </summary>
        Public strFTPCurDir As String
        ''' <summary>
        ''' Copied from txtLocalPath on every connect click. Downloads append the file name to it
        ''' directly, so it needs a trailing separator: "C:\tmp" and "a.txt" give "C:\tmpa.txt".
        ''' </summary>
        Public strLocalPath As String

	''' <summary>
	''' Runs the form's message loop on an STA thread, as Windows Forms requires.
	''' </summary>
	<STAThread()>  Shared Sub Main()
		System.Windows.Forms.Application.Run(New DSFTP())
	End Sub

	Public Sub New()
		MyBase.New

		'This call is required by the Windows Form Designer.
		InitializeComponent
	End Sub

    Private Sub DSFTP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.objFTP = New DEVSOLUTIONSFTPLib.DSFTPClass
        Dim intUnLockStatus As Integer
        ' UnlockKey returns 0 on success; any other value shows the message and exits the
        ' application.
        intUnLockStatus = Me.objFTP.UnlockKey("YOUR-LICENSE-KEY")
        If intUnLockStatus <> 0 Then
            MessageBox.Show("Registration key is expired or Invalid", "DevSolutions FTP")
            Application.Exit()
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim intReturn As Integer
        Dim answer As Integer
        Me.Cursor = Cursors.WaitCursor

        Me.strLocalPath = txtLocalPath.Text

        ' disconnect from server if already open.
        If Me.connectFlag = True Then
            answer = MessageBox.Show("Connection with the server already opened. Do you want to disconnect?", "RaltaNexFTP Demo", _
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Answering No falls through to a new login attempt on the same component.
            If answer = System.Windows.Forms.DialogResult.Yes Then
                Me.objFTP.Logout()
                Me.TextLog.SelectionColor = Color.Green
                Me.TextLog.AppendText("Logout successfully" & vbCrLf)
                Me.connectFlag = False
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' Only the login is guarded, so any exception restores the cursor and leaves before the
        ' listing.
        Try
            ' The box's state decides each login: 1 for SSL, 0 for plain FTP.
            If (Me.chkSecureFTP.Checked = True) Then
                Me.objFTP.SecureFTP = 1
            Else
                Me.objFTP.SecureFTP = 0
            End If

            ' Login returns 0 on success; any other value is shown as an error code.
            intReturn = Me.objFTP.Login(Me.txtHost.Text, Me.txtUserName.Text, Me.txtPassword.Text)
            If intReturn = 0 Then

                MessageBox.Show("Connected successfuly")
                Me.TextLog.SelectionColor = Color.Green
                Me.TextLog.AppendText("Connected successfuly" & vbCrLf)
                ' Both controls stay disabled until Button3 enables them again, so the security
                ' mode cannot change during a session.
                Me.Button1.Enabled = False
                Me.chkSecureFTP.Enabled = False
                Me.connectFlag = True
            Else
                MessageBox.Show("Error in login : Error code " & intReturn.ToString)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("Error  : " & ex.Message)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' PresentDirectory writes the server's directory into strFTPCurDir through its argument;
        ' its return value is not checked.
        intReturn = Me.objFTP.PresentDirectory(Me.strFTPCurDir)
        Me.TextLog.SelectionColor = Color.Green
        Me.TextLog.AppendText("Current working directory " & Me.strFTPCurDir & vbCrLf)
        RefreshRemoteList(Me.strFTPCurDir)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists strDir into ListViewServer. Files come first in server order, followed by all folders.
    ''' Size, "month/day time" and permissions are taken from each "ls -l" line.
    ''' </summary>
    Private Sub RefreshRemoteList(ByVal strDir As String)

        Dim intIcon As Integer = 0
        Dim strLine As String
        Dim strFileName As String
        Dim objListing As Object = " "
        Dim intReturn As Integer

        Dim tempLine As String
        Dim holdPoint, holdPoint1, flag As Integer

        Dim strFileType As String
        Dim strDay As String
        Dim strSize As String
        Dim strMonth As String
        Dim strTime As String

        Dim arrDir As System.Collections.Specialized.StringCollection
        Dim arrMonth As System.Collections.Specialized.StringCollection
        Dim arrTime As System.Collections.Specialized.StringCollection
        Dim arrDay As System.Collections.Specialized.StringCollection
        Dim arrFileType As System.Collections.Specialized.StringCollection

        ' flag is filled by DirectoryListingStyle. When it stays 0, SITE DIRSTYLE is sent before
        ' listing, because the parser below reads only ls -l lines.
        flag = 0
        Me.objFTP.DirectoryListingStyle(flag)
        If flag = 0 Then
            Me.objFTP.ExecuteCommand("SITE DIRSTYLE" & vbCrLf)
        End If

        ' On success DirectoryInfo returns 0 and places the listing text in objListing.
        intReturn = Me.objFTP.DirectoryInfo(strDir, "C:\hello123.txt", objListing)

        Me.TextLog.SelectionColor = Color.Blue
        Me.TextLog.AppendText("Listing file/folder list ....." & vbCrLf)

        ' The list and its columns are rebuilt on every call, starting with a ".." row, even when
        ' the listing failed.
        Me.ListViewServer.BeginUpdate()
        Me.ListViewServer.Items.Clear()
        Me.ListViewServer.FullRowSelect = True
        Dim li As ListViewItem = New ListViewItem("..")
        Me.ListViewServer.Items.Add(li)
        Me.ListViewServer.Columns.Clear()
        Me.ListViewServer.Columns.Add("Remote Folder", 120, HorizontalAlignment.Left)
        Me.ListViewServer.Columns.Add("Size", 60, HorizontalAlignment.Right)
        Me.ListViewServer.Columns.Add("Date", 100, HorizontalAlignment.Right)
        Me.ListViewServer.Columns.Add("Permissions", 100, HorizontalAlignment.Left)
        ' On failure only ".." remains, and strFTPCurDir keeps its old value.
        If intReturn <> 0 Then
            Me.ListViewServer.EndUpdate()
            Exit Sub
        End If

        strFileType = ""
        strDay = ""
        strSize = ""
        strMonth = ""
        strTime = ""
        strFileName = ""

        ' Assume ls is "ls -l" format.
        arrDir = New System.Collections.Specialized.StringCollection
        arrMonth = New System.Collections.Specialized.StringCollection
        arrTime = New System.Collections.Specialized.StringCollection
        arrDay = New System.Collections.Specialized.StringCollection
        arrFileType = New System.Collections.Specialized.StringCollection
        tempLine = Convert.ToString(objListing)
        If tempLine <> "" Then
            ' Drops the "total N" header line up to and including its CRLF.
            If tempLine.StartsWith("total") Then
                tempLine = tempLine.Remove(0, tempLine.IndexOf(vbCrLf) + vbCrLf.Length)
            End If

            ' Parses only lines that end with CRLF, so a final line without one is skipped.
            holdPoint = tempLine.IndexOf(vbCrLf)
            While holdPoint <> -1
                strLine = tempLine.Substring(0, holdPoint)

                strFileType = strLine.Substring(0, 10)
                strLine = strLine.Substring(12) ' Skip 1st and 11th.
                strLine = strLine.Trim()

                ' Number
                holdPoint1 = strLine.IndexOf(" ")
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                ' user id
                holdPoint1 = strLine.IndexOf(" ")
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                ' Group
                holdPoint1 = strLine.IndexOf(" ")
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                'Size
                holdPoint1 = strLine.IndexOf(" ")
                strSize = strLine.Substring(0, holdPoint1)
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                ' Date.
                holdPoint1 = strLine.IndexOf(" ")
                strMonth = strLine.Substring(0, holdPoint1)
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                holdPoint1 = strLine.IndexOf(" ")
                strDay = strLine.Substring(0, holdPoint1)
                strLine = strLine.Substring(holdPoint1 + 1)
                strLine = strLine.Trim()

                holdPoint1 = strLine.IndexOf(" ")
                ' If no space follows the time or year field, the line has no name and strFileName
                ' becomes empty.
                If holdPoint1 = -1 Then
                    strTime = strLine
                    strLine = ""
                Else
                    strTime = strLine.Substring(0, holdPoint1)
                    strLine = strLine.Substring(holdPoint1 + 1)
                    strLine = strLine.Trim()
                End If

                strFileName = strLine

                ' Folder fields go into parallel collections at the same index, so they can be
                ' added after all the files.
                If strFileType.Chars(0) = "d"c Then
                    arrDir.Add(strFileName)
                    arrMonth.Add(strMonth)
                    arrDay.Add(strDay)
                    arrTime.Add(strTime)
                    arrFileType.Add(strFileType)
                Else
                    ' Example: "-rw-r--r--   1 user group   1234 Jan 10 12:00 a.txt" gives the row
                    ' a.txt | 1234 | Jan/10 12:00 | -rw-r--r--. strTime holds the time or year.
                    ' strFileName keeps the whole rest of the line, so names with spaces survive.
                    Me.ListViewServer.Items.Add(New ListViewItem(New String() {strFileName, strSize, strMonth & "/" & strDay & " " & strTime, strFileType, Nothing}, intIcon))
                End If
                tempLine = tempLine.Substring(holdPoint + vbCrLf.Length)
                holdPoint = tempLine.IndexOf(vbCrLf)
            End While


            ' intReturn is 0 here, because a nonzero value left earlier, and it is reused as the
            ' index into the folder collections. Folder rows get an empty size.
            While intReturn < arrDir.Count
                Me.ListViewServer.Items.Add(New ListViewItem(New String() {arrDir(intReturn).ToString, "", arrMonth(intReturn) & "/" & arrDay(intReturn) & " " & arrTime(intReturn), arrFileType(intReturn), Nothing}, intIcon))
                intReturn = intReturn + 1
            End While
        End If

        Me.ListViewServer.EndUpdate()
        ' Reached only after a successful listing, which is how MenuItem3's parent listing becomes
        ' the current directory.
        Me.strFTPCurDir = strDir
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    ''' <summary>
    ''' Downloads the first selected row into strLocalPath; a rejected name is logged as a failure
    ''' and nothing is sent.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim strFileName As String
        Dim intReturn As Integer

        If Me.ListViewServer.SelectedItems.Count > 0 Then
            strFileName = Me.ListViewServer.SelectedItems(0).Text
            If Not IsPlainFileName(strFileName) Then
                AppendStatus(strFileName & " file download failed" & vbCrLf)
                Exit Sub
            End If
            ' For example, strFTPCurDir "/pub" and name "a.txt" give the remote path "/pub/a.txt",
            ' and the local path is strLocalPath followed by "a.txt".
            intReturn = Me.objFTP.DownloadFile(Me.strFTPCurDir & "/" & strFileName, Me.strLocalPath & strFileName)
            If intReturn = 0 Then
                AppendStatus(strFileName & " file downloaded succesfuly" & vbCrLf)
            Else
                AppendStatus(strFileName & " file download failed" & vbCrLf)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rejects Nothing, "." and "..", and any name holding a character invalid in a local file
    ''' name, such as "/" or "\".
    ''' </summary>
    Private Function IsPlainFileName(ByVal strName As String) As Boolean
        If strName Is Nothing OrElse strName = "." OrElse strName = ".." Then
            Return False
        End If
        Return strName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) = -1
    End Function

    ''' <summary>
    ''' Writes in blue, then always adds a CRLF, so callers that end with vbCrLf leave a blank line;
    ''' it then scrolls to the end.
    ''' </summary>
    Private Sub AppendStatus(ByVal strText As String)
        Me.TextLog.SelectionColor = Color.Blue

        If strText <> String.Empty Then
            Me.TextLog.AppendText(strText)
        End If
        Me.TextLog.AppendText(vbCrLf)
        Me.TextLog.SelectionStart = Me.TextLog.TextLength
        Me.TextLog.ScrollToCaret()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim strFileName As String
        Dim intReturn As Integer
        Dim strFullPth As String

        If Me.ListViewServer.SelectedItems.Count > 0 Then
            strFileName = Me.ListViewServer.SelectedItems(0).Text
            ' This test holds only when the first "/" is the last character, as in the root: "/"
            ' gives "/docs", while "/pub" gives "/pub/docs".
            If Me.strFTPCurDir.IndexOf("/") = Me.strFTPCurDir.Length - 1 Then
                strFullPth = Me.strFTPCurDir & strFileName
            Else
                strFullPth = Me.strFTPCurDir & "/" & strFileName
            End If

            ' CurrentWorkingDir returns 0 when the server accepts the path; only then are
            ' strFTPCurDir and the list updated.
            intReturn = Me.objFTP.CurrentWorkingDir(strFullPth)
            If intReturn = 0 Then
                Me.strFTPCurDir = strFullPth
                RefreshRemoteList(Me.strFTPCurDir)
                AppendStatus(Me.strFTPCurDir & " current working directory" & vbCrLf)
            Else
                AppendStatus(strFileName & " file download failed" & vbCrLf)
            End If
        End If
    End Sub

    'Go to parent directory
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' The parent is found by text alone: "/pub/docs" gives "/pub", "/pub" gives "/" (last
        ' slash at 0), and a path with no slash gives "".
        Dim intLastSlash As Integer
        Dim strParentDir As String

        strParentDir = Me.strFTPCurDir
        intLastSlash = strParentDir.LastIndexOf("/")
        If intLastSlash = 0 Then
            strParentDir = strParentDir.Substring(0, 1)
        ElseIf intLastSlash <> -1 Then
            strParentDir = strParentDir.Substring(0, intLastSlash)
        Else
            strParentDir = ""
        End If

        Me.Cursor = Cursors.AppStarting
        AppendStatus("Changing to parent directory" & vbCrLf)
        ' No directory change is sent to the server; the parent is only listed, and
        ' RefreshRemoteList stores it on success.
        RefreshRemoteList(strParentDir)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If MessageBox.Show("Do you want to disconnect and close ?", "DevSolutions FTP Demo", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' Logout is called whether or not a session is open; the confirmation appears only
            ' when connectFlag is set.
            Me.objFTP.Logout()
            Me.ListViewServer.Items.Clear()
            Me.Button1.Enabled = True
            Me.chkSecureFTP.Enabled = True
            If Me.connectFlag = True Then
                MessageBox.Show("Disconnected successfully")
                Me.connectFlag = False

            End If
            Application.Exit()
        End If
    End Sub

End Class
