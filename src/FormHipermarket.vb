' Edits and checks the settings used to reach the Hipermarket MySQL database over ODBC. On load
' the form fills its controls from stored parameters through OdczytParam, then checks whether the
' chosen MySQL ODBC driver is registered. Both the test button and OK go through Test, which opens
' a connection built from the current fields and counts rows. OK saves only after Test succeeds:
' it writes every value back through ZapiszParam, logs a summary and closes. Changing the driver
' version runs the registry check again, which shows or hides the download button.
#Region "'Imports"
Imports Microsoft.Win32

#End Region

Public Class FormHipermarket
  ''' <summary>
  ''' Added to the end of each connection key name and used in the error and log texts, so load,
  ''' save and Test all work on the same set of keys.
  ''' </summary>
  Private NazwaProgramuMagKonf As String = "Hipermarket"

  ''' <summary>
  ''' Each group of reads has its own Try, so a bad stored value leaves only the controls in that
  ''' group at their designer values and the rest still load.
  ''' </summary>
  Private Sub FormHipermarket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Icon = My.Resources.IconHiper

    TextAdres.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMagKonf, "")
    TextPort.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Port serwera bazy danych programu " & NazwaProgramuMagKonf, "")
    TextBaza.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu " & NazwaProgramuMagKonf, "")
    TextUser.Text = OdczytParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, "Admin")
    ' The driver is read and saved under the Hipermarket key, the one that DajPolaczenie reads.
    Dim ZapisanySterownik As String = OdczytParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu " & NazwaProgramuMagKonf, "")
    ' The saved value is the full driver name written by ButOK_Click, such as "MySQL ODBC 5.1
    ' Driver", where "5.1" sits at index 11. A missing or unrecognised value falls back to 3.51.
    If ZapisanySterownik.IndexOf("5.1") > 0 Then
      ComboWersjaMysqlOdbc.Text = "5.1"
    Else
      ComboWersjaMysqlOdbc.Text = "3.51"
    End If

    Dim Szyfr As New Szyfrowanie
    Try
      ' The password is stored encrypted by Szyfrowanie. If decryption fails, the field stays
      ' empty and loading goes on.
      TextPass.Text = Szyfr.Decrypt(OdczytParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, ""))
    Catch ex As Exception

    End Try

    Dim TestData As Date
    Try
      ' If parsing fails, TestData keeps Date's default (year 1). Assigning that to the picker
      ' throws, the exception is caught, and the picker keeps its designer date. The default
      ' argument is today's date in the same yyyy-MM-dd format that saving and Test use.
      Date.TryParse(OdczytParam("Konfiguracja połączenia z bazą danych", "Data początkowa", DateTime.Now.ToString("yyyy-MM-dd")), TestData)
      DateTimeDataPocz.Value = TestData
    Catch ex As Exception

    End Try

    Try
      ' These reads use the four-argument overload (section, subgroup, name, default). One failed
      ' CBool skips every assignment after it in this Try block.
      CheckPominWydanieFull.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", "False"))
      CheckPominZwrotFull.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", "False"))
      CheckPominWydaniePromo.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", "False"))
      CheckPominZwrotPromo.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", "False"))

      CheckDodatkoweIdGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", "False"))
      CheckDodatkoweNazwaGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", "True"))
      CheckDodatkoweKodGrupy.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Kod grupy asortymentowej", "False"))
      CheckDodatkoweNazwaTowaru.Checked = True : CheckDodatkoweNazwaTowaru.Enabled = False
      CheckDodatkoweTypTowaru.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", "True"))
      CheckDodatkowePodlagaNaliczaniu.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", "True"))

      CheckOpoznijTrans.Checked = CBool(OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", "False"))
      ' The stored string is converted implicitly to the NumericUpDown's Decimal. A non-numeric
      ' value or one outside the control's range throws, and the exception is caught here.
      NumericOpoznijTrans.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", "30")

    Catch ex As Exception

    End Try


    Try
      ' Any unreadable or out-of-range stored value resets the control to 11, the value
      ' ButOK_Click treats as the usual one.
      NumericIdRap.Value = OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia IdRap", "11")
    Catch ex As Exception
      NumericIdRap.Value = 11
    End Try

    SprawdzSterownik()
  End Sub


  ''' <summary>
  ''' Looks among the drivers registered under ODBCINST.INI in HKLM for an exact name built from the
  ''' combo text, e.g. "MySQL ODBC 3.51 Driver". The label and download button are updated from the
  ''' result. Registry errors are swallowed, and the label keeps its previous text.
  ''' </summary>
  Private Sub SprawdzSterownik()
    Dim DriverKey As RegistryKey
    Try
      DriverKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI", False)
      If DriverKey IsNot Nothing Then
        Dim TestSterownik As Boolean = False
        Dim Wersja As String
        ' The comparison is exact and case-sensitive. A driver registered under another version
        ' string, such as a later 5.x release, counts as missing.
        For Each Wersja In DriverKey.GetSubKeyNames
          If Wersja = "MySQL ODBC " & ComboWersjaMysqlOdbc.Text & " Driver" Then
            TestSterownik = True : Exit For
          End If
        Next
        If TestSterownik Then
          LblSterownik.Text = "Jest sterownik" & vbNewLine & "MySQL ODBC " & ComboWersjaMysqlOdbc.Text & ""
          ButPobierzSterownik.Visible = False
        Else
          LblSterownik.Text = "Brak sterownika"
          ButPobierzSterownik.Visible = True
        End If
        DriverKey.Close()
      Else
        ' Without the ODBCINST.INI key, the form cannot tell whether a driver exists, so it offers
        ' no download.
        LblSterownik.Text = "---"
        ButPobierzSterownik.Visible = False
      End If
    Catch ex As Exception

    End Try
  End Sub


  Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
    Close()
  End Sub


  Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
    ' Test(False) returns True only when the connection works and either there are products or the
    ' user agrees to save anyway. Otherwise nothing is written and the form stays open.
    If Test(False) Then
      If NumericIdRap.Value <> 11 Then
        ' The warning appears only when moving away from a stored 11. If a non-11 value is already
        ' stored, later changes save without asking.
        If OdczytParam("Konfiguracja połączenia z bazą danych", "Wykluczenia IdRap", "11") = "11" Then
          If MessageBox.Show("Typowe ustawienie parametru IdRap to 11" & vbNewLine _
                               & "Zmieniej ten parametr tylko po konsultacji z administratorem systemu" & vbNewLine _
                               & vbNewLine & "Czy na pewno zapisać nowe ustawienia?", "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            Exit Sub
          End If
        End If
      End If
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMagKonf, TextAdres.Text)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Baza danych programu " & NazwaProgramuMagKonf, TextBaza.Text)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Port serwera bazy danych programu " & NazwaProgramuMagKonf, TextPort.Text)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMagKonf, TextUser.Text.Trim)
      ' The full driver name is stored, not just the version, because load looks for "5.1" inside
      ' it and Test rebuilds the same pattern.
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu " & NazwaProgramuMagKonf, "MySQL ODBC " & ComboWersjaMysqlOdbc.Text & " Driver")
      Dim Szyfr As New Szyfrowanie
      Try
        ' If encryption throws, the password key is left as it was, while the other settings are
        ' still saved.
        ZapiszParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMagKonf, Szyfr.Encrypt(TextPass.Text))
      Catch ex As Exception

      End Try

      ' This uses the same yyyy-MM-dd format that Load parses and Test embeds in its SQL date
      ' filter.
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Data początkowa", DateTimeDataPocz.Value.ToString("yyyy-MM-dd"))
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie pełnej", CheckPominWydanieFull.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie pełnej", CheckPominZwrotFull.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj wydanie opakowań w kwocie premiowanej", CheckPominWydaniePromo.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Ignorowanie usług i opakowań zwrotnych", "Pomijaj zwrot opakowań w kwocie premiowanej", CheckPominZwrotPromo.Checked)

      ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Identyfikator grupy asortymentowej", CheckDodatkoweIdGrupy.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa grupy asortymentowej", CheckDodatkoweNazwaGrupy.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Nazwa towaru", CheckDodatkoweNazwaTowaru.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Typ (Towar/Usługa/Opakowanie)", CheckDodatkoweTypTowaru.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Przesyłanie informacji dodatkowych", "Czy podlega rabatowaniu/naliczaniu punktów", CheckDodatkowePodlagaNaliczaniu.Checked)

      ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję", CheckOpoznijTrans.Checked)
      ZapiszParam("Konfiguracja połączenia z bazą danych", "Opóźnij pierwszą transmisję o", NumericOpoznijTrans.Value)

      ZapiszParam("Konfiguracja połączenia z bazą danych", "Wykluczenia IdRap", NumericIdRap.Value)
      ' The log line joins the program name, database name and start date with "|", followed by
      ' one digit per option. For example, all four skip options off and the default extra-info
      ' choices give "0000|01111". Server, user and password are not logged.
      InfoLog("Zapis konfiguracji połączenia z bazą danych programu " & NazwaProgramuMagKonf & "||" & TextBaza.Text & "|" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "|" _
                         & IIf(CheckPominWydanieFull.Checked, "1", "0") & IIf(CheckPominZwrotFull.Checked, "1", "0") & IIf(CheckPominWydaniePromo.Checked, "1", "0") & IIf(CheckPominZwrotPromo.Checked, "1", "0") & "|" _
                         & IIf(CheckDodatkoweIdGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaGrupy.Checked, "1", "0") & IIf(CheckDodatkoweNazwaTowaru.Checked, "1", "0") & IIf(CheckDodatkoweTypTowaru.Checked, "1", "0") & IIf(CheckDodatkowePodlagaNaliczaniu.Checked, "1", "0"))
      ' A failure in OknoGlowne.Ponow is ignored, so the settings already saved stay saved and the
      ' form still closes.
      Try
        OknoGlowne.Ponow()
      Catch ex As Exception

      End Try
      Close()
    End If
  End Sub


  Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click
    ' The result is ignored. With True, Test shows the counts but always returns False.
    Test(True)
  End Sub

  ''' <summary>
  ''' PokazujInformacje chooses between reporting the counts to the user (test button) and deciding
  ''' whether saving may go ahead (OK).
  ''' </summary>
  Private Function Test(ByVal PokazujInformacje As Boolean) As Boolean
    Dim TestCzyWszystkoOK As Boolean = False

    Try
      ' DoEvents lets the "please wait" label paint before Open blocks the UI thread for up to the
      ' 5-second connection timeout.
      LblProszeCzekac.Visible = True
      System.Windows.Forms.Application.DoEvents()
      Dim Conn As System.Data.Odbc.OdbcConnection = New System.Data.Odbc.OdbcConnection()
      Conn.ConnectionTimeout = 5
      ' The connection uses the trimmed field values and the same driver name pattern as
      ' SprawdzSterownik and the saved setting.
      Conn.ConnectionString = "Driver={MySQL ODBC " & ComboWersjaMysqlOdbc.Text & " Driver};Server=" & TextAdres.Text.Trim & ";Port=" & TextPort.Text.Trim & ";Database=" & TextBaza.Text.Trim & ";User=" & TextUser.Text.Trim & ";Password=" & TextPass.Text.Trim & ";Option=3;"
      Conn.Open()

      Dim SQL As New System.Data.Odbc.OdbcCommand
      SQL.CommandTimeout = 10
      SQL.Connection = Conn
      Dim TekstTestu As String = ""

      SQL.CommandText = "SELECT COUNT(*) AS Ile" + vbNewLine _
                      + "FROM Towary" + vbNewLine _
                      + "WHERE blokada = 0" + vbNewLine
      Dim IleTowarow As Integer = CInt(SQL.ExecuteScalar())
      SQL.CommandText = "SELECT COUNT(*) AS Ile" + vbNewLine _
                      + "FROM ParagonyNaglowki" + vbNewLine
      Dim IleParagonow As Integer = CInt(SQL.ExecuteScalar())
      SQL.CommandText = "SELECT COUNT(*) AS Ile" + vbNewLine _
                      + "FROM ParagonyNaglowki" + vbNewLine _
                      + "WHERE dataWystawienia >= '" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "'" + vbNewLine
      Dim IleParagonowPoDacie As Integer = CInt(SQL.ExecuteScalar())
      ' Receipts with a non-empty idKli are counted as receipts with a customer card, over the
      ' same date range as the previous query.
      SQL.CommandText = "SELECT COUNT(*) AS Ile" + vbNewLine _
                      + "FROM ParagonyNaglowki" + vbNewLine _
                      + "WHERE dataWystawienia >= '" & DateTimeDataPocz.Value.ToString("yyyy-MM-dd") & "'" + vbNewLine _
                      + "       AND idKli <> ''" + vbNewLine
      Dim IleParagonowZKlientami As Integer = CInt(SQL.ExecuteScalar())

      Conn.Close()

      LblProszeCzekac.Visible = False
      If PokazujInformacje Then
        MessageBox.Show("Liczba towarów w bazie danych: " & IleTowarow & vbNewLine _
                      & "Liczba wszystkich paragonów w bazie danych: " & IleParagonow & vbNewLine _
                      & "Liczba paragonów po " & DateTimeDataPocz.Value.ToLongDateString & ": " & IleParagonowPoDacie & vbNewLine _
                      & "Liczba paragonów z kartą klienta po " & DateTimeDataPocz.Value.ToLongDateString & ": " & IleParagonowZKlientami & vbNewLine _
                      & TekstTestu & vbNewLine _
                      , "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
        ' An empty product table does not block saving. The user may still confirm the
        ' configuration.
        If IleTowarow > 0 Then
          TestCzyWszystkoOK = True
        Else
          If MessageBox.Show("Brak towarów w podanej bazie danych." & vbNewLine _
                            & "Czy chcesz zapisać aktualną konfigurację?" & vbNewLine _
                            , "Uwaga", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            TestCzyWszystkoOK = True
          End If
        End If
      End If
    Catch ex As Exception
      ' Any connection or query error ends up here and makes Test return False, which stops
      ' ButOK_Click from saving.
      LblProszeCzekac.Visible = False
      MessageBox.Show("Błąd połączenia z bazą programu " & NazwaProgramuMagKonf & vbNewLine & ex.Message, _
                      "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try

    LblProszeCzekac.Visible = False
    Return TestCzyWszystkoOK
  End Function


  Private Sub ButPobierzSterownik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPobierzSterownik.Click
    Dim Link As String = "https://www.downloads.example/bin/mysql-connector-odbc-5.1.12-win32.msi"
    ' The installer address depends on the selected version: 5.1 is the default and 3.51 replaces
    ' it.
    If ComboWersjaMysqlOdbc.Text = "3.51" Then
      Link = "https://www.downloads.example/bin/mysql-connector-odbc-3.51.23-win32.msi"
    End If
    ' On Windows NT 5.x, the address is switched to plain HTTP.
    If Environment.OSVersion.VersionString.StartsWith("Microsoft Windows NT 5") Then
      Link = Link.Replace("https://", "http://")
    End If
    ' The stored "System operacyjny" setting is checked after OS detection, so "Stary Windows"
    ' forces HTTP and "Nowy Windows" forces HTTPS whatever the detected version.
    If OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Stary Windows" Then
      Link = Link.Replace("https://", "http://")
    End If
    If OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Nowy Windows" Then
      Link = Link.Replace("http://", "https://")
    End If
    ' Starting a URL hands it to the system's default handler for that scheme, normally the
    ' browser.
    Diagnostics.Process.Start(Link)
  End Sub

  Private Sub ComboWersjaMysqlOdbc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboWersjaMysqlOdbc.SelectedIndexChanged
    ' Checks the newly chosen version so the label and download button match it.
    SprawdzSterownik()
  End Sub

End Class
