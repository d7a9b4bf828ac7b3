Partial Class DSFTP
	Inherits System.Windows.Forms.Form

        Private components As System.ComponentModel.IContainer
		Friend WithEvents Button3 As System.Windows.Forms.Button
        Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
		Friend WithEvents Label6 As System.Windows.Forms.Label
		Friend WithEvents Label2 As System.Windows.Forms.Label
		Friend WithEvents Label8 As System.Windows.Forms.Label
		Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents Button2 As System.Windows.Forms.Button
        Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
        Friend WithEvents Button1 As System.Windows.Forms.Button
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents chkSecureFTP As System.Windows.Forms.CheckBox
        Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
        Friend WithEvents ListViewServer As System.Windows.Forms.ListView
        Friend WithEvents txtPassword As System.Windows.Forms.TextBox
        Friend WithEvents txtUserName As System.Windows.Forms.TextBox
        Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
        Friend WithEvents txtLocalPath As System.Windows.Forms.TextBox
        Friend WithEvents txtHost As System.Windows.Forms.TextBox
        Friend WithEvents TextLog As System.Windows.Forms.RichTextBox
        Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
        Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	'Do not modify the following code. You can modify it using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>  Private Sub InitializeComponent()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkSecureFTP = New System.Windows.Forms.CheckBox()
        Me.ListViewServer = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextLog = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLocalPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 142)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 14)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Remote FTP system"
        '
        'chkSecureFTP
        '
        Me.chkSecureFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSecureFTP.Location = New System.Drawing.Point(236, 103)
        Me.chkSecureFTP.Name = "chkSecureFTP"
        Me.chkSecureFTP.Size = New System.Drawing.Size(175, 24)
        Me.chkSecureFTP.TabIndex = 23
        Me.chkSecureFTP.Text = "SecureFTP ( SSL Enable )"
        '
        'ListViewServer
        '
        Me.ListViewServer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListViewServer.ContextMenu = Me.ContextMenu1
        Me.ListViewServer.Location = New System.Drawing.Point(14, 163)
        Me.ListViewServer.Name = "ListViewServer"
        Me.ListViewServer.Size = New System.Drawing.Size(605, 177)
        Me.ListViewServer.TabIndex = 21
        Me.ListViewServer.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "RemoteFolder"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Size"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Date"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Permission"
        Me.ColumnHeader4.Width = 100
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1, Me.MenuItem3})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Open Folder"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "Download File"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Go to Parent Directory"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(504, 91)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(99, 23)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "Logout"
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(498, 26)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 24)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Login"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(310, 54)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(104, 20)
        Me.txtPassword.TabIndex = 18
        Me.txtPassword.Text = "demouser"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(310, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Password"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(166, 54)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(104, 20)
        Me.txtUserName.TabIndex = 16
        Me.txtUserName.Text = "demouser"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(166, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 17)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "UserName"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(22, 54)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(104, 20)
        Me.txtHost.TabIndex = 14
        Me.txtHost.Text = "localhost"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 17)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "FTP Host"
        '
        'TextLog
        '
        Me.TextLog.Location = New System.Drawing.Point(14, 364)
        Me.TextLog.Name = "TextLog"
        Me.TextLog.Size = New System.Drawing.Size(599, 135)
        Me.TextLog.TabIndex = 26
        Me.TextLog.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 347)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 15)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Log Detail"
        '
        'txtLocalPath
        '
        Me.txtLocalPath.Location = New System.Drawing.Point(15, 108)
        Me.txtLocalPath.Name = "txtLocalPath"
        Me.txtLocalPath.ReadOnly = True
        Me.txtLocalPath.Size = New System.Drawing.Size(170, 20)
        Me.txtLocalPath.TabIndex = 31
        Me.txtLocalPath.Text = "C:\"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 19)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Local Folder path"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(501, 61)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(97, 23)
        Me.Button3.TabIndex = 33
        Me.Button3.Text = "Exit"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(16, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(439, 25)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Simple FTP client to test SSL and  Download feature"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(232, 133)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(354, 26)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Right click on the list to download file , open folder , delete file"
        '
        'DSFTP
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(629, 520)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label8, Me.Label6, Me.Button3, Me.Label2, Me.txtLocalPath, Me.Label1, Me.TextLog, Me.Label7, Me.chkSecureFTP, Me.ListViewServer, Me.Button2, Me.Button1, Me.txtPassword, Me.Label5, Me.txtUserName, Me.Label4, Me.txtHost, Me.Label3})
        Me.Name = "DSFTP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DevSolutions FTP sample"
        Me.ResumeLayout(False)

    End Sub

End Class
