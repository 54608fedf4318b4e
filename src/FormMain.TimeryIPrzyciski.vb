Imports System.Threading
Imports System.Resources
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports System.Net
Imports System.Threading.Thread
Imports Microsoft.Win32
Imports System.Security.Permissions

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "ZMIENNE GLOBALNE"
#End Region

#Region "TIMERY"
    ''' <summary>
    ''' Fades the status window in by 0.02 opacity per tick, so going from 0 to 1 takes about 50
    ''' ticks. While the window is still invisible it is placed at the bottom-right of the primary
    ''' screen. At full opacity this timer hands over to TimerOczekiwania and then TimerUkryj, which
    ''' hold the window and then fade it out.
    ''' </summary>
    Private Sub TimerPokaz_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPokaz.Tick
        If (Me.Opacity = 0) Then
            ' The flag is cleared first, so the font and layout changes below run once per process
            ' rather than on every fade-in.
            If (PierwszeUruchomienie) Then
                PierwszeUruchomienie = False

                ' When the label's font is not Calibri, every label switches to 9-point Arial. The
                ' value labels move right by 12 or 38 px and the form grows 40 px wider.
                If (Not LabelStanOperacji.Font.Name.StartsWith("Calibri")) Then

                    ' One Font instance is shared by the four caption labels, and one bold
                    ' instance by the four value labels.
                    Dim CzcionkaPochyla As Font = New Font("Arial", 9, FontStyle.Italic)
                    Label1.Font = CzcionkaPochyla
                    Label2.Font = CzcionkaPochyla
                    Label3.Font = CzcionkaPochyla
                    LabelStanOperacji.Font = CzcionkaPochyla

                    Dim CzcionkaPogrubiona As Font = New Font("Arial", 9, FontStyle.Bold)
                    LblStanOperacji.Font = CzcionkaPogrubiona
                    LbLBazaDanych.Font = CzcionkaPogrubiona
                    LblLiczbaParagDoWyslania.Font = CzcionkaPogrubiona
                    LblLiczbaParagWDniu.Font = CzcionkaPogrubiona

                    LblStanOperacji.Left += 12
                    LbLBazaDanych.Left += 12
                    LblLiczbaParagDoWyslania.Left += 38
                    LblLiczbaParagWDniu.Left += 38

                    Me.Width += 40
                End If

            End If
            ' This keeps a 20 px margin from the working area's right and bottom edges. For
            ' example, a 1920×1040 area and a 300×150 form give Left 1600 and Top 870. It also
            ' replaces the off-screen 4000/3000 position set in Load.
            Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 20
            Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height - 20
        End If


        ' Once fully opaque, this timer stops. The hold period is not started while the
        ' application is closing, which ends the show/hide chain here.
        If (Me.Opacity = 1) Then
            TimerPokaz.Enabled = False
            If (Zamykaj) Then Exit Sub
            TimerOczekiwania.Enabled = True
        Else
            Me.Opacity += 0.02
        End If
    End Sub

    ''' <summary>
    ''' This is a one-shot timer. It turns itself off after one interval and starts the fade-out,
    ''' unless the application is closing.
    ''' </summary>
    Private Sub TimerOczekiwania_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOczekiwania.Tick
        TimerOczekiwania.Enabled = False
        If (Zamykaj) Then Exit Sub
        TimerUkryj.Enabled = True
    End Sub

    ''' <summary>
    ''' This mirrors TimerPokaz in reverse. The timer stops on the tick that finds the opacity
    ''' already at 0.
    ''' </summary>
    Private Sub TimerUkryj_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUkryj.Tick
        If (Me.Opacity = 0) Then TimerUkryj.Enabled = False
        Me.Opacity -= 0.02
    End Sub

