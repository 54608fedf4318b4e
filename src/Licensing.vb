Imports System.Runtime.Serialization
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Class Licensing
    ''' <summary>
    ''' Protocol version used by the UrlBase initializer below; with value 1 the URL ends in
    ''' "/License/Check/1". Field initializers run in declaration order, so this one is set before
    ''' UrlBase reads it.
    ''' </summary>
    Private WersjaProtokoluLicencjonowania As Integer = 1

    'Do przekazania
    Friend CustomerId As String = ""
    Friend CustomerName As String = ""
    Friend CustomerAddress As String = ""
    Friend CustomerEmail As String = ""
    Friend CustomerPhone As String = ""
    Friend CustomerNip As String = ""
    ''' <summary>
    ''' Check adds a line naming the warehouse program in front of this text, so an empty value
    ''' still sends that line.
    ''' </summary>
    Friend CustomerDbData As String = ""
    Friend Remarks As String = ""

    'Wyniki
    Friend ErrorCaptured As Exception = Nothing

    'Wewnętrzne
    Private Autoryzacja As Boolean = False
    ''' <summary>
    ''' A Date assigned Nothing holds Date.MinValue, which is what the caller sees until a verified
    ''' response supplies a parseable date.
    ''' </summary>
    Private DataWaznosci As Date = Nothing
    Private DataSubskrypcji As Date = Nothing
    Private OpisLicencji As String = ""
    Private LinkLicencji As String = ""
    Private LinkAktualizacji As String = ""
    Private TypLicencji As String = ""
    Private NoweHaslo As String = ""

    Private UrlBase As String = "https://www.licensing.example/License/Check/" & WersjaProtokoluLicencjonowania

    Private Losuj As New Random

    ''' <summary>
    ''' Picks the URL scheme in three steps, and a later step overrides an earlier one. An OS string
    ''' starting with "Microsoft Windows NT 5" switches to http. The stored setting "Stary Windows"
    ''' also forces http, and "Nowy Windows" switches back to https even on that OS.
    ''' </summary>
    Sub New()
        If Environment.OSVersion.VersionString.StartsWith("Microsoft Windows NT 5") Then
            UrlBase = UrlBase.Replace("https://", "http://")
        End If
        If OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Stary Windows" Then
            UrlBase = UrlBase.Replace("https://", "http://")
        End If
        If OdczytParam("Zabezpieczenia", "System operacyjny", "") = "Nowy Windows" Then
            UrlBase = UrlBase.Replace("http://", "https://")
        End If
    End Sub

    ''' <summary>
    ''' These read-only views expose the results of the last Check. Before any Check they return the
    ''' initial values: False, Date.MinValue or an empty string.
    ''' </summary>
    Friend ReadOnly Property Authorization As Boolean
        Get
            Return Autoryzacja
        End Get
    End Property
    Friend ReadOnly Property ValidityDate As Date
        Get
            Return DataWaznosci
        End Get
    End Property
    Friend ReadOnly Property SubscriptionDate As Date
        Get
            Return DataSubskrypcji
        End Get
    End Property
    Friend ReadOnly Property Description As String
        Get
            Return OpisLicencji
        End Get
    End Property
    Friend ReadOnly Property DescriptionLink As String
        Get
            Return LinkLicencji
        End Get
    End Property
    Friend ReadOnly Property UpdateLink As String
        Get
            Return LinkAktualizacji
        End Get
    End Property
    Friend ReadOnly Property LicenseType As String
        Get
            Return TypLicencji
        End Get
    End Property
    Friend ReadOnly Property Password As String
        Get
            Return NoweHaslo
        End Get
    End Property

    ''' <summary>
    ''' Fills a LicenseRequest from the caller's Friend fields and this machine, hashes and
    ''' serializes it, and POSTs it as UTF-8 JSON. It then accepts the reply only after it passes
    ''' the hash and session checks. No exception leaves this method: ErrorCaptured is Nothing after
    ''' an accepted reply and holds the reason otherwise.
    ''' </summary>
    Friend Sub Check()
        Dim TerazUtc As Date = Now

        Dim Zapytanie As New LicenseRequest
        ' A fresh value on every call: 32 hex chars from LosowaWartosc plus the time, hashed to 32
        ' lowercase hex chars. The server must echo it back for Autoryzacja to be set.
        Dim Sesja As String = MD5Hash("Sesja" & LosowaWartosc() & TerazUtc.ToString("yyyy-MM-dd HH:mm:ss.ttt"))
        Zapytanie.Action = "GetLicense"
        Zapytanie.Timestamp = TerazUtc.ToString("yyyy-MM-dd HH:mm:ss")
        Zapytanie.SessionId = Sesja
        Zapytanie.Application = NazwaApl
        Zapytanie.AppVersion = My.Application.Info.Version.ToString
        Zapytanie.OSVersion = Environment.OSVersion.VersionString.Trim
        Zapytanie.CustomerName = CustomerName
        Zapytanie.CustomerAddress = CustomerAddress
        Zapytanie.CustomerEmail = CustomerEmail
        Zapytanie.CustomerPhone = CustomerPhone
        Zapytanie.CustomerNip = CustomerNip
        Zapytanie.CustomerDbData = "Program magazynowy: " & NazwaProgramuMag & vbNewLine & CustomerDbData
        Zapytanie.CustomerId = CustomerId.Trim
        ' Hashes the processor id, motherboard id and C volume serial into one 32-char id, so the
        ' same inputs always give the same StationId.
        Zapytanie.StationId = MD5Hash("PC" & ComputerInfo.GetProcessorId & ComputerInfo.GetMotherBoardID &
                                      ComputerInfo.GetVolumeSerial("C"))
        Zapytanie.ComputerName = Environment.MachineName
        Zapytanie.ComputerLogin = Environment.UserName
        Zapytanie.Remarks = Remarks
        ' Runs only after every other field is filled and before Serialize, so anything it writes
        ' into the request is part of the body sent.
        JsonHelper.ComputeRequestHash(Zapytanie)
        Dim JsonZapytanie As String = JsonHelper.Serialize(Zapytanie)
        Dim Body As Byte() = Encoding.UTF8.GetBytes(JsonZapytanie)
        Dim JsonOdpowiedz As String = ""

        Try
            'Przygotowujemy połączenie
            Dim Zgloszenie As HttpWebRequest = HttpWebRequest.Create(UrlBase)
            Zgloszenie.Method = "POST"
            Zgloszenie.ContentType = "application/json; charset=utf-8;"
            Zgloszenie.KeepAlive = True
            ' Set to the length of the UTF-8 byte array, not the string, because Polish letters
            ' take two bytes each.
            Zgloszenie.ContentLength = Body.Length
            Zgloszenie.Accept = "*/*"
            Zgloszenie.AllowAutoRedirect = True
            ' After 10 seconds with no connection or response, HttpWebRequest throws, and the
            ' catch stores that exception.
            Zgloszenie.Timeout = 10000
            Zgloszenie.Expect = ""

            'Wysyłamy dane
            Dim Stream As Stream = Zgloszenie.GetRequestStream
            Stream.Write(Body, 0, Body.Length)
            Stream.Close()

            'Pobieramy odpowiedź
            Dim Odpowiedz As HttpWebResponse = Zgloszenie.GetResponse
            ' GetResponse throws a WebException for 4xx and 5xx statuses, so this test only
            ' rejects other non-OK statuses.
            If Odpowiedz.StatusCode = HttpStatusCode.OK Then
                Dim Resp As Stream = Odpowiedz.GetResponseStream
                Dim ResponseStream As Stream = Odpowiedz.GetResponseStream
                ResponseStream.ReadTimeout = 10000
                Dim Streamer As New StreamReader(ResponseStream, Encoding.UTF8)
                JsonOdpowiedz = Streamer.ReadToEnd
                Streamer.Close()
                ResponseStream.Close()

                'Dekodujemy odpowiedź (lub nie)
                Dim OdebranaLicencja As LicenseResponse = JsonHelper.DeSerialize(JsonOdpowiedz)
                If OdebranaLicencja.Result = "OK" Then
                    Dim HashCheck As String = JsonHelper.ComputeResponseHash(OdebranaLicencja)
                    If HashCheck = OdebranaLicencja.Hash Then

                        ' The other fields below are copied even when License is not "1". A caller
                        ' can therefore receive a description or links without authorization.
                        If OdebranaLicencja.License = "1" AndAlso OdebranaLicencja.SessionId = Sesja Then Autoryzacja = True
                        ' The TryParse results are ignored. Text that cannot be parsed leaves
                        ' Date.MinValue.
                        Date.TryParse(OdebranaLicencja.ExpirationDate, DataWaznosci)
                        Date.TryParse(OdebranaLicencja.SubscriptionDate, DataSubskrypcji)
                        OpisLicencji = OdebranaLicencja.Description
                        LinkLicencji = OdebranaLicencja.DescriptionLink
                        LinkAktualizacji = OdebranaLicencja.UpdateLink
                        TypLicencji = OdebranaLicencja.LicenseType
                        NoweHaslo = OdebranaLicencja.Password
                        ErrorCaptured = Nothing
                    Else
                        ErrorCaptured = New Exception("Nieautoryzowana odpowiedź")
                    End If
                Else
                    ErrorCaptured = New Exception("Nieautoryzowane zapytanie")
                End If
            Else
                ErrorCaptured = New Exception("Brak komunikacji z serwerem licencji")
            End If
            Odpowiedz.Close()
        Catch ex As Exception
            ' Network, deserialization and hashing errors all end here. Callers must test
            ' ErrorCaptured rather than expect an exception.
            ErrorCaptured = ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills 16 bytes from the cryptographic generator. BitConverter gives "AB-01-…" and removing
    ''' the dashes leaves 32 uppercase hex chars.
    ''' </summary>
    Private Function LosowaWartosc() As String
        Dim Bajty(15) As Byte
        Dim Generator As RandomNumberGenerator = RandomNumberGenerator.Create()
        Generator.GetBytes(Bajty)
        Return BitConverter.ToString(Bajty).Replace("-", "")
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes and writes each byte as two hex digits, then lowercases the result.
    ''' For example, byte 0xAF becomes "AF" and then "af", giving 32 chars in total.
    ''' </summary>
    Private Function MD5Hash(ByVal Tresc As String) As String
        Using MD5 As MD5 = MD5.Create()
            Dim HashBytes = MD5.ComputeHash(Encoding.UTF8.GetBytes(Tresc))
            Dim Sb As New StringBuilder
            For i As Integer = 0 To HashBytes.Length - 1
                Sb.Append(HashBytes(i).ToString("X2"))
            Next
            Return Sb.ToString.ToLower
        End Using
    End Function

