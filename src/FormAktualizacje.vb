''' <summary>
''' A dialog for update and notification preferences, stored as "True"/"False" strings under the
''' "Updates" and "Konfiguracja ogólna" sections. Load reads five flags through OdczytParam into
''' checkboxes. The two CheckedChanged handlers keep each "inform" box the inverse of its "auto"
''' box. OK writes the five flags back through ZapiszParam, logs them and closes. Cancel closes
''' without saving, and TimerStartu brings the form forward once.
''' </summary>
Public Class FormAktualizacje
    Private Sub FormAktualizacje_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.IconUpdate
        ' The visible warning label takes space above Panel1, so the panel moves down and the form
        ' grows by the label's height.
        If Me.LblUwaga.Visible = True Then
            Me.Panel1.Top += Me.LblUwaga.Height
            Me.Height += Me.LblUwaga.Height
        End If
        Me.CheckAutoUpdateCritical.Checked = IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True") = "True", True, False)
        ' The critical "inform" box is never saved, so it is always derived from the auto box.
        Me.CheckInformCriticalUpdate.Checked = Not Me.CheckAutoUpdateCritical.Checked
        Me.CheckAutoUpdateOptional.Checked = IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", "True") = "True", True, False)
        If Me.CheckAutoUpdateOptional.Checked = False Then Me.CheckInformOptionalUpdate.Checked = IIf(OdczytParam("Updates", "Informuj o aktualizacjach opcjonalnych", "True") = "True", True, False)
        ' Database notifications default to off, unlike the other flags.
        Me.CheckDisplayDBBaloonTip.Checked = IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj powiadomienia dotyczące bazy danych", "False") = "True", True, False)
        Me.CheckDisplayBaloonTip.Checked = IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj inne powiadomienia", "True") = "True", True, False)
    End Sub
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", Me.CheckAutoUpdateCritical.Checked)
        ZapiszParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", Me.CheckAutoUpdateOptional.Checked)
        ZapiszParam("Updates", "Informuj o aktualizacjach opcjonalnych", Me.CheckInformOptionalUpdate.Checked)
        ZapiszParam("Konfiguracja ogólna", "Wyświetlaj powiadomienia dotyczące bazy danych", Me.CheckDisplayDBBaloonTip.Checked)
        ZapiszParam("Konfiguracja ogólna", "Wyświetlaj inne powiadomienia", Me.CheckDisplayBaloonTip.Checked)
        ' Re-reads the saved flags into five 1/0 digits. For example, auto critical on, auto
        ' optional on, inform off, DB off and other on give "11001".
        InfoLog("Zapis konfiguracji aktualizacji|" & IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje krytyczne", "True") = "True", "1", "0") & IIf(OdczytParam("Updates", "Automatycznie pobieraj aktualizacje opcjonalne", "True") = "True", "1", "0") & IIf(OdczytParam("Updates", "Informuj o aktualizacjach opcjonalnych", "True") = "True", "1", "0") & IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj powiadomienia dotyczące bazy danych", "False") = "True", "1", "0") & IIf(OdczytParam("Konfiguracja ogólna", "Wyświetlaj inne powiadomienia", "True") = "True", "1", "0"))
        Me.Close()
    End Sub
    Private Sub ButAnuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAnuluj.Click
        Me.Close()
    End Sub
    Private Sub TimerStartu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStartu.Tick
        ' Disabling first makes the tick run only once.
        Me.TimerStartu.Enabled = False
        Me.Activate()
        Me.BringToFront()
    End Sub


    Private Sub CheckAutoUpdateCritical_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckAutoUpdateCritical.CheckedChanged
        Me.CheckInformCriticalUpdate.Checked = Not Me.CheckAutoUpdateCritical.Checked
    End Sub

    Private Sub CheckAutoUpdateOptional_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckAutoUpdateOptional.CheckedChanged
        ' Turning auto optional on clears and locks the inform box, and turning it off checks and
        ' unlocks it.
        Me.CheckInformOptionalUpdate.Checked = Not Me.CheckAutoUpdateOptional.Checked
        Me.CheckInformOptionalUpdate.Enabled = Not Me.CheckAutoUpdateOptional.Checked
    End Sub
End Class
