<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProfitCard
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
        Me.components = New System.ComponentModel.Container
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextIdPlacowki = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.NumericOkresSprawdz = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupDB = New System.Windows.Forms.GroupBox
        Me.ComboAdresSerwera = New System.Windows.Forms.ComboBox
        Me.ButAnuluj = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.ButTest = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericOkresSprawdz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupDB.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "&Identyfikator placówki:"
        '
        'TextIdPlacowki
        '
        Me.TextIdPlacowki.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextIdPlacowki.Location = New System.Drawing.Point(155, 21)
        Me.TextIdPlacowki.MaxLength = 64
        Me.TextIdPlacowki.Name = "TextIdPlacowki"
        Me.TextIdPlacowki.Size = New System.Drawing.Size(328, 20)
        Me.TextIdPlacowki.TabIndex = 7
        Me.TextIdPlacowki.Text = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "&Sprawdź lokalną bazę danych co "
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.NumericOkresSprawdz)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 136)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 52)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "&Okres sprawdzania dostępności nowych paragonów do wysłania"
        '
        'NumericOkresSprawdz
        '
        Me.NumericOkresSprawdz.Location = New System.Drawing.Point(204, 22)
        Me.NumericOkresSprawdz.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericOkresSprawdz.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericOkresSprawdz.Name = "NumericOkresSprawdz"
        Me.NumericOkresSprawdz.Size = New System.Drawing.Size(87, 20)
        Me.NumericOkresSprawdz.TabIndex = 12
        Me.NumericOkresSprawdz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericOkresSprawdz.Value = New Decimal(New Integer() {600, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(300, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "sekund."
        '
        'GroupDB
        '
        Me.GroupDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupDB.Controls.Add(Me.ComboAdresSerwera)
        Me.GroupDB.Location = New System.Drawing.Point(12, 12)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(500, 56)
        Me.GroupDB.TabIndex = 12
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Adres serwera ProfitCard"
        '
        'ComboAdresSerwera
        '
        Me.ComboAdresSerwera.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboAdresSerwera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAdresSerwera.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComboAdresSerwera.FormattingEnabled = True
        Me.ComboAdresSerwera.Items.AddRange(New Object() {"https://api.profitcard.pl      - Serwis główny,  połączenie szyfrowane", "https://test.api.profitcard.pl - Serwis testowy, połączenie szyfrowane", "http://api.profitcard.pl       - Serwis główny,  połączenie nieszyfrowane", "http://test.api.profitcard.pl  - Serwis testowy, połączenie nieszyfrowane"})
        Me.ComboAdresSerwera.Location = New System.Drawing.Point(19, 19)
        Me.ComboAdresSerwera.Name = "ComboAdresSerwera"
        Me.ComboAdresSerwera.Size = New System.Drawing.Size(464, 19)
        Me.ComboAdresSerwera.TabIndex = 0
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(438, 206)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 16
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(345, 206)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 15
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButTest
        '
        Me.ButTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButTest.Location = New System.Drawing.Point(252, 206)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(75, 23)
        Me.ButTest.TabIndex = 14
        Me.ButTest.Text = "Test"
        Me.ButTest.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TextIdPlacowki)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 52)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Informacje otrzymane z ProfitCard-u"
        '
        'TimerStartu
        '
        Me.TimerStartu.Enabled = True
        '
        'FormProfitCard
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(525, 241)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupDB)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButTest)
        Me.MinimumSize = New System.Drawing.Size(402, 280)
        Me.Name = "FormProfitCard"
        Me.Text = "Konfiguracja połączenia z serwerem ProfitCard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericOkresSprawdz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupDB.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextIdPlacowki As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents ComboAdresSerwera As System.Windows.Forms.ComboBox
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericOkresSprawdz As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
End Class
