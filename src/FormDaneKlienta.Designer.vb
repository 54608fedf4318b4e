<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDaneKlienta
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
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.TextNazwaFirmy = New System.Windows.Forms.TextBox()
        Me.TextAdresFirmy = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextNIP = New System.Windows.Forms.TextBox()
        Me.LabelNip = New System.Windows.Forms.Label()
        Me.TextEmail = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextTelefonSklep = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.TextTelefonAdmin = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextNazwaSklepu = New System.Windows.Forms.TextBox()
        Me.TextAdresSklepu = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(307, 379)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 17
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(214, 379)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 16
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'Label0
        '
        Me.Label0.AutoSize = True
        Me.Label0.Location = New System.Drawing.Point(29, 40)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(64, 13)
        Me.Label0.TabIndex = 0
        Me.Label0.Text = "&Nazwa firmy"
        '
        'TextNazwaFirmy
        '
        Me.TextNazwaFirmy.Location = New System.Drawing.Point(106, 25)
        Me.TextNazwaFirmy.MaxLength = 250
        Me.TextNazwaFirmy.Multiline = True
        Me.TextNazwaFirmy.Name = "TextNazwaFirmy"
        Me.TextNazwaFirmy.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextNazwaFirmy.Size = New System.Drawing.Size(271, 52)
        Me.TextNazwaFirmy.TabIndex = 1
        '
        'TextAdresFirmy
        '
        Me.TextAdresFirmy.Location = New System.Drawing.Point(106, 83)
        Me.TextAdresFirmy.MaxLength = 250
        Me.TextAdresFirmy.Multiline = True
        Me.TextAdresFirmy.Name = "TextAdresFirmy"
        Me.TextAdresFirmy.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextAdresFirmy.Size = New System.Drawing.Size(271, 52)
        Me.TextAdresFirmy.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "&Adres firmy"
        '
        'TextNIP
        '
        Me.TextNIP.Location = New System.Drawing.Point(106, 141)
        Me.TextNIP.MaxLength = 16
        Me.TextNIP.Name = "TextNIP"
        Me.TextNIP.Size = New System.Drawing.Size(93, 20)
        Me.TextNIP.TabIndex = 5
        '
        'LabelNip
        '
        Me.LabelNip.AutoSize = True
        Me.LabelNip.Location = New System.Drawing.Point(29, 144)
        Me.LabelNip.Name = "LabelNip"
        Me.LabelNip.Size = New System.Drawing.Size(25, 13)
        Me.LabelNip.TabIndex = 4
        Me.LabelNip.Text = "NI&P"
        '
        'TextEmail
        '
        Me.TextEmail.Location = New System.Drawing.Point(106, 167)
        Me.TextEmail.MaxLength = 128
        Me.TextEmail.Name = "TextEmail"
        Me.TextEmail.Size = New System.Drawing.Size(171, 20)
        Me.TextEmail.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "&e-mail"
        '
        'TextTelefonSklep
        '
        Me.TextTelefonSklep.Location = New System.Drawing.Point(166, 219)
        Me.TextTelefonSklep.MaxLength = 64
        Me.TextTelefonSklep.Name = "TextTelefonSklep"
        Me.TextTelefonSklep.Size = New System.Drawing.Size(111, 20)
        Me.TextTelefonSklep.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 196)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "&Telefon do administracji"
        '
        'TimerStartu
        '
        '
        'TextTelefonAdmin
        '
        Me.TextTelefonAdmin.Location = New System.Drawing.Point(166, 193)
        Me.TextTelefonAdmin.MaxLength = 64
        Me.TextTelefonAdmin.Name = "TextTelefonAdmin"
        Me.TextTelefonAdmin.Size = New System.Drawing.Size(111, 20)
        Me.TextTelefonAdmin.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 222)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "&Telefon do sklepu"
        '
        'TextNazwaSklepu
        '
        Me.TextNazwaSklepu.Location = New System.Drawing.Point(106, 246)
        Me.TextNazwaSklepu.MaxLength = 250
        Me.TextNazwaSklepu.Multiline = True
        Me.TextNazwaSklepu.Name = "TextNazwaSklepu"
        Me.TextNazwaSklepu.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextNazwaSklepu.Size = New System.Drawing.Size(271, 52)
        Me.TextNazwaSklepu.TabIndex = 13
        '
        'TextAdresSklepu
        '
        Me.TextAdresSklepu.Location = New System.Drawing.Point(106, 304)
        Me.TextAdresSklepu.MaxLength = 250
        Me.TextAdresSklepu.Multiline = True
        Me.TextAdresSklepu.Name = "TextAdresSklepu"
        Me.TextAdresSklepu.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextAdresSklepu.Size = New System.Drawing.Size(271, 52)
        Me.TextAdresSklepu.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 261)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 26)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "&Numer sklepu" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i nazwa"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 319)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "&Adres sklepu"
        '
        'FormDaneKlienta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 414)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelNip)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.TextTelefonAdmin)
        Me.Controls.Add(Me.TextTelefonSklep)
        Me.Controls.Add(Me.TextEmail)
        Me.Controls.Add(Me.TextNIP)
        Me.Controls.Add(Me.TextAdresSklepu)
        Me.Controls.Add(Me.TextNazwaSklepu)
        Me.Controls.Add(Me.TextAdresFirmy)
        Me.Controls.Add(Me.TextNazwaFirmy)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Name = "FormDaneKlienta"
        Me.Text = "Dane klienta"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents TextNazwaFirmy As System.Windows.Forms.TextBox
    Friend WithEvents TextAdresFirmy As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextNIP As System.Windows.Forms.TextBox
    Friend WithEvents LabelNip As System.Windows.Forms.Label
    Friend WithEvents TextEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextTelefonSklep As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
    Friend WithEvents TextTelefonAdmin As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextNazwaSklepu As System.Windows.Forms.TextBox
    Friend WithEvents TextAdresSklepu As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
