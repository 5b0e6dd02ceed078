''' <summary>
''' Checks that every sample project file, one per system variant, opens without error and fills the
''' main window: weather fields, both collectors, heat pump and the need grids. Each variant is
''' opened in turn in the same window, so each assertion sees only what that project loaded. The
''' window is closed in Finally even when an assertion fails.
''' </summary>
Public Class ProjetsLivresTests

    <Fact>
    Sub ChaqueProjetLivre_LitTousLesFichiersQuIlNomme()
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            For Each Variante As Integer In {10, 20, 30, 100, 110, 130, 1000, 3000, 4000}
                Assert.Equal(0, OuvrirProjet("Exemple" & Variante & ".xml"))
                Assert.Equal(Variante, Fenetre.Projet.Installation.VarianteSysteme)
                ' Météo, capteurs et pompe à chaleur
                Assert.Equal(45.729, CDbl(Champ(Fenetre, "Latitude")), 6)
                Assert.Equal(2.7F, CType(Champ(Fenetre, "T2m"), Single())(1))
                Assert.True(Fenetre.Capteur1.Scapt_Uni > 2 AndAlso Fenetre.Capteur2.Scapt_Uni > 2)
                Assert.Contains(Fenetre.PAC.GammeTemp_PAC, {"Moyenne", "Haute"})
                Assert.Contains("Marque : Générique", Fenetre.LabelMarquePAC.Text)
                ' Grilles des besoins que la variante lit
                Assert.Equal(If(Variante = 100, "", "2637"), CStr(Fenetre.DataGridBesoinsECS.Rows(0).Cells(1).Value))
                ' Each variant reads only its own grids: the DHW cell is empty only for variant
                ' 100, the pool cell holds 27 only for 100, 110 and 130, and the heating cell
                ' holds 7079 only for 1000, 3000 and 4000.
                Assert.Equal(If(Variante >= 100 AndAlso Variante < 1000, "27", ""), CStr(Fenetre.DataGridBesoinsPiscine.Rows(0).Cells(2).Value))
                Assert.Equal(If(Variante >= 1000, "7079", ""), CStr(Fenetre.DataGridBesoinsChauffage.Rows(0).Cells(1).Value))
            Next
        Finally
            FermerFenetre()
        End Try
    End Sub

End Class
