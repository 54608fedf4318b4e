' Edits the customer details stored as parameters in the "Dane klienta" group. On load, each text
' box is filled from OdczytParam with an empty default, and OK writes every box back through
' ZapiszParam. Load also enables TimerStartu. On its first tick it disables itself and, for
' PC-Market with company name, address and NIP all blank, asks whether to run the database import.
' Without the prompt, that import runs when the NIP label is double-clicked. The import opens a
' connection from DajPolaczenie and chooses its SQL by NazwaProgramuMag, reading company data from
' that store program's tables; Hipermarket never imports.
Imports System.Data.Odbc

Public Class FormDaneKlienta

    Private Sub FormDaneKlienta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.IconKlient

        Me.TextNazwaFirmy.Text = OdczytParam("Dane klienta", "Nazwa firmy", "")
        Me.TextAdresFirmy.Text = OdczytParam("Dane klienta", "Adres", "")
        Me.TextNIP.Text = OdczytParam("Dane klienta", "NIP", "")
        Me.TextEmail.Text = OdczytParam("Dane klienta", "e-mail", "")
        Me.TextTelefonAdmin.Text = OdczytParam("Dane klienta", "telefon", "")
        Me.TextTelefonSklep.Text = OdczytParam("Dane klienta", "telefon do sklepu", "")
        Me.TextNazwaSklepu.Text = OdczytParam("Dane klienta", "Nazwa sklepu", "")
        Me.TextAdresSklepu.Text = OdczytParam("Dane klienta", "Adres sklepu", "")
        ' The prompt waits for the timer's tick, so it can only appear after Load has returned.
        Me.TimerStartu.Enabled = True

    End Sub
    ''' <summary>
    ''' Every field is saved even when NIP or the shop phone is blank. Blank fields are only painted
    ''' orange and reported, and the form stays open.
    ''' </summary>
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Dim TekstNiewypelnione As String = ""
        If Me.TextNIP.Text.Trim = "" Then
            Me.TextNIP.BackColor = Color.Orange
            TekstNiewypelnione &= "NIP"
        End If
        If Me.TextTelefonSklep.Text.Trim = "" Then
            Me.TextTelefonSklep.BackColor = Color.Orange
            ' Both blank gives "NIP i telefon do sklepu"; only the phone blank gives "telefon do
            ' sklepu".
            TekstNiewypelnione &= CStr(IIf(TekstNiewypelnione = "", "", " i ")) & "telefon do sklepu"
        End If
        ZapiszParam("Dane klienta", "Nazwa firmy", Me.TextNazwaFirmy.Text.Trim)
        ZapiszParam("Dane klienta", "Adres", Me.TextAdresFirmy.Text.Trim)
        ZapiszParam("Dane klienta", "NIP", Me.TextNIP.Text.Trim)
        ZapiszParam("Dane klienta", "e-mail", Me.TextEmail.Text.Trim)
        ZapiszParam("Dane klienta", "telefon", Me.TextTelefonAdmin.Text.Trim)
        ZapiszParam("Dane klienta", "telefon do sklepu", Me.TextTelefonSklep.Text.Trim)
        ' Store name and address are saved as typed, without Trim, unlike the fields above.
        ZapiszParam("Dane klienta", "Nazwa sklepu", Me.TextNazwaSklepu.Text)
        ZapiszParam("Dane klienta", "Adres sklepu", Me.TextAdresSklepu.Text)

        If TekstNiewypelnione <> "" Then
            MessageBox.Show("Uzupełnij " & TekstNiewypelnione, "Uwaga", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Any exception from the main window's refresh is swallowed so the dialog still
            ' closes.
            Try
                OknoGlowne.Ponow()
            Catch ex As Exception
            End Try
            Me.Close()
        End If
    End Sub

    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The import runs only when both company name and NIP are empty. Any error is swallowed,
    ''' keeping whatever fields were filled before it occurred.
    ''' </summary>
    Private Sub LabelNip_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LabelNip.DoubleClick
        If (Not Me.TextNazwaFirmy.Text.Trim = "") Or (Not Me.TextNIP.Text.Trim = "") Then Exit Sub
        If NazwaProgramuMag = "Hipermarket" Then Exit Sub
        Try
            Dim Baza_Connect As OdbcConnection = DajPolaczenie()
            Dim Koma As OdbcCommand = New OdbcCommand()
            Koma.CommandTimeout = 10
            Koma.Connection = Baza_Connect
            If NazwaProgramuMag = "KC-Firma" Then
                ' Builds a single expression joining Nazwa1 to Nazwa6 from Konfig, each non-null
                ' part prefixed with CR LF. For example, Nazwa1 "A", Nazwa2 "B" and the rest null
                ' yields CR LF A CR LF B, so the text starts with a line break.
                Koma.CommandText = "SELECT " & vbCrLf
                For licz As Integer = 1 To 6
                    If licz > 1 Then Koma.CommandText &= " + "
                    Koma.CommandText &= "IIF(ISNULL(`Nazwa" & licz & "`),'',CHR(13) + CHR(10) + `Nazwa" & licz & "`) "
                Next licz
                Koma.CommandText &= vbCrLf & "FROM `Konfig`" & vbCrLf
                Me.TextNazwaFirmy.Text = Koma.ExecuteScalar
            ElseIf NazwaProgramuMag = "PC-Market" Then
                Dim Dane As OdbcDataReader = Nothing
                Dim Entr As String = ""
                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa IN ('Nazwa1', 'Nazwa2')" & vbCrLf & _
                    "ORDER BY ParNazwa" & vbCrLf
                Dane = Koma.ExecuteReader()
                Do While Dane.Read
                    Me.TextNazwaFirmy.Text &= Entr & Dane.Item(0).ToString
                    Entr = vbCrLf
                Loop
                Dane.Close()

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'Ulica'" & vbCrLf
                ' The address is assembled as street, a new line, then postal code, a space and
                ' city, from three separate single-value queries.
                Me.TextAdresFirmy.Text = Koma.ExecuteScalar

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'Kod'" & vbCrLf
                Me.TextAdresFirmy.Text &= vbCrLf & Koma.ExecuteScalar

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'Miasto'" & vbCrLf
                Me.TextAdresFirmy.Text &= " " & Koma.ExecuteScalar

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'Nip'" & vbCrLf
                Me.TextNIP.Text = Koma.ExecuteScalar

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'Telefon'" & vbCrLf
                Me.TextTelefonSklep.Text = Koma.ExecuteScalar

                Koma.CommandText = "SELECT ParWartosc" & vbCrLf & _
                    "FROM Konfig" & vbCrLf & _
                    "WHERE ParGrupa = 'Firma' AND ParNazwa = 'EMail'" & vbCrLf
                Me.TextEmail.Text = Koma.ExecuteScalar

            ElseIf NazwaProgramuMag = "Sklep Zaldazo" Then
                ' Each column passes through CPCONVERT in the query before being read.
                Koma.CommandText = "SELECT CPCONVERT(620,1250,f_nazwa) as NazwaFirmy" & vbCrLf & _
                    "   ,CPCONVERT(620,1250,f_adres) as AdresFirmy" & vbCrLf & _
                    "   ,CPCONVERT(620,1250,numer) as NumerIdent" & vbCrLf & _
                    "   ,CPCONVERT(620,1250,s_nazwa) as NazwaSklepu" & vbCrLf & _
                    "   ,CPCONVERT(620,1250,s_adres) as AdresSklepu" & vbCrLf & _
                    "FROM firma"

                ' Only the first row of firma is used. With no rows, every field keeps its current
                ' value.
                Dim Dane As OdbcDataReader = Koma.ExecuteReader
                If Dane.HasRows Then
                    Dane.Read()
                    Me.TextNazwaFirmy.Text = Dane.Item("NazwaFirmy").ToString.Trim
                    Me.TextAdresFirmy.Text = Dane.Item("AdresFirmy").ToString.Trim
                    Me.TextNIP.Text = Dane.Item("NumerIdent").ToString.Trim
                    Me.TextNazwaSklepu.Text = Dane.Item("NazwaSklepu").ToString.Trim
                    Me.TextAdresSklepu.Text = Dane.Item("AdresSklepu").ToString.Trim
                End If
                Dane.Close()
            End If
            Baza_Connect.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TimerStartu_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerStartu.Tick
        ' Disabled first so the check and prompt happen once per opening of the form.
        Me.TimerStartu.Enabled = False
        If NazwaProgramuMag = "Hipermarket" Then Exit Sub
        If Me.TextNazwaFirmy.Text.Trim = "" And Me.TextAdresFirmy.Text.Trim = "" And Me.TextNIP.Text.Trim = "" And NazwaProgramuMag = "PC-Market" Then
            If MessageBox.Show("Czy chcesz pobrać dane firmy z bazy danych?", "Brak danych klienta", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                ' Reuses the double-click handler for the import. The timer's sender and arguments
                ' are passed through but not read there.
                LabelNip_DoubleClick(sender, e)
            End If
        End If
    End Sub
End Class
