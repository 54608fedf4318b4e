''' <summary>Transfers from a Hipermarket database on the MariaDB server (job 8) and its window (job 17).</summary>
Public Class HipermarketTests

    ''' <summary>
    ''' UtworzBaze connects with no database named, so its script has to create and select
    ''' hipermarket_test itself; Konfiguruj points the program at the same server, user and
    ''' database.
    ''' </summary>
    Private Const Polaczenie As String = "Driver={MySQL ODBC 5.1 Driver};Server=localhost;User=sklep;Password=sklep;Option=3;"

    ''' <summary>
    ''' The database is dropped and rebuilt on each call, so no receipt from an earlier test
    ''' survives. The fixed rows give three goods (PLU 10 and 11 in category 3, PLU 12 in category 4
    ''' with blokada 1 in Towary).
    ''' </summary>
    Friend Shared Sub UtworzBaze(ByVal ParamArray Dane() As String)
        ' Dane is appended after USE and the fixed rows, so the caller's INSERTs land in
        ' hipermarket_test and can refer to PLUs 10 to 12.
        Wykonaj(Polaczenie, {"DROP DATABASE IF EXISTS hipermarket_test", "CREATE DATABASE hipermarket_test", "USE hipermarket_test",
                "CREATE TABLE ParagonyNaglowki (id INT, nrParFisk INT, nrFiskDruk INT, dataWystawienia DATE, czasWystawienia TIME, wartosc INT, idKli VARCHAR(20))",
                "CREATE TABLE ParagonyPozycje (id INT, nrParFisk INT, nrFiskDruk INT, dataWystawienia DATE, plu INT, ilosc INT, cena INT, wartosc INT, kaucja INT)",
                "CREATE TABLE Towarowy (plu INT, kodPask VARCHAR(20), nazwa VARCHAR(40), idKateg INT)",
                "CREATE TABLE Towary (plu INT, blokada INT)",
                "CREATE TABLE Kategorie (id INT, nazwa VARCHAR(40))",
                "CREATE TABLE ListaTowarowRabatowych (plu INT, idRap INT, deleted INT)",
                "INSERT INTO Kategorie VALUES (3, 'Napoje'), (4, 'Kaucje')",
                "INSERT INTO Towarowy VALUES (10, '5901234123457', 'Woda', 3), (11, '5900000000011', 'Sok', 3), (12, '12', 'Butelka', 4)",
                "INSERT INTO Towary VALUES (10, 0), (11, 0), (12, 1)",
                "INSERT INTO ListaTowarowRabatowych VALUES (11, 11, 0)"}.Concat(Dane).ToArray)
    End Sub

    ''' <summary>
    ''' The program gets the same credentials as Polaczenie, with the password passed through
    ''' Szyfrowanie.Encrypt. The start date 2026-01-01 lies before every receipt date used by these
    ''' tests.
    ''' </summary>
    Friend Shared Sub Konfiguruj(ByVal AdresProfitCard As String)
        Dim Szyfr As New Szyfrowanie
        Ustaw(AdresProfitCard, "Serwer bazy danych programu Hipermarket", "localhost", "Baza danych programu Hipermarket", "hipermarket_test",
              "Użytkownik dostępu do bazy danych programu Hipermarket", "sklep", "Hasło dostępu do bazy danych programu Hipermarket", Szyfr.Encrypt("sklep"),
              "Sterownik bazy danych programu Hipermarket", "MySQL ODBC 5.1 Driver", "Data początkowa", "2026-01-01")
    End Sub

    ''' <summary>Starts the program as the tray start does and lets its timer send.</summary>
    Friend Shared Function Uruchom() As FormMain
        Dim Glowne As New FormMain
        Glowne.Show()
        ' The field is set right after Show, on the form that the tests then wait on.
        UstawPole(Glowne, "DataSprawdzLic", Now)
        Return Glowne
    End Function

    <Fact>
    Public Sub WysylaNowyParagonZKartaIPrzesuwaOstatnieIdDrukarki()
        Wyczysc()
        ' Printer 1 has receipt 101 (id 1, card 2000000000011) and receipt 102 (id 2, empty card),
        ' and printer 2 has receipt 201 (id 1, card 2000000000028). Amounts are in hundredths, so
        ' wartosc 1234 is expected as "12.34000" and 1000 as "10.00000".
        UtworzBaze("INSERT INTO ParagonyNaglowki VALUES (1, 101, 1, '2026-12-01', '10:20:30', 1234, '2000000000011'), (2, 102, 1, '2026-12-01', '10:25:00', 500, ''), (1, 201, 2, '2026-12-02', '08:00:00', 234, '2000000000028')",
                   "INSERT INTO ParagonyPozycje VALUES (1, 101, 1, '2026-12-01', 10, 2000, 500, 1000, 0), (1, 101, 1, '2026-12-01', 11, 1000, 234, 234, 0), (2, 102, 1, '2026-12-01', 10, 1000, 500, 500, 0), (1, 201, 2, '2026-12-02', 11, 1000, 234, 234, 0)")
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            Konfiguruj(ProfitCard.Adres)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "True")
            Dim Glowne As FormMain = Uruchom()
            Try
                ' This waits until printer 2's last id has been written. Printer 1's id is then
                ' expected to be "1", not 2, because receipt 102 has no card and must not appear
                ' in the sent data.
                Czekaj(Function() OdczytParam("Transmisja Paragonów z kartami klienta", "Hipermarket: hipermarket_test", "Identyfikator ostatniego paragonu dla drukarki 2", "") <> "")
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                Assert.Equal("1", OdczytParam("Transmisja Paragonów z kartami klienta", "Hipermarket: hipermarket_test", "Identyfikator ostatniego paragonu dla drukarki 1", ""))
                Assert.Contains("2000000000011", Wyslane)
                Assert.Contains("""10.00000""", Wyslane)
                Assert.Contains("""12.34000""", Wyslane)
                ' The receipt number is expected as nrParFisk/nrFiskDruk, here 101 and printer 1.
                Assert.Contains("""101/1""", Wyslane)
                Assert.Contains("""2000000000028""", Wyslane)
                Assert.DoesNotContain("102/1", Wyslane)

                ' A second run finds nothing new.
                Wywolaj(Glowne, "Wysylaj")
                ' The same text from /transactions shows that the second Wysylaj added nothing.
                Assert.Equal(Wyslane, ProfitCard.Pobierz("/transactions"))
            Finally
                ' This runs in Finally, so the form is closed even after a failed assertion and
                ' before the server is disposed.
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OdmowaSerweraZatrzymujeWysylanieIZostawiaOstatnieId()
        Wyczysc()
        UtworzBaze("INSERT INTO ParagonyNaglowki VALUES (1, 101, 1, '2026-12-01', '10:20:30', 1234, '2000000000011')",
                   "INSERT INTO ParagonyPozycje VALUES (1, 101, 1, '2026-12-01', 10, 2000, 500, 1000, 0)")
        ' With --refuse the server rejects the send, so this test checks only the program's error
        ' state.
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard, "--refuse")
            Konfiguruj(ProfitCard.Adres)
            Dim Glowne As FormMain = Uruchom()
            Try
                Czekaj(Function() Glowne.LblStanOperacji.Text = "błąd wysyłania")
                Assert.Equal("błąd wysyłania", Glowne.LblStanOperacji.Text)
                ' 600000 ms is ten minutes.
                Assert.Equal(600000, Glowne.TimerSprawdzenia.Interval)
                ' The rejected receipt's id goes under the error key, while the last-id key stays
                ' empty, so receipt 1 is not counted as sent.
                Assert.Equal("1", OdczytParam("Transmisja Paragonów z kartami klienta", "Hipermarket: hipermarket_test", "Identyfikator błędnego paragonu dla drukarki 1", ""))
                Assert.Equal("", OdczytParam("Transmisja Paragonów z kartami klienta", "Hipermarket: hipermarket_test", "Identyfikator ostatniego paragonu dla drukarki 1", ""))
            Finally
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OknaHipermarketuIProfitCardTestujaBazeISerwer()
        Wyczysc()
        UtworzBaze("INSERT INTO ParagonyNaglowki VALUES (1, 101, 1, '2026-12-01', '10:20:30', 1234, '2000000000011')")
        ' Every message box is answered with OK. The assertions read the first and second messages
        ' shown, from Widziane.
        Odpowiadaj(Function(Okno) Komunikat(Okno, DialogResult.OK))
        ' Opened while another program is chosen, the window still keeps the driver under Hipermarket.
        NazwaProgramuMag = "KC-Firma"
        Dim Hiper As New FormHipermarket
        Hiper.Show()
        Hiper.TextAdres.Text = "localhost" : Hiper.TextBaza.Text = "hipermarket_test"
        Hiper.TextUser.Text = "sklep" : Hiper.TextPass.Text = "sklep"
        Hiper.ComboWersjaMysqlOdbc.Text = "5.1"
        Hiper.DateTimeDataPocz.Value = New Date(2026, 1, 1)
        Hiper.ButTest.PerformClick()
        ' This waits, with a limit of 5, for the first message, which is the result of the
        ' database test.
        Czekaj(Function() Widziane.Count > 0, 5)
        Assert.Contains("Liczba towarów w bazie danych: 2", Widziane(0))
        Assert.Contains("z kartą klienta po", Widziane(0))
        Hiper.ButOK.PerformClick()
        ' Version "5.1" from the combo is stored as the full driver name under the Hipermarket
        ' key, even though NazwaProgramuMag was KC-Firma when the window was opened.
        Assert.Equal("MySQL ODBC 5.1 Driver", OdczytParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu Hipermarket", ""))
        Assert.Equal("hipermarket_test", OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", ""))

        NazwaProgramuMag = "Hipermarket"
        ' The server is given the card of receipt 101.
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard, "--card 2000000000011")
            Dim Okno As New FormProfitCard
            Okno.Show()
            Okno.ComboAdresSerwera.Items.Add(ProfitCard.Adres)
            Okno.ComboAdresSerwera.Text = ProfitCard.Adres
            Okno.TextIdPlacowki.Text = "7"
            Okno.ButTest.PerformClick()
            ' The second message belongs to the ProfitCard window's test and must report success
            ' without the word "komunikat".
            Czekaj(Function() Widziane.Count > 1, 5)
            Assert.Contains("Test połączenia zakończony pomyślnie", Widziane(1))
            Assert.DoesNotContain("komunikat", Widziane(1))
            Okno.Close()
        End Using
    End Sub

End Class
