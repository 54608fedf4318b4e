Imports System.IO

''' <summary>Transfers from a PC-Market database (SQL Server through the stand-in driver, a SQLite file; job 10), its window (job 19) and the customer data import (job 23).</summary>
Public Class PCMarketTests

    ''' <summary>
    ''' The database name carries the ProfitCard port, so with the default base of 18000 it ends in
    ''' 18181 and runs with different port bases use separate databases.
    ''' </summary>
    Private Shared ReadOnly Baza As String = "mrt_pcmarket_" & PortProfitCard
    ''' <summary>
    ''' ODBC connection string through the SQL Server driver to the database named above; Wykonaj
    ''' opens it to build and change the test data.
    ''' </summary>
    Private Shared ReadOnly Polaczenie As String = "Driver={SQL Server};Server=sklep;Database=" & Baza & ";Uid=sa;Pwd=sa;"

    ''' <summary>Stations: receipt 10 (till 2, cashier 5), 11 (till 3), 12 (till 2, number with a millisecond date);
    ''' fiscal tills: receipt 100 (cashier "K:12 Jan") and 101 (no items). Group 3 has no points by the loyalty rule.</summary>
    Friend Shared Sub UtworzBaze()
        ' Deleting the backing .db file, in the directory named by the environment variable or
        ' else /tmp, makes every call start from an empty database that the driver creates again
        ' when Wykonaj connects.
        File.Delete(Path.Combine(If(Environment.GetEnvironmentVariable("STANDIN_SQLSERVER_DIR"), "/tmp"), Baza & ".db"))
        ' Statements run in order on one connection, tables first. Rule 1 ties group 3, the
        ' chocolate's group, to a type 11 rule, which the first test expects to clear its discount
        ' flag; receipt 11's till 3 lies outside the configured device identifier 2; receipt 101
        ' counts one item in IloscPoz but has no PozPar row.
        Wykonaj(Polaczenie,
            "CREATE TABLE Konfig (ParGrupa VARCHAR(40), ParNazwa VARCHAR(40), ParWartosc VARCHAR(255))",
            "CREATE TABLE Wersja_7_2 (Upgrade INTEGER, Nazwa VARCHAR(40))",
            "CREATE TABLE Sesja (Wersja VARCHAR(20), TypAplikacji INTEGER)",
            "CREATE TABLE Regula (RegulaId INTEGER, Nazwa VARCHAR(60), DataCzasOd DATETIME, DataCzasDo DATETIME, Typ INTEGER, Aktywny INTEGER)",
            "CREATE TABLE RegulaAsort (RegulaId INTEGER, AsId INTEGER)",
            "CREATE TABLE Dok (DokId INTEGER, NrDok VARCHAR(40), TypDok INTEGER, Aktywny INTEGER, Data DATETIME, Zmiana DATETIME, Razem DECIMAL(15,2), UzId INTEGER)",
            "CREATE TABLE TekstDok (DokId INTEGER, Znaczenie INTEGER, Tekst VARCHAR(255))",
            "CREATE TABLE DokKasa (DokId INTEGER, KasaId INTEGER)",
            "CREATE TABLE Paragon (ParId INTEGER, CechyPar VARCHAR(60), DataCzas DATETIME, Brutto DECIMAL(15,2), KodKarty VARCHAR(40), KasaId INTEGER, Kasjer VARCHAR(40), Aktywny INTEGER, IloscPoz INTEGER)",
            "CREATE TABLE PozDok (DokId INTEGER, NrPozycji INTEGER, TowId INTEGER, IloscPlus DECIMAL(15,3), IloscMinus DECIMAL(15,3), CenaPoRab DECIMAL(15,2), Wartosc DECIMAL(15,2), TypTowaru INTEGER)",
            "CREATE TABLE PozPar (ParId INTEGER, Kolejnosc INTEGER, TowId INTEGER, Ilosc DECIMAL(15,3), WartoscBrutto DECIMAL(15,2))",
            "CREATE TABLE Towar (TowId INTEGER, Kod VARCHAR(20), Nazwa VARCHAR(60), Stawka INTEGER, AsId INTEGER, Akcyzowy INTEGER, TypTowaru INTEGER)",
            "CREATE TABLE Asort (AsId INTEGER, Nazwa VARCHAR(40))",
            "INSERT INTO Konfig VALUES ('Firma', 'Nazwa1', 'Market'), ('Firma', 'Nazwa2', 'Sp. z o.o.'), ('Firma', 'Ulica', 'ul. Polna 1'), ('Firma', 'Kod', '00-001'), ('Firma', 'Miasto', 'Warszawa'), ('Firma', 'Nip', '5260001246'), ('Firma', 'Telefon', '221234567'), ('Firma', 'EMail', 'biuro@market.example')",
            "INSERT INTO Asort VALUES (1, 'Pieczywo'), (3, 'Słodycze')",
            "INSERT INTO Towar VALUES (1, '5901234123457', 'Chleb', 0, 1, 0, 0), (4, '5900000000004', 'Czekolada', 2300, 3, 0, 0)",
            "INSERT INTO Regula VALUES (1, 'Bez punktów', NULL, NULL, 11, 1)", "INSERT INTO RegulaAsort VALUES (1, 3)",
            "INSERT INTO Dok VALUES (10, 'P/10', 21, 1, '2026-12-01 00:00:00', '2026-12-01 10:20:30', 22.30, 5), (11, 'P/11', 21, 1, '2026-12-01 00:00:00', '2026-12-01 11:00:00', 10.00, 5), (12, 'P/12', 21, 1, '2026-12-02 00:00:00', '2026-12-02 09:00:00', 5.00, 5)",
            "INSERT INTO TekstDok VALUES (10, 33, '2001234567890;x'), (11, 33, '2001234567891'), (12, 33, '2001234567892'), (12, 16, 'x;PA;12;1796196615000')",
            "INSERT INTO DokKasa VALUES (10, 2), (11, 3), (12, 2)",
            "INSERT INTO PozDok VALUES (10, 1, 1, 2, 0, 5.00, 10.00, 0), (10, 2, 4, 1, 0, 10.00, 10.00, 0), (11, 1, 1, 2, 0, 5.00, 10.00, 0), (12, 1, 1, 1, 0, 5.00, 5.00, 0)",
            "INSERT INTO Paragon VALUES (100, 'K/100', '2026-12-02 08:15:00', 5.00, '2001111111111', 1, 'K:12 Jan', 1, 1), (101, 'K/101', '2026-12-02 08:20:00', 5.00, '2001111111112', 1, 'K:12 Jan', 1, 1)",
            "INSERT INTO PozPar VALUES (100, 1, 1, 1, 5.00)")
    End Sub

    ''' <summary>
    ''' Reads a progress value the transfer keeps per database, in the subgroup named after it, or
    ''' an empty string when absent.
    ''' </summary>
    Private Shared Function Ostatni(ByVal Nazwa As String) As String
        Return OdczytParam("Transmisja Paragonów z kartami klienta", "PC-Market: " & Baza, Nazwa, "")
    End Function

    ''' <summary>
    ''' Writes the ProfitCard, connection and filter settings through Ustaw; Stanowiska and Kasy,
    ''' "True" or "False", choose whether station receipts and fiscal till receipts are read, and
    ''' only cards starting with 200 pass the prefix filter.
    ''' </summary>
    Friend Shared Sub Konfiguruj(ByVal Adres As String, ByVal Stanowiska As String, ByVal Kasy As String)
        Dim Szyfr As New Szyfrowanie
        Ustaw(Adres, "Serwer bazy danych programu PC-Market", "sklep", "Baza danych programu PC-Market", Baza, "Sterownik bazy danych programu PC-Market", "SQL Server",
              "Autoryzacja w programie PC-Market", "Użytkownik i hasło", "Użytkownik dostępu do bazy danych programu PC-Market", "sa",
              "Hasło dostępu do bazy danych programu PC-Market", Szyfr.Encrypt("sa"), "Data początkowa", "2026-01-01",
              "Stanowiska PC-POS w programie PC-Market", Stanowiska, "Kasy fiskalne w programie PC-Market", Kasy,
              "Identyfikatory urządzeń DrukFisk/PC-POS w programie PC-Market", "2", "Filtruj karty wg prefiksu", "True", "Prefiks karty klienta", "200",
              "Przesyłanie informacji dodatkowych|Czy podlega rabatowaniu/naliczaniu punktów", "True")
    End Sub

    <Fact>
    Public Sub WysylaZeStanowiskIKasKazdeOdSwojegoOstatniegoId()
        Wyczysc()
        UtworzBaze()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            Konfiguruj(ProfitCard.Adres, "True", "True")
            ' Receipt 101 has no items and would stop the transfer, so it is removed; the next
            ' test keeps it to check that stop.
            Wykonaj(Polaczenie, "DELETE FROM Paragon WHERE ParId = 101")
            ' Every box of the item data ticked and saved in the window; the group code, which no item query selects, is not stored.
            OknoGlowne = Nothing
            Dim Okno As New FormPCMarket
            Okno.Show()
            ' Every box of the additional-information group is ticked, the group code among them.
            For Each Pole As CheckBox In Okno.GroupInfDod.Controls.OfType(Of CheckBox)
                Pole.Checked = True
            Next
            Okno.CheckOpoznijTrans.Checked = False
            Okno.ButOK.PerformClick()
            ' OK closes the window at once, so the settings were accepted without a question.
            Assert.True(Okno.IsDisposed)
            Assert.Equal("", OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", ""))
            ' A group code ticked for another program stays in the settings and is not asked of PC-Market's items.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "True")
            ' Returns once the status has left "inicjalizacja", that is after the first transfer.
            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                ' The station id reaches 12 although receipt 11 was skipped, and the fiscal id is
                ' 100, the only till receipt left.
                Assert.Equal("12", Ostatni("Identyfikator ostatniego paragonu ze stanowisk PC-POS"))
                Assert.Equal("100", Ostatni("Identyfikator ostatniego paragonu z kas fiskalnych"))
                ' Station receipt 10: till and cashier, chocolate excluded by the loyalty rule and priced with its VAT;
                ' 11 is on another till; 12 takes its number and time from the millisecond date; the till receipt its cashier from the text.
                For Each Tekst As String In {"""utn"": ""P10_20261201""", """cash_register_number"": ""2""", """cashiers_number"": ""5""", """value"": ""10.00000""",
                                        """value"": ""12.30""", """discount_avlb"": ""0""", """receipt"": ""PA/12""", """date"": ""2026-12-02 07:30:15""",
                                        """utn"": ""K100_20261202""", """cashiers_number"": ""12""", """group_name"": ""Pieczywo"""}
                    ' Each fragment must appear in the sent JSON: bread is 2 × 5.00 = 10.00, the
                    ' chocolate's 10.00 with 23% VAT gives 12.30, the till number comes from
                    ' DokKasa and cashier 5 from UzId, the till receipt's cashier 12 from its
                    ' text.
                    Assert.Contains(Tekst, Wyslane)
                Next
                ' Receipt 11 is on till 3 while the device identifiers list only 2, so it is not
                ' sent.
                Assert.DoesNotContain("P11_", Wyslane)

                Wywolaj(Glowne, "Wysylaj")
                ' A second run finds no receipt above the stored ids, so ProfitCard's list is
                ' unchanged.
                Assert.Equal(Wyslane, ProfitCard.Pobierz("/transactions"))
            Finally
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SameKasyBezPozycjiParagonuZatrzymujaWysylanie()
        Wyczysc()
        UtworzBaze()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            ' Fiscal tills only; receipt 101 stays in the database.
            Konfiguruj(ProfitCard.Adres, "False", "True")
            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                Assert.Contains("K100_", Wyslane)
                Assert.DoesNotContain("P10_", Wyslane)
                ' Receipt 100 goes out, then 101, counted as one item but without a PozPar row,
                ' stops the transfer; it is recorded as K101 and the fiscal id stays at 100.
                Assert.Equal("błąd przygotowania", Glowne.LblStanOperacji.Text)
                Assert.Equal("K101", Ostatni("Identyfikator błędnego paragonu"))
                Assert.Equal("100", Ostatni("Identyfikator ostatniego paragonu z kas fiskalnych"))
            Finally
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OknoZapisujeTylkoPoUdanymTescieADaneFirmyIdaZBazy()
        Wyczysc()
        UtworzBaze()
        Odpowiadaj(Function(Inne) Komunikat(Inne, DialogResult.OK))
        Dim Glowne As New FormMain
        ' The main form is registered but never shown, and is disposed at the end.
        OknoGlowne = Glowne
        Dim Okno As New FormPCMarket
        Okno.Show()
        ' A name with _brak appended is expected to fail the connection, so OK saves nothing.
        Okno.TextAdres.Text = "sklep" : Okno.TextBaza.Text = Baza & "_brak"
        Okno.TextUser.Text = "sa" : Okno.TextPass.Text = "sa"
        Okno.DateTimeDataPocz.Value = New Date(2026, 1, 1)
        Okno.ButOK.PerformClick()
        Czekaj(Function() Widziane.Count > 0, 5)
        Assert.Contains("Błąd połączenia z bazą programu PC-Market", Widziane(0))
        Assert.Equal("", OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu PC-Market", ""))
        ' A database without products: saving asks, and No keeps the settings unsaved.
        Wykonaj(Polaczenie, "DELETE FROM Towar")
        Okno.TextBaza.Text = Baza
        ' The first MessageBox, the question about a database without products, gets No; the next
        ' gets OK.
        Dim Odpowiedzi As New Queue(Of DialogResult)({DialogResult.No, DialogResult.OK})
        ' The type check comes first and AndAlso short-circuits, so a window that is not a
        ' MessageBox takes no answer from the queue.
        Odpowiadaj(Function(Inne) Inne.GetType.Name.Contains("MessageBox") AndAlso Komunikat(Inne, Odpowiedzi.Dequeue))
        Okno.ButOK.PerformClick()
        ' Index 1, because the connection error is entry 0.
        Assert.Contains("Brak towarów w podanej bazie danych", Widziane(1))
        Assert.Equal("", OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu PC-Market", ""))
        ' Both products are restored, so the test reports a count of 2.
        Wykonaj(Polaczenie, "INSERT INTO Towar VALUES (1, '5901234123457', 'Chleb', 0, 1, 0, 0), (4, '5900000000004', 'Czekolada', 2300, 3, 0, 0)")
        Okno.ButTest.PerformClick()
        Czekaj(Function() Widziane.Count > 2, 5)
        Assert.Contains("Liczba towarów w bazie danych: 2", Widziane(2))
        Assert.Contains("na stanowiskach PC-POS po", Widziane(2))
        ' A working database with products now saves and closes without a question.
        Okno.ButOK.PerformClick()
        Assert.True(Okno.IsDisposed)
        Assert.Equal(Baza, OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu PC-Market", ""))
        Assert.Equal("SQL Server", OdczytParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu PC-Market", ""))

        ' The customer data window offers the import for PC-Market and fills the company from Konfig.
        NazwaProgramuMag = "PC-Market"
        Widziane.Clear()
        Odpowiadaj(Function(Pytanie) Komunikat(Pytanie, DialogResult.Yes))
        Dim Dane As New FormDaneKlienta
        Dane.Show()
        Czekaj(Function() Widziane.Count > 0, 5)
        ' The company name joins Nazwa1 and Nazwa2 with a line break; the address puts Ulica above
        ' Kod and Miasto joined by a space.
        Assert.Equal("Market" & vbCrLf & "Sp. z o.o.", Dane.TextNazwaFirmy.Text)
        Assert.Equal("ul. Polna 1" & vbCrLf & "00-001 Warszawa", Dane.TextAdresFirmy.Text)
        Assert.Equal("5260001246", Dane.TextNIP.Text)
        Dane.Close()
        Glowne.Dispose()
    End Sub

End Class
