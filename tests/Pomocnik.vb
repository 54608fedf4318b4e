Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a clean settings tree, the program's private members, and answers to the
''' windows that the program opens while a test waits.
''' </summary>
Friend Module Pomocnik

    Friend Widziane As New List(Of String)
    Private ReadOnly PortBazowy As Integer = CInt(If(Environment.GetEnvironmentVariable("MRT_TEST_PORTS"), "18000"))
    Friend ReadOnly PortProfitCard As Integer = PortBazowy + 181
    Friend ReadOnly PortLicencji As Integer = PortBazowy + 282
    Friend ReadOnly PortPoczty As Integer = PortBazowy + 525
    Private Reakcja As Func(Of Form, Boolean)
    Private WithEvents Zegar As Timer
    Private ReadOnly Obsluzone As New HashSet(Of Form)

    Friend Sub Wyczysc()
        ' Mono keeps each opened key in memory under the exact path text, so the values are cleared one by one
        ' through the paths that the program itself opens (ZapiszParam, OdczytParam).
        Dim Baza As String = "SOFTWARE\PELRIMEX\" & NazwaApl
        For Each Grupa As String In Registry.CurrentUser.CreateSubKey(Baza).GetSubKeyNames
            WyczyscKlucz(Baza & "\" & Grupa)
            For Each PodGrupa As String In Registry.CurrentUser.OpenSubKey(Baza & "\" & Grupa).GetSubKeyNames
                WyczyscKlucz(Baza & "\" & Grupa & "\" & PodGrupa)
            Next
        Next
        Zamykaj = False : Dzialaj = False : NazwaProgramuMag = Nothing
        WartoscCzasuPonawianiaLicencji = 0 : LiczBladBazy = 0 : LiczBladProfitCard = 0
        Widziane.Clear() : Obsluzone.Clear() : Reakcja = Nothing
    End Sub

    Private Sub WyczyscKlucz(ByVal Sciezka As String)
        Dim Klucz As RegistryKey = Registry.CurrentUser.CreateSubKey(Sciezka)
        For Each Nazwa As String In Klucz.GetValueNames
            Klucz.DeleteValue(Nazwa)
        Next
    End Sub

    ''' <summary>Answers each window that opens with the given reaction (True: answered).</summary>
    Friend Sub Odpowiadaj(ByVal Co As Func(Of Form, Boolean))
        Reakcja = Co
        ' A new timer each time: the tests may run on different threads, and a timer ticks on its own.
        If Zegar IsNot Nothing Then Zegar.Dispose()
        Zegar = New Timer With {.Interval = 150}
        Zegar.Enabled = True
    End Sub

    Private Sub Zegar_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Zegar.Tick
        For Each Okno As Form In Application.OpenForms.Cast(Of Form).ToList
            If Okno.Visible AndAlso Not Obsluzone.Contains(Okno) AndAlso Not TypeOf Okno Is FormMain Then
                Dim Opis As String = Okno.GetType.Name & "|" & Okno.Text & "|" & TekstKomunikatu(Okno)
                If Reakcja IsNot Nothing AndAlso Reakcja(Okno) Then
                    Obsluzone.Add(Okno) : Widziane.Add(Opis)
                End If
            End If
        Next
    End Sub

    ''' <summary>The text of a MessageBox window (Mono keeps it in a private field).</summary>
    Friend Function TekstKomunikatu(ByVal Okno As Form) As String
        For Each Pole As FieldInfo In Okno.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If Pole.FieldType Is GetType(String) AndAlso Pole.Name.ToLower.Contains("text") Then Return CStr(Pole.GetValue(Okno))
        Next
        Return ""
    End Function

    ''' <summary>Closes a MessageBox with the given answer; False for other windows.</summary>
    Friend Function Komunikat(ByVal Okno As Form, ByVal Odpowiedz As DialogResult) As Boolean
        If Not Okno.GetType.Name.Contains("MessageBox") Then Return False
        Okno.DialogResult = Odpowiedz
        Return True
    End Function

    Friend Sub Czekaj(ByVal Warunek As Func(Of Boolean), Optional ByVal Sekundy As Integer = 20)
        Dim Koniec As Date = Now.AddSeconds(Sekundy)
        While Not Warunek() AndAlso Now < Koniec
            Application.DoEvents() : Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Runs the statements through ODBC (the stand-in drivers make a missing database file).</summary>
    Friend Sub Wykonaj(ByVal Polaczenie As String, ParamArray Polecenia() As String)
        Using Con As New Odbc.OdbcConnection(Polaczenie)
            Con.Open()
            For Each Sql As String In Polecenia
                Using Cmd As New Odbc.OdbcCommand(Sql, Con) : Cmd.ExecuteNonQuery() : End Using
            Next
        End Using
    End Sub

    ''' <summary>ProfitCard, the customer and the database settings: name, value pairs ("Group|Name" for a subgroup).</summary>
    Friend Sub Ustaw(ByVal AdresProfitCard As String, ParamArray Ustawienia() As String)
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True")
        ZapiszParam("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard", AdresProfitCard)
        ZapiszParam("Konfiguracja połączenia z serwerem ProfitCard", "Identyfikator placówki", "7")
        ZapiszParam("Dane klienta", "Nazwa firmy", "Sklep Testowy")
        ZapiszParam("Dane klienta", "NIP", "1234563218")
        For i As Integer = 0 To Ustawienia.Length - 2 Step 2
            Dim Nazwa() As String = Ustawienia(i).Split("|"c)
            If Nazwa.Length = 1 Then
                ZapiszParam("Konfiguracja połączenia z bazą danych", Nazwa(0), Ustawienia(i + 1))
            Else
                ZapiszParam("Konfiguracja połączenia z bazą danych", Nazwa(0), Nazwa(1), Ustawienia(i + 1))
            End If
        Next
    End Sub

    ''' <summary>Starts the program as the tray start does and waits until its timer's first transfer has ended.</summary>
    Friend Function UruchomIWyslij() As FormMain
        Dim Glowne As FormMain = HipermarketTests.Uruchom()
        Czekaj(Function() Glowne.LblStanOperacji.Text <> "inicjalizacja")
        Return Glowne
    End Function

    Private Const Polskie As String = "ąćĄĘęłĆŚŁśŹŻóÓńŃźż"
    Private ReadOnly Mazovia() As Byte = {&H86, &H8D, &H8F, &H90, &H91, &H92, &H95, &H98, &H9C, &H9E, &HA0, &HA1, &HA2, &HA3, &HA4, &HA5, &HA6, &HA7}

    ''' <summary>A dBase III table: fields "NAME TYPE LENGTH [DECIMALS]", rows of text (numbers as written); text in Mazovia (code page 620).</summary>
    Friend Sub Dbf(ByVal Plik As String, ByVal Pola As String, ParamArray Wiersze()() As String)
        Dim P()() As String = Pola.Split(","c).Select(Function(f) f.Split(" "c)).ToArray
        Using W As New IO.BinaryWriter(IO.File.Create(Plik))
            W.Write(New Byte() {3, 126, 12, 1}) : W.Write(Wiersze.Length) : W.Write(CShort(33 + 32 * P.Length)) : W.Write(CShort(1 + P.Sum(Function(f) CInt(f(2))))) : W.Write(New Byte(19) {})
            For Each F As String() In P
                W.Write(Text.Encoding.ASCII.GetBytes(F(0).PadRight(11, ChrW(0)) & F(1))) : W.Write(0) : W.Write(CByte(F(2))) : W.Write(CByte(If(F.Length > 3, F(3), "0"))) : W.Write(New Byte(13) {})
            Next
            W.Write(CByte(&HD))
            For Each Wiersz As String() In Wiersze
                W.Write(CByte(32))
                For i As Integer = 0 To P.Length - 1
                    Dim Tekst As String = If(P(i)(1) = "N", Wiersz(i).PadLeft(CInt(P(i)(2))), Wiersz(i).PadRight(CInt(P(i)(2))))
                    W.Write(Tekst.Select(Function(z) If(Polskie.IndexOf(z) < 0, CByte(AscW(z)), Mazovia(Polskie.IndexOf(z)))).ToArray)
                Next
            Next
            W.Write(CByte(&H1A))
        End Using
    End Sub

    Friend Function Wywolaj(ByVal Obiekt As Object, ByVal Metoda As String, ParamArray Argumenty() As Object) As Object
        Return Obiekt.GetType.GetMethod(Metoda, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(Obiekt, Argumenty)
    End Function

    Friend Function Pole(ByVal Obiekt As Object, ByVal Nazwa As String) As Object
        Return Obiekt.GetType.GetField(Nazwa, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Obiekt)
    End Function

    Friend Sub UstawPole(ByVal Obiekt As Object, ByVal Nazwa As String, ByVal Wartosc As Object)
        Obiekt.GetType.GetField(Nazwa, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Obiekt, Wartosc)
    End Sub

End Module
