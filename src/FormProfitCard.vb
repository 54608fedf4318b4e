''' <summary>
''' Settings form for the card server connection: on load it fills the server address, the outlet
''' identifier and the check period from stored parameters, and OK writes them back under the same
''' section and keys. The test button takes the address typed in the combo box (without any
''' description after a dash) and a sample card number, either the first one starting with 2 from
''' the program database or one typed by the user. It posts a signed GetCardDetails request and
''' reports the server's reply. The one-shot start timer only brings the window to the front.
''' </summary>
Public Class FormProfitCard
    Private Sub FormProfitCard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.Icon

        ' A stored address may carry a description after a dash; ButTest_Click cuts it off before
        ' connecting.
        Dim strAdres As String = OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard", "https://api.profitcard.pl      - Serwis główny,  połączenie szyfrowane")

        ComboAdresSerwera.Text = strAdres

        ' If the assignment left the text empty, for example because the value is not one of the
        ' list items, the value is added as an item and set again so it still shows.
        If ComboAdresSerwera.Text = "" Then
            ComboAdresSerwera.Items.Add(strAdres)
            ComboAdresSerwera.Text = strAdres
        End If
        TextIdPlacowki.Text = (OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Identyfikator placówki", ""))

        ' A non-numeric stored value makes CDec throw, and a value outside the control's range
        ' makes the Value setter throw; both cases fall back to 90.
        Try
            NumericOkresSprawdz.Value = CDec(OdczytParam("Konfiguracja połączenia z serwerem ProfitCard", "Okres sprawdzania dostępności nowych paragonów do wysłania", "90"))
        Catch ex As Exception
            NumericOkresSprawdz.Value = 90
        End Try

    End Sub

    Private Sub ButTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButTest.Click

        Try

            Dim strAdres As String = ""

            If ComboAdresSerwera.Text.Trim = "" Then
                MessageBox.Show("Wybierz adres serwera" & NazwaProgramuMag, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If ComboAdresSerwera.Text.Trim.IndexOf("-") > 1 Then
                strAdres = ComboAdresSerwera.Text.Trim.Substring(0, ComboAdresSerwera.Text.Trim.IndexOf("-") - 1).Trim
            Else
                strAdres = ComboAdresSerwera.Text.Trim
            End If

            Dim Con As Odbc.OdbcConnection = DajPolaczenie()

            If Con Is Nothing Then
                MessageBox.Show("W pierwszej kolejności ustaw połączenie z bazą danych programu" & NazwaProgramuMag, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Whole seconds since the Unix epoch, taken from local Now; the same value goes into
            ' the key, the hash and the posted timestamp field.
            Dim intNumerTimestamp As Int64 = CLng((Now - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds)
            Dim cmdSelect As New Odbc.OdbcCommand
            Dim rsHndl As Odbc.OdbcDataReader
            Dim HashMD5 As String
            Dim sb As System.Text.StringBuilder
            cmdSelect.CommandTimeout = 10
            cmdSelect.Connection = Con
            ' The sample card number query depends on NazwaProgramuMag, and each variant takes one
            ' value starting with 2.
            If NazwaProgramuMag = "KC-Firma" Then
                cmdSelect.CommandText =
                 "SELECT TOP 1 `KodKontr`" & vbCrLf &
                 "FROM `Kontrahenci`" & vbCrLf &
                 "WHERE `KodKontr` LIKE '2%'" & vbCrLf
            ElseIf NazwaProgramuMag = "PC-Market" Then
                cmdSelect.CommandText =
                 "SELECT TOP 1 KodKarty" & vbCrLf &
                 "FROM Kontrahent" & vbCrLf &
                 "WHERE KodKarty LIKE '2%'" & vbCrLf
            ElseIf NazwaProgramuMag = "Hipermarket" Then
                cmdSelect.CommandText =
                 "SELECT idKli" & vbCrLf &
                 "FROM ParagonyNaglowki" & vbCrLf &
                 "WHERE idKli LIKE '2%'" & vbCrLf &
                 "LIMIT 1" & vbCrLf
            End If

            Dim NumerKarty As String = ""

            rsHndl = cmdSelect.ExecuteReader
            If rsHndl.Read AndAlso rsHndl.Item(0) IsNot DBNull.Value Then
                NumerKarty = CStr(rsHndl.Item(0))
            End If
            rsHndl.Close()
            ' The connection is closed once the sample number is read, because the rest of the
            ' test does not use the database.
            Con.Close()

            ' If the database gave no value, the user is asked for one; cancelling the box leaves
            ' an empty card number in the request.
            If NumerKarty = "" Then
                NumerKarty = InputBox("Podaj przykładowy numer karty", "")
            End If

            ' The hash input joins, with no separators, the action, the timestamp, the key (MD5 of
            ' action plus timestamp), the trimmed outlet id, utn 1 and the card number. This is
            ' the same order as the posted fields, and a fixed prefix is added before the final
            ' MD5.
            sb = New System.Text.StringBuilder
            sb.Append("GetCardDetails")
            sb.Append(intNumerTimestamp.ToString())
            sb.Append(MD5Hash("GetCardDetails" & intNumerTimestamp))
            sb.Append(TextIdPlacowki.Text.Trim)
            sb.Append(1)
            sb.Append(NumerKarty)
            HashMD5 = MD5Hash("HASH_SECRET_PLACEHOLDER" & sb.ToString)

            ' Only the hash is URI-escaped; the other values are sent as they are.
            Dim parametry As String = "action=GetCardDetails&timestamp=" & intNumerTimestamp & _
                                "&key=" & MD5Hash("GetCardDetails" & intNumerTimestamp) & _
                                "&pos_id=" & TextIdPlacowki.Text & _
                            "&utn=1&card_nr=" & NumerKarty & _
                            "&hash=" & Uri.EscapeDataString(HashMD5)

            ' ContentLength below is set from this ASCII byte count, so the body written must be
            ' exactly these bytes.
            Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes(parametry)
            Dim response As String = ""
            Dim request As System.Net.HttpWebRequest
            Dim stream As IO.Stream
            Dim responseStream As IO.Stream
            Dim HttpResp As System.Net.HttpWebResponse

            Try
                request = DirectCast(System.Net.WebRequest.Create(strAdres), System.Net.HttpWebRequest)
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                request.KeepAlive = True
                request.ContentLength = PostData.Length

                request.Accept = "*/*"
                request.AllowAutoRedirect = True
                ' The request timeout is 5 s, and reading the reply stream later gets its own 10 s
                ' limit.
                request.Timeout = 5000
                request.Expect = ""

                stream = request.GetRequestStream
                stream.Write(PostData, 0, PostData.Length)
                stream.Close()

                ' Error status codes make GetResponse throw a WebException, which the inner Catch
                ' reports as a connection error.
                HttpResp = DirectCast(request.GetResponse, System.Net.HttpWebResponse)

                If HttpResp.StatusCode = Net.HttpStatusCode.OK Then

                    HttpResp.GetResponseStream()

                    responseStream = HttpResp.GetResponseStream()
                    responseStream.ReadTimeout = 10000
                    ' The reply is read in 512-byte chunks, each decoded as ASCII and appended,
                    ' until Read returns 0.
                    Dim buffer(511) As Byte
                    Dim count As Integer = 0
                    count = responseStream.Read(buffer, 0, buffer.Length)

                    While (count > 0)
                        response &= System.Text.Encoding.ASCII.GetString(buffer, 0, count)
                        count = responseStream.Read(buffer, 0, buffer.Length)
                    End While
                    responseStream.Close()
                    response = System.Text.RegularExpressions.Regex.Unescape(response)

                    ' Success is decided by a plain text search for "response_code":0, not by
                    ' parsing JSON.
                    If response.IndexOf("""response_code"":0") > 0 Then
                        MessageBox.Show("Test połączenia zakończony pomyślnie", "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Dim IndeksBledu As Integer = response.IndexOf("""error""")
                        ' Adding 8 skips the 7 characters of "error" with its quotes plus the
                        ' colon. For example, {"error":"Bad hash"} gives "Bad hash"}, and the
                        ' brace is removed when the message is shown.
                        Dim KomunikatBledu As String = If(IndeksBledu < 0, response, response.Substring(IndeksBledu + 8))
                        MessageBox.Show("Test połączenia zakończony pomyślnie, ale serwer zwrócił komunikat:" & vbCrLf &
                                         KomunikatBledu.Replace("}", ""), "Informacja", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                HttpResp.Close()
            Catch ex As Exception
                ' The inner Catch reports network and HTTP failures, and the outer one reports
                ' database and other errors.
                MessageBox.Show("Błąd połączenia z serwerem" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        Catch ex As Exception
            MessageBox.Show("Wykonanie testu zakończone błędem" & vbCrLf & ex.Message, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

        ' The values are saved and logged before validation, so an empty outlet id is still stored
        ' and the form just stays open.
        ZapiszParam("Konfiguracja połączenia z serwerem ProfitCard", "Adres serwera ProfitCard", ComboAdresSerwera.Text)
        ZapiszParam("Konfiguracja połączenia z serwerem ProfitCard", "Identyfikator placówki", TextIdPlacowki.Text)
        ZapiszParam("Konfiguracja połączenia z serwerem ProfitCard", "Okres sprawdzania dostępności nowych paragonów do wysłania", NumericOkresSprawdz.Value)
        InfoLog("Zapis konfiguracji połączenia z serwerem ProfitCard|" & ComboAdresSerwera.Text & "|" & TextIdPlacowki.Text & "|" & NumericOkresSprawdz.Text)

        If TextIdPlacowki.Text.Trim = "" Then
            MessageBox.Show("Podaj identyfikator placówki", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' A Windows NT 5 system combined with an https address only shows a warning, and the
            ' saved address is left unchanged.
            If Environment.OSVersion.VersionString.StartsWith("Microsoft Windows NT 5") And ComboAdresSerwera.Text.Contains("https://") Then
                MessageBox.Show("Posiadasz nieaktualny system operacyjny, który nie wspiera nowych metod szyfrowania - komunikacja z serwerem Profitcardu, będzie wykonywana metodą nieszyfrowaną", "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Try
                ' Any exception from OknoGlowne.Ponow is ignored so the form still closes.
                OknoGlowne.Ponow()
            Catch ex As Exception

            End Try
            Me.Close()
        End If
    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub

    Private Sub TimerStartu_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        ' The timer is disabled first so this runs only once after it starts.
        TimerStartu.Enabled = False
        Me.Activate()
        Me.BringToFront()
    End Sub

End Class
