Public Class StartTests

    <Fact>
    Public Sub PierwszyStartPytaOAktualizacjeIProgramPotemWlaczaHarmonogram()
        Wyczysc()
        Odpowiadaj(Function(Okno)
                       If TypeOf Okno Is FormAktualizacje Then CType(Okno, FormAktualizacje).ButOK.PerformClick() : Return True
                       If TypeOf Okno Is FormWybProgramu Then CType(Okno, FormWybProgramu).ButHipermarket.PerformClick() : Return True
                       Return False
                   End Function)
        Dim Glowne As New FormMain
        Glowne.Show()
        Try
            Assert.Equal({"FormAktualizacje", "FormWybProgramu"}, Widziane.Select(Function(w) w.Split("|"c)(0)).ToArray)
            Assert.Equal("True", OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", ""))
            Assert.Equal("Hipermarket", NazwaProgramuMag)
            Assert.True(Glowne.TimerStartu.Enabled)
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
        Wywolaj(Glowne, "MenuOprogramie_Click", Glowne.MenuOprogramie, EventArgs.Empty)
        Dim Okno As FormOprogramie = Application.OpenForms.OfType(Of FormOprogramie).Single
        Assert.Equal("CALVINEX Transfer", Okno.LblNazwa.Text)
        Assert.Contains(GetType(FormMain).Assembly.GetName.Version.ToString, Okno.LblWersja.Text)
        Assert.Contains("Licencja: Nie", Okno.TextLicencja.Text)
        Okno.ButOK.PerformClick()
        Assert.True(Okno.IsDisposed)
        Glowne.Dispose()
    End Sub

End Class
