<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWybProgramu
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
        Me.ButKCFirma = New System.Windows.Forms.Button()
        Me.ButPCMarket = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckNiePytaj = New System.Windows.Forms.CheckBox()
        Me.ButHipermarket = New System.Windows.Forms.Button()
        Me.ButSklepZaldazo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButKCFirma
        '
        Me.ButKCFirma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButKCFirma.Location = New System.Drawing.Point(184, 71)
        Me.ButKCFirma.Name = "ButKCFirma"
        Me.ButKCFirma.Padding = New System.Windows.Forms.Padding(8)
        Me.ButKCFirma.Size = New System.Drawing.Size(111, 50)
        Me.ButKCFirma.TabIndex = 3
        Me.ButKCFirma.Text = "KC-Firma"
        Me.ButKCFirma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButKCFirma.UseVisualStyleBackColor = True
        '
        'ButPCMarket
        '
        Me.ButPCMarket.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButPCMarket.Location = New System.Drawing.Point(311, 71)
        Me.ButPCMarket.Name = "ButPCMarket"
        Me.ButPCMarket.Padding = New System.Windows.Forms.Padding(8)
        Me.ButPCMarket.Size = New System.Drawing.Size(121, 50)
        Me.ButPCMarket.TabIndex = 4
        Me.ButPCMarket.Text = "PC-Market"
        Me.ButPCMarket.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButPCMarket.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(297, 30)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Wybierz program magazynowy," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "z którego chcesz przesyłać paragony stał" & _
    "ych kilentów."
        '
        'CheckNiePytaj
        '
        Me.CheckNiePytaj.AutoSize = True
        Me.CheckNiePytaj.Location = New System.Drawing.Point(9, 130)
        Me.CheckNiePytaj.Name = "CheckNiePytaj"
        Me.CheckNiePytaj.Size = New System.Drawing.Size(116, 17)
        Me.CheckNiePytaj.TabIndex = 0
        Me.CheckNiePytaj.Text = "Nie pytaj ponownie"
        Me.CheckNiePytaj.UseVisualStyleBackColor = True
        Me.CheckNiePytaj.Visible = False
        '
        'ButHipermarket
        '
        Me.ButHipermarket.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButHipermarket.Location = New System.Drawing.Point(44, 71)
        Me.ButHipermarket.Name = "ButHipermarket"
        Me.ButHipermarket.Padding = New System.Windows.Forms.Padding(8)
        Me.ButHipermarket.Size = New System.Drawing.Size(124, 50)
        Me.ButHipermarket.TabIndex = 2
        Me.ButHipermarket.Text = "Hipermarket"
        Me.ButHipermarket.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButHipermarket.UseVisualStyleBackColor = True
        '
        'ButSklepZaldazo
        '
        Me.ButSklepZaldazo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButSklepZaldazo.Location = New System.Drawing.Point(448, 71)
        Me.ButSklepZaldazo.Name = "ButSklepZaldazo"
        Me.ButSklepZaldazo.Padding = New System.Windows.Forms.Padding(8)
        Me.ButSklepZaldazo.Size = New System.Drawing.Size(121, 50)
        Me.ButSklepZaldazo.TabIndex = 4
        Me.ButSklepZaldazo.Text = "Sklep" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Zaldazo)"
        Me.ButSklepZaldazo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButSklepZaldazo.UseVisualStyleBackColor = True
        '
        'FormWybProgramu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 156)
        Me.Controls.Add(Me.CheckNiePytaj)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButSklepZaldazo)
        Me.Controls.Add(Me.ButPCMarket)
        Me.Controls.Add(Me.ButHipermarket)
        Me.Controls.Add(Me.ButKCFirma)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormWybProgramu"
        Me.Text = "Wybór programu magazynowego"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButKCFirma As System.Windows.Forms.Button
    Friend WithEvents ButPCMarket As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckNiePytaj As System.Windows.Forms.CheckBox
    Friend WithEvents ButHipermarket As System.Windows.Forms.Button
    Friend WithEvents ButSklepZaldazo As System.Windows.Forms.Button
End Class
