''' <summary>
''' Drives the weather-station search and download through the main window after opening the sample
''' project Exemple10. The first test checks the five nearest stations and their distances shown in
''' the combo box. The second starts a local ServeurMeteo, selects a station whose file is not yet
''' in the Climats folder, downloads it and checks that the project then uses and reads that file.
''' The second test rewrites the station list and creates a weather file, so it restores the list
''' and deletes the file once it has run.
''' </summary>
Public Class StationsTests

    <Fact>
    Sub RechercheStation_ListeLesCinqPlusProchesAvecLeurDistance()
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            OuvrirProjet("Exemple10.xml")
            Fenetre.TabControlSaisie.SelectedTab = Fenetre.TabPageGeneralites
            Fenetre.ButtonRechercheStation.PerformClick()
            ' Distances de Villeurbanne (69100) par l'arc de grand cercle, en km
            Dim Attendues As New List(Of KeyValuePair(Of String, Double)) From {
                New KeyValuePair(Of String, Double)("Lyon-Bron", 6.1), New KeyValuePair(Of String, Double)("Lyon-Saint-Exupéry", 16),
                New KeyValuePair(Of String, Double)("Grenoble-Saint-Geoirs", 56.1), New KeyValuePair(Of String, Double)("Chambéry-Aix-les-Bains", 78.9),
                New KeyValuePair(Of String, Double)("Montpellier-Fréjorgues", 254)}
            Assert.Equal(5, Fenetre.ComboBoxMeteo.Items.Count)
            For i As Integer = 0 To 4
                Dim Ligne As String = CStr(Fenetre.ComboBoxMeteo.Items(i))
                Assert.StartsWith(Attendues(i).Key & "  (Distance= ", Ligne)
                ' A line such as "Lyon-Bron  (Distance= 5.3km)" splits on '=' into " 5.3km)",
                ' which becomes 5.3 once "km)" is removed. The shown distance may be up to 1 km
                ' below the expected one, but never above it.
                Assert.InRange(CDbl(Ligne.Split("="c)(1).Replace("km)", "")), Attendues(i).Value - 1, Attendues(i).Value)
            Next
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Telechargement_RamèneLeFichierMeteoDeLaStationEtLeLit()
        Dim Dossier As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Climats")
        Dim Liste As String = IO.Path.Combine(Dossier, "FichierStation.xml")
        ' The original list text is kept so that it can be written back at the end, because
        ' EcrireListeStations overwrites this file.
        Dim Origine As String = IO.File.ReadAllText(Liste)
        Dim Telecharge As String = IO.Path.Combine(Dossier, "FRA_Lyon-St.Exupery.AP.074810_TMYx.epw")
        ' The Using block disposes the server after the window is closed and the files are
        ' restored.
        Using Serveur As New ServeurMeteo(Liste, IO.Path.Combine(Dossier, "FRA_Lyon-Bron.AP.074800_TMYx.epw"), 18765)
            Serveur.EcrireListeStations(Liste)
            DemarrerFenetre()
            Dim Fenetre = My.Forms.SoloPACNoyau
            Try
                OuvrirProjet("Exemple10.xml")
                Fenetre.TabControlSaisie.SelectedTab = Fenetre.TabPageGeneralites
                Fenetre.ButtonRechercheStation.PerformClick()
                ' Lyon-Bron est déjà dans Climats, Lyon-Saint-Exupéry non
                Assert.True(Fenetre.GroupBoxStationPresente.Visible)
                ' Index 1 is the second-nearest station, Lyon-Saint-Exupéry, whose file is
                ' missing, so the download button must appear.
                Fenetre.ComboBoxMeteo.SelectedIndex = 1
                Assert.True(Fenetre.ButtonTelechargement.Visible)
                ' Le message de fin de téléchargement est fermé par le test
                Assert.Equal(1, FenetresModalesFermees(Sub() Fenetre.ButtonTelechargement.PerformClick()))
                Assert.True(IO.File.Exists(Telecharge))
                ' The downloaded archive must not be left beside the extracted weather file.
                Assert.False(IO.File.Exists(IO.Path.ChangeExtension(Telecharge, "zip")))
                Assert.Equal("FRA_Lyon-St.Exupery.AP.074810_TMYx.epw", Fenetre.Projet.FichierMeteo)
                ' The expected latitude differs from the 45.729 of the sample project, so this
                ' shows that the downloaded file was actually read.
                Assert.Equal(45.726, CDbl(Champ(Fenetre, "Latitude")), 6)
                Assert.StartsWith("Longitude : 5.078", Fenetre.LabelLongitude.Text)
                Assert.True(Fenetre.GroupBoxStationPresente.Visible)
            Finally
                FermerFenetre()
                IO.File.WriteAllText(Liste, Origine)
                ' Deleting the file ensures the next run finds the station absent again.
                IO.File.Delete(Telecharge)
            End Try
        End Using
    End Sub

End Class
