<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHipermarket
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
    Me.GroupBox5 = New System.Windows.Forms.GroupBox()
    Me.NumericOpoznijTrans = New System.Windows.Forms.NumericUpDown()
    Me.CheckOpoznijTrans = New System.Windows.Forms.CheckBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.GroupBox4 = New System.Windows.Forms.GroupBox()
    Me.CheckDodatkoweNazwaTowaru = New System.Windows.Forms.CheckBox()
    Me.CheckDodatkoweTypTowaru = New System.Windows.Forms.CheckBox()
    Me.CheckDodatkowePodlagaNaliczaniu = New System.Windows.Forms.CheckBox()
    Me.CheckDodatkoweIdGrupy = New System.Windows.Forms.CheckBox()
    Me.CheckDodatkoweKodGrupy = New System.Windows.Forms.CheckBox()
    Me.CheckDodatkoweNazwaGrupy = New System.Windows.Forms.CheckBox()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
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
    Me.LblProszeCzekac = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.DateTimeDataPocz = New System.Windows.Forms.DateTimePicker()
    Me.GroupDB = New System.Windows.Forms.GroupBox()
    Me.ButPobierzSterownik = New System.Windows.Forms.Button()
    Me.TextBaza = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.LabelUser = New System.Windows.Forms.Label()
    Me.LabelPass = New System.Windows.Forms.Label()
    Me.TextPass = New System.Windows.Forms.TextBox()
    Me.TextAdres = New System.Windows.Forms.TextBox()
    Me.TextPort = New System.Windows.Forms.TextBox()
    Me.TextUser = New System.Windows.Forms.TextBox()
    Me.LblSterownik = New System.Windows.Forms.Label()
    Me.ButAnuluj = New System.Windows.Forms.Button()
    Me.ButOK = New System.Windows.Forms.Button()
    Me.ButTest = New System.Windows.Forms.Button()
    Me.GroupWykluczenia = New System.Windows.Forms.GroupBox()
    Me.NumericIdRap = New System.Windows.Forms.NumericUpDown()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.ComboWersjaMysqlOdbc = New System.Windows.Forms.ComboBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.GroupBox5.SuspendLayout()
    CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox4.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.GroupDB.SuspendLayout()
    Me.GroupWykluczenia.SuspendLayout()
    CType(Me.NumericIdRap, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'GroupBox5
    '
    Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox5.Controls.Add(Me.NumericOpoznijTrans)
    Me.GroupBox5.Controls.Add(Me.CheckOpoznijTrans)
    Me.GroupBox5.Controls.Add(Me.Label7)
    Me.GroupBox5.Location = New System.Drawing.Point(14, 378)
    Me.GroupBox5.Name = "GroupBox5"
    Me.GroupBox5.Size = New System.Drawing.Size(333, 53)
    Me.GroupBox5.TabIndex = 4
    Me.GroupBox5.TabStop = False
    Me.GroupBox5.Text = "&Nawiązywanie połączenia z bazą danych"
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
    Me.NumericOpoznijTrans.Value = New Decimal(New Integer() {30, 0, 0, 0})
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
    'GroupBox4
    '
    Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkoweNazwaTowaru)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkoweTypTowaru)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkowePodlagaNaliczaniu)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkoweIdGrupy)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkoweKodGrupy)
    Me.GroupBox4.Controls.Add(Me.CheckDodatkoweNazwaGrupy)
    Me.GroupBox4.Location = New System.Drawing.Point(14, 279)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(489, 93)
    Me.GroupBox4.TabIndex = 3
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "Przesyłanie informacji dodatkowych"
    '
    'CheckDodatkoweNazwaTowaru
    '
    Me.CheckDodatkoweNazwaTowaru.AutoSize = True
    Me.CheckDodatkoweNazwaTowaru.Location = New System.Drawing.Point(227, 20)
    Me.CheckDodatkoweNazwaTowaru.Name = "CheckDodatkoweNazwaTowaru"
    Me.CheckDodatkoweNazwaTowaru.Size = New System.Drawing.Size(94, 17)
    Me.CheckDodatkoweNazwaTowaru.TabIndex = 3
    Me.CheckDodatkoweNazwaTowaru.Text = "Nazwa towaru"
    Me.CheckDodatkoweNazwaTowaru.UseVisualStyleBackColor = True
    '
    'CheckDodatkoweTypTowaru
    '
    Me.CheckDodatkoweTypTowaru.AutoSize = True
    Me.CheckDodatkoweTypTowaru.Location = New System.Drawing.Point(227, 42)
    Me.CheckDodatkoweTypTowaru.Name = "CheckDodatkoweTypTowaru"
    Me.CheckDodatkoweTypTowaru.Size = New System.Drawing.Size(188, 17)
    Me.CheckDodatkoweTypTowaru.TabIndex = 4
    Me.CheckDodatkoweTypTowaru.Text = "Typ (Towar/Usługa/Opakowanie)"
    Me.CheckDodatkoweTypTowaru.UseVisualStyleBackColor = True
    '
    'CheckDodatkowePodlagaNaliczaniu
    '
    Me.CheckDodatkowePodlagaNaliczaniu.AutoSize = True
    Me.CheckDodatkowePodlagaNaliczaniu.Location = New System.Drawing.Point(227, 64)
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
    'GroupBox3
    '
    Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox3.Controls.Add(Me.LiniaPionowa)
    Me.GroupBox3.Controls.Add(Me.LiniaPozioma)
    Me.GroupBox3.Controls.Add(Me.CheckPominWydaniePromo)
    Me.GroupBox3.Controls.Add(Me.CheckPominZwrotPromo)
    Me.GroupBox3.Controls.Add(Me.CheckPominWydanieFull)
    Me.GroupBox3.Controls.Add(Me.CheckPominZwrotFull)
    Me.GroupBox3.Controls.Add(Me.Label6)
    Me.GroupBox3.Controls.Add(Me.Label5)
    Me.GroupBox3.Controls.Add(Me.Label4)
    Me.GroupBox3.Controls.Add(Me.Label3)
    Me.GroupBox3.Location = New System.Drawing.Point(14, 178)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(489, 95)
    Me.GroupBox3.TabIndex = 2
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Ignorowanie usług i opakowań zwrotnych"
    '
    'LiniaPionowa
    '
    Me.LiniaPionowa.BackColor = System.Drawing.SystemColors.ControlDarkDark
    Me.LiniaPionowa.Location = New System.Drawing.Point(345, 31)
    Me.LiniaPionowa.Name = "LiniaPionowa"
    Me.LiniaPionowa.Size = New System.Drawing.Size(2, 48)
    Me.LiniaPionowa.TabIndex = 0
    '
    'LiniaPozioma
    '
    Me.LiniaPozioma.BackColor = System.Drawing.SystemColors.ControlDarkDark
    Me.LiniaPozioma.Location = New System.Drawing.Point(57, 57)
    Me.LiniaPozioma.Name = "LiniaPozioma"
    Me.LiniaPozioma.Size = New System.Drawing.Size(380, 2)
    Me.LiniaPozioma.TabIndex = 2
    '
    'CheckPominWydaniePromo
    '
    Me.CheckPominWydaniePromo.AutoSize = True
    Me.CheckPominWydaniePromo.Location = New System.Drawing.Point(273, 63)
    Me.CheckPominWydaniePromo.Name = "CheckPominWydaniePromo"
    Me.CheckPominWydaniePromo.Size = New System.Drawing.Size(15, 14)
    Me.CheckPominWydaniePromo.TabIndex = 6
    Me.CheckPominWydaniePromo.UseVisualStyleBackColor = True
    '
    'CheckPominZwrotPromo
    '
    Me.CheckPominZwrotPromo.AutoSize = True
    Me.CheckPominZwrotPromo.Location = New System.Drawing.Point(385, 64)
    Me.CheckPominZwrotPromo.Name = "CheckPominZwrotPromo"
    Me.CheckPominZwrotPromo.Size = New System.Drawing.Size(15, 14)
    Me.CheckPominZwrotPromo.TabIndex = 7
    Me.CheckPominZwrotPromo.UseVisualStyleBackColor = True
    '
    'CheckPominWydanieFull
    '
    Me.CheckPominWydanieFull.AutoSize = True
    Me.CheckPominWydanieFull.Location = New System.Drawing.Point(273, 40)
    Me.CheckPominWydanieFull.Name = "CheckPominWydanieFull"
    Me.CheckPominWydanieFull.Size = New System.Drawing.Size(15, 14)
    Me.CheckPominWydanieFull.TabIndex = 2
    Me.CheckPominWydanieFull.UseVisualStyleBackColor = True
    '
    'CheckPominZwrotFull
    '
    Me.CheckPominZwrotFull.AutoSize = True
    Me.CheckPominZwrotFull.Location = New System.Drawing.Point(384, 40)
    Me.CheckPominZwrotFull.Name = "CheckPominZwrotFull"
    Me.CheckPominZwrotFull.Size = New System.Drawing.Size(15, 14)
    Me.CheckPominZwrotFull.TabIndex = 4
    Me.CheckPominZwrotFull.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(228, 9)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(105, 26)
    Me.Label6.TabIndex = 1
    Me.Label6.Text = "sprzedaż" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wydane opakowania"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(358, 9)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(65, 26)
    Me.Label5.TabIndex = 3
    Me.Label5.Text = "zwrot" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "opakowania"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(77, 64)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(150, 13)
    Me.Label4.TabIndex = 5
    Me.Label4.Text = "Pomijaj w kwocie premiowanej"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(77, 39)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(121, 13)
    Me.Label3.TabIndex = 0
    Me.Label3.Text = "Pomijaj w kwocie pełnej"
    '
    'LblProszeCzekac
    '
    Me.LblProszeCzekac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.LblProszeCzekac.AutoSize = True
    Me.LblProszeCzekac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.LblProszeCzekac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.LblProszeCzekac.Location = New System.Drawing.Point(163, 451)
    Me.LblProszeCzekac.Name = "LblProszeCzekac"
    Me.LblProszeCzekac.Size = New System.Drawing.Size(102, 13)
    Me.LblProszeCzekac.TabIndex = 7
    Me.LblProszeCzekac.Text = "Proszę czekać..."
    Me.LblProszeCzekac.Visible = False
    '
    'GroupBox1
    '
    Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.DateTimeDataPocz)
    Me.GroupBox1.Location = New System.Drawing.Point(14, 120)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(489, 52)
    Me.GroupBox1.TabIndex = 1
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "&Data początkowa"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(229, 23)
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
    'GroupDB
    '
    Me.GroupDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupDB.Controls.Add(Me.ComboWersjaMysqlOdbc)
    Me.GroupDB.Controls.Add(Me.ButPobierzSterownik)
    Me.GroupDB.Controls.Add(Me.TextBaza)
    Me.GroupDB.Controls.Add(Me.Label8)
    Me.GroupDB.Controls.Add(Me.Label2)
    Me.GroupDB.Controls.Add(Me.Label10)
    Me.GroupDB.Controls.Add(Me.LabelUser)
    Me.GroupDB.Controls.Add(Me.Label11)
    Me.GroupDB.Controls.Add(Me.LabelPass)
    Me.GroupDB.Controls.Add(Me.TextPass)
    Me.GroupDB.Controls.Add(Me.TextAdres)
    Me.GroupDB.Controls.Add(Me.TextPort)
    Me.GroupDB.Controls.Add(Me.TextUser)
    Me.GroupDB.Controls.Add(Me.LblSterownik)
    Me.GroupDB.Location = New System.Drawing.Point(14, 13)
    Me.GroupDB.Name = "GroupDB"
    Me.GroupDB.Size = New System.Drawing.Size(489, 101)
    Me.GroupDB.TabIndex = 0
    Me.GroupDB.TabStop = False
    Me.GroupDB.Text = "&Lokalizacja bazy danych:"
    '
    'ButPobierzSterownik
    '
    Me.ButPobierzSterownik.Location = New System.Drawing.Point(346, 41)
    Me.ButPobierzSterownik.Name = "ButPobierzSterownik"
    Me.ButPobierzSterownik.Size = New System.Drawing.Size(107, 23)
    Me.ButPobierzSterownik.TabIndex = 11
    Me.ButPobierzSterownik.Text = "Pobierz sterownik"
    Me.ButPobierzSterownik.UseVisualStyleBackColor = True
    Me.ButPobierzSterownik.Visible = False
    '
    'TextBaza
    '
    Me.TextBaza.Location = New System.Drawing.Point(96, 46)
    Me.TextBaza.MaxLength = 64
    Me.TextBaza.Name = "TextBaza"
    Me.TextBaza.Size = New System.Drawing.Size(196, 20)
    Me.TextBaza.TabIndex = 6
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(13, 49)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(72, 13)
    Me.Label8.TabIndex = 5
    Me.Label8.Text = "&Baza danych:"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(13, 23)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(77, 13)
    Me.Label2.TabIndex = 0
    Me.Label2.Text = "&Adres serwera:"
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(232, 23)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(10, 13)
    Me.Label10.TabIndex = 2
    Me.Label10.Text = ":"
    '
    'LabelUser
    '
    Me.LabelUser.AutoSize = True
    Me.LabelUser.Location = New System.Drawing.Point(13, 75)
    Me.LabelUser.Name = "LabelUser"
    Me.LabelUser.Size = New System.Drawing.Size(65, 13)
    Me.LabelUser.TabIndex = 7
    Me.LabelUser.Text = "&Użytkownik:"
    '
    'LabelPass
    '
    Me.LabelPass.AutoSize = True
    Me.LabelPass.Location = New System.Drawing.Point(213, 75)
    Me.LabelPass.Name = "LabelPass"
    Me.LabelPass.Size = New System.Drawing.Size(39, 13)
    Me.LabelPass.TabIndex = 9
    Me.LabelPass.Text = "&Hasło:"
    '
    'TextPass
    '
    Me.TextPass.Location = New System.Drawing.Point(255, 72)
    Me.TextPass.MaxLength = 64
    Me.TextPass.Name = "TextPass"
    Me.TextPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.TextPass.Size = New System.Drawing.Size(91, 20)
    Me.TextPass.TabIndex = 10
    '
    'TextAdres
    '
    Me.TextAdres.Location = New System.Drawing.Point(96, 20)
    Me.TextAdres.MaxLength = 64
    Me.TextAdres.Name = "TextAdres"
    Me.TextAdres.Size = New System.Drawing.Size(134, 20)
    Me.TextAdres.TabIndex = 1
    '
    'TextPort
    '
    Me.TextPort.Location = New System.Drawing.Point(243, 20)
    Me.TextPort.MaxLength = 5
    Me.TextPort.Name = "TextPort"
    Me.TextPort.Size = New System.Drawing.Size(49, 20)
    Me.TextPort.TabIndex = 3
    Me.TextPort.Text = "3306"
    '
    'TextUser
    '
    Me.TextUser.Location = New System.Drawing.Point(96, 72)
    Me.TextUser.MaxLength = 64
    Me.TextUser.Name = "TextUser"
    Me.TextUser.Size = New System.Drawing.Size(92, 20)
    Me.TextUser.TabIndex = 8
    '
    'LblSterownik
    '
    Me.LblSterownik.Location = New System.Drawing.Point(324, 20)
    Me.LblSterownik.Name = "LblSterownik"
    Me.LblSterownik.Size = New System.Drawing.Size(148, 49)
    Me.LblSterownik.TabIndex = 11
    Me.LblSterownik.Text = "Sprawdzanie sterownika ODBC"
    Me.LblSterownik.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'ButAnuluj
    '
    Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ButAnuluj.Location = New System.Drawing.Point(423, 446)
    Me.ButAnuluj.Name = "ButAnuluj"
    Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
    Me.ButAnuluj.TabIndex = 9
    Me.ButAnuluj.Text = "Anuluj"
    Me.ButAnuluj.UseVisualStyleBackColor = True
    '
    'ButOK
    '
    Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButOK.Location = New System.Drawing.Point(330, 446)
    Me.ButOK.Name = "ButOK"
    Me.ButOK.Size = New System.Drawing.Size(75, 23)
    Me.ButOK.TabIndex = 8
    Me.ButOK.Text = "OK"
    Me.ButOK.UseVisualStyleBackColor = True
    '
    'ButTest
    '
    Me.ButTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.ButTest.Location = New System.Drawing.Point(24, 446)
    Me.ButTest.Name = "ButTest"
    Me.ButTest.Size = New System.Drawing.Size(117, 23)
    Me.ButTest.TabIndex = 6
    Me.ButTest.Text = "&Test połączenia"
    Me.ButTest.UseVisualStyleBackColor = True
    '
    'GroupWykluczenia
    '
    Me.GroupWykluczenia.Controls.Add(Me.NumericIdRap)
    Me.GroupWykluczenia.Controls.Add(Me.Label9)
    Me.GroupWykluczenia.Location = New System.Drawing.Point(357, 378)
    Me.GroupWykluczenia.Name = "GroupWykluczenia"
    Me.GroupWykluczenia.Size = New System.Drawing.Size(146, 53)
    Me.GroupWykluczenia.TabIndex = 5
    Me.GroupWykluczenia.TabStop = False
    Me.GroupWykluczenia.Text = "Wykluczenia"
    '
    'NumericIdRap
    '
    Me.NumericIdRap.Location = New System.Drawing.Point(66, 20)
    Me.NumericIdRap.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
    Me.NumericIdRap.Name = "NumericIdRap"
    Me.NumericIdRap.Size = New System.Drawing.Size(56, 20)
    Me.NumericIdRap.TabIndex = 1
    Me.NumericIdRap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.NumericIdRap.Value = New Decimal(New Integer() {11, 0, 0, 0})
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(15, 24)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(39, 13)
    Me.Label9.TabIndex = 0
    Me.Label9.Text = "&IdRap:"
    '
    'ComboWersjaMysqlOdbc
    '
    Me.ComboWersjaMysqlOdbc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboWersjaMysqlOdbc.FormattingEnabled = True
    Me.ComboWersjaMysqlOdbc.Items.AddRange(New Object() {"3.51", "5.1"})
    Me.ComboWersjaMysqlOdbc.Location = New System.Drawing.Point(415, 72)
    Me.ComboWersjaMysqlOdbc.Name = "ComboWersjaMysqlOdbc"
    Me.ComboWersjaMysqlOdbc.Size = New System.Drawing.Size(57, 21)
    Me.ComboWersjaMysqlOdbc.TabIndex = 12
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(370, 75)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(43, 13)
    Me.Label11.TabIndex = 9
    Me.Label11.Text = "&Wersja:"
    '
    'FormHipermarket
    '
    Me.AcceptButton = Me.ButOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.ButAnuluj
    Me.ClientSize = New System.Drawing.Size(517, 483)
    Me.Controls.Add(Me.GroupWykluczenia)
    Me.Controls.Add(Me.GroupBox5)
    Me.Controls.Add(Me.GroupBox4)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.LblProszeCzekac)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.GroupDB)
    Me.Controls.Add(Me.ButAnuluj)
    Me.Controls.Add(Me.ButOK)
    Me.Controls.Add(Me.ButTest)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormHipermarket"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Konfiguracja połączenia z programem Hipermarket"
    Me.GroupBox5.ResumeLayout(False)
    Me.GroupBox5.PerformLayout()
    CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox4.ResumeLayout(False)
    Me.GroupBox4.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupDB.ResumeLayout(False)
    Me.GroupDB.PerformLayout()
    Me.GroupWykluczenia.ResumeLayout(False)
    Me.GroupWykluczenia.PerformLayout()
    CType(Me.NumericIdRap, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
  Friend WithEvents NumericOpoznijTrans As System.Windows.Forms.NumericUpDown
  Friend WithEvents CheckOpoznijTrans As System.Windows.Forms.CheckBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents CheckDodatkoweNazwaTowaru As System.Windows.Forms.CheckBox
  Friend WithEvents CheckDodatkoweTypTowaru As System.Windows.Forms.CheckBox
  Friend WithEvents CheckDodatkowePodlagaNaliczaniu As System.Windows.Forms.CheckBox
  Friend WithEvents CheckDodatkoweIdGrupy As System.Windows.Forms.CheckBox
  Friend WithEvents CheckDodatkoweKodGrupy As System.Windows.Forms.CheckBox
  Friend WithEvents CheckDodatkoweNazwaGrupy As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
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
  Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents DateTimeDataPocz As System.Windows.Forms.DateTimePicker
  Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
  Friend WithEvents TextBaza As System.Windows.Forms.TextBox
  Friend WithEvents LabelUser As System.Windows.Forms.Label
  Friend WithEvents LabelPass As System.Windows.Forms.Label
  Friend WithEvents TextPass As System.Windows.Forms.TextBox
  Friend WithEvents TextUser As System.Windows.Forms.TextBox
  Friend WithEvents ButAnuluj As System.Windows.Forms.Button
  Friend WithEvents ButOK As System.Windows.Forms.Button
  Friend WithEvents ButTest As System.Windows.Forms.Button
  Friend WithEvents ButPobierzSterownik As System.Windows.Forms.Button
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents TextAdres As System.Windows.Forms.TextBox
  Friend WithEvents TextPort As System.Windows.Forms.TextBox
  Friend WithEvents LblSterownik As System.Windows.Forms.Label
  Friend WithEvents GroupWykluczenia As System.Windows.Forms.GroupBox
  Friend WithEvents NumericIdRap As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents ComboWersjaMysqlOdbc As System.Windows.Forms.ComboBox
  Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
