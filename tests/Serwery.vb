Imports System.IO
Imports System.Net

''' <summary>Starts the stand-ins from stubs/ for a test and reads what they received.</summary>
Friend Class Serwer
    Implements IDisposable

    Friend ReadOnly Adres As String
    Private ReadOnly Proces As Process

    Friend Sub New(ByVal Skrypt As String, ByVal Port As Integer, Optional ByVal Argumenty As String = "")
        Adres = "http://127.0.0.1:" & Port
        Proces = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(Katalog, "stubs", Skrypt) & """ --port " & Port & " " & Argumenty) With {.UseShellExecute = False})
        Czekaj(Function() Odpowiada(), 10)
    End Sub

    Friend Shared ReadOnly Property Katalog As String
        Get
            Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(Folder, "stubs"))
                Folder = Path.GetDirectoryName(Folder.TrimEnd("/"c))
            End While
            Return Folder
        End Get
    End Property

    Private Function Odpowiada() As Boolean
        Try
            Return Pobierz("/health") <> ""
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function Pobierz(ByVal Sciezka As String) As String
        Using Klient As New WebClient With {.Proxy = Nothing, .Encoding = Text.Encoding.UTF8}
            Return Klient.DownloadString(Adres & Sciezka)
        End Using
    End Function

    Friend Function Wyslij(ByVal Sciezka As String, ByVal Tresc As String) As String
        Using Klient As New WebClient With {.Proxy = Nothing, .Encoding = Text.Encoding.UTF8}
            Return Klient.UploadString(Adres & Sciezka, Tresc)
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proces.HasExited Then Proces.Kill()
        Proces.WaitForExit()
    End Sub

End Class
