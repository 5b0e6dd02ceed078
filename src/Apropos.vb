Public Class Apropos

    Private Sub Apropos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reprend le titre et la version affichés dans la fenêtre principale
        LabelVersion.Text = SoloPACNoyau.HTMLVersion
        LabelFonction.Text = SoloPACNoyau.HTMLFonction
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Close()
    End Sub

End Class
