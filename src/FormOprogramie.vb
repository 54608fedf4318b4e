''' <summary>
''' About window: the program's name and version, the last licence check and the licence text.
''' </summary>
Public Class FormOprogramie

    Private Sub FormOprogramie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Icon
        LblNazwa.Text = NazwaApl
        LblWersja.Text = "Wersja: " & My.Application.Info.Version.ToString
        TextLicencja.Text = "Ostatnie sprawdzenie licencji:" & vbCrLf & OknoGlowne.LicenseInfo
        TextTrescLicencji.Text = My.Resources.licencja
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.Close()
    End Sub

End Class
