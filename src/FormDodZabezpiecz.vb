' Modal dialog that asks for a password and, on OK with non-empty text, stores it in Haslo and
' returns OK; Cancel returns Cancel and leaves Haslo as it was.
Option Strict On
Option Explicit On

Public Class FormDodZabezpiecz

    Friend Haslo As String = ""

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Empty input keeps the dialog open, so Haslo is never set to an empty string.
        If TextHaslo.Text = "" Then
            MessageBox.Show( _
            "Nie wprowadzono hasła", "Uwaga", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Haslo = TextHaslo.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub ButtonAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnuluj.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
