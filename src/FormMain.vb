Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Formularz - kontrolki"

#End Region

End Class
