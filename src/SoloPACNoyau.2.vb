Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Composants graphiques de l'interface utilisateur (suite)"

#End Region

End Class
