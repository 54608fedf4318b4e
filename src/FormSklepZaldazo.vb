' A settings dialog that stores where a store program keeps its FoxPro DBF tables and checks that
' they can be read. Load fills the controls from saved parameters, falling back to defaults. OK
' runs Test(False) and saves only if it passes, then writes a log line and asks the main window to
' refresh. Test first copies a fixed set of tables into a temp folder through KopiujBaze. It then
' opens an ODBC connection on that copy, not on the user's folder, and counts rows. This means the
' copying must finish before the connection opens.
Imports System.IO
Imports System.Data.Odbc

Public Class FormSklepZaldazo

    ''' <summary>
    ''' This name is spliced into the parameter key for the folder. Changing it changes the key, so
    ''' a folder saved under the old name would no longer be read.
    ''' </summary>
    Private NazwaProgramuMagKonf As String = "Sklep Zaldazo"

    Private Sub FormSklepZaldazo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.IconSklepZaldazo
        TextKatalogBaz.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu " & NazwaProgramuMagKonf, "")
        Dim DataPocz As DateTime
        Try
            ' If TryParse fails, DataPocz stays DateTime.MinValue, which is below the picker's
            ' MinDate. The assignment then throws into the empty Catch, and the picker keeps its
            ' designer value.
            DateTime.TryParse(OdczytParam("Konfiguracja połączenia z bazą danych", "Data początkowa", Now.ToString("yyyy-MM-dd")), DataPocz)
            DateTimeDataPocz.Value = DataPocz
        Catch ex As Exception
        End Try
        Try
            ' The stored strings are implicitly converted to Boolean. One bad value skips every
            ' later assignment in this Try, and those controls keep their designer values.
            CheckDodatkoweIdGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", "False")
            CheckDodatkoweNazwaGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", "True")
            CheckDodatkoweKodGrupy.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "False")

            CheckDodatkoweNazwaTowaru.Checked = True
            CheckDodatkoweNazwaTowaru.Enabled = False
            CheckDodatkoweTypTowaru.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", "True")
            CheckDodatkowePodlagaNaliczaniu.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "True")
            CheckOpoznijTrans.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "True")
            ' A stored value outside the control's Minimum/Maximum throws and lands in the shared
            ' Catch.
            NumericOpoznijTrans.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "900")
        Catch ex As Exception

        End Try
        Try
            ' The store number selects the goods table. For example, 3 makes Test copy and count
            ' "MA3". Any read or range failure resets it to 0.
            NumericUpDownSklep.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Numer sklepu", "0")
        Catch ex As Exception
            NumericUpDownSklep.Value = 0
        End Try
    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' With False, Test shows no counts. It returns True only if the goods table has rows or
        ' the user agrees to save anyway. Otherwise nothing is saved and the form stays open.
        If Test(False) = True Then
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu " & NazwaProgramuMagKonf, TextKatalogBaz.Text.Trim)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Data początkowa", DateTimeDataPocz.Value.ToString("yyyy-MM-dd"))

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", CheckDodatkoweIdGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", CheckDodatkoweNazwaGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", CheckDodatkoweKodGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa towaru", CheckDodatkoweNazwaTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", CheckDodatkoweTypTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", CheckDodatkowePodlagaNaliczaniu.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", CheckOpoznijTrans.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", NumericOpoznijTrans.Value)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Numer sklepu", NumericUpDownSklep.Value)

            ' The six flags are packed as digits in the order group id, group name, group code,
            ' product name, type, rebate. With the load defaults this gives "010111". The delay
            ' settings and store number are not logged.
            InfoLog("Zapis konfiguracji połączenia z bazą danych programu " & NazwaProgramuMagKonf & "|" & TextKatalogBaz.Text.Trim & "|" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "|" & _
                    IIf(CheckDodatkoweIdGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaGrupy.Checked, "1", "0") & IIf(CheckDodatkoweKodGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaTowaru.Checked, "1", "0") & IIf(CheckDodatkoweTypTowaru.Checked, "1", "0") & IIf(CheckDodatkowePodlagaNaliczaniu.Checked, "1", "0"))

            Try
                ' A refresh failure is ignored, so the form still closes after saving.
                OknoGlowne.Ponow()
            Catch ex As Exception
            End Try
            Me.Close()
        End If
    End Sub

    Private Sub ButWskazBaze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWskazBaze.Click
        Dim SelektorFolderu As New FolderBrowserDialog
        ' The dialog opens at the folder already typed. New folders are hidden because the folder
        ' must already hold the tables.
        SelektorFolderu.RootFolder = System.Environment.SpecialFolder.MyComputer
        SelektorFolderu.ShowNewFolderButton = False
        SelektorFolderu.SelectedPath = TextKatalogBaz.Text
        SelektorFolderu.Description = "Wybierz folder zawierający bazy danych programu " & NazwaProgramuMagKonf

        If SelektorFolderu.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextKatalogBaz.Text = SelektorFolderu.SelectedPath
        End If
    End Sub

    Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click
        ' The return value is ignored here. In this mode Test only reports the counts and leaves
        ' its result False.
        Test(True)


    End Sub

    Private Function Test(ByVal PokazujInformacje As Boolean) As Boolean


        Dim LiczbaKartRecord As Integer
        Dim LiczbaKartRecordOdDaty As Integer
        Dim LiczbaTowarow As Integer

        ' Every early Exit Function therefore returns False. Any exception is caught below and
        ' shown as a warning instead of propagating.
        Test = False
        Try
            If TextKatalogBaz.Text.Trim = "" Then
                MessageBox.Show("Proszę wskazać lokalizację baz danych programu " & NazwaProgramuMagKonf, "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If
            Dim KatalogZBazami As String
            ' Ensures exactly one trailing backslash, so "C:\Sklep\" becomes "C:\Sklep\" and not
            ' "C:\Sklep\\"; a share's leading "\\" stays.
            KatalogZBazami = TextKatalogBaz.Text.Trim.TrimEnd("\"c) & "\"

            ' This must match the folder KopiujBaze writes to, because the connection reads the
            ' copies from here.
            Dim KatalogKopiiBaz As String = Path.GetTempPath & "CALVINEX Transfer\Kopia Baz\"
            If System.IO.Directory.Exists(KatalogZBazami) = False Then
                MessageBox.Show("Nie znaleziono katalogu z bazami: " & KatalogZBazami & vbCrLf & _
                    "Proszę wskazać poprawną lokalizację bazy danych programu " & NazwaProgramuMagKonf, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If


            LblProszeCzekac.Visible = True
            ' DoEvents lets the wait label paint before the blocking copy and queries start.
            Application.DoEvents()

            ' Seven tables are copied in order. The first one missing or not copied stops the
            ' rest, and its message reaches the outer Catch.
            Try
                KopiujBaze("MA" & NumericUpDownSklep.Value.ToString)
                KopiujBaze("Karty_nr")
                KopiujBaze("Karty")
                KopiujBaze("Kody")
                KopiujBaze("Grupy")
                KopiujBaze("NrUnikat")
                KopiujBaze("Firma")
            Catch ex As Exception
                Throw ex
            End Try

            Dim Polaczenie As New OdbcConnection
            Polaczenie.ConnectionTimeout = 5
            ' With SourceType=DBF, every .DBF file in the folder is a table named after its file.
            ' Exclusive=No opens the tables shared.
            Polaczenie.ConnectionString = "Driver={Microsoft Visual FoxPro Driver};" & _
            "SourceType=DBF;SourceDB=" + KatalogKopiiBaz + ";Exclusive=No;Collate=Machine;" & _
                "NULL=NO;DELETED=NO;BACKGROUNDFETCH=NO;"


            Polaczenie.Open()
            Dim PolecenieSQLCount As New OdbcCommand
            PolecenieSQLCount.CommandTimeout = 10
            PolecenieSQLCount.Connection = Polaczenie

            'Test istnienia bazy towarów
            PolecenieSQLCount.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf & _
                "FROM MA" & NumericUpDownSklep.Value.ToString
            ' ExecuteScalar returns an Object, which is implicitly converted to Integer.
            LiczbaTowarow = PolecenieSQLCount.ExecuteScalar()

            'Liczba paragonów w bazie karta
            PolecenieSQLCount.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf & _
                "FROM karty_nr"
            LiczbaKartRecord = PolecenieSQLCount.ExecuteScalar()

            'Liczba paragonów od wskazanej daty
            PolecenieSQLCount.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf & _
                "FROM karty_nr" & vbCrLf & _
                "WHERE data >= '" & DateTimeDataPocz.Value.ToString("yyyyMMdd") & "'"
            LiczbaKartRecordOdDaty = PolecenieSQLCount.ExecuteScalar()

            Polaczenie.Close()

            LblProszeCzekac.Visible = False

            If PokazujInformacje = True Then
                MessageBox.Show("Liczba towarów w bazie danych: " & LiczbaTowarow & vbCrLf & _
                    "Liczba paragonów z kartą klienta: " & LiczbaKartRecord & vbCrLf & _
                    "Liczba paragonów z kartą klienta po " & DateTimeDataPocz.Value.ToLongDateString & ": " & LiczbaKartRecordOdDaty, _
                    "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' At least one row in the goods table is the only automatic pass condition.
                If LiczbaTowarow > 0 Then
                    Test = True
                Else
                    ' An empty goods table can still be accepted if the user answers Yes.
                    If MessageBox.Show("Brak towarów w podanej bazie danych." & vbCrLf & _
                    "Czy chcesz zapisać aktualną konfigurację?" & vbCrLf, _
                        "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Test = True
                    End If
                End If
            End If
        Catch ex As Exception
            LblProszeCzekac.Visible = False
            MessageBox.Show("Błąd połączenia z bazą programu " & NazwaProgramuMagKonf & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' The label is shown only after the first two early exits, so those paths need no hiding.
        LblProszeCzekac.Visible = False
    End Function

    Private Sub TimerStartu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        ' The timer is disabled first so that activation and bring-to-front run once.
        TimerStartu.Enabled = False
        Me.Activate()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Copies one table into the temp folder by running a helper executable hidden and waiting for
    ''' it to finish. It throws with a readable message at each step that fails, and Test shows that
    ''' message.
    ''' </summary>
    Private Sub KopiujBaze(ByVal NazwaBazy As String)

        Dim KatalogSklepBazy As String = TextKatalogBaz.Text.Trim
        Dim KatalogTemp As String = Path.GetTempPath
        Dim KatalogTempProgramu As String = KatalogTemp & "CALVINEX Transfer\"
        Dim KatalogDocelowy As String = KatalogTempProgramu & "Kopia Baz\"

        ' ".DBF" is appended to the name, so "Karty" is looked for as Karty.DBF in the user's
        ' folder.
        If System.IO.File.Exists(KatalogSklepBazy & "\" & NazwaBazy & ".DBF") = False Then
            Throw New Exception("Nie bazy danych " & NazwaBazy & ".DBF w katalogu: " & KatalogSklepBazy)
        End If
        Try
            ' Each level of the temp path is created separately if missing. Any failure here is
            ' reported as one generic message.
            If System.IO.Directory.Exists(KatalogTemp) = False Then System.IO.Directory.CreateDirectory(KatalogTemp)
            If System.IO.Directory.Exists(KatalogTempProgramu) = False Then System.IO.Directory.CreateDirectory(KatalogTempProgramu)
            If System.IO.Directory.Exists(KatalogDocelowy) = False Then System.IO.Directory.CreateDirectory(KatalogDocelowy)
        Catch ex As Exception
            Throw New Exception("Nie można utworzyć foldery dla baz tymczasowych")
        End Try

        ' The old copy is deleted first so that the existence check after the helper runs proves a
        ' fresh file was made, not a leftover one.
        If System.IO.File.Exists(KatalogDocelowy & "\" & NazwaBazy & ".DBF") = True Then
            Try
                System.IO.File.Delete(KatalogDocelowy & "\" & NazwaBazy & ".DBF")
            Catch ex As Exception
                Throw New Exception("Nie można usunąć bazy tymczasowej " & NazwaBazy & ".DBF w katalogu: " & KatalogDocelowy)
            End Try
        End If
        Try
            ' With Wait=True, Shell blocks until the helper exits. It passes the quoted source
            ' folder, target folder and file name. Launch errors are swallowed, and the check
            ' below reports the failure instead.
            Shell(Application.StartupPath & "\dbf-sklep-zaldazo.exe """ & KatalogSklepBazy & "\"" """ & KatalogDocelowy & "\"" """ & NazwaBazy & ".DBF""", AppWinStyle.Hide, True)
        Catch ex As Exception
        End Try

        If System.IO.File.Exists(KatalogDocelowy & "\" & NazwaBazy & ".DBF") = False Then
            Throw New Exception("Brak tymczasowej bazy danych " & NazwaBazy & ".DBF w katalogu: " & KatalogDocelowy)
        End If

    End Sub

End Class
