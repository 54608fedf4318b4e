<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSklepZaldazo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSklepZaldazo))
        Me.ButTest = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.GroupDB = New System.Windows.Forms.GroupBox()
        Me.ButWskazBaze = New System.Windows.Forms.Button()
        Me.TextKatalogBaz = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimeDataPocz = New System.Windows.Forms.DateTimePicker()
        Me.LblProszeCzekac = New System.Windows.Forms.Label()
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckDodatkoweNazwaTowaru = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweTypTowaru = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkowePodlagaNaliczaniu = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweIdGrupy = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweKodGrupy = New System.Windows.Forms.CheckBox()
        Me.CheckDodatkoweNazwaGrupy = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.NumericOpoznijTrans = New System.Windows.Forms.NumericUpDown()
        Me.CheckOpoznijTrans = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDownSklep = New System.Windows.Forms.NumericUpDown()
        Me.GroupDB.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownSklep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButTest
        '
        Me.ButTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButTest.Location = New System.Drawing.Point(22, 344)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(117, 23)
        Me.ButTest.TabIndex = 5
        Me.ButTest.Text = "&Test połączenia"
        Me.ButTest.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(306, 344)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 7
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(399, 344)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 8
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'GroupDB
        '
        Me.GroupDB.Controls.Add(Me.ButWskazBaze)
        Me.GroupDB.Controls.Add(Me.TextKatalogBaz)
        Me.GroupDB.Location = New System.Drawing.Point(12, 13)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(471, 73)
        Me.GroupDB.TabIndex = 0
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Lokalizacja baz danych:"
        '
        'ButWskazBaze
        '
        Me.ButWskazBaze.BackColor = System.Drawing.Color.White
        Me.ButWskazBaze.Image = CType(resources.GetObject("ButWskazBaze.Image"), System.Drawing.Image)
        Me.ButWskazBaze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazBaze.Location = New System.Drawing.Point(376, 19)
        Me.ButWskazBaze.Name = "ButWskazBaze"
        Me.ButWskazBaze.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazBaze.TabIndex = 1
        Me.ButWskazBaze.Text = "&Wskaż"
        Me.ButWskazBaze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazBaze.UseVisualStyleBackColor = False
        '
        'TextKatalogBaz
        '
        Me.TextKatalogBaz.Location = New System.Drawing.Point(24, 28)
        Me.TextKatalogBaz.MaxLength = 255
        Me.TextKatalogBaz.Name = "TextKatalogBaz"
        Me.TextKatalogBaz.Size = New System.Drawing.Size(333, 20)
        Me.TextKatalogBaz.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DateTimeDataPocz)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(471, 52)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "&Data początkowa"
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
        Me.LblProszeCzekac.Location = New System.Drawing.Point(161, 349)
        Me.LblProszeCzekac.Name = "LblProszeCzekac"
        Me.LblProszeCzekac.Size = New System.Drawing.Size(102, 13)
        Me.LblProszeCzekac.TabIndex = 6
        Me.LblProszeCzekac.Text = "Proszę czekać..."
        Me.LblProszeCzekac.Visible = False
        '
        'TimerStartu
        '
        Me.TimerStartu.Enabled = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckDodatkoweNazwaTowaru)
        Me.GroupBox4.Controls.Add(Me.CheckDodatkoweTypTowaru)
        Me.GroupBox4.Controls.Add(Me.CheckDodatkowePodlagaNaliczaniu)
        Me.GroupBox4.Controls.Add(Me.CheckDodatkoweIdGrupy)
        Me.GroupBox4.Controls.Add(Me.CheckDodatkoweKodGrupy)
        Me.GroupBox4.Controls.Add(Me.CheckDodatkoweNazwaGrupy)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 154)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(471, 93)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Przesyłanie informacji dodatkowych"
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
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.NumericOpoznijTrans)
        Me.GroupBox5.Controls.Add(Me.CheckOpoznijTrans)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 255)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(357, 70)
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
        Me.Label9.Location = New System.Drawing.Point(8, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(316, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "aby mogły zakończyć się ewentualne operacje indeksowania baz"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NumericUpDownSklep)
        Me.GroupBox2.Location = New System.Drawing.Point(375, 255)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(108, 70)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Numer Sklepu"
        '
        'NumericUpDownSklep
        '
        Me.NumericUpDownSklep.Location = New System.Drawing.Point(24, 24)
        Me.NumericUpDownSklep.Maximum = New Decimal(New Integer() {30000, 0, 0, 0})
        Me.NumericUpDownSklep.Name = "NumericUpDownSklep"
        Me.NumericUpDownSklep.Size = New System.Drawing.Size(69, 20)
        Me.NumericUpDownSklep.TabIndex = 8
        Me.NumericUpDownSklep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownSklep.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FormSklepZaldazo
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(495, 382)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.LblProszeCzekac)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupDB)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButTest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSklepZaldazo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Konfiguracja połączenia z programem Sklep firmy Zaldazo"
        Me.GroupDB.ResumeLayout(False)
        Me.GroupDB.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.NumericOpoznijTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDownSklep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents ButWskazBaze As System.Windows.Forms.Button
    Friend WithEvents TextKatalogBaz As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimeDataPocz As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckDodatkoweTypTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweIdGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkowePodlagaNaliczaniu As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweKodGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweNazwaGrupy As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDodatkoweNazwaTowaru As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericOpoznijTrans As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckOpoznijTrans As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDownSklep As System.Windows.Forms.NumericUpDown
End Class
