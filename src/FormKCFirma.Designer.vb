<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormKCFirma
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormKCFirma))
        Me.ButTest = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.GroupDB = New System.Windows.Forms.GroupBox()
        Me.ButWskazBaze = New System.Windows.Forms.Button()
        Me.TextBazaKCFirma = New System.Windows.Forms.TextBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.LabelPass = New System.Windows.Forms.Label()
        Me.TextPass = New System.Windows.Forms.TextBox()
        Me.TextUser = New System.Windows.Forms.TextBox()
        Me.GroupData = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimeDataPocz = New System.Windows.Forms.DateTimePicker()
        Me.LblProszeCzekac = New System.Windows.Forms.Label()
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.GroupOpak = New System.Windows.Forms.GroupBox()
        Me.LiniaPionowa = New System.Windows.Forms.Panel()
        Me.LiniaPozioma = New System.Windows.Forms.Panel()
        Me.CheckPominWydaniePromo = New System.Windows.Forms.CheckBox()
        Me.CheckPominZwrotPromo = New System.Windows.Forms.CheckBox()
        Me.CheckPominWydanieFull = New System.Windows.Forms.CheckBox()
        Me.CheckPominZwrotFull = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupInfDod = New System.Windows.Forms.GroupBox()
        Me.CheckDodatkoweNazwaTowaru = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweTypTowaru = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkowePodlagaNaliczaniu = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweIdGrupy = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweKodGrupy = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweNazwaGrupy = New System.Windows.Forms.CheckBox()
        Me.GroupCzasy = New System.Windows.Forms.GroupBox()
        Me.NumericOpoznijTrans = New System.Windows.Forms.NumericUpDown()
        Me.CheckOpoznijTrans = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupFiltr = New System.Windows.Forms.GroupBox()
        Me.CheckFiltrujKarty = New System.Windows.Forms.CheckBox()
        Me.TextPrefiksKarty = New System.Windows.Forms.TextBox()
        Me.GroupGrupy = New System.Windows.Forms.GroupBox()
        Me.CheckedListaGrup = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioWykluczDefinicjaMRTransfer = New System.Windows.Forms.RadioButton()
        Me.RadioWykluczRabatKCFirma = New System.Windows.Forms.RadioButton()
        Me.TextNumeryKas = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupDB.SuspendLayout()
        Me.GroupData.SuspendLayout()
        Me.GroupOpak.SuspendLayout()
        Me.GroupInfDod.SuspendLayout()
        Me.GroupCzasy.SuspendLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupFiltr.SuspendLayout()
        Me.GroupGrupy.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButTest
        '
        Me.ButTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButTest.Location = New System.Drawing.Point(22, 623)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(117, 23)
        Me.ButTest.TabIndex = 6
        Me.ButTest.Text = "&Test połączenia"
        Me.ButTest.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(750, 623)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 8
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(843, 623)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 9
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'GroupDB
        '
        Me.GroupDB.Controls.Add(Me.ButWskazBaze)
        Me.GroupDB.Controls.Add(Me.TextBazaKCFirma)
        Me.GroupDB.Controls.Add(Me.LabelUser)
        Me.GroupDB.Controls.Add(Me.LabelPass)
        Me.GroupDB.Controls.Add(Me.TextPass)
        Me.GroupDB.Controls.Add(Me.TextUser)
        Me.GroupDB.Location = New System.Drawing.Point(12, 12)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(455, 101)
        Me.GroupDB.TabIndex = 0
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Lokalizacja bazy danych:"
        '
        'ButWskazBaze
        '
        Me.ButWskazBaze.BackColor = System.Drawing.Color.White
        Me.ButWskazBaze.Image = CType(resources.GetObject("ButWskazBaze.Image"), System.Drawing.Image)
        Me.ButWskazBaze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazBaze.Location = New System.Drawing.Point(351, 19)
        Me.ButWskazBaze.Name = "ButWskazBaze"
        Me.ButWskazBaze.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazBaze.TabIndex = 1
        Me.ButWskazBaze.Text = "&Wskaż"
        Me.ButWskazBaze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazBaze.UseVisualStyleBackColor = False
        '
        'TextBazaKCFirma
        '
        Me.TextBazaKCFirma.Location = New System.Drawing.Point(24, 28)
        Me.TextBazaKCFirma.MaxLength = 255
        Me.TextBazaKCFirma.Name = "TextBazaKCFirma"
        Me.TextBazaKCFirma.Size = New System.Drawing.Size(310, 20)
        Me.TextBazaKCFirma.TabIndex = 0
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(14, 68)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(62, 13)
        Me.LabelUser.TabIndex = 2
        Me.LabelUser.Text = "&Użytkownik"
        '
        'LabelPass
        '
        Me.LabelPass.AutoSize = True
        Me.LabelPass.Location = New System.Drawing.Point(256, 68)
        Me.LabelPass.Name = "LabelPass"
        Me.LabelPass.Size = New System.Drawing.Size(36, 13)
        Me.LabelPass.TabIndex = 4
        Me.LabelPass.Text = "&Hasło"
        '
        'TextPass
        '
        Me.TextPass.Location = New System.Drawing.Point(298, 65)
        Me.TextPass.MaxLength = 64
        Me.TextPass.Name = "TextPass"
        Me.TextPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPass.Size = New System.Drawing.Size(133, 20)
        Me.TextPass.TabIndex = 5
        '
        'TextUser
        '
        Me.TextUser.Location = New System.Drawing.Point(82, 65)
        Me.TextUser.MaxLength = 64
        Me.TextUser.Name = "TextUser"
        Me.TextUser.Size = New System.Drawing.Size(133, 20)
        Me.TextUser.TabIndex = 3
        Me.TextUser.Text = "Admin"
        '
        'GroupData
        '
        Me.GroupData.Controls.Add(Me.Label1)
        Me.GroupData.Controls.Add(Me.DateTimeDataPocz)
        Me.GroupData.Location = New System.Drawing.Point(12, 119)
        Me.GroupData.Name = "GroupData"
        Me.GroupData.Size = New System.Drawing.Size(455, 52)
        Me.GroupData.TabIndex = 1
        Me.GroupData.TabStop = False
        Me.GroupData.Text = "&Data początkowa"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(218, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Dane sprzed podanej daty będą pomijane"
        '
        'DateTimeDataPocz
        '
        Me.DateTimeDataPocz.Location = New System.Drawing.Point(37, 19)
        Me.DateTimeDataPocz.Name = "DateTimeDataPocz"
        Me.DateTimeDataPocz.Size = New System.Drawing.Size(167, 20)
        Me.DateTimeDataPocz.TabIndex = 0
        '
        'LblProszeCzekac
        '
        Me.LblProszeCzekac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblProszeCzekac.AutoSize = True
        Me.LblProszeCzekac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblProszeCzekac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblProszeCzekac.Location = New System.Drawing.Point(161, 628)
        Me.LblProszeCzekac.Name = "LblProszeCzekac"
        Me.LblProszeCzekac.Size = New System.Drawing.Size(102, 13)
        Me.LblProszeCzekac.TabIndex = 7
        Me.LblProszeCzekac.Text = "Proszę czekać..."
        Me.LblProszeCzekac.Visible = False
        '
        'TimerStartu
        '
        Me.TimerStartu.Enabled = True
        '
        'GroupOpak
        '
        Me.GroupOpak.Controls.Add(Me.LiniaPionowa)
        Me.GroupOpak.Controls.Add(Me.LiniaPozioma)
        Me.GroupOpak.Controls.Add(Me.CheckPominWydaniePromo)
        Me.GroupOpak.Controls.Add(Me.CheckPominZwrotPromo)
        Me.GroupOpak.Controls.Add(Me.CheckPominWydanieFull)
        Me.GroupOpak.Controls.Add(Me.CheckPominZwrotFull)
        Me.GroupOpak.Controls.Add(Me.Label6)
        Me.GroupOpak.Controls.Add(Me.Label5)
        Me.GroupOpak.Controls.Add(Me.Label4)
        Me.GroupOpak.Controls.Add(Me.Label3)
        Me.GroupOpak.Location = New System.Drawing.Point(12, 177)
        Me.GroupOpak.Name = "GroupOpak"
        Me.GroupOpak.Size = New System.Drawing.Size(455, 95)
        Me.GroupOpak.TabIndex = 2
        Me.GroupOpak.TabStop = False
        Me.GroupOpak.Text = "Ignorowanie usług i opakowań zwrotnych"
        '
        'LiniaPionowa
        '
        Me.LiniaPionowa.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LiniaPionowa.Location = New System.Drawing.Point(328, 31)
        Me.LiniaPionowa.Name = "LiniaPionowa"
        Me.LiniaPionowa.Size = New System.Drawing.Size(2, 48)
        Me.LiniaPionowa.TabIndex = 0
        '
        'LiniaPozioma
        '
        Me.LiniaPozioma.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LiniaPozioma.Location = New System.Drawing.Point(40, 57)
        Me.LiniaPozioma.Name = "LiniaPozioma"
        Me.LiniaPozioma.Size = New System.Drawing.Size(380, 2)
        Me.LiniaPozioma.TabIndex = 2
        '
        'CheckPominWydaniePromo
        '
        Me.CheckPominWydaniePromo.AutoSize = True
        Me.CheckPominWydaniePromo.Location = New System.Drawing.Point(256, 63)
        Me.CheckPominWydaniePromo.Name = "CheckPominWydaniePromo"
        Me.CheckPominWydaniePromo.Size = New System.Drawing.Size(15, 14)
        Me.CheckPominWydaniePromo.TabIndex = 6
        Me.CheckPominWydaniePromo.UseVisualStyleBackColor = True
        '
        'CheckPominZwrotPromo
        '
        Me.CheckPominZwrotPromo.AutoSize = True
        Me.CheckPominZwrotPromo.Location = New System.Drawing.Point(368, 64)
        Me.CheckPominZwrotPromo.Name = "CheckPominZwrotPromo"
        Me.CheckPominZwrotPromo.Size = New System.Drawing.Size(15, 14)
        Me.CheckPominZwrotPromo.TabIndex = 7
        Me.CheckPominZwrotPromo.UseVisualStyleBackColor = True
        '
        'CheckPominWydanieFull
        '
        Me.CheckPominWydanieFull.AutoSize = True
        Me.CheckPominWydanieFull.Location = New System.Drawing.Point(256, 40)
        Me.CheckPominWydanieFull.Name = "CheckPominWydanieFull"
        Me.CheckPominWydanieFull.Size = New System.Drawing.Size(15, 14)
        Me.CheckPominWydanieFull.TabIndex = 2
        Me.CheckPominWydanieFull.UseVisualStyleBackColor = True
        '
        'CheckPominZwrotFull
        '
        Me.CheckPominZwrotFull.AutoSize = True
        Me.CheckPominZwrotFull.Location = New System.Drawing.Point(367, 40)
        Me.CheckPominZwrotFull.Name = "CheckPominZwrotFull"
        Me.CheckPominZwrotFull.Size = New System.Drawing.Size(15, 14)
        Me.CheckPominZwrotFull.TabIndex = 4
        Me.CheckPominZwrotFull.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(211, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 26)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "sprzedaż" & Global.Microsoft.VisualBasic.vbCrLf & "wydane opakowania"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(341, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 26)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "zwrot" & Global.Microsoft.VisualBasic.vbCrLf & "opakowania"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Pomijaj w kwocie premiowanej"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(60, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Pomijaj w kwocie pełnej"
        '
        'GroupInfDod
        '
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkoweNazwaTowaru)
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkoweTypTowaru)
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkowePodlagaNaliczaniu)
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkoweIdGrupy)
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkoweKodGrupy)
        Me.GroupInfDod.Controls.Add(Me.CheckDodatkoweNazwaGrupy)
        Me.GroupInfDod.Location = New System.Drawing.Point(12, 278)
        Me.GroupInfDod.Name = "GroupInfDod"
        Me.GroupInfDod.Size = New System.Drawing.Size(455, 93)
        Me.GroupInfDod.TabIndex = 3
        Me.GroupInfDod.TabStop = False
        Me.GroupInfDod.Text = "Przesyłanie informacji dodatkowych"
        '
        'CheckDodatkoweNazwaTowaru
        '
        Me.CheckDodatkoweNazwaTowaru.AutoSize = True
        Me.CheckDodatkoweNazwaTowaru.Location = New System.Drawing.Point(205, 20)
        Me.CheckDodatkoweNazwaTowaru.Name = "CheckDodatkoweNazwaTowaru"
        Me.CheckDodatkoweNazwaTowaru.Size = New System.Drawing.Size(94, 17)
        Me.CheckDodatkoweNazwaTowaru.TabIndex = 3
        Me.CheckDodatkoweNazwaTowaru.Text = "Nazwa towaru"
        Me.CheckDodatkoweNazwaTowaru.UseVisualStyleBackColor = True
        '
        'CheckDodatkoweTypTowaru
        '
        Me.CheckDodatkoweTypTowaru.AutoSize = True
        Me.CheckDodatkoweTypTowaru.Location = New System.Drawing.Point(205, 42)
        Me.CheckDodatkoweTypTowaru.Name = "CheckDodatkoweTypTowaru"
        Me.CheckDodatkoweTypTowaru.Size = New System.Drawing.Size(188, 17)
        Me.CheckDodatkoweTypTowaru.TabIndex = 4
        Me.CheckDodatkoweTypTowaru.Text = "Typ (Towar/Usługa/Opakowanie)"
        Me.CheckDodatkoweTypTowaru.UseVisualStyleBackColor = True
        '
        'CheckDodatkowePodlagaNaliczaniu
        '
        Me.CheckDodatkowePodlagaNaliczaniu.AutoSize = True
        Me.CheckDodatkowePodlagaNaliczaniu.Location = New System.Drawing.Point(205, 64)
        Me.CheckDodatkowePodlagaNaliczaniu.Name = "CheckDodatkowePodlagaNaliczaniu"
        Me.CheckDodatkowePodlagaNaliczaniu.Size = New System.Drawing.Size(241, 17)
        Me.CheckDodatkowePodlagaNaliczaniu.TabIndex = 5
        Me.CheckDodatkowePodlagaNaliczaniu.Text = "Czy podlega rabatowaniu/naliczaniu punktów"
        Me.CheckDodatkowePodlagaNaliczaniu.UseVisualStyleBackColor = True
        '
        'CheckDodatkoweIdGrupy
        '
        Me.CheckDodatkoweIdGrupy.AutoSize = True
        Me.CheckDodatkoweIdGrupy.Location = New System.Drawing.Point(11, 20)
        Me.CheckDodatkoweIdGrupy.Name = "CheckDodatkoweIdGrupy"
        Me.CheckDodatkoweIdGrupy.Size = New System.Drawing.Size(189, 17)
        Me.CheckDodatkoweIdGrupy.TabIndex = 0
        Me.CheckDodatkoweIdGrupy.Text = "Identyfikator grupy asortymentowej"
        Me.CheckDodatkoweIdGrupy.UseVisualStyleBackColor = True
        '
        'CheckDodatkoweKodGrupy
        '
        Me.CheckDodatkoweKodGrupy.AutoSize = True
        Me.CheckDodatkoweKodGrupy.Location = New System.Drawing.Point(11, 64)
        Me.CheckDodatkoweKodGrupy.Name = "CheckDodatkoweKodGrupy"
        Me.CheckDodatkoweKodGrupy.Size = New System.Drawing.Size(150, 17)
        Me.CheckDodatkoweKodGrupy.TabIndex = 2
        Me.CheckDodatkoweKodGrupy.Text = "Kod grupy asortymentowej"
        Me.CheckDodatkoweKodGrupy.UseVisualStyleBackColor = True
        '
        'CheckDodatkoweNazwaGrupy
        '
        Me.CheckDodatkoweNazwaGrupy.AutoSize = True
        Me.CheckDodatkoweNazwaGrupy.Location = New System.Drawing.Point(11, 42)
        Me.CheckDodatkoweNazwaGrupy.Name = "CheckDodatkoweNazwaGrupy"
        Me.CheckDodatkoweNazwaGrupy.Size = New System.Drawing.Size(164, 17)
        Me.CheckDodatkoweNazwaGrupy.TabIndex = 1
        Me.CheckDodatkoweNazwaGrupy.Text = "Nazwa grupy asortymentowej"
        Me.CheckDodatkoweNazwaGrupy.UseVisualStyleBackColor = True
        '
        'GroupCzasy
        '
        Me.GroupCzasy.Controls.Add(Me.NumericOpoznijTrans)
        Me.GroupCzasy.Controls.Add(Me.CheckOpoznijTrans)
        Me.GroupCzasy.Controls.Add(Me.Label7)
        Me.GroupCzasy.Controls.Add(Me.Label9)
        Me.GroupCzasy.Location = New System.Drawing.Point(12, 462)
        Me.GroupCzasy.Name = "GroupCzasy"
        Me.GroupCzasy.Size = New System.Drawing.Size(455, 74)
        Me.GroupCzasy.TabIndex = 5
        Me.GroupCzasy.TabStop = False
        Me.GroupCzasy.Text = "&Nawiązywanie połączenia z bazą danych"
        '
        'NumericOpoznijTrans
        '
        Me.NumericOpoznijTrans.Location = New System.Drawing.Point(177, 20)
        Me.NumericOpoznijTrans.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericOpoznijTrans.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericOpoznijTrans.Name = "NumericOpoznijTrans"
        Me.NumericOpoznijTrans.Size = New System.Drawing.Size(87, 20)
        Me.NumericOpoznijTrans.TabIndex = 1
        Me.NumericOpoznijTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericOpoznijTrans.Value = New Decimal(New Integer() {900, 0, 0, 0})
        '
        'CheckOpoznijTrans
        '
        Me.CheckOpoznijTrans.AutoSize = True
        Me.CheckOpoznijTrans.Checked = True
        Me.CheckOpoznijTrans.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckOpoznijTrans.Location = New System.Drawing.Point(11, 23)
        Me.CheckOpoznijTrans.Name = "CheckOpoznijTrans"
        Me.CheckOpoznijTrans.Size = New System.Drawing.Size(166, 17)
        Me.CheckOpoznijTrans.TabIndex = 0
        Me.CheckOpoznijTrans.Text = "&Opóźnij pierwszą transmisję o "
        Me.CheckOpoznijTrans.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(271, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "sekund,"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(379, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "aby mogły zakończyć się wszelkie operacje konserwacyjne programu KC-Firma"
        '
        'GroupFiltr
        '
        Me.GroupFiltr.Controls.Add(Me.TextNumeryKas)
        Me.GroupFiltr.Controls.Add(Me.Label8)
        Me.GroupFiltr.Controls.Add(Me.CheckFiltrujKarty)
        Me.GroupFiltr.Controls.Add(Me.TextPrefiksKarty)
        Me.GroupFiltr.Location = New System.Drawing.Point(12, 377)
        Me.GroupFiltr.Name = "GroupFiltr"
        Me.GroupFiltr.Size = New System.Drawing.Size(455, 79)
        Me.GroupFiltr.TabIndex = 4
        Me.GroupFiltr.TabStop = False
        Me.GroupFiltr.Text = "&Filtrowanie paragonów"
        '
        'CheckFiltrujKarty
        '
        Me.CheckFiltrujKarty.AutoSize = True
        Me.CheckFiltrujKarty.Location = New System.Drawing.Point(11, 23)
        Me.CheckFiltrujKarty.Name = "CheckFiltrujKarty"
        Me.CheckFiltrujKarty.Size = New System.Drawing.Size(320, 17)
        Me.CheckFiltrujKarty.TabIndex = 0
        Me.CheckFiltrujKarty.Text = "&Wysyłaj tylko paragony z kartami klienta zaczynającymi się od:"
        Me.CheckFiltrujKarty.UseVisualStyleBackColor = True
        '
        'TextPrefiksKarty
        '
        Me.TextPrefiksKarty.Location = New System.Drawing.Point(348, 21)
        Me.TextPrefiksKarty.MaxLength = 8
        Me.TextPrefiksKarty.Name = "TextPrefiksKarty"
        Me.TextPrefiksKarty.Size = New System.Drawing.Size(87, 20)
        Me.TextPrefiksKarty.TabIndex = 1
        Me.TextPrefiksKarty.Text = "20"
        '
        'GroupGrupy
        '
        Me.GroupGrupy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupGrupy.Controls.Add(Me.CheckedListaGrup)
        Me.GroupGrupy.Location = New System.Drawing.Point(482, 12)
        Me.GroupGrupy.Name = "GroupGrupy"
        Me.GroupGrupy.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupGrupy.Size = New System.Drawing.Size(439, 595)
        Me.GroupGrupy.TabIndex = 10
        Me.GroupGrupy.TabStop = False
        Me.GroupGrupy.Text = "Grupy towarowe do wykluczenia"
        '
        'CheckedListaGrup
        '
        Me.CheckedListaGrup.CheckOnClick = True
        Me.CheckedListaGrup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListaGrup.HorizontalScrollbar = True
        Me.CheckedListaGrup.Location = New System.Drawing.Point(8, 21)
        Me.CheckedListaGrup.MultiColumn = True
        Me.CheckedListaGrup.Name = "CheckedListaGrup"
        Me.CheckedListaGrup.Size = New System.Drawing.Size(423, 566)
        Me.CheckedListaGrup.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioWykluczDefinicjaMRTransfer)
        Me.GroupBox1.Controls.Add(Me.RadioWykluczRabatKCFirma)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 542)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(455, 65)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "&Wykluczenia towarów z systemu lojalnościowego"
        '
        'RadioWykluczDefinicjaMRTransfer
        '
        Me.RadioWykluczDefinicjaMRTransfer.AutoSize = True
        Me.RadioWykluczDefinicjaMRTransfer.Location = New System.Drawing.Point(17, 42)
        Me.RadioWykluczDefinicjaMRTransfer.Name = "RadioWykluczDefinicjaMRTransfer"
        Me.RadioWykluczDefinicjaMRTransfer.Size = New System.Drawing.Size(269, 17)
        Me.RadioWykluczDefinicjaMRTransfer.TabIndex = 1
        Me.RadioWykluczDefinicjaMRTransfer.TabStop = True
        Me.RadioWykluczDefinicjaMRTransfer.Text = "własna definicja grup wykluczonych w CALVINEX-Transfer"
        Me.RadioWykluczDefinicjaMRTransfer.UseVisualStyleBackColor = True
        '
        'RadioWykluczRabatKCFirma
        '
        Me.RadioWykluczRabatKCFirma.AutoSize = True
        Me.RadioWykluczRabatKCFirma.Location = New System.Drawing.Point(17, 19)
        Me.RadioWykluczRabatKCFirma.Name = "RadioWykluczRabatKCFirma"
        Me.RadioWykluczRabatKCFirma.Size = New System.Drawing.Size(368, 17)
        Me.RadioWykluczRabatKCFirma.TabIndex = 0
        Me.RadioWykluczRabatKCFirma.TabStop = True
        Me.RadioWykluczRabatKCFirma.Text = "brak znacznika ""Podlega rabatowaniu"" w grupach towarowych KC-Firma"
        Me.RadioWykluczRabatKCFirma.UseVisualStyleBackColor = True
        '
        'TextNumeryKas
        '
        Me.TextNumeryKas.Location = New System.Drawing.Point(348, 47)
        Me.TextNumeryKas.MaxLength = 40
        Me.TextNumeryKas.Name = "TextNumeryKas"
        Me.TextNumeryKas.Size = New System.Drawing.Size(87, 20)
        Me.TextNumeryKas.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(329, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Numery kas fiskalnych uwzględnione w eksporcie (pusty - wszystkie)"
        '
        'FormKCFirma
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(939, 661)
        Me.Controls.Add(Me.GroupGrupy)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupFiltr)
        Me.Controls.Add(Me.GroupCzasy)
        Me.Controls.Add(Me.GroupInfDod)
        Me.Controls.Add(Me.GroupOpak)
        Me.Controls.Add(Me.LblProszeCzekac)
        Me.Controls.Add(Me.GroupData)
        Me.Controls.Add(Me.GroupDB)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButTest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(2048, 690)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(488, 690)
        Me.Name = "FormKCFirma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Konfiguracja połączenia z programem KC-Firma"
        Me.GroupDB.ResumeLayout(False)
        Me.GroupDB.PerformLayout()
        Me.GroupData.ResumeLayout(False)
        Me.GroupData.PerformLayout()
        Me.GroupOpak.ResumeLayout(False)
        Me.GroupOpak.PerformLayout()
        Me.GroupInfDod.ResumeLayout(False)
        Me.GroupInfDod.PerformLayout()
        Me.GroupCzasy.ResumeLayout(False)
        Me.GroupCzasy.PerformLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupFiltr.ResumeLayout(False)
        Me.GroupFiltr.PerformLayout()
        Me.GroupGrupy.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents ButWskazBaze As System.Windows.Forms.Button
    Friend WithEvents TextBazaKCFirma As System.Windows.Forms.TextBox
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents LabelPass As System.Windows.Forms.Label
    Friend WithEvents TextPass As System.Windows.Forms.TextBox
    Friend WithEvents TextUser As System.Windows.Forms.TextBox
    Friend WithEvents GroupData As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimeDataPocz As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
    Friend WithEvents GroupOpak As System.Windows.Forms.GroupBox
    Friend WithEvents LiniaPionowa As System.Windows.Forms.Panel
    Friend WithEvents LiniaPozioma As System.Windows.Forms.Panel
    Friend WithEvents CheckPominWydaniePromo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPominZwrotPromo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPominWydanieFull As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPominZwrotFull As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupInfDod As System.Windows.Forms.GroupBox
    Friend WithEvents CheckDodatkoweTypTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweIdGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkowePodlagaNaliczaniu As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweKodGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweNazwaGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweNazwaTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents GroupCzasy As System.Windows.Forms.GroupBox
    Friend WithEvents NumericOpoznijTrans As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckOpoznijTrans As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupFiltr As System.Windows.Forms.GroupBox
    Friend WithEvents CheckFiltrujKarty As System.Windows.Forms.CheckBox
    Friend WithEvents TextPrefiksKarty As System.Windows.Forms.TextBox
    Friend WithEvents GroupGrupy As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedListaGrup As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioWykluczDefinicjaMRTransfer As System.Windows.Forms.RadioButton
    Friend WithEvents RadioWykluczRabatKCFirma As System.Windows.Forms.RadioButton
    Friend WithEvents TextNumeryKas As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
