<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOprogramie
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
        Me.LblNazwa = New System.Windows.Forms.Label()
        Me.LblWersja = New System.Windows.Forms.Label()
        Me.TextLicencja = New System.Windows.Forms.TextBox()
        Me.TextTrescLicencji = New System.Windows.Forms.TextBox()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblNazwa
        '
        Me.LblNazwa.AutoSize = True
        Me.LblNazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblNazwa.Location = New System.Drawing.Point(12, 9)
        Me.LblNazwa.Name = "LblNazwa"
        Me.LblNazwa.Size = New System.Drawing.Size(60, 20)
        Me.LblNazwa.TabIndex = 0
        '
        'LblWersja
        '
        Me.LblWersja.AutoSize = True
        Me.LblWersja.Location = New System.Drawing.Point(13, 36)
        Me.LblWersja.Name = "LblWersja"
        Me.LblWersja.Size = New System.Drawing.Size(40, 13)
        Me.LblWersja.TabIndex = 1
        '
        'TextLicencja
        '
        Me.TextLicencja.Location = New System.Drawing.Point(12, 58)
        Me.TextLicencja.Multiline = True
        Me.TextLicencja.Name = "TextLicencja"
        Me.TextLicencja.ReadOnly = True
        Me.TextLicencja.Size = New System.Drawing.Size(460, 90)
        Me.TextLicencja.TabIndex = 2
        '
        'TextTrescLicencji
        '
        Me.TextTrescLicencji.Location = New System.Drawing.Point(12, 154)
        Me.TextTrescLicencji.Multiline = True
        Me.TextTrescLicencji.Name = "TextTrescLicencji"
        Me.TextTrescLicencji.ReadOnly = True
        Me.TextTrescLicencji.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextTrescLicencji.Size = New System.Drawing.Size(460, 200)
        Me.TextTrescLicencji.TabIndex = 3
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(397, 362)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 4
        Me.ButOK.Text = "&OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'FormOprogramie
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 396)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.TextTrescLicencji)
        Me.Controls.Add(Me.TextLicencja)
        Me.Controls.Add(Me.LblWersja)
        Me.Controls.Add(Me.LblNazwa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOprogramie"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "O programie"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblNazwa As System.Windows.Forms.Label
    Friend WithEvents LblWersja As System.Windows.Forms.Label
    Friend WithEvents TextLicencja As System.Windows.Forms.TextBox
    Friend WithEvents TextTrescLicencji As System.Windows.Forms.TextBox
    Friend WithEvents ButOK As System.Windows.Forms.Button
End Class
