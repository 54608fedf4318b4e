<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDodZabezpiecz
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelHaslo As System.Windows.Forms.Label
    Friend WithEvents TextHaslo As System.Windows.Forms.TextBox
    Friend WithEvents PictureKlucz As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDodZabezpiecz))
        Me.ButtonAnuluj = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelHaslo = New System.Windows.Forms.Label
        Me.TextHaslo = New System.Windows.Forms.TextBox
        Me.PictureKlucz = New System.Windows.Forms.PictureBox
        CType(Me.PictureKlucz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonAnuluj
        '
        Me.ButtonAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnuluj.Location = New System.Drawing.Point(176, 72)
        Me.ButtonAnuluj.Name = "ButtonAnuluj"
        Me.ButtonAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAnuluj.TabIndex = 3
        Me.ButtonAnuluj.Text = "Anulu&j"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(88, 72)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "&OK"
        '
        'LabelHaslo
        '
        Me.LabelHaslo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LabelHaslo.Location = New System.Drawing.Point(96, 32)
        Me.LabelHaslo.Name = "LabelHaslo"
        Me.LabelHaslo.Size = New System.Drawing.Size(80, 23)
        Me.LabelHaslo.TabIndex = 0
        Me.LabelHaslo.Text = "&Hasło:"
        '
        'TextHaslo
        '
        Me.TextHaslo.Location = New System.Drawing.Point(160, 32)
        Me.TextHaslo.MaxLength = 30
        Me.TextHaslo.Name = "TextHaslo"
        Me.TextHaslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextHaslo.Size = New System.Drawing.Size(128, 20)
        Me.TextHaslo.TabIndex = 1
        '
        'PictureKlucz
        '
        Me.PictureKlucz.Image = CType(resources.GetObject("PictureKlucz.Image"), System.Drawing.Image)
        Me.PictureKlucz.Location = New System.Drawing.Point(16, 8)
        Me.PictureKlucz.Name = "PictureKlucz"
        Me.PictureKlucz.Size = New System.Drawing.Size(64, 64)
        Me.PictureKlucz.TabIndex = 4
        Me.PictureKlucz.TabStop = False
        '
        'FormDodZabezpiecz
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonAnuluj
        Me.ClientSize = New System.Drawing.Size(322, 112)
        Me.Controls.Add(Me.TextHaslo)
        Me.Controls.Add(Me.PictureKlucz)
        Me.Controls.Add(Me.LabelHaslo)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonAnuluj)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDodZabezpiecz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dodatkowe zabezpieczenie"
        Me.TopMost = True
        CType(Me.PictureKlucz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