#End Region


    ''' <summary>
    ''' The action depends on BalonKlik and the BalonErr* fields, which were set by whichever code
    ''' last showed a balloon. Configuration tags open a settings form. Otherwise a non-empty link
    ''' is opened. Failing that, the stored message is shown as a message box.
    ''' </summary>
    Private Sub IkonaTray_BalloonTipClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IkonaTray.BalloonTipClicked
        If (Zamykaj) Then Exit Sub

        If (BalonKlik = "Konfiguracja bazy") Then

            ' Only the form for the selected warehouse program opens. If NazwaProgramuMag holds
            ' none of the four names, nothing opens.
            If (NazwaProgramuMag = "Hipermarket") Then
                Dim formHiper As FormHipermarket = New FormHipermarket
                formHiper.Show()
            ElseIf (NazwaProgramuMag = "KC-Firma") Then
                Dim formKC As FormKCFirma = New FormKCFirma
                formKC.Show()
            ElseIf (NazwaProgramuMag = "PC-Market") Then
                Dim formPC As FormPCMarket = New FormPCMarket
                formPC.Show()
            ElseIf (NazwaProgramuMag = "Sklep Zaldazo") Then
                Dim formSP As FormSklepZaldazo = New FormSklepZaldazo
                formSP.Show()
            End If
        ElseIf (BalonKlik = "Konfiguracja serwisu") Then
            Dim formPr As FormProfitCard = New FormProfitCard
            formPr.Show()
        ElseIf (BalonKlik = "Konfiguracja danych klienta") Then
            Dim formKl As FormDaneKlienta = New FormDaneKlienta
            formKl.Show()
        ElseIf (BalonErrLink <> "") Then      'pokaz pobierz
            Process.Start(BalonErrLink)
        ElseIf ((BalonKlik <> "") And (BalonErrTresc <> "") And (BalonErrNag <> "")) Then
            MessageBox.Show(BalonErrTresc, BalonErrNag, MessageBoxButtons.OK, BalonErrIcon)
        End If

        ' Every field is reset whichever branch ran, so a later click cannot replay an older
        ' balloon's action.
        BalonKlik = ""
        BalonErrTresc = ""
        BalonErrNag = ""
        BalonErrLink = ""
        BalonErrIcon = MessageBoxIcon.Information
    End Sub

#Region "Marudzenie"
    ''' <summary>
    ''' Decrypts the stored licence copy and splits it on "|" into six fields. Field 5 must equal an
    ''' MD5 of "PC" plus this machine's processor, baseboard and C: volume identifiers. A copy from
    ''' another machine, a wrong field count or any exception gives PokazBlad. Wyjdz means a check
    ''' failed, sending was stopped through Zatrzymaj, and a retry was scheduled after CzasPonawLic
    ''' minutes.
    ''' </summary>
    Private Function SprawdzKopieLicencji(ByVal DataOstWpisu As Date, ByVal IdOstatParag As String) As WynikSprawdzKopiiLic
        Try
            Dim KopiaDt As String
            Dim TabZn() As String
            Dim Szyfrator As Szyfrowanie
            Dim DataWazn As Date
            Dim DataSubsk As Date
            Dim DataDzis As Date
            Szyfrator = New Szyfrowanie()
            KopiaDt = Szyfrator.Decrypt(OdczytParam("Konfiguracja ogólna", "Kopia licencji", ""))
            TabZn = KopiaDt.Split("|")
            ' The six fields are the tag "Lic", the licence flag, the temporary-licence end date,
            ' the expiry date, the subscription date and the hardware hash.
            If (TabZn.Length = 6) Then
                If ((TabZn(0) = "Lic") And (TabZn(5) = MD5Hash("PC" + ComputerInfo.GetProcessorId() + ComputerInfo.GetMotherBoardID() + ComputerInfo.GetVolumeSerial("C")))) Then
                    ' These are implicit string-to-Date conversions. A field that is not a valid
                    ' date throws here, and the Catch turns that into PokazBlad.
                    DataDzis = TabZn(2)
                    DataWazn = TabZn(3)
                    DataSubsk = TabZn(4)


                    ' "Tak" is shown only when the flag is 1 and the temporary end date is today
                    ' or later. Otherwise the text says "Nie".
                    LicenseInfo = "Licencja tymczasowa: " & IIf((TabZn(1) = 1) And (DataDzis >= Now.Date), "Tak (do dnia " & DataDzis.ToString("yyyy-MM-dd") & ")", "Nie") & vbCrLf & _
                    "Data ważności: " & DataWazn.ToString("yyyy-MM-dd") & vbCrLf & _
                    "Data subskrypcji: " & DataSubsk.ToString("yyyy-MM-dd")


                    ' This is an exact-day equality, so a notification email goes out only on the
                    ' day three days before the temporary end date, and on every check made that
                    ' day.
                    If (DataDzis.AddDays(-3) = Date.Today) Then
                        WyslijEmail("Wystąpił błąd podczas pobierania licencji", Nothing, TypPowiadomieniaEmail.BladPoberaniaLicencji)
                    End If

                    ' The checks run in a fixed order: flag, expiry, subscription, temporary date.
                    ' The first one that fails produces a balloon, a log entry carrying the last
                    ' receipt id, an email, and a stop with retry.
                    If (TabZn(1) <> 1) Then
                        BalonErrTresc = "Brak licencji na użytkowanie programu." & vbCrLf & "Wysłanie paragonów zablokowane"
                        ErrLog("Brak licencji na użytkowanie programu|" & IdOstatParag)
                        BalonErrNag = "Brak licencji"
                        BalonErrIcon = MessageBoxIcon.Warning
                        WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                        BalonKlik = "Brak licencji"
                        WyslijEmail("Brak licencji na użytkowanie programu", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                        Zatrzymaj("brak licencji", CzasPonawLic)
                        Return WynikSprawdzKopiiLic.Wyjdz
                    End If

                    ' Expiry is measured against the date of the last database entry passed in,
                    ' not against today.
                    If (DataOstWpisu > DataWazn) Then
                        BalonErrTresc = "Upłynął termin ważności licencji." & vbCrLf & "Wysłanie paragonów zablokowane"
                        ErrLog("Upłynął termin ważności licencji|" & IdOstatParag)
                        BalonErrNag = "Brak licencji"
                        BalonErrIcon = MessageBoxIcon.Warning
                        WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                        BalonKlik = "Brak licencji"
                        WyslijEmail("Upłynął termin ważności licencji", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                        Zatrzymaj("brak licencji", CzasPonawLic)

                        Return WynikSprawdzKopiiLic.Wyjdz
                    End If

                    ' A program build date later than the subscription date blocks sending.
                    If (DataProdukcji > DataSubsk) Then
                        BalonErrTresc = "Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja." & vbCrLf & "Wysłanie paragonów zablokowane." & vbCrLf & "Wykup subskrypcję lub zainstaluj starszą wersje, jeżeli to możliwe"
                        ErrLog("Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja|" & IdOstatParag)
                        BalonErrNag = "Brak licencji"
                        BalonErrIcon = MessageBoxIcon.Warning
                        WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                        BalonKlik = "Brak licencji"
                        WyslijEmail("Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                        Zatrzymaj("brak licencji", CzasPonawLic)

                        Return WynikSprawdzKopiiLic.Wyjdz
                    End If

                    ' This check runs for every licence, whatever the flag. Sending is blocked
                    ' from the end date itself onward, so the date must be in the future for OK.
                    If (Date.Today >= DataDzis) Then
                        BalonErrTresc = "Upłynął termin ważności licencji tymczasowej." & vbCrLf & "Wysłanie paragonów zablokowane"
                        ErrLog("Upłynął termin ważności licencji tymczasowej|" & IdOstatParag)
                        BalonErrNag = "Brak licencji"
                        BalonErrIcon = MessageBoxIcon.Warning
                        WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                        BalonKlik = "Brak licencji"
                        WyslijEmail("Upłynął termin ważności licencji tymczasowej", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                        Zatrzymaj("brak licencji", CzasPonawLic)

                        Return WynikSprawdzKopiiLic.Wyjdz
                    End If

                    Return WynikSprawdzKopiiLic.OK
                End If
                ' A wrong tag or hardware hash ends here.
                Return WynikSprawdzKopiiLic.PokazBlad
            End If
            Return WynikSprawdzKopiiLic.PokazBlad
        Catch ex As Exception
            Return WynikSprawdzKopiiLic.PokazBlad
        End Try

    End Function


    ''' <summary>
    ''' Tresc holds entries separated by ";", each either "name" or "name|date". The function
    ''' returns True at the first entry named Modul that has no date, or whose date is at or after
    ''' the current moment. For example, "A|x;B" with Modul "B" gives True. An unparsable date
    ''' leaves DataSubskryp at Date.MinValue, so that entry counts as expired and the search
    ''' continues. No match, or any exception, gives False.
    ''' </summary>
    Private Function SprawdzModuly(ByVal Tresc As String, ByVal Modul As String) As Boolean
        SprawdzModuly = False

        Try
            Dim SplitedString() As String = Tresc.Split(";")
            For Each smod As String In SplitedString
                Dim SplitedSmod() As String = smod.Split("|")
                If (SplitedSmod(0) = Modul) Then
                    If (SplitedSmod.Length > 1) Then
                        Try
                            Dim DataSubskryp As Date = Nothing
                            Date.TryParse(SplitedSmod(1), DataSubskryp)
                            If (DataSubskryp >= Now) Then
                                Return True
                            Else
                                Continue For
                            End If
                        Catch ex As Exception
                            Continue For
                        End Try
                    Else
                        Return True
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The filter matches substrings in the text only, case-sensitively. Database-related balloons
    ''' are opt-in, because their setting defaults to "False". All other balloons are opt-out,
    ''' because theirs defaults to "True". In both cases only the exact string "True" shows the
    ''' balloon.
    ''' </summary>
    Private Sub WarunkowyShowBalloonTip(ByVal timeout As Integer, ByVal tipTitle As String, ByVal tipText As String, ByVal tipIcon As ToolTipIcon)
        If (tipText.Contains("bazy danych") Or tipText.Contains("baza danych") Or tipText.Contains("bazą danych")) Then
            If (OdczytParam("Konfiguracja ogólna", "Wyświetlaj powiadomienia dotyczące bazy danych", "False") = "True") Then
                IkonaTray.ShowBalloonTip(timeout, tipTitle, tipText, tipIcon)
            End If
        Else
            If (OdczytParam("Konfiguracja ogólna", "Wyświetlaj inne powiadomienia", "True") = "True") Then
                IkonaTray.ShowBalloonTip(timeout, tipTitle, tipText, tipIcon)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when Tresc contains any StatusyOk phrase as a case-sensitive substring. It
    ''' depends on UzupelnijStatusyOk having filled the array, which Load does.
    ''' </summary>
    Private Function CzyDobryStatus(ByVal Tresc As String) As Boolean
        CzyDobryStatus = False

        For Each Status As String In StatusyOk
            If (Tresc.Contains(Status)) Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' The 19 phrases fill indices 0 to 18. They include server rejection messages as well as the
    ''' success message, so CzyDobryStatus also returns True for a response carrying any of those
    ''' rejections.
    ''' </summary>
    Private Sub UzupelnijStatusyOk()
        StatusyOk(0) = "Żądanie wykonane poprawnie"
        StatusyOk(1) = "Błędny numer karty"
        StatusyOk(2) = "Błąd w pozycjach paragonu"
        StatusyOk(3) = "Błędna data"
        StatusyOk(4) = "Błędna kwota paragonu"
        StatusyOk(5) = "Błędna kwota w programie"
        StatusyOk(6) = "Brak danych"
        StatusyOk(7) = "Nieaktywna karta"
        StatusyOk(8) = "Niepoprawny przelicznik punktów"
        StatusyOk(9) = "Transakcja już istnieje"
        StatusyOk(10) = "Transakcja powyżej dopuszczalnej kwoty"
        StatusyOk(11) = "Uczestnik nieaktywny"
        StatusyOk(12) = "Duplikat numeru karty"
        StatusyOk(13) = "Uczestnik niezarejestrowany"
        StatusyOk(14) = "Transakcja niedozwolona"
        StatusyOk(15) = "Dla tego samego UTN przesłano różne parametry"
        StatusyOk(16) = "Niedozwolona data transakcji"
        StatusyOk(17) = "Zduplikowana autoryzacja dla podanego nr karty, utn i pos_id"
        StatusyOk(18) = "Brak pozycji paragonu"
    End Sub

    ''' <summary>
    ''' An MSI update is opened through the shell and the program then closes. Otherwise the .exe is
    ''' downloaded into the shared Updates folder also used by Load, a launcher is started with the
    ''' current command line plus "/DELAY", and the program closes. On failure an error message is
    ''' shown and an email is sent, and the program keeps running.
    ''' </summary>
    Private Sub PobierzUpdate(ByVal Link As String, ByVal Rodzaj As TypUPdate)
        If (Rodzaj = TypUPdate.InstalatorMsi) Then
            Process.Start(Link)
            ZakonczIZamknij()
        Else
            Try
                ' Every ".msi" in the link becomes ".exe", so a link to "setup.msi" fetches
                ' "setup.exe" from the same location.
                Link = Link.Replace(".msi", ".exe")
                Dim appath As String = Application.StartupPath
                Dim UpdatePath As String = IO.Directory.GetParent(Application.LocalUserAppDataPath).FullName & "\Updates"
                If Not Directory.Exists(UpdatePath) Then
                    Directory.CreateDirectory(UpdatePath)
                End If
                Dim webclient As WebClient
                ' The saved file takes its name from the text after the last "/" in the link.
                Dim PlikUpdate As String = UpdatePath & "\" & Link.Substring(Link.LastIndexOf("/") + 1)
                ' A Windows version string beginning with "Microsoft Windows NT 5" downgrades the
                ' link to http.
                If (Environment.OSVersion.VersionString.StartsWith("Microsoft Windows NT 5")) Then
                    Link = Link.Replace("https://", "http://")
                End If
                If (OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Stary Windows") Then
                    Link = Link.Replace("https://", "http://")
                End If
                ' This rule is applied after both downgrades, so the "Nowy Windows" setting wins
                ' even on an NT 5 system.
                If (OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Nowy Windows") Then
                    Link = Link.Replace("http://", "https://")
                End If
                webclient = New WebClient
                ' DownloadFile blocks the UI thread until the file has been fully written.
                webclient.DownloadFile(Link, PlikUpdate)
                ' The launcher is looked for in this order: next to this executable, then the
                ' configured Launcher path, then Program Files, then Program Files (x86). If none
                ' is found, the user is asked to restart manually.
                If (File.Exists(appath & "\CALVINEX Transfer.exe")) Then
                    Process.Start(appath & "\CALVINEX Transfer.exe", Command() & "/DELAY")
                Else
                    If (OdczytParam("Konfiguracja ogólna", "Launcher", "") <> "" AndAlso File.Exists(OdczytParam("Konfiguracja ogólna", "Launcher", ""))) Then
                        Process.Start(OdczytParam("Konfiguracja ogólna", "Launcher", ""), Command() & "/DELAY")

                    ElseIf (File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PELRIMEX\CALVINEX Transfer\CALVINEX Transfer.exe")) Then
                        Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PELRIMEX\CALVINEX Transfer\CALVINEX Transfer.exe", Command() & "/DELAY")

                    ElseIf (File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\PELRIMEX\CALVINEX Transfer\CALVINEX Transfer.exe")) Then
                        Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\PELRIMEX\CALVINEX Transfer\CALVINEX Transfer.exe", Command() & "/DELAY")
                    Else
                        MessageBox.Show("Aktualizacja pobrana" & vbCrLf & "Uruchom program ponownie", "CALVINEX Transfer - aktualizacja", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If

                ' This runs after the launcher has been started or the message has been shown, so
                ' a successful download always ends this process.
                ZakonczIZamknij()

            Catch ex As Exception
                MessageBox.Show("Wystąpił błąd podczas pobierania aktualizacji" & vbCrLf & ex.Message, "Bład", MessageBoxButtons.OK, MessageBoxIcon.Error)
                WyslijEmail("Wystąpił błąd podczas pobierania aktualizacji", ex, TypPowiadomieniaEmail.BledyInne)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Reports a failed send. If the log window has already been created, a timestamped entry with
    ''' the exception details is appended to it. A warning balloon is raised, and its click fields
    ''' are set so that clicking it shows the same text. A retry is scheduled.
    ''' </summary>
    Private Sub BladWDymku(ByVal Tresc As String, ByRef ex As Exception)
        If (Zamykaj) Then Exit Sub

        If Not (FormLoga Is Nothing) Then
            FormLoga.RichLog.Text &= vbCrLf & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbCrLf & Tresc & vbCrLf & ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace & vbCrLf & StrDup(60, "-") & vbCrLf
        End If

        BalonErrNag = Tresc
        BalonErrTresc = ex.Message & vbCrLf & "Program podejmie kolejną próbę wysłania za 10 minut"
        WarunkowyShowBalloonTip(5000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
        BalonErrLink = ""
        BalonErrIcon = MessageBoxIcon.Warning
        BalonKlik = "Błąd"
        ' 600000 ms is 10 minutes, matching the retry time stated in the balloon text.
        TimerSprawdzenia.Interval = 600000
        TimerSprawdzenia.Enabled = True
    End Sub
#End Region

#Region "PRZYCISKI programu"
    ''' <summary>
    ''' The close picture is only visible in pinned mode, so routing it through the double-click
    ''' handler unpins and hides the window.
    ''' </summary>
    Private Sub PictureZamknij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureZamknij.Click
        IkonaTray_MouseDoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' This only acts when the window is not pinned. All three fade timers are stopped first so
    ''' that two fades cannot run at once. A hidden window then fades in from zero, and a visible
    ''' one starts fading out.
    ''' </summary>
    Private Sub IkonaTray_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IkonaTray.MouseClick
        If (Zamykaj) Then Exit Sub

        If ((Not Me.ShowInTaskbar) And (e.Button = Windows.Forms.MouseButtons.Left)) Then
            TimerUkryj.Enabled = False
            TimerOczekiwania.Enabled = False
            TimerPokaz.Enabled = False

            If ((Me.Opacity = 0) Or (Me.Visible = False)) Then
                Me.Opacity = 0
                TimerPokaz.Enabled = True
            Else
                TimerUkryj.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles pinned mode, which is tracked through ShowInTaskbar. Pinning makes the window fully
    ''' opaque, shows the close picture and stops the auto-hide chain. Unpinning hides the window at
    ''' once instead of fading it.
    ''' </summary>
    Private Sub PokazUkryjStanOperacji()
        If (Zamykaj) Then Exit Sub
        TimerPokaz.Enabled = False
        TimerUkryj.Enabled = False
        TimerOczekiwania.Enabled = False
        Me.Opacity = 1
        If (Me.ShowInTaskbar) Then
            Me.ShowInTaskbar = False
            Me.Opacity = 0
            PictureZamknij.Visible = False
            MenuPokazStan.Text = "Pokaż stan operacji"
        Else
            Me.ShowInTaskbar = True
            Me.Opacity = 1
            PictureZamknij.Visible = True
            MenuPokazStan.Text = "Ukryj stan operacji"
            Me.Activate()
        End If
    End Sub

    Private Sub IkonaTray_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IkonaTray.MouseDoubleClick
        PokazUkryjStanOperacji()
    End Sub

    Private Sub MenuPokazStan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPokazStan.Click
        PokazUkryjStanOperacji()
    End Sub

    ''' <summary>
    ''' A Windows shutdown always closes the program. While a send is running (Dzialaj), any other
    ''' close is cancelled. Otherwise ZakonczIZamknij sets Zamykaj and calls Close again, and that
    ''' second pass falls through both branches and lets the close proceed.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If (e.CloseReason = CloseReason.WindowsShutDown) Then
            ZakonczIZamknij()
            Exit Sub
        End If
        If (Dzialaj) Then
            e.Cancel = True
        ElseIf ((Zamykaj = False)) Then
            ZakonczIZamknij()
        End If
    End Sub

    ''' <summary>
    ''' The settings menus share this pattern. An empty HasloKonf opens the form directly; otherwise
    ''' the form opens only after a matching password. The prompt dialog is disposed on each path
    ''' through the Else branch.
    ''' </summary>
    Private Sub MenuHipermarket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHipermarket.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formHiper As FormHipermarket = New FormHipermarket
            formHiper.Show()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formHiper As FormHipermarket = New FormHipermarket
                    formHiper.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

    Private Sub MenuKCFirma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuKCFirma.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formKC As FormKCFirma = New FormKCFirma
            formKC.Show()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formKC As FormKCFirma = New FormKCFirma
                    formKC.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Hipermarket and KC-Firma menus, this form is shown modally, so the handler does
    ''' not return until it closes.
    ''' </summary>
    Private Sub MenuPCMarket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPCMarket.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formPC As FormPCMarket = New FormPCMarket
            formPC.ShowDialog()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formPC As FormPCMarket = New FormPCMarket
                    formPC.ShowDialog()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' As with PC-Market, the settings form is shown modally here.
    ''' </summary>
    Private Sub MenuSklepZaldazo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSklepZaldazo.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formSP As FormSklepZaldazo = New FormSklepZaldazo
            formSP.ShowDialog()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formSP As FormSklepZaldazo = New FormSklepZaldazo
                    formSP.ShowDialog()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The ProfitCard form opens non-modally, so several copies can be open at the same time.
    ''' </summary>
    Private Sub MenuProfitCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProfitCard.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formPr As FormProfitCard = New FormProfitCard
            formPr.Show()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formPr As FormProfitCard = New FormProfitCard
                    formPr.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The updates window opens non-modally, as in the /UPDATE command-line mode.
    ''' </summary>
    Private Sub MenuAktualizacje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAktualizacje.Click
        If (Zamykaj) Then Exit Sub

        If (HasloKonf = "") Then
            Dim formAktualizacje As FormAktualizacje = New FormAktualizacje
            formAktualizacje.Show()
        Else
            Dim formZ As FormDodZabezpiecz = New FormDodZabezpiecz
            If (formZ.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                If (formZ.Haslo = HasloKonf) Then
                    Dim formAktualizacje As FormAktualizacje = New FormAktualizacje
                    formAktualizacje.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            formZ.Dispose()
        End If
    End Sub

#End Region

End Class
