''' <summary>
''' These tests drive the main window as a user would, through the Outils helpers. Projects shipped
''' in the Installations folder are opened from the File menu, fields are edited, and projects are
''' saved and reopened. Whole projects are compared through EnXml, which serializes a Project with
''' XmlSerializer, so two objects match when all their serialized values match. Each test shows the
''' default window with DemarrerFenetre, disposes it in Finally and deletes any file it wrote, so
''' the next test starts with a fresh window. The message counts returned by the helpers tell
''' whether the program asked a question or showed an error.
''' </summary>
Public Class ProjetTests

    ''' <summary>
    ''' Serializing both sides compares every serialized value at once, and any mismatch shows up as
    ''' text in the failure.
    ''' </summary>
    Private Shared Function EnXml(Projet As Project) As String
        Using Texte As New IO.StringWriter
            Dim Serialiseur As New Xml.Serialization.XmlSerializer(GetType(Project))
            Serialiseur.Serialize(Texte, Projet)
            Return Texte.ToString()
        End Using
    End Function

    <Fact>
    Sub Ouvrir_UnProjetApresUnAutreGardeSesValeursEtLesAffiche()
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            Assert.Equal(0, OuvrirProjet("Exemple10.xml"))
            ' A zero for each opening means that neither one showed a message.
            Assert.Equal(0, OuvrirProjet("Exemple4000.xml"))
            ' Les champs du premier projet ne doivent pas se réécrire dans le second
            Dim Fichier As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Installations", "Exemple4000.xml")
            Using Lecteur As New IO.StreamReader(Fichier)
                ' The file deserialized on its own is the reference, so any value left over from
                ' Exemple10 in the window's project makes the two XML texts differ.
                Assert.Equal(EnXml(CType(New Xml.Serialization.XmlSerializer(GetType(Project)).Deserialize(Lecteur), Project)), EnXml(Fenetre.Projet))
            End Using
            Assert.Equal("2", Fenetre.TextBoxNbPAC.Text)
            Assert.Equal("45", Fenetre.TextBoxStockPrechauffage_Tcons.Text)
            Assert.True(Fenetre.RadioButtonStock_Situation0_BallonPrechauffage.Checked)
            Assert.True(Fenetre.RadioButtonStock_Situation0_BallonPrioritaire.Checked)
            Assert.Equal(8, Fenetre.ComboBoxUsage.SelectedIndex)
            Assert.Contains("variante 4000", Fenetre.TextBoxFichierInstallation.Text & Fenetre.TextBoxNomProjet.Text)
            ' A schema picture must be shown once the project is open.
            Assert.NotNull(Fenetre.PictureBoxSchema.Image)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Edition_EcritDansLeProjetEtRetablitUnNombreIllisible()
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            OuvrirProjet("Exemple10.xml")
            Fenetre.TextBoxNbCapteurs1.Text = "15"
            ' Typing writes straight into Projet, and the red Sauvegarde button marks unsaved
            ' changes.
            Assert.Equal(15, Fenetre.Projet.Installation.Capteur1_NbCapteurs)
            Assert.Equal(Color.Red, Fenetre.ButtonSauvegarde.BackColor)
            Fenetre.TextBoxInclinaisonCapteur1.Text = "4x5"
            ' After the unreadable entry, the value is 45 in both the project and the box.
            Assert.Equal(45, Fenetre.Projet.Installation.Capteur1_Inclinaison)
            Assert.Equal("45", Fenetre.TextBoxInclinaisonCapteur1.Text)
            Fenetre.RadioButtonStock_NatureIsol1_BallonPrechauffage.Checked = True
            Assert.Equal(1, Fenetre.Projet.Installation.StockPrechauffage_NatureIsol)
            ' Choosing an insulation radio button changes only NatureIsol, and the situation stays
            ' at 0.
            Assert.Equal(0, Fenetre.Projet.Installation.StockPrechauffage_Situation)
            ' Le choix d'usage change la variante et les panneaux affichés
            Fenetre.ComboBoxUsage.SelectedIndex = 3
            ' Usage index 3 sets variant 100, which hides the preheating tank panel.
            Assert.Equal(100, Fenetre.Projet.Installation.VarianteSysteme)
            Assert.False(Fenetre.GroupBoxBallonPrechauffage.Visible)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub CodePostal_DonneLesCommunesEtLeursCoordonnees()
        Dim Nom As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Installations", "EssaiCommune.xml")
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            OuvrirProjet("Exemple10.xml")
            Fenetre.TextBoxCodePostal.Text = "01000"
            ' A postal code fills the commune list, and the first commune in it goes into the
            ' project.
            Assert.Equal({"Bourg-en-Bresse", "Saint-Denis-lès-Bourg"}, Fenetre.ComboBoxVille.Items.Cast(Of String))
            Assert.Equal("Bourg-en-Bresse", Fenetre.Projet.InfoGen.Ville)
            ' Une autre commune choisie après l'enregistrement est une modification à enregistrer
            Fenetre.SaveFileDialog.FileName = Nom
            ' The save comes first so that the red button checked below is caused by the commune
            ' chosen afterwards.
            Assert.Equal(0, FenetresModalesFermees(Sub() Fenetre.EnregistrersousMenuItem.PerformClick(), DialogResult.OK))
            Fenetre.ComboBoxVille.SelectedIndex = 1
            Assert.Equal(Color.Red, Fenetre.ButtonSauvegarde.BackColor)
            Assert.Equal("Saint-Denis-lès-Bourg", Fenetre.Projet.InfoGen.Ville)
            ' Choosing the commune also copies its latitude, longitude and altitude into InfoGen.
            Assert.Equal({46.2021, 5.1894, 240}, {CDbl(Fenetre.Projet.InfoGen.Latitude), CDbl(Fenetre.Projet.InfoGen.Longitude), CDbl(Fenetre.Projet.InfoGen.Altitude)})
            Assert.Equal("01000", Fenetre.Projet.InfoGen.CodePostal)

            Fenetre.TextBoxCodePostal.Text = "99999"
            Assert.Equal(0, Fenetre.ComboBoxVille.Items.Count)
            ' An unknown code empties the list but does not clear the commune already chosen.
            Assert.Equal("Saint-Denis-lès-Bourg", Fenetre.Projet.InfoGen.Ville)

            ' Code postal effacé : la recherche de stations part des dernières coordonnées
            Fenetre.TextBoxCodePostal.Text = ""
            Fenetre.TabControlSaisie.SelectedTab = Fenetre.TabPageGeneralites
            Fenetre.ButtonRechercheStation.PerformClick()
            Assert.Equal(5, Fenetre.ComboBoxMeteo.Items.Count)

            ' Quitter un projet modifié demande s'il faut l'enregistrer ; Annuler laisse le programme ouvert
            Assert.Equal(1, FenetresModalesFermees(Sub() Fenetre.QuitterMenuItem.PerformClick()))
            ' The single message is the save question, and cancelling it keeps the window shown.
            Assert.True(Fenetre.Visible)
        Finally
            FermerFenetre()
            IO.File.Delete(Nom)
        End Try
    End Sub

    <Fact>
    Sub Enregistrer_PuisRouvrirDonneLeMemeProjet()
        Dim Nom As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Installations", "EssaiEnregistrement.xml")
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            OuvrirProjet("Exemple130.xml")
            Fenetre.TextBoxPiscine_Surface.Text = "75.5"
            Fenetre.SaveFileDialog.FileName = Nom
            ' Save as writes the project, with its 75.5 surface, to EssaiEnregistrement.xml.
            ' Opening Exemple10 between saving and reopening proves that the values come from the
            ' file.
            Assert.Equal(0, FenetresModalesFermees(Sub() Fenetre.EnregistrersousMenuItem.PerformClick(), DialogResult.OK))
            Dim Enregistre As String = EnXml(Fenetre.Projet)
            Assert.Equal(0, OuvrirProjet("Exemple10.xml"))
            Assert.Equal(0, OuvrirProjet("EssaiEnregistrement.xml"))
            Assert.Equal(Enregistre, EnXml(Fenetre.Projet))
            Assert.Equal(75.5F, Fenetre.Projet.Installation.Piscine_Surface)

            ' Le bouton Sauvegarde réécrit le même fichier
            Fenetre.TextBoxNbCapteurs1.Text = "16"
            ' This click runs without the modal helper, so with a file name already known it must
            ' save without showing any dialog.
            Fenetre.ButtonSauvegarde.PerformClick()
            Assert.Equal(0, OuvrirProjet("EssaiEnregistrement.xml"))
            Assert.Equal(16, Fenetre.Projet.Installation.Capteur1_NbCapteurs)
        Finally
            FermerFenetre()
            IO.File.Delete(Nom)
        End Try
    End Sub

    <Fact>
    Sub EnregistrerSansNomOuAnnule_NEcritRienEtGardeLeNom()
        DemarrerFenetre()
        Dim Fenetre = My.Forms.SoloPACNoyau
        Try
            ' Aucun projet ouvert : Enregistrer et le bouton Sauvegarde demandent un nom, Générer rapport ne fait rien
            Assert.Equal(1, FenetresModalesFermees(Sub() Fenetre.EnregistrerMenuItem.PerformClick()))
            Assert.Equal(1, FenetresModalesFermees(Sub() Fenetre.ButtonSauvegarde.PerformClick()))
            ' This is called directly, so it must not open any modal window.
            Fenetre.GenererRapportHTMLMenuItem.PerformClick()
            ' Enregistrer sous annulé n'écrit rien et laisse au projet ouvert son nom
            OuvrirProjet("Exemple10.xml")
            ' Texte reads the window's private file name field, which must stay the same when Save
            ' as is cancelled.
            Dim Nom As String = Texte("FileNameInstallation")
            Dim Contenu As String = IO.File.ReadAllText(Nom)
            Fenetre.TextBoxNbCapteurs1.Text = "16"
            ' With the default Cancel answer, the Save as dialog itself is the one window that
            ' gets closed.
            Assert.Equal(1, FenetresModalesFermees(Sub() Fenetre.EnregistrersousMenuItem.PerformClick()))
            Assert.Equal(Nom, Texte("FileNameInstallation"))
            ' The edited capteur count must not reach the file.
            Assert.Equal(Contenu, IO.File.ReadAllText(Nom))
        Finally
            FermerFenetre()
        End Try
    End Sub

End Class
