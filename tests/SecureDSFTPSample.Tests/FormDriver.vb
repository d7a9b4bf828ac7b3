' Drives the form as the program joins it, behind the licence check: New DSFTP() with objFTP set
' to a new component, as DSFTP_Load does. Each message box that a handler shows is kept and answered.
Public Class FormDriver

    Public ReadOnly Form As New DSFTP()
    Public ReadOnly Messages As New List(Of String)
    ' The button that answers a Yes/No question.
    Public Answer As String = "Yes"

    Public Sub New()
        Form.objFTP = New DEVSOLUTIONSFTPLib.DSFTPClass
    End Sub

    ' Runs action; every message box shown meanwhile is kept in Messages and answered.
    Public Sub Answering(ByVal action As Action)
        Using timer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf AnswerBox
            timer.Start()
            action()
        End Using
    End Sub

    ' Calls one of the form's own handlers, such as Button1_Click.
    Public Sub Click(ByVal handler As String)
        Answering(Sub() GetType(DSFTP).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Form, EventArgs.Empty}))
    End Sub

    Public Sub Login(Optional ByVal password As String = "demouser", Optional ByVal ssl As Boolean = False)
        Form.txtPassword.Text = password
        Form.chkSecureFTP.Checked = ssl
        Click("Button1_Click")
    End Sub

    ' Selects the row named name and calls the menu handler.
    Public Sub RightClick(ByVal name As String, ByVal handler As String)
        ' Under Mono a ListView keeps a selection only once its window exists.
        Dim handle As IntPtr = Form.ListViewServer.Handle
        For Each row As ListViewItem In Form.ListViewServer.Items
            row.Selected = (row.Text = name)
        Next
        Click(handler)
    End Sub

    ' The list's rows, each as the columns that the list shows joined by " | ".
    Public Function Rows() As List(Of String)
        Dim result As New List(Of String)
        For Each row As ListViewItem In Form.ListViewServer.Items
            Dim columns As New List(Of String)
            For Each column As ListViewItem.ListViewSubItem In row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(Form.ListViewServer.Columns.Count)
                columns.Add(column.Text)
            Next
            result.Add(String.Join(" | ", columns))
        Next
        Return result
    End Function

    Private Sub AnswerBox(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            ' Mono's message box form holds its text in msgbox_text; other forms have no such field.
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text Is Nothing Then Continue For
            Messages.Add(CStr(text.GetValue(box)))
            For Each button As Button In box.Controls.OfType(Of Button)()
                If button.Text.Replace("&", "") = "OK" OrElse button.Text.Replace("&", "") = Answer Then
                    button.PerformClick()
                    Exit For
                End If
            Next
        Next
    End Sub
End Class
