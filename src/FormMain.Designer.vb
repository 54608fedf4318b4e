<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuPokazStan = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuWyslijTeraz = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuHipermarket = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuKCFirma = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPCMarket = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSklepZaldazo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuProfitCard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAktualizacje = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDaneKlienta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRaportowanieBledow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuOprogramie = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuKoniec = New System.Windows.Forms.ToolStripMenuItem()
        Me.IkonaTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TimerSprawdzenia = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelStanOperacji = New System.Windows.Forms.Label()
        Me.PictureZamknij = New System.Windows.Forms.PictureBox()
        Me.LbLBazaDanych = New System.Windows.Forms.Label()
        Me.LblStanOperacji = New System.Windows.Forms.Label()
        Me.LblLiczbaParagWDniu = New System.Windows.Forms.Label()
        Me.LblLiczbaParagDoWyslania = New System.Windows.Forms.Label()
        Me.TimerPokaz = New System.Windows.Forms.Timer(Me.components)
        Me.GroupTlo = New System.Windows.Forms.GroupBox()
        Me.TimerUkryj = New System.Windows.Forms.Timer(Me.components)
        Me.TimerOczekiwania = New System.Windows.Forms.Timer(Me.components)
        Me.TimerOtwarciaLoga = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMiganiaIkony = New System.Windows.Forms.Timer(Me.components)
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.MenuTray.SuspendLayout()
        CType(Me.PictureZamknij, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupTlo.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuTray
        '
        Me.MenuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPokazStan, Me.ToolStripSeparator1, Me.MenuWyslijTeraz, Me.ToolStripSeparator4, Me.MenuHipermarket, Me.MenuKCFirma, Me.MenuPCMarket, Me.MenuSklepZaldazo, Me.ToolStripSeparator5, Me.MenuProfitCard, Me.MenuAktualizacje, Me.MenuDaneKlienta, Me.MenuRaportowanieBledow, Me.ToolStripSeparator2, Me.MenuOprogramie, Me.ToolStripSeparator3, Me.MenuKoniec})
        Me.MenuTray.Name = "MenuTray"
        Me.MenuTray.Size = New System.Drawing.Size(389, 298)
        '
        'MenuPokazStan
        '
        Me.MenuPokazStan.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MenuPokazStan.Name = "MenuPokazStan"
        Me.MenuPokazStan.Size = New System.Drawing.Size(388, 22)
        Me.MenuPokazStan.Text = "Pokaż stan operacji"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(385, 6)
        '
        'MenuWyslijTeraz
        '
        Me.MenuWyslijTeraz.Name = "MenuWyslijTeraz"
        Me.MenuWyslijTeraz.Size = New System.Drawing.Size(388, 22)
        Me.MenuWyslijTeraz.Text = "Wyślij dane teraz"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(385, 6)
        '
        'MenuHipermarket
        '
        Me.MenuHipermarket.Name = "MenuHipermarket"
        Me.MenuHipermarket.Size = New System.Drawing.Size(388, 22)
        Me.MenuHipermarket.Text = "Konfiguracja połączenia z programem Hipermarket"
        '
        'MenuKCFirma
        '
        Me.MenuKCFirma.Name = "MenuKCFirma"
        Me.MenuKCFirma.Size = New System.Drawing.Size(388, 22)
        Me.MenuKCFirma.Text = "Konfiguracja połączenia z programem KC-Firma"
        '
        'MenuPCMarket
        '
        Me.MenuPCMarket.Name = "MenuPCMarket"
        Me.MenuPCMarket.Size = New System.Drawing.Size(388, 22)
        Me.MenuPCMarket.Text = "Konfiguracja połączenia z programem PC-Market"
        '
        'MenuSklepZaldazo
        '
        Me.MenuSklepZaldazo.Name = "MenuSklepZaldazo"
        Me.MenuSklepZaldazo.Size = New System.Drawing.Size(388, 22)
        Me.MenuSklepZaldazo.Text = "Konfiguracja połączenia z programem Sklep firmy Zaldazo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(385, 6)
        '
        'MenuProfitCard
        '
        Me.MenuProfitCard.Name = "MenuProfitCard"
        Me.MenuProfitCard.Size = New System.Drawing.Size(388, 22)
        Me.MenuProfitCard.Text = "Konfiguracja połączenia z serwerem ProfitCard"
        '
        'MenuAktualizacje
        '
        Me.MenuAktualizacje.Name = "MenuAktualizacje"
        Me.MenuAktualizacje.Size = New System.Drawing.Size(388, 22)
        Me.MenuAktualizacje.Text = "Konfiguracja aktualizacji"
        '
        'MenuDaneKlienta
        '
        Me.MenuDaneKlienta.Name = "MenuDaneKlienta"
        Me.MenuDaneKlienta.Size = New System.Drawing.Size(388, 22)
        Me.MenuDaneKlienta.Text = "Wprowadzenie danych klienta/użytkownika"
        '
        'MenuRaportowanieBledow
        '
        Me.MenuRaportowanieBledow.Name = "MenuRaportowanieBledow"
        Me.MenuRaportowanieBledow.Size = New System.Drawing.Size(388, 22)
        Me.MenuRaportowanieBledow.Text = "Raportowanie błędów przez e-mail"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(385, 6)
        '
        'MenuOprogramie
        '
        Me.MenuOprogramie.Name = "MenuOprogramie"
        Me.MenuOprogramie.Size = New System.Drawing.Size(388, 22)
        Me.MenuOprogramie.Text = "&O programie"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(385, 6)
        '
        'MenuKoniec
        '
        Me.MenuKoniec.Name = "MenuKoniec"
        Me.MenuKoniec.Size = New System.Drawing.Size(388, 22)
        Me.MenuKoniec.Text = "Zakończ działanie programu"
        '
        'IkonaTray
        '
        Me.IkonaTray.ContextMenuStrip = Me.MenuTray
        Me.IkonaTray.Text = "CALVINEX Transfer"
        Me.IkonaTray.Visible = True
        '
        'TimerSprawdzenia
        '
        Me.TimerSprawdzenia.Interval = 1500
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri Light", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 14)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Baza danych:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri Light", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(274, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Liczba paragonów z kartami klienta w dniu dzisiejszym:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri Light", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(125, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Liczba paragonów do wysłania:"
        '
        'LabelStanOperacji
        '
        Me.LabelStanOperacji.AutoSize = True
        Me.LabelStanOperacji.Font = New System.Drawing.Font("Calibri Light", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LabelStanOperacji.Location = New System.Drawing.Point(8, 17)
        Me.LabelStanOperacji.Name = "LabelStanOperacji"
        Me.LabelStanOperacji.Size = New System.Drawing.Size(73, 14)
        Me.LabelStanOperacji.TabIndex = 2
        Me.LabelStanOperacji.Text = "Stan operacji:"
        '
        'PictureZamknij
        '
        Me.PictureZamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureZamknij.Image = Global.MR_Transfer_Application.My.Resources.Resources.Zamknij
        Me.PictureZamknij.Location = New System.Drawing.Point(293, 10)
        Me.PictureZamknij.Name = "PictureZamknij"
        Me.PictureZamknij.Size = New System.Drawing.Size(36, 21)
        Me.PictureZamknij.TabIndex = 3
        Me.PictureZamknij.TabStop = False
        Me.PictureZamknij.Visible = False
        '
        'LbLBazaDanych
        '
        Me.LbLBazaDanych.AutoSize = True
        Me.LbLBazaDanych.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LbLBazaDanych.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbLBazaDanych.Location = New System.Drawing.Point(82, 38)
        Me.LbLBazaDanych.Name = "LbLBazaDanych"
        Me.LbLBazaDanych.Size = New System.Drawing.Size(19, 14)
        Me.LbLBazaDanych.TabIndex = 2
        Me.LbLBazaDanych.Text = "---"
        '
        'LblStanOperacji
        '
        Me.LblStanOperacji.AutoSize = True
        Me.LblStanOperacji.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblStanOperacji.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblStanOperacji.Location = New System.Drawing.Point(82, 17)
        Me.LblStanOperacji.Name = "LblStanOperacji"
        Me.LblStanOperacji.Size = New System.Drawing.Size(64, 14)
        Me.LblStanOperacji.TabIndex = 2
        Me.LblStanOperacji.Text = "inicjalizacja"
        '
        'LblLiczbaParagWDniu
        '
        Me.LblLiczbaParagWDniu.AutoSize = True
        Me.LblLiczbaParagWDniu.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblLiczbaParagWDniu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLiczbaParagWDniu.Location = New System.Drawing.Point(286, 59)
        Me.LblLiczbaParagWDniu.Name = "LblLiczbaParagWDniu"
        Me.LblLiczbaParagWDniu.Size = New System.Drawing.Size(19, 14)
        Me.LblLiczbaParagWDniu.TabIndex = 2
        Me.LblLiczbaParagWDniu.Text = "---"
        '
        'LblLiczbaParagDoWyslania
        '
        Me.LblLiczbaParagDoWyslania.AutoSize = True
        Me.LblLiczbaParagDoWyslania.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblLiczbaParagDoWyslania.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLiczbaParagDoWyslania.Location = New System.Drawing.Point(286, 80)
        Me.LblLiczbaParagDoWyslania.Name = "LblLiczbaParagDoWyslania"
        Me.LblLiczbaParagDoWyslania.Size = New System.Drawing.Size(19, 14)
        Me.LblLiczbaParagDoWyslania.TabIndex = 2
        Me.LblLiczbaParagDoWyslania.Text = "---"
        '
        'TimerPokaz
        '
        Me.TimerPokaz.Interval = 10
        '
        'GroupTlo
        '
        Me.GroupTlo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupTlo.Controls.Add(Me.PictureZamknij)
        Me.GroupTlo.Controls.Add(Me.Label1)
        Me.GroupTlo.Controls.Add(Me.LbLBazaDanych)
        Me.GroupTlo.Controls.Add(Me.LblLiczbaParagDoWyslania)
        Me.GroupTlo.Controls.Add(Me.LabelStanOperacji)
        Me.GroupTlo.Controls.Add(Me.Label3)
        Me.GroupTlo.Controls.Add(Me.LblStanOperacji)
        Me.GroupTlo.Controls.Add(Me.LblLiczbaParagWDniu)
        Me.GroupTlo.Controls.Add(Me.Label2)
        Me.GroupTlo.Location = New System.Drawing.Point(2, -4)
        Me.GroupTlo.Name = "GroupTlo"
        Me.GroupTlo.Size = New System.Drawing.Size(329, 103)
        Me.GroupTlo.TabIndex = 4
        Me.GroupTlo.TabStop = False
        '
        'TimerUkryj
        '
        Me.TimerUkryj.Interval = 10
        '
        'TimerOczekiwania
        '
        Me.TimerOczekiwania.Interval = 5000
        '
        'TimerOtwarciaLoga
        '
        Me.TimerOtwarciaLoga.Interval = 3000
        '
        'TimerMiganiaIkony
        '
        Me.TimerMiganiaIkony.Interval = 350
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(333, 99)
        Me.ContextMenuStrip = Me.MenuTray
        Me.Controls.Add(Me.GroupTlo)
        Me.Name = "FormMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CALVINEX Transfer"
        Me.MenuTray.ResumeLayout(False)
        CType(Me.PictureZamknij, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupTlo.ResumeLayout(False)
        Me.GroupTlo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuPokazStan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IkonaTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuKCFirma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProfitCard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuKoniec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerSprawdzenia As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelStanOperacji As System.Windows.Forms.Label
    Friend WithEvents PictureZamknij As System.Windows.Forms.PictureBox
    Friend WithEvents LbLBazaDanych As System.Windows.Forms.Label
    Friend WithEvents LblStanOperacji As System.Windows.Forms.Label
    Friend WithEvents LblLiczbaParagWDniu As System.Windows.Forms.Label
    Friend WithEvents LblLiczbaParagDoWyslania As System.Windows.Forms.Label
    Friend WithEvents TimerPokaz As System.Windows.Forms.Timer
    Friend WithEvents GroupTlo As System.Windows.Forms.GroupBox
    Friend WithEvents TimerUkryj As System.Windows.Forms.Timer
    Friend WithEvents TimerOczekiwania As System.Windows.Forms.Timer
    Friend WithEvents TimerOtwarciaLoga As System.Windows.Forms.Timer
    Friend WithEvents TimerMiganiaIkony As System.Windows.Forms.Timer
    Friend WithEvents MenuOprogramie As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
    Friend WithEvents MenuDaneKlienta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPCMarket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuWyslijTeraz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuHipermarket As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuAktualizacje As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSklepZaldazo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRaportowanieBledow As System.Windows.Forms.ToolStripMenuItem

    Friend FormLoga As FormLog
    Private LicznikDoOtwarciaLoga As Integer 'zmienna przechowujaca stan informacji o tym ile kliknięto w ikonę (co ma zrobić program)
    Private BalonKlik As String 'flaga przechowująca informacje to co ma zrobić skrypt (0-profitcard, 1-kcfirma, 2-niczego - otwarcie logów, 3-niczego - wyłaczenie)
    Private BalonErrTresc As String 'zmienna przechowująca treść informacji i co ma się po kliknięciu stać
    Private BalonErrLink As String 'zmienna przechowująca informacje o tym gdzie skierować link w przypadku błędu
    Private BalonErrNag As String 'zmienna przechowująca informacje o tym jaki jest nagłówek błędu
    Private BalonErrIcon As System.Windows.Forms.MessageBoxIcon 'Ikona wyswietlanej informacji
    Private StanMiganiaIkony As Boolean
    Private PierwszeUruchomienie As Boolean
    Private DataSprawdzLic As Date
    Private HasloKonf As String
    Private WersjaKCFZMinutami As Boolean
    Private StatusyOk(18) As String
    'informacje na potrzeby autoaktualizacji
    Friend LicenseInfo As String

End Class
