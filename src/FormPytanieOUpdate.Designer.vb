<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPytanieOUpdate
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
        Me.ButInstall = New System.Windows.Forms.Button()
        Me.ButUpdate = New System.Windows.Forms.Button()
        Me.CheckNiePytaj = New System.Windows.Forms.CheckBox()
        Me.PictureKlucz = New System.Windows.Forms.PictureBox()
        Me.LblTresc = New System.Windows.Forms.Label()
        Me.ButNie = New System.Windows.Forms.Button()
        CType(Me.PictureKlucz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButInstall
        '
        Me.ButInstall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButInstall.Location = New System.Drawing.Point(211, 122)
        Me.ButInstall.Name = "ButInstall"
        Me.ButInstall.Size = New System.Drawing.Size(145, 23)
        Me.ButInstall.TabIndex = 3
        Me.ButInstall.Text = "Tak - kompletny instalator"
        Me.ButInstall.UseVisualStyleBackColor = True
        '
        'ButUpdate
        '
        Me.ButUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButUpdate.Location = New System.Drawing.Point(74, 122)
        Me.ButUpdate.Name = "ButUpdate"
        Me.ButUpdate.Size = New System.Drawing.Size(129, 23)
        Me.ButUpdate.TabIndex = 2
        Me.ButUpdate.Text = "Tak - uaktualnienie"
        Me.ButUpdate.UseVisualStyleBackColor = True
        '
        'CheckNiePytaj
        '
        Me.CheckNiePytaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckNiePytaj.AutoSize = True
        Me.CheckNiePytaj.Location = New System.Drawing.Point(20, 92)
        Me.CheckNiePytaj.Name = "CheckNiePytaj"
        Me.CheckNiePytaj.Size = New System.Drawing.Size(116, 17)
        Me.CheckNiePytaj.TabIndex = 1
        Me.CheckNiePytaj.Text = "&Nie pytaj ponownie"
        Me.CheckNiePytaj.UseVisualStyleBackColor = True
        '
        'PictureKlucz
        '
        Me.PictureKlucz.Location = New System.Drawing.Point(28, 21)
        Me.PictureKlucz.Name = "PictureKlucz"
        Me.PictureKlucz.Size = New System.Drawing.Size(32, 32)
        Me.PictureKlucz.TabIndex = 15
        Me.PictureKlucz.TabStop = False
        '
        'LblTresc
        '
        Me.LblTresc.AutoSize = True
        Me.LblTresc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblTresc.Location = New System.Drawing.Point(83, 21)
        Me.LblTresc.Name = "LblTresc"
        Me.LblTresc.Size = New System.Drawing.Size(254, 45)
        Me.LblTresc.TabIndex = 0
        Me.LblTresc.Text = "Dostępna jest nowa wersja oprogramowania." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Czy chcesz ją teraz pobr" & _
    "ać ?"
        '
        'ButNie
        '
        Me.ButNie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButNie.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButNie.Location = New System.Drawing.Point(364, 122)
        Me.ButNie.Name = "ButNie"
        Me.ButNie.Size = New System.Drawing.Size(117, 23)
        Me.ButNie.TabIndex = 4
        Me.ButNie.Text = "Nie - Dziękuję"
        Me.ButNie.UseVisualStyleBackColor = True
        '
        'FormPytanie
        '
        Me.AcceptButton = Me.ButUpdate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButNie
        Me.ClientSize = New System.Drawing.Size(540, 157)
        Me.Controls.Add(Me.LblTresc)
        Me.Controls.Add(Me.PictureKlucz)
        Me.Controls.Add(Me.CheckNiePytaj)
        Me.Controls.Add(Me.ButNie)
        Me.Controls.Add(Me.ButInstall)
        Me.Controls.Add(Me.ButUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPytanie"
        Me.Text = "CALVINEX Transfer - aktualizacja"
        CType(Me.PictureKlucz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButInstall As System.Windows.Forms.Button
    Friend WithEvents ButUpdate As System.Windows.Forms.Button
    Friend WithEvents CheckNiePytaj As System.Windows.Forms.CheckBox
    Friend WithEvents PictureKlucz As System.Windows.Forms.PictureBox
    Friend WithEvents LblTresc As System.Windows.Forms.Label
    Friend WithEvents ButNie As System.Windows.Forms.Button
End Class
