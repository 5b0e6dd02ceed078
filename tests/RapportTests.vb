Public Class RapportTests

    <Fact>
    Sub GenererRapportHTML_EcritLaPageAvecLeProjetLeSchemaEtLesChiffresDuCalcul()
        Dim Dossier As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Rapport")
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            OuvrirProjet("Exemple10.xml")
            Assert.Equal(0, FenetresModalesFermees(Sub() Fenetre.ButtonModification.PerformClick()))
            IO.File.Delete(IO.Path.Combine(Dossier, "Exemple10.html"))
            ' Sans ouvreur de fichiers sur la machine, la remise de la page au bureau échoue
            Try
                Fenetre.GenererRapportHTMLMenuItem.PerformClick()
            Catch ex As ComponentModel.Win32Exception
            End Try
            Dim Page As String = IO.File.ReadAllText(IO.Path.Combine(Dossier, "Exemple10.html"))
            Assert.Contains(Fenetre.Projet.InfoGen.Nom, Page)
            Assert.Equal(10, Utilitaires.VarianteSchema)
            ' Les images liées par la page sont à côté d'elle, sous le nom du lien
            For Each Image As String In {"ImageRapport.jpg", "Logo.JPG"}
                Assert.Contains("src='" & Image & "'", Page)
                Assert.True(IO.File.Exists(IO.Path.Combine(Dossier, Image)), Image)
            Next
            Assert.True(IO.File.Exists(IO.Path.Combine(Dossier, "Exemple10.jpg")))
            ' Chiffres annuels du calcul
            Assert.Contains("<td>" & CStr(Int(Fenetre.BesoinsECS_m(13))) & "</td>", Page)
            Assert.Contains("<td>" & CStr(Int(Fenetre.QChaudiere_Total_m(13))) & "</td>", Page)
            Assert.Contains("COP Moyen Annuel = " & CStr(Int(Fenetre.COPMoyen_m(13) * 100) / 100), Page)
        Finally
            FermerFenetre()
        End Try
    End Sub

End Class
