' Handles the main form's tray context menu and its timers. It opens settings windows behind an
' optional configuration password, asks before shutting down, opens a log window after a hidden
' triple double-click, blinks the tray icon, starts a manual resend, and copies a database file to
' a temp folder with an external helper. Shutdown sets the shared flag Zamykaj, and most handlers
' check it first so that nothing opens or changes while the form is closing. LicznikDoOtwarciaLoga
' is shared by the double-click handler and TimerOtwarciaLoga, which resets it.
Imports System.IO
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Okienko Konfiguracyjne "

    Private Sub MenuDaneKlienta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDaneKlienta.Click
        If Zamykaj Then Exit Sub
        ' An empty HasloKonf opens the window at once. Otherwise the dialog must return OK and its
        ' Haslo must equal HasloKonf. A cancel shows nothing, and a wrong password shows a
        ' warning. The window is shown modeless, so each click creates a new one.
        If HasloKonf = "" Then
            Dim OknoDanychKlienta As New FormDaneKlienta
            OknoDanychKlienta.Show()
        Else
            Dim OknoHasła As New FormDodZabezpiecz
            If OknoHasła.ShowDialog = DialogResult.OK Then
                If OknoHasła.Haslo = HasloKonf Then
                    Dim OknoDanychKlienta As New FormDaneKlienta
                    OknoDanychKlienta.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' The password dialog is disposed here in both branches, because WinForms does not
            ' dispose a form shown with ShowDialog when it closes.
            OknoHasła.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same password gate as MenuDaneKlienta_Click, but opens FormRaportowanieErr.
    ''' </summary>
    Private Sub MenuRaportowanieBledow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRaportowanieBledow.Click
        If Zamykaj Then Exit Sub
        If HasloKonf = "" Then
            Dim OknoRaportowaniaBledow As New FormRaportowanieErr
            OknoRaportowaniaBledow.Show()
        Else
            Dim OknoHasła As New FormDodZabezpiecz
            If OknoHasła.ShowDialog = DialogResult.OK Then
                If OknoHasła.Haslo = HasloKonf Then
                    Dim OknoRaportowaniaBledow As New FormRaportowanieErr
                    OknoRaportowaniaBledow.Show()
                Else
                    MessageBox.Show("Błędne hasło", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            OknoHasła.Dispose()
        End If
    End Sub

#End Region

#Region " Okienko Log "

    Private Sub MenuKoniec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuKoniec.Click
        ' Button2 makes No the default, so pressing Enter keeps the program running. Only Yes
        ' reaches ZakonczIZamknij.
        If MessageBox.Show("Zamknięcie aplikacji zatrzyma eksport paragonów z kartami klienta do Systemu Lojalnościowego ProfitCard" & vbCrLf &
                           "Czy na pewno chcesz zamknąć program?", "Uwaga",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If
        ZakonczIZamknij()
    End Sub

    ''' <summary>
    ''' The steps run in order: the flags are set first so handlers that test Zamykaj exit early,
    ''' then every timer stops so no tick runs during teardown, then the tray icon goes, and the
    ''' form closes last.
    ''' </summary>
    Private Sub ZakonczIZamknij()
        Dzialaj = False
        Zamykaj = True
        TimerMiganiaIkony.Enabled = False
        TimerOczekiwania.Enabled = False
        TimerOtwarciaLoga.Enabled = False
        TimerPokaz.Enabled = False
        TimerSprawdzenia.Enabled = False
        TimerUkryj.Enabled = False
        IkonaTray.Icon = Nothing
        ' Hidden here, on the UI thread: a tray icon left to the finalizer takes the tray host's
        ' connection down with it, or waits on it for ever, and the program never ends.
        IkonaTray.Visible = False
        ' 50 passes of about 24 ms each, roughly 1.2 s, let the message loop process the hide
        ' before the icon is disposed.
        For i As Int32 = 0 To 49
            Application.DoEvents()
            Thread.Sleep(24)
        Next
        IkonaTray.Dispose()
        Me.Close()
    End Sub

    Private Sub LabelStanOperacji_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelStanOperacji.DoubleClick
        If Zamykaj Then Exit Sub
        ' Turning the timer off and on restarts its interval, so each double-click extends the
        ' time allowed for the next one. When a tick fires, the count returns to zero.
        TimerOtwarciaLoga.Enabled = False
        TimerOtwarciaLoga.Enabled = True
        LicznikDoOtwarciaLoga = LicznikDoOtwarciaLoga + 1
        ' The log opens only when the count is exactly 3. For example, three quick double-clicks
        ' show it, and a fourth makes the count 4 and does nothing until the timer resets it.
        ' FormLoga is created once and then reused.
        If LicznikDoOtwarciaLoga = 3 Then
            If FormLoga Is Nothing Then FormLoga = New FormLog
            FormLoga.Show()
        End If
    End Sub

    Private Sub TimerOtwarciaLoga_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOtwarciaLoga.Tick
        LicznikDoOtwarciaLoga = 0
    End Sub

