<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DemarrageTests

    <Fact>
    Sub Demarrage_LitLesListesEtPrepareLesGrilles()
        ' Le dialogue d'ouverture de projet est présenté puis annulé
        Assert.Equal(1, DemarrerFenetre())
        ' My.Forms returns the same default instance that DemarrerFenetre showed, so the private
        ' fields read through Champ belong to the window that was started.
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            Assert.Equal("OK", Champ(Fenetre, "MessageLectureInstallation"))
            Assert.NotEmpty(CType(Champ(Fenetre, "Communes"), List(Of Commune)))
            Assert.NotEmpty(CType(Champ(Fenetre, "StationsClimatiques"), List(Of StationClimatique)))
            ' These are lower bounds rather than exact counts, so rows beyond the twelve months do
            ' not fail the test.
            Assert.True(Fenetre.DataGridAffichage.Rows.Count >= 13)
            Assert.True(Fenetre.DataGridBesoinsECS.Rows.Count >= 12)
            Assert.True(Fenetre.DataGridBesoinsPiscine.Rows.Count >= 12)
            Assert.True(Fenetre.DataGridBesoinsChauffage.Rows.Count >= 12)
            ' Sans projet ouvert, la fenêtre garde le projet par défaut
            Assert.Equal(10, Fenetre.Projet.Installation.VarianteSysteme)
            Assert.Equal(0, Fenetre.ComboBoxUsage.SelectedIndex)
        Finally
            ' Disposing the default instance gives the next test a fresh window. Every test shares
            ' this instance, which is why the assembly turns off parallel runs.
            FermerFenetre()
        End Try
    End Sub

End Class
