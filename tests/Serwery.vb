Imports System.IO
Imports System.Net

''' <summary>Starts the stand-ins from stubs/ and the SMTP server for a test and reads what they received.</summary>
Friend Class Serwer
    Implements IDisposable

    ''' <summary>
    ''' Base URL of the server, always on 127.0.0.1. Tests read from it with Pobierz and hand it to
    ''' the program as the server address it should use.
    ''' </summary>
    Friend ReadOnly Adres As String
    Private ReadOnly Proces As Process

    ''' <summary>A stand-in from stubs/ on the given port.</summary>
    Friend Sub New(ByVal Skrypt As String, ByVal Port As Integer, Optional ByVal Argumenty As String = "")
        ' The script path under Katalog/stubs is quoted so that spaces in the folder survive, and
        ' extra arguments follow the port. For example, Skrypt "a.py", Port 8080 and Argumenty
        ' "--log x" give "\"…/stubs/a.py\" --port 8080 --log x".
        Me.New(Port, """" & Path.Combine(Katalog, "stubs", Skrypt) & """ --port " & Port & " " & Argumenty)
    End Sub

    ''' <summary>Any python3 program listening on the given port.</summary>
    Friend Sub New(ByVal Port As Integer, ByVal Argumenty As String)
        Adres = "http://127.0.0.1:" & Port
        Proces = Process.Start(New ProcessStartInfo("/usr/bin/python3", Argumenty) With {.UseShellExecute = False})
        ' The constructor returns only once Czekaj, given a limit of 15, sees the port accept a
        ' TCP connection, so a test never talks to a server that is still starting.
        Czekaj(Function() Odpowiada(Port), 15)
    End Sub

    ''' <summary>The SMTP server (aiosmtpd) keeping each message as a file in the folder.</summary>
    Friend Shared Function Poczta(ByVal Port As Integer, ByVal Folder As String) As Serwer
        ' The old mailbox folder is removed, so Listy returns only the messages sent during this
        ' test.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Return New Serwer(Port, "-m aiosmtpd -n -l 127.0.0.1:" & Port & " -c aiosmtpd.handlers.Mailbox " & Folder)
    End Function

    Friend Shared Function Listy(ByVal Folder As String) As String()
        ' The Mailbox handler stores a Maildir, with delivered messages under "new". With no such
        ' folder, nothing was delivered and the result is an empty array.
        If Not Directory.Exists(Path.Combine(Folder, "new")) Then Return {}
        Return Directory.GetFiles(Path.Combine(Folder, "new")).Select(Function(f) Tresc(File.ReadAllText(f))).ToArray
    End Function

    ''' <summary>Headers and the body, decoded where it came as base64.</summary>
    Private Shared Function Tresc(ByVal List As String) As String
        ' The split happens at the first blank line only (limit 2), so blank lines inside the body
        ' stay in it. The base64 check looks at the whole header block, and the body's line breaks
        ' are removed before decoding.
        Dim Czesci() As String = List.Split({vbLf & vbLf}, 2, StringSplitOptions.None)
        If Not Czesci(0).Contains("Content-Transfer-Encoding: base64") Then Return List
        Return Czesci(0) & vbLf & vbLf & Text.Encoding.UTF8.GetString(Convert.FromBase64String(Czesci(1).Replace(vbLf, "")))
    End Function

    Friend Shared ReadOnly Property Katalog As String
        Get
            Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
            ' Starts from the test binaries' folder and climbs one level at a time until it finds
            ' a folder holding stubs. TrimEnd makes GetDirectoryName return the parent instead of
            ' just dropping a trailing slash.
            While Not Directory.Exists(Path.Combine(Folder, "stubs"))
                Folder = Path.GetDirectoryName(Folder.TrimEnd("/"c))
            End While
            Return Folder
        End Get
    End Property

    Private Shared Function Odpowiada(ByVal Port As Integer) As Boolean
        Try
            ' Any failure to connect counts as not answering; a successful connection is closed at
            ' once.
            Using Gniazdo As New Sockets.TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function Pobierz(ByVal Sciezka As String) As String
        Using Klient As New WebClient With {.Proxy = Nothing, .Encoding = Text.Encoding.UTF8}
            Return Klient.DownloadString(Adres & Sciezka)
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed only if it is still running, and then awaited, so it has ended
        ' before another test starts one on the same port.
        If Not Proces.HasExited Then Proces.Kill()
        Proces.WaitForExit()
    End Sub

End Class
