Imports System.IO

''' <summary>The program started as its own process with the switches of FormMain_Load (jobs 12, 16, 21).</summary>
Public Class PrzelacznikiTests

    Private Shared Function Uruchom(ByVal Przelaczniki As String, Optional ByVal Proxy As String = "") As Process
        Dim Program As String = Path.Combine(Serwer.Katalog, "src", "bin", "Debug", "net48", "MRTransferApplication.exe")
        Dim Start As New ProcessStartInfo("mono", """" & Program & """ " & Przelaczniki) With {.UseShellExecute = False}
        If Proxy <> "" Then
            Start.EnvironmentVariables("http_proxy") = Proxy
            Start.EnvironmentVariables("no_proxy") = "127.0.0.1,localhost"
        End If
        Return Process.Start(Start)
    End Function

    ''' <summary>Runs xdotool against this display; the output (window ids) or "".</summary>
    Private Shared Function XDo(ByVal Argumenty As String) As String
        Using Narzedzie As Process = Process.Start(New ProcessStartInfo("xdotool", Argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Wynik As String = Narzedzie.StandardOutput.ReadToEnd
            Narzedzie.WaitForExit()
            Return Wynik.Trim
        End Using
    End Function

    Private Shared Function Okno(ByVal Tytul As String) As String
        Dim Id As String = ""
        Czekaj(Function()
                   Id = XDo("search --onlyvisible --name """ & Tytul & """")
                   Return Id <> ""
               End Function)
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
                Assert.True(Program.WaitForExit(60000))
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
            Okno("Dodatkowe zabezpieczenie")
            XDo("type --delay 50 ""MR Transfer""")
            XDo("key Return")
            ' No window manager here: the OK button is clicked where the window shows it.
            XDo("mousemove --window " & Okno("serwerem ProfitCard") & " 446 233 click 1")
            Assert.True(Program.WaitForExit(30000))
        End Using
        Assert.Contains("Zapis konfiguracji połączenia z serwerem ProfitCard", File.ReadAllText(Directory.GetFiles(Logi, "InfoLog_*", SearchOption.AllDirectories).Single))
    End Sub

End Class
