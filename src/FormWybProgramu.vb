''' <summary>
''' A modal choice form that refuses to close until one of four program buttons is clicked, which
''' saves that program's name and the checkbox state, then lets the close through.
''' </summary>
Public Class FormWybProgramu

    ''' <summary>
    ''' Stays False until a button click, so every close attempt before then is cancelled.
    ''' </summary>
    Private Wybrano As Boolean = False

    Private Sub FormWybProgramu_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Wybrano Then
            e.Cancel = True
        End If
    End Sub

    Private Sub FormWybProgramu_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Icon

        ButHipermarket.Image = My.Resources.IconHiper.ToBitmap
        ButKCFirma.Image = My.Resources.IconKC.ToBitmap
        ButPCMarket.Image = My.Resources.IconPcm.ToBitmap
        ButSklepZaldazo.Image = My.Resources.IconSklepZaldazo.ToBitmap

        ' Restored only when the checkbox is visible and the stored text is exactly "True", which
        ' is what CStr writes for a checked box below.
        If CheckNiePytaj.Visible AndAlso OdczytParam("Konfiguracja ogólna", "Nie pytaj o program magazynowy", "") = "True" Then
            CheckNiePytaj.Checked = True
        End If
    End Sub

    Private Sub ButKCFirma_Click(sender As System.Object, e As System.EventArgs) Handles ButKCFirma.Click, ButHipermarket.Click, ButPCMarket.Click, ButSklepZaldazo.Click

        Dim WybranyProgram As String = ""
        ' The program is picked by the button's control Name, so renaming a button would save an
        ' empty string.
        Dim Nazwa As String = CType(sender, Button).Name
        If (Nazwa = "ButHipermarket") Then
            WybranyProgram = "Hipermarket"
        ElseIf (Nazwa = "ButKCFirma") Then
            WybranyProgram = "KC-Firma"
        ElseIf (Nazwa = "ButPCMarket") Then
            WybranyProgram = "PC-Market"
        ElseIf (Nazwa = "ButSklepZaldazo") Then
            WybranyProgram = "Sklep Zaldazo"
        End If
        ZapiszParam("Konfiguracja ogólna", "Program magazynowy", WybranyProgram)
        If CheckNiePytaj.Visible Then _
        ZapiszParam("Konfiguracja ogólna", "Nie pytaj o program magazynowy", CStr(CheckNiePytaj.Checked))

        ' Must be set before Close, or FormClosing would cancel the close.
        Wybrano = True
        Me.Close()
    End Sub
End Class
