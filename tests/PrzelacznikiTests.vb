Imports System.IO

''' <summary>The program started as its own process with the switches of FormMain_Load (jobs 12, 16, 18, 21, 23, 25) or in the tray (job 6),
''' with a tray host on the display (setup.sh).</summary>
Public Class PrzelacznikiTests
    Implements IDisposable

    Private Zaczety As Integer
    Private ReadOnly Bledy As New Text.StringBuilder

    ''' <summary>A program left running by a failed test is ended: a second one would hand over to it and end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Zaczety > 0 Then Process.GetProcessById(Zaczety).Kill()
        Catch ex As ArgumentException
        End Try
    End Sub

    Private Function Uruchom(ByVal Przelaczniki As String, Optional ByVal Proxy As String = "") As Process
        ' Mono writes settings to disk a while after they are set; the program's process reads them from there.
        Dim Baza As String = "SOFTWARE\PELRIMEX\" & NazwaApl
        For Each Grupa As String In Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Baza).GetSubKeyNames
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Baza & "\" & Grupa).Flush()
        Next
        Dim Program As String = Path.Combine(Serwer.Katalog, "src", "bin", "Debug", "net48", "MRTransferApplication.exe")
        Dim Start As New ProcessStartInfo("mono", """" & Program & """ " & Przelaczniki) With {.UseShellExecute = False, .RedirectStandardError = True}
        If Proxy <> "" Then
            Start.EnvironmentVariables("http_proxy") = Proxy
            Start.EnvironmentVariables("no_proxy") = "127.0.0.1,localhost"
        End If
        Uruchom = Process.Start(Start)
        Zaczety = Uruchom.Id
        AddHandler Uruchom.ErrorDataReceived, Sub(Nadawca, Wiersz) Bledy.AppendLine(Wiersz.Data)
        Uruchom.BeginErrorReadLine()
    End Function

    ''' <summary>The program must end by itself in time, and cleanly; otherwise the failure shows what it wrote to stderr.</summary>
    Private Sub Zakoncz(ByVal Program As Process, ByVal Sekundy As Integer)
        Assert.True(Program.WaitForExit(Sekundy * 1000), Bledy.ToString)
        Program.WaitForExit()
        Assert.True(Program.ExitCode = 0, "Exit code " & Program.ExitCode & vbLf & Bledy.ToString)
    End Sub

    ''' <summary>Runs xdotool (or xwininfo) against this display; the output (window ids, the window tree) or "".</summary>
    Private Shared Function XDo(ByVal Argumenty As String, Optional ByVal Polecenie As String = "xdotool") As String
        Using Narzedzie As Process = Process.Start(New ProcessStartInfo(Polecenie, Argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Wynik As String = Narzedzie.StandardOutput.ReadToEnd
            Narzedzie.WaitForExit()
            Return Wynik.Trim
        End Using
    End Function

    ''' <summary>The program's own window with this title (the tests' windows share the display).</summary>
    Private Shared Function Okno(ByVal Program As Process, ByVal Tytul As String) As String
        Dim Id As String = ""
        Czekaj(Function()
                   Id = XDo("search --pid " & Program.Id & " --onlyvisible --name """ & Tytul & """")
                   Return Id <> ""
               End Function)
        ' Raised over any window of the tests, whose windows share the display, and given the keyboard once it has drawn its controls.
        Threading.Thread.Sleep(1000)
        XDo("windowraise " & Id.Split(CChar(vbLf))(0))
        XDo("windowfocus " & Id.Split(CChar(vbLf))(0))
        Return Id.Split(CChar(vbLf))(0)
    End Function

    <Fact>
    Public Sub WyslijZProgramemWysylaRazIKonczy()
        Dim Log As String = "/tmp/mrt-licencje-" & PortLicencji & ".log"
        File.Delete(Log)
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard), Licencje As New Serwer("licence_server.py", PortLicencji, "--log " & Log)
            Wyczysc()
            HipermarketTests.UtworzBaze()
            HipermarketTests.Konfiguruj(ProfitCard.Adres)
            ZapiszParam("Zabezpieczenia", "System operacyjny", "Stary Windows")
            Using Program As Process = Uruchom("/WYSLIJ /HIPERMARKET", "http://127.0.0.1:" & PortLicencji)
                Zakoncz(Program, 60)
            End Using
            ' The one transfer reached the licence check with Hipermarket chosen, was refused, and the program ended.
            Assert.Contains("License=0", File.ReadAllText(Log))
            Assert.Equal("[]", ProfitCard.Pobierz("/transactions").Trim)
        End Using
    End Sub

    ''' <summary>Gives the configuration password in the password window.</summary>
    Private Shared Sub Haslo(ByVal Program As Process)
        Okno(Program, "Dodatkowe zabezpieczenie")
        XDo("type --delay 50 ""MR Transfer""")
        XDo("key Return")
    End Sub

    ''' <summary>Waits for a window that the list did not hold before; Nothing after 20 s.</summary>
    Private Shared Function Nowe(ByVal Lista As Func(Of String()), ByVal Stare() As String) As String
        Dim Nowy As String = Nothing
        Czekaj(Function()
                   Nowy = Lista().Except(Stare).FirstOrDefault
                   Return Nowy IsNot Nothing
               End Function)
        Return Nowy
    End Function

    ''' <summary>Clicks the control of the window that shows this text (each control is an X window named by its text).</summary>
    Private Shared Sub Kliknij(ByVal Okno As String, ByVal Napis As String, Optional ByVal Przycisk As Integer = 1)
        Dim Wiersz As String = XDo("-tree -id " & Okno, "xwininfo").Split(CChar(vbLf)).First(Function(w) w.Contains("""" & Napis & """:"))
        XDo("mousemove --window " & Wiersz.Trim.Split(" "c)(0) & " 5 5 click " & Przycisk)
    End Sub

    ''' <summary>A value of the program's settings as Mono's registry has it on disk (Nothing where it is missing).</summary>
    Private Shared Function NaDysku(ByVal Grupa As String, ByVal Nazwa As String) As String
        Dim Plik As String = Path.Combine(FolderGrupy(Grupa), "values.xml")
        If Not File.Exists(Plik) Then Return Nothing
        Return Xml.Linq.XDocument.Load(Plik).Root.Elements("value").Where(Function(w) w.Attribute("name").Value = Nazwa).Select(Function(w) w.Value).FirstOrDefault
    End Function

    ''' <summary>The folder of a settings group in Mono's registry on disk.</summary>
    Private Shared Function FolderGrupy(ByVal Grupa As String) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "registry", "CurrentUser", "software", "pelrimex", NazwaApl.ToLower, Grupa.ToLower)
    End Function

    <Fact>
    Public Sub KonfiguracjaProfitCardTestujeZBazyProgramuZapisujeIKonczy()
        Using ProfitCard As New Serwer("profitcard_server.py", PortProfitCard)
            Wyczysc()
            HipermarketTests.UtworzBaze("INSERT INTO ParagonyNaglowki VALUES (1, 101, 1, '2026-12-01', '10:20:30', 1234, '2000000000011')")
            HipermarketTests.Konfiguruj(ProfitCard.Adres)
            Using Program As Process = Uruchom("/KONF_PROFITCARD")
                Haslo(Program)
                ' The Test reads a card from the warehouse program that the switch found (Hipermarket) and asks the server.
                Dim Ustawienia As String = Okno(Program, "serwerem ProfitCard")
                Kliknij(Ustawienia, "Test")
                Kliknij(Okno(Program, "Informacja"), "OK")
                Assert.Contains("""card_nr"": ""2000000000011""", ProfitCard.Pobierz("/requests"))
                Kliknij(Ustawienia, "OK")
                Zakoncz(Program, 5)
            End Using
            Assert.Equal(ProfitCard.Adres, NaDysku("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard"))
            Assert.Equal("90", NaDysku("Konfiguracja połączenia z serwerem ProfitCard", "Okres sprawdzania dostępności nowych paragonów do wysłania"))
        End Using
    End Sub

    <Fact>
    Public Sub DaneFirmyPobieraDaneZBazyProgramuIZapisuje()
        Wyczysc()
        PCMarketTests.UtworzBaze()
        PCMarketTests.Konfiguruj("http://127.0.0.1:" & PortProfitCard, "True", "True")
        ZapiszParam("Dane klienta", "Nazwa firmy", "") : ZapiszParam("Dane klienta", "NIP", "") : ZapiszParam("Dane klienta", "e-mail", "stary@sklep.example")
        Using Program As Process = Uruchom("/DANE_FIRMY")
            Haslo(Program)
            ' The switch found PC-Market, so the window offers the import from its database.
            Kliknij(Okno(Program, "Brak danych klienta"), "Yes")
            Kliknij(Okno(Program, "Dane klienta"), "OK")
            Zakoncz(Program, 5)
        End Using
        Assert.Equal("5260001246", NaDysku("Dane klienta", "NIP"))
        Assert.Equal("221234567", NaDysku("Dane klienta", "telefon do sklepu"))
        Assert.Equal("biuro@market.example", NaDysku("Dane klienta", "e-mail"))
    End Sub

    <Fact>
    Public Sub KonfiguracjaKCFirmaZapisujeWykluczoneGrupyNaDysku()
        Wyczysc()
        KCFirmaTests.UtworzBaze()
        Ustaw("http://127.0.0.1:" & PortProfitCard, "Lokalizację bazy danych programu KC-Firma", KCFirmaTests.Plik, "Wykluczenia towarów z systemu lojalnościowego", "wg CALVINEX-Transfer")
        ZapiszParam("Wykluczone grupy towarowe", "2", "")
        ' UtworzBaze deleted the group's folder while this process keeps the group's handler, as the program did:
        ' the folder is made again, so that the stored group reaches the disk for the program.
        Directory.CreateDirectory(FolderGrupy("Wykluczone grupy towarowe"))
        Using Program As Process = Uruchom("/KONF_KCFIRMA")
            Haslo(Program)
            ' The window lists the groups with the stored one ticked; OK deletes the group and writes it again.
            Kliknij(Okno(Program, "programem KC-Firma"), "OK")
            Zakoncz(Program, 5)
        End Using
        Assert.Equal("", NaDysku("Wykluczone grupy towarowe", "2"))
    End Sub

    <Fact>
    Public Sub WyborProgramuZapisujeIKonczy()
        Wyczysc()
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        Using Program As Process = Uruchom("/PROGRAM_MAG")
            Kliknij(Okno(Program, "programu magazynowego"), "KC-Firma")
            Zakoncz(Program, 5)
        End Using
        Assert.Equal("KC-Firma", NaDysku("Konfiguracja ogólna", "Program magazynowy"))
    End Sub

    <Fact>
    Public Sub KoniecZMenuIkonyKonczyProgram()
        Wyczysc()
        Ustaw("http://127.0.0.1:" & PortProfitCard, "Lokalizację bazy danych programu KC-Firma", "/tmp/mrt-brak.mdb", "Opóźnij pierwszą transmisję", "True")
        Dim Panel As String = XDo("search --classname panel").Split(CChar(vbLf))(0)
        Dim Ikony As Func(Of String()) = Function() XDo("-children -id " & Panel, "xwininfo").Split(CChar(vbLf)).Where(Function(w) w.Trim.StartsWith("0x") AndAlso Not w.Contains(" 1x1+")).Select(Function(w) w.Trim.Split(" "c)(0)).ToArray
        Dim Stare() As String = Ikony()
        Using Program As Process = Uruchom("")
            ' The program's icon: the window that docks in the tray host's panel.
            Dim Ikona As String = Nowe(Ikony, Stare)
            Threading.Thread.Sleep(1000)
            ' The menu, the top-level window without a name that the right click shows: its last item, "Zakończ działanie programu", then Yes.
            Dim BezNazwy As Func(Of String()) = Function() XDo("search --onlyvisible --maxdepth 1 --name ""^$""").Split(CChar(vbLf))
            Dim Bez() As String = BezNazwy()
            XDo("mousemove --window " & Ikona & " 10 10 click 3")
            Dim Menu As String = Nowe(BezNazwy, Bez)
            Threading.Thread.Sleep(500)
            Dim Wysokosc As Integer = CInt(XDo("-id " & Menu, "xwininfo").Split(CChar(vbLf)).First(Function(w) w.Contains("Height:")).Split(":"c)(1))
            XDo("mousemove --window " & Menu & " 150 " & (Wysokosc - 13) & " click 1")
            Kliknij(Okno(Program, "Uwaga"), "Yes")
            Zakoncz(Program, 5)
        End Using
    End Sub

End Class
