Public Class FormLog

    Private Sub FormLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the user's close keeps this instance undisposed, so it can be shown again later;
        ' an application exit or a Windows shutdown closes it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Private Sub FormLog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Icon
    End Sub

    Private Sub ButZamknij_Click(sender As System.Object, e As System.EventArgs) Handles ButZamknij.Click
        Hide()
    End Sub

    Private Sub ButOtwFolder_Click(sender As System.Object, e As System.EventArgs) Handles ButOtwFolder.Click
        Try
            ' Starting a folder path opens it in the Windows shell.
            Process.Start(Application.LocalUserAppDataPath)
        Catch ex As Exception

        End Try
    End Sub
End Class
