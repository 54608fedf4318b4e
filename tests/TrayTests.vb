''' <summary>The tray actions, the password window and the settings windows opened from the tray (jobs 2-7, 16, 21-25).</summary>
Public Class TrayTests

    ''' <summary>The program started in the tray with its settings stored, so no window asks at start.</summary>
    Private Shared Function Tray() As FormMain
        ' Only the update choice and a single database are stored. The server settings stay unset,
        ' which the missing-configuration test depends on.
        Wyczysc()
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", "hipermarket_test")
        Dim Glowne As New FormMain
        Glowne.Show()
        Return Glowne
    End Function

    <Fact>
    Public Sub OknoStanuPojawiaSiePrzypinaIChowa()
        Dim Glowne As FormMain = Tray()
        Try
            ' A left click only starts TimerPokaz. Opacity rises above 0 on its later ticks, so
            ' the next line waits for that.
            Wywolaj(Glowne, "IkonaTray_MouseClick", Glowne.IkonaTray, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(Glowne.TimerPokaz.Enabled)
            Czekaj(Function() Glowne.Opacity > 0)
            ' A double-click pins it: on screen with its close picture, and no fading while the messages go on.
            Wywolaj(Glowne, "IkonaTray_MouseDoubleClick", Glowne.IkonaTray, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            ' Czekaj is given a condition that never holds, so it is used as a 7-second pause
            ' during which an unpinned window could have faded.
            Czekaj(Function() False, 7)
            Assert.Equal(1.0, Glowne.Opacity)
            Assert.True(Glowne.ShowInTaskbar)
            Assert.True(Glowne.PictureZamknij.Visible)
            ' A left edge within the working area's width means the window is on screen, not moved
            ' out to the right.
            Assert.True(Glowne.Left < Screen.PrimaryScreen.WorkingArea.Width)
            Assert.Equal("Ukryj stan operacji", Glowne.MenuPokazStan.Text)
            Wywolaj(Glowne, "PictureZamknij_Click", Glowne.PictureZamknij, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(0.0, Glowne.Opacity)
            Assert.Equal("Pokaż stan operacji", Glowne.MenuPokazStan.Text)

            ' Sending now does not send at once; it arms the check timer for 5000 ms.
            Wywolaj(Glowne, "MenuWyslijTeraz_Click", Glowne.MenuWyslijTeraz, EventArgs.Empty)
            Assert.True(Glowne.TimerSprawdzenia.Enabled)
            Assert.Equal(5000, Glowne.TimerSprawdzenia.Interval)
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub TrzeciePodwojneKlikniecieOtwieraLog()
        Dim Glowne As FormMain = Tray()
        Try
            ' The first two double-clicks do not create the log window; FormLoga stays Nothing
            ' until the third one.
            Wywolaj(Glowne, "LabelStanOperacji_DoubleClick", Glowne.LabelStanOperacji, EventArgs.Empty)
            Wywolaj(Glowne, "LabelStanOperacji_DoubleClick", Glowne.LabelStanOperacji, EventArgs.Empty)
            Assert.Null(Glowne.FormLoga)
            Wywolaj(Glowne, "LabelStanOperacji_DoubleClick", Glowne.LabelStanOperacji, EventArgs.Empty)
            Assert.True(Glowne.FormLoga.Visible)
            Glowne.FormLoga.ButZamknij.PerformClick()
            Assert.False(Glowne.FormLoga.Visible)
            ' The user's close hides the window for later; a Windows shutdown is not held up by it.
            Glowne.FormLoga.Show() : Glowne.FormLoga.Close()
            ' The user's Close hides the window without disposing it, so it is neither visible nor
            ' disposed.
            Assert.False(Glowne.FormLoga.Visible Or Glowne.FormLoga.IsDisposed)
            Dim Zamykanie As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            ' OnFormClosing is called directly with a WindowsShutDown reason; Cancel staying False
            ' means the shutdown goes on.
            Wywolaj(Glowne.FormLoga, "OnFormClosing", Zamykanie)
            Assert.False(Zamykanie.Cancel)
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub BrakKonfiguracjiZatrzymujeAKlikniecieDymkaOtwieraJejOkno()
        Dim Glowne As FormMain = Tray()
        Try
            ' Database set, ProfitCard not: the transfer stops and the balloon leads to the ProfitCard window.
            Wywolaj(Glowne, "Wysylaj")
            Assert.Equal("brak konfiguracji", Glowne.LblStanOperacji.Text)
            Wywolaj(Glowne, "IkonaTray_BalloonTipClicked", Glowne.IkonaTray, EventArgs.Empty)
            Dim Okno As FormProfitCard = Application.OpenForms.OfType(Of FormProfitCard).Single
            ' Only the branch id is entered, so the address is stored as the window's default list
            ' entry, padding and description included, as the next check compares.
            Okno.TextIdPlacowki.Text = "7"
            Okno.ButOK.PerformClick()
            Assert.Equal("7", OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Identyfikator placówki", ""))
            Assert.Equal("https://api.profitcard.pl      - Serwis główny,  połączenie szyfrowane", OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard", ""))
            ' Saving these settings schedules the next check in 5000 ms.
            Assert.Equal(5000, Glowne.TimerSprawdzenia.Interval)
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub OknoHaslaOdrzucaPusteIBledneAPrzepuszczaDobre()
        Dim Glowne As FormMain = Tray()
        ' One entry is used for each filling of the password window: empty, then wrong, then
        ' correct.
        Dim Wpisy As New Queue(Of String)({"", "zle", "MR Transfer"})
        Dim Zajety As Boolean = False
        ' The entry is confirmed after the tick, so that the warning it raises gets the next tick.
        Odpowiadaj(Function(Okno)
                       If Komunikat(Okno, DialogResult.OK) Then Return True
                       ' Zajety stops the same password window from being filled again on later
                       ' calls before its posted OK has run.
                       If Zajety OrElse Not TypeOf Okno Is FormDodZabezpiecz Then Return False
                       Dim Haslo As FormDodZabezpiecz = CType(Okno, FormDodZabezpiecz)
                       Zajety = True
                       Haslo.TextHaslo.Text = Wpisy.Dequeue
                       ' BeginInvoke runs the click after this answer returns, and Zajety is
                       ' cleared only then, so the next password window can be filled.
                       Haslo.BeginInvoke(Sub()
                                             Haslo.ButtonOK.PerformClick()
                                             Zajety = False
                                         End Sub)
                       ' Returning False keeps the password window out of Widziane, so its first
                       ' two entries are the two warnings.
                       Return False
                   End Function)
        Try
            Wywolaj(Glowne, "MenuAktualizacje_Click", Glowne.MenuAktualizacje, EventArgs.Empty)
            Assert.Contains("Nie wprowadzono hasła", Widziane(0))
            Assert.Contains("Błędne hasło", Widziane(1))
            ' The first menu call used up the empty and the wrong password, and the update window
            ' never opened.
            Assert.Empty(Application.OpenForms.OfType(Of FormAktualizacje))
            ' The second call takes the correct password, so the update window opens.
            Wywolaj(Glowne, "MenuAktualizacje_Click", Glowne.MenuAktualizacje, EventArgs.Empty)
            Dim Okno As FormAktualizacje = Application.OpenForms.OfType(Of FormAktualizacje).Single
            Okno.CheckAutoUpdateOptional.Checked = False
            Okno.CheckInformOptionalUpdate.Checked = True
            Okno.ButOK.PerformClick()
            Assert.Equal("False", OdczytParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", ""))
            Assert.Equal("True", OdczytParam("Updates", "Informuj o aktualizacjach opcjonalnych", ""))
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub DaneKlientaWymagajaNipITelefonuSklepu()
        Dim Glowne As FormMain = Tray()
        Odpowiadaj(Function(Okno) Komunikat(Okno, DialogResult.OK))
        Try
            Dim Okno As New FormDaneKlienta
            Okno.Show()
            ' The form's start timer is stopped right after Show, so its handler does not run
            ' while the test fills the fields.
            Okno.TimerStartu.Enabled = False
            Okno.TextNazwaFirmy.Text = "Sklep Testowy"
            Okno.ButOK.PerformClick()
            ' The warning is waited for, with a limit of 5, rather than assumed to be shown by the
            ' time PerformClick returns.
            Czekaj(Function() Widziane.Count > 0, 5)
            Assert.Contains("Uzupełnij NIP i telefon do sklepu", Widziane.Single)
            Assert.False(Okno.IsDisposed)
            Okno.TextNIP.Text = "1234563218"
            Okno.TextTelefonSklep.Text = "123456789"
            Okno.ButOK.PerformClick()
            Assert.True(Okno.IsDisposed)
            Assert.Equal("1234563218", OdczytParam("Dane klienta", "NIP", ""))
            ' Saving the client data also schedules the next check in 5000 ms.
            Assert.Equal(5000, Glowne.TimerSprawdzenia.Interval)
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub KoniecPytaAZamkniecieWCzasieWysylaniaJestOdrzucone()
        Dim Glowne As FormMain = Tray()
        Dim Odpowiedzi As New Queue(Of DialogResult)({DialogResult.No, DialogResult.Yes})
        ' Only message boxes are answered, and AndAlso makes sure Dequeue runs only for them: No
        ' for the first box, Yes for the second.
        Odpowiadaj(Function(Okno) Okno.GetType.Name.Contains("MessageBox") AndAlso Komunikat(Okno, Odpowiedzi.Dequeue))
        Dzialaj = True
        ' While Dzialaj is True, Close is refused without a message box. Had one been shown, it
        ' would have taken the No, the first MenuKoniec would have got the Yes, and the form would
        ' already be disposed at the following check.
        Glowne.Close()
        Assert.False(Glowne.IsDisposed)
        Dzialaj = False
        Wywolaj(Glowne, "MenuKoniec_Click", Glowne.MenuKoniec, EventArgs.Empty)
        Assert.False(Glowne.IsDisposed)
        Wywolaj(Glowne, "MenuKoniec_Click", Glowne.MenuKoniec, EventArgs.Empty)
        Assert.True(Glowne.IsDisposed)
        ' Ending the program clears the tray icon, so no icon is left in the tray.
        Assert.Null(Glowne.IkonaTray.Icon)
    End Sub

End Class