#End Region

#Region " Ikona w Trayu "

    ''' <summary>
    ''' Swaps between the two tray icons on each tick, and StanMiganiaIkony records which one is
    ''' showing.
    ''' </summary>
    Private Sub TimerMiganiaIkony_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMiganiaIkony.Tick
        If Zamykaj Then Exit Sub
        If StanMiganiaIkony Then
            StanMiganiaIkony = False
            IkonaTray.Icon = My.Resources.IconTray
        Else
            StanMiganiaIkony = True
            IkonaTray.Icon = My.Resources.IconTrayTrans
        End If
        Application.DoEvents()
    End Sub


#End Region

#Region " Interakcja z użytkownikiem przez menu kontekstowe "

    Private Sub MenuOprogramie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOprogramie.Click
        Dim OknoOprogramie As New FormOprogramie
        OknoOprogramie.Show()
    End Sub

    Private Sub MenuWyslijTeraz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuWyslijTeraz.Click
        Ponow()
    End Sub

#End Region

#Region " Blok procedur do aktualizacji "
    Public Enum TypUPdate
        InstalatorMsi = 0
        AktualnaWersjaExe = 1
    End Enum

#End Region

#Region " blok procedury odpowiedzialnej za kopiowanie plików baz danych do funkcji sprawzającej aktualisówa kopii "

    Public Enum WynikSprawdzKopiiLic
        OK = 0
        PokazBlad = 1
        Wyjdz = 2
    End Enum

    ''' <summary>
    ''' Throws an Exception with a Polish message when the source file is missing, when the folders
    ''' cannot be created, when an old copy cannot be deleted, or when no copy exists after the
    ''' helper runs.
    ''' </summary>
    Private Sub KopiujBaze(ByVal NazwaBazy As String)
        ' The source folder is read from the configuration entry whose name includes
        ' NazwaProgramuMag.
        Dim StalaLokalizacja As String = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu " & NazwaProgramuMag, "")
        Dim TemPath As String = Path.GetTempPath
        Dim KatalogTempPath As String = TemPath & "CALVINEX Transfer\"
        Dim CopyBaseTempPath As String = KatalogTempPath & "Kopia Baz\"
        If Not File.Exists(StalaLokalizacja & "\" & NazwaBazy & ".DBF") Then
            Throw New Exception("Nie bazy danych " & NazwaBazy & ".DBF w katalogu: " & StalaLokalizacja)
        End If
        Try
            If Not Directory.Exists(TemPath) Then Directory.CreateDirectory(TemPath)
            If Not Directory.Exists(KatalogTempPath) Then Directory.CreateDirectory(KatalogTempPath)
            If Not Directory.Exists(CopyBaseTempPath) Then Directory.CreateDirectory(CopyBaseTempPath)
        Catch ex As Exception
            Throw New Exception("Nie można utworzyć foldery dla baz tymczasowych")
        End Try
        ' An old copy is deleted first, so the check after the helper passes only if the helper
        ' produced a new file.
        If File.Exists(CopyBaseTempPath & "\" & NazwaBazy & ".DBF") Then
            Try
                File.Delete(CopyBaseTempPath & "\" & NazwaBazy & ".DBF")
            Catch ex As Exception
                Throw New Exception("Nie można usunąć bazy tymczasowej " & NazwaBazy & ".DBF w katalogu: " & CopyBaseTempPath)
            End Try
        End If
        Try
            ' The helper gets three quoted arguments: the source folder, the target folder and the
            ' file name. It runs hidden, and Wait=True blocks the calling thread until it exits.
            ' Errors from Shell are caught here, so the existence check below decides whether the
            ' copy succeeded.
            Shell(Application.StartupPath & "\" & "dbf-sklep-zaldazo.exe" & " " & """" & StalaLokalizacja & "\""" & " " & """" & CopyBaseTempPath & "\""" & " " & """" & NazwaBazy & ".DBF""", AppWinStyle.Hide, True)
        Catch ex As Exception
        End Try
        If Not File.Exists(CopyBaseTempPath & "\" & NazwaBazy & ".DBF") Then
            Throw New Exception("Brak tymczasowej bazy danych " & NazwaBazy & ".DBF w katalogu: " & CopyBaseTempPath)
        End If
    End Sub

#End Region

End Class
