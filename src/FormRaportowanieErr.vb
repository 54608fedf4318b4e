' Edits and tests the settings for sending error reports by email. On load, each control is filled
' from a stored parameter in the "Raportowanie błędów przez e-mail" section, with a default for
' any missing key. OK writes the same keys back and closes the form, and Cancel closes it without
' writing anything. The test button sends one plain-text message built from the current, possibly
' unsaved, field values and from customer data read from the "Dane klienta" section. A key string
' must match exactly between the load and save handlers, or the saved value will never be read
' back.
Imports System.Net.Mail
Imports System.Net

Public Class FormRaportowanieErr

    Private Sub FormRaportowanieErr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Icon = My.Resources.IconPoczta


        ' Recipient addresses are kept as the raw text typed by the user. Splitting them into
        ' separate addresses happens only when a message is built.
        TextAdresyEmail.Text = OdczytParam("Raportowanie błędów przez e-mail", "Adresy email", "")

        ' Only the exact text "False" clears a checkbox. A missing key returns the default "True",
        ' and any other text does the same as "True": the checkbox keeps its designer state.
        If OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z bazą danych", "True") = "False" Then
            CheckBladPolaczeniaZbaza.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Błąd pobierania licencji", "True") = "False" Then
            CheckBladPoberaniaLicencji.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Informacja o zbliżającym się końcu licencji", "True") = "False" Then
            CheckBliskiKoniecLicencji.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera", "True") = "False" Then
            CheckBrakLicencji.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z serwerem ProfitCard", "True") = "False" Then
            CheckBladPolaczeniaProfitCard.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Blokująca odpowiedź serwera ProfitCard", "True") = "False" Then
            CheckBlokujacaOdpowiedzProfitCard.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Nie przybywa paragonów", "True") = "False" Then
            CheckNiePrzybywaParagonow.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Brak konfiguracji", "True") = "False" Then
            CheckBrakKonfiguracji.Checked = False
        End If
        If OdczytParam("Raportowanie błędów przez e-mail", "Błędy inne", "True") = "False" Then
            CheckBledyInne.Checked = False
        End If

        Try
            ' The stored text is converted implicitly to Decimal. Non-numeric text such as "abc",
            ' or a number outside the control's Minimum/Maximum, throws, and the catch falls back
            ' to 3.
            NumericUpDownBladPolaczeniaZbaza.Value = OdczytParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z bazą danych", "3")
        Catch ex As Exception
            NumericUpDownBladPolaczeniaZbaza.Value = 3
        End Try
        Try
            NumericUpDownBladPolaczeniaProfitCard.Value = OdczytParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z serwerem ProfitCard", "3")
        Catch ex As Exception
            NumericUpDownBladPolaczeniaProfitCard.Value = 3
        End Try
        Try
            NumericUpDownNiePrzybywaParagonow.Value = OdczytParam("Raportowanie błędów przez e-mail", "Ilość dni w których nie przybywa paragonów", "3")
        Catch ex As Exception
            NumericUpDownNiePrzybywaParagonow.Value = 3
        End Try


        TextEmailAdresSmtp.Text = OdczytParam("Raportowanie błędów przez e-mail", "Adres serwera SMTP", "smtp.")
        TextEmailPortSmtp.Text = OdczytParam("Raportowanie błędów przez e-mail", "Port serwera SMTP", "25")
        TextEmailLogin.Text = OdczytParam("Raportowanie błędów przez e-mail", "Nazwa użytkownika", "")
        TextEMailNazwa.Text = OdczytParam("Raportowanie błędów przez e-mail", "Nazwa wyświetlana", "CALVINEX Transfer (Sklep nr ___)")
        Try
            ' The stored password is decrypted before display. Any failure is swallowed, so the
            ' form still opens and the password box keeps its previous text.
            TextEmailHaslo.Text = Odszyfruj(OdczytParam("Raportowanie błędów przez e-mail", "Hasło użytkownika", ""))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButEmailTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEmailTest.Click

        Try
            ' An entry made only of whitespace counts as empty and goes to the "enter addresses"
            ' message below.
            If TextAdresyEmail.Text.Trim.Length > 0 Then
                Dim AdresyOdbiorcow() As String
                AdresyOdbiorcow = TextAdresyEmail.Text.Trim.Replace(" ", "").Replace(Chr(13), ";").Replace(Chr(10), ";").Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                'DANE KLIENTA
                Dim NazwaFirmy As String = OdczytParam("Dane klienta", "Nazwa firmy", "")
                Dim Adres As String = OdczytParam("Dane klienta", "Adres", "")
                Dim NazwaSklepu As String = OdczytParam("Dane klienta", "Nazwa sklepu", "")
                Dim AdresSklepu As String = OdczytParam("Dane klienta", "Adres sklepu", "")
                Dim Telefon As String = OdczytParam("Dane klienta", "telefon do sklepu", "")
                Dim Email As String = OdczytParam("Dane klienta", "e-mail", "")
                ' Blank customer fields are replaced with placeholder text, so every heading in
                ' the message body still has a value under it.
                If NazwaFirmy = "" Then NazwaFirmy = "(nie wprowadzona)"
                If Adres = "" Then Adres = "(nie wprowadzony)"
                If NazwaSklepu = "" Then NazwaSklepu = "(nie wprowadzona)"
                If AdresSklepu = "" Then AdresSklepu = "(nie wprowadzony)"
                If Telefon = "" Then Telefon = "(nie wprowadzony)"
                If Email = "" Then Email = "(nie wprowadzony)"

                Dim SMTP As New SmtpClient
                ' The credentials, port and host come from the text boxes rather than from stored
                ' parameters. This lets the user test settings before pressing OK.
                SMTP.Credentials = New System.Net.NetworkCredential(TextEmailLogin.Text, TextEmailHaslo.Text)
                ' The port text is converted implicitly to Integer. Non-numeric text throws here
                ' and ends up in the warning shown by the outer Catch.
                SMTP.Port = TextEmailPortSmtp.Text
                SMTP.Host = TextEmailAdresSmtp.Text

                Dim email_wiad As New MailMessage
                ' The login doubles as the sender address. If it is not a valid email address,
                ' MailAddress throws and nothing is sent.
                email_wiad.From = New MailAddress(TextEmailLogin.Text, TextEMailNazwa.Text) 'Wysyłający

                For Each AdresOdbiorcy As String In AdresyOdbiorcow
                    ' Each recipient is parsed separately. One malformed address throws and
                    ' cancels the whole message, not just that recipient.
                    email_wiad.To.Add(New MailAddress(AdresOdbiorcy.Trim)) 'Adres docelowy
                Next

                email_wiad.Subject = "Wiadomość testowa"
                email_wiad.IsBodyHtml = False
                ' Lines are joined with vbCrLf and IsBodyHtml is False. The body therefore arrives
                ' as plain text, with a blank line between the sections.
                email_wiad.Body = "Wiadomość testowa z programu CALVINEX Transfer" & vbCrLf & vbCrLf & _
                                  "Nazwa firmy:" & vbCrLf & NazwaFirmy & vbCrLf & vbCrLf & _
                                  "Adres firmy:" & vbCrLf & Adres & vbCrLf & vbCrLf & _
                                  "Numer sklepu i nazwa:" & vbCrLf & NazwaSklepu & vbCrLf & vbCrLf & _
                                  "Adres sklepu:" & vbCrLf & AdresSklepu & vbCrLf & vbCrLf & _
                                  "Telefon do sklepu:" & vbCrLf & Telefon & vbCrLf & vbCrLf & _
                                  "Email:" & vbCrLf & Email

                'WYSŁANIE MAILA
                SMTP.Send(email_wiad)
                SMTP.Dispose()
                ' Success is reported only after Send returns without an exception.
                MessageBox.Show("Wiadomość testowa wysłana", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Podaj adresy email do których ma być wysyłana wiadomość.", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Every failure in building or sending the message ends here, including conversion,
            ' address-format and SMTP errors, and is shown with its exception text.
            MessageBox.Show("Wiadomość testowa nie została wysłana" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

        ' The address list is saved exactly as typed, line breaks included. The same split used by
        ' the test button turns it into recipients.
        ZapiszParam("Raportowanie błędów przez e-mail", "Adresy email", TextAdresyEmail.Text)

        ' Each checkbox state is passed as a Boolean. The load handler treats only the text
        ' "False" as unchecked.
        ZapiszParam("Raportowanie błędów przez e-mail", "Błąd połączenia z bazą danych", CheckBladPolaczeniaZbaza.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Błąd pobierania licencji", CheckBladPoberaniaLicencji.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Informacja o zbliżającym się końcu licencji", CheckBliskiKoniecLicencji.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera", CheckBrakLicencji.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Błąd połączenia z serwerem ProfitCard", CheckBladPolaczeniaProfitCard.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Blokująca odpowiedź serwera ProfitCard", CheckBlokujacaOdpowiedzProfitCard.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Nie przybywa paragonów", CheckNiePrzybywaParagonow.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Brak konfiguracji", CheckBrakKonfiguracji.Checked)
        ZapiszParam("Raportowanie błędów przez e-mail", "Błędy inne", CheckBledyInne.Checked)

        ' The Decimal values are stored here and converted back to Decimal on load. If that
        ' conversion fails, the load handler falls back to 3.
        ZapiszParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z bazą danych", NumericUpDownBladPolaczeniaZbaza.Value)
        ZapiszParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z serwerem ProfitCard", NumericUpDownBladPolaczeniaProfitCard.Value)
        ZapiszParam("Raportowanie błędów przez e-mail", "Ilość dni w których nie przybywa paragonów", NumericUpDownNiePrzybywaParagonow.Value)

        ZapiszParam("Raportowanie błędów przez e-mail", "Adres serwera SMTP", TextEmailAdresSmtp.Text)
        ZapiszParam("Raportowanie błędów przez e-mail", "Port serwera SMTP", TextEmailPortSmtp.Text)
        ZapiszParam("Raportowanie błędów przez e-mail", "Nazwa użytkownika", TextEmailLogin.Text)
        ZapiszParam("Raportowanie błędów przez e-mail", "Nazwa wyświetlana", TextEMailNazwa.Text)
        Try
            ' The password is encrypted before storage. If encryption throws, the old stored
            ' password stays in place, the other settings are already saved, and the form still
            ' closes.
            ZapiszParam("Raportowanie błędów przez e-mail", "Hasło użytkownika", Zaszyfruj(TextEmailHaslo.Text))
        Catch ex As Exception

        End Try

        ' The form closes only after every parameter above has been written.
        Me.Close()
    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        ' Closing without calling ZapiszParam discards all edits. The next load shows the stored
        ' values again.
        Me.Close()
    End Sub
End Class
