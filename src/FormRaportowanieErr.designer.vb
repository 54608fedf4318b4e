<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRaportowanieErr
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButEmailTest = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextEmailHaslo = New System.Windows.Forms.TextBox()
        Me.TextEmailLogin = New System.Windows.Forms.TextBox()
        Me.TextEmailPortSmtp = New System.Windows.Forms.TextBox()
        Me.TextEMailNazwa = New System.Windows.Forms.TextBox()
        Me.TextEmailAdresSmtp = New System.Windows.Forms.TextBox()
        Me.TextAdresyEmail = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownNiePrzybywaParagonow = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownBladPolaczeniaProfitCard = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownBladPolaczeniaZbaza = New System.Windows.Forms.NumericUpDown()
        Me.CheckBledyInne = New System.Windows.Forms.CheckBox()
        Me.CheckBrakKonfiguracji = New System.Windows.Forms.CheckBox()
        Me.CheckNiePrzybywaParagonow = New System.Windows.Forms.CheckBox()
        Me.CheckBlokujacaOdpowiedzProfitCard = New System.Windows.Forms.CheckBox()
        Me.CheckBladPolaczeniaProfitCard = New System.Windows.Forms.CheckBox()
        Me.CheckBliskiKoniecLicencji = New System.Windows.Forms.CheckBox()
        Me.CheckBladPoberaniaLicencji = New System.Windows.Forms.CheckBox()
        Me.CheckBladPolaczeniaZbaza = New System.Windows.Forms.CheckBox()
        Me.CheckBrakLicencji = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDownNiePrzybywaParagonow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownBladPolaczeniaProfitCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownBladPolaczeniaZbaza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(401, 574)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 0
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(308, 574)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 4
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ButEmailTest)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextEmailHaslo)
        Me.GroupBox1.Controls.Add(Me.TextEmailLogin)
        Me.GroupBox1.Controls.Add(Me.TextEmailPortSmtp)
        Me.GroupBox1.Controls.Add(Me.TextEMailNazwa)
        Me.GroupBox1.Controls.Add(Me.TextEmailAdresSmtp)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 377)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(465, 185)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Konfiguracja poczty wychodzącej oraz konta do autoryzacji"
        '
        'ButEmailTest
        '
        Me.ButEmailTest.Location = New System.Drawing.Point(21, 149)
        Me.ButEmailTest.Name = "ButEmailTest"
        Me.ButEmailTest.Size = New System.Drawing.Size(178, 23)
        Me.ButEmailTest.TabIndex = 10
        Me.ButEmailTest.Text = "Wyślij wiadomość testową"
        Me.ButEmailTest.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(165, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Hasło użytkownika poczty e-mail:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Nazwa użytkownika poczty e-mail:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(167, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Numer portu poczty wychodzącej:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Nazwa wyświetlana:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Serwer poczty wychodzącej (SMTP):"
        '
        'TextEmailHaslo
        '
        Me.TextEmailHaslo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEmailHaslo.Location = New System.Drawing.Point(214, 96)
        Me.TextEmailHaslo.Name = "TextEmailHaslo"
        Me.TextEmailHaslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEmailHaslo.Size = New System.Drawing.Size(100, 20)
        Me.TextEmailHaslo.TabIndex = 7
        '
        'TextEmailLogin
        '
        Me.TextEmailLogin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEmailLogin.Location = New System.Drawing.Point(214, 72)
        Me.TextEmailLogin.Name = "TextEmailLogin"
        Me.TextEmailLogin.Size = New System.Drawing.Size(233, 20)
        Me.TextEmailLogin.TabIndex = 5
        Me.TextEmailLogin.Tag = ""
        '
        'TextEmailPortSmtp
        '
        Me.TextEmailPortSmtp.Location = New System.Drawing.Point(214, 48)
        Me.TextEmailPortSmtp.Name = "TextEmailPortSmtp"
        Me.TextEmailPortSmtp.Size = New System.Drawing.Size(50, 20)
        Me.TextEmailPortSmtp.TabIndex = 3
        Me.TextEmailPortSmtp.Tag = ""
        Me.TextEmailPortSmtp.Text = "25"
        '
        'TextEMailNazwa
        '
        Me.TextEMailNazwa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEMailNazwa.Location = New System.Drawing.Point(214, 120)
        Me.TextEMailNazwa.Name = "TextEMailNazwa"
        Me.TextEMailNazwa.Size = New System.Drawing.Size(233, 20)
        Me.TextEMailNazwa.TabIndex = 9
        Me.TextEMailNazwa.Tag = ""
        Me.TextEMailNazwa.Text = "CALVINEX Transfer (Sklep nr ___)"
        '
        'TextEmailAdresSmtp
        '
        Me.TextEmailAdresSmtp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEmailAdresSmtp.Location = New System.Drawing.Point(214, 24)
        Me.TextEmailAdresSmtp.Name = "TextEmailAdresSmtp"
        Me.TextEmailAdresSmtp.Size = New System.Drawing.Size(233, 20)
        Me.TextEmailAdresSmtp.TabIndex = 1
        Me.TextEmailAdresSmtp.Tag = ""
        Me.TextEmailAdresSmtp.Text = "smtp."
        '
        'TextAdresyEmail
        '
        Me.TextAdresyEmail.AcceptsReturn = True
        Me.TextAdresyEmail.Location = New System.Drawing.Point(18, 22)
        Me.TextAdresyEmail.Multiline = True
        Me.TextAdresyEmail.Name = "TextAdresyEmail"
        Me.TextAdresyEmail.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextAdresyEmail.Size = New System.Drawing.Size(414, 54)
        Me.TextAdresyEmail.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TextAdresyEmail)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 107)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Adresy email"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(377, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Można podać kilka adresów e-mail. Należy je oddzielić średnikiem lub enterem."
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownNiePrzybywaParagonow)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownBladPolaczeniaProfitCard)
        Me.GroupBox3.Controls.Add(Me.NumericUpDownBladPolaczeniaZbaza)
        Me.GroupBox3.Controls.Add(Me.CheckBledyInne)
        Me.GroupBox3.Controls.Add(Me.CheckBrakKonfiguracji)
        Me.GroupBox3.Controls.Add(Me.CheckNiePrzybywaParagonow)
        Me.GroupBox3.Controls.Add(Me.CheckBlokujacaOdpowiedzProfitCard)
        Me.GroupBox3.Controls.Add(Me.CheckBladPolaczeniaProfitCard)
        Me.GroupBox3.Controls.Add(Me.CheckBrakLicencji)
        Me.GroupBox3.Controls.Add(Me.CheckBliskiKoniecLicencji)
        Me.GroupBox3.Controls.Add(Me.CheckBladPoberaniaLicencji)
        Me.GroupBox3.Controls.Add(Me.CheckBladPolaczeniaZbaza)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 130)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(465, 237)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Rodzaje błędów i innych sytuacji wymagających uwagi"
        '
        'NumericUpDownNiePrzybywaParagonow
        '
        Me.NumericUpDownNiePrzybywaParagonow.Location = New System.Drawing.Point(236, 157)
        Me.NumericUpDownNiePrzybywaParagonow.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDownNiePrzybywaParagonow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownNiePrzybywaParagonow.Name = "NumericUpDownNiePrzybywaParagonow"
        Me.NumericUpDownNiePrzybywaParagonow.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDownNiePrzybywaParagonow.TabIndex = 9
        Me.NumericUpDownNiePrzybywaParagonow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownNiePrzybywaParagonow.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'NumericUpDownBladPolaczeniaProfitCard
        '
        Me.NumericUpDownBladPolaczeniaProfitCard.Location = New System.Drawing.Point(323, 111)
        Me.NumericUpDownBladPolaczeniaProfitCard.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDownBladPolaczeniaProfitCard.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownBladPolaczeniaProfitCard.Name = "NumericUpDownBladPolaczeniaProfitCard"
        Me.NumericUpDownBladPolaczeniaProfitCard.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDownBladPolaczeniaProfitCard.TabIndex = 6
        Me.NumericUpDownBladPolaczeniaProfitCard.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownBladPolaczeniaProfitCard.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'NumericUpDownBladPolaczeniaZbaza
        '
        Me.NumericUpDownBladPolaczeniaZbaza.Location = New System.Drawing.Point(320, 19)
        Me.NumericUpDownBladPolaczeniaZbaza.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDownBladPolaczeniaZbaza.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownBladPolaczeniaZbaza.Name = "NumericUpDownBladPolaczeniaZbaza"
        Me.NumericUpDownBladPolaczeniaZbaza.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDownBladPolaczeniaZbaza.TabIndex = 1
        Me.NumericUpDownBladPolaczeniaZbaza.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownBladPolaczeniaZbaza.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'CheckBledyInne
        '
        Me.CheckBledyInne.AutoSize = True
        Me.CheckBledyInne.Checked = True
        Me.CheckBledyInne.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBledyInne.Location = New System.Drawing.Point(19, 206)
        Me.CheckBledyInne.Name = "CheckBledyInne"
        Me.CheckBledyInne.Size = New System.Drawing.Size(77, 17)
        Me.CheckBledyInne.TabIndex = 11
        Me.CheckBledyInne.Text = "Błędy inne"
        Me.CheckBledyInne.UseVisualStyleBackColor = True
        '
        'CheckBrakKonfiguracji
        '
        Me.CheckBrakKonfiguracji.AutoSize = True
        Me.CheckBrakKonfiguracji.Checked = True
        Me.CheckBrakKonfiguracji.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBrakKonfiguracji.Location = New System.Drawing.Point(19, 183)
        Me.CheckBrakKonfiguracji.Name = "CheckBrakKonfiguracji"
        Me.CheckBrakKonfiguracji.Size = New System.Drawing.Size(330, 17)
        Me.CheckBrakKonfiguracji.TabIndex = 10
        Me.CheckBrakKonfiguracji.Text = "Brak konfiguracji, fragmentu konfiguracji lub błędna konfiguracja"
        Me.CheckBrakKonfiguracji.UseVisualStyleBackColor = True
        '
        'CheckNiePrzybywaParagonow
        '
        Me.CheckNiePrzybywaParagonow.AutoSize = True
        Me.CheckNiePrzybywaParagonow.Checked = True
        Me.CheckNiePrzybywaParagonow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckNiePrzybywaParagonow.Location = New System.Drawing.Point(19, 160)
        Me.CheckNiePrzybywaParagonow.Name = "CheckNiePrzybywaParagonow"
        Me.CheckNiePrzybywaParagonow.Size = New System.Drawing.Size(412, 17)
        Me.CheckNiePrzybywaParagonow.TabIndex = 8
        Me.CheckNiePrzybywaParagonow.Text = "Nie przybywa paragonów w bazie przez                     dni - podejrzenie zmiany baz" & _
            "y"
        Me.CheckNiePrzybywaParagonow.UseVisualStyleBackColor = True
        '
        'CheckBlokujacaOdpowiedzProfitCard
        '
        Me.CheckBlokujacaOdpowiedzProfitCard.AutoSize = True
        Me.CheckBlokujacaOdpowiedzProfitCard.Checked = True
        Me.CheckBlokujacaOdpowiedzProfitCard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBlokujacaOdpowiedzProfitCard.Location = New System.Drawing.Point(19, 137)
        Me.CheckBlokujacaOdpowiedzProfitCard.Name = "CheckBlokujacaOdpowiedzProfitCard"
        Me.CheckBlokujacaOdpowiedzProfitCard.Size = New System.Drawing.Size(355, 17)
        Me.CheckBlokujacaOdpowiedzProfitCard.TabIndex = 7
        Me.CheckBlokujacaOdpowiedzProfitCard.Text = "Odpowiedź serwera ProfitCard blokująca dalszą transmisję paragonów"
        Me.CheckBlokujacaOdpowiedzProfitCard.UseVisualStyleBackColor = True
        '
        'CheckBladPolaczeniaProfitCard
        '
        Me.CheckBladPolaczeniaProfitCard.AutoSize = True
        Me.CheckBladPolaczeniaProfitCard.Checked = True
        Me.CheckBladPolaczeniaProfitCard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBladPolaczeniaProfitCard.Location = New System.Drawing.Point(19, 114)
        Me.CheckBladPolaczeniaProfitCard.Name = "CheckBladPolaczeniaProfitCard"
        Me.CheckBladPolaczeniaProfitCard.Size = New System.Drawing.Size(429, 17)
        Me.CheckBladPolaczeniaProfitCard.TabIndex = 5
        Me.CheckBladPolaczeniaProfitCard.Text = "Błąd połączenia z serwerem ProfitCard, jeżeli powtórzy się                     razy " & _
            " pod rząd"
        Me.CheckBladPolaczeniaProfitCard.UseVisualStyleBackColor = True
        '
        'CheckBliskiKoniecLicencji
        '
        Me.CheckBliskiKoniecLicencji.AutoSize = True
        Me.CheckBliskiKoniecLicencji.Checked = True
        Me.CheckBliskiKoniecLicencji.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBliskiKoniecLicencji.Location = New System.Drawing.Point(19, 68)
        Me.CheckBliskiKoniecLicencji.Name = "CheckBliskiKoniecLicencji"
        Me.CheckBliskiKoniecLicencji.Size = New System.Drawing.Size(288, 17)
        Me.CheckBliskiKoniecLicencji.TabIndex = 3
        Me.CheckBliskiKoniecLicencji.Text = "Informacja o zbliżającym się końcu licencji (14, 7 i 3 dni)"
        Me.CheckBliskiKoniecLicencji.UseVisualStyleBackColor = True
        '
        'CheckBladPoberaniaLicencji
        '
        Me.CheckBladPoberaniaLicencji.AutoSize = True
        Me.CheckBladPoberaniaLicencji.Checked = True
        Me.CheckBladPoberaniaLicencji.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBladPoberaniaLicencji.Location = New System.Drawing.Point(19, 45)
        Me.CheckBladPoberaniaLicencji.Name = "CheckBladPoberaniaLicencji"
        Me.CheckBladPoberaniaLicencji.Size = New System.Drawing.Size(367, 17)
        Me.CheckBladPoberaniaLicencji.TabIndex = 2
        Me.CheckBladPoberaniaLicencji.Text = "Błąd pobierania licencji przez 3 dni (licencja jest buforowana przez 7 dni)"
        Me.CheckBladPoberaniaLicencji.UseVisualStyleBackColor = True
        '
        'CheckBladPolaczeniaZbaza
        '
        Me.CheckBladPolaczeniaZbaza.AutoSize = True
        Me.CheckBladPolaczeniaZbaza.Checked = True
        Me.CheckBladPolaczeniaZbaza.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBladPolaczeniaZbaza.Location = New System.Drawing.Point(19, 22)
        Me.CheckBladPolaczeniaZbaza.Name = "CheckBladPolaczeniaZbaza"
        Me.CheckBladPolaczeniaZbaza.Size = New System.Drawing.Size(426, 17)
        Me.CheckBladPolaczeniaZbaza.TabIndex = 0
        Me.CheckBladPolaczeniaZbaza.Text = "Błąd połączenia z bazą danych. Wyślij jeżeli powtórzy się                     razy " & _
            " pod rząd"
        Me.CheckBladPolaczeniaZbaza.UseVisualStyleBackColor = True
        '
        'CheckBrakLicencji
        '
        Me.CheckBrakLicencji.AutoSize = True
        Me.CheckBrakLicencji.Checked = True
        Me.CheckBrakLicencji.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBrakLicencji.Location = New System.Drawing.Point(19, 91)
        Me.CheckBrakLicencji.Name = "CheckBrakLicencji"
        Me.CheckBrakLicencji.Size = New System.Drawing.Size(177, 17)
        Me.CheckBrakLicencji.TabIndex = 4
        Me.CheckBrakLicencji.Text = "Brak licencji dla tego komputera"
        Me.CheckBrakLicencji.UseVisualStyleBackColor = True
        '
        'FormRaportowanieErr
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(488, 609)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormRaportowanieErr"
        Me.Text = "Raportowanie błędów przez e-mail"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NumericUpDownNiePrzybywaParagonow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownBladPolaczeniaProfitCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownBladPolaczeniaZbaza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButEmailTest As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextEmailHaslo As System.Windows.Forms.TextBox
    Friend WithEvents TextEmailLogin As System.Windows.Forms.TextBox
    Friend WithEvents TextEmailPortSmtp As System.Windows.Forms.TextBox
    Friend WithEvents TextEMailNazwa As System.Windows.Forms.TextBox
    Friend WithEvents TextEmailAdresSmtp As System.Windows.Forms.TextBox
    Friend WithEvents TextAdresyEmail As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownBladPolaczeniaZbaza As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBrakKonfiguracji As System.Windows.Forms.CheckBox
    Friend WithEvents CheckNiePrzybywaParagonow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBlokujacaOdpowiedzProfitCard As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBladPolaczeniaProfitCard As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBliskiKoniecLicencji As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBladPoberaniaLicencji As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBladPolaczeniaZbaza As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownNiePrzybywaParagonow As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownBladPolaczeniaProfitCard As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBledyInne As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBrakLicencji As System.Windows.Forms.CheckBox
End Class
