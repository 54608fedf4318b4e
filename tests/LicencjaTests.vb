Imports System.IO
Imports System.Net

''' <summary>The licence check against its stand-in, which always refuses (job 13), the offered update (job 14) and e-mail alerts (jobs 15, 24).</summary>
Public Class LicencjaTests

    ''' <summary>
    ''' Path of the file the local mail server writes received messages into; it carries the mail
    ''' port, so with the default port base of 18000 it ends in 18525, and runs with another
    ''' MRT_TEST_PORTS base keep separate mailboxes.
    ''' </summary>
    Private Shared ReadOnly Poczta As String = "/tmp/mrt-poczta-" & PortPoczty

    ''' <summary>
    ''' Points the program's e-mail alerts at the mail server on PortPoczty; it must run after
    ''' Wyczysc, which clears every saved value.
    ''' </summary>
    Friend Shared Sub KonfigurujPoczte()
        ZapiszParam("Raportowanie błędów przez e-mail", "Adresy email", "serwis@sklep.example")
        ZapiszParam("Raportowanie błędów przez e-mail", "Adres serwera SMTP", "127.0.0.1")
        ZapiszParam("Raportowanie błędów przez e-mail", "Port serwera SMTP", CStr(PortPoczty))
        ZapiszParam("Raportowanie błędów przez e-mail", "Nazwa użytkownika", "sklep@sklep.example")
        ' The password is saved encrypted, in the same form the reporting window stores it, as the
        ' last test reads back through Odszyfruj.
        ZapiszParam("Raportowanie błędów przez e-mail", "Hasło użytkownika", Zaszyfruj("haslo"))
    End Sub

    ''' <summary>The program, its database and its ProfitCard set up; the licence server reached through the run's proxy.</summary>
    Private Shared Sub Przygotuj(ByVal ProfitCard As Serwer)
        ' Cleared first: Wyczysc wipes the saved values and shared flags, so anything written
        ' before it would be lost.
        Wyczysc()
        HipermarketTests.UtworzBaze("INSERT INTO ParagonyNaglowki VALUES (1, 101, 1, '2026-12-01', '10:20:30', 1234, '2000000000011')",
                                    "INSERT INTO ParagonyPozycje VALUES (1, 101, 1, '2026-12-01', 10, 2000, 500, 1000, 0)")
        HipermarketTests.Konfiguruj(ProfitCard.Adres)
        ZapiszParam("Zabezpieczenia", "System operacyjny", "Stary Windows")
        ' From here, WebRequest traffic not bypassed as local goes to the licence server's port;
        ' each test here sets the default proxy back to Nothing in its Finally so later tests are
        ' not routed through it.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & PortLicencji, True)
    End Sub

    <Fact>
    Public Sub OdmowaZatrzymujeWysylanieAKopiaLicencjiOdmawiaBezSerwera()
        ' The mail server starts before the program so the refusal alert has a receiver.
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard), Smtp As Serwer = Serwer.Poczta(PortPoczty, Poczta)
            Przygotuj(ProfitCard)
            KonfigurujPoczte()
            Dim Glowne As FormMain
            ' The licence server lives only inside this block; once it ends, the second transfer
            ' below finds no server and has to rely on the licence copy saved from the first
            ' answer.
            Using Licencje As New Serwer("licence_server.py", PortLicencji)
                Glowne = New FormMain
                Glowne.Show()
                Czekaj(Function() Glowne.LblStanOperacji.Text = "brak licencji")
            End Using
            Try
                Assert.Equal("brak licencji", Glowne.LblStanOperacji.Text)
                ' After the first refusal the next check is due in 20 minutes, 1,200,000 ms.
                Assert.Equal(20 * 60 * 1000, Glowne.TimerSprawdzenia.Interval)
                Assert.Contains("Licencja: Nie", Glowne.LicenseInfo)
                ' The alert may arrive after the status changes, so the mailbox is polled for up
                ' to five seconds before it is counted.
                Czekaj(Function() Serwer.Listy(Poczta).Any(Function(l) l.Contains("Brak licencji na użytkowanie")), 5)
                Assert.Single(Serwer.Listy(Poczta).Where(Function(l) l.Contains("Brak licencji na użytkowanie")))
                ' An empty JSON list means ProfitCard received nothing: the refusal stops the
                ' transfer although the database holds a receipt.
                Assert.Equal("[]", ProfitCard.Pobierz("/transactions").Trim)

                ' The server gone, the saved copy refuses again and the retry grows; the mail is not sent twice a day.
                Wywolaj(Glowne, "Wysylaj")
                Assert.Equal("brak licencji", Glowne.LblStanOperacji.Text)
                Assert.StartsWith("Licencja tymczasowa: Nie", Glowne.LicenseInfo)
                ' After the second refusal the retry went from 20 to 40 minutes, 2,400,000 ms.
                Assert.Equal(40 * 60 * 1000, Glowne.TimerSprawdzenia.Interval)
                Assert.Single(Serwer.Listy(Poczta).Where(Function(l) l.Contains("Brak licencji na użytkowanie")))
                Assert.Equal("[]", ProfitCard.Pobierz("/transactions").Trim)
            Finally
                WebRequest.DefaultWebProxy = Nothing
                ' Closed through reflection, which reaches non-public members as well.
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BezSerweraIBezKopiiLicencjiBladWstrzymujeNaGodzine()
        ' No licence server is started here, so the proxy leads to a port nothing listens on.
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard), Smtp As Serwer = Serwer.Poczta(PortPoczty, Poczta)
            Przygotuj(ProfitCard)
            KonfigurujPoczte()
            Dim Glowne As FormMain = HipermarketTests.Uruchom()
            ' The private DataSprawdzLic field is set to Date.MinValue right after start; with no
            ' licence server the test expects the error state, not a refusal.
            UstawPole(Glowne, "DataSprawdzLic", Date.MinValue)
            Try
                Czekaj(Function() Glowne.LblStanOperacji.Text = "błąd licencji")
                ' An error postpones the next check by one hour, 3,600,000 ms, longer than the 20
                ' minutes after a refusal.
                Assert.Equal(60 * 60 * 1000, Glowne.TimerSprawdzenia.Interval)
                Assert.StartsWith("Błąd sprawdzania licencji", Glowne.LicenseInfo)
                Czekaj(Function() Serwer.Listy(Poczta).Any(Function(l) l.Contains("błąd podczas pobierania licencji")), 5)
                Assert.Single(Serwer.Listy(Poczta).Where(Function(l) l.Contains("błąd podczas pobierania licencji")))
            Finally
                WebRequest.DefaultWebProxy = Nothing
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    ''' <summary>The file that the licence stand-in offers as the update (it does not start without it).</summary>
    Private Shared Function PlikAktualizacji() As String
        ' Rewritten on every call, so the content checked after the download is this run's text;
        ' the licence server gets the path through its --update-file argument.
        Directory.CreateDirectory("/tmp/mrt-update")
        File.WriteAllText("/tmp/mrt-update/MRTransferUpdate.msi", "nowa wersja")
        Return "/tmp/mrt-update/MRTransferUpdate.msi"
    End Function

    <Fact>
    Public Sub OdmowaZAktualizacjaPobieraJaDoFolderuUpdates()
        Dim Plik As String = PlikAktualizacji()
        ' The download lands in Updates beside the parent of the local application data folder,
        ' under an .exe name although the offered file is .msi; an old copy is deleted so the
        ' content check reads this run's download.
        Dim Docelowy As String = Directory.GetParent(Application.LocalUserAppDataPath).FullName & "\Updates\MRTransferUpdate.exe"
        If File.Exists(Docelowy) Then File.Delete(Docelowy)
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard), Licencje As New Serwer("licence_server.py", PortLicencji, "--update-file " & Plik)
            Przygotuj(ProfitCard)
            ' Every MessageBox is answered OK, including the one reporting the finished download.
            Odpowiadaj(Function(Okno) Komunikat(Okno, DialogResult.OK))
            Dim Glowne As New FormMain
            Try
                Glowne.Show()
                ' Stops waiting on an answered window or when the program has already closed
                ' itself.
                Czekaj(Function() Glowne.IsDisposed OrElse Widziane.Count > 0)
                Assert.Contains("Aktualizacja pobrana", Widziane.Single)
                Assert.Equal("nowa wersja", File.ReadAllText(Docelowy))
                Czekaj(Function() Glowne.IsDisposed)
                ' Zamykaj, cleared by Wyczysc, is set once the program closes for the update.
                Assert.True(Zamykaj)
            Finally
                WebRequest.DefaultWebProxy = Nothing
                ' The program may already have disposed itself after the update; only a live form
                ' is closed.
                If Not Glowne.IsDisposed Then Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BezAutomatycznychAktualizacjiPytaINiePobieraPoOdmowie()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard), Licencje As New Serwer("licence_server.py", PortLicencji, "--update-file " & PlikAktualizacji())
            Przygotuj(ProfitCard)
            ' Automatic download of critical updates is turned off, so the program has to ask
            ' first.
            ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "False")
            ' Only the update question is answered, by clicking No; other windows return False and
            ' are neither closed nor listed in Widziane, which is why exactly one entry is
            ' expected.
            Odpowiadaj(Function(Okno)
                           If Not TypeOf Okno Is FormPytanieOUpdate Then Return False
                           CType(Okno, FormPytanieOUpdate).ButNie.PerformClick()
                           Return True
                       End Function)
            Dim Glowne As New FormMain
            Try
                Glowne.Show()
                Czekaj(Function() Widziane.Count > 0)
                Assert.StartsWith("FormPytanieOUpdate", Widziane.Single)
                Czekaj(Function() Glowne.LblStanOperacji.Text = "brak licencji", 5)
                ' Declining leaves the program running: nothing set it to close.
                Assert.False(Zamykaj)
                Assert.Equal("brak licencji", Glowne.LblStanOperacji.Text)
            Finally
                WebRequest.DefaultWebProxy = Nothing
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AlarmBleduBazyIdzieDopieroPrzyUstawionejLiczbieBledowRazDziennie()
        Using Smtp As Serwer = Serwer.Poczta(PortPoczty, Poczta)
            Wyczysc()
            KonfigurujPoczte()
            PracaZharmonogramuCMD = False
            ' Counts 1 and 2 mail nothing and 3 sends the first alert; the repeated 3 checks the
            ' once-a-day limit, so the mailbox holds 0, 0, 1, 1 messages after each pass.
            For Each Licznik As Integer In {1, 2, 3, 3}
                LiczBladBazy = Licznik
                WyslijEmail("Wystąpił błąd podczas połączenia z bazą danych", Nothing, TypPowiadomieniaEmail.BladPolaczeniaZbaza)
                ' A condition that is never true turns Czekaj into a one-second pause that still
                ' pumps the message loop, giving the send time to finish.
                Czekaj(Function() False, 1)
                Assert.Equal(If(Licznik < 3, 0, 1), Serwer.Listy(Poczta).Length)
            Next
            ' With this option False the not-configured notification is not mailed, and the count
            ' stays at one.
            ZapiszParam("Raportowanie błędów przez e-mail", "Brak konfiguracji", "False")
            WyslijEmail("Program nieskonfigurowany", Nothing, TypPowiadomieniaEmail.BrakKonfiguracji)
            Czekaj(Function() False, 1)
            Assert.Single(Serwer.Listy(Poczta))
        End Using
    End Sub

    <Fact>
    Public Sub OknoRaportowaniaZapisujeUstawieniaIWysylaTest()
        Using Smtp As Serwer = Serwer.Poczta(PortPoczty, Poczta)
            Wyczysc()
            ' Answers the MessageBox that reports the result of the test send.
            Odpowiadaj(Function(Inne) Komunikat(Inne, DialogResult.OK))
            Dim Okno As New FormRaportowanieErr
            Okno.Show()
            Okno.TextAdresyEmail.Text = "serwis@sklep.example"
            Okno.TextEmailAdresSmtp.Text = "127.0.0.1"
            Okno.TextEmailPortSmtp.Text = CStr(PortPoczty)
            Okno.TextEmailLogin.Text = "sklep@sklep.example"
            Okno.TextEmailHaslo.Text = "haslo"
            ' Unticked here and expected as the text False after saving.
            Okno.CheckBrakLicencji.Checked = False
            ' The test message goes to the server and port typed above; nothing was saved yet,
            ' since Wyczysc cleared the settings.
            Okno.ButEmailTest.PerformClick()
            Czekaj(Function() Widziane.Count > 0)
            Assert.Contains("Wiadomość testowa wysłana", Widziane.Single)
            Assert.Contains("Wiadomość testowa z programu", Serwer.Listy(Poczta).Single)
            ' OK saves the fields: the password encrypted and the port as text.
            Okno.ButOK.PerformClick()
            Assert.Equal("False", OdczytParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera", ""))
            Assert.Equal("haslo", Odszyfruj(OdczytParam("Raportowanie błędów przez e-mail", "Hasło użytkownika", "")))
            Assert.Equal(CStr(PortPoczty), OdczytParam("Raportowanie błędów przez e-mail", "Port serwera SMTP", ""))
        End Using
    End Sub

End Class
