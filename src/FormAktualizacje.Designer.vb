<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAktualizacje
    Inherits System.Windows.Forms.Form

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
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

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'NOTE: Następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to modyfikować, używając Projektanta formularzy systemu Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.TimerStartu = New System.Windows.Forms.Timer(Me.components)
        Me.CheckAutoUpdateCritical = New System.Windows.Forms.CheckBox()
        Me.CheckInformCriticalUpdate = New System.Windows.Forms.CheckBox()
        Me.CheckAutoUpdateOptional = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckInformOptionalUpdate = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckDisplayDBBaloonTip = New System.Windows.Forms.CheckBox()
        Me.LblUwaga = New System.Windows.Forms.Label()
        Me.CheckDisplayBaloonTip = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButAnuluj.Location = New System.Drawing.Point(353, 312)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 2
        Me.ButAnuluj.Text = "Anuluj"
        Me.ButAnuluj.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOK.Location = New System.Drawing.Point(260, 312)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 1
        Me.ButOK.Text = "OK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'TimerStartu
        '
        Me.TimerStartu.Enabled = True
        '
        'CheckAutoUpdateCritical
        '
        Me.CheckAutoUpdateCritical.AutoSize = True
        Me.CheckAutoUpdateCritical.Location = New System.Drawing.Point(9, 5)
        Me.CheckAutoUpdateCritical.Name = "CheckAutoUpdateCritical"
        Me.CheckAutoUpdateCritical.Size = New System.Drawing.Size(242, 17)
        Me.CheckAutoUpdateCritical.TabIndex = 0
        Me.CheckAutoUpdateCritical.Text = "Automatycznie pobieraj aktualizacje krytyczne"
        Me.CheckAutoUpdateCritical.UseVisualStyleBackColor = True
        '
        'CheckInformCriticalUpdate
        '
        Me.CheckInformCriticalUpdate.AutoSize = True
        Me.CheckInformCriticalUpdate.Enabled = False
        Me.CheckInformCriticalUpdate.Location = New System.Drawing.Point(9, 27)
        Me.CheckInformCriticalUpdate.Name = "CheckInformCriticalUpdate"
        Me.CheckInformCriticalUpdate.Size = New System.Drawing.Size(202, 17)
        Me.CheckInformCriticalUpdate.TabIndex = 1
        Me.CheckInformCriticalUpdate.Text = "Informuj o aktualizacjach krytycznych"
        Me.CheckInformCriticalUpdate.UseVisualStyleBackColor = True
        '
        'CheckAutoUpdateOptional
        '
        Me.CheckAutoUpdateOptional.AutoSize = True
        Me.CheckAutoUpdateOptional.Location = New System.Drawing.Point(9, 49)
        Me.CheckAutoUpdateOptional.Name = "CheckAutoUpdateOptional"
        Me.CheckAutoUpdateOptional.Size = New System.Drawing.Size(249, 17)
        Me.CheckAutoUpdateOptional.TabIndex = 2
        Me.CheckAutoUpdateOptional.Text = "Automatycznie pobieraj aktualizacje opcjonalne"
        Me.CheckAutoUpdateOptional.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(6, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 52)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Mogą one dotyczyć między innymi:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - bezpieczeństwa danych" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - zmian w oprogramowaniu magazy" & _
    "nowym" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - zmian w API ProfitCard" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(6, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(366, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Aktualizacje krytyczne są niezbędne do pracy oprogramowania."
        '
        'CheckInformOptionalUpdate
        '
        Me.CheckInformOptionalUpdate.AutoSize = True
        Me.CheckInformOptionalUpdate.Location = New System.Drawing.Point(9, 71)
        Me.CheckInformOptionalUpdate.Name = "CheckInformOptionalUpdate"
        Me.CheckInformOptionalUpdate.Size = New System.Drawing.Size(209, 17)
        Me.CheckInformOptionalUpdate.TabIndex = 3
        Me.CheckInformOptionalUpdate.Text = "Informuj o aktualizacjach opcjonalnych"
        Me.CheckInformOptionalUpdate.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 235)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(263, 52)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Aktualizacje opcjonalne mogą dotyczyć między innymi:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - wprowadzania nowych funkcji" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - optymalizacji wydajności" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " - m" & _
    "odyfikacji interfejsu użytkownika" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckAutoUpdateCritical)
        Me.Panel1.Controls.Add(Me.CheckAutoUpdateOptional)
        Me.Panel1.Controls.Add(Me.CheckDisplayBaloonTip)
        Me.Panel1.Controls.Add(Me.CheckDisplayDBBaloonTip)
        Me.Panel1.Controls.Add(Me.CheckInformOptionalUpdate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.CheckInformCriticalUpdate)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(416, 313)
        Me.Panel1.TabIndex = 0
        '
        'CheckDisplayDBBaloonTip
        '
        Me.CheckDisplayDBBaloonTip.AutoSize = True
        Me.CheckDisplayDBBaloonTip.Location = New System.Drawing.Point(9, 93)
        Me.CheckDisplayDBBaloonTip.Name = "CheckDisplayDBBaloonTip"
        Me.CheckDisplayDBBaloonTip.Size = New System.Drawing.Size(264, 17)
        Me.CheckDisplayDBBaloonTip.TabIndex = 4
        Me.CheckDisplayDBBaloonTip.Text = "Wyświetlaj powiadomienia dotyczące bazy danych"
        Me.CheckDisplayDBBaloonTip.UseVisualStyleBackColor = True
        '
        'LblUwaga
        '
        Me.LblUwaga.AutoSize = True
        Me.LblUwaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblUwaga.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblUwaga.Location = New System.Drawing.Point(18, 11)
        Me.LblUwaga.Name = "LblUwaga"
        Me.LblUwaga.Size = New System.Drawing.Size(320, 39)
        Me.LblUwaga.TabIndex = 3
        Me.LblUwaga.Text = "Uwaga !" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Skonfiguruj nowe opcje - aktualizacja " & _
    "oprogramowania."
        Me.LblUwaga.Visible = False
        '
        'CheckDisplayBaloonTip
        '
        Me.CheckDisplayBaloonTip.AutoSize = True
        Me.CheckDisplayBaloonTip.Location = New System.Drawing.Point(9, 116)
        Me.CheckDisplayBaloonTip.Name = "CheckDisplayBaloonTip"
        Me.CheckDisplayBaloonTip.Size = New System.Drawing.Size(172, 17)
        Me.CheckDisplayBaloonTip.TabIndex = 5
        Me.CheckDisplayBaloonTip.Text = "Wyświetlaj inne powiadomienia"
        Me.CheckDisplayBaloonTip.UseVisualStyleBackColor = True
        '
        'FormAktualizacje
        '
        Me.AcceptButton = Me.ButOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButAnuluj
        Me.ClientSize = New System.Drawing.Size(440, 347)
        Me.Controls.Add(Me.ButAnuluj)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblUwaga)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(402, 280)
        Me.Name = "FormAktualizacje"
        Me.Text = "Konfiguracja aktualizacji oprogramowania CALVINEX Transfer"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents TimerStartu As System.Windows.Forms.Timer
    Friend WithEvents CheckAutoUpdateCritical As System.Windows.Forms.CheckBox
    Friend WithEvents CheckInformCriticalUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAutoUpdateOptional As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckInformOptionalUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblUwaga As System.Windows.Forms.Label
    Friend WithEvents CheckDisplayDBBaloonTip As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDisplayBaloonTip As System.Windows.Forms.CheckBox
End Class
