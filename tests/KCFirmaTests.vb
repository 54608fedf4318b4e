Imports System.IO

''' <summary>Transfers from a KC-Firma database (Access through the stand-in driver, a SQLite file; job 1) and its window.</summary>
Public Class KCFirmaTests

    ''' <summary>
    ''' The port is part of the name, so each port gets its own database file. The bare name keeps
    ''' the file in the working folder.
    ''' </summary>
    Friend Shared ReadOnly Plik As String = "mrt-kcfirma-" & PortProfitCard & ".mdb"

    ''' <summary>Plik is in the working folder: the program keys its last id by the path, and Wyczysc reaches only keys without "/".
    ''' Groups 1 food, 2 spirits (no discount in KC-Firma), 3 packaging; receipt 1 from till 01, cashier 03.</summary>
    Friend Shared Sub UtworzBaze(Optional ByVal ZMinutami As Boolean = True)
        ' File.Delete does not fail when the file is missing. The delete comes first so the CREATE
        ' TABLE statements meet no old tables.
        File.Delete(Plik)
        ' The last id is reset to "0" under the key of Plik, so every receipt from id 1 on counts
        ' as new.
        ZapiszParam("Transmisja Paragonów z kartami klienta", Plik, "Identyfikator ostatniego paragonu", "0")
        ' This clears the excluded groups that an earlier test may have saved.
        UsunGrupeParam("Wykluczone grupy towarowe")
        ' Without minutes, both the DokFin column list and each row drop Minuta. For example, "(1,
        ' ..., 22.50" is closed as "..., 22.50, 20)" or as "..., 22.50)".
        Dim Minuta As String = If(ZMinutami, ", Minuta INTEGER", "")
        ' Receipt 1 totals 22.50 from four lines: bread 2 × 3.00 = 6.00 and cheese 0.5 × 8.00 =
        ' 4.00 (group 1), vodka 12.00 (group 2), and the bottle 0.50 (group 3, Usluga 1). Receipts
        ' 4 and 5 have no lines. Receipt 5 is an FV, not a PA.
        Wykonaj("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Plik & ";",
            "CREATE TABLE Konfig (Nazwa1 TEXT, Nazwa2 TEXT, Nazwa3 TEXT, Nazwa4 TEXT, Nazwa5 TEXT, Nazwa6 TEXT)",
            "CREATE TABLE Kontrahenci (Id INTEGER PRIMARY KEY, KodKontr TEXT)",
            "CREATE TABLE DokFin (Id INTEGER PRIMARY KEY, Nr TEXT, Rodzaj TEXT, DataWystawienia DATETIME, Godzina INTEGER, IdKontrahenta INTEGER, wa_sbr DECIMAL(12,2)" & Minuta & ")",
            "CREATE TABLE Grupy (Id INTEGER PRIMARY KEY, Nazwa TEXT, KodGrupy TEXT, Rabatowanie BIT, Status INTEGER)",
            "CREATE TABLE Towary (Id INTEGER PRIMARY KEY, Kod TEXT, KodPaskowy TEXT, Nazwa TEXT, Usluga BIT, Uwagi TEXT, IdGrupy INTEGER, Status INTEGER)",
            "CREATE TABLE HistoriaFin (Id INTEGER PRIMARY KEY, IdDokFin INTEGER, IdTowaru INTEGER, Ilosc DECIMAL(12,3), ce_sb DECIMAL(12,2))",
            "INSERT INTO Konfig VALUES ('Firma KC', 'ul. Polna 1', NULL, NULL, NULL, NULL)",
            "INSERT INTO Kontrahenci VALUES (1, 'Detal'), (2, '2001234567890'), (3, '3009999999999'), (4, '2001111111111')",
            "INSERT INTO DokFin (Id, Nr, Rodzaj, DataWystawienia, Godzina, IdKontrahenta, wa_sbr" & If(ZMinutami, ", Minuta", "") & ") VALUES " &
                String.Join(", ", {"(1, 'PA 1/26#0103', 'PA', '2026-12-01', 10, 2, 22.50", "(2, 'PA 2/26#0205', 'PA', '2026-12-01', 11, 2, 6.00",
                                   "(3, 'PA 3/26#0101', 'PA', '2026-12-01', 12, 3, 6.00", "(4, 'PA 4/26#0101', 'PA', '2026-12-01', 12, 4, 6.00",
                                   "(5, 'FV 1/26', 'FV', '2026-12-01', 13, 2, 6.00", "(6, 'PA 5/26#0101', 'PA', '2026-12-02', 9, 2, 6.00"}.Select(Function(w) w & If(ZMinutami, ", 20)", ")"))),
            "INSERT INTO Grupy VALUES (1, 'Spożywcze', 'SP', 1, 1), (2, 'Alkohole', 'AL', 0, 1), (3, 'Opakowania', 'OP', 1, 1)",
            "INSERT INTO Towary VALUES (1, 'CHL', '5901234123457', 'Chleb', 0, '', 1, 1), (2, 'WOD', '5900000000002', 'Wódka', 0, '', 2, 1), (3, '123', '', 'Ser', 0, 'waga MRT:2345678', 1, 1), (4, 'BUT', '5900000000004', 'Butelka', 1, '', 3, 1)",
            "INSERT INTO HistoriaFin VALUES (1, 1, 1, 2, 3.00), (2, 1, 2, 1, 12.00), (3, 1, 3, 0.5, 8.00), (4, 1, 4, 1, 0.50), (5, 2, 1, 2, 3.00), (6, 3, 1, 2, 3.00), (7, 6, 1, 2, 3.00)")
    End Sub

    ''' <summary>
    ''' Reads the last sent receipt id kept under the database file's key.
    ''' </summary>
    Private Shared Function Ostatni() As String
        Return OdczytParam("Transmisja Paragonów z kartami klienta", Plik, "Identyfikator ostatniego paragonu", "")
    End Function

    <Fact>
    Public Sub OknoTestujeZapisujeWykluczoneGrupyAProgramWysylaWgNich()
        Wyczysc()
        UtworzBaze()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            ' A first setup: the window opens in KC-Firma's exclusion mode, narrow, without the group list;
            ' the program's own mode widens it and lists the groups.
            Ustaw(ProfitCard.Adres, "Data początkowa", "2026-01-01", "Opóźnij pierwszą transmisję", "False", "Lokalizację bazy danych programu KC-Firma", Plik)
            Odpowiadaj(Function(o) Komunikat(o, DialogResult.OK))
            Dim Okno As New FormKCFirma
            Okno.Show()
            ' This waits about one second so the window finishes laying itself out before its
            ' width and group list are checked.
            Czekaj(Function() False, 1)
            Assert.True(Okno.RadioWykluczRabatKCFirma.Checked)
            Assert.Equal(Okno.MinimumSize.Width, Okno.Width)
            Assert.False(Okno.GroupGrupy.Visible)
            Okno.RadioWykluczDefinicjaMRTransfer.PerformClick()
            Czekaj(Function() False, 1)
            Assert.True(Okno.Width > Okno.MinimumSize.Width * 1.9)
            Assert.True(Okno.GroupGrupy.Visible)
            Assert.Equal({"Alkohole", "Opakowania", "Spożywcze"}, Okno.CheckedListaGrup.Items.Cast(Of Object).Select(Function(g) g.ToString).ToArray)
            ' The list is sorted by name, so index 2 is Spożywcze, whose Id 1 is the value
            ' expected in the saved list below.
            Okno.CheckedListaGrup.SetItemChecked(2, True)
            ' Under Polish settings too, where the culture's date separator is a dot.
            Dim Kultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pl-PL")
            Try
                Wywolaj(Okno, "ButTest_Click", Okno.ButTest, EventArgs.Empty)
            Finally
                ' The culture is restored in Finally so a failing test click does not leave pl-PL
                ' on the test thread.
                Threading.Thread.CurrentThread.CurrentCulture = Kultura
            End Try
            ' Single requires that the test click showed exactly one message. Five receipts are
            ' counted, which matches the PA rows; the FV receipt 5 is left out.
            Assert.Contains("Liczba wszystkich paragonów: 5" & vbCrLf & "Liczba paragonów z kartami klienta: 4", Widziane.Single)
            Assert.Contains("Liczba paragonów z kartami klienta w dniu poprzednim: 0", Widziane.Single)
            Assert.Contains("Dane sklepu: " & vbCrLf & "Firma KC" & vbCrLf & "ul. Polna 1", Widziane.Single)
            Wywolaj(Okno, "ButOK_Click", Okno.ButOK, EventArgs.Empty)
            ' ButOK_Click both saves and closes, and the form is disposed once it has been closed.
            Assert.True(Okno.IsDisposed)
            Assert.Equal("wg CALVINEX-Transfer", OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia towarów z systemu lojalnościowego", ""))
            Assert.Equal({"1"}, OdczytListyParam("Wykluczone grupy towarowe"))

            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                ' 6 is the highest receipt id, PA 5/26 of December 2.
                Assert.Equal("6", Ostatni())
                ' Food (group 1) is excluded by the program's own list; the spirits KC-Firma excludes count here.
                Assert.Contains("""value"": ""12.50000""", Wyslane)
            Finally
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WysylaParagonyZKartaOdOstatniegoIdZWybranychKasIZPrefiksem()
        Wyczysc()
        UtworzBaze()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            ' Only till 1 and cards starting with 200 are sent. Receipt 2 (till 02) and receipt 3
            ' (card 300…) are filtered out. Receipt 4 passes both filters but has no lines, and it
            ' is not among the two receipts, 1 and 6, that are expected.
            Ustaw(ProfitCard.Adres, "Lokalizację bazy danych programu KC-Firma", Plik, "Data początkowa", "2026-01-01",
                  "Numery kas fiskalnych uwzględnione w eksporcie w programie KC-Firma", "1", "Filtruj karty wg prefiksu", "True", "Prefiks karty klienta", "200", "Wykluczenia towarów z systemu lojalnościowego", "wg KC-Firma",
                  "Przesyłanie informacji dodatkowych|Czy podlega rabatowaniu/naliczaniu punktów", "True")
            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                Assert.Equal("6", Ostatni())
                Assert.Equal(2, Split(Wyslane, """utn""").Length - 1)
                ' Receipt 1: till and cashier from its number, minutes, the code from the remarks of a short code,
                ' the spirits (no discount in KC-Firma) out of the discounted value and sent with discount_avlb 0.
                For Each Tekst As String In {"""receipt"": ""PA 1/26#0103""", """cash_register_number"": ""01""", """cashiers_number"": ""03""",
                                              """date"": ""2026-12-01 10:20:00""", """code"": ""2345678""", """value"": ""10.50000""", """value_full"": ""22.50000""", """receipt"": ""PA 5/26#0101""",
                                              """discount_avlb"": ""1""", """discount_avlb"": ""0"""}
                    Assert.Contains(Tekst, Wyslane)
                Next

                ' Only receipts after the last id go next time.
                Wykonaj("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Plik & ";", "INSERT INTO DokFin VALUES (7, 'PA 6/26#0101', 'PA', '2026-12-03', 8, 2, 6.00, 0)", "INSERT INTO HistoriaFin VALUES (8, 7, 1, 2, 3.00)")
                Wywolaj(Glowne, "Wysylaj")
                Assert.Equal("7", Ostatni())
                ' One more utn than before means only receipt 7 was added.
                Assert.Equal(3, Split(ProfitCard.Pobierz("/transactions"), """utn""").Length - 1)
            Finally
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

    ''' <summary>Receipt 1 by the exclusion mode (the program's list left empty) and from an old database without minutes;
    ''' KC-Firma's Usluga flag (Access True, -1) marks a service, which the packaging settings leave alone.</summary>
    <Theory>
    <InlineData("wg CALVINEX-Transfer", True, "22.50000", "10:20:00")>
    <InlineData("wg KC-Firma", False, "10.50000", "10:00:00")>
    Public Sub WartosciWgTrybuWykluczenIWersjiBazy(ByVal Tryb As String, ByVal ZMinutami As Boolean, ByVal Wartosc As String, ByVal Godzina As String)
        Wyczysc()
        UtworzBaze(ZMinutami)
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            Ustaw(ProfitCard.Adres, "Lokalizację bazy danych programu KC-Firma", Plik, "Data początkowa", "2026-01-01", "Wykluczenia towarów z systemu lojalnościowego", Tryb,
                  "Numery kas fiskalnych uwzględnione w eksporcie w programie KC-Firma", "1", "Ignorowanie usług i opakowań zwrotnych|Pomijaj wydanie opakowań w kwocie pełnej", "True",
                  "Przesyłanie informacji dodatkowych|Typ (Towar/Usługa/Opakowanie)", "True")
            Dim Glowne As FormMain = UruchomIWyslij()
            Try
                Dim Wyslane As String = ProfitCard.Pobierz("/transactions")
                Assert.Contains("""value"": """ & Wartosc & """", Wyslane)
                Assert.Contains("""value_full"": ""22.50000""", Wyslane)
                Assert.Contains("""date"": ""2026-12-01 " & Godzina & """", Wyslane)
                ' The bottle, with Usluga 1, is still sent with type Usługa while the packaging
                ' option is on.
                Assert.Contains("""type"": ""Usługa""", Wyslane)
            Finally
                ' The form is closed in Finally whatever the theory case's assertions did.
                Wywolaj(Glowne, "ZakonczIZamknij")
            End Try
        End Using
    End Sub

End Class
