''' <summary>
''' Modal question dialog that sizes itself around its message label and reports the pressed button
''' through DialogResult: OK, Yes or No, which closes the form.
''' </summary>
Public Class FormPytanieOUpdate
    Private Sub FormPytanie_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.IconUpdate
        Me.PictureKlucz.Image = SystemIcons.Question.ToBitmap
        ' dopasuj obszar okna
        Me.Height = 2 * LblTresc.Top + LblTresc.Height + Me.Height - Me.CheckNiePytaj.Top
        ' Only ever widens, to the label's right edge plus 20 pixels.
        If Me.Width < LblTresc.Width + LblTresc.Left + 20 Then Me.Width = LblTresc.Width + LblTresc.Left + 20
    End Sub

    Private Sub ButUpdate_Click(sender As System.Object, e As System.EventArgs) Handles ButUpdate.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButInstall_Click(sender As System.Object, e As System.EventArgs) Handles ButInstall.Click
        DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub ButNie_Click(sender As System.Object, e As System.EventArgs) Handles ButNie.Click
        DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class
