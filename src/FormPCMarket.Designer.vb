<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPCMarket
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
        Me.ButTest = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.GroupDB = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextAdres = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBaza = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboSterownik = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboAutoryzacja = New System.Windows.Forms.ComboBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.TextUser = New System.Windows.Forms.TextBox()
        Me.LabelPass = New System.Windows.Forms.Label()
        Me.TextPass = New System.Windows.Forms.TextBox()
        Me.GroupKasy = New System.Windows.Forms.GroupBox()
        Me.CheckStanowiskaPCPOS = New System.Windows.Forms.CheckBox()
        Me.CheckKasyFiskalne = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextIdUrzadzen = New System.Windows.Forms.TextBox()
        Me.GroupData = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimeDataPocz = New System.Windows.Forms.DateTimePicker()
        Me.GroupFiltr = New System.Windows.Forms.GroupBox()
        Me.CheckFiltrujKarty = New System.Windows.Forms.CheckBox()
        Me.TextPrefiksKarty = New System.Windows.Forms.TextBox()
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
        Me.LblProszeCzekac = New System.Windows.Forms.Label()
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.GroupDB.SuspendLayout()
        Me.GroupKasy.SuspendLayout()
        Me.GroupData.SuspendLayout()
        Me.GroupFiltr.SuspendLayout()
        Me.GroupOpak.SuspendLayout()
        Me.GroupInfDod.SuspendLayout()
        Me.GroupCzasy.SuspendLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButTest
        '
        Me.ButTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButTest.Location = New System.Drawing.Point(22, 633)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(117, 23)
        Me.ButTest.TabIndex = 7
        Me.ButTest.Text = "&Test połączenia"
        Me.ButTest.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(299, 633)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 9
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(392, 633)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 10
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'GroupDB
        '
        Me.GroupDB.Controls.Add(Me.Label2)
        Me.GroupDB.Controls.Add(Me.TextAdres)
        Me.GroupDB.Controls.Add(Me.Label8)
        Me.GroupDB.Controls.Add(Me.TextBaza)
        Me.GroupDB.Controls.Add(Me.Label10)
        Me.GroupDB.Controls.Add(Me.ComboSterownik)
        Me.GroupDB.Controls.Add(Me.Label11)
        Me.GroupDB.Controls.Add(Me.ComboAutoryzacja)
        Me.GroupDB.Controls.Add(Me.LabelUser)
        Me.GroupDB.Controls.Add(Me.TextUser)
        Me.GroupDB.Controls.Add(Me.LabelPass)
        Me.GroupDB.Controls.Add(Me.TextPass)
        Me.GroupDB.Location = New System.Drawing.Point(12, 12)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(455, 131)
        Me.GroupDB.TabIndex = 0
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Lokalizacja bazy danych:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "&Adres serwera:"
        '
        'TextAdres
        '
        Me.TextAdres.Location = New System.Drawing.Point(96, 20)
        Me.TextAdres.MaxLength = 128
        Me.TextAdres.Name = "TextAdres"
        Me.TextAdres.Size = New System.Drawing.Size(125, 20)
        Me.TextAdres.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(236, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "&Baza danych:"
        '
        'TextBaza
        '
        Me.TextBaza.Location = New System.Drawing.Point(318, 20)
        Me.TextBaza.MaxLength = 128
        Me.TextBaza.Name = "TextBaza"
        Me.TextBaza.Size = New System.Drawing.Size(125, 20)
        Me.TextBaza.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "&Sterownik:"
        '
        'ComboSterownik
        '
        Me.ComboSterownik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSterownik.FormattingEnabled = True
        Me.ComboSterownik.Items.AddRange(New Object() {"SQL Server", "SQL Server Native Client 10.0", "SQL Server Native Client 11.0", "ODBC Driver 11 for SQL Server", "ODBC Driver 13 for SQL Server", "ODBC Driver 17 for SQL Server"})
        Me.ComboSterownik.Location = New System.Drawing.Point(96, 46)
        Me.ComboSterownik.Name = "ComboSterownik"
        Me.ComboSterownik.Size = New System.Drawing.Size(347, 21)
        Me.ComboSterownik.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "A&utoryzacja:"
        '
        'ComboAutoryzacja
        '
        Me.ComboAutoryzacja.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAutoryzacja.FormattingEnabled = True
        Me.ComboAutoryzacja.Items.AddRange(New Object() {"Użytkownik i hasło", "Autoryzacja systemu Windows"})
        Me.ComboAutoryzacja.Location = New System.Drawing.Point(96, 73)
        Me.ComboAutoryzacja.Name = "ComboAutoryzacja"
        Me.ComboAutoryzacja.Size = New System.Drawing.Size(347, 21)
        Me.ComboAutoryzacja.TabIndex = 7
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(11, 103)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(65, 13)
        Me.LabelUser.TabIndex = 8
        Me.LabelUser.Text = "U&żytkownik:"
        '
        'TextUser
        '
        Me.TextUser.Location = New System.Drawing.Point(96, 100)
        Me.TextUser.MaxLength = 64
        Me.TextUser.Name = "TextUser"
        Me.TextUser.Size = New System.Drawing.Size(125, 20)
        Me.TextUser.TabIndex = 9
        '
        'LabelPass
        '
        Me.LabelPass.AutoSize = True
        Me.LabelPass.Location = New System.Drawing.Point(236, 103)
        Me.LabelPass.Name = "LabelPass"
        Me.LabelPass.Size = New System.Drawing.Size(39, 13)
        Me.LabelPass.TabIndex = 10
        Me.LabelPass.Text = "&Hasło:"
        '
        'TextPass
        '
        Me.TextPass.Location = New System.Drawing.Point(318, 100)
        Me.TextPass.MaxLength = 64
        Me.TextPass.Name = "TextPass"
        Me.TextPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPass.Size = New System.Drawing.Size(125, 20)
        Me.TextPass.TabIndex = 11
        '
        'GroupKasy
        '
        Me.GroupKasy.Controls.Add(Me.CheckStanowiskaPCPOS)
        Me.GroupKasy.Controls.Add(Me.CheckKasyFiskalne)
        Me.GroupKasy.Controls.Add(Me.Label12)
        Me.GroupKasy.Controls.Add(Me.TextIdUrzadzen)
        Me.GroupKasy.Location = New System.Drawing.Point(12, 149)
        Me.GroupKasy.Name = "GroupKasy"
        Me.GroupKasy.Size = New System.Drawing.Size(455, 76)
        Me.GroupKasy.TabIndex = 1
        Me.GroupKasy.TabStop = False
        Me.GroupKasy.Text = "&Rodzaje kas w programie PC-Market"
        '
        'CheckStanowiskaPCPOS
        '
        Me.CheckStanowiskaPCPOS.AutoSize = True
        Me.CheckStanowiskaPCPOS.Location = New System.Drawing.Point(11, 21)
        Me.CheckStanowiskaPCPOS.Name = "CheckStanowiskaPCPOS"
        Me.CheckStanowiskaPCPOS.Size = New System.Drawing.Size(117, 17)
        Me.CheckStanowiskaPCPOS.TabIndex = 0
        Me.CheckStanowiskaPCPOS.Text = "Stanowiska PC-POS"
        Me.CheckStanowiskaPCPOS.UseVisualStyleBackColor = True
        '
        'CheckKasyFiskalne
        '
        Me.CheckKasyFiskalne.AutoSize = True
        Me.CheckKasyFiskalne.Location = New System.Drawing.Point(205, 21)
        Me.CheckKasyFiskalne.Name = "CheckKasyFiskalne"
        Me.CheckKasyFiskalne.Size = New System.Drawing.Size(89, 17)
        Me.CheckKasyFiskalne.TabIndex = 1
        Me.CheckKasyFiskalne.Text = "Kasy fiskalne"
        Me.CheckKasyFiskalne.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(329, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Identyfikatory urządzeń DrukFisk/PC-POS (pusty - wszystkie)"
        '
        'TextIdUrzadzen
        '
        Me.TextIdUrzadzen.Location = New System.Drawing.Point(348, 46)
        Me.TextIdUrzadzen.MaxLength = 40
        Me.TextIdUrzadzen.Name = "TextIdUrzadzen"
        Me.TextIdUrzadzen.Size = New System.Drawing.Size(87, 20)
        Me.TextIdUrzadzen.TabIndex = 3
        '
        'GroupData
        '
        Me.GroupData.Controls.Add(Me.Label1)
        Me.GroupData.Controls.Add(Me.DateTimeDataPocz)
        Me.GroupData.Location = New System.Drawing.Point(12, 231)
        Me.GroupData.Name = "GroupData"
        Me.GroupData.Size = New System.Drawing.Size(455, 52)
        Me.GroupData.TabIndex = 2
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
        'GroupFiltr
        '
        Me.GroupFiltr.Controls.Add(Me.CheckFiltrujKarty)
        Me.GroupFiltr.Controls.Add(Me.TextPrefiksKarty)
        Me.GroupFiltr.Location = New System.Drawing.Point(12, 289)
        Me.GroupFiltr.Name = "GroupFiltr"
        Me.GroupFiltr.Size = New System.Drawing.Size(455, 52)
        Me.GroupFiltr.TabIndex = 3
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
        Me.GroupOpak.Location = New System.Drawing.Point(12, 347)
        Me.GroupOpak.Name = "GroupOpak"
        Me.GroupOpak.Size = New System.Drawing.Size(455, 95)
        Me.GroupOpak.TabIndex = 4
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
        Me.GroupInfDod.Location = New System.Drawing.Point(12, 448)
        Me.GroupInfDod.Name = "GroupInfDod"
        Me.GroupInfDod.Size = New System.Drawing.Size(455, 93)
        Me.GroupInfDod.TabIndex = 5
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
        Me.GroupCzasy.Location = New System.Drawing.Point(12, 547)
        Me.GroupCzasy.Name = "GroupCzasy"
        Me.GroupCzasy.Size = New System.Drawing.Size(455, 74)
        Me.GroupCzasy.TabIndex = 6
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
        Me.Label9.Size = New System.Drawing.Size(390, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "aby mogły zakończyć się wszelkie operacje konserwacyjne programu PC-Market"
        '
        'LblProszeCzekac
        '
        Me.LblProszeCzekac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblProszeCzekac.AutoSize = True
        Me.LblProszeCzekac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblProszeCzekac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblProszeCzekac.Location = New System.Drawing.Point(161, 638)
        Me.LblProszeCzekac.Name = "LblProszeCzekac"
        Me.LblProszeCzekac.Size = New System.Drawing.Size(102, 13)
        Me.LblProszeCzekac.TabIndex = 8
        Me.LblProszeCzekac.Text = "Proszę czekać..."
        Me.LblProszeCzekac.Visible = False
        '
        'TimerStartu
        '
        Me.TimerStartu.Enabled = True
        '
        'FormPCMarket
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(479, 668)
        Me.Controls.Add(Me.GroupCzasy)
        Me.Controls.Add(Me.GroupInfDod)
        Me.Controls.Add(Me.GroupOpak)
        Me.Controls.Add(Me.GroupFiltr)
        Me.Controls.Add(Me.LblProszeCzekac)
        Me.Controls.Add(Me.GroupData)
        Me.Controls.Add(Me.GroupKasy)
        Me.Controls.Add(Me.GroupDB)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButTest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPCMarket"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Konfiguracja połączenia z programem PC-Market"
        Me.GroupDB.ResumeLayout(False)
        Me.GroupDB.PerformLayout()
        Me.GroupKasy.ResumeLayout(False)
        Me.GroupKasy.PerformLayout()
        Me.GroupData.ResumeLayout(False)
        Me.GroupData.PerformLayout()
        Me.GroupFiltr.ResumeLayout(False)
        Me.GroupFiltr.PerformLayout()
        Me.GroupOpak.ResumeLayout(False)
        Me.GroupOpak.PerformLayout()
        Me.GroupInfDod.ResumeLayout(False)
        Me.GroupInfDod.PerformLayout()
        Me.GroupCzasy.ResumeLayout(False)
        Me.GroupCzasy.PerformLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextAdres As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBaza As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboSterownik As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboAutoryzacja As System.Windows.Forms.ComboBox
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents TextUser As System.Windows.Forms.TextBox
    Friend WithEvents LabelPass As System.Windows.Forms.Label
    Friend WithEvents TextPass As System.Windows.Forms.TextBox
    Friend WithEvents GroupKasy As System.Windows.Forms.GroupBox
    Friend WithEvents CheckStanowiskaPCPOS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckKasyFiskalne As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextIdUrzadzen As System.Windows.Forms.TextBox
    Friend WithEvents GroupData As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimeDataPocz As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupFiltr As System.Windows.Forms.GroupBox
    Friend WithEvents CheckFiltrujKarty As System.Windows.Forms.CheckBox
    Friend WithEvents TextPrefiksKarty As System.Windows.Forms.TextBox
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
    Friend WithEvents CheckDodatkoweNazwaTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweTypTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkowePodlagaNaliczaniu As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweIdGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweKodGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweNazwaGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents GroupCzasy As System.Windows.Forms.GroupBox
    Friend WithEvents NumericOpoznijTrans As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckOpoznijTrans As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
End Class
