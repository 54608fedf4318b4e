' Edits and saves the settings used to reach the PC-Market database over ODBC, together with the
' rules for which receipts and extra product fields are sent. Load reads each stored value with
' OdczytParam and fills the controls, using a default where nothing is stored. OK first calls
' Test(False), which opens a connection built from the controls and counts products and card
' receipts. Only when Test passes does OK write every value back with ZapiszParam, log a summary
' and ask OknoGlowne to retry through Ponow. The Test button runs the same check, but only to show
' the counts.
Imports System.Data.Odbc

Public Class FormPCMarket

    ''' <summary>
    ''' Appended to most setting names and shown in the connection error, so changing this text
    ''' changes which stored keys are read and written.
    ''' </summary>
    Private NazwaProgramuMagKonf As String = "PC-Market"

    ''' <summary>
    ''' DajPolaczenie builds a Uid/Pwd connection only for this exact text. Any other stored value,
    ''' including the second item of ComboAutoryzacja, gives Trusted_Connection=yes.
    ''' </summary>
    Private Const AutoryzacjaUzytkownik As String = "Użytkownik i hasło"

    Private Sub FormPCMarket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.IconPcm

        ' With nothing stored, these fields start empty.
        TextAdres.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMagKonf, "")
        TextBaza.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu " & NazwaProgramuMagKonf, "")
        TextUser.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, "")

        ' A driver name missing from the list selects the first item, "SQL Server", which every
        ' Windows installation has.
        ComboSterownik.SelectedIndex = Math.Max(0, ComboSterownik.Items.IndexOf(OdczytParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu " & NazwaProgramuMagKonf, "")))

        ' With nothing stored, the default equals AutoryzacjaUzytkownik, so user and password is
        ' selected; any other stored text selects the second item.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Autoryzacja w programie " & NazwaProgramuMagKonf, AutoryzacjaUzytkownik) = AutoryzacjaUzytkownik Then
            ComboAutoryzacja.SelectedIndex = 0
        Else
            ComboAutoryzacja.SelectedIndex = 1
        End If

        Dim Szyfr As New Szyfrowanie
        Try
            ' ButOK_Click stores the password through Szyfrowanie.Encrypt; if Decrypt throws,
            ' TextPass keeps its current text and loading goes on.
            TextPass.Text = Szyfr.Decrypt(OdczytParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, ""))
        Catch ex As Exception
        End Try

        ' Same rule as Wysylaj: while the newer PC-POS key is unset, the older "Rodzaj kas" key
        ' picks exactly one kind; with the newer keys, none ticked means PC-POS.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Stanowiska PC-POS w programie " & NazwaProgramuMagKonf, "") = "" Then
            ' Example: with neither key stored, the default "Stanowiska PC-POS" matches and only
            ' the PC-POS box is ticked.
            If OdczytParam("Konfiguracja połączenia z bazą danych", "Rodzaj kas w programie " & NazwaProgramuMagKonf, "Stanowiska PC-POS") = "Stanowiska PC-POS" Then
                CheckStanowiskaPCPOS.Checked = True
            Else
                CheckKasyFiskalne.Checked = True
            End If
        Else
            ' Only a stored text equal to "True" ticks a box; anything else leaves it unticked.
            CheckStanowiskaPCPOS.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Stanowiska PC-POS w programie " & NazwaProgramuMagKonf, "False") = "True"
            CheckKasyFiskalne.Checked = OdczytParam("Konfiguracja połączenia z bazą danych", "Kasy fiskalne w programie " & NazwaProgramuMagKonf, "False") = "True"
            ' Example: both keys stored as "False" leaves both unticked, so PC-POS is ticked; this
            ' branch never leaves both boxes clear.
            If Not CheckStanowiskaPCPOS.Checked And Not CheckKasyFiskalne.Checked Then CheckStanowiskaPCPOS.Checked = True
        End If
        TextIdUrzadzen.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Identyfikatory urządzeń DrukFisk/PC-POS w programie " & NazwaProgramuMagKonf, "")

        Try
            Dim DataPocz As Date
            ' The default is today in yyyy-MM-dd. If parsing fails, DataPocz stays at
            ' Date.MinValue, which lies below the picker's MinDate, so the assignment throws and
            ' the picker keeps its designer value.
            Date.TryParse(OdczytParam("Konfiguracja połączenia z bazą danych", "Data początkowa", Now.ToString("yyyy-MM-dd")), DataPocz)
            DateTimeDataPocz.Value = DataPocz
        Catch ex As Exception
        End Try

        ' If any read in this block throws, the remaining settings keep their designer values.
        Try
            ' CBool accepts "True" or "False" text; any other stored text throws and ends the
            ' block at this line.
            CheckPominWydanieFull.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", "False"))
            CheckPominZwrotFull.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", "False"))
            CheckPominWydaniePromo.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", "False"))
            CheckPominZwrotPromo.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", "False"))

            CheckDodatkoweIdGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", "False"))
            CheckDodatkoweKodGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "False"))
            CheckDodatkoweNazwaGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", "True"))
            ' The product name is always sent: its box is forced on and locked, yet ButOK_Click
            ' still saves its state.
            CheckDodatkoweNazwaTowaru.Checked = True
            CheckDodatkoweNazwaTowaru.Enabled = False
            CheckDodatkoweTypTowaru.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", "True"))
            CheckDodatkowePodlagaNaliczaniu.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "True"))

            CheckFiltrujKarty.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Filtruj karty wg prefiksu", "False"))
            ' With nothing stored, the first transfer is delayed by default, and the next line
            ' sets the delay to 900.
            CheckOpoznijTrans.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "True"))
            ' The control accepts only 1 to 3600. A stored value outside that range throws here.
            NumericOpoznijTrans.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "900")
        Catch ex As Exception
        End Try

        ' Outside the Try above, so the prefix is read even when that block stops early.
        TextPrefiksKarty.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Prefiks karty klienta", "20")

    End Sub

    ''' <summary>
    ''' Closes without saving; edits made in the form are dropped.
    ''' </summary>
    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Close()
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Nothing is saved, and the form stays open, when the connection fails or there are no
        ' products and the user answers No.
        If Test(False) Then

            ' Server, database and user are trimmed here as they are in Test, so the saved values
            ' match the connection that was tested.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMagKonf, TextAdres.Text.Trim)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Baza danych programu " & NazwaProgramuMagKonf, TextBaza.Text.Trim)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu " & NazwaProgramuMagKonf, ComboSterownik.Text)
            ' The combo text is saved as shown, and Load compares it with AutoryzacjaUzytkownik.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Autoryzacja w programie " & NazwaProgramuMagKonf, ComboAutoryzacja.Text)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, TextUser.Text.Trim)

            Dim Szyfr As New Szyfrowanie
            Try
                ' If Encrypt throws, the value stored earlier is left unchanged and saving
                ' continues.
                ZapiszParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, Szyfr.Encrypt(TextPass.Text))
            Catch ex As Exception
            End Try

            ' Saving both flags fills the newer key, so from then on Load takes its newer branch
            ' instead of reading "Rodzaj kas".
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Stanowiska PC-POS w programie " & NazwaProgramuMagKonf, CheckStanowiskaPCPOS.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Kasy fiskalne w programie " & NazwaProgramuMagKonf, CheckKasyFiskalne.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Identyfikatory urządzeń DrukFisk/PC-POS w programie " & NazwaProgramuMagKonf, TextIdUrzadzen.Text)

            ' Written in the same yyyy-MM-dd form that Load's default uses and that Test passes as
            ' its query parameter.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Data początkowa", DateTimeDataPocz.Value.ToString("yyyy-MM-dd"))
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Filtruj karty wg prefiksu", CheckFiltrujKarty.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Prefiks karty klienta", TextPrefiksKarty.Text)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", CheckPominWydanieFull.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", CheckPominZwrotFull.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", CheckPominWydaniePromo.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", CheckPominZwrotPromo.Checked)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", CheckDodatkoweIdGrupy.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", CheckDodatkoweNazwaGrupy.Checked)
            ' Saved although Load never reads it back, because Load forces this box on.
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa towaru", CheckDodatkoweNazwaTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", CheckDodatkoweTypTowaru.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", CheckDodatkowePodlagaNaliczaniu.Checked)

            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", CheckOpoznijTrans.Checked)
            ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", NumericOpoznijTrans.Value)

            ' The log line has these fields separated by "|": server, database, driver,
            ' authorization, start date, four 1/0 packaging flags, five 1/0 extra-field flags (the
            ' group code is neither saved nor logged: no PC-Market item query selects it), two
            ' 1/0 flags for PC-POS stations and fiscal tills, the device ids, the prefix filter
            ' flag and the prefix. The user and the password are not logged.
            InfoLog("Zapis konfiguracji połączenia z bazą danych programu " & NazwaProgramuMagKonf & "|" & TextAdres.Text.Trim & "|" & TextBaza.Text.Trim & "|" & ComboSterownik.Text & "|" & ComboAutoryzacja.Text & "|" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "|" _
                    & IIf(CheckPominWydanieFull.Checked, "1", "0") & IIf(CheckPominZwrotFull.Checked, "1", "0") & IIf(CheckPominWydaniePromo.Checked, "1", "0") & IIf(CheckPominZwrotPromo.Checked, "1", "0") & "|" _
                    & IIf(CheckDodatkoweIdGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaTowaru.Checked, "1", "0") & IIf(CheckDodatkoweTypTowaru.Checked, "1", "0") & IIf(CheckDodatkowePodlagaNaliczaniu.Checked, "1", "0") & "|" _
                    & IIf(CheckStanowiskaPCPOS.Checked, "1", "0") & IIf(CheckKasyFiskalne.Checked, "1", "0") & "|" & TextIdUrzadzen.Text & "|" & IIf(CheckFiltrujKarty.Checked, "1", "0") & "|" & TextPrefiksKarty.Text)

            ' Errors from Ponow are swallowed, so the form still closes once the settings are
            ' stored.
            Try
                OknoGlowne.Ponow()
            Catch ex As Exception
            End Try
            Close()
        End If
    End Sub

    ''' <summary>
    ''' The result is ignored; with True it is always False anyway, so this button never saves.
    ''' </summary>
    Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click
        Test(True)
    End Sub

    ''' <summary>
    ''' With PokazujInformacje True, the counts are shown and the result is always False. With
    ''' False, it returns True only if there are products, or if the user agrees to save without
    ''' any.
    ''' </summary>
    Private Function Test(ByVal PokazujInformacje As Boolean) As Boolean

        ' The result stays False unless one of the two paths further down sets it to True.
        Test = False

        Try

            LblProszeCzekac.Visible = True
            ' Lets the label paint before Open blocks the UI thread.
            Application.DoEvents()

            Dim MojaOdbcConnection As New OdbcConnection
            ' Open gives up after 5 seconds, and each query below after 10, so an unreachable
            ' server soon ends in the warning.
            MojaOdbcConnection.ConnectionTimeout = 5
            ' The same connection string that DajPolaczenie builds from the saved settings.
            If ComboAutoryzacja.Text = AutoryzacjaUzytkownik Then
                ' Example: driver SQL Server, server srv, database db, user u and password p give
                ' Driver={SQL Server};Server=srv;Database=db;Uid=u;Pwd=p;.
                MojaOdbcConnection.ConnectionString = "Driver={" & ComboSterownik.Text & "};Server=" & TextAdres.Text.Trim & ";Database=" & TextBaza.Text.Trim & ";Uid=" & TextUser.Text.Trim & ";Pwd=" & TextPass.Text & ";"
            Else
                MojaOdbcConnection.ConnectionString = "Driver={" & ComboSterownik.Text & "};Server=" & TextAdres.Text.Trim & ";Database=" & TextBaza.Text.Trim & ";Trusted_Connection=yes;"
            End If
            ' A failed Open throws into the Catch, which shows the driver's message and leaves the
            ' result False.
            MojaOdbcConnection.Open()

            Dim MyOdbcCommand As New OdbcCommand
            MyOdbcCommand.CommandTimeout = 10
            MyOdbcCommand.Connection = MojaOdbcConnection

            ' The first query has no placeholder and runs before the parameter is added.
            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf _
                                     & "FROM Towar" & vbCrLf
            ' This product count is what decides the return value when called from OK.
            Dim IleTowarow As Integer = CInt(MyOdbcCommand.ExecuteScalar())

            ' Both receipt queries below take the start date as their only parameter, in the
            ' yyyy-MM-dd text that Wysylaj compares with.
            MyOdbcCommand.Parameters.Add("DataPocz", OdbcType.VarChar, 10).Value = DateTimeDataPocz.Value.ToString("yyyy-MM-dd")

            ' Receipts on PC-POS stations carry the card number in TekstDok, as in Wysylaj.
            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf _
                                     & "FROM Dok AS d" & vbCrLf _
                                     & "INNER JOIN TekstDok AS t ON d.DokId = t.DokId AND t.Znaczenie IN (33, 28)" & vbCrLf _
                                     & "WHERE d.TypDok = 21" & vbCrLf _
                                     & "  AND d.Aktywny = 1" & vbCrLf _
                                     & "  AND d.Data >= ?" & vbCrLf
            ' Counts active documents of TypDok 21 dated on or after the start date that have a
            ' TekstDok row with Znaczenie 33 or 28.
            Dim IlePCPOS As Integer = CInt(MyOdbcCommand.ExecuteScalar())

            ' Parameters still holds DataPocz, so this query reuses it for its single ?
            ' placeholder. It counts active receipts with at least one item and a non-empty card
            ' code.
            MyOdbcCommand.CommandText = "SELECT COUNT(*) AS Ile" & vbCrLf _
                                     & "FROM Paragon" & vbCrLf _
                                     & "WHERE Aktywny = 1" & vbCrLf _
                                     & "  AND IloscPoz > 0" & vbCrLf _
                                     & "  AND KodKarty <> ''" & vbCrLf _
                                     & "  AND DataCzas >= ?" & vbCrLf
            Dim IleKasy As Integer = CInt(MyOdbcCommand.ExecuteScalar())

            MojaOdbcConnection.Close()

            LblProszeCzekac.Visible = False

            ' In show mode none of the branches below runs, so the result stays False.
            If PokazujInformacje Then
                MessageBox.Show("Liczba towarów w bazie danych: " & IleTowarow & vbCrLf _
                              & "Liczba paragonów z kartą klienta na stanowiskach PC-POS po " & DateTimeDataPocz.Value.ToLongDateString & ": " & IlePCPOS & vbCrLf _
                              & "Liczba paragonów z kartą klienta na kasach fiskalnych po " & DateTimeDataPocz.Value.ToLongDateString & ": " & IleKasy & vbCrLf, _
                                "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf IleTowarow > 0 Then
                Test = True
            ElseIf MessageBox.Show("Brak towarów w podanej bazie danych." & vbCrLf & _
                                   "Czy chcesz zapisać aktualną konfigurację?" & vbCrLf, "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Test = True
            End If

        Catch ExTest As Exception
            LblProszeCzekac.Visible = False
            MessageBox.Show("Błąd połączenia z bazą programu " & NazwaProgramuMagKonf & vbCrLf & ExTest.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' Runs after both the success path and the Catch, so the waiting label is hidden whatever
        ' happened.
        LblProszeCzekac.Visible = False

    End Function

    Private Sub TimerStartu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        ' Disabling the timer first makes this run only once per enable, bringing the form to the
        ' front after it opens.
        TimerStartu.Enabled = False
        Activate()
        BringToFront()
    End Sub

End Class
