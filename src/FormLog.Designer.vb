<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLog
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
        Me.RichLog = New System.Windows.Forms.RichTextBox()
        Me.ButOtwFolder = New System.Windows.Forms.Button()
        Me.ButZamknij = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RichLog
        '
        Me.RichLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichLog.Location = New System.Drawing.Point(12, 12)
        Me.RichLog.Name = "RichLog"
        Me.RichLog.Size = New System.Drawing.Size(604, 417)
        Me.RichLog.TabIndex = 4
        Me.RichLog.Text = ""
        '
        'ButOtwFolder
        '
        Me.ButOtwFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButOtwFolder.Location = New System.Drawing.Point(12, 435)
        Me.ButOtwFolder.Name = "ButOtwFolder"
        Me.ButOtwFolder.Size = New System.Drawing.Size(150, 23)
        Me.ButOtwFolder.TabIndex = 5
        Me.ButOtwFolder.Text = "Otwórz folder z logami"
        Me.ButOtwFolder.UseVisualStyleBackColor = True
        '
        'ButZamknij
        '
        Me.ButZamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButZamknij.Location = New System.Drawing.Point(541, 435)
        Me.ButZamknij.Name = "ButZamknij"
        Me.ButZamknij.Size = New System.Drawing.Size(75, 23)
        Me.ButZamknij.TabIndex = 5
        Me.ButZamknij.Text = "Zamknij"
        Me.ButZamknij.UseVisualStyleBackColor = True
        '
        'FormLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 467)
        Me.Controls.Add(Me.ButZamknij)
        Me.Controls.Add(Me.ButOtwFolder)
        Me.Controls.Add(Me.RichLog)
        Me.Name = "FormLog"
        Me.Text = "Log"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichLog As System.Windows.Forms.RichTextBox
    Friend WithEvents ButOtwFolder As System.Windows.Forms.Button
    Friend WithEvents ButZamknij As System.Windows.Forms.Button
End Class
