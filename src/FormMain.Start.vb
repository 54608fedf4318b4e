' Starts the main window: it sets icons, hides the window, prepares a shared updates folder, loads
' the configuration password and then acts on the command line. A single configuration switch
' opens one settings window, behind a password prompt when a password is set, and then ends the
' application. A send switch, optionally naming the warehouse program, runs one transfer through
' Wysylaj and ends. Without a recognised switch the program stays resident: TimerStartu schedules
' the first tick of TimerSprawdzenia, which calls Wysylaj; Ponow and Zatrzymaj re-arm that timer,
' and the Zamykaj flag stops any re-arming. SprawdzProgram picks the warehouse program into
' NazwaProgramuMag and hides the other programs' menu entries.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load comes once per window, as on Windows, even where the window is made anew (Mono does
        ' that when ShowInTaskbar changes).
        If OknoGlowne Is Me Then Exit Sub
        ' Recorded before any other step, so a second Load on the same instance returns at the
        ' guard above without repeating startup.
        OknoGlowne = Me
        Me.Icon = My.Resources.Icon
        IkonaTray.Icon = My.Resources.IconTray

        ' Menu images are built from the embedded icon resources; the exit item uses a resource
        ' that is already an image, so it needs no conversion.
        MenuHipermarket.Image = My.Resources.IconHiper.ToBitmap
        MenuKCFirma.Image = My.Resources.IconKC.ToBitmap
        MenuPCMarket.Image = My.Resources.IconPcm.ToBitmap
        MenuSklepZaldazo.Image = My.Resources.IconSklepZaldazo.ToBitmap
        MenuProfitCard.Image = My.Resources.IconTray.ToBitmap
        MenuRaportowanieBledow.Image = My.Resources.IconPoczta.ToBitmap
        MenuAktualizacje.Image = My.Resources.IconUpdate.ToBitmap
        MenuDaneKlienta.Image = My.Resources.IconKlient.ToBitmap
        MenuKoniec.Image = My.Resources.ZamknijMaly

        ' Moving the window far off screen, removing its border and making it fully transparent
        ' keeps it out of sight while startup and any command-line work run.
        Me.Left = 4000 : Me.Top = 3000
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None : Me.Opacity = 0

        UzupelnijStatusyOk()

        Dim ExePath As String = Application.StartupPath
        Dim UpdatePath As String
        Dim ExePathMRT As String
        ExePathMRT = OdczytParam("Konfiguracja ogólna", "Launcher", "")
        ' Application.LocalUserAppDataPath ends in a folder named after the product version, so
        ' taking its parent gives one Updates folder that every installed version shares.
        UpdatePath = System.IO.Directory.GetParent(Application.LocalUserAppDataPath).FullName & "\Updates"

        ' When the running executable sits in that Updates folder, its version is saved under the
        ' Updates section together with a hash of the version text.
        If ExePath = UpdatePath Then
            ZapiszParam("Updates", My.Application.Info.Version.ToString, MD5Hash("MRT-ver:" & My.Application.Info.Version.ToString))
        End If

        ' The folder must exist before the copies below can write into it.
        If System.IO.Directory.Exists(UpdatePath) = False Then
            System.IO.Directory.CreateDirectory(UpdatePath)
        End If

        ' The launcher path is read from the general configuration; when it is empty no files are
        ' copied.
        If ExePathMRT <> "" Then
            Try

                Dim PathMRT As String

                ' Each runtime file is copied from the launcher's folder only if the Updates
                ' folder lacks it, so existing copies are never overwritten. All four copies share
                ' one Try, so the first failure, such as a missing source file, skips the copies
                ' after it, and startup carries on.
                PathMRT = IO.Path.GetDirectoryName(ExePathMRT)
                If System.IO.File.Exists(UpdatePath & "\vfp7renu.dll") = False Then System.IO.File.Copy(PathMRT & "\vfp7renu.dll", UpdatePath & "\vfp7renu.dll")
                If System.IO.File.Exists(UpdatePath & "\vfp7r.dll") = False Then System.IO.File.Copy(PathMRT & "\vfp7r.dll", UpdatePath & "\vfp7r.dll")
                If System.IO.File.Exists(UpdatePath & "\msvcr70.dll") = False Then System.IO.File.Copy(PathMRT & "\msvcr70.dll", UpdatePath & "\msvcr70.dll")
                If System.IO.File.Exists(UpdatePath & "\dbf-sklep-zaldazo.exe") = False Then System.IO.File.Copy(PathMRT & "\dbf-sklep-zaldazo.exe", UpdatePath & "\dbf-sklep-zaldazo.exe")

            Catch ex As Exception
            End Try
        End If

        ' Registers AkcjaCancelKeyPress for Ctrl+C or Ctrl+Break on the process console.
        AddHandler Console.CancelKeyPress, AddressOf AkcjaCancelKeyPress

        Dim Szyfr As New Szyfrowanie
        Try
            ' The stored configuration password is decrypted; when the setting is absent, the
            ' default passed to OdczytParam is decrypted instead.
            Szyfr.Klucz = "<encryption-key>"
            HasloKonf = Szyfr.Decrypt(OdczytParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu ogólne", "/0xAYOPWrYr2vg5qdnhGFg=="))
        Catch ex As Exception
            ' If decryption throws, a fixed password takes its place, so the configuration windows
            ' stay behind a password prompt.
            HasloKonf = "MR Transfer"
        End Try


        ' An empty value means the automatic critical-update option has never been saved, so the
        ' update window is shown modally with its notice label visible before the command line is
        ' read.
        If OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "") = "" Then
            Dim OknoAktual As New FormAktualizacje
            OknoAktual.LblUwaga.Visible = True
            OknoAktual.ShowDialog()
        End If

        Dim TablicaParam As String()
        ' Command is split on single spaces. With no arguments the array holds one empty string,
        ' which matches no switch and leads to the resident branch; two spaces in a row produce an
        ' empty element and change the count.
        TablicaParam = Microsoft.VisualBasic.Command.Split(New Char() {" "c})
        ' Each switch is compared upper-cased, so matching ignores case, and several spellings are
        ' accepted for each window.
        If TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/KONF_HIPERMARKET" Or TablicaParam(0).ToUpper = "/KONF-HIPERMARKET" Or TablicaParam(0).ToUpper = "/KONFHIPERMARKET" Or TablicaParam(0).ToUpper = "/HIPERMARKET") Then
            ' An empty password means no prompt. Otherwise a cancelled prompt or a wrong password
            ' leaves the window closed, and the application still ends below.
            If HasloKonf = "" Then
                Dim NoweOkno As New FormHipermarket
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormHipermarket
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ' Every configuration switch ends the application after its window closes, whatever
            ' the outcome.
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/KONF_KCFIRMA" Or TablicaParam(0).ToUpper = "/KONF-KCFIRMA" Or TablicaParam(0).ToUpper = "/KONFKCFIRMA" Or TablicaParam(0).ToUpper = "/KCFIRMA") Then
            If HasloKonf = "" Then
                Dim NoweOkno As New FormKCFirma
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormKCFirma
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/KONF_PCMARKET" Or TablicaParam(0).ToUpper = "/KONF-PCMARKET" Or TablicaParam(0).ToUpper = "/KONFPCMARKET" Or TablicaParam(0).ToUpper = "/PCMARKET") Then
            If HasloKonf = "" Then
                Dim NoweOkno As New FormPCMarket
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormPCMarket
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/KONF_ZALDAZOSKLEP" Or TablicaParam(0).ToUpper = "/KONF_ZALDAZO_SKLEP" Or TablicaParam(0).ToUpper = "/KONF-ZALDAZOSKLEP" Or TablicaParam(0).ToUpper = "/KONF-ZALDAZO-SKLEP" Or TablicaParam(0).ToUpper = "/KONFZALDAZOSKLEP" Or TablicaParam(0).ToUpper = "/ZALDAZOSKLEP") Then
            If HasloKonf = "" Then
                Dim NoweOkno As New FormSklepZaldazo
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormSklepZaldazo
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/KONF_PROFITCARD" Or TablicaParam(0).ToUpper = "/KONF-PROFITCARD" Or TablicaParam(0).ToUpper = "/KONFPROFITCARD" Or TablicaParam(0).ToUpper = "/PROFITCARD") Then
            ' The connection test reads a card number from the warehouse program's database.
            SprawdzProgram()
            ' SprawdzProgram runs before the password prompt, so the program choice is made even
            ' when the password is later rejected.
            If HasloKonf = "" Then
                Dim NoweOkno As New FormProfitCard
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormProfitCard
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/AKTUALIZACJE" Or TablicaParam(0).ToUpper = "/UPDATE" Or TablicaParam(0).ToUpper = "/AUTOUPDATE") Then
            ' Unlike the other switches, the update window is shown modelessly and ZakonczIZamknij
            ' is not called; neither timer is started, so nothing is sent while it is open.
            If HasloKonf = "" Then
                Dim NoweOkno As New FormAktualizacje
                NoweOkno.Show()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormAktualizacje
                        NoweOkno.Show()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/DANE_FIRMY" Or TablicaParam(0).ToUpper = "/DANE-FIRMY" Or TablicaParam(0).ToUpper = "/DANEFIRMY") Then
            ' The customer data import reads the warehouse program's database.
            SprawdzProgram()
            If HasloKonf = "" Then
                Dim NoweOkno As New FormDaneKlienta
                NoweOkno.ShowDialog()
            Else
                Dim OknoHasła As New FormDodZabezpiecz
                If OknoHasła.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OknoHasła.Haslo = HasloKonf Then
                        Dim NoweOkno As New FormDaneKlienta
                        NoweOkno.ShowDialog()
                    Else
                        MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/PROGRAM_MAG" Or TablicaParam(0).ToUpper = "/PROGRAM-MAG" Or TablicaParam(0).ToUpper = "/PROGRAMMAG" Or TablicaParam(0).ToUpper = "/PROGRAM") Then
            ' The program choice window is shown with its don't-ask-again option, and the
            ' application ends once the choice is saved.
            Dim Okno As New FormWybProgramu
            Okno.CheckNiePytaj.Visible = True
            Okno.ShowDialog()
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 1 AndAlso (TablicaParam(0).ToUpper = "/WYSLIJ" Or TablicaParam(0).ToUpper = "/SEND" Or TablicaParam(0).ToUpper = "/TRANSFER") Then
            ' PracaZharmonogramuCMD marks a run started from the command line; with only the send
            ' switch, SprawdzProgram chooses the program before the single transfer.
            TimerPokaz.Enabled = True
            PracaZharmonogramuCMD = True
            SprawdzProgram()
            Wysylaj()
            ZakonczIZamknij()
        ElseIf TablicaParam.Length = 2 AndAlso (TablicaParam(0).ToUpper = "/WYSLIJ" Or TablicaParam(0).ToUpper = "/SEND" Or TablicaParam(0).ToUpper = "/TRANSFER") Then
            TimerPokaz.Enabled = True
            PracaZharmonogramuCMD = True
            ' The second switch forces the program without reading its database settings and hides
            ' the other programs' menus. An unrecognised second switch sends nothing, yet the
            ' application still ends.
            If TablicaParam(1).ToUpper = "/HIPERMARKET" Then
                NazwaProgramuMag = "Hipermarket"
                MenuPCMarket.Visible = False : MenuKCFirma.Visible = False : MenuSklepZaldazo.Visible = False
                Wysylaj()
            ElseIf TablicaParam(1).ToUpper = "/KC_FIRMA" Or TablicaParam(1).ToUpper = "/KC-FIRMA" Or TablicaParam(1).ToUpper = "/KCFIRMA" Then
                NazwaProgramuMag = "KC-Firma"
                MenuPCMarket.Visible = False : MenuHipermarket.Visible = False : MenuSklepZaldazo.Visible = False
                Wysylaj()
            ElseIf TablicaParam(1).ToUpper = "/PC_MARKET" Or TablicaParam(1).ToUpper = "/PC-MARKET" Or TablicaParam(1).ToUpper = "/PCMARKET" Then
                NazwaProgramuMag = "PC-Market"
                MenuKCFirma.Visible = False : MenuHipermarket.Visible = False : MenuSklepZaldazo.Visible = False
                Wysylaj()
            ElseIf TablicaParam(1).ToUpper = "/SKLEP" Or TablicaParam(1).ToUpper = "/ZALDAZO" Or TablicaParam(1).ToUpper = "/ZALDAZO_SKLEP" _
                Or TablicaParam(1).ToUpper = "/ZALDAZO-SKLEP" Or TablicaParam(1).ToUpper = "/ZALDAZOSKLEP" Then
                NazwaProgramuMag = "Sklep Zaldazo"
                MenuPCMarket.Visible = False : MenuKCFirma.Visible = False : MenuHipermarket.Visible = False
                Wysylaj()
            End If
            ZakonczIZamknij()
        Else
            ' Resident mode: the program is chosen first, and TimerStartu then sets how soon the
            ' first transfer runs.
            TimerPokaz.Enabled = True
            SprawdzProgram()
            TimerStartu.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the running flag and reschedules the next transfer 5 seconds later, unless the
    ''' application is closing.
    ''' </summary>
    Friend Sub Ponow()
        If Dzialaj = True Then Dzialaj = False
        ' The timer is stopped before the Zamykaj check, so during shutdown no further tick can
        ' start a transfer.
        TimerSprawdzenia.Enabled = False
        If Zamykaj = True Then Exit Sub
        TimerSprawdzenia.Interval = 5000
        TimerSprawdzenia.Enabled = True
    End Sub

    ''' <summary>
    ''' One-shot: it disables itself and only sets the delay before the first TimerSprawdzenia tick.
    ''' </summary>
    Private Sub TimerStartu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        TimerStartu.Enabled = False
        Dim Opoznienie As Boolean = False : Dim ZaCzas As Integer = 900
        Try
            ' Both settings are read inside one Try, so a bad value in either one resets both. For
            ' example, "abc" as the delay makes CInt throw, and the transfer then starts after 1.5
            ' seconds without any waiting message.
            Opoznienie = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "False"))
            ZaCzas = CInt(OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "900"))
        Catch ex As Exception
            Opoznienie = False : ZaCzas = 900
        End Try
        If Opoznienie = True Then
            LblStanOperacji.Text = "Oczekiwanie na pierwszą transmisję"
            ' The setting is in seconds; the default 900 gives 900000 ms, which is 15 minutes.
            TimerSprawdzenia.Interval = ZaCzas * 1000
        Else
            TimerSprawdzenia.Interval = 1500
        End If
        TimerSprawdzenia.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling first makes each tick a single run; the timer fires again only after Ponow,
    ''' Zatrzymaj or TimerStartu_Tick enables it.
    ''' </summary>
    Private Sub TimerSprawdzenia_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSprawdzenia.Tick
        TimerSprawdzenia.Enabled = False
        Wysylaj()
    End Sub


    ''' <summary>
    ''' Stops transfers and shows the error tray icon, with Tresc as the tray tooltip and status
    ''' text, or default wording when it is empty. Nothing changes on screen while the application
    ''' is closing.
    ''' </summary>
    Private Sub Zatrzymaj(Optional ByVal Tresc As String = "", Optional ByVal PonowZaMin As Integer = 0)
        Dzialaj = False
        If Zamykaj Then Exit Sub
        TimerMiganiaIkony.Enabled = False
        IkonaTray.Icon = My.Resources.IconTrayErr
        IkonaTray.Text = NazwaApl & " - " & IIf(Tresc = "", "wysyłanie paragonów zatrzymane", Tresc)
        LblStanOperacji.Text = IIf(Tresc = "", "stop", Tresc)
        ' A positive PonowZaMin schedules a retry, so 2 gives 2 × 60 × 1000 = 120000 ms; zero or
        ' less leaves transfers stopped until TimerSprawdzenia is enabled elsewhere.
        If PonowZaMin > 0 Then
            TimerSprawdzenia.Interval = PonowZaMin * 60 * 1000 : TimerSprawdzenia.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Picks the warehouse program from which database locations are filled in and stores the name
    ''' in NazwaProgramuMag.
    ''' </summary>
    Private Sub SprawdzProgram()
        Dim KCFirma, PCMarket, SklepZaldazo As String
        KCFirma = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu KC-Firma", "")
        PCMarket = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu PC-Market", "")
        Dim Hipermarket As String = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", "")

        SklepZaldazo = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu Sklep Zaldazo", "")

        ' With no location set, the choice window opens with every button enabled, and the choice
        ' is then read back from the configuration.
        If KCFirma = "" And PCMarket = "" And Hipermarket = "" And SklepZaldazo = "" Then
            Dim Okienko As New FormWybProgramu
            Okienko.ShowDialog()
            NazwaProgramuMag = OdczytParam("Konfiguracja ogólna", "Program magazynowy", "")
        ElseIf KCFirma <> "" And PCMarket = "" And Hipermarket = "" And SklepZaldazo = "" Then
            NazwaProgramuMag = "KC-Firma" : MenuPCMarket.Visible = False : MenuHipermarket.Visible = False : MenuSklepZaldazo.Visible = False
        ElseIf KCFirma = "" And PCMarket <> "" And Hipermarket = "" And SklepZaldazo = "" Then
            NazwaProgramuMag = "PC-Market" : MenuKCFirma.Visible = False : MenuHipermarket.Visible = False : MenuSklepZaldazo.Visible = False
        ElseIf KCFirma = "" And PCMarket = "" And Hipermarket <> "" And SklepZaldazo = "" Then
            NazwaProgramuMag = "Hipermarket" : MenuPCMarket.Visible = False : MenuKCFirma.Visible = False : MenuSklepZaldazo.Visible = False
        ElseIf KCFirma = "" And PCMarket = "" And Hipermarket = "" And SklepZaldazo <> "" Then
            NazwaProgramuMag = "Sklep Zaldazo" : MenuPCMarket.Visible = False : MenuKCFirma.Visible = False : MenuHipermarket.Visible = False
        Else
            ' With several locations filled, the saved choice is used only when the don't-ask
            ' setting is exactly "True"; otherwise NazwaProgramuMag keeps its current value.
            If OdczytParam("Konfiguracja ogólna", "Nie pytaj o program magazynowy", "") = "True" Then NazwaProgramuMag = OdczytParam("Konfiguracja ogólna", "Program magazynowy", "")
            ' The window opens only when the name is not one of the four known programs. For
            ' example, with two locations filled, don't-ask unset and an empty name, only those
            ' two programs' buttons stay enabled.
            If NazwaProgramuMag <> "KC-Firma" And NazwaProgramuMag <> "PC-Market" And NazwaProgramuMag <> "Hipermarket" And NazwaProgramuMag <> "Sklep Zaldazo" Then
                Dim Okno As New FormWybProgramu
                Okno.CheckNiePytaj.Visible = True
                If KCFirma = "" Then Okno.ButKCFirma.Enabled = False
                If PCMarket = "" Then Okno.ButPCMarket.Enabled = False
                If Hipermarket = "" Then Okno.ButHipermarket.Enabled = False

                If SklepZaldazo = "" Then Okno.ButSklepZaldazo.Enabled = False
                Okno.ShowDialog()
                NazwaProgramuMag = OdczytParam("Konfiguracja ogólna", "Program magazynowy", "")
            End If
        End If
    End Sub

End Class
