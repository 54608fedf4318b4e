' Edits, tests and stores the settings used to read sales receipts from a KC-Firma database file
' through the Access ODBC driver. Load fills the controls from stored parameters through
' OdczytParam. ButOK_Click first calls Test(False), which opens a connection with the path, user
' and password typed on the form and counts active goods. Only when that returns True are the
' controls written back through ZapiszParam. The exclusion radios drive the group list: choosing
' the CALVINEX-Transfer mode widens the form and calls CheckListaGrup, and ZapiszGrupy later saves
' the checked items as keys under "Wykluczone grupy towarowe", while Test(True) reuses the same
' queries to show receipt counts without saving.
Imports System.Data.Odbc

Public Class FormKCFirma

    ''' <summary>
    ''' Forms part of several parameter key names, so changing this value changes which stored
    ''' settings Load reads and ButOK_Click writes.
    ''' </summary>
    Private NazwaProgramuMagKonf As String = "KC-Firma"

    ''' <summary>
    ''' One entry of the group checklist: ToString returns Grupa so the list shows the name, while
    ''' Id becomes the parameter key that marks the group as excluded.
    ''' </summary>
    Private Structure GrupaId

        Friend Grupa As String
        Friend Id As Integer

        Public Overrides Function ToString() As String
            Return Grupa
        End Function

    End Structure

    Private Sub FormKCFirma_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.IconKC

        TextBazaKCFirma.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu " & NazwaProgramuMagKonf, "")
        ' Each read passes its own default for when nothing is stored, here the user "Admin" and
        ' an empty database path.
        TextUser.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, "Admin")

        Dim Szyfr As New Szyfrowanie
        Try
            ' If decryption throws, the exception is dropped and the password box keeps its
            ' designer text.
            TextPass.Text = Szyfr.Decrypt(OdczytParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, ""))
        Catch ex As Exception
        End Try
        Try
            ' Today's date in yyyy-MM-dd form is passed as the default, so a missing setting
            ' starts the picker at today; ButOK_Click saves in the same form.
            Dim StringDataPocz As String = Now.ToString("yyyy-MM-dd")
            StringDataPocz = OdczytParam("Konfiguracja połączenia z bazą danych", "Data początkowa", StringDataPocz)
            Dim DataPocz As Date
            ' The TryParse result is ignored; on a failed parse DataPocz stays at Date.MinValue,
            ' which is below the picker's minimum date, so the assignment throws and the Catch
            ' leaves the picker at its designer value.
            Date.TryParse(StringDataPocz, DataPocz)
            DateTimeDataPocz.Value = DataPocz
        Catch ex As Exception
        End Try

        ' If any read in this block throws, the remaining settings keep their designer values and
        ' no radio is checked. Saving in that state stores "wg CALVINEX-Transfer", because the
        ' Select in ButOK_Click falls to Case Else.
        Try

            ' These reads pass an extra name level before the key and match the four-argument
            ' ZapiszParam calls in ButOK_Click, so both sides must keep the same three names; the
            ' "True"/"False" defaults are converted to Boolean on assignment to Checked.
            CheckPominWydanieFull.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", "False")
            CheckPominZwrotFull.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", "False")
            CheckPominWydaniePromo.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", "False")
            CheckPominZwrotPromo.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", "False")

            CheckDodatkoweIdGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", "False")
            CheckDodatkoweKodGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "False")
            CheckDodatkoweNazwaGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", "True")
            ' The goods-name box is forced on and locked, so ButOK_Click stores True for it, and
            ' Load never reads that key back.
            CheckDodatkoweNazwaTowaru.Checked = True
            CheckDodatkoweNazwaTowaru.Enabled = False
            CheckDodatkoweTypTowaru.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", "True")
            CheckDodatkowePodlagaNaliczaniu.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "True")

            CheckFiltrujKarty.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Filtruj karty wg prefiksu", "False")
            CheckOpoznijTrans.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "True")
            ' If the stored number lies outside the control's Minimum..Maximum range, setting
            ' Value throws and the rest of this block, including the radio choice, is skipped.
            NumericOpoznijTrans.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "900")

            ' This must stay after the database path, user and password are filled in. Checking a
            ' radio raises RadioWyklucz_CheckedChanged, which connects with those fields to load
            ' the group list. Any stored text other than "wg CALVINEX-Transfer" selects the
            ' KC-Firma mode.
            Select Case OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia towarów z systemu lojalnościowego", "wg KC-Firma")
                Case "wg CALVINEX-Transfer"
                    RadioWykluczDefinicjaMRTransfer.Checked = True
                Case Else
                    RadioWykluczRabatKCFirma.Checked = True
            End Select

        Catch ex As Exception
        End Try

        ' These two reads sit outside any Try, so an exception here leaves Load.
        TextPrefiksKarty.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Prefiks karty klienta", "20")
        TextNumeryKas.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Numery kas fiskalnych uwzględnione w eksporcie w programie KC-Firma", "")

    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Nothing is saved unless Test(False) returns True, which needs a working connection and
        ' either at least one active goods row or the user's consent.
        If Test(False) Then

            ' The path and user are trimmed before saving, while the password, card prefix and
            ' register numbers are stored as typed.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu " & NazwaProgramuMagKonf, TextBazaKCFirma.Text.Trim)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, TextUser.Text.Trim)

            Dim Szyfr As New Szyfrowanie
            Try
                ' If Encrypt throws, nothing is written for the password and the previously stored
                ' value remains.
                ZapiszParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, Szyfr.Encrypt(TextPass.Text))
            Catch ex As Exception
            End Try

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Data początkowa", DateTimeDataPocz.Value.ToString("yyyy-MM-dd"))
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Filtruj karty wg prefiksu", CheckFiltrujKarty.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Prefiks karty klienta", TextPrefiksKarty.Text)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Numery kas fiskalnych uwzględnione w eksporcie w programie KC-Firma", TextNumeryKas.Text)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", CheckPominWydanieFull.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", CheckPominZwrotFull.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", CheckPominWydaniePromo.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", CheckPominZwrotPromo.Checked)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", CheckDodatkoweIdGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", CheckDodatkoweNazwaGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", CheckDodatkoweKodGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa towaru", CheckDodatkoweNazwaTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", CheckDodatkoweTypTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", CheckDodatkowePodlagaNaliczaniu.Checked)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", CheckOpoznijTrans.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", NumericOpoznijTrans.Value)

            Select Case True
                Case RadioWykluczRabatKCFirma.Checked
                    ZapiszParam("Konfiguracja połączenia z bazą danych", "Wykluczenia towarów z systemu lojalnościowego", "wg KC-Firma")
                Case Else
                    ZapiszParam("Konfiguracja połączenia z bazą danych", "Wykluczenia towarów z systemu lojalnościowego", "wg CALVINEX-Transfer")
            End Select

            ' Logs a pipe-separated summary without the user or password: path, start date, four
            ' skip flags, six extra-info flags in the order IdGrupy, NazwaGrupy, KodGrupy,
            ' NazwaTowaru, TypTowaru, PodlegaNaliczaniu, then K or M for the mode, the prefix and
            ' the register numbers. For example, with all skip flags off, only the group name,
            ' goods name, type and discount flags on, and the KC-Firma mode, the segments read
            ' 0000, 010111 and K.
            InfoLog("Zapis konfiguracji połączenia z bazą danych programu " & NazwaProgramuMagKonf & "|" & TextBazaKCFirma.Text.Trim & "|" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "|" & IIf(CheckPominWydanieFull.Checked, "1", "0") & IIf(CheckPominZwrotFull.Checked, "1", "0") & IIf(CheckPominWydaniePromo.Checked, "1", "0") & IIf(CheckPominZwrotPromo.Checked, "1", "0") & "|" & IIf(CheckDodatkoweIdGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaGrupy.Checked, "1", "0") & IIf(CheckDodatkoweKodGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaTowaru.Checked, "1", "0") & IIf(CheckDodatkoweTypTowaru.Checked, "1", "0") & IIf(CheckDodatkowePodlagaNaliczaniu.Checked, "1", "0") & "|" & IIf(RadioWykluczRabatKCFirma.Checked, "K", "") & IIf(RadioWykluczDefinicjaMRTransfer.Checked, "M", "") & "|" & TextPrefiksKarty.Text & "|" & TextNumeryKas.Text)

            ' Groups are written only in the CALVINEX-Transfer mode. In the KC-Firma mode the
            ' stored group keys are left untouched, so switching back later brings the old
            ' selection back.
            If RadioWykluczDefinicjaMRTransfer.Checked Then
                ZapiszGrupy()
            End If

            Try
                ' Errors from OknoGlowne.Ponow are discarded so the form still closes once the
                ' settings are written.
                OknoGlowne.Ponow()
            Catch ex As Exception
            End Try
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Picks a start folder for the file dialog, then puts the chosen file path in TextBazaKCFirma;
    ''' cancelling the dialog leaves the text as it was.
    ''' </summary>
    Private Sub ButWskazBaze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWskazBaze.Click
        Dim DefaultDir As String = ""
        Try
            ' GetDirectoryName throws on a malformed path, which the Catch turns into an empty
            ' folder; for a drive root it returns Nothing, which VB's string = treats as equal to
            ' "", so the drive scan below still runs.
            If TextBazaKCFirma.Text.Trim <> "" Then DefaultDir = System.IO.Path.GetDirectoryName(TextBazaKCFirma.Text.Trim)
        Catch ex As Exception
            DefaultDir = ""
        End Try
        If DefaultDir = "" Then
            Dim LokDysku As Integer
            Dim Dysk As String
            Dim KatPoszukiwania() As String = {"KCFirma3", "KC-Firma3", "KCFirma2", "KC-Firma2", "KCFirma", "KC-Firma"}
            Dim i As Integer
            Dim BazyDanych As String()
            ' Scans drives C to Z and, on each drive, the folder names in the listed order,
            ' stopping at the first \Dane folder with at least one .dan file. For example, with
            ' nothing on C: and both D:\KC-Firma2\Dane and D:\KCFirma\Dane holding files,
            ' D:\KC-Firma2\Dane is chosen.
            For LokDysku = Asc("C") To Asc("Z")
                Dysk = Chr(LokDysku)
                For i = 0 To KatPoszukiwania.Length - 1
                    If IO.Directory.Exists(Dysk & ":\" & KatPoszukiwania(i) & "\Dane") Then
                        BazyDanych = IO.Directory.GetFiles(Dysk & ":\" & KatPoszukiwania(i) & "\Dane", "*.dan", IO.SearchOption.TopDirectoryOnly)
                        If BazyDanych.Length > 0 Then
                            DefaultDir = Dysk & ":\" & KatPoszukiwania(i) & "\Dane"
                            ' This Exit For leaves only the folder loop; the check after that loop
                            ' ends the drive loop.
                            Exit For
                        End If
                    End If
                Next
                If DefaultDir <> "" Then Exit For
            Next
        End If

        Dim OFD As New OpenFileDialog()
        OFD.CheckFileExists = True
        ' The connection string in Test opens whichever file is picked, .dan, .mdb or other, with
        ' the same Access driver.
        OFD.Filter = "Baza danych (*.dan)|*.dan|Baza danych (*.mdb)|*.mdb|Wszystkie pliki (*.*)|*.*"
        OFD.FilterIndex = 0
        OFD.Multiselect = False
        If DefaultDir <> "" Then OFD.InitialDirectory = DefaultDir
        OFD.Title = "Wskaż plik bazy danych programu " & NazwaProgramuMagKonf
        If OFD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            TextBazaKCFirma.Text = OFD.FileName
        End If

    End Sub

    Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click
        Test(True)
    End Sub

    ''' <summary>
    ''' Validates the form and probes the database. It returns True only when PokazujInformacje is
    ''' False and the goods count is above zero, or the user agrees to save with no goods. With
    ''' PokazujInformacje True it shows the counts and returns False, and any exception shows its
    ''' message and returns False.
    ''' </summary>
    Private Function Test(ByVal PokazujInformacje As Boolean) As Boolean

        Test = False

        Try

            If TextBazaKCFirma.Text.Trim = "" Then
                MessageBox.Show("Proszę wskazać lokalizację bazy danych programu " & NazwaProgramuMagKonf, "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            If Not System.IO.File.Exists(TextBazaKCFirma.Text.Trim) Then
                MessageBox.Show("Wskazana bazy danych programu " & NazwaProgramuMagKonf & " nie istnieje." & Chr(13) & Chr(10) & "Proszę wskazać poprawną lokalizację bazy danych programu " & NazwaProgramuMagKonf, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            ' An empty prefix passes; a non-empty one must satisfy IsNumeric, so text like "2A"
            ' stops here before any connection is opened.
            If TextPrefiksKarty.Text.Trim <> "" AndAlso Not IsNumeric(TextPrefiksKarty.Text) Then
                MessageBox.Show("Prefiks karty klienta zawiera nieprawidłowe znaki.", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            LblProszeCzekac.Visible = True

            Dim MojaOdbcConnection As New OdbcConnection
            MojaOdbcConnection.ConnectionTimeout = 5
            ' The path, user and password come straight from the text boxes, so a test uses
            ' unsaved edits; the 5-second connection and 10-second command timeouts limit how long
            ' the check waits.
            MojaOdbcConnection.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & TextBazaKCFirma.Text.Trim & ";Uid=" & TextUser.Text & ";Pwd=" & TextPass.Text & ";"
            MojaOdbcConnection.Open()

            Dim MyOdbcCommand As New OdbcCommand
            MyOdbcCommand.CommandTimeout = 10
            MyOdbcCommand.Connection = MojaOdbcConnection

            Dim NumeryKas As String = TextNumeryKas.Text
            ' DwucyfroweTextoweId produces the text placed inside the SQL IN (...) lists below; an
            ' empty result skips every per-register count.
            Dim DwucyfroweId As String = DwucyfroweTextoweId(NumeryKas)

            Dim FiltrPrefiksKarty As String = ""
            ' The prefix counts run only when filtering is checked and a prefix is entered.
            If CheckFiltrujKarty.Checked And TextPrefiksKarty.Text.Trim <> "" Then
                FiltrPrefiksKarty = TextPrefiksKarty.Text.Trim
            End If

            Dim IleTowarow As Integer

            MyOdbcCommand.CommandText = "SELECT " & Chr(13) & Chr(10)
            ' Builds one expression joining Nazwa1 to Nazwa6, with each non-null value preceded by
            ' CR LF and each null replaced by ''. For example, Nazwa1 'A', Nazwa2 null and Nazwa3
            ' 'B' give CR LF A CR LF B.
            For i As Integer = 1 To 6
                If i > 1 Then MyOdbcCommand.CommandText &= " + "
                MyOdbcCommand.CommandText &= "IIF(ISNULL(`Nazwa" & i & "`),'',CHR(13) + CHR(10) + `Nazwa" & i & "`) "
            Next
            MyOdbcCommand.CommandText &= Chr(13) & Chr(10) _
                                      & "FROM `Konfig`" & Chr(13) & Chr(10)

            ' ExecuteScalar returns the first column of the first Konfig row; the text appears
            ' only in the Test(True) message.
            Dim Adres As String = MyOdbcCommand.ExecuteScalar()
            Dim Informacje As String = ""

            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                     & "FROM `Towary`" & Chr(13) & Chr(10) _
                                     & "WHERE `Status` = 1" & Chr(13) & Chr(10)
            ' Counts Towary rows with Status 1; this is the value that decides the result when
            ' PokazujInformacje is False.
            IleTowarow = MyOdbcCommand.ExecuteScalar

            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                     & "FROM `DokFin`" & Chr(13) & Chr(10) _
                                     & "WHERE `Rodzaj` = 'PA'" & Chr(13) & Chr(10)
            Informacje &= Chr(13) & Chr(10) _
                       & "Liczba wszystkich paragonów: " & MyOdbcCommand.ExecuteScalar

            ' A receipt counts as carded when it is of kind PA, its contractor Id is above 1, and
            ' KodKontr characters 4 to 13 differ from '1111111111'; the same two contractor
            ' conditions recur in every card count below.
            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                     & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                     & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                     & "WHERE `f`.`Rodzaj` = 'PA' " & Chr(13) & Chr(10) _
                                     & " AND `f`.`IdKontrahenta` > 1 " & Chr(13) & Chr(10) _
                                     & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10)
            Informacje &= Chr(13) & Chr(10) _
                       & "Liczba paragonów z kartami klienta: " & MyOdbcCommand.ExecuteScalar

            ' The previous day is written as month/day/two-digit year between # signs, the date
            ' literal form Access SQL reads; the escaped slashes keep the separator a slash under
            ' any culture.
            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                     & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                     & "WHERE `f`.`Rodzaj` = 'PA' AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10)
            Informacje &= Chr(13) & Chr(10) _
                       & "Liczba wszystkich paragonów w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar

            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                     & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                     & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                     & "WHERE `f`.`Rodzaj` = 'PA'" & Chr(13) & Chr(10) _
                                     & " AND `f`.`IdKontrahenta` > 1" & Chr(13) & Chr(10) _
                                     & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10) _
                                     & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10)
            Informacje &= Chr(13) & Chr(10) _
                       & "Liczba paragonów z kartami klienta w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar

            If FiltrPrefiksKarty.Trim <> "" Then
                ' Compares the first n characters of KodKontr with the prefix, where n is its
                ' trimmed length, so the prefix "20" adds MID(KodKontr,1,2) = '20'.
                MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                         & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                         & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                         & "WHERE `f`.`Rodzaj` = 'PA'" & Chr(13) & Chr(10) _
                                         & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10) _
                                         & " AND `f`.`IdKontrahenta` > 1" & Chr(13) & Chr(10) _
                                         & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10) _
                                         & " AND MID(`k`.`KodKontr`,1," & FiltrPrefiksKarty.Trim.Length & ") = '" & FiltrPrefiksKarty.Trim & "'"
                Informacje &= Chr(13) & Chr(10) _
                           & "Włączone filtrowanie po prefiksie."
                ' This count has its own Try, so a failing prefix query adds an error line to the
                ' report and the test goes on.
                Try
                    Informacje &= Chr(13) & Chr(10) _
                               & "Liczba paragonów z kartami o prefiksie " & FiltrPrefiksKarty & " w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar
                Catch ExPrefix As Exception
                    Informacje &= Chr(13) & Chr(10) _
                               & "Nie powiodło się sprawdzenie po prefiksie - " & ExPrefix.Message
                End Try
            End If

            If DwucyfroweId <> "" Then

                ' Register filter: the fifth character from the end of Nr must be '#' and the two
                ' characters after it must appear in the IN list. For Nr "PA/1#0512" (length 9),
                ' position 5 is '#' and positions 6–7 give "05"; the last two characters are not
                ' tested.
                MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                         & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                         & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                         & "WHERE `f`.`Rodzaj` = 'PA' " & Chr(13) & Chr(10) _
                                         & " AND `f`.`IdKontrahenta` > 1 " & Chr(13) & Chr(10) _
                                         & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10) _
                                         & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & DwucyfroweId & ")" & Chr(13) & Chr(10)

                Informacje &= Chr(13) & Chr(10) _
                           & "Liczba paragonów z wybranych kas (" & NumeryKas & ") z kartami klienta: " & MyOdbcCommand.ExecuteScalar

                MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                         & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                         & "WHERE `f`.`Rodzaj` = 'PA' AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10) _
                                         & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & DwucyfroweId & ")" & Chr(13) & Chr(10)
                Informacje &= Chr(13) & Chr(10) _
                           & "Liczba wszystkich paragonów z wybranych kas (" & NumeryKas & ") w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar

                MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                         & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                         & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                         & "WHERE `f`.`Rodzaj` = 'PA'" & Chr(13) & Chr(10) _
                                         & " AND `f`.`IdKontrahenta` > 1" & Chr(13) & Chr(10) _
                                         & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10) _
                                         & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10) _
                                         & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" & Chr(13) & Chr(10) _
                                         & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & DwucyfroweId & ")" & Chr(13) & Chr(10)
                Informacje &= Chr(13) & Chr(10) _
                           & "Liczba paragonów z wybranych kas (" & NumeryKas & ") z kartami klienta w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar

                If FiltrPrefiksKarty.Trim <> "" Then
                    MyOdbcCommand.CommandText = "SELECT COUNT(*) AS `Ile`" & Chr(13) & Chr(10) _
                                             & "FROM `DokFin` AS `f`" & Chr(13) & Chr(10) _
                                             & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" & Chr(13) & Chr(10) _
                                             & "WHERE `f`.`Rodzaj` = 'PA'" & Chr(13) & Chr(10) _
                                             & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" & Chr(13) & Chr(10) _
                                             & " AND `f`.`IdKontrahenta` > 1" & Chr(13) & Chr(10) _
                                             & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" & Chr(13) & Chr(10) _
                                             & " AND MID(`k`.`KodKontr`,1," & FiltrPrefiksKarty.Trim.Length & ") = '" & FiltrPrefiksKarty.Trim & "'" & Chr(13) & Chr(10) _
                                             & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" & Chr(13) & Chr(10) _
                                             & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & DwucyfroweId & ")" & Chr(13) & Chr(10)
                    ' As with the earlier prefix count, a failure here is reported inline and the
                    ' remaining steps still run.
                    Try
                        Informacje &= Chr(13) & Chr(10) _
                                   & "Liczba paragonów z wybranych kas (" & NumeryKas & ") z kartami o prefiksie " & FiltrPrefiksKarty & " w dniu poprzednim: " & MyOdbcCommand.ExecuteScalar
                    Catch ExPrefix As Exception
                        Informacje &= Chr(13) & Chr(10) _
                                   & "Nie powiodło się sprawdzenie po prefiksie - " & ExPrefix.Message
                    End Try
                End If

            End If

            ' The connection is closed here, after all counts have succeeded.
            MojaOdbcConnection.Close()

            LblProszeCzekac.Visible = False

            ' PokazujInformacje True only reports and leaves the result False, so ButTest_Click
            ' never leads to saving.
            If PokazujInformacje Then
                MessageBox.Show(Informacje & Chr(13) & Chr(10) & "Dane sklepu: " & Adres & Chr(13) & Chr(10), "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf IleTowarow > 0 Then
                Test = True
            ElseIf MessageBox.Show("Brak towarów w podanej bazie danych." & Chr(13) & Chr(10) & _
                                   "Czy chcesz zapisać aktualną konfigurację?" & Chr(13) & Chr(10), "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' When the goods count is zero, a Yes answer to this question is the only way the
                ' result becomes True.
                Test = True
            End If

        Catch ExTest As Exception
            LblProszeCzekac.Visible = False
            ' The message carries the driver's exception text, so connection, login and query
            ' errors all end up here.
            MessageBox.Show("Błąd połączenia z bazą programu " & NazwaProgramuMagKonf & Chr(13) & Chr(10) & ExTest.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        LblProszeCzekac.Visible = False

    End Function

    ''' <summary>
    ''' A one-shot timer: disabling it first makes the activate and bring-to-front run once.
    ''' </summary>
    Private Sub TimerStartu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        TimerStartu.Enabled = False
        Activate()
        BringToFront()
    End Sub

    ''' <summary>
    ''' Handles both radios, so one switch can raise it once for each; the branch follows
    ''' RadioWykluczRabatKCFirma.Checked at the time it runs, not the sender.
    ''' </summary>
    Private Sub RadioWyklucz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioWykluczDefinicjaMRTransfer.CheckedChanged, RadioWykluczRabatKCFirma.CheckedChanged
        ' The group list is hidden while the form is narrow, so that it is never laid out to a
        ' negative width.
        If RadioWykluczRabatKCFirma.Checked Then
            GroupGrupy.Visible = False
            Me.Width = MinimumSize.Width
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Else
            ' Doubling the minimum width makes room for the group list: a minimum of 400 pixels
            ' gives 800. The border becomes sizable only in this mode.
            Me.Width = MinimumSize.Width * 2
            GroupGrupy.Visible = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            ' This reconnects to the database every time the CALVINEX-Transfer mode is selected,
            ' including during Load.
            CheckListaGrup()
        End If
    End Sub

    ''' <summary>
    ''' Reloads CheckedListaGrup from the Grupy rows with Status 1, ordered by name, and checks each
    ''' group that has a stored key under "Wykluczone grupy towarowe"; any error is swallowed.
    ''' </summary>
    Private Sub CheckListaGrup()

        Try

            Dim MojaOdbcConnection = New OdbcConnection()
            MojaOdbcConnection.ConnectionTimeout = 5
            MojaOdbcConnection.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & TextBazaKCFirma.Text.Trim & ";Uid=" & TextUser.Text & ";Pwd=" & TextPass.Text & ";"
            MojaOdbcConnection.Open()

            Dim MyOdbcCommand As New OdbcCommand
            MyOdbcCommand.CommandTimeout = 10

            MyOdbcCommand.Connection = MojaOdbcConnection
            MyOdbcCommand.CommandText = "SELECT `Id`, `Nazwa`" & Chr(13) & Chr(10) _
                                     & "FROM `Grupy`" & Chr(13) & Chr(10) _
                                     & "WHERE `Status` = 1" & Chr(13) & Chr(10) _
                                     & "ORDER BY `Nazwa`" & Chr(13) & Chr(10)
            Dim reader As OdbcDataReader = MyOdbcCommand.ExecuteReader()

            ' The list is cleared only after the query has run, so a failed connection or query
            ' leaves the previous items in place.
            CheckedListaGrup.Items.Clear()

            If reader.HasRows Then
                While reader.Read
                    ' Appending a space before trimming turns a null name into an empty string
                    ' instead of a conversion error.
                    Dim Nazwa As String = Trim(reader("Nazwa") & " ")
                    Dim Id As Integer = reader("Id")
                    Dim Grupa As New GrupaId With {.Grupa = Nazwa, .Id = Id}
                    ' The group Id is the parameter key; any stored value other than the default
                    ' "brak" starts the item checked.
                    CheckedListaGrup.Items.Add(Grupa, OdczytParam("Wykluczone grupy towarowe", Id, "brak") <> "brak")
                End While
            End If

            reader.Close()

            MojaOdbcConnection.Close()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Removes the stored group keys, then writes one key per checked item, using the Id as the key
    ''' and an empty value.
    ''' </summary>
    Private Sub ZapiszGrupy()

        ' UsunGrupeParam is called with the same section name once per listed item, not once per
        ' Id; with an empty list it is not called at all, so whatever it would clear stays in
        ' place.
        For Each Pozycja As GrupaId In CheckedListaGrup.Items
            UsunGrupeParam("Wykluczone grupy towarowe")
        Next
        For Each Pozycja As GrupaId In CheckedListaGrup.CheckedItems
            ' Only ticked items are written, so a group unticked by the user has no key after
            ' saving, and CheckListaGrup shows it unchecked next time.
            ZapiszParam("Wykluczone grupy towarowe", Pozycja.Id, "")
        Next

    End Sub

End Class
