''' <summary>
''' Runs FormMain inside the test process itself and checks what its start does for different stored
''' settings. Each test first calls Wyczysc, stores the settings it needs with ZapiszParam, and
''' registers with Odpowiadaj a function that answers the windows the start shows; Widziane then
''' holds what was seen. Private members are reached through Wywolaj and Pole. Each test that shows
''' the main form ends it with ZakonczIZamknij in a Finally, so a failed assertion still does not
''' leave it open for the next test.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub PierwszyStartPytaOAktualizacjeIProgramPotemWlaczaHarmonogram()
        Wyczysc()
        ' The answer returns True for a window it has handled and False for any other. On a first
        ' start that means confirming the update window and then picking a program.
        Odpowiadaj(Function(Okno)
                       If TypeOf Okno Is FormAktualizacje Then CType(Okno, FormAktualizacje).ButOK.PerformClick() : Return True
                       If TypeOf Okno Is FormWybProgramu Then CType(Okno, FormWybProgramu).ButHipermarket.PerformClick() : Return True
                       Return False
                   End Function)
        Dim Glowne As New FormMain
        Glowne.Show()
        Try
            ' The part of each Widziane entry before "|" is the window's type name. The update
            ' question must come before the program choice.
            Assert.Equal({"FormAktualizacje", "FormWybProgramu"}, Widziane.Select(Function(w) w.Split("|"c)(0)).ToArray)
            Assert.Equal("True", OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", ""))
            Assert.Equal("Hipermarket", NazwaProgramuMag)
            Assert.True(Glowne.TimerStartu.Enabled)
            ' HasloKonf is private, so Pole reads it by name.
            Assert.Equal("MR Transfer", Pole(Glowne, "HasloKonf"))
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

    <Fact>
    Public Sub OProgramiePokazujeNazweWersjeILicencje()
        Wyczysc()
        Dim Glowne As New FormMain
        OknoGlowne = Glowne
        Glowne.LicenseInfo = "Licencja: Nie"
        ' The click handler is private and is called with the menu item as its sender.
        Wywolaj(Glowne, "MenuOprogramie_Click", Glowne.MenuOprogramie, EventArgs.Empty)
        Dim Okno As FormOprogramie = Application.OpenForms.OfType(Of FormOprogramie).Single
        Assert.Equal("CALVINEX Transfer", Okno.LblNazwa.Text)
        Assert.Contains(GetType(FormMain).Assembly.GetName.Version.ToString, Okno.LblWersja.Text)
        Assert.Contains("Licencja: Nie", Okno.TextLicencja.Text)
        Okno.ButOK.PerformClick()
        Assert.True(Okno.IsDisposed)
        Glowne.Dispose()
    End Sub

    <Fact>
    Public Sub PrzyKilkuProgramachPytaDopokiNieZapamietaWyboru()
        Wyczysc()
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", "hipermarket_test")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu KC-Firma", "/tmp/kcfirma.mdb")
        Odpowiadaj(Function(Okno)
                       Dim Wybor As FormWybProgramu = TryCast(Okno, FormWybProgramu)
                       If Wybor Is Nothing Then Return False
                       ' Only two databases are stored, so the button of the third program is off.
                       Assert.False(Wybor.ButPCMarket.Enabled)
                       Wybor.CheckNiePytaj.Checked = True
                       Wybor.ButKCFirma.PerformClick()
                       Return True
                   End Function)
        ' The first start asks and stores the choice together with "don't ask". The second start
        ' must take it from the settings, which is why Widziane ends with one entry.
        For Each Uruchomienie As Integer In {1, 2}
            Dim Glowne As New FormMain
            Glowne.Show()
            Wywolaj(Glowne, "ZakonczIZamknij")
            Assert.Equal("KC-Firma", NazwaProgramuMag)
            ' The chosen program and the closing flag are reset, so the second start cannot reuse
            ' what the first left in memory.
            NazwaProgramuMag = Nothing : Zamykaj = False
        Next
        Assert.Single(Widziane)
    End Sub

    <Fact>
    Public Sub PierwszaTransmisjaCzekaUstawionyCzas()
        Wyczysc()
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", "hipermarket_test")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "True")
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "120")
        Dim Glowne As New FormMain
        Glowne.Show()
        Try
            ' Waits, with a limit of 5, until the start timer has fired and switched itself off.
            Czekaj(Function() Not Glowne.TimerStartu.Enabled, 5)
            Assert.Equal("Oczekiwanie na pierwszą transmisję", Glowne.LblStanOperacji.Text)
            ' The stored 120 seconds become a first check interval of 120000 ms.
            Assert.Equal(120000, Glowne.TimerSprawdzenia.Interval)
            Assert.True(Glowne.TimerSprawdzenia.Enabled)
        Finally
            Wywolaj(Glowne, "ZakonczIZamknij")
        End Try
    End Sub

End Class
