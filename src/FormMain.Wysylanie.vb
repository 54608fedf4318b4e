Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one polling cycle. It reads the settings, stops early on missing configuration,
    ''' connects over ODBC and fills the on-screen counters. Every 4 hours it also runs the licence
    ''' check. It then selects the receipts newer than the stored progress and posts each one to
    ''' StrSrvAdres as an AddPoints form request. Progress is saved after each accepted receipt, and
    ''' the loop stops at the first failure. TimerSprawdzenia is re-armed at the end only when
    ''' Dzialaj is still True and Zamykaj is not set.
    ''' </summary>
    Private Sub Wysylaj()
        ' Zamykaj is checked here and again just before the timer is re-armed. A cycle that begins
        ' or ends while the program is closing therefore neither runs nor schedules the next one.
        If Zamykaj Then Exit Sub

        'zerowanie liczników błędów na początku nowego dnia
        If DataLicznikow <> Date.Today Then
            DataLicznikow = Date.Today
            LiczBladBazy = 0
            LiczBladProfitCard = 0
        End If

        ' StrConA to StrConD are the four database locations read from the settings, one per
        ' backend. StrConE is the one NazwaProgramuMag selects, and it is also the sub-section
        ' under which all progress IDs are read and written. Switching to another database
        ' therefore reads different keys, and they fall back to their defaults.
        Dim StrConA As String
        Dim StrConB As String
        Dim StrConC As String
        Dim StrConD As String
        Dim StrConE As String
        ' The four CzyUslugi flags decide which returnable-packaging rows are left out of the
        ' premium and full amounts. The next six decide which optional per-item fields go into
        ' transaction_items and into the hash input.
        Dim CzyUslugiPelnejKwoty As Boolean
        Dim CzyUslugiZwrotnePelnejKwoty As Boolean
        Dim CzyUslugiPremiowanejKwoty As Boolean
        Dim CzyUslugiZwrotnePremiowanejKwoty As Boolean
        Dim CzyGrupaTowarowa As Boolean
        Dim CzyGrupaTowarowaNazwa As Boolean
        Dim CzyGrupaTowarowaKod As Boolean
        Dim CzyNazwa As Boolean
        Dim CzyTyp As Boolean
        Dim CzyRabatowanie As Boolean

        ' CzyPOSsMA and CzyParagonInbox choose which of the two receipt sources of the Dok/Paragon
        ' backend are read: the Dok documents (type "P") and the Paragon rows (type "K"). At least
        ' one of them ends up True.
        Dim CzyPOSsMA As Boolean
        Dim CzyParagonInbox As Boolean
        Dim WersjaProgramu As Integer
        Dim DataPocz As Date
        Dim NumerSklepu As Integer
        Dim WykluczoneIdRap As Integer

        ' These are the progress markers. Only receipts with a greater ID are selected.
        ' NrParagonyOstatnieID serves the DokFin backend, NrinboxOstatnieID the Dok stream and
        ' NrRaportuFiskalnegoOstatnieID the Paragon stream. The other two backends keep
        ' per-printer or per-register markers in the settings instead.
        Dim NrParagonyOstatnieID As Integer
        Dim NrinboxOstatnieID As Integer
        Dim NrRaportuFiskalnegoOstatnieID As Integer
        Dim TmpStr As String
        Dim TmpStr2 As String
        Dim StrOstatnieParagony As String

        ' The Dok* variables hold the header of the receipt row being sent, and the Poz* variables
        ' hold the current item row of that receipt.
        Dim DokIdPrzed As String
        Dim TypDok As String
        Dim DokKasjer As String
        Dim DataDok As DateTime
        Dim DokRazem As Decimal
        Dim DokRejestr As String
        Dim DokNrDok As String
        Dim DokKodKarty As String
        Dim DokGodzina As Integer
        Dim DokMinuta As Integer
        Dim DokSekunda As Integer

        Dim PozIlosc As Decimal
        Dim PozWartosc As Decimal
        ' DokKwotaPelna and DokKwotaPremiowana are zeroed before each receipt's items are read.
        ' They then accumulate item values according to the packaging and discount rules in the
        ' item loop.
        Dim DokKwotaPelna As Decimal
        Dim DokKwotaPremiowana As Decimal
        Dim PozEan As String
        Dim PozCena As Decimal

        Dim IdGrupy As String
        Dim DodatkoweInfoDoUwag As String
        Dim RabatowanieAvlb As Object
        Dim PozCntr As Integer
        Dim TmpLiczba As Integer

        ' ZapPar becomes the form-encoded request body. ZapParItem collects the transaction_items
        ' fields, which are appended after the hash. StrHash is the MD5 value sent as the hash
        ' field.
        Dim ZapPar As String
        Dim ZapParItem As String
        Dim StrHash As String

        ' The HTTP request, response and stream objects are created anew for every receipt inside
        ' the send loop.
        Dim HttpZap As System.Net.HttpWebRequest
        Dim HttpZapStream As System.IO.Stream
        Dim BajtyZapytania As Byte()
        Dim resp As System.Net.HttpWebResponse
        Dim StrumienOdpowiedzi As System.IO.Stream
        Dim reader As StreamReader
        Dim respFromServer As String
        Dim LocalStatusTransmisji As Boolean

        Dim UnixTimeStamp As Long

        Dim DataSQL As New DateTime

        Dim ia As Integer

        ' WykluczoneGrupyTowarowe is filled only in the DokFin branch, and only when Wykluczajto
        ' is set. Otherwise it stays Nothing during the item loop.
        Dim WykluczoneGrupyTowarowe As String()
        Dim Wykluczajto As Boolean

        'odczyt parametrow z pliku konfiguracyjnego
        StrConA = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu KC-Firma", "")
        StrConB = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu PC-Market", "")
        StrConC = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu Hipermarket", "")
        StrConD = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu Sklep Zaldazo", "")

        'sprawdzenie nazwy programu magazynowego
        StrConE = ""
        ' NazwaBazyDanych keeps the "---" sentinel when NazwaProgramuMag matches none of the four
        ' known names, and the check below treats that as unconfigured. For the file-based backend
        ' the label shows only the file name without its extension. For example, a location ending
        ' in "shop.mdb" is shown as "shop".
        Dim NazwaBazyDanych As String = "---"
        If NazwaProgramuMag = "KC-Firma" Then
            StrConE = StrConA
            NazwaBazyDanych = System.IO.Path.GetFileNameWithoutExtension(StrConA)
        ElseIf NazwaProgramuMag = "PC-Market" Then
            ' Two of the backends get a fixed label in front of the database name. StrConE
            ' therefore differs from the raw name, and the progress keys are grouped under that
            ' labelled value.
            StrConE = "PC-Market: " & StrConB
            NazwaBazyDanych = StrConB
        ElseIf NazwaProgramuMag = "Hipermarket" Then
            StrConE = "Hipermarket: " & StrConC
            NazwaBazyDanych = StrConC
        ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
            StrConE = StrConD
            NazwaBazyDanych = StrConD
        End If
        LbLBazaDanych.Text = NazwaBazyDanych

        Dim Prefiks As String
        Prefiks = ""
        ' The prefix is spliced into SQL string literals, so apostrophes are stripped first. A
        ' disabled filter or an empty prefix adds no prefix condition to any query below.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Filtruj karty wg prefiksu", "False") = "True" Then
            Prefiks = OdczytParam("Konfiguracja połączenia z bazą danych", "Prefiks karty klienta", "").Replace("'", "")
        End If

        'odczyt parametrow z pliku konfiguracyjnego odnosnie serwera
        Dim StrSrvUpdater As String = OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard", "")
        Dim StrSrvAdres As String = ""
        Dim NrPlacowki As String = OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Identyfikator placówki", "")

        Dim TimerSprawdzeniaInterval As Integer
        ' Default polling period in seconds. It is replaced by the setting further down and only
        ' used when the timer is re-armed at the end.
        TimerSprawdzeniaInterval = 90

        'sprawdzenie, czy jest ustawiona baza danych
        If NazwaBazyDanych = "---" Or NazwaBazyDanych = "" Then
            WarunkowyShowBalloonTip(10000, "Program nieskonfigurowany", "Ustaw połączenie z daną danych programu " & NazwaProgramuMag & vbCrLf & "Kliknij w komunikat, aby przejść do konfiguracji", ToolTipIcon.Info)
            BalonKlik = "Konfiguracja bazy"
            WyslijEmail("Program nieskonfigurowany - Ustaw połączenie z daną danych programu " & NazwaProgramuMag, Nothing, TypPowiadomieniaEmail.BrakKonfiguracji)
            Zatrzymaj("brak konfiguracji", 0)
            Exit Sub
        End If

        'sprawdzenie czy ustawiony adres serwera ProfitCard i identyfikator placówki
        If StrSrvUpdater.Trim = "" Or NrPlacowki.Trim = "" Then
            WarunkowyShowBalloonTip(10000, "Program nieskonfigurowany", "Ustaw połączenie z serwerem ProfitCard" & vbCrLf & "Kliknij w komunikat, aby przejść do konfiguracji", ToolTipIcon.Info)
            BalonKlik = "Konfiguracja serwisu"
            WyslijEmail("Program nieskonfigurowany - Ustaw połączenie z serwerem ProfitCard", Nothing, TypPowiadomieniaEmail.BrakKonfiguracji)
            Zatrzymaj("brak konfiguracji", 0)
            Exit Sub
        End If

        'sprawdzenie czy ustawione dane klienta
        If OdczytParam("Dane klienta", "Nazwa firmy", "") = "" Or OdczytParam("Dane klienta", "NIP", "") = "" Then
            WarunkowyShowBalloonTip(10000, "Program nieskonfigurowany", "Uzupełnij dane klienta" & vbCrLf & "Kliknij w komunikat, aby przejść do konfiguracji", ToolTipIcon.Info)
            BalonKlik = "Konfiguracja danych klienta"
            WyslijEmail("Program nieskonfigurowany - Uzupełnij dane klienta", Nothing, TypPowiadomieniaEmail.BrakKonfiguracji)
            Zatrzymaj("brak konfiguracji", 0)
            Exit Sub
        End If

        If StrSrvUpdater = "" Then
            MessageBox.Show("Wybierz adres serwera" & NazwaProgramuMag, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'wyciągnięcie adresu serwera (bez opisu)
        If StrSrvUpdater.Trim.IndexOf("-") > 1 Then
            StrSrvAdres = StrSrvUpdater.Trim.Substring(0, StrSrvUpdater.Trim.IndexOf("-") - 1).Trim
        Else
            StrSrvAdres = StrSrvUpdater.Trim
        End If
        If Environment.OSVersion.VersionString.StartsWith("Microsoft Windows NT 5") Then
            StrSrvAdres = StrSrvAdres.Replace("https://", "http://")
        End If

        ' This final check guards the address that WebRequest.Create receives for every receipt in
        ' this cycle.
        If StrSrvAdres.Trim = "" Then
            WarunkowyShowBalloonTip(10000, "Błędna konfiguracja", "Ustaw połączenie z serwerem ProfitCard" & vbCrLf & "Kliknij w komunikat, aby przejść do konfiguracji", ToolTipIcon.Info)
            BalonKlik = "Konfiguracja serwisu"
            WyslijEmail("Błędna konfiguracja - Ustaw połączenie z serwerem ProfitCard", Nothing, TypPowiadomieniaEmail.BrakKonfiguracji)
            Zatrzymaj("błędna konfiguracja", 0)
            Exit Sub
        End If

        'odczyt parametrow z pliku konfiguracyjnego odnosnie czasu odpytywania
        Try
            ' OdczytParam returns text that is assigned to an Integer through implicit conversion.
            ' Non-numeric text throws and falls back to 90. The range check then accepts 10 to
            ' 3600 seconds: a value of 5 becomes 90, while 600 is kept.
            TimerSprawdzeniaInterval = OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Okres sprawdzania dostępności nowych paragonów do wysłania", "90")
        Catch ex As Exception
            TimerSprawdzeniaInterval = 90
        End Try
        If TimerSprawdzeniaInterval < 10 Or TimerSprawdzeniaInterval > 3600 Then TimerSprawdzeniaInterval = 90

        'ustalenie numerów ostatnich wysłanych paragonów
        NrParagonyOstatnieID = 0
        Try
            ' Each progress ID uses the same conversion pattern. A missing or non-numeric value
            ' gives 0, which selects every card receipt from DataPocz onward.
            NrParagonyOstatnieID = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu", 0)
        Catch ex As Exception
            NrParagonyOstatnieID = 0
        End Try
        NrinboxOstatnieID = 0
        Try
            NrinboxOstatnieID = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu ze stanowisk PC-POS", 0)
        Catch ex As Exception
            NrinboxOstatnieID = 0
        End Try
        NrRaportuFiskalnegoOstatnieID = 0
        Try
            NrRaportuFiskalnegoOstatnieID = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu z kas fiskalnych", 0)
        Catch ex As Exception
            NrRaportuFiskalnegoOstatnieID = 0
        End Try
        ' When a per-stream ID is still 0, it takes the shared NrParagonyOstatnieID, but only for
        ' the stream that the older single-choice cash-register setting names. The other stream
        ' stays at 0.
        If NrinboxOstatnieID = 0 AndAlso OdczytParam("Konfiguracja połączenia z bazą danych", "Rodzaj kas w programie PC-Market", "") = "Stanowiska PC-POS" Then NrinboxOstatnieID = NrParagonyOstatnieID
        If NrRaportuFiskalnegoOstatnieID = 0 AndAlso OdczytParam("Konfiguracja połączenia z bazą danych", "Rodzaj kas w programie PC-Market", "") = "Kasy fiskalne" Then NrRaportuFiskalnegoOstatnieID = NrParagonyOstatnieID

        'ustalenie daty początkowej
        DataPocz = Now.AddDays(-7)
        Try
            Date.TryParse(OdczytParam("Konfiguracja połączenia z bazą danych", "Data początkowa", Now.ToString("yyyy-MM-dd")), DataPocz)
        Catch ex As Exception
        End Try

        'inne parametry
        CzyUslugiPelnejKwoty = False
        CzyUslugiZwrotnePelnejKwoty = False
        CzyUslugiPremiowanejKwoty = False
        CzyUslugiZwrotnePremiowanejKwoty = False
        CzyGrupaTowarowa = False
        CzyGrupaTowarowaNazwa = False
        CzyGrupaTowarowaKod = False
        CzyNazwa = False
        CzyTyp = False
        CzyRabatowanie = False
        Wykluczajto = False

        ' Each of these four flags removes one kind of returnable-packaging row from one of the
        ' two amounts. The effect is traced in the item loop where TypTowaru equals 1.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", "False") = "True" Then CzyUslugiPelnejKwoty = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", "False") = "True" Then CzyUslugiZwrotnePelnejKwoty = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", "False") = "True" Then CzyUslugiPremiowanejKwoty = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", "False") = "True" Then CzyUslugiZwrotnePremiowanejKwoty = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", "False") = "True" Then CzyGrupaTowarowa = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", "False") = "True" Then CzyGrupaTowarowaNazwa = True
        ' Only the KC-Firma and Sklep Zaldazo item queries select a group code (KodGrupy).
        If (NazwaProgramuMag = "KC-Firma" Or NazwaProgramuMag = "Sklep Zaldazo") AndAlso OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "False") = "True" Then CzyGrupaTowarowaKod = True
        ' CzyNazwa is forced to True. Every item query therefore selects a name column, and every
        ' item gets a [name] field in the request and in the hash input.
        CzyNazwa = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", "False") = "True" Then CzyTyp = True
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "False") = "True" Then CzyRabatowanie = True
        ' When the exclusion-source setting holds the non-default choice, the per-item discount
        ' flag comes from the configured list of excluded groups instead of the database column.
        ' That list is loaded only in the DokFin selection branch.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia towarów z systemu lojalnościowego", "wg KC-Firma") = "wg CALVINEX-Transfer" Then Wykluczajto = True

        CzyPOSsMA = False
        CzyParagonInbox = False
        WersjaProgramu = 0

        ' When the newer per-source setting is empty, the older single choice turns on exactly one
        ' source. Otherwise each flag is read on its own, and if both come out False the Dok
        ' source is switched on. At least one source is always active.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Stanowiska PC-POS w programie PC-Market", "") = "" Then
            If OdczytParam("Konfiguracja połączenia z bazą danych", "Rodzaj kas w programie PC-Market", "Stanowiska PC-POS") = "Stanowiska PC-POS" Then
                CzyPOSsMA = True
            Else
                CzyParagonInbox = True
            End If
        Else
            If OdczytParam("Konfiguracja połączenia z bazą danych", "Stanowiska PC-POS w programie PC-Market", "False") = "True" Then CzyPOSsMA = True
            If OdczytParam("Konfiguracja połączenia z bazą danych", "Kasy fiskalne w programie PC-Market", "False") = "True" Then CzyParagonInbox = True
            If Not CzyPOSsMA And Not CzyParagonInbox Then CzyPOSsMA = True
        End If
        ' WykluczoneIdRap is used only in the ParagonyNaglowki item query, as the idRap of the
        ' discount-list join. A non-numeric setting falls back to 11.
        WykluczoneIdRap = 11
        Try
            WykluczoneIdRap = OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia IdRap", "11")
        Catch ex As Exception
            WykluczoneIdRap = 11
        End Try

        NumerSklepu = 0
        StrOstatnieParagony = ""
        ' For the karty_nr backend, NumerSklepu picks the goods table. For example, 3 gives "MA3"
        ' to KopiujBaze and the table ma3 in the item join.
        If NazwaProgramuMag = "Sklep Zaldazo" Then
            Try
                NumerSklepu = OdczytParam("Konfiguracja połączenia z bazą danych", "Numer sklepu", "0")
            Catch ex As Exception
                NumerSklepu = 0
            End Try
            'kopiowanie baz
            Try
                ' Each listed table goes through KopiujBaze before any connection is made. Any
                ' exception ends the cycle with the database-error handling and raises
                ' LiczBladBazy. Success resets that counter.
                KopiujBaze("MA" & NumerSklepu.ToString)
                KopiujBaze("Karty_nr")
                KopiujBaze("Karty")
                KopiujBaze("Kody")
                KopiujBaze("Grupy")
                KopiujBaze("NrUnikat")
                KopiujBaze("Firma")
                LiczBladBazy = 0
            Catch ex As Exception
                BalonErrTresc = "Wystąpił błąd podczas tworzenia kopii bazy danych" & vbCrLf & "(" & ex.Message & ")"
                BalonErrNag = "Połączenie z bazą danych"
                BalonErrLink = ""
                BalonErrIcon = MessageBoxIcon.Error
                WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Error)
                BalonKlik = "Błąd połączenia"
                LiczBladBazy += 1
                WyslijEmail("Wystąpił błąd podczas tworzenia kopii bazy danych", ex, TypPowiadomieniaEmail.BladPolaczeniaZbaza)
                Zatrzymaj("błąd połączenia", 20)
                ErrLog("Wystąpił błąd podczas tworzenia kopii bazy danych" & "|" & NrParagonyOstatnieID & "|" & ex.Message)
                Exit Sub
            End Try
        End If

        ' StrSrvUpdaterDoLogow collects the multi-line diagnostics passed as Remarks to the
        ' licence check. Both connections start as Nothing so the outer catch blocks can try to
        ' close them; their inner Try blocks absorb the error when a connection was never opened.
        Dim StrSrvUpdaterDoLogow As String = ""
        Dim StrConn As OdbcConnection = Nothing
        Dim PolaczeniePozycji As OdbcConnection = Nothing
        Try

            IkonaTray.Text = NazwaApl & " - łączenie z bazą danych "
            LblStanOperacji.Text = "łączenie z bazą"
            ' Application.DoEvents processes pending window messages. Label and tray-text changes
            ' then appear while this method keeps running.
            Application.DoEvents()

            'połączenie z bazą
            Try
                ' A successful connection resets LiczBladBazy. A thrown exception and a returned
                ' Nothing are handled as two separate cases below, and both raise the counter and
                ' end the cycle.
                StrConn = DajPolaczenie()
                LiczBladBazy = 0
            Catch ex As Exception
                BalonErrTresc = "Wystąpił błąd podczas połączenia z bazą danych" & vbCrLf & "(" & ex.Message & ")"
                BalonErrNag = "Połączenie z bazą danych"
                BalonErrLink = ""
                BalonErrIcon = MessageBoxIcon.Error
                WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Error)
                BalonKlik = "Błąd połączenia"
                LiczBladBazy += 1
                WyslijEmail("Wystąpił błąd podczas połączenia z bazą danych", ex, TypPowiadomieniaEmail.BladPolaczeniaZbaza)
                Zatrzymaj("błąd połączenia", 20)
                ' The ErrLog context here, and throughout, depends on the backend. For the
                ' Dok/Paragon backend it shows both stream IDs ("POS-y:" and "Kasy:"); for the
                ' others it shows the single NrParagonyOstatnieID.
                ErrLog("Błąd połączenia z bazą danych" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ex.Message)
                Exit Sub
            End Try

            If StrConn Is Nothing Then
                BalonErrTresc = "Brak połączenia połączenia z bazą danych"
                BalonErrNag = "Połączenie z bazą danych"
                BalonErrIcon = MessageBoxIcon.Error
                WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Error)
                BalonKlik = "Brak połączenia"
                LiczBladBazy += 1
                WyslijEmail("Brak połączenia z bazą danych", Nothing, TypPowiadomieniaEmail.BladPolaczeniaZbaza)
                Zatrzymaj("brak połączenia", 20)
                ErrLog("Brak połączenia z bazą danych" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                Exit Sub
            End If

            IkonaTray.Icon = My.Resources.IconTray
            ' Dzialaj is set only after a connection exists. The receipt loop runs only while it
            ' stays True, and the timer at the end is re-armed only if it is still True then.
            Dzialaj = True

            IkonaTray.Text = NazwaApl & " - sprawdzanie bazy danych"
            LblStanOperacji.Text = "sprawdzanie bazy "
            Application.DoEvents()

            'informacje o konfiguracji do przekazania przy sprawdzaniu licencji
            If NazwaProgramuMag = "KC-Firma" Then
                ' The database identity written into the licence remarks differs by backend: a
                ' file path, a server plus database name, or the list of locations.
                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & "Baza: " & StrConA
            ElseIf NazwaProgramuMag = "PC-Market" Or NazwaProgramuMag = "Hipermarket" Then
                TmpStr = OdczytParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMag, "")
                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & "Serwer: " & TmpStr
                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Baza " & StrConE
            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & "Bazy: " & StrConD
            End If
            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Serwer Profitcard: " & StrSrvAdres
            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Okres: " & TimerSprawdzeniaInterval
            ' This encodes the settings as digits. The four exclusion flags come first, then the
            ' six field flags, then M or K for the group-exclusion source. For example, only the
            ' second exclusion flag plus group ID, name and type give "0100|100110|K".
            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Parametry wysyłania: " & IIf(CzyUslugiPelnejKwoty, "1", "0") & IIf(CzyUslugiZwrotnePelnejKwoty, "1", "0") & IIf(CzyUslugiPremiowanejKwoty, "1", "0") & IIf(CzyUslugiZwrotnePremiowanejKwoty, "1", "0") & "|" & IIf(CzyGrupaTowarowa, "1", "0") & IIf(CzyGrupaTowarowaNazwa, "1", "0") & IIf(CzyGrupaTowarowaKod, "1", "0") & IIf(CzyNazwa, "1", "0") & IIf(CzyTyp, "1", "0") & IIf(CzyRabatowanie, "1", "0") & "|" & IIf(Wykluczajto, "M", "K")
            ' The value is "0" when the first-transmission delay is disabled; otherwise it is the
            ' configured delay value, which defaults to "900".
            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Opóźnij: " & IIf(OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "False") = "False", "0", OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "900"))
            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Konfiguracja aktualizacji: " & IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True") = "True", "1", "0") & IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", "True") = "True", "1", "0") & IIf(OdczytParam("Updates", "Informuj o aktualizacjach opcjonalnych", "True") = "True", "1", "0") & IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj powiadomienia dotyczące bazy danych", "False") = "True", "1", "0") & IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj inne powiadomienia", "True") = "True", "1", "0")

            ' StrComm runs every query on StrConn in this method, with a 30-second command
            ' timeout.
            Dim StrComm As New OdbcCommand
            StrComm.CommandTimeout = 30
            StrComm.Connection = StrConn

            'liczba paragonów z kartami w dniu dzisiejszym
            If NazwaProgramuMag = "KC-Firma" Then

                ' This counts today's card receipts on the DokFin backend. The rows need
                ' IdKontrahenta greater than 1 and a KodKontr whose characters 4 to 13 are not ten
                ' ones. The "#MM\/dd\/yy#" format escapes the slashes, so the culture's date
                ' separator cannot replace them in the #…# literal.
                StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                        & vbCrLf & "FROM `DokFin` AS `f`" _
                        & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                        & vbCrLf
                StrComm.CommandText = StrComm.CommandText _
                    & "WHERE `f`.`Rodzaj` = 'PA'" _
                    & vbCrLf & " AND `f`.`DataWystawienia` >= " & Now.ToString("#MM\/dd\/yy#") _
                    & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                    & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                    & vbCrLf
                If Prefiks.Trim <> "" Then
                    ' The prefix test compares the leading characters of the card code. For
                    ' example, prefix "29" gives MID(KodKontr,1,2) = '29'.
                    StrComm.CommandText = StrComm.CommandText _
                        & " AND MID(`k`.`KodKontr`,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'"
                End If

            ElseIf NazwaProgramuMag = "PC-Market" Then

                StrComm.CommandText = ""
                ' With both sources active, the two COUNT(*) selects are wrapped as SELECT
                ' SUM(Ile) FROM (first UNION second) AS dwa. With one source active, only its own
                ' select is emitted. The same wrapper pattern is repeated for the "to send" count
                ' and for the newest-date query.
                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT SUM(Ile) AS Ile" _
                        & vbCrLf & "FROM" _
                        & vbCrLf & "(" _
                        & vbCrLf
                End If

                If CzyPOSsMA Then
                    ' A Dok receipt counts as a card receipt when it has TypDok 21, is active, and
                    ' has a TekstDok row of kind 33 or 28. The prefix is tested against that text
                    ' row.
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT COUNT(*) AS Ile" _
                        & vbCrLf & "FROM Dok AS d" _
                        & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND d.TypDok = 21 AND t.Znaczenie IN (33, 28) AND d.Aktywny = 1 AND d.Data >= '" & Now.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "WHERE SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "UNION" _
                        & vbCrLf
                End If

                If CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT COUNT(*) AS Ile" _
                        & vbCrLf & "FROM Paragon" _
                        & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND DataCzas >= '" & Now.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "  AND SUBSTRING(KodKarty,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & ") AS dwa" _
                        & vbCrLf
                End If

            ElseIf NazwaProgramuMag = "Hipermarket" Then

                ' In ParagonyNaglowki, a non-empty idKli marks a receipt with a customer card.
                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                    & vbCrLf & "FROM ParagonyNaglowki" _
                    & vbCrLf & "WHERE dataWystawienia >= '" & Now.ToString("yyyy-MM-dd") & "'" _
                    & vbCrLf & "  AND idKli <> ''" _
                    & vbCrLf

            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then

                ' The karty_nr dates are 8-character yyyyMMdd strings. Comparing them as strings
                ' gives the same order as comparing the dates.
                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                    & vbCrLf & "FROM karty_nr" _
                    & vbCrLf & "WHERE data >= '" & Now.ToString("yyyyMMdd") & "'"

            End If

            Try
                ' ExecuteScalar's result is converted to label text implicitly. Any failure shows
                ' "---", which the per-receipt countdown later skips.
                LblLiczbaParagWDniu.Text = StrComm.ExecuteScalar
            Catch ex As Exception
                LblLiczbaParagWDniu.Text = "---"
            End Try
            Application.DoEvents()

            'liczba paragonów do wysłania
            Dim StrWarunekKasaNumerPra As String
            Dim StrWarunekFiltr As String
            Dim StrWarunekKasa As String
            Dim TmpFiltrIdKas As String
            Dim TmpFiltrNrKas As String
            Dim TmpNrKas As String

            StrWarunekKasaNumerPra = ""
            StrWarunekFiltr = ""
            StrWarunekKasa = ""
            ' Two separate cash-register filters come from the settings. TmpFiltrIdKas is placed
            ' inside KasaId IN (…) for the Dok stream. TmpFiltrNrKas is placed inside an IN (…)
            ' test on the two-character register part of the DokFin receipt number.
            TmpFiltrIdKas = NumeryczneId(OdczytParam("Konfiguracja połączenia z bazą danych", "Identyfikatory urządzeń DrukFisk/PC-POS w programie PC-Market", ""))
            TmpNrKas = OdczytParam("Konfiguracja połączenia z bazą danych", "Numery kas fiskalnych uwzględnione w eksporcie w programie KC-Firma", "")
            TmpFiltrNrKas = DwucyfroweTextoweId(TmpNrKas)
            ' StrWarunekKasa starts with " AND" so it can follow the DokId condition directly.
            ' DokKasa is LEFT JOINed, so a document without a DokKasa row has a NULL KasaId and is
            ' excluded whenever this filter is active.
            If TmpFiltrIdKas <> "" Then StrWarunekKasa = " AND s.KasaId IN (" & TmpFiltrIdKas & ")"
            If NazwaProgramuMag = "KC-Firma" Then

                StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                    & vbCrLf & "FROM `DokFin` AS `f`" _
                    & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                    & vbCrLf
                ' The DokFin "to send" count uses the same card conditions as the daily count. It
                ' adds DataPocz as the lower date and requires an Id above the last sent one.
                StrComm.CommandText = StrComm.CommandText _
                    & "WHERE `f`.`Rodzaj` = 'PA'" _
                    & vbCrLf & " AND `f`.`DataWystawienia` >= " & DataPocz.ToString("#MM\/dd\/yy#") _
                    & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                    & vbCrLf & " AND `f`.`Id` > " & NrParagonyOstatnieID _
                    & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                    & vbCrLf

                If Prefiks.Trim <> "" Then
                    StrComm.CommandText = StrComm.CommandText _
                        & " AND MID(`k`.`KodKontr`,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                        & vbCrLf
                End If

                If TmpFiltrNrKas <> "" Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "   AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                        & vbCrLf
                    StrComm.CommandText = StrComm.CommandText _
                        & "   AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                        & vbCrLf
                End If

            ElseIf NazwaProgramuMag = "PC-Market" Then

                StrComm.CommandText = ""
                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT SUM(Ile) AS Ile" _
                        & vbCrLf & "FROM" _
                        & vbCrLf & "(" _
                        & vbCrLf
                End If

                If CzyPOSsMA Then
                    ' The Dok "to send" count starts after NrinboxOstatnieID. The register filter
                    ' applies here, through the DokKasa join.
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT COUNT(*) AS Ile" _
                        & vbCrLf & "FROM Dok AS d" _
                        & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie IN (33, 28) AND d.Data >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId  " _
                        & vbCrLf & "WHERE d.TypDok = 21" _
                        & vbCrLf & "  AND d.Aktywny = 1" _
                        & vbCrLf & "  AND d.DokId > " & NrinboxOstatnieID & StrWarunekKasa _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & " AND SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "UNION" _
                        & vbCrLf
                End If

                If CzyParagonInbox Then
                    ' The Paragon "to send" count starts after NrRaportuFiskalnegoOstatnieID and
                    ' requires at least one item (IloscPoz > 0).
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT COUNT(*) AS Ile" _
                        & vbCrLf & "FROM Paragon" _
                        & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND DataCzas >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf & "  AND ParId > " & NrRaportuFiskalnegoOstatnieID _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "  AND SUBSTRING(KodKarty,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & ") AS dwa" _
                        & vbCrLf
                End If

            ElseIf NazwaProgramuMag = "Hipermarket" Then

                ' The ParagonyNaglowki backend keeps progress per fiscal printer. Each nrFiskDruk
                ' gets "nrFiskDruk = N AND id > last", and these pairs are joined with OR in one
                ' bracket; AND binds tighter than OR, so each pair stays together. Stored 50 and 7
                ' for printers 1 and 2 give " AND (  nrFiskDruk = 1 AND id > 50 OR  nrFiskDruk = 2
                ' AND id > 7 ) ". A printer with no stored value uses 0.
                StrComm.CommandText = "SELECT nrFiskDruk" _
                    & vbCrLf & "FROM ParagonyNaglowki" _
                    & vbCrLf & "GROUP BY nrFiskDruk" _
                    & vbCrLf & "ORDER BY nrFiskDruk" _
                    & vbCrLf
                Dim StrReaderGroup As OdbcDataReader

                StrReaderGroup = StrComm.ExecuteReader
                If StrReaderGroup.HasRows Then
                    StrWarunekKasaNumerPra = " AND ( "
                    TmpStr = ""
                    While StrReaderGroup.Read
                        StrWarunekKasaNumerPra = StrWarunekKasaNumerPra & TmpStr & " nrFiskDruk = " & StrReaderGroup.Item(0).ToString & " AND id > " & OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu dla drukarki " & StrReaderGroup.Item(0).ToString, "0")
                        TmpStr = " OR "
                    End While
                    StrWarunekKasaNumerPra = StrWarunekKasaNumerPra & " ) "
                End If
                ' The reader is closed before StrComm runs its next command on the same
                ' connection.
                StrReaderGroup.Close()

                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                    & vbCrLf & "FROM ParagonyNaglowki" _
                    & vbCrLf & "WHERE dataWystawienia >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                    & vbCrLf & "  AND idKli <> ''" _
                    & vbCrLf & StrWarunekKasaNumerPra _
                    & vbCrLf

            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then

                Dim StrReaderGroup As OdbcDataReader
                Dim StrTmpZmienna3 As String
                Dim StrTmpZmienna4 As String
                Dim StrTmpZmienna5 As String

                StrTmpZmienna3 = ""
                StrTmpZmienna4 = ""
                StrTmpZmienna5 = ""
                ' The karty_nr backend keeps progress per register as a stored date, time and
                ' number. The defaults are DataPocz, "0000" and "0". Each register adds kasa = 'X'
                ' AND (data > D OR data = D AND godzina > T), so a receipt at the same date but a
                ' later time is still picked up. The clauses are joined with OR after a single
                ' WHERE.
                StrComm.CommandText = "SELECT kasa" _
                    & vbCrLf & "FROM karty_nr" _
                    & vbCrLf & "GROUP BY kasa"
                StrReaderGroup = StrComm.ExecuteReader
                If StrReaderGroup.HasRows Then
                    While StrReaderGroup.Read
                        StrTmpZmienna3 = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Data ostatniego paragonu dla kasy " & StrReaderGroup.Item(0), DataPocz.ToString("yyyyMMdd"))
                        StrTmpZmienna4 = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Czas ostatniego paragonu dla kasy " & StrReaderGroup.Item(0), "0000")
                        StrTmpZmienna5 = OdczytParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Numer ostatniego paragonu dla kasy " & StrReaderGroup.Item(0), "0")
                        ' A register's clause is added only when the stored date has 8 characters
                        ' and the time has 4. When no clause is built, StrWarunekFiltr stays empty
                        ' and the queries using it read karty_nr without a WHERE.
                        If StrTmpZmienna3.Length = 8 And StrTmpZmienna4.Length = 4 Then
                            If StrWarunekFiltr = "" Then
                                StrWarunekFiltr &= "WHERE "
                            Else
                                StrWarunekFiltr &= " OR "
                            End If
                            StrWarunekFiltr = StrWarunekFiltr & "kasa = '" & StrReaderGroup.Item(0) & "' AND (data > '" & StrTmpZmienna3 & "' OR data = '" & StrTmpZmienna3 & "' AND godzina > '" & StrTmpZmienna4 & "')"
                            If StrOstatnieParagony <> "" Then StrOstatnieParagony &= vbCrLf
                            ' StrOstatnieParagony collects one "date/register/number" line per
                            ' register for the licence remarks.
                            StrOstatnieParagony = StrOstatnieParagony & StrTmpZmienna3 & "/" & StrReaderGroup.Item(0) & "/" & StrTmpZmienna5
                        End If
                    End While
                End If
                StrReaderGroup.Close()
                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                    & vbCrLf & "FROM karty_nr" _
                    & vbCrLf & StrWarunekFiltr
            End If

            Try
                ' This label is set once per cycle here. After that it is decreased by one for
                ' each receipt the loop finishes sending.
                LblLiczbaParagDoWyslania.Text = StrComm.ExecuteScalar
            Catch ex As Exception
                LblLiczbaParagDoWyslania.Text = "---"
            End Try
            Application.DoEvents()

            'informacje o firmie z bazy danych
            TmpStr = ""
            ' TmpStr receives the company and database description for the current backend. It is
            ' sent as CustomerDbData in the licence check.
            If NazwaProgramuMag = "KC-Firma" Then

                StrComm.CommandText = "SELECT " & vbCrLf
                For i = 1 To 6
                    If i > 1 Then StrComm.CommandText = StrComm.CommandText & " + "
                    ' Each of Nazwa1 to Nazwa6 adds a CR LF followed by its value, or nothing when
                    ' it is NULL. Nazwa1 "A", Nazwa2 NULL and Nazwa3 "B" give CR LF "A" CR LF "B",
                    ' so the text starts with a line break.
                    StrComm.CommandText = StrComm.CommandText & "IIF(ISNULL(`Nazwa" & i & "`),'',CHR(13) + CHR(10) + `Nazwa" & i & "`) "
                Next
                StrComm.CommandText = StrComm.CommandText _
                    & vbCrLf & "FROM `Konfig`" _
                    & vbCrLf
                TmpStr = StrComm.ExecuteScalar

                Try
                    StrComm.CommandText = "SELECT `WersjaDanych`" _
                        & vbCrLf & "FROM `WlasciwosciDanych`" _
                        & vbCrLf & "WHERE `Id` = 1"
                    ' The data version line is optional. Any error, including a missing table or a
                    ' NULL value, leaves TmpStr as it was.
                    TmpStr = TmpStr & vbCrLf & "Wersja bazy: " & StrComm.ExecuteScalar.ToString
                Catch ex As Exception
                End Try

                Dim CzyJestMinuta As String
                Try
                    ' This query only probes whether DokFin has a Minuta column; its value is not
                    ' used. An exception sets WersjaKCFZMinutami to False, and the receipt query
                    ' then selects 0 AS Minuta. The flag is recomputed on every cycle.
                    StrComm.CommandText = "SELECT TOP 1 `f`.`Minuta`" _
                        & vbCrLf & "FROM DokFin AS f" _
                        & vbCrLf & "INNER JOIN Kontrahenci AS k ON f.IdKontrahenta = k.Id" _
                        & vbCrLf & "WHERE f.Rodzaj = 'PA'"

                    CzyJestMinuta = StrComm.ExecuteScalar
                    TmpStr = TmpStr & vbCrLf & "(wersja nowa - z minutami)"
                    WersjaKCFZMinutami = True
                Catch ex As Exception
                    WersjaKCFZMinutami = False
                    TmpStr = TmpStr & vbCrLf & "(wersja stara - bez minut)"
                End Try

            ElseIf NazwaProgramuMag = "PC-Market" Then

                ' The Kolejnosc values 1 to 6 keep the groups of configuration and version rows in
                ' a fixed order after the UNION. Within a group the order is not specified. The
                ' rows are joined with CR LF below.
                StrComm.CommandText = "SELECT Tresc" _
                    & vbCrLf & "FROM" _
                    & vbCrLf & "(" _
                    & vbCrLf & "SELECT ParNazwa + ': ' + ParWartosc AS Tresc" _
                    & vbCrLf & "      ,1 AS Kolejnosc" _
                    & vbCrLf & "FROM Konfig" _
                    & vbCrLf & "WHERE ParGrupa = 'Firma' AND ParNazwa IN ('Nazwa1', 'Nazwa2', 'Ulica')" _
                    & vbCrLf & "UNION" _
                    & vbCrLf & "SELECT ParNazwa + ': ' + ParWartosc AS Tresc" _
                    & vbCrLf & "      ,2 AS Kolejnosc" _
                    & vbCrLf & "FROM Konfig" _
                    & vbCrLf & "WHERE ParGrupa = 'Firma' AND ParNazwa IN ('Miasto', 'Kod', 'Nip', 'Telefon')" _
                    & vbCrLf & "UNION" _
                    & vbCrLf & "SELECT ParNazwa + ': ' + ParWartosc AS Tresc" _
                    & vbCrLf & "      ,3 AS Kolejnosc" _
                    & vbCrLf & "FROM Konfig" _
                    & vbCrLf & "WHERE ParGrupa = 'Firma' AND ParNazwa IN ('EMail', 'NrSeryjnyCentrali', 'NrSklepu')" _
                    & vbCrLf & "UNION" _
                    & vbCrLf & "SELECT ParNazwa + ': ' + ParWartosc AS Tresc" _
                    & vbCrLf & "      ,4 AS Kolejnosc" _
                    & vbCrLf & "FROM Konfig" _
                    & vbCrLf & "WHERE ParNazwa = 'SerialNo'" _
                    & vbCrLf & "UNION" _
                    & vbCrLf & "SELECT 'Wersja bazy: ' + CAST(Upgrade AS VARCHAR(8)) + ' (' + Nazwa + ')' AS Tresc" _
                    & vbCrLf & "      ,5 AS Kolejnosc" _
                    & vbCrLf & "FROM Wersja_7_2" _
                    & vbCrLf & "WHERE Upgrade = (SELECT MAX(Upgrade) AS Id FROM Wersja_7_2)" _
                    & vbCrLf & "UNION" _
                    & vbCrLf & "SELECT 'Wersja programu: ' + MAX(Wersja) AS Tresc" _
                    & vbCrLf & "      ,6 AS Kolejnosc" _
                    & vbCrLf & "FROM Sesja" _
                    & vbCrLf & "WHERE TypAplikacji = 3" _
                    & vbCrLf & ") AS r" _
                    & vbCrLf & "ORDER BY kolejnosc" _
                    & vbCrLf

                Dim reaPC As OdbcDataReader = StrComm.ExecuteReader()
                TmpStr2 = ""
                While reaPC.Read
                    TmpStr = TmpStr & TmpStr2 & reaPC(0).ToString
                    TmpStr2 = vbCrLf
                End While
                reaPC.Close()

                ' The program version becomes an integer. For "12.3.4", the first four characters
                ' "12.3" lose the dot and give 123. Any failure, such as text that will not cast,
                ' gives 0.
                StrComm.CommandText = "SELECT CAST(ISNULL(REPLACE(SUBSTRING(MAX(Wersja),1,4),'.',''),0) AS INTEGER) AS Wersja" _
                    & vbCrLf & "FROM Sesja" _
                    & vbCrLf & "WHERE TypAplikacji = 3" _
                    & vbCrLf
                Try
                    WersjaProgramu = StrComm.ExecuteScalar
                Catch ex As Exception
                    WersjaProgramu = 0
                End Try

                Try
                    ' This appends the name of the loyalty rule of type 11 that is active now and
                    ' how many groups it excludes. The date window matches the item queries: a
                    ' NULL start is open, and the end date is extended by one day and is
                    ' exclusive.
                    StrComm.CommandText = "SELECT 'Reguła lojalnościowa: ' + Nazwa + ' (ilość wykluczonych grup: '  + CAST((SELECT COUNT(*) AS Ile FROM RegulaAsort AS a WHERE a.RegulaId = r.RegulaId) AS VARCHAR(4)) + ')'" _
                        & vbCrLf & "FROM Regula AS r" _
                        & vbCrLf & "WHERE GETDATE() >= ISNULL(DataCzasOd,'1900-01-01') AND GETDATE() < ISNULL(DATEADD(day, 1, DataCzasDo),'2099-12-31 23:59:59') AND Typ = 11 AND Aktywny = 1" _
                        & vbCrLf
                    TmpStr = TmpStr & vbCrLf & StrComm.ExecuteScalar
                Catch ex As Exception
                End Try

            ElseIf NazwaProgramuMag = "Hipermarket" Then

                ' For ParagonyNaglowki, the description lists the distinct printer numbers, for
                ' example "Nr drukarek fisk.: 1, 2".
                TmpStr = "Nr drukarek fisk.: "
                StrComm.CommandText = "SELECT nrFiskDruk" _
                    & vbCrLf & "FROM ParagonyNaglowki" _
                    & vbCrLf & "GROUP BY nrFiskDruk" _
                    & vbCrLf & "ORDER BY nrFiskDruk" _
                    & vbCrLf
                Dim StrReaderGroup2 As OdbcDataReader
                StrReaderGroup2 = StrComm.ExecuteReader
                TmpStr2 = ""
                While StrReaderGroup2.Read
                    TmpStr = TmpStr & TmpStr2 & StrReaderGroup2.Item(0).ToString
                    TmpStr2 = ", "
                End While
                StrReaderGroup2.Close()

            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then

                ' The first firma row's fields are joined with CR LF after the CPCONVERT calls.
                ' The constant '---' column puts a separator line between the two name/address
                ' blocks.
                StrComm.CommandText = "SELECT CPCONVERT(620,1250,nazwa) as Nazwa" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,adres) as Adres" _
                    & vbCrLf & "   ,'---' AS odst" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,f_nazwa) as NazwaFirmy" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,f_adres) as AdresFirmy" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,RTRIM(ident) + ': ' + numer) as NumerIdent" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,s_nazwa) as NazwaSklepu" _
                    & vbCrLf & "   ,CPCONVERT(620,1250,s_adres) as AdresSklepu" _
                    & vbCrLf & "FROM firma"
                Dim TmpFirmaReader As OdbcDataReader
                TmpFirmaReader = StrComm.ExecuteReader
                If TmpFirmaReader.HasRows Then
                    TmpFirmaReader.Read()
                    TmpStr2 = ""
                    For ia = 0 To TmpFirmaReader.FieldCount - 1
                        TmpStr = TmpStr & TmpStr2 & TmpFirmaReader.Item(ia).ToString.Trim
                        TmpStr2 = vbCrLf
                    Next
                End If
                TmpFirmaReader.Close()

                ' Only the first nrunikat row is used. Its non-blank fields are joined with ", ".
                StrComm.CommandText = "SELECT *" _
                    & vbCrLf & "FROM nrunikat"
                TmpFirmaReader = StrComm.ExecuteReader
                If TmpFirmaReader.HasRows Then
                    TmpStr = TmpStr & vbCrLf & "Nr kas/drukarek fisk.: "
                    TmpFirmaReader.Read()
                    TmpStr2 = ""
                    For ia = 0 To TmpFirmaReader.FieldCount - 1
                        If TmpFirmaReader.Item(ia).ToString.Trim <> "" Then
                            TmpStr = TmpStr & TmpStr2 & TmpFirmaReader.Item(ia).ToString.Trim
                            TmpStr2 = ", "
                        End If
                    Next
                End If
                TmpFirmaReader.Close()
            End If

            'sprawdzenie licencji co 4 godziny
            If DateDiff(DateInterval.Hour, DataSprawdzLic, Now) >= 4 Then

                'data ostatniego paragonu w bazie
                If NazwaProgramuMag = "KC-Firma" Then
                    ' This selects the newest receipt date per backend. It is used both for the
                    ' "no new receipts" email and for the licence validity test.
                    StrComm.CommandText = "SELECT MAX(`DataWystawienia`)" _
                        & vbCrLf & "FROM `DokFin`" _
                        & vbCrLf & "WHERE `Rodzaj` = 'PA'" _
                        & vbCrLf
                ElseIf NazwaProgramuMag = "PC-Market" Then
                    StrComm.CommandText = ""
                    If CzyPOSsMA And CzyParagonInbox Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "SELECT MAX(OstParag) AS OstParagon" _
                            & vbCrLf & "FROM" _
                            & vbCrLf & "(" _
                            & vbCrLf
                    End If

                    If CzyPOSsMA Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "SELECT MAX(Data) AS OstParag" _
                            & vbCrLf & "FROM Dok" _
                            & vbCrLf & "WHERE TypDok = 21 AND Aktywny = 1" _
                            & vbCrLf
                    End If

                    If CzyPOSsMA And CzyParagonInbox Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "UNION" _
                            & vbCrLf
                    End If

                    If CzyParagonInbox Then
                        StrComm.CommandText = StrComm.CommandText _
                            & "SELECT MAX(DataCzas) AS OstParag" _
                            & vbCrLf & "FROM Paragon" _
                            & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0" _
                            & vbCrLf
                    End If

                    If CzyPOSsMA And CzyParagonInbox Then
                        StrComm.CommandText = StrComm.CommandText _
                            & ") AS dwa" _
                            & vbCrLf
                    End If

                ElseIf NazwaProgramuMag = "Hipermarket" Then

                    StrComm.CommandText = "SELECT MAX(dataWystawienia) AS OstParag" _
                        & vbCrLf & "FROM ParagonyNaglowki" _
                        & vbCrLf

                ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then

                    StrComm.CommandText = "SELECT MAX(data) AS DataOstPar" _
                        & vbCrLf & "FROM karty_nr" _
                        & vbCrLf

                End If
                Dim DtPar As Date = Now

                Try
                    ' When the query fails or returns something CDate cannot convert, such as NULL
                    ' on an empty table, DtPar stays at Now.
                    DtPar = CDate(StrComm.ExecuteScalar)
                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Data ostatniego paragonu: " & DtPar.ToString("yyyy-MM-dd")
                Catch ex As Exception
                    DtPar = Now
                End Try
                Dim IloscDni As Integer
                IloscDni = 3
                Try
                    IloscDni = OdczytParam("Raportowanie błędów przez e-mail", "Ilość dni w których nie przybywa paragonów", "3")
                Catch ex As Exception
                    IloscDni = 3
                End Try
                ' With IloscDni = 3, a newest receipt dated four days before today gives today
                ' minus one, which is earlier than today, so the email is sent. One dated exactly
                ' three days ago gives today, which is not earlier, so no email.
                If DtPar.AddDays(IloscDni) < Date.Today Then
                    WyslijEmail("Nie przybywa w bazie paragonów. Ostatni jest z dnia " & DtPar.ToString("yyyy-MM-dd") & ", co może świadczyć o pracy na niewłaściwej bazie danych lub błędnej konfiguracji", Nothing, TypPowiadomieniaEmail.NiePrzybywaParagonow)
                End If

                'statystyki paragonów do przekazania przy sprawdzaniu licencji
                Try

                    If NazwaProgramuMag = "KC-Firma" Then
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Identyfikator ostatniego wysłanego paragonu: " & NrParagonyOstatnieID

                        StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                            & vbCrLf & "FROM `DokFin`" _
                            & vbCrLf & "WHERE `Rodzaj` = 'PA'" _
                            & vbCrLf
                        ' The overall totals ignore DataPocz and the progress IDs. Only the
                        ' "previous day" lines below are limited to Now minus one day.
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów: " & StrComm.ExecuteScalar

                        StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                            & vbCrLf & "FROM `DokFin` AS `f`" _
                            & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                            & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA' " _
                            & vbCrLf & " AND `f`.`IdKontrahenta` > 1 " _
                            & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta: " & StrComm.ExecuteScalar

                        StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                            & vbCrLf & "FROM `DokFin` AS `f`" _
                            & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA' AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów w dniu poprzednim: " & StrComm.ExecuteScalar

                        StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                            & vbCrLf & "FROM `DokFin` AS `f`" _
                            & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                            & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA'" _
                            & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                            & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                            & vbCrLf & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta w dniu poprzednim: " & StrComm.ExecuteScalar

                        If Prefiks.Trim <> "" Then
                            StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                                & vbCrLf & "FROM `DokFin` AS `f`" _
                                & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                                & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA'" _
                                & vbCrLf & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                                & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                                & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                                & vbCrLf & " AND MID(`k`.`KodKontr`,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'"
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Włączone filtrowanie po prefiksie."
                            Try
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami o prefiksie " & Prefiks & " w dniu poprzednim: " & StrComm.ExecuteScalar
                            Catch ex As Exception
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Nie powiodło się sprawdzenie po prefiksie - " & ex.Message
                            End Try
                        End If

                        If TmpFiltrNrKas <> "" Then

                            StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                                & vbCrLf & "FROM `DokFin` AS `f`" _
                                & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                                & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA' " _
                                & vbCrLf & " AND `f`.`IdKontrahenta` > 1 " _
                                & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                                & vbCrLf _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z wybranych kas (" & TmpNrKas & ") z kartami klienta: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                                & vbCrLf & "FROM `DokFin` AS `f`" _
                                & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA' AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                                & vbCrLf _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów z wybranych kas (" & TmpNrKas & ") w dniu poprzednim: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                                & vbCrLf & "FROM `DokFin` AS `f`" _
                                & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                                & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA'" _
                                & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                                & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                                & vbCrLf & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                                & vbCrLf _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                                & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z wybranych kas (" & TmpNrKas & ") z kartami klienta w dniu poprzednim: " & StrComm.ExecuteScalar

                            If Prefiks.Trim <> "" Then
                                StrComm.CommandText = "SELECT COUNT(*) AS `Ile`" _
                                    & vbCrLf & "FROM `DokFin` AS `f`" _
                                    & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                                    & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA'" _
                                    & vbCrLf & " AND `f`.`DataWystawienia` = #" & Now.AddDays(-1).ToString("MM\/dd\/yy") & "#" _
                                    & vbCrLf & " AND `f`.`IdKontrahenta` > 1" _
                                    & vbCrLf & " AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                                    & vbCrLf & " AND MID(`k`.`KodKontr`,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                                    & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                                    & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                                    & vbCrLf
                                Try
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z wybranych kas (" & TmpNrKas & ") z kartami o prefiksie " & Prefiks & " w dniu poprzednim: " & StrComm.ExecuteScalar
                                Catch ex As Exception
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Nie powiodło się sprawdzenie po prefiksie - " & ex.Message
                                End Try
                            End If

                        End If

                    ElseIf NazwaProgramuMag = "PC-Market" Then

                        ' For the Dok/Paragon backend, both stream progress IDs are reported,
                        ' followed by separate totals for each active source.
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Identyfikator ostatniego wysłanego paragonu - POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID

                        If CzyPOSsMA Then

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Dok" _
                                & vbCrLf & "WHERE TypDok = 21 AND Aktywny = 1" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów na stanowiskach PC-POS: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Dok AS d" _
                                & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND d.TypDok = 21 AND t.Znaczenie IN (33, 28) AND d.Aktywny = 1" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na stanowiskach PC-POS: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Dok" _
                                & vbCrLf & "WHERE TypDok = 21 AND Aktywny = 1 AND Data = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów na stanowiskach PC-POS w dniu poprzednim: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Dok AS d" _
                                & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND d.TypDok = 21 AND t.Znaczenie IN (33, 28) AND d.Aktywny = 1 AND d.Data = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na stanowiskach PC-POS w dniu poprzednim: " & StrComm.ExecuteScalar

                            If Prefiks.Trim <> "" Then
                                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                    & vbCrLf & "FROM Dok AS d" _
                                    & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND d.TypDok = 21 AND t.Znaczenie IN (33, 28) AND d.Aktywny = 1 AND d.Data >= '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                    & vbCrLf & "WHERE SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'"
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Włączone filtrowanie po prefiksie."
                                Try
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów na stanowiskach PC-POS z kartami o prefiksie " & Prefiks & " w dniu poprzednim: " & StrComm.ExecuteScalar
                                Catch ex As Exception
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Nie powiodło się sprawdzenie po prefiksie - " & ex.Message
                                End Try
                            End If
                            If TmpFiltrIdKas <> "" Then

                                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                    & vbCrLf & "FROM Dok AS d" _
                                    & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie IN (33, 28)" _
                                    & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId" _
                                    & vbCrLf & "WHERE d.TypDok = 21 AND d.Aktywny = 1" & StrWarunekKasa _
                                    & vbCrLf
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na wybranych stanowiskach (" & TmpFiltrIdKas & ") PC-POS: " & StrComm.ExecuteScalar

                                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                    & vbCrLf & "FROM Dok AS d" _
                                    & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie IN (33, 28)" _
                                    & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId" _
                                    & vbCrLf & "WHERE d.TypDok = 21 AND d.Aktywny = 1" & StrWarunekKasa _
                                    & vbCrLf & "  AND d.Data = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                    & vbCrLf
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na wybranych stanowiskach (" & TmpFiltrIdKas & ") PC-POS w dniu poprzednim: " & StrComm.ExecuteScalar

                                If Prefiks.Trim <> "" Then
                                    StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                        & vbCrLf & "FROM Dok AS d" _
                                        & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie IN (33, 28)" _
                                        & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId" _
                                        & vbCrLf & "WHERE d.TypDok = 21 AND d.Aktywny = 1" & StrWarunekKasa _
                                        & vbCrLf & "  AND d.Data = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                        & vbCrLf & "  AND SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'"
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Włączone filtrowanie po prefiksie."
                                    Try
                                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów na wybranych stanowiskach (" & TmpFiltrIdKas & ") PC-POS z kartami o prefiksie " & Prefiks & " w dniu poprzednim: " & StrComm.ExecuteScalar
                                    Catch ex As Exception
                                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Nie powiodło się sprawdzenie po prefiksie - " & ex.Message
                                    End Try
                                End If
                            End If
                        End If

                        If CzyParagonInbox Then
                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Paragon" _
                                & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów na kasach fiskalnych: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Paragon" _
                                & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND KodKarty <> ''" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na kasach fiskalnych: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Paragon" _
                                & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND DataCzas = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów na kasach fiskalnych w dniu poprzednim: " & StrComm.ExecuteScalar

                            StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                & vbCrLf & "FROM Paragon" _
                                & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND DataCzas = '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "' AND KodKarty <> ''" _
                                & vbCrLf
                            StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta na kasach fiskalnych w dniu poprzednim: " & StrComm.ExecuteScalar

                            If Prefiks.Trim <> "" Then
                                StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                                    & vbCrLf & "FROM Paragon" _
                                    & vbCrLf & "WHERE Aktywny = 1 AND IloscPoz > 0 AND DataCzas >= '" & Now.AddDays(-1).ToString("yyyy-MM-dd") & "'" _
                                    & vbCrLf & "  AND SUBSTRING(KodKarty,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'"
                                StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Włączone filtrowanie po prefiksie."
                                Try
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów na kasach fiskalnych z kartami o prefiksie " & Prefiks & " w dniu poprzednim: " & StrComm.ExecuteScalar
                                Catch ex As Exception
                                    StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Nie powiodło się sprawdzenie po prefiksie - " & ex.Message
                                End Try
                            End If
                        End If

                    ElseIf NazwaProgramuMag = "Hipermarket" Then

                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Identyfikatory ostatnich wysłanych paragonów: " & StrOstatnieParagony

                        StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                            & vbCrLf & "FROM ParagonyNaglowki" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba wszystkich paragonów: " & StrComm.ExecuteScalar

                        StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                            & vbCrLf & "FROM ParagonyNaglowki" _
                            & vbCrLf & "WHERE idKli <> ''" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta: " & StrComm.ExecuteScalar

                    ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then

                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Identyfikatory ostatnich wysłanych paragonów: " & StrOstatnieParagony

                        StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                            & vbCrLf & "FROM karty_nr"
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta: " & StrComm.ExecuteScalar

                        StrComm.CommandText = "SELECT COUNT(*) AS Ile" _
                            & vbCrLf & "FROM karty_nr" _
                            & vbCrLf & "WHERE data = '" & Now.AddDays(-1).ToString("yyyyMMdd") & "'" _
                            & vbCrLf
                        StrSrvUpdaterDoLogow = StrSrvUpdaterDoLogow & vbCrLf & "Liczba paragonów z kartami klienta w dniu poprzednim: " & StrComm.ExecuteScalar

                    End If
                Catch ex As Exception
                End Try

                'sprawdzenie licencji
                Try
                    ' Licensing receives the client data from the settings, TmpStr as the database
                    ' description, NrPlacowki as the identifier and the collected remarks. Check()
                    ' either fills ErrorCaptured or throws. Both failure routes end in
                    ' SprawdzKopieLicencji.
                    Dim ramka As New Licensing
                    ramka.CustomerName = OdczytParam("Dane klienta", "Nazwa firmy", "") & "|" & OdczytParam("Dane klienta", "Nazwa sklepu", "")
                    ramka.CustomerAddress = OdczytParam("Dane klienta", "Adres", "") & "|" & OdczytParam("Dane klienta", "Adres sklepu", "")
                    ramka.CustomerEmail = OdczytParam("Dane klienta", "e-mail", "")
                    ramka.CustomerPhone = OdczytParam("Dane klienta", "telefon", "") & "|" & OdczytParam("Dane klienta", "telefon do sklepu", "")
                    ramka.CustomerNip = OdczytParam("Dane klienta", "NIP", "")
                    ramka.CustomerDbData = TmpStr
                    ramka.CustomerId = NrPlacowki
                    ramka.Remarks = StrSrvUpdaterDoLogow

                    ramka.Check()
                    If ramka.ErrorCaptured Is Nothing Then

                        'nadpisanie hasła
                        If Not ramka.Password Is Nothing Then
                            Dim TmpSzyf As New Szyfrowanie
                            Try
                                TmpSzyf.Klucz = "<ENCRYPTION_KEY>"
                                HasloKonf = TmpSzyf.Decrypt(ramka.Password)
                            Catch ex As Exception
                                HasloKonf = ramka.Password
                            End Try
                            ZapiszParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu ogólne", TmpSzyf.Encrypt(HasloKonf))
                        End If

                        ' LicenseInfo is rebuilt from this check. The optional description, info
                        ' link and update link lines are added only when non-empty.
                        LicenseInfo =
                            "Licencja: " & IIf(ramka.Authorization, "Tak", "Nie") & vbCrLf &
                            "Data ważności: " & ramka.ValidityDate.ToString("yyyy-MM-dd") & vbCrLf &
                            "Data subskrypcji: " & ramka.SubscriptionDate.ToString("yyyy-MM-dd")

                        If ramka.Description <> "" Then LicenseInfo = LicenseInfo & vbCrLf & "Opis: " & ramka.Description
                        If ramka.DescriptionLink <> "" Then LicenseInfo = LicenseInfo & vbCrLf & "Więcej na stronie: " & ramka.DescriptionLink
                        If ramka.UpdateLink <> "" Then LicenseInfo = LicenseInfo & vbCrLf & "Dostępna aktualizacja: " & ramka.UpdateLink

                        'zapis kopii licencji
                        Try
                            ' The licence copy is a pipe-separated record: "Lic|1 or
                            ' 0|today+7|validity|subscription|" plus an MD5 of "PC" followed by
                            ' the processor ID, motherboard ID and volume C serial. It is written
                            ' encrypted after each successful check. Any error while building or
                            ' saving it is ignored.
                            Dim TmpFreePeriod As String
                            TmpFreePeriod = "Lic" & "|" & IIf(ramka.Authorization, 1, 0) & "|"
                            TmpFreePeriod = TmpFreePeriod & Now.AddDays(7.0).ToString("yyyy-MM-dd")
                            TmpFreePeriod = TmpFreePeriod & "|" & ramka.ValidityDate.ToString("yyyy-MM-dd") & "|" & ramka.SubscriptionDate.ToString("yyyy-MM-dd") & "|"
                            TmpFreePeriod = TmpFreePeriod & MD5Hash("PC" & ComputerInfo.GetProcessorId() & ComputerInfo.GetMotherBoardID() & ComputerInfo.GetVolumeSerial("C"))

                            Dim TmpSzyfLic As New Szyfrowanie
                            ZapiszParam("Konfiguracja ogólna", "Kopia licencji", TmpSzyfLic.Encrypt(TmpFreePeriod))
                        Catch ex As Exception
                        End Try

                        ' A refused licence always sets Zatrzymaj with CzasPonawLic(). If there is
                        ' an update link and automatic critical updates are on, the program
                        ' downloads the executable and exits. Otherwise a dialog lets the user
                        ' choose the executable (OK) or the installer (Yes), and the method exits
                        ' without the email. Without an update link, the BrakLicencji email is
                        ' sent and the method exits.
                        If ramka.Authorization = False Then
                            'brak licencji
                            If ramka.Description <> "" Then
                                BalonErrTresc = ramka.Description
                                ErrLog(ramka.Description & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            Else
                                BalonErrTresc = "Brak licencji na użytkowanie programu." & vbCrLf &
                                    "Wysłanie paragonów zablokowane"
                                ErrLog("Brak licencji na użytkowanie programu" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            End If
                            If ramka.DescriptionLink <> "" Then
                                BalonErrLink = ramka.DescriptionLink
                            Else
                                BalonErrLink = ""
                            End If
                            BalonErrNag = "Brak licencji"
                            BalonErrIcon = MessageBoxIcon.Warning
                            WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                            BalonKlik = "Brak licencji"

                            Zatrzymaj("brak licencji", CzasPonawLic())
                            If ramka.UpdateLink <> "" Then
                                'pobranie aktualnej wersji programu
                                If CBool(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")) Then
                                    PobierzUpdate(ramka.UpdateLink, TypUPdate.AktualnaWersjaExe)
                                    Exit Sub
                                End If
                                Dim FormularzUstawienUpdate As New FormPytanieOUpdate
                                ' The "do not ask" box is hidden here, so this prompt cannot be
                                ' suppressed. The optional-update prompt below, by contrast,
                                ' stores "Nie pytaj" for each link.
                                FormularzUstawienUpdate.CheckNiePytaj.Visible = False
                                If ramka.Description <> "" Then
                                    FormularzUstawienUpdate.LblTresc.Text = ramka.Description & vbCrLf & vbCrLf & "Czy chcesz teraz pobrać aktualizację?"
                                Else
                                    FormularzUstawienUpdate.LblTresc.Text = "Brak licencji na użytkowanie tej wersji programu." & vbCrLf & "Wysłanie paragonów zablokowane" & vbCrLf & vbCrLf & "Czy chcesz teraz pobrać aktualizację?"
                                End If
                                Dim TmpOdp As DialogResult = FormularzUstawienUpdate.ShowDialog()
                                If TmpOdp = Windows.Forms.DialogResult.OK Then
                                    PobierzUpdate(ramka.UpdateLink, TypUPdate.AktualnaWersjaExe)
                                ElseIf TmpOdp = Windows.Forms.DialogResult.Yes Then
                                    PobierzUpdate(ramka.UpdateLink, TypUPdate.InstalatorMsi)
                                End If
                                Exit Sub
                            End If
                            WyslijEmail("Brak licencji na użytkowanie programu", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                            Exit Sub
                        End If

                        ' The validity date is compared with DtPar, the newest receipt date, not
                        ' with today. If that date could not be read, DtPar is Now. A receipt
                        ' dated after ValidityDate blocks sending until a later check passes.
                        If DtPar > ramka.ValidityDate Then
                            'licencja nie jest już ważna
                            If ramka.Description <> "" Then
                                BalonErrTresc = ramka.Description
                                ErrLog(ramka.Description & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            Else
                                BalonErrTresc = "Upłynął termin ważności licencji." & vbCrLf &
                                    "Wysłanie paragonów zablokowane"
                                ErrLog("Upłynął termin ważności licencji" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            End If
                            If ramka.DescriptionLink <> "" Then
                                BalonErrLink = ramka.DescriptionLink
                            Else
                                BalonErrLink = ""
                            End If
                            BalonErrNag = "Brak licencji"
                            BalonErrIcon = MessageBoxIcon.Warning
                            WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                            BalonKlik = "Brak licencji"
                            WyslijEmail("Brak licencji na użytkowanie programu", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                            Zatrzymaj("brak licencji", CzasPonawLic())
                            Exit Sub
                        End If

                        ' When DataProdukcji is later than SubscriptionDate, sending is blocked
                        ' for this cycle in the same way as an expired licence.
                        If DataProdukcji > ramka.SubscriptionDate Then
                            'licencja nie obejmuje zainstalowanej wersji programu
                            If ramka.Description <> "" Then
                                BalonErrTresc = ramka.Description
                                ErrLog(ramka.Description & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            Else
                                BalonErrTresc = "Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja." & vbCrLf &
                                    "Wysłanie paragonów zablokowane." & vbCrLf &
                                    "Wykup subskrypcję lub zainstaluj starszą wersje, jeżeli to możliwe"
                                ErrLog("Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            End If
                            If ramka.DescriptionLink <> "" Then
                                BalonErrLink = ramka.DescriptionLink
                            Else
                                BalonErrLink = ""
                            End If
                            BalonErrNag = "Brak licencji"
                            BalonErrIcon = MessageBoxIcon.Warning
                            WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Warning)
                            BalonKlik = "Brak licencji"
                            WyslijEmail("Zainstalowana wersja programu jest nowsza niż dopuszcza subskrypcja", Nothing, TypPowiadomieniaEmail.BrakLicencji)
                            Zatrzymaj("brak licencji", CzasPonawLic())
                            Exit Sub
                        End If

                        ' An optional update is only reported; sending continues. It is downloaded
                        ' automatically when that setting is True. Otherwise the user is asked
                        ' unless this exact link is stored as "Nie pytaj" or the inform setting is
                        ' not "True". Ticking the box on a declined prompt stores "Nie pytaj"
                        ' under the link, so a new link asks again.
                        If ramka.UpdateLink <> "" Then
                            If ramka.Description <> "" Then
                                BalonErrTresc = ramka.Description & vbCrLf & "Kliknij tutaj, aby ją aby pobrać."
                                InfoLog(ramka.Description & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ramka.UpdateLink)
                            Else
                                BalonErrTresc = "Jest dostępna nowa wersja programu." & vbCrLf & "Kliknij tutaj, aby ją aby pobrać."
                                InfoLog("Jest dostępna nowa wersja programu" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ramka.UpdateLink)
                            End If

                            BalonErrLink = ramka.UpdateLink
                            BalonErrNag = "Aktualizacja"
                            BalonErrIcon = MessageBoxIcon.Information
                            WarunkowyShowBalloonTip(5000, BalonErrNag, BalonErrTresc, ToolTipIcon.Info)
                            BalonKlik = "Aktualizacja"
                            If CBool(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", "True")) Then
                                'automatyczne pobieranie aktualizacji
                                PobierzUpdate(ramka.UpdateLink, TypUPdate.AktualnaWersjaExe)
                            ElseIf OdczytParam("Updates", ramka.UpdateLink, "") <> "Nie pytaj" And OdczytParam("Updates", "Informuj o aktualizacjach opcjonalnych", "") = "True" Then
                                'pytanie o pobranie
                                Dim FormularzUstawienUpdate As New FormPytanieOUpdate
                                If ramka.Description <> "" Then
                                    FormularzUstawienUpdate.LblTresc.Text = ramka.Description & vbCrLf & vbCrLf & "Czy chcesz ją teraz pobrać"
                                Else
                                    FormularzUstawienUpdate.LblTresc.Text = "Jest dostępna nowa wersja programu." & vbCrLf & vbCrLf & "Czy chcesz ją teraz pobrać"
                                End If
                                Dim TmpOdp As DialogResult = FormularzUstawienUpdate.ShowDialog()
                                If TmpOdp = Windows.Forms.DialogResult.OK Then
                                    PobierzUpdate(ramka.UpdateLink, TypUPdate.AktualnaWersjaExe)
                                ElseIf TmpOdp = Windows.Forms.DialogResult.Yes Then
                                    PobierzUpdate(ramka.UpdateLink, TypUPdate.InstalatorMsi)
                                ElseIf FormularzUstawienUpdate.CheckNiePytaj.Checked Then
                                    ZapiszParam("Updates", ramka.UpdateLink, "Nie pytaj")
                                End If
                            End If
                        ElseIf ramka.Description <> "" Then
                            ' A description without an update link is shown as an information
                            ' balloon, and its link is attached when one is present.
                            BalonErrTresc = ramka.Description
                            InfoLog(ramka.Description & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ramka.DescriptionLink)
                            If ramka.DescriptionLink <> "" Then
                                BalonErrLink = ramka.DescriptionLink
                            Else
                                BalonErrLink = ""
                            End If
                            BalonErrNag = "Informacja"
                            BalonErrIcon = MessageBoxIcon.Information
                            WarunkowyShowBalloonTip(5000, BalonErrNag, BalonErrTresc, ToolTipIcon.Info)
                            BalonKlik = "Informacja"
                        End If

                        DataSprawdzLic = Now
                        ' The expiry email goes out only on the days when today plus 3, 7 or 14
                        ' days equals ValidityDate exactly.
                        If Date.Today.AddDays(3) = ramka.ValidityDate Or Date.Today.AddDays(7) = ramka.ValidityDate Or Date.Today.AddDays(14) = ramka.ValidityDate Then
                            WyslijEmail("Zbliża się koniec ważności licencji programu MR Transfer" & vbCrLf & "Data ważności: " & ramka.ValidityDate.ToString("yyyy-MM-dd"), Nothing, TypPowiadomieniaEmail.BliskiKoniecLicencji)
                        End If
                    Else
                        'błąd sprawdzania licencji
                        Select Case SprawdzKopieLicencji(DtPar, IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            Case WynikSprawdzKopiiLic.PokazBlad
                                BalonErrTresc = "Błąd sprawdzania licencji." & vbCrLf &
                                        "Wysłanie paragonów zablokowane" & vbCrLf &
                                        "(" & ramka.ErrorCaptured.Message & ")"
                                BalonErrNag = "Błąd licencji"
                                LicenseInfo = "Błąd sprawdzania licencji (" & ramka.ErrorCaptured.Message & ")"
                                BalonErrLink = ""
                                BalonErrIcon = MessageBoxIcon.Error
                                WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Error)
                                ErrLog("Błąd sprawdzania licencji" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                                BalonKlik = "Błąd licencji"
                                WyslijEmail("Wystąpił błąd podczas pobierania licencji", Nothing, TypPowiadomieniaEmail.BladPoberaniaLicencji)
                                Zatrzymaj("błąd licencji", 60)
                                Exit Sub
                            Case WynikSprawdzKopiiLic.Wyjdz
                                'nie wysyłaj paragonów
                                Exit Sub
                        End Select
                    End If
                Catch ex As Exception
                    'błąd sprawdzania licencji
                    Select Case SprawdzKopieLicencji(DtPar, IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                        ' This is the same decision for exceptions. They can come from Check()
                        ' itself or from any code in the success path above, such as saving the
                        ' password or showing a dialog.
                        Case WynikSprawdzKopiiLic.PokazBlad
                            BalonErrTresc = "Błąd sprawdzania licencji." & vbCrLf &
                                        "Wysłanie paragonów zablokowane" & vbCrLf &
                                        "(" & ex.Message & ")"
                            BalonErrNag = "Błąd licencji"
                            LicenseInfo = "Błąd sprawdzania licencji (" & ex.Message & ")"
                            BalonErrLink = ""
                            BalonErrIcon = MessageBoxIcon.Error
                            WarunkowyShowBalloonTip(10000, BalonErrNag, BalonErrTresc, ToolTipIcon.Error)
                            ErrLog("Błąd sprawdzania licencji" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID))
                            BalonKlik = "Błąd licencji"
                            WyslijEmail("Wystąpił błąd podczas pobierania licencji", ex, TypPowiadomieniaEmail.BladPoberaniaLicencji)
                            Zatrzymaj("błąd licencji", 60)
                            Exit Sub
                        Case WynikSprawdzKopiiLic.Wyjdz
                            'nie wysyłaj paragonów
                            Exit Sub
                    End Select
                End Try

                Application.DoEvents()

            End If

            'znalezienie nowych paragonów do wysłania
            WykluczoneGrupyTowarowe = Nothing
            If NazwaProgramuMag = "KC-Firma" Then
                ' In the DokFin main query, Kasa and Kasjer come from the receipt number's "#RRCC"
                ' suffix. For "PA/12#0307", Kasa is "03" and Kasjer is "07"; without the "#", both
                ' are empty. Sekunda is always 0. The ORDER BY Id makes each saved progress ID the
                ' highest one sent so far.
                StrComm.CommandText = "SELECT `f`.`Id`" _
                    & vbCrLf & "   , `f`.`Nr`" _
                    & vbCrLf & "   , `f`.`DataWystawienia`" _
                    & vbCrLf & "   , `f`.`Godzina`" _
                    & vbCrLf & IIf(WersjaKCFZMinutami, "   , `f`.`Minuta`", "   , 0 AS `Minuta`") _
                    & vbCrLf & "   , 0 AS `Sekunda`" _
                    & vbCrLf & "   , `f`.`wa_sbr` AS `Wartosc`" _
                    & vbCrLf & "   , `k`.`KodKontr` AS `KodKarty`" _
                    & vbCrLf & "   , IIF(MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#',MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2),'')  AS `Kasa`" _
                    & vbCrLf & "   , IIF(MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#',MID(`f`.`Nr`,LEN(`f`.`Nr`)-1,2),'')  AS `Kasjer`" _
                    & vbCrLf & "FROM `DokFin` AS `f`" _
                    & vbCrLf & "INNER JOIN `Kontrahenci` AS `k` ON `f`.`IdKontrahenta` = `k`.`Id`" _
                    & vbCrLf & "WHERE `f`.`Rodzaj` = 'PA'" _
                    & vbCrLf & "   AND `f`.`DataWystawienia` >= " & DataPocz.ToString("#MM\/dd\/yy#") _
                    & vbCrLf & "   AND `f`.`Id` > " & NrParagonyOstatnieID _
                    & vbCrLf & "   AND `f`.`IdKontrahenta` > 1" _
                    & vbCrLf & "   AND MID(`k`.`KodKontr`,4,10) <> '1111111111'" _
                    & vbCrLf

                If TmpFiltrNrKas <> "" Then
                    StrComm.CommandText = StrComm.CommandText _
                        & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-4,1)='#'" _
                        & vbCrLf & " AND MID(`f`.`Nr`,LEN(`f`.`Nr`)-3,2) IN (" & TmpFiltrNrKas & ")" _
                        & vbCrLf
                End If

                If Prefiks.Trim <> "" Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "   AND MID(`k`.`KodKontr`,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                        & vbCrLf
                End If

                StrComm.CommandText = StrComm.CommandText _
                    & "ORDER BY `f`.`Id`"

                ' The excluded-group list is loaded only in this branch. With Wykluczajto set,
                ' items from the other backends all get discount flag 1, because the list stays
                ' Nothing.
                If Wykluczajto Then WykluczoneGrupyTowarowe = OdczytListyParam("Wykluczone grupy towarowe")

            ElseIf NazwaProgramuMag = "PC-Market" Then

                StrComm.CommandText = ""
                If CzyPOSsMA Then
                    ' The first Dok part needs a text row of kind 33 or 129. The card is the kind
                    ' 129 text when present; otherwise it is the kind 33 text cut at the first ";"
                    ' ("12345;X" gives "12345"). The number comes from kind 16, falling back to
                    ' NrDok. A 14-character kind 186 text gives hour, minute and second at
                    ' positions 9, 11 and 13; otherwise they come from d.Zmiana.
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT d.DokId AS Id" _
                        & vbCrLf & "      ,ISNULL(n.Tekst, d.NrDok) AS Nr" _
                        & vbCrLf & "      ,CAST(d.Data AS DATE) AS DataWystawienia" _
                        & vbCrLf & vbTab & "  ,ISNULL(SUBSTRING(g.Tekst,9,2),DATEPART(HOUR,d.Zmiana)) AS Godzina" _
                        & vbCrLf & vbTab & "  ,ISNULL(SUBSTRING(g.Tekst,11,2),DATEPART(MINUTE,d.Zmiana)) AS Minuta" _
                        & vbCrLf & vbTab & "  ,ISNULL(SUBSTRING(g.Tekst,13,2),DATEPART(SECOND,d.Zmiana)) AS Sekunda" _
                        & vbCrLf & "      ,d.Razem AS Wartosc" _
                        & vbCrLf & "      ,ISNULL(v.Tekst,CASE WHEN CHARINDEX (';' , t.Tekst) = 0 THEN t.Tekst ELSE SUBSTRING(t.Tekst, 1, CHARINDEX (';' , t.Tekst) - 1) END) AS KodKarty" _
                        & vbCrLf & "      ,s.KasaId AS Kasa" _
                        & vbCrLf & "      ,d.UzId AS Kasjer" _
                        & vbCrLf & "      ,'P'  AS Typ" _
                        & vbCrLf & "FROM Dok AS d  " _
                        & vbCrLf & "LEFT JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie = 33" _
                        & vbCrLf & "LEFT JOIN TekstDok AS v ON d.DokId = v.DokId AND v.Znaczenie = 129" _
                        & vbCrLf & "LEFT JOIN TekstDok AS n ON d.DokId = n.DokId  AND n.Znaczenie = 16" _
                        & vbCrLf & "LEFT JOIN TekstDok AS g ON d.DokId = g.DokId  AND g.Znaczenie = 186 AND LEN(g.Tekst) = 14" _
                        & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId" _
                        & vbCrLf & "WHERE d.TypDok = 21" _
                        & vbCrLf & "  AND d.Aktywny = 1" _
                        & vbCrLf & "  AND ( LEN(ISNULL(t.tekst,'')) > 0 OR LEN(ISNULL(v.tekst,'')) > 0 )" _
                        & vbCrLf & "  AND d.DokId > " & NrinboxOstatnieID & StrWarunekKasa _
                        & vbCrLf & "  AND d.Data >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & " AND SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If

                    ' The second Dok part takes the card from kind 28 text rows, with the same cut
                    ' at ";", and the time always from d.Zmiana. UNION ALL keeps every row from
                    ' both parts.
                    StrComm.CommandText = StrComm.CommandText _
                        & "UNION ALL" _
                        & vbCrLf & "SELECT d.DokId AS Id" _
                        & vbCrLf & "      ,d.NrDok AS Nr" _
                        & vbCrLf & "      ,CAST(d.Data AS DATE) AS DataWystawienia" _
                        & vbCrLf & "      ,DATEPART(HOUR,d.Zmiana) AS Godzina" _
                        & vbCrLf & "      ,DATEPART(MINUTE,d.Zmiana) AS Minuta" _
                        & vbCrLf & "      ,DATEPART(SECOND,d.Zmiana) AS Sekunda" _
                        & vbCrLf & "      ,d.Razem AS Wartosc" _
                        & vbCrLf & "      ,CASE WHEN CHARINDEX (';' , t.Tekst) = 0 THEN t.Tekst ELSE SUBSTRING(t.Tekst, 1, CHARINDEX (';' , t.Tekst) - 1) END AS KodKarty" _
                        & vbCrLf & "      ,s.KasaId AS Kasa" _
                        & vbCrLf & "      ,d.UzId AS Kasjer" _
                        & vbCrLf & vbTab & "  ,'P'  AS Typ" _
                        & vbCrLf & "FROM Dok AS d  " _
                        & vbCrLf & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie = 28" _
                        & vbCrLf & "LEFT JOIN DokKasa AS s ON d.DokID = s.DokId  " _
                        & vbCrLf & "WHERE d.TypDok = 21" _
                        & vbCrLf & "  AND d.Aktywny = 1" _
                        & vbCrLf & "  AND d.DokId > " & NrinboxOstatnieID & StrWarunekKasa _
                        & vbCrLf & "  AND d.Data >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & " AND SUBSTRING(t.Tekst,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                If CzyPOSsMA And CzyParagonInbox Then
                    StrComm.CommandText = StrComm.CommandText _
                        & "UNION ALL" _
                        & vbCrLf
                End If

                If CzyParagonInbox Then
                    ' Paragon rows take Nr from CechyPar, and the cashier from the Kasjer text.
                    ' When it is longer than 3 characters, it is read from position 3 up to the
                    ' first space, or for up to 20 characters when there is no space; otherwise it
                    ' is 1. "AB07 XY" gives "07". Only rows with a card code and items are
                    ' selected.
                    StrComm.CommandText = StrComm.CommandText _
                        & "SELECT ParId AS Id" _
                        & vbCrLf & "      ,CechyPar AS Nr" _
                        & vbCrLf & "      ,CAST(DataCzas AS DATE) AS DataWystawienia" _
                        & vbCrLf & "      ,DATEPART(HOUR,DataCzas) AS Godzina" _
                        & vbCrLf & "      ,DATEPART(MINUTE,DataCzas) AS Minuta" _
                        & vbCrLf & "      ,DATEPART(SECOND,DataCzas) AS Sekunda" _
                        & vbCrLf & "      ,Brutto AS Wartosc" _
                        & vbCrLf & "      ,KodKarty" _
                        & vbCrLf & "      ,KasaId AS Kasa" _
                        & vbCrLf & "      ,CASE WHEN LEN(Kasjer) > 3 THEN CASE WHEN CHARINDEX (' ' , Kasjer) = 0 THEN SUBSTRING(Kasjer,3,20) ELSE SUBSTRING(Kasjer, 3, CHARINDEX (' ' , Kasjer) - 3) END ELSE 1 END AS Kasjer" _
                        & vbCrLf & "      ,'K'  AS Typ" _
                        & vbCrLf & "FROM Paragon" _
                        & vbCrLf & "WHERE Aktywny = 1" _
                        & vbCrLf & "  AND IloscPoz > 0 " _
                        & vbCrLf & "  AND KodKarty <> '' " _
                        & vbCrLf & "  AND ParId > " & NrRaportuFiskalnegoOstatnieID _
                        & vbCrLf & "  AND DataCzas >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                        & vbCrLf
                    If Prefiks.Trim <> "" Then
                        StrComm.CommandText = StrComm.CommandText _
                            & " AND SUBSTRING(KodKarty,1," & Prefiks.Trim.Length & ") = '" & Prefiks.Trim & "'" _
                            & vbCrLf
                    End If
                End If

                ' ORDER BY Typ, Id sends all "K" (Paragon) rows before "P" (Dok) rows, each in
                ' ascending ID. Each stream's saved progress ID therefore only grows within a
                ' cycle.
                StrComm.CommandText = StrComm.CommandText _
                    & "ORDER BY Typ, Id" _
                    & vbCrLf

            ElseIf NazwaProgramuMag = "Hipermarket" Then

                ' When "5.1" appears after position 0 in the first 31 characters of the connection
                ' string, the CONCAT results are wrapped in CAST(... AS CHAR). Otherwise plain
                ' CONCAT is used.
                If StrConn.ConnectionString.Substring(0, 31).IndexOf("5.1") > 0 Then
                    StrComm.CommandText = "SELECT id AS Id" _
                        & vbCrLf & ", CAST(CONCAT(nrParFisk, '/', nrFiskDruk) AS CHAR) AS Nr" _
                        & vbCrLf & ", CAST(CONCAT(dataWystawienia, ' ', czasWystawienia) AS CHAR) AS DataWystawienia" _
                        & vbCrLf
                Else
                    StrComm.CommandText = "SELECT id AS Id" _
                        & vbCrLf & ", CONCAT(nrParFisk, '/', nrFiskDruk) AS Nr" _
                        & vbCrLf & ", CONCAT(dataWystawienia, ' ', czasWystawienia) AS DataWystawienia" _
                        & vbCrLf
                End If

                ' The hour, minute and second are 0 because DataWystawienia already carries the
                ' date and time as text, which is converted to DataDok when read. The stored value
                ' wartosc is divided by 100. kluczDataWystawieia keeps the plain date for the item
                ' lookup. Ordering by printer and then id matches the per-printer progress keys.
                StrComm.CommandText = StrComm.CommandText _
                    & ", 0 AS Godzina" _
                    & vbCrLf & ", 0 AS Minuta" _
                    & vbCrLf & ", 0 AS Sekunda" _
                    & vbCrLf & ", wartosc / 100 AS Wartosc" _
                    & vbCrLf & ", idKli AS KodKarty" _
                    & vbCrLf & ", nrFiskDruk" _
                    & vbCrLf & ", nrParFisk" _
                    & vbCrLf & ", dataWystawienia AS kluczDataWystawieia" _
                    & vbCrLf & "FROM ParagonyNaglowki" _
                    & vbCrLf & "WHERE dataWystawienia >= '" & DataPocz.ToString("yyyy-MM-dd") & "'" _
                    & vbCrLf & "  AND idKli <> ''" _
                    & vbCrLf & StrWarunekKasaNumerPra _
                    & vbCrLf & "ORDER BY nrFiskDruk, id" _
                    & vbCrLf

            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                ' The karty_nr Id joins date, register and receipt number, and that Id becomes
                ' DokIdPrzed and part of utn. The 4-character godzina "1230" becomes Godzina "12"
                ' and Minuta "30". The raw Data, Paragon, Kasa and Czas columns are kept for the
                ' item query and for saving progress.
                StrComm.CommandText = "SELECT data + '/' + kasa + '/' + paragon AS Id" _
                    & vbCrLf & vbTab & ", paragon + '/' + kasa AS Nr" _
                    & vbCrLf & vbTab & ", SUBSTR(Data,1,4) + '-' + SUBSTR(Data,5,2) + '-' + SUBSTR(Data,7,2) AS DataWystawienia" _
                    & vbCrLf & vbTab & ", SUBSTR(godzina,1,2) AS Godzina" _
                    & vbCrLf & vbTab & ", SUBSTR(godzina,3,2) AS Minuta" _
                    & vbCrLf & "   , 0 AS Sekunda" _
                    & vbCrLf & vbTab & ", Wartosc" _
                    & vbCrLf & vbTab & ", numer AS KodKarty" _
                    & vbCrLf & vbTab & ", Data" _
                    & vbCrLf & vbTab & ", Paragon" _
                    & vbCrLf & vbTab & ", Kasa" _
                    & vbCrLf & vbTab & ", Godzina AS Czas" _
                    & vbCrLf & "FROM karty_nr" _
                    & vbCrLf
                StrComm.CommandText = StrComm.CommandText & StrWarunekFiltr _
                    & vbCrLf & "ORDER BY data, godzina"
            End If

            ' ReceiptReaderEx stays open on StrConn for the whole loop. The item queries therefore
            ' run through a second connection, PolaczeniePozycji, which is opened only when there
            ' are rows to send.
            Dim ReceiptReaderEx As OdbcDataReader = StrComm.ExecuteReader

            If ReceiptReaderEx.HasRows = True Then

                IkonaTray.Text = NazwaApl & " - sprawdzanie bazy danych"
                LblStanOperacji.Text = "sprawdzanie bazy "
                TimerMiganiaIkony.Enabled = True
                Application.DoEvents()

                PolaczeniePozycji = DajPolaczenie()
                Dim PROReceiptCommand As New OdbcCommand
                PROReceiptCommand.CommandTimeout = 30
                PROReceiptCommand.Connection = PolaczeniePozycji

                DokIdPrzed = "0"
                DokNrDok = ""
                DataDok = Nothing
                DataSQL = Nothing
                DokGodzina = 0
                DokMinuta = 0
                DokSekunda = 0
                DokRazem = 0
                DokKwotaPelna = 0
                DokKodKarty = ""
                DokRejestr = ""
                DokKasjer = ""
                DokKwotaPremiowana = 0
                ZapParItem = ""
                PozEan = ""
                PozIlosc = 0
                PozCena = 0
                PozWartosc = 0
                PozCntr = 0
                DodatkoweInfoDoUwag = ""
                RabatowanieAvlb = Nothing
                IdGrupy = "0"
                TypDok = ""

                ' The plain And evaluates both sides, so Read is called even when Dzialaj has
                ' turned False. The loop ends when there are no more rows or Dzialaj is False.
                While ReceiptReaderEx.Read And Dzialaj

                    IkonaTray.Text = NazwaApl & " - wysyłanie paragonów"
                    LblStanOperacji.Text = "wysyłanie paragonów"
                    Application.DoEvents()

                    ' The reader values are converted implicitly. The ID becomes a String,
                    ' DataWystawienia a DateTime (text is parsed for two of the backends), and the
                    ' hour, minute and second become Integers, so "08" becomes 8. DataSQL is the
                    ' date plus those three parts.
                    DokIdPrzed = ReceiptReaderEx.Item("Id")
                    DokNrDok = ReceiptReaderEx.Item("Nr")
                    DataDok = ReceiptReaderEx.Item("DataWystawienia")
                    DokGodzina = ReceiptReaderEx.Item("Godzina")
                    DokMinuta = ReceiptReaderEx.Item("Minuta")
                    DokSekunda = ReceiptReaderEx.Item("Sekunda")
                    DataSQL = DataDok.AddHours(DokGodzina).AddMinutes(DokMinuta).AddSeconds(DokSekunda)

                    'numer dokumentu w postaci z datą w milisekundach
                    Try
                        ' A receipt number with at least four ";" parts carries milliseconds since
                        ' the Unix epoch in its fourth part. That value replaces DataSQL, and the
                        ' number becomes "part2/part3": "x;17;5;3600000" gives one hour past the
                        ' epoch and "17/5". When CLng throws, both values stay as they were.
                        Dim tabeczkaDok As String() = DokNrDok.Split(";"c)
                        If tabeczkaDok.Length >= 4 Then
                            DataSQL = New DateTime(1970, 1, 1, 0, 0, 0).AddMilliseconds(CLng(tabeczkaDok(3)))
                            DokNrDok = tabeczkaDok(1) & "/" & tabeczkaDok(2)
                        End If
                    Catch ex As Exception
                    End Try

                    DokRazem = ReceiptReaderEx.Item("Wartosc")

                    If Not IsDBNull(ReceiptReaderEx.Item("KodKarty")) Then DokKodKarty = ReceiptReaderEx.Item("KodKarty")

                    ' Register and cashier are read only for the DokFin and Dok/Paragon backends.
                    ' For the others, DokRejestr and DokKasjer stay empty, so those request fields
                    ' are omitted.
                    If NazwaProgramuMag = "KC-Firma" Or NazwaProgramuMag = "PC-Market" Then
                        DokRejestr = ReceiptReaderEx.Item("Kasa")
                        DokKasjer = ReceiptReaderEx.Item("Kasjer")
                    End If
                    If NazwaProgramuMag = "PC-Market" Then
                        TypDok = ReceiptReaderEx.Item("Typ")
                    End If

                    ' UnixTimeStamp is the number of whole seconds from the epoch to the local
                    ' Now, taken once per receipt. It is used in both the timestamp and the key
                    ' fields.
                    UnixTimeStamp = CLng((Now - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds)

                    DokKwotaPremiowana = 0
                    DokKwotaPelna = 0
                    ZapParItem = ""
                    PozEan = ""
                    PozIlosc = 0
                    PozCena = 0
                    PozWartosc = 0
                    PozCntr = 0

                    'pozycje paragonu
                    If NazwaProgramuMag = "KC-Firma" Then
                        ' The DokFin EAN is KodPaskowy, falling back to Kod when that is NULL or
                        ' empty. The optional columns are added only under the same flags that
                        ' later guard reading them, so the item loop never asks for a column the
                        ' query lacks.
                        PROReceiptCommand.CommandText = "SELECT IIF(`t`.`KodPaskowy` is null OR `t`.`KodPaskowy` = '', `t`.`Kod`, `t`.`KodPaskowy`) AS EAN" _
                            & vbCrLf & "    , `h`.`Ilosc`" _
                            & vbCrLf & "    , `h`.`ce_sb` AS `Cena`" _
                            & vbCrLf & "    , `t`.`Usluga` AS `TypTowaru` " _
                            & vbCrLf & "    , `t`.`Uwagi` " _
                            & vbCrLf & "    , `g`.`Rabatowanie` " _
                            & vbCrLf & "    , `g`.`Id` AS `IdGrupy` " _
                            & vbCrLf
                        If CzyGrupaTowarowaNazwa Then
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "    , `g`.`Nazwa` AS `NazwaGrupy` " & vbCrLf
                        End If
                        If CzyGrupaTowarowaKod Then
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "    , `g`.`KodGrupy` " & vbCrLf
                        End If
                        If CzyNazwa Then
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "    , `t`.`Nazwa` " & vbCrLf
                        End If
                        PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                            & "FROM (`HistoriaFin` AS `h`" _
                            & vbCrLf & "INNER JOIN `Towary` AS `t` ON `h`.`IdTowaru` = `t`.`Id`)" _
                            & vbCrLf & "INNER JOIN `Grupy` AS `g` ON `t`.`IdGrupy` = `G`.`Id`" _
                            & vbCrLf & "WHERE `h`.`IdDokFin` =  " & DokIdPrzed _
                            & vbCrLf

                    ElseIf NazwaProgramuMag = "PC-Market" Then
                        If TypDok = "P" Then
                            ' For Dok items, the quantity is IloscPlus minus IloscMinus. Price and
                            ' value are grossed up as (Stawka + 10000) × net / 10000 and rounded
                            ' to 2 places; Stawka 2300 and CenaPoRab 10.00 give 12.30. Rabatowanie
                            ' is 0 when the item's group is in an active type-11 rule valid on the
                            ' receipt date, or when Akcyzowy is greater than 0.
                            PROReceiptCommand.CommandText = "SELECT t.Kod AS EAN" _
                                & vbCrLf & "      ,p.IloscPlus - p.IloscMinus AS Ilosc" _
                                & vbCrLf & "      ,CAST(ROUND(CAST(t.Stawka + 10000 AS decimal(12, 4)) * p.CenaPoRab / CAST(10000 AS decimal(12, 4)), 2) AS decimal(10, 2)) AS Cena" _
                                & vbCrLf & "      ,CAST(ROUND(CAST(t.Stawka + 10000 AS decimal(12, 4)) * p.Wartosc / CAST(10000 AS decimal(12, 4)), 2) AS decimal(10, 2)) AS Wartosc" _
                                & vbCrLf & "      ,'' AS Uwagi" _
                                & vbCrLf & "      ,p.TypTowaru" _
                                & vbCrLf & "      ,a.AsId AS IdGrupy" _
                                & vbCrLf
                            If CzyGrupaTowarowaNazwa Then
                                PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                    & "      ,a.Nazwa AS NazwaGrupy" & vbCrLf
                            End If
                            If CzyNazwa Then
                                PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                    & "      ,t.Nazwa" & vbCrLf
                            End If
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "      ,CASE WHEN ISNULL(w.AsId,0) > 0 OR t.Akcyzowy > 0 THEN 0 ELSE 1 END AS Rabatowanie" _
                                & vbCrLf & "FROM PozDok AS p" _
                                & vbCrLf & "INNER JOIN Towar AS t ON p.TowId = t.TowId" _
                                & vbCrLf & "INNER JOIN Asort AS a ON t.AsId = a.AsId" _
                                & vbCrLf & "LEFT JOIN" _
                                & vbCrLf & "(" _
                                & vbCrLf & vbTab & "SELECT AsId" _
                                & vbCrLf & vbTab & "FROM RegulaAsort" _
                                & vbCrLf & vbTab & "WHERE RegulaId IN" _
                                & vbCrLf & vbTab & "(" _
                                & vbCrLf & vbTab & vbTab & "SELECT RegulaId" _
                                & vbCrLf & vbTab & vbTab & "FROM Regula" _
                                & vbCrLf & vbTab & vbTab & "WHERE '" & DataDok.ToString("yyyy-MM-dd") & "' >= ISNULL(DataCzasOd,'1900-01-01') " _
                                & vbCrLf & vbTab & vbTab & "  AND '" & DataDok.ToString("yyyy-MM-dd") & "' < ISNULL(DATEADD(day, 1, DataCzasDo),'2099-12-31 23:59:59') " _
                                & vbCrLf & vbTab & vbTab & "  AND Typ = 11 " _
                                & vbCrLf & vbTab & vbTab & "  AND Aktywny = 1" _
                                & vbCrLf & vbTab & ")" _
                                & vbCrLf & ") AS w ON t.AsId = w.AsId" _
                                & vbCrLf & "WHERE DokId = " & DokIdPrzed _
                                & vbCrLf & "ORDER BY NrPozycji" _
                                & vbCrLf
                        Else
                            ' For Paragon items, the unit price is WartoscBrutto divided by Ilosc,
                            ' rounded to 2 places. The discount flag follows the same rule and
                            ' date window as the Dok items.
                            PROReceiptCommand.CommandText = "SELECT t.Kod AS EAN" _
                                & vbCrLf & "      ,p.Ilosc" _
                                & vbCrLf & "      ,ROUND(p.WartoscBrutto / p.Ilosc,2) AS Cena" _
                                & vbCrLf & "      ,p.WartoscBrutto AS Wartosc" _
                                & vbCrLf & "      ,'' AS Uwagi" _
                                & vbCrLf & "      ,t.TypTowaru" _
                                & vbCrLf & "      ,a.AsId AS IdGrupy" _
                                & vbCrLf
                            If CzyGrupaTowarowaNazwa Then
                                PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                    & "      ,a.Nazwa AS NazwaGrupy" & vbCrLf
                            End If
                            If CzyNazwa Then
                                PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                    & "      ,t.Nazwa" & vbCrLf
                            End If
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "      ,CASE WHEN ISNULL(w.AsId,0) > 0 OR t.Akcyzowy > 0 THEN 0 ELSE 1 END AS Rabatowanie" _
                                & vbCrLf & "FROM PozPar AS p" _
                                & vbCrLf & "INNER JOIN Towar AS t ON p.TowId = t.TowId" _
                                & vbCrLf & "INNER JOIN Asort AS a ON t.AsId = a.AsId" _
                                & vbCrLf & "LEFT JOIN" _
                                & vbCrLf & "(" _
                                & vbCrLf & vbTab & "SELECT AsId" _
                                & vbCrLf & vbTab & "FROM RegulaAsort" _
                                & vbCrLf & vbTab & "WHERE RegulaId IN" _
                                & vbCrLf & vbTab & "(" _
                                & vbCrLf & vbTab & vbTab & "SELECT RegulaId" _
                                & vbCrLf & vbTab & vbTab & "FROM Regula" _
                                & vbCrLf & vbTab & vbTab & "WHERE '" & DataDok.ToString("yyyy-MM-dd") & "' >= ISNULL(DataCzasOd,'1900-01-01') " _
                                & vbCrLf & vbTab & vbTab & "  AND '" & DataDok.ToString("yyyy-MM-dd") & "' < ISNULL(DATEADD(day, 1, DataCzasDo),'2099-12-31 23:59:59') " _
                                & vbCrLf & vbTab & vbTab & "  AND Typ = 11 " _
                                & vbCrLf & vbTab & vbTab & "  AND Aktywny = 1" _
                                & vbCrLf & vbTab & ")" _
                                & vbCrLf & ") AS w ON t.AsId = w.AsId" _
                                & vbCrLf & "WHERE p.ParId = " & DokIdPrzed _
                                & vbCrLf & "ORDER BY p.Kolejnosc" _
                                & vbCrLf
                        End If

                    ElseIf NazwaProgramuMag = "Hipermarket" Then
                        ' ParagonyNaglowki stores scaled integers. ilosc 1500 / 1000 gives 1.5,
                        ' and cena 399 / 100 gives 3.99. kaucja serves as TypTowaru. An item with
                        ' no row in the discount list for WykluczoneIdRap gets Rabatowanie 1.
                        ' Items are matched on id, printer, fiscal number and date together.
                        PROReceiptCommand.CommandText = "SELECT t.kodPask AS EAN" _
                            & vbCrLf & "  , p.ilosc / 1000 AS Ilosc" _
                            & vbCrLf & "  , p.cena / 100 AS Cena" _
                            & vbCrLf & "  , p.wartosc / 100 AS Wartosc" _
                            & vbCrLf & "  , '' AS Uwagi" _
                            & vbCrLf & "  , p.kaucja AS TypTowaru" _
                            & vbCrLf & "  , k.id AS IdGrupy" _
                            & vbCrLf
                        If CzyGrupaTowarowaNazwa Then
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "  , k.nazwa AS NazwaGrupy" & vbCrLf
                        End If
                        If CzyNazwa Then
                            PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                                & "  , t.nazwa AS Nazwa" & vbCrLf
                        End If
                        PROReceiptCommand.CommandText = PROReceiptCommand.CommandText _
                            & "  , IFNULL(r.deleted,1) AS Rabatowanie" _
                            & vbCrLf & "FROM ParagonyPozycje AS p" _
                            & vbCrLf & "INNER JOIN Towarowy AS t ON p.plu = t.plu" _
                            & vbCrLf & "INNER JOIN Kategorie AS k ON t.idKateg = k.id" _
                            & vbCrLf & "LEFT JOIN ListaTowarowRabatowych AS r ON r.plu = t.plu AND r.idRap = " & WykluczoneIdRap _
                            & vbCrLf & "WHERE p.id = " & ReceiptReaderEx.Item("id") _
                            & vbCrLf & "  AND p.nrFiskDruk = " & ReceiptReaderEx.Item("nrFiskDruk") _
                            & vbCrLf & "  AND p.nrParFisk = " & ReceiptReaderEx.Item("nrParFisk") _
                            & vbCrLf & "  AND p.dataWystawienia = '" & CDate(ReceiptReaderEx.Item("kluczDataWystawieia")).ToString("yyyy-MM-dd") & "'" _
                            & vbCrLf

                    ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                        ' For karty_nr items, the barcode is mapped through kody, and the goods
                        ' row matches either the mapped code or the code itself. rodzajt 'O' sets
                        ' TypTowaru 1, and grupa_15 '*' sets Rabatowanie 0. KodGrupy and
                        ' NazwaGrupy are always selected, and IdGrupy is always 0.
                        PROReceiptCommand.CommandText = "SELECT p.kod AS EAN" _
                            & vbCrLf & vbTab & ",p.ilosc" _
                            & vbCrLf & vbTab & ",p.cena" _
                            & vbCrLf & vbTab & ",p.wartosc" _
                            & vbCrLf & vbTab & ",CPCONVERT(620,1250,t.nazwa) AS Nazwa" _
                            & vbCrLf & vbTab & ",'' AS Uwagi" _
                            & vbCrLf & vbTab & ",g.grupa AS KodGrupy" _
                            & vbCrLf & vbTab & ",CPCONVERT(620,1250,g.pelna_naz) AS NazwaGrupy" _
                            & vbCrLf & vbTab & ",IIF(t.rodzajt = 'O',1,0) AS TypTowaru" _
                            & vbCrLf & "   ,IIF(t.grupa_15 = '*',0,1) AS Rabatowanie" _
                            & vbCrLf & "   ,0 AS IdGrupy" _
                            & vbCrLf & "FROM karty AS p" _
                            & vbCrLf & "LEFT JOIN kody AS k ON p.kod = k.kod_k" _
                            & vbCrLf & "INNER JOIN ma" & NumerSklepu & " AS t ON k.kod_z = t.kod OR p.kod = t.kod" _
                            & vbCrLf & "LEFT JOIN grupy AS g ON t.numer = g.numer" _
                            & vbCrLf & "WHERE data = '" & ReceiptReaderEx.Item("Data") & "' AND paragon = '" & ReceiptReaderEx.Item("Paragon") & "' AND kasa = '" & ReceiptReaderEx.Item("Kasa") & "'"
                    End If

                    Dim PROReceiptPozReaderEx As OdbcDataReader = PROReceiptCommand.ExecuteReader
                    ' PozString collects the same item values, in the same order, as ZapParItem.
                    ' It is appended to the hash input, so the items are covered by the hash.
                    Dim PozString As New StringBuilder
                    If PROReceiptPozReaderEx.HasRows Then

                        While PROReceiptPozReaderEx.Read()

                            If IsDBNull(PROReceiptPozReaderEx.Item("EAN")) Then
                                PozEan = ""
                            Else
                                PozEan = PROReceiptPozReaderEx.Item("EAN")
                            End If

                            'kod towaru z uwag (MRT:xxxxxxx) dla krótkich i wagowych kodów
                            Try
                                DodatkoweInfoDoUwag = PROReceiptPozReaderEx("Uwagi") & " "
                                ' Short EANs (under 8 characters) and EANs starting with "2" can
                                ' be replaced by a 7-digit code from the notes. "mrt: 123-4567" is
                                ' upper-cased and stripped of spaces, commas, dots and hyphens to
                                ' "MRT:1234567". Its length 11 is greater than 0 + 10, and the 7
                                ' characters after "MRT:" are numeric, so they become PozEan.
                                If (PozEan.Trim.Length < 8 Or PozEan.StartsWith("2")) AndAlso DodatkoweInfoDoUwag.ToUpper.Contains("MRT:") Then
                                    DodatkoweInfoDoUwag = DodatkoweInfoDoUwag.ToUpper.Replace(" ", "").Replace(",", "").Replace(".", "").Replace("-", "")
                                    Dim IndexMRT As Integer = DodatkoweInfoDoUwag.IndexOf("MRT:")
                                    If DodatkoweInfoDoUwag.Length > IndexMRT + 10 Then
                                        Dim tmpMRT As String = DodatkoweInfoDoUwag.Substring(IndexMRT + 4, 7)
                                        If IsNumeric(tmpMRT) Then PozEan = tmpMRT
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            PozIlosc = PROReceiptPozReaderEx.Item("Ilosc")
                            PozCena = PROReceiptPozReaderEx.Item("Cena")
                            ' The line value is recomputed from quantity and price rather than
                            ' read. The tiny addend pushes exact halves upward: 0.5 × 0.05 = 0.025
                            ' becomes 0.02500001, which rounds to 0.03.
                            PozWartosc = Math.Round(PozIlosc * PozCena + 0.00000001, 2)

                            IdGrupy = PROReceiptPozReaderEx.Item("IdGrupy")
                            RabatowanieAvlb = PROReceiptPozReaderEx.Item("Rabatowanie")
                            ' Math.Abs(CInt(...)) turns a True boolean, which CInt gives as −1,
                            ' into 1. The flag is therefore 0 or 1 for the checks and for
                            ' discount_avlb.
                            RabatowanieAvlb = Math.Abs(CInt(RabatowanieAvlb))

                            ' With Wykluczajto, the database flag is ignored. Every item starts at
                            ' 1 and drops to 0 only when its IdGrupy text exactly matches an entry
                            ' of the configured list.
                            If Wykluczajto Then
                                RabatowanieAvlb = 1
                                'sprawdzenie listy wykluczonych grup
                                If WykluczoneGrupyTowarowe IsNot Nothing _
                                    AndAlso Array.IndexOf(WykluczoneGrupyTowarowe, IdGrupy) >= 0 Then
                                    RabatowanieAvlb = 0
                                End If
                            End If

                            ' Returnable packaging (TypTowaru 1) enters each total separately by
                            ' direction. For example, on a receipt with a discountable 10.00 item,
                            ' a +0.50 packaging row and only the "issue in premium" exclusion set,
                            ' the premium amount is 10.00 and the full amount is 10.50. All other
                            ' rows enter the full amount, and the premium amount only when the
                            ' flag is 1.
                            If Not IsDBNull(PROReceiptPozReaderEx.Item("TypTowaru")) AndAlso PROReceiptPozReaderEx.Item("TypTowaru") = 1 Then
                                'opakowania zwrotne
                                If RabatowanieAvlb = 1 Then
                                    If PozIlosc > 0 And Not CzyUslugiPremiowanejKwoty Then DokKwotaPremiowana = DokKwotaPremiowana + PozWartosc
                                    If PozIlosc < 0 And Not CzyUslugiZwrotnePremiowanejKwoty Then DokKwotaPremiowana = DokKwotaPremiowana + PozWartosc
                                End If
                                If PozIlosc > 0 And Not CzyUslugiPelnejKwoty Then DokKwotaPelna = DokKwotaPelna + PozWartosc
                                If PozIlosc < 0 And Not CzyUslugiZwrotnePelnejKwoty Then DokKwotaPelna = DokKwotaPelna + PozWartosc
                            Else
                                'pozycja paragonowa
                                DokKwotaPelna = DokKwotaPelna + PozWartosc
                                If RabatowanieAvlb = 1 Then DokKwotaPremiowana = DokKwotaPremiowana + PozWartosc
                            End If

                            ' amount is written with 3 decimals and value (the unit price) with 2.
                            ' Commas are replaced with dots, so a culture with decimal commas
                            ' still sends 1.500 instead of 1,500. PozCntr numbers the items from
                            ' 0.
                            ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][code]=" & PozEan.Trim
                            ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][amount]=" & PozIlosc.ToString("0.000").Replace(",", ".")
                            ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][value]=" & PozCena.ToString("0.00").Replace(",", ".")
                            PozString.Append(PozEan.Trim)
                            PozString.Append(PozIlosc.ToString("0.000").Replace(",", "."))
                            PozString.Append(PozCena.ToString("0.00").Replace(",", "."))

                            If CzyGrupaTowarowa AndAlso Not IsDBNull(PROReceiptPozReaderEx.Item("IdGrupy")) Then
                                ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][group_id]=" & PROReceiptPozReaderEx.Item("IdGrupy")
                                PozString.Append(PROReceiptPozReaderEx.Item("IdGrupy").ToString.Trim)
                            End If
                            ' The text fields pass through Maz2Win and are then URL-escaped in the
                            ' request, while the hash input gets the unescaped Maz2Win text.
                            If CzyGrupaTowarowaNazwa AndAlso Not IsDBNull(PROReceiptPozReaderEx.Item("NazwaGrupy")) Then
                                ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][group_name]=" & Uri.EscapeDataString(Maz2Win(PROReceiptPozReaderEx.Item("NazwaGrupy").ToString.Trim))
                                PozString.Append(Maz2Win(PROReceiptPozReaderEx.Item("NazwaGrupy").ToString.Trim))
                            End If
                            If CzyGrupaTowarowaKod AndAlso Not IsDBNull(PROReceiptPozReaderEx.Item("KodGrupy")) Then
                                ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][group_code]=" & Uri.EscapeDataString(PROReceiptPozReaderEx.Item("KodGrupy").ToString.Trim)
                                PozString.Append(PROReceiptPozReaderEx.Item("KodGrupy").ToString.Trim)
                            End If
                            If CzyNazwa AndAlso Not IsDBNull(PROReceiptPozReaderEx.Item("Nazwa")) Then
                                ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][name]=" & Uri.EscapeDataString(Maz2Win(PROReceiptPozReaderEx.Item("Nazwa").ToString.Trim))
                                PozString.Append(Maz2Win(PROReceiptPozReaderEx.Item("Nazwa").ToString.Trim))
                            End If
                            If CzyTyp AndAlso Not IsDBNull(PROReceiptPozReaderEx.Item("TypTowaru")) Then
                                If PROReceiptPozReaderEx.Item("TypTowaru") = 0 Then
                                    ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][type]=Towar"
                                    PozString.Append("Towar")
                                ElseIf PROReceiptPozReaderEx.Item("TypTowaru") = 1 Then
                                    ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][type]=Opakowanie"
                                    PozString.Append("Opakowanie")
                                ElseIf PROReceiptPozReaderEx.Item("TypTowaru") = IIf(NazwaProgramuMag = "KC-Firma", -1, 2) Then
                                    ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][type]=" & Uri.EscapeDataString("Usługa")
                                    PozString.Append("Usługa")
                                ElseIf PROReceiptPozReaderEx.Item("TypTowaru") = 3 And NazwaProgramuMag = "PC-Market" Then
                                    ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][type]=" & Uri.EscapeDataString("Prepaid")
                                    PozString.Append("Prepaid")
                                Else
                                    ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][type]=" & Uri.EscapeDataString("Inne (" & PROReceiptPozReaderEx.Item("TypTowaru").ToString.Trim & ")")
                                    PozString.Append("Inne (" & PROReceiptPozReaderEx.Item("TypTowaru").ToString.Trim & ")")
                                End If
                            End If
                            If CzyRabatowanie Then
                                ZapParItem = ZapParItem & "&transaction_items[" & PozCntr & "][discount_avlb]=" & RabatowanieAvlb
                                PozString.Append(RabatowanieAvlb.ToString)
                            End If

                            PozCntr = PozCntr + 1
                        End While
                    Else
                        ' A receipt without items stops the loop. The erroneous ID is stored with
                        ' its type prefix, and the reader is closed before Exit While. The
                        ' last-sent ID is not advanced, so this receipt is selected first again on
                        ' the next cycle.
                        ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu", TypDok & DokIdPrzed)
                        ErrLog("Błąd przygotowania paragonu|" & TypDok & DokIdPrzed & "|brak pozycji paragonowych")
                        Zatrzymaj("błąd przygotowania", 10)
                        PROReceiptPozReaderEx.Close()
                        Exit While
                    End If
                    PROReceiptPozReaderEx.Close()

                    'przygotowanie zapytania do serwera
                    Dim DaneDoHasha As New StringBuilder

                    ' The hash input order is fixed: action, timestamp, key, branch, utn, card,
                    ' date, premium value, then full value, receipt number, register and cashier.
                    ' Any change to a request field has to be mirrored here in the same position,
                    ' or the hash changes.
                    DaneDoHasha.Append("AddPoints")
                    DaneDoHasha.Append(UnixTimeStamp.ToString())
                    DaneDoHasha.Append(MD5Hash("AddPoints" & UnixTimeStamp))
                    DaneDoHasha.Append(NrPlacowki.Trim)
                    ' utn joins the type prefix, the receipt ID and the date. Dok ID 1234 gives
                    ' "P1234_" followed by the 8-digit date. The DokFin backend has no prefix, so
                    ' it gives "1234_" and the date.
                    DaneDoHasha.Append(TypDok & DokIdPrzed & "_" & DataSQL.ToString("yyyyMMdd"))
                    DaneDoHasha.Append(DokKodKarty)
                    DaneDoHasha.Append(DataSQL.ToString("yyyy-MM-dd HH:mm:ss"))
                    DaneDoHasha.Append(DokKwotaPremiowana.ToString("0.00000").Replace(",", "."))

                    ' key is the MD5 of "AddPoints" followed by the same UnixTimeStamp sent in the
                    ' timestamp field.
                    ZapPar = "action=AddPoints" & "&timestamp=" & UnixTimeStamp & "&key=" & MD5Hash("AddPoints" & UnixTimeStamp)
                    ZapPar = ZapPar & "&pos_id=" & NrPlacowki.Trim
                    ZapPar = ZapPar & "&utn=" & Uri.EscapeDataString(TypDok & DokIdPrzed & "_" & DataSQL.ToString("yyyyMMdd"))
                    ZapPar = ZapPar & "&card_nr=" & DokKodKarty
                    ZapPar = ZapPar & "&date=" & Uri.EscapeDataString(DataSQL.ToString("yyyy-MM-dd HH:mm:ss"))
                    ZapPar = ZapPar & "&value=" & DokKwotaPremiowana.ToString("0.00000").Replace(",", ".")

                    ' value_full is the recomputed DokKwotaPelna only when a full-amount packaging
                    ' exclusion is on. Otherwise it is the header total DokRazem, so the two can
                    ' differ by rounding when no exclusion applies.
                    If CzyUslugiPelnejKwoty Or CzyUslugiZwrotnePelnejKwoty Then
                        ZapPar = ZapPar & "&value_full=" & DokKwotaPelna.ToString("0.00000").Replace(",", ".")
                        DaneDoHasha.Append(DokKwotaPelna.ToString("0.00000").Replace(",", "."))
                    Else
                        ZapPar = ZapPar & "&value_full=" & DokRazem.ToString("0.00000").Replace(",", ".")
                        DaneDoHasha.Append(DokRazem.ToString("0.00000").Replace(",", "."))
                    End If

                    ZapPar = ZapPar & "&receipt=" & Uri.EscapeDataString(DokNrDok.Trim)
                    DaneDoHasha.Append(DokNrDok.Trim)

                    If DokRejestr <> "" Then
                        ZapPar = ZapPar & "&cash_register_number=" & Uri.EscapeDataString(DokRejestr)
                        DaneDoHasha.Append(DokRejestr)
                    End If
                    If DokKasjer <> "" Then
                        ZapPar = ZapPar & "&cashiers_number=" & Uri.EscapeDataString(DokKasjer)
                        DaneDoHasha.Append(DokKasjer)
                    End If

                    ' The MD5 covers the salt literal, the header values and PozString. The item
                    ' fields come after the hash in the body, but they are still covered through
                    ' PozString.
                    StrHash = MD5Hash("<HASH_SALT>" & DaneDoHasha.ToString & PozString.ToString)

                    ZapPar = ZapPar & "&hash=" & Uri.EscapeDataString(StrHash) & ZapParItem

                    ' When the log window exists, each request is appended with one field per
                    ' line, because the "&" separators are turned into line breaks.
                    If FormLoga IsNot Nothing Then
                        With FormLoga.RichLog
                            .Text = .Text _
                            & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbCrLf _
                            & ZapPar.Replace("&", vbCrLf) & vbCrLf _
                            & StrDup(40, "-") & vbCrLf
                        End With
                    End If

                    ' The body is encoded as ASCII, which turns any non-ASCII character into "?".
                    ' The free-text fields are escaped with Uri.EscapeDataString before they reach
                    ' this point.
                    BajtyZapytania = System.Text.Encoding.ASCII.GetBytes(ZapPar)

                    'wysłanie paragonu
                    Try
                        HttpZap = WebRequest.Create(StrSrvAdres.Trim)
                        HttpZap.Method = "POST"
                        HttpZap.ContentType = "application/x-www-form-urlencoded"
                        HttpZap.KeepAlive = False
                        HttpZap.ContentLength = BajtyZapytania.Length
                        HttpZap.Accept = "*/*"
                        HttpZap.AllowAutoRedirect = True
                        ' The 10000 ms request timeout applies to getting the request stream and
                        ' the response. The response body has its own 10000 ms read timeout below.
                        HttpZap.Timeout = 10000

                        HttpZapStream = HttpZap.GetRequestStream()
                        HttpZapStream.Write(BajtyZapytania, 0, BajtyZapytania.Length)
                        HttpZapStream.Close()

                        ' HttpWebRequest.GetResponse throws a WebException for error status codes.
                        ' Those responses therefore reach the Catch below rather than the
                        ' rejection branch.
                        resp = HttpZap.GetResponse

                        LocalStatusTransmisji = False
                        respFromServer = ""

                        If resp.StatusCode = HttpStatusCode.OK Then

                            resp.GetResponseStream()
                            StrumienOdpowiedzi = resp.GetResponseStream
                            StrumienOdpowiedzi.ReadTimeout = 10000
                            reader = New StreamReader(StrumienOdpowiedzi, System.Text.Encoding.UTF8)
                            respFromServer = reader.ReadToEnd

                            reader.Close()
                            StrumienOdpowiedzi.Close()

                            respFromServer = System.Text.RegularExpressions.Regex.Unescape(respFromServer)

                            If FormLoga IsNot Nothing Then
                                With FormLoga.RichLog
                                    .Text = .Text _
                                    & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbCrLf _
                                    & respFromServer & vbCrLf _
                                    & StrDup(60, "-") & vbCrLf
                                End With
                            End If

                            ' Progress is saved only after the response passes CzyDobryStatus. The
                            ' key depends on the backend: per printer with id; per register with
                            ' date, time and number; per stream by the "P"/"K" type; or the single
                            ' last ID. This keeps the stored marker at the last receipt actually
                            ' accepted.
                            If CzyDobryStatus(respFromServer) Then

                                LocalStatusTransmisji = True
                                'zapamiętanie ostatniego wysłanego paragonu
                                If NazwaProgramuMag = "Hipermarket" Then
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu dla drukarki " & ReceiptReaderEx.Item("nrFiskDruk"), ReceiptReaderEx.Item("id"))
                                    InfoLog("Zapis paragonu|" & ReceiptReaderEx.Item("id") & " dla drukarki " & ReceiptReaderEx.Item("nrFiskDruk") & "|" & System.Text.RegularExpressions.Regex.Unescape(respFromServer))
                                ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Data ostatniego paragonu dla kasy " & ReceiptReaderEx.Item("Kasa"), ReceiptReaderEx.Item("Data"))
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Czas ostatniego paragonu dla kasy " & ReceiptReaderEx.Item("Kasa"), ReceiptReaderEx.Item("Czas"))
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Numer ostatniego paragonu dla kasy " & ReceiptReaderEx.Item("Kasa"), ReceiptReaderEx.Item("Paragon"))
                                    InfoLog("Zapis paragonu|" & DokIdPrzed & "|" & System.Text.RegularExpressions.Regex.Unescape(respFromServer))
                                ElseIf NazwaProgramuMag = "PC-Market" Then
                                    InfoLog("Zapis paragonu|" & TypDok & DokIdPrzed & "|" & System.Text.RegularExpressions.Regex.Unescape(respFromServer))
                                    If TypDok = "P" Then
                                        ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu ze stanowisk PC-POS", DokIdPrzed)
                                    Else
                                        ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu z kas fiskalnych", DokIdPrzed)
                                    End If
                                Else
                                    InfoLog("Zapis paragonu|" & DokIdPrzed & "|" & System.Text.RegularExpressions.Regex.Unescape(respFromServer))
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator ostatniego paragonu", DokIdPrzed)
                                End If
                                LiczBladProfitCard = 0
                            End If

                        End If

                        ' An OK response that fails the status check, or a non-OK status, stores
                        ' the erroneous ID for the backend and logs the HTTP status and body. It
                        ' then sends a BlokujacaOdpowiedzProfitCard email, calls Zatrzymaj with
                        ' 10, shows the balloon and ends the loop without advancing progress.
                        ' Unlike a thrown error, it does not raise LiczBladProfitCard.
                        If Not LocalStatusTransmisji Then
                            If NazwaProgramuMag = "Hipermarket" Then
                                ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu dla drukarki " & ReceiptReaderEx.Item("nrFiskDruk"), ReceiptReaderEx.Item("id"))
                                ErrLog("Błąd wysłania paragonu|" & ReceiptReaderEx.Item("id") & " dla drukarki " & ReceiptReaderEx.Item("nrFiskDruk") & "|HttpStatus:" & resp.StatusDescription & "|" & respFromServer)
                            ElseIf NazwaProgramuMag = "PC-Market" Then
                                If TypDok = "P" Then
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu ze stanowisk PC-POS", DokIdPrzed)
                                Else
                                    ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu z kas fiskalnych", DokIdPrzed)
                                End If
                                ErrLog("Błąd wysłania paragonu|" & TypDok & DokIdPrzed & "|HttpStatus:" & resp.StatusDescription & "|" & respFromServer)
                            Else
                                ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu", DokIdPrzed)
                                ErrLog("Błąd wysłania paragonu|" & DokIdPrzed & "|HttpStatus:" & resp.StatusDescription & "|" & respFromServer)
                            End If
                            WyslijEmail("Błąd zgłoszony przez ProfitCard blokuje dalszą wysyłkę paragonów:" & vbCrLf & respFromServer & vbCrLf & " HttpStatus:" & resp.StatusDescription, Nothing, TypPowiadomieniaEmail.BlokujacaOdpowiedzProfitCard)
                            Zatrzymaj("błąd wysyłania", 10)
                            BladWDymku("Błąd wysłania paragonu", New Exception("HttpStatus:" & resp.StatusDescription & vbCrLf & respFromServer.Replace("{", "").Replace("}", "").Replace("""", "")))
                            Exit While
                        End If
                        resp.Close()

                    Catch ex As Exception
                        ' Exceptions store the erroneous ID with its type prefix under the shared
                        ' key, raise LiczBladProfitCard and stop the loop. The unsent receipt is
                        ' retried first on the next cycle.
                        ZapiszParam("Transmisja Paragonów z kartami klienta", StrConE.Trim, "Identyfikator błędnego paragonu", TypDok & DokIdPrzed)
                        ErrLog("Błąd wysłania paragonu|" & TypDok & DokIdPrzed & "|" & ex.Message)
                        LiczBladProfitCard += 1
                        WyslijEmail("Wystąpił błąd podczas wysłania paragonu", ex, TypPowiadomieniaEmail.BladPolaczeniaProfitCard)
                        Zatrzymaj("błąd wysyłania", 10)
                        BladWDymku("Błąd wysłania paragonu", ex)
                        Exit While
                    End Try

                    If FormLoga IsNot Nothing Then
                        ' Moving the caret to the end and scrolling keeps the newest log entry
                        ' visible.
                        FormLoga.RichLog.Select(FormLoga.RichLog.TextLength - 1, 0)
                        FormLoga.RichLog.ScrollToCaret()
                        Application.DoEvents()
                    End If

                    'zmniejszenie licznika paragonów do wysłania
                    Try
                        ' The displayed "to send" count drops by one per sent receipt and never
                        ' goes below 0. When it shows "---" or other non-numeric text, it is left
                        ' unchanged.
                        If LblLiczbaParagDoWyslania.Text <> "---" Then
                            TmpLiczba = CInt(LblLiczbaParagDoWyslania.Text)
                            TmpLiczba -= 1
                            If TmpLiczba >= 0 Then LblLiczbaParagDoWyslania.Text = TmpLiczba
                        End If
                    Catch ex As Exception
                    End Try

                End While
                ' The item connection is closed after the loop, including when the loop ended
                ' through Exit While.
                PolaczeniePozycji.Close()
                PolaczeniePozycji.Dispose()
            End If

            ' The tray and status return to idle only when the status text does not start with
            ' "błąd". A status set to an error text during this cycle therefore stays visible.
            If Not LblStanOperacji.Text.StartsWith("błąd") Then
                IkonaTray.Text = NazwaApl & " - oczekiwanie na paragon"
                LblStanOperacji.Text = "oczekiwanie"
                TimerMiganiaIkony.Enabled = False
                IkonaTray.Icon = My.Resources.IconTray
            End If

            Application.DoEvents()

            ReceiptReaderEx.Close()

            StrConn.Close()
            StrConn.Dispose()

        Catch ex As OdbcException
            'błąd podczas odczytu z bazy danych
            Zatrzymaj("błąd odczytu z bazy", 10)
            BladWDymku("Wystąpił błąd podczas odczytu z bazy danych", ex)
            ErrLog("Wystąpił błąd podczas odczytu z bazy danych" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ex.Message)
            LiczBladBazy += 1
            WyslijEmail("Wystąpił błąd podczas odczytu z bazy danych", ex, TypPowiadomieniaEmail.BladPolaczeniaZbaza)
            Try
                PolaczeniePozycji.Close()
                PolaczeniePozycji.Dispose()
            Catch ex2 As Exception
            End Try
            Try
                StrConn.Close()
                StrConn.Dispose()
            Catch ex2 As Exception
            End Try
        Catch ex As Exception
            'błąd podczas eksportu paragonów
            Zatrzymaj("błąd eksportu", 10)
            BladWDymku("Wystąpił błąd podczas eksportu paragonów", ex)
            ErrLog("Wystąpił błąd podczas eksportu paragonów" & "|" & IIf(NazwaProgramuMag = "PC-Market", "POS-y:" & NrinboxOstatnieID & ", Kasy: " & NrRaportuFiskalnegoOstatnieID, NrParagonyOstatnieID) & "|" & ex.Message)
            WyslijEmail("Wystąpił błąd podczas eksportu paragonów", ex, TypPowiadomieniaEmail.BledyInne)
            Try
                PolaczeniePozycji.Close()
                PolaczeniePozycji.Dispose()
            Catch ex2 As Exception
            End Try
            Try
                StrConn.Close()
                StrConn.Dispose()
            Catch ex2 As Exception
            End Try
        End Try

        If Zamykaj Then Exit Sub

        ' The timer takes milliseconds, so the default 90 seconds becomes 90000. It is re-armed
        ' only when Dzialaj is still True after the cycle.
        If Dzialaj Then
            TimerSprawdzenia.Interval = TimerSprawdzeniaInterval * 1000
            TimerSprawdzenia.Enabled = True
        End If

    End Sub

End Class
