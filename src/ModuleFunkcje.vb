' Shared helpers for the whole application: process-wide flags and counters, a per-user registry
' store for settings, ODBC connection setup, daily log files, symmetric string encryption, cleanup
' of typed ID lists, and e-mail error notices. Settings live in a registry tree keyed by NazwaApl.
' OdczytParam falls back to the NazwaStarejApl tree only when the new group key is missing, while
' every write and delete touches only the new tree. DajPolaczenie and WyslijEmail read their
' settings through OdczytParam and decrypt stored passwords. WyslijEmail also reads the error
' counters and the scheduler flag, and stores a per-type "last sent" timestamp through
' ZapiszParam. NazwaProgramuMag must be set before DajPolaczenie or Maz2Win is called, because
' both branch on it.
Imports Microsoft.Win32
Imports System.Data.Odbc
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Security.Cryptography

Module ModuleFunkcje
    Friend NazwaApl As String = "CALVINEX Transfer"                         'Nazwa aplikacji; zmiana tej nazwy spowodowuje zmianę scieżki do klucza w rejestrze (HKEY_USERS\Software\PELRIMEX\NazwaApl\)
    Friend NazwaStarejApl As String = "MR Transfer"                   'Nazwa starej aplikacji przed zmianą nazwy - wartość używana do odczytu parametrów z wartością domyślną i kolejnością szukania(najpierw w drzewie w rejestrze dla nowej nazwy aplikacji dla wartości domyślnych brak w drzewie rejestru dla nowej nazwy, sprawdzenie typu aplikacji)
    Friend NazwaProgramuMag As String                   'Nazwa programu magazynowego, do tej aplikacji będzie wysyłane
    Friend Dzialaj As Boolean                           'Zmienna w postaci True/False - informująca, czy aplikacja wewnetrzne dodatki itp mogą nadal działać (np. gdy program ma się automatycznie zamknąć)
    Friend Zamykaj As Boolean                           'Zmienna w postaci True/False - True informuje ze aplikacja została zlecona do zamknięcia - powstał wyjątek dot. zamykania
    Friend OknoGlowne As FormMain                       'Kontrolka forma głównego
    ''' <summary>
    ''' Evaluated once, when the module is first touched. It is the last-write time of the running
    ''' assembly file, not the time of any build step.
    ''' </summary>
    Friend DataProdukcji As DateTime = IO.File.GetLastWriteTime(Reflection.Assembly.GetExecutingAssembly.Location)                  'Data ostatniej produkcji, wykorzystane w programach bez licencjonowania produkcyjności 
    ''' <summary>
    ''' Running total kept by CzasPonawLic. Nothing in this module resets it, so it only grows for
    ''' the life of the process.
    ''' </summary>
    Friend WartoscCzasuPonawianiaLicencji As Int32
    ''' <summary>
    ''' Compared for exact equality with the configured threshold in WyslijEmail, so a
    ''' database-error notice can fire only on the call where this counter equals that threshold.
    ''' </summary>
    Friend LiczBladBazy As Int32
    ''' <summary>
    ''' Used the same way as LiczBladBazy, but for the connection-error notice type that reads this
    ''' counter.
    ''' </summary>
    Friend LiczBladProfitCard As Int32
    Friend DataLicznikow As DateTime                    'Data naliczania licznikow do sprawdzania blednej lub powolnej produkcji
    ''' <summary>
    ''' When True, WyslijEmail skips the error-count threshold for the two connection-error types,
    ''' so the first error in a scheduled run can already send a notice.
    ''' </summary>
    Friend PracaZharmonogramuCMD As Boolean             'Czy uruchomione z harmonogramu - dla powiadomienia email
    'Interfejs odpowiadający na przerwanie z klawiatury. Klawisze Ctrl+c powodują zakończenie aplikacji. Ta funkcja pomaga obsłużyć to zdarzenie i wyczyścić aplikację.
    Public Sub AkcjaCancelKeyPress(ByVal sender As Object, ByVal args As ConsoleCancelEventArgs)
        ' Setting Cancel stops the runtime from ending the process at once. Shutdown is left to
        ' whatever code watches Dzialaj and Zamykaj.
        args.Cancel = True
        Dzialaj = False
        Zamykaj = True
    End Sub
    'Funkcja zwraca zainicjowaną klase polaczenia odbc z wykorzystaniem parametrów z rejestru, jeżeli probuje polaczyc sie to rzuca wyjatkiem z powodu nie udanego polaczenia 
    Public Function DajPolaczenie() As OdbcConnection
        Dim Drv As String                           'Sterownik bazy danych
        Dim Srv As String                           'Host bazy danych
        Dim Db As String                            'Nazwa bazy danych
        Dim Uid As String                           'Użytkownik bazy danych
        Dim Pwd As String                           'Hasło dostępu do bazy danych
        Dim Autoryzacja As String
        Dim Bdf As String                           'Ścieszka do bazy danych
        Dim TrueBdf As String                       'Prawdziwa sciezka do bazy danych
        Dim TrueBdx As String                       'Prawdziwa sciezka do bazy danych
        Dim Port As String                          'Port serwer baz danych
        Dim Polaczenie As OdbcConnection = Nothing       ' do zlaczenia z baza danych
        ' Every setting is read from the same group, with the value name built from
        ' NazwaProgramuMag. Each warehouse program therefore keeps its own set of values side by
        ' side in the registry.
        TrueBdf = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizację bazy danych programu " & NazwaProgramuMag, "")
        TrueBdx = OdczytParam("Konfiguracja połączenia z bazą danych", "Lokalizacja baz danych programu " & NazwaProgramuMag, "")
        ' A fixed folder under the user's temp directory. Only the DBF branch below uses it as its
        ' data source.
        Bdf = System.IO.Path.GetTempPath() & "CALVINEX Transfer\Kopia Baz\"
        Autoryzacja = OdczytParam("Konfiguracja połączenia z bazą danych", "Autoryzacja w programie " & NazwaProgramuMag, "")
        Srv = OdczytParam("Konfiguracja połączenia z bazą danych", "Serwer bazy danych programu " & NazwaProgramuMag, "")
        Db = OdczytParam("Konfiguracja połączenia z bazą danych", "Baza danych programu " & NazwaProgramuMag, "")
        Port = OdczytParam("Konfiguracja połączenia z bazą danych", "Port serwera bazy danych programu " & NazwaProgramuMag, "")
        Drv = OdczytParam("Konfiguracja połączenia z bazą danych", "Sterownik bazy danych programu " & NazwaProgramuMag, "")
        Uid = OdczytParam("Konfiguracja połączenia z bazą danych", "Użytkownik dostępu do bazy danych programu " & NazwaProgramuMag, "")
        ' Starts empty so that a failed decrypt (caught and ignored below) leaves an empty
        ' password instead of an unassigned one.
        Pwd = ""
        Dim ObiektSzyfrujacy As New Szyfrowanie

        Try
            Pwd = ObiektSzyfrujacy.Decrypt(OdczytParam("Konfiguracja połączenia z bazą danych", "Hasło dostępu do bazy danych programu " & NazwaProgramuMag, ""))
        Catch ex As Exception

        End Try
        Try
            Polaczenie = New OdbcConnection
            ' In seconds. It limits only how long Open waits; command timeouts are set separately.
            Polaczenie.ConnectionTimeout = 7

            ' The exact value of NazwaProgramuMag picks the connection-string format. Each branch
            ' uses only the settings that its driver needs.
            If NazwaProgramuMag = "KC-Firma" Then
                Polaczenie.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & TrueBdf & ";Uid=" & Uid & ";Pwd=" & Pwd & ";"

            ElseIf NazwaProgramuMag = "PC-Market" Then
                ' Only this exact stored text selects user/password login. Any other value,
                ' including an empty one, falls through to integrated Windows authentication.
                If Autoryzacja = "Użytkownik i hasło" Then
                    Polaczenie.ConnectionString = "Driver={" & Drv & "};Server=" & Srv & ";Database=" & Db & ";Uid=" & Uid & ";Pwd=" & Pwd & ";"
                Else
                    Polaczenie.ConnectionString = "Driver={" & Drv & "};Server=" & Srv & ";Database=" & Db & ";Trusted_Connection=yes;"
                End If
            ElseIf NazwaProgramuMag = "Hipermarket" Then
                Polaczenie.ConnectionString = "Driver={" & Drv & "};Server=" & Srv
                ' The port is added only when one is stored, so an empty setting leaves the
                ' driver's default port in effect.
                If Port <> "" Then
                    Polaczenie.ConnectionString &= ";Port=" & Port
                End If
                Polaczenie.ConnectionString &= ";Database=" & Db & ";User=" & Uid & ";Password=" & Pwd & ";Option=3;"
            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                Polaczenie.ConnectionString = "Driver={Microsoft Visual FoxPro Driver};SourceType=DBF;SourceDB=" & Bdf & ";Exclusive=No;Collate=Machine;NULL=NO;DELETED=NO;BACKGROUNDFETCH=NO;"
            End If

            Polaczenie.Open()
            ' Runs on the open connection so that later date literals on this connection are read
            ' as year-month-day. A failure here is ignored and the connection is still returned.
            If NazwaProgramuMag = "PC-Market" Then
                Dim cmdCheck As New OdbcCommand
                cmdCheck.CommandTimeout = 10
                cmdCheck.Connection = Polaczenie
                cmdCheck.CommandText = "SET DATEFORMAT 'ymd'"
                Try
                    cmdCheck.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            End If
        Catch bladPolaczeniaDoBazy As Exception
            ' The caller therefore gets either an open connection or the exception, never a
            ' half-built object. The caller owns the returned connection and must close it.
            Polaczenie = Nothing
            Throw bladPolaczeniaDoBazy
        End Try

        Return Polaczenie
    End Function
    'Funkcja do zapisu parametow do rejestru, jesli niepowodzenie to rzuca wyjatkiem , MAX 32 znaki - nie sprawdza wielkości!
    Friend Sub ZapiszParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey creates any missing part of the path, so a first write to a new group
            ' succeeds. The value is stored as a registry string.
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            SubKey.SetValue(NazwaParam, WartoscParam)
        Catch bladZapisuParam As Exception
            Throw bladZapisuParam
        End Try
    End Sub

    'Funkcja do zapisu parametrow do rejestru, jesli niepowodzenie to rzuca wyjatkiem , MAX 32 znaki - nie sprawdza wielkości!
    Friend Sub ZapiszParam(ByVal Grupa As String, ByVal PodGrupa As String, ByVal NazwaParam As String, ByVal WartoscParam As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            ' Same as the two-level overload, but one level deeper: NazwaApl\Grupa\PodGrupa.
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa & "\" & PodGrupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            SubKey.SetValue(NazwaParam, WartoscParam)
        Catch bladZapisuParam As Exception
            Throw bladZapisuParam
        End Try
    End Sub
    'Funkcja do odczytu parametrow z rejestru, jesli niepowodzenie to rzuca wyjatkiem
    Friend Function OdczytParam(ByVal Grupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Dim sTmp As String
        Dim ParamKey As Microsoft.Win32.RegistryKey
        Try
            ' Opened read-only. Nothing is created, so a missing group yields Nothing instead of
            ' an exception.
            ParamKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa, False)
            ' The old tree is consulted only when the whole group key is absent under the new
            ' name. If the new group exists but lacks this value, the default is returned even if
            ' the old tree still holds it.
            If ParamKey Is Nothing Then
                Dim StaryParamKey As Microsoft.Win32.RegistryKey
                StaryParamKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaStarejApl & "\" & Grupa, False)  'Odczyyt z wartoscia domyslna, ale nadpisana w rejestrzez poprzedniej nazwy aplikacji
                If StaryParamKey Is Nothing Then
                    Return WartoscDomyslna
                End If
                ' GetValue returns WartoscDomyslna when the value name is missing. CStr turns any
                ' stored type into a string.
                sTmp = CStr(StaryParamKey.GetValue(NazwaParam, WartoscDomyslna))
                StaryParamKey.Close()
                Return sTmp
            End If
            sTmp = CStr(ParamKey.GetValue(NazwaParam, WartoscDomyslna))
            ' Closed after reading: under Mono a key left open keeps its folder's handler, and a group
            ' deleted and written again afterwards (UsunGrupeParam, ZapiszParam) is lost with it.
            ParamKey.Close()
            Return sTmp
        Catch bladOdczytuParam As Exception
            Throw bladOdczytuParam
        End Try
    End Function
    'Funkcja do odczytu parametrow z rejestru, jesli niepowodzenie to rzuca wyjatkiem
    Friend Function OdczytParam(ByVal Grupa As String, ByVal PodGrupa As String, ByVal NazwaParam As String, ByVal WartoscDomyslna As String) As String
        Dim sTmp As String
        Dim ParamKey As Microsoft.Win32.RegistryKey
        Dim StaryParamKey As Microsoft.Win32.RegistryKey
        Try
            ' Same lookup order as the two-level overload, applied to the path Grupa\PodGrupa.
            ParamKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa & "\" & PodGrupa, False)
            If ParamKey Is Nothing Then
                StaryParamKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaStarejApl & "\" & Grupa & "\" & PodGrupa, False)  'Odczyyt z wartoscia domyslna, ale nadpisana w rejestrzez poprzedniej nazwy aplikacji
                If StaryParamKey Is Nothing Then
                    Return WartoscDomyslna
                End If
                sTmp = CStr(StaryParamKey.GetValue(NazwaParam, WartoscDomyslna))
                StaryParamKey.Close()
                Return sTmp
            End If
            sTmp = CStr(ParamKey.GetValue(NazwaParam, WartoscDomyslna))
            ' Closed after reading: under Mono a key left open keeps its folder's handler, and a group
            ' deleted and written again afterwards (UsunGrupeParam, ZapiszParam) is lost with it.
            ParamKey.Close()
            Return sTmp
        Catch bladOdczytuParam As Exception
            Throw bladOdczytuParam
        End Try
    End Function
    'Zwraca nazwy kluczy
    Friend Function OdczytListyParam(ByVal Grupa As String) As String()
        Dim KeyParam As Microsoft.Win32.RegistryKey
        Dim Lista() As String = Nothing

        Try
            ' Unlike OdczytParam, this has no fallback to the old application tree.
            KeyParam = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa, False)
            ' When the group key does not exist, Lista stays Nothing, so callers must check for
            ' Nothing before enumerating.
            If Not KeyParam Is Nothing Then
                ' Returns the names of the values inside the group, not its subkeys.
                Lista = KeyParam.GetValueNames()
            End If
        Catch bladWczytania As Exception
            Throw bladWczytania
        End Try
        Return Lista
    End Function
    'Zwraca nazwy kluczy
    Friend Function OdczytListyParam(ByVal Grupa As String, ByVal PodGrupa As String) As String()
        Dim KeyParam As Microsoft.Win32.RegistryKey
        Dim Lista() As String = Nothing

        Try
            ' Lists the value names under Grupa\PodGrupa in the new tree only. It returns Nothing
            ' when that key is absent.
            KeyParam = Registry.CurrentUser.OpenSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa & "\" & PodGrupa, False)
            If Not KeyParam Is Nothing Then
                Lista = KeyParam.GetValueNames()
            End If
        Catch bladWczytania As Exception
            Throw bladWczytania
        End Try
        Return Lista
    End Function
    'Funkcja do usuniecia parametrow z rejestru; wystawia wyjątek jesli nie uda się usunąć wpisu
    Friend Sub UsunParam(ByVal Grupa As String, ByVal NazwaParam As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey is used even for a delete, so a missing group is created rather than
            ' causing an error. It is left behind empty.
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' The False argument makes deleting a value that is not there a no-op instead of an
            ' exception.
            SubKey.DeleteValue(NazwaParam, False)
        Catch bladUsunieciaParametru As Exception
            Throw bladUsunieciaParametru
        End Try
    End Sub
    'Funkcja do usuniecia parametrow z rejestru; wystawia wyjątek jesli nie uda się usunąć wpisu
    Friend Sub UsunParam(ByVal Grupa As String, ByVal PodGrupa As String, ByVal NazwaParam As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            ' Same as the two-level UsunParam, one level deeper. It too can leave an empty
            ' Grupa\PodGrupa key behind.
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa & "\" & PodGrupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            SubKey.DeleteValue(NazwaParam, False)
        Catch bladUsunieciaParametru As Exception
            Throw bladUsunieciaParametru
        End Try
    End Sub
    'Funkcja do usuniecia calej podgrupy parametrów z rejestru; wystawia wyjątek jesli nie uda się usunąć wpisu
    Friend Sub UsunGrupeParam(ByVal Grupa As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            ' Opens or creates the application root key, so that DeleteSubKeyTree can remove one
            ' group beneath it.
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' Removes the group with all its values and nested subgroups. The False argument
            ' ignores a group that does not exist.
            SubKey.DeleteSubKeyTree(Grupa, False)
        Catch bladUsunieciaParametru As Exception
            Throw bladUsunieciaParametru
        End Try
    End Sub
    'Funkcja do usuniecia calej podgrupy parametrów z rejestru; wystawia wyjątek jesli nie uda się usunąć wpisu
    Friend Sub UsunGrupeParam(ByVal Grupa As String, ByVal PodGrupa As String)
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            SubKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\PELRIMEX\" & NazwaApl & "\" & Grupa, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' Removes only PodGrupa and everything under it. Other subgroups of Grupa and Grupa's
            ' own values stay.
            SubKey.DeleteSubKeyTree(PodGrupa, False)
        Catch bladUsunieciaParametru As Exception
            Throw bladUsunieciaParametru
        End Try
    End Sub
    'Funkcja do obliczania hashy MD5 w zaleznosci od tresci, zwraca w 16-kowe MD5
    Public Function MD5Hash(ByVal Tresc As String) As String
        'Utworzyc obiekt MD5
        Using MD5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            ' The text is hashed as UTF-8 bytes, so the same string always yields the same digest.
            Dim wBuf() As Byte = MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Tresc))
            Dim sBuf As New System.Text.StringBuilder
            For i As Integer = 0 To wBuf.Length - 1
                ' Each of the 16 digest bytes becomes two uppercase hex digits, for example 10
                ' becomes "0A". The result is 32 characters long.
                sBuf.Append(wBuf(i).ToString("X2"))
            Next
            ' Lowercased at the end, so callers comparing digests get lowercase hex.
            Return sBuf.ToString.ToLower()
        End Using
    End Function
    'Funkcja do logowania błędów - jesli nie ma katalogu docelowego to sam go utworzy
    Friend Sub ErrLog(ByVal Tresc As String)
        Dim NazwaPliku As String
        ' One file per calendar day, so entries written after midnight start a new file.
        NazwaPliku = System.Windows.Forms.Application.LocalUserAppDataPath & "\ErrLog_" & Now.ToString("yyyy-MM-dd") & ".log"
        Dim Linia As String = Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " - "

        Try
            ' Append mode creates the file if missing and always writes at the end. FileShare.Read
            ' lets the log be viewed while it is being written.
            Dim Plik As New IO.FileStream(NazwaPliku, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Read)  ' otworzyc plik 
            Dim Dane() As Byte = System.Text.Encoding.UTF8.GetBytes(Linia & Tresc & vbCrLf)     'przekonwertowanie na bajty
            Plik.Write(Dane, 0, Dane.Length)                                                    'zapisanie do pliku
            Plik.Close()                                                                        'zamknac plik
        Catch ex As Exception

        End Try
    End Sub
    'Funkcja do logowania informacji - jesli nie ma katalogu docelowego to sam go utworzy
    Friend Sub InfoLog(ByVal Tresc As String)
        Dim NazwaPliku As String
        ' Same daily naming as ErrLog, with a separate prefix, so information and error entries go
        ' to different files.
        NazwaPliku = System.Windows.Forms.Application.LocalUserAppDataPath & "\InfoLog_" & Now.ToString("yyyy-MM-dd") & ".log"
        Dim Linia As String = Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " - "

        Try
            Dim Plik As New IO.FileStream(NazwaPliku, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.Read)  ' otworzyc plik 
            Dim Dane() As Byte = System.Text.Encoding.UTF8.GetBytes(Linia & Tresc & vbCrLf)     'przekonwertowanie na bajty
            Plik.Write(Dane, 0, Dane.Length)                                                    'zapisanie do pliku
            Plik.Close()                                                                        'zamknac plik
        Catch ex As Exception

        End Try
    End Sub
    'Wylicza czas do ponowienia licencji 
    Public Function CzasPonawLic() As Int32
        ' Each call adds 20 to the shared total and returns it. Starting from 0, successive calls
        ' return 20, 40, 60 and so on.
        WartoscCzasuPonawianiaLicencji += 20
        Return WartoscCzasuPonawianiaLicencji
    End Function
    'Funkcja do tłumaczenia z maza na windowsa
    Public Function Maz2Win(ByVal Tresc As String) As String
        Dim Nazwa As String = ""
        Dim iLewy As Integer
        Dim ster As Byte
        Dim sterW As Integer
        Dim Czesc As String

        ' Conversion is done only for the one warehouse program named here. For every other
        ' program the text is returned unchanged.
        If NazwaProgramuMag = "Hipermarket" Then
            For iLewy = 1 To Len(Tresc)
                ' Each character is tested by two codes: its code in the system's ANSI code page
                ' (Asc) and its UTF-16 code (AscW). Either one can trigger a match.
                ster = CByte(Asc(Mid(Tresc, iLewy, 1)))
                sterW = AscW(Mid(Tresc, iLewy, 1))
                ' A matched character is replaced by the byte given in the table. For example, a
                ' character whose code is 134 is emitted as Chr(185). Unmatched characters keep
                ' their ANSI byte.
                If ster = 134 Or sterW = 134 Then
                    ster = 185
                ElseIf ster = 141 Or sterW = 141 Then
                    ster = 230
                ElseIf ster = 145 Or sterW = 145 Then
                    ster = 234
                ElseIf ster = 146 Or sterW = 146 Then
                    ster = 179
                ElseIf ster = 164 Or sterW = 164 Then
                    ster = 241
                ElseIf ster = 162 Or sterW = 162 Then
                    ster = 243
                ElseIf ster = 158 Or sterW = 158 Then
                    ster = 156
                ElseIf ster = 166 Or sterW = 166 Then
                    ster = 159
                ElseIf ster = 167 Or sterW = 167 Then
                    ster = 191
                ElseIf ster = 143 Or sterW = 143 Then
                    ster = 165
                ElseIf ster = 149 Or sterW = 149 Then
                    ster = 198
                ElseIf ster = 144 Or sterW = 144 Then
                    ster = 202
                ElseIf ster = 156 Or sterW = 339 Then
                    ster = 163
                ElseIf ster = 165 Or sterW = 165 Then
                    ster = 209
                ElseIf ster = 163 Or sterW = 163 Then
                    ster = 211
                ElseIf ster = 152 Or sterW = 732 Then
                    ster = 140
                ElseIf ster = 160 Or sterW = 160 Then
                    ster = 143
                ElseIf ster = 161 Or sterW = 161 Then
                    ster = 175
                End If
                ' Chr turns the byte back into a character through the current ANSI code page, so
                ' the result depends on the system's locale settings.
                Czesc = Chr(ster)
                Nazwa = Nazwa & Czesc
            Next
        Else
            Nazwa = Tresc
        End If
        Return Nazwa
    End Function
    'Wycinanie z ciągu same liczby oddzielone przecinkami; puste teksty na czyste (dla tych co wpisywali tego co nie trzeba)
    Friend Function NumeryczneId(ByVal Tekst As String) As String
        Dim Wynik As String
        Dim TablicaId() As String
        Dim dotychczasoweId As String
        Try
            dotychczasoweId = ""
            ' The separators and the connector words are all turned into commas before splitting.
            ' The single letter replacement runs before the longer words and also breaks up any
            ' token containing that letter. For example, "1 i 2; 3x" becomes the tokens 1, 2 and
            ' 3x.
            TablicaId = Tekst.Trim().ToLower.Replace(" ", ",").Replace(";", ",").Replace(".", ",").Replace("+", ",").Replace("i", ",").Replace("oraz", ",").Replace("or", ",").Replace("and", ",").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            For Each idw As String In TablicaId
                ' Tokens that fail IsNumeric are dropped silently. In the example above "3x" is
                ' lost and the result is "1, 2".
                If IsNumeric(idw.Trim()) Then
                    dotychczasoweId &= ", " & idw.Trim()
                End If
            Next
            If dotychczasoweId = "" Then
                Wynik = dotychczasoweId
            Else
                ' Each kept ID was prefixed with ", ", so removing the first character and
                ' trimming strips the leading separator.
                Wynik = dotychczasoweId.Substring(1).Trim()
            End If
        Catch ex As Exception
            ' Any failure, including a Nothing argument, gives an empty result instead of an
            ' exception.
            Wynik = ""
        End Try
        Return Wynik
    End Function
    'Wycinanie z ciągu same liczby oddzielone przecinkami, pojedyncze uzupełnione do dwóch cyfr i ujęte w apostrofy
    Friend Function DwucyfroweTextoweId(ByVal Tekst As String) As String
        Dim Wynik As String
        Dim TablicaId() As String
        Dim dotychczasoweId As String
        Try
            dotychczasoweId = ""
            ' Splits the input exactly like NumeryczneId, so both functions accept the same
            ' separators.
            TablicaId = Tekst.Trim().ToLower.Replace(" ", ",").Replace(";", ",").Replace(".", ",").Replace("+", ",").Replace("i", ",").Replace("oraz", ",").Replace("or", ",").Replace("and", ",").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            For Each idw As String In TablicaId
                If IsNumeric(idw.Trim()) Then
                    ' Right of "0" plus the token pads one digit to two and keeps only the last
                    ' two characters of longer tokens. So 5 gives '05', 12 gives '12' and 123
                    ' gives '23'. Each ID is wrapped in apostrophes.
                    dotychczasoweId &= ", '" & Right("0" & idw.Trim(), 2) & "'"
                End If
            Next
            If dotychczasoweId = "" Then
                Wynik = dotychczasoweId
            Else
                ' Removes the leading comma, giving a list like "'05', '12'".
                Wynik = dotychczasoweId.Substring(1).Trim()
            End If
        Catch ex As Exception
            Wynik = ""
        End Try
        Return Wynik
    End Function
    'Funkcja do szyfrowania przekazanego parametru
    Friend Function Zaszyfruj(ByVal Tekst As String) As String
        Dim Szyfrowanie As RijndaelManaged
        Dim Szyfrowanie_Opcje As ICryptoTransform
        Dim TekstPoSzyfrowaniu() As Byte
        Dim TekstWejsciowy() As Byte
        Dim Wynik As String
        Try
            ' Zaszyfruj and Odszyfruj must keep the same mode, padding, sizes, key and IV.
            ' Changing any one of them makes previously stored values impossible to decrypt.
            Szyfrowanie = New RijndaelManaged()
            Szyfrowanie.Mode = CipherMode.CBC
            ' With zero padding, the plaintext is filled with zero bytes up to a 16-byte boundary.
            ' Odszyfruj strips them again afterwards.
            Szyfrowanie.Padding = PaddingMode.Zeros
            Szyfrowanie.KeySize = 128
            Szyfrowanie.BlockSize = 128
            Szyfrowanie.Key = System.Text.Encoding.ASCII.GetBytes("PLACEHOLDER_KEY1")
            Szyfrowanie.IV = System.Text.Encoding.ASCII.GetBytes("PLACEHOLDER_IV01")
            Szyfrowanie_Opcje = Szyfrowanie.CreateEncryptor()
            TekstWejsciowy = System.Text.Encoding.UTF8.GetBytes(Tekst)
            TekstPoSzyfrowaniu = Szyfrowanie_Opcje.TransformFinalBlock(TekstWejsciowy, 0, TekstWejsciowy.Length)
            ' Base64 makes the binary ciphertext safe to store as a registry string.
            Wynik = Convert.ToBase64String(TekstPoSzyfrowaniu)
        Catch ex As Exception
            Throw ex
        End Try
        Return Wynik
    End Function
    'Funkcja do odszyfrowania przekazanego parametru
    Friend Function Odszyfruj(ByVal Tekst As String) As String
        Dim Szyfrowanie As RijndaelManaged
        Dim Szyfrowanie_Opcje As ICryptoTransform
        Dim TekstWejsciowy() As Byte
        Dim TekstPoOdszyfrowaniu() As Byte
        Dim TekstPoOdszyfrowaniuBezZerPadding() As Byte
        Dim IndeksPierwszegoZOdKonca As Integer
        Dim Wynik As String
        Try
            Szyfrowanie = New RijndaelManaged()
            Szyfrowanie.Mode = CipherMode.CBC
            Szyfrowanie.Padding = PaddingMode.Zeros
            Szyfrowanie.KeySize = 128
            Szyfrowanie.BlockSize = 128
            Szyfrowanie.Key = System.Text.Encoding.ASCII.GetBytes("PLACEHOLDER_KEY1")
            Szyfrowanie.IV = System.Text.Encoding.ASCII.GetBytes("PLACEHOLDER_IV01")
            Szyfrowanie_Opcje = Szyfrowanie.CreateDecryptor()
            ' Input that is not valid Base64 throws here. The exception is rethrown to the caller,
            ' as WyslijEmail's password read expects.
            TekstWejsciowy = Convert.FromBase64String(Tekst)
            TekstPoOdszyfrowaniu = Szyfrowanie_Opcje.TransformFinalBlock(TekstWejsciowy, 0, TekstWejsciowy.Length)
            IndeksPierwszegoZOdKonca = TekstPoOdszyfrowaniu.Length - 1
            ' Scans back from the end for the last non-zero byte to undo the zero padding. For
            ' example, "abc" decrypts to 16 bytes, the last non-zero one is at index 2, and the
            ' copy keeps 3 bytes.
            For iii As Integer = TekstPoOdszyfrowaniu.Length - 1 To 0 Step -1
                If TekstPoOdszyfrowaniu(iii) <> 0 Then
                    IndeksPierwszegoZOdKonca = iii
                    Exit For
                End If
            Next
            ' ReDim takes an upper bound, so the array gets IndeksPierwszegoZOdKonca + 1 elements.
            ' An empty decrypted buffer leaves the index at -1 and produces an empty array.
            ReDim TekstPoOdszyfrowaniuBezZerPadding(IndeksPierwszegoZOdKonca)
            Array.Copy(TekstPoOdszyfrowaniu, TekstPoOdszyfrowaniuBezZerPadding, TekstPoOdszyfrowaniuBezZerPadding.Length)
            Wynik = System.Text.Encoding.UTF8.GetString(TekstPoOdszyfrowaniuBezZerPadding)
        Catch ex As Exception
            Throw ex
        End Try
        Return Wynik
    End Function
    ''' <summary>
    ''' Each member selects, in WyslijEmail, one registry switch that enables the notice and one
    ''' "email sent" value that limits it to one send per day.
    ''' </summary>
    Friend Enum TypPowiadomieniaEmail
        BladPolaczeniaZbaza = 1
        BladPoberaniaLicencji = 2
        BliskiKoniecLicencji = 3
        BrakLicencji = 4
        BladPolaczeniaProfitCard = 5
        BlokujacaOdpowiedzProfitCard = 6
        NiePrzybywaParagonow = 7
        BrakKonfiguracji = 8
        BledyInne = 9
    End Enum
    'Funkcja do wysyłania informacji o błędach na adresy e-mail
    Friend Sub WyslijEmail(ByVal Tresc As String, ByRef Blad As Exception, ByVal Typ As TypPowiadomieniaEmail)
        Dim AdresyEmail As String
        Dim SmtpHost As String
        Dim SmtpPort As String
        Dim SmtpUzytkownik As String
        Dim SmtpHaslo As String
        Dim SmtpPrzedstawiajace As String
        Dim TrescBledu As String
        Dim MogeWyslac As Boolean
        Dim NazwaFirmy As String
        Dim AdresFirmy As String
        Dim NazwaSklepu As String
        Dim AdresSklepu As String
        Dim TelefonSklepu As String
        Dim EmailSklepu As String

        Try
            ' All notification settings come from a single registry group. The SMTP port defaults
            ' to 25 when none is stored.
            AdresyEmail = OdczytParam("Raportowanie błędów przez e-mail", "Adresy email", "")
            SmtpHost = OdczytParam("Raportowanie błędów przez e-mail", "Adres serwera SMTP", "")
            SmtpPort = OdczytParam("Raportowanie błędów przez e-mail", "Port serwera SMTP", "25")
            SmtpUzytkownik = OdczytParam("Raportowanie błędów przez e-mail", "Nazwa użytkownika", "")
            SmtpPrzedstawiajace = OdczytParam("Raportowanie błędów przez e-mail", "Nazwa wyświetlana", "")
            SmtpHaslo = ""
            Try
                ' A missing or undecryptable password is treated as empty. The guard below then
                ' stops the send.
                SmtpHaslo = Odszyfruj(OdczytParam("Raportowanie błędów przez e-mail", "Hasło użytkownika", ""))
            Catch ex As Exception
                ' Do nothing - brak hasła powiedzmy
            End Try

            ' Line breaks are removed before the emptiness test, so an address list made only of
            ' blank lines counts as empty.
            If SmtpHost.Trim = "" Or SmtpUzytkownik.Trim = "" Or SmtpHaslo.Trim = "" Or AdresyEmail.Replace(vbCr, "").Replace(vbLf, "").Trim() = "" Then
                Exit Sub            'nic nie zapisano do wysłania wiadomości, więc nie ma sensu wgl przetwań
            End If

            MogeWyslac = False
            If Typ = TypPowiadomieniaEmail.BladPolaczeniaZbaza Then
                ' VB's And evaluates every operand. The stored "sent" timestamp is compared by its
                ' date prefix, so one send per day is allowed. The threshold must equal the
                ' counter exactly: with the default 3, only the third error sends, not the second
                ' or fourth. A non-numeric stored threshold makes CDbl throw.
                If OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z bazą danych", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z bazą danych - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) And (CDbl(OdczytParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z bazą danych", "3")) = LiczBladBazy Or PracaZharmonogramuCMD) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BladPoberaniaLicencji Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Błąd pobierania licencji", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Błąd pobierania licencji - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BliskiKoniecLicencji Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Informacja o zbliżającym się końcu licencji", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Informacja o zbliżającym się końcu licencji - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BrakLicencji Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BladPolaczeniaProfitCard Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z serwerem ProfitCard", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Błąd połączenia z serwerem ProfitCard - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) And (CDbl(OdczytParam("Raportowanie błędów przez e-mail", "Ilość błędów połączenia z serwerem ProfitCard", "3")) = LiczBladProfitCard Or PracaZharmonogramuCMD) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BlokujacaOdpowiedzProfitCard Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Blokująca odpowiedź serwera ProfitCard", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Blokująca odpowiedź serwera ProfitCard - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.NiePrzybywaParagonow Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Nie przybywa paragonów", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Nie przybywa paragonów - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BrakKonfiguracji Then
                If OdczytParam("Raportowanie błędów przez e-mail", "Brak konfiguracji", "True") = "True" And Not OdczytParam("Raportowanie błędów przez e-mail", "Brak konfiguracji - email wysłany", "").StartsWith(Now.ToString("yyyy-MM-dd")) Then
                    MogeWyslac = True
                End If
            ElseIf Typ = TypPowiadomieniaEmail.BledyInne Then
                ' Only this type has no once-per-day check, so every call with it sends when the
                ' switch is "True".
                If OdczytParam("Raportowanie błędów przez e-mail", "Błędy inne", "True") = "True" Then
                    MogeWyslac = True
                End If
            End If

            If Not MogeWyslac Then
                Exit Sub
            End If

            Dim WyslanoEmail As Boolean = False

            Dim Odbiorcy() As String = AdresyEmail.Trim().Replace(" ", "").Replace(vbCr, ";").Replace(vbLf, ";").Split({";"}, StringSplitOptions.RemoveEmptyEntries)

            NazwaFirmy = OdczytParam("Dane klienta", "Nazwa firmy", "")
            AdresFirmy = OdczytParam("Dane klienta", "Adres", "")

            NazwaSklepu = OdczytParam("Dane klienta", "Nazwa sklepu", "")
            AdresSklepu = OdczytParam("Dane klienta", "Adres sklepu", "")
            TelefonSklepu = OdczytParam("Dane klienta", "telefon do sklepu", "")
            EmailSklepu = OdczytParam("Dane klienta", "e-mail", "")

            ' Missing customer details are replaced with a visible placeholder, so the message
            ' body always contains every labelled field.
            If NazwaFirmy = "" Then
                NazwaFirmy = "(nie wprowadzona)"
            End If
            If AdresFirmy = "" Then
                AdresFirmy = "(nie wprowadzony)"
            End If
            If NazwaSklepu = "" Then
                NazwaSklepu = "(nie wprowadzona)"
            End If
            If AdresSklepu = "" Then
                AdresSklepu = "(nie wprowadzony)"
            End If
            If TelefonSklepu = "" Then
                TelefonSklepu = "(nie wprowadzony)"
            End If
            If EmailSklepu = "" Then
                EmailSklepu = "(nie wprowadzony)"
            End If

            Dim KlientSmtp As New System.Net.Mail.SmtpClient
            KlientSmtp.Credentials = New System.Net.NetworkCredential(SmtpUzytkownik, SmtpHaslo)
            ' CInt throws on a non-numeric stored port. The outer handler rethrows that to the
            ' caller.
            KlientSmtp.Port = CInt(SmtpPort)
            KlientSmtp.Host = SmtpHost

            TrescBledu = ""
            ' Blad may be Nothing. In that case the body carries only Tresc and the customer
            ' details.
            If Not Blad Is Nothing Then
                TrescBledu = vbCrLf & Blad.Message
            End If
            TrescBledu &= vbCrLf & vbCrLf & "Nazwa firmy:" & vbCrLf & NazwaFirmy & vbCrLf & vbCrLf & "Adres firmy:" & vbCrLf & AdresFirmy & vbCrLf & vbCrLf & "Numer sklepu i nazwa:" & vbCrLf & NazwaSklepu & vbCrLf & vbCrLf & "Adres sklepu:" & vbCrLf & AdresSklepu & vbCrLf & vbCrLf & "Telefon do sklepu:" & vbCrLf & TelefonSklepu & vbCrLf & vbCrLf & "Email:" & vbCrLf & EmailSklepu

            ' First attempt: one message to all recipients together.
            Try
                Dim NewMessage As New MailMessage

                NewMessage.From = New MailAddress(SmtpUzytkownik, SmtpPrzedstawiajace)
                For Each AdresTo As String In Odbiorcy
                    NewMessage.To.Add(New MailAddress(AdresTo.Trim()))
                Next
                NewMessage.Subject = "Wiadomość z programu CALVINEX-Transfer"
                NewMessage.IsBodyHtml = False
                NewMessage.Body = Tresc & TrescBledu

                KlientSmtp.Send(NewMessage)
                WyslanoEmail = True
            Catch exS As Exception
                ' If that fails, for example because one address is malformed, each recipient is
                ' tried separately. Individual failures are ignored, and a single success is
                ' enough to mark the notice as sent.
                For Each AdresTo As String In Odbiorcy
                    Try
                        Dim NewMessage As New MailMessage

                        NewMessage.From = New MailAddress(SmtpUzytkownik, SmtpPrzedstawiajace)
                        NewMessage.To.Add(New MailAddress(AdresTo.Trim()))
                        NewMessage.Subject = "Wiadomość z programu CALVINEX-Transfer"
                        NewMessage.IsBodyHtml = False
                        NewMessage.Body = Tresc & TrescBledu

                        KlientSmtp.Send(NewMessage)
                        WyslanoEmail = True
                    Catch ex As Exception

                    End Try
                Next
            End Try
            KlientSmtp.Dispose()


            ' The send time is stored only after at least one message went out, so a failed day
            ' does not block a retry on the next call.
            If WyslanoEmail Then
                If Typ = TypPowiadomieniaEmail.BladPolaczeniaZbaza Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Błąd połączenia z bazą danych - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BladPoberaniaLicencji Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Błąd pobierania licencji - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BliskiKoniecLicencji Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Informacja o zbliżającym się końcu licencji - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BrakLicencji Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Brak licencji dla tego komputera - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BladPolaczeniaProfitCard Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Błąd połączenia z serwerem ProfitCard - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BlokujacaOdpowiedzProfitCard Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Blokująca odpowiedź serwera ProfitCard - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.NiePrzybywaParagonow Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Nie przybywa paragonów - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BrakKonfiguracji Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Brak konfiguracji - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                ElseIf Typ = TypPowiadomieniaEmail.BledyInne Then
                    ZapiszParam("Raportowanie błędów przez e-mail", "Błędy inne - email wysłany", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Module
