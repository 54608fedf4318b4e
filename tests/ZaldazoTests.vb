Imports System.IO

''' <summary>Transfers from Sklep Zaldazo tables (.DBF copied by dbf-sklep-zaldazo.exe, read through the FoxPro driver) and its window.</summary>
Public Class ZaldazoTests

    ''' <summary>
    ''' The folder name carries the ProfitCard test port, and the same path is passed as the
    ''' parameter key that UtworzBazy clears, Ostatni reads and the transfer test seeds.
    ''' </summary>
    Private Shared ReadOnly Folder As String = "/tmp/mrt-zaldazo-" & PortProfitCard

    ''' <summary>Named as the program asks: its own checks match the case (MONO_IOMAP maps only the separators).
    ''' Till 01: receipt 000123 (already sent in the transfer test) and 000130; till 02: 000045, earlier than both.
    ''' Code 111 is a short code of butter (dairy); vodka is outside the loyalty system (GRUPA_15 "*").</summary>
    Private Shared Sub UtworzBazy(ByVal Sklep As Integer)
        ' The path holds "/", so Wyczysc can't reach these keys the way the program opens them: cleared here.
        For Each Co As String In {"Data", "Czas", "Numer"}
            For Each Kasa As String In {"01", "02"}
                ' Six keys are removed, the date, time and number for tills 01 and 02, which are
                ' exactly the keys Ostatni reads back in the assertions.
                UsunParam("Transmisja Paragonów z kartami klienta", Folder, Co & " ostatniego paragonu dla kasy " & Kasa)
            Next
        Next
        ' The folder is deleted recursively before being recreated, so each test starts with every
        ' table below present, including Karty.DBF, which the error test deletes.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        ' The extension is written in upper case because the file names must match the case the
        ' program checks.
        Dim Tabela = Function(Nazwa As String) Path.Combine(Folder, Nazwa & ".DBF")
        Dbf(Tabela("Firma"), "NAZWA C 40,ADRES C 40,F_NAZWA C 40,F_ADRES C 40,IDENT C 10,NUMER C 20,S_NAZWA C 40,S_ADRES C 40",
            {"Sklep Łódź", "ul. Żółta 1", "Firma", "Kraków", "NIP", "1234563218", "Sklep 1", "Gdańsk"})
        Dbf(Tabela("NrUnikat"), "KASA1 C 10,KASA2 C 10,KASA3 C 10", {"ABC123", "XYZ9", ""})
        ' Karty_nr holds one header per card receipt with its card number and total: 000123
        ' (12.50) and 000130 (7.50) on till 01, and 000045 (2.50) on till 02, giving the three
        ' card receipts the window counts.
        Dbf(Tabela("Karty_nr"), "DATA C 8,GODZINA C 4,KASA C 2,PARAGON C 6,NUMER C 20,WARTOSC N 10 2",
            {"20261201", "1015", "01", "000123", "2001234567890", "12.50"}, {"20261202", "0800", "01", "000130", "2001111111111", "7.50"},
            {"20261201", "0905", "02", "000045", "2009999999999", "2.50"})
        ' Each item value is quantity times price, and the items add up to the header totals:
        ' receipt 000130 is 2 × 2.50 = 5.00 of code 111 plus 2.50 of vodka, for 7.50.
        Dbf(Tabela("Karty"), "DATA C 8,KASA C 2,PARAGON C 6,KOD C 13,ILOSC N 10 3,CENA N 10 2,WARTOSC N 10 2",
            {"20261201", "01", "000123", "5900000000001", "5.000", "2.50", "12.50"}, {"20261202", "01", "000130", "111", "2.000", "2.50", "5.00"},
            {"20261202", "01", "000130", "5900000000002", "1.000", "2.50", "2.50"}, {"20261201", "02", "000045", "5900000000001", "1.000", "2.50", "2.50"})
        Dbf(Tabela("Kody"), "KOD_K C 13,KOD_Z C 13", {"111", "5900000000001"})
        ' The goods table name takes the store number, so UtworzBazy(2) writes MA2 to match the
        ' window's store 2; its two rows give "Liczba towarów w bazie danych: 2".
        Dbf(Tabela("MA" & Sklep), "KOD C 13,NAZWA C 40,NUMER N 4 0,RODZAJT C 1,GRUPA_15 C 1", {"5900000000001", "Masło", "3", "T", ""}, {"5900000000002", "Wódka", "4", "T", "*"})
        ' Butter's NUMER 3 links it to NAB/Nabiał, which is the group code and name expected in
        ' the sent transaction.
        Dbf(Tabela("Grupy"), "NUMER N 4 0,GRUPA C 10,PELNA_NAZ C 40", {"3", "NAB", "Nabiał"}, {"4", "ALK", "Alkohole"})
    End Sub

    Private Shared Function Ostatni(ByVal Co As String, ByVal Kasa As String) As String
        ' The empty default makes an unset marker read as "", which the error test relies on.
        Return OdczytParam("Transmisja Paragonów z kartami klienta", Folder, Co & " ostatniego paragonu dla kasy " & Kasa, "")
    End Function

    <Fact>
    Public Sub WysylaNoweParagonyKazdejKasyZPozycjamiIPrzesuwaOstatnie()
        Wyczysc()
        UtworzBazy(1)
        ' Seeding till 01 with receipt 000123 at 20261201 1015 leaves only 000130 to send there,
        ' while till 02 has no marker and is read from the start date.
        ZapiszParam("Transmisja Paragonów z kartami klienta", Folder, "Data ostatniego paragonu dla kasy 01", "20261201")
        ZapiszParam("Transmisja Paragonów z kartami klienta", Folder, "Czas ostatniego paragonu dla kasy 01", "1015")
        ZapiszParam("Transmisja Paragonów z kartami klienta", Folder, "Numer ostatniego paragonu dla kasy 01", "000123")
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            ' The two "Przesyłanie informacji dodatkowych" flags turn on the group_name and
            ' group_code fields asserted below.
            Ustaw(ProfitCard.Adres, "Lokalizacja baz danych programu Sklep Zaldazo", Folder, "Numer sklepu", "1", "Data początkowa", "2026-01-01",
                  "Przesyłanie informacji dodatkowych|Nazwa grupy asortymentowej", "True", "Przesyłanie informacji dodatkowych|Kod grupy asortymentowej", "True")
            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                ' Split yields one more part than there are matches, so this checks that exactly
                ' two receipts were sent and that 000123 was not resent.
                Assert.Equal(2, Split(Wyslane, """utn""").Length - 1)
                ' Till 02 from the start date though its receipt is earlier than till 01's last one; vodka out of the discounted value.
                For Each Tekst As String In {"""utn"": ""20261201/02/000045_20261201""", """utn"": ""20261202/01/000130_20261202""", """receipt"": ""000130/01""",
                                              """date"": ""2026-12-02 08:00:00""", """card_nr"": ""2001111111111""", """value"": ""5.00000""", """value_full"": ""7.50000""",
                                              """code"": ""111""", """amount"": ""2.000""", """group_name"": ""Nabiał""", """group_code"": ""NAB""", """name"": ""Wódka"""}
                    ' value is value_full minus the excluded vodka line: 7.50 − 2.50 = 5.00.
                    Assert.Contains(Tekst, Wyslane)
                Next
                ' Each till's marker moves to its newest sent receipt: till 01 to 000130 at 0800
                ' on 20261202, and till 02 to 000045.
                Assert.Equal({"20261202", "0800", "000130", "20261201", "0905", "000045"},
                             {Ostatni("Data", "01"), Ostatni("Czas", "01"), Ostatni("Numer", "01"), Ostatni("Data", "02"), Ostatni("Czas", "02"), Ostatni("Numer", "02")})

                Wywolaj(Glowne, "Wysylaj")
                ' A second send finds no newer receipts, so the server's transactions must stay
                ' unchanged.
                Assert.Equal(Wyslane, ProfitCard.Pobierz("/transactions"))
            Finally
                ' The main form is closed even when an assertion fails, so no running form is left
                ' for later tests.
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OknoKopiujeTabeleSklepuLiczyIZapisuje()
        Wyczysc()
        UtworzBazy(2)
        ' Every dialog is answered OK; Widziane.Single below requires that exactly one message was
        ' shown.
        Odpowiadaj(Function(o) Komunikat(o, DialogResult.OK))
        Dim Okno As New FormSklepZaldazo
        Okno.Show()
        Okno.TextKatalogBaz.Text = Folder
        Okno.NumericUpDownSklep.Value = 2
        ' With the start date 2026-12-02, only 000130 of the three card receipts is dated on or
        ' after it, so the message ends with ": 1".
        Okno.DateTimeDataPocz.Value = New Date(2026, 12, 2)
        Wywolaj(Okno, "ButTest_Click", Okno.ButTest, EventArgs.Empty)
        Assert.Contains("Liczba towarów w bazie danych: 2" & vbCrLf & "Liczba paragonów z kartą klienta: 3" & vbCrLf & "Liczba paragonów z kartą klienta po ", Widziane.Single)
        Assert.EndsWith(": 1", Widziane.Single)
        Wywolaj(Okno, "ButOK_Click", Okno.ButOK, EventArgs.Empty)
        Assert.True(Okno.IsDisposed)
        ' The date is read back in yyyy-MM-dd form, as stored from the picker.
        Assert.Equal({Folder, "2", "2026-12-02"}, {"Lokalizacja baz danych programu Sklep Zaldazo", "Numer sklepu", "Data początkowa"}.Select(
                     Function(n) OdczytParam("Konfiguracja połączenia z bazą danych", n, "")).ToArray)

        ' The customer data window imports the company from the copied firma table.
        NazwaProgramuMag = "Sklep Zaldazo"
        Dim Dane As New FormDaneKlienta
        Dane.Show()
        ' The expected values are F_NAZWA, NUMER and S_NAZWA from the Firma row; NAZWA and IDENT
        ' are not the ones expected.
        Wywolaj(Dane, "LabelNip_DoubleClick", Dane.LabelNip, EventArgs.Empty)
        Assert.Equal({"Firma", "1234563218", "Sklep 1"}, {Dane.TextNazwaFirmy.Text, Dane.TextNIP.Text, Dane.TextNazwaSklepu.Text})
        Dane.Close()
    End Sub

    <Fact>
    Public Sub BrakTabeliZatrzymujeZBledemPolaczeniaNa20Minut()
        Wyczysc()
        UtworzBazy(1)
        ' Deleting one table after the others are written makes the database copy fail and name
        ' Karty.DBF in the error text.
        File.Delete(Path.Combine(Folder, "Karty.DBF"))
        Ustaw("http://127.0.0.1:" & PortProfitCard, "Lokalizacja baz danych programu Sklep Zaldazo", Folder, "Numer sklepu", "1", "Data początkowa", "2026-01-01")
        Dim Glowne As FormMain = UruchomIWyslij()
        Try
            Assert.Equal("błąd połączenia", Glowne.LblStanOperacji.Text)
            ' 1200000 ms is 20 minutes, the check interval after a connection error.
            Assert.Equal(1200000, Glowne.TimerSprawdzenia.Interval)
            Assert.StartsWith("Wystąpił błąd podczas tworzenia kopii bazy danych", CStr(Pole(Glowne, "BalonErrTresc")))
            Assert.Contains("Karty.DBF", CStr(Pole(Glowne, "BalonErrTresc")))
            ' The marker stays empty because nothing was sent and UtworzBazy cleared it.
            Assert.Equal("", Ostatni("Data", "01"))
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

End Class