End Class

''' <summary>
''' The Order values fix the member sequence in the serialized request, with Hash last.
''' DataContractSerializer includes these Friend fields because each is marked DataMember.
''' </summary>
<DataContract()> Friend Class LicenseRequest
    <DataMember(Order:=1)> Friend Action As String
    <DataMember(Order:=2)> Friend Timestamp As String
    <DataMember(Order:=3)> Friend SessionId As String
    <DataMember(Order:=4)> Friend [Application] As String
    <DataMember(Order:=5)> Friend AppVersion As String
    <DataMember(Order:=6)> Friend OSVersion As String
    <DataMember(Order:=7)> Friend CustomerName As String
    <DataMember(Order:=8)> Friend CustomerAddress As String
    <DataMember(Order:=9)> Friend CustomerEmail As String
    <DataMember(Order:=10)> Friend CustomerPhone As String
    <DataMember(Order:=11)> Friend CustomerNip As String
    <DataMember(Order:=12)> Friend CustomerDbData As String
    <DataMember(Order:=13)> Friend CustomerId As String
    <DataMember(Order:=14)> Friend StationId As String
    <DataMember(Order:=15)> Friend ComputerName As String
    <DataMember(Order:=16)> Friend ComputerLogin As String
    <DataMember(Order:=17)> Friend Remarks As String
    <DataMember(Order:=18)> Friend Hash As String
End Class

''' <summary>
''' Every member is text. Check parses the two dates itself and treats License "1" as granted.
''' </summary>
<DataContract()> Friend Class LicenseResponse
    <DataMember(Order:=1)> Friend Result As String
    <DataMember(Order:=2)> Friend License As String
    <DataMember(Order:=3)> Friend LicenseType As String
    <DataMember(Order:=4)> Friend ExpirationDate As String
    <DataMember(Order:=5)> Friend SubscriptionDate As String
    <DataMember(Order:=6)> Friend Description As String
    <DataMember(Order:=7)> Friend DescriptionLink As String
    <DataMember(Order:=8)> Friend UpdateLink As String
    <DataMember(Order:=9)> Friend SessionId As String
    <DataMember(Order:=10)> Friend Password As String
    <DataMember(Order:=11)> Friend Hash As String
End Class
