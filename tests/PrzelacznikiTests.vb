Imports System.IO

''' <summary>The program started as its own process with the switches of FormMain_Load (jobs 12, 16, 21).</summary>
Public Class PrzelacznikiTests

    Private Shared Function Uruchom(ByVal Przelaczniki As String, Optional ByVal Proxy As String = "") As Process
        ' Mono writes settings to disk a while after they are set; the program's process reads them from there.
        Dim Baza As String = "SOFTWARE\\PELRIMEX\\" & NazwaApl
        For Each Grupa As String In Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Baza).GetSubKeyNames
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Baza & "\\" & Grupa).Flush()
        Next
        Dim Program As String = Path.Combine(Serwer.Katalog, "src", "bin", "Debug", "net48", "MRTransferApplication.exe")
        Dim Start As New ProcessStartInfo("mono", """" & Program & """ " & Przelaczniki) With {.UseShellExecute = False}
        If Proxy <> "" Then
            Start.EnvironmentVariables("http_proxy") = Proxy
            Start.EnvironmentVariables("no_proxy") = "127.0.0.1,localhost"
        End If
        Return Process.Start(Start)
    End Function

    ''' <summary>The program must end by itself in time; it is ended here otherwise, as a second one would hand over to it and end.</summary>
    Private Shared Sub Zakoncz(ByVal Program As Process, ByVal Sekundy As Integer)
        Dim Zakonczyl As Boolean = Program.WaitForExit(Sekundy * 1000)
        If Not Zakonczyl Then Program.Kill()
        Assert.True(Zakonczyl)
    End Sub

    ''' <summary>Runs xdotool against this display; the output (window ids) or "".</summary>
    Private Shared Function XDo(ByVal Argumenty As String) As String
        Using Narzedzie As Process = Process.Start(New ProcessStartInfo("xdotool", Argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True})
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
        ' Raised over any window of the tests, whose windows share the display, once it has drawn its controls.
        Threading.Thread.Sleep(1000)
        XDo("windowraise " & Id.Split(CChar(vbLf))(0))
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

    <Fact>
    Public Sub KonfiguracjaProfitCardPoHasleZapisujeIKonczy()
        Wyczysc()
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        Dim Logi As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "MRTransferApplication")
        If Directory.Exists(Logi) Then Directory.Delete(Logi, True)
        Using Program As Process = Uruchom("/KONF_PROFITCARD")
            Okno(Program, "Dodatkowe zabezpieczenie")
            XDo("type --delay 50 ""MR Transfer""")
            XDo("key Return")
            ' No window manager here: the outlet box and the OK button are clicked where the window shows them.
            Dim Ustawienia As String = Okno(Program, "serwerem ProfitCard")
            XDo("mousemove --window " & Ustawienia & " 384 115 click 1")
            XDo("type 7")
            XDo("mousemove --window " & Ustawienia & " 446 233 click 1")
            Zakoncz(Program, 30)
        End Using
        Assert.Contains("Zapis konfiguracji połączenia z serwerem ProfitCard|https://api.profitcard.pl      - Serwis główny,  połączenie szyfrowane|7|", File.ReadAllText(Directory.GetFiles(Logi, "InfoLog_*", SearchOption.AllDirectories).Single))
    End Sub

End Class
