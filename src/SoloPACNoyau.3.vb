Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    ' Installation
    ' Capteur solaire
    ' PAC principale
    ' Fichiers de besoins
    ' Une liste de communes et une liste de stations climatiques
    ' Noms des fichiers du projet
    Private FileNameFichierSocol As String ' Fichier d'aide SOCOL
    ' Divers

    Private Sub SoloPACNoyau_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim TypeProfil As Integer
        TypeProfil = 1
        ' Either "." or ",", taken from the user's culture at start-up.
        SeparateurDecimal = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        DataGridAffichage.Rows.Add(13)
        DataGridBesoinsECS.Rows.Add(12)
        DataGridBesoinsPiscine.Rows.Add(12)
        DataGridBesoinsChauffage.Rows.Add(12)
        ' Affectation des répertoires pour les différents fichiers d'entrées
        OpenFileDialog_FichierInstallation.InitialDirectory = Directory.GetCurrentDirectory + "\Installations"
        OpenFileDialogClimat.InitialDirectory = Directory.GetCurrentDirectory + "\Climats"
        OpenFileDialogCapteur1.InitialDirectory = Directory.GetCurrentDirectory + "\Capteurs"
        OpenFileDialogCapteur2.InitialDirectory = Directory.GetCurrentDirectory + "\Capteurs"
        OpenFileDialogPAC.InitialDirectory = Directory.GetCurrentDirectory + "\PAC"
        OpenFileDialogBesoinsECS.InitialDirectory = Directory.GetCurrentDirectory + "\BesoinsECS"
        ' TypeProfil is fixed at 1, so ProfilECS1 is always the profile read.
        If TypeProfil = 1 Then
            FileNameProfilECS = Directory.GetCurrentDirectory + "\BesoinsECS\ProfilECS1.ProECS"
        End If
        OpenFileDialogPiscineCharge.InitialDirectory = Directory.GetCurrentDirectory + "\BesoinsPiscine"
        OpenFileDialogPiscineBesoins.InitialDirectory = Directory.GetCurrentDirectory + "\BesoinsPiscine"
        OpenFileDialogChauffageCharge.InitialDirectory = Directory.GetCurrentDirectory + "\BesoinsChauffage"
        OpenFileDialogChauffageBesoins.InitialDirectory = Directory.GetCurrentDirectory + "\BesoinsChauffage"
        ' Lecture du profil de puisage ECS
        Utilitaires.LectureProfilECS(FileNameProfilECS, ProfilECS_Horaire, ProfilECS_Journalier, MessageLectureInstallation)
        FileNameTempo = Directory.GetCurrentDirectory + "\Tempo\Tempo.Tempo"
        FileNameRapport = Directory.GetCurrentDirectory + "\Tempo\Rapport.lst"
        FileNameFichierAide = Directory.GetCurrentDirectory + "\Aide\AideSoloPAC.pdf"
        FileNameFichierSocol = Directory.GetCurrentDirectory + "\Aide\LivretSocolPacSolaire.pdf"
        ' Affectation du titre au programme pour les différents modules
        LabelVersion.Text = "SoloPAC : Version 1.1 du 10 juin 2026"
        LabelFonction.Text = "ECS, Chauffage et Piscine"
        ' The HTML title texts are copied from the labels, so they follow any change made to them.
        HTMLVersion = LabelVersion.Text
        HTMLFonction = LabelFonction.Text
        ' Mise à zéro des variables de la fenêtre principale
        ComboBoxUsage.SelectedIndex = 0
        ComboBoxBouclage.SelectedIndex = 0
        ComboBoxNbChampCapteurs.SelectedIndex = 0
        ComboBoxExpositionCapteur1.SelectedIndex = 0
        ComboBoxExpositionCapteur2.SelectedIndex = 0
        ' Modification projet est un booléen dont la valeur est à VRAI si le projet a été modifié
        ModificationProjet = False
        ' ProjetASauvegarder est un booléen dont la valeur est à FAUX si aucune modification n'a été faite depuis la dernière sauvegarde
        ProjetASauvegarder = False
        ' La variable DémarrageProjet est un booléen qui est à VRAI pendant l'ouverture du projet
        DemarrageProjet = True
        ' The opening dialog runs inside start-up with DemarrageProjet True; if it is cancelled
        ' nothing is loaded and start-up carries on without a project.
        OuvrirMenuItem_Click(sender, e)
        DemarrageProjet = False
        ' Pendant la phase de lecture des données, le bouton de sauvegarde n'est pas accessible
        ButtonModification.BackColor = Color.Red
        ButtonSauvegarde.BackColor = SystemColors.ControlLight
        ' Affectation des paramètres par défaut
        COPMoyenFondsChaleur = 2.8
        FPACFondsChaleur = 0.9
        FSAVFondsChaleur = 0.3
        ' Affichage des résultats
        TypeAffichage = 0
        ' TypeAffichage is set to 0 just above, so the browser is shown and the grid hidden.
        If TypeAffichage = 0 Then
            WebBrowserAffichage.Visible = True
            DataGridAffichage.Visible = False
        Else
            WebBrowserAffichage.Visible = False
            DataGridAffichage.Visible = True
        End If
        ' Lecture du fichier des communes
        LectureCommune()
        ' Lecture du fichier des stations climatiques
        LectureStationClimatique()
    End Sub

    Private Sub LectureCommune()
        Dim Lecteur As StreamReader
        Dim serializer As XmlSerializer
        Dim FileName As String

        FileName = Directory.GetCurrentDirectory + "\Climats\Communes.xml"
        If File.Exists(FileName) Then
            Lecteur = New StreamReader(FileName)
            serializer = New XmlSerializer(GetType(List(Of Commune)))
            Try
                Communes = serializer.Deserialize(Lecteur)
            Finally
                Lecteur.Close()
            End Try
        Else
            ' End stops the process right after the message; no form closing events run.
            MessageBox.Show("Le fichier de données " + FileName + " n'a pas été trouvé.", "Erreur d'exécution : Arrêt de l'application")
            End
        End If
    End Sub

    Private Sub LectureStationClimatique()
        Dim Lecteur As StreamReader
        Dim serializer As XmlSerializer
        Dim FileName As String

        FileName = Directory.GetCurrentDirectory + "\Climats\FichierStation.xml"
        If File.Exists(FileName) Then
            Lecteur = New StreamReader(FileName)
            serializer = New XmlSerializer(GetType(List(Of StationClimatique)))
            Try
                StationsClimatiques = serializer.Deserialize(Lecteur)
            Finally
                Lecteur.Close()
            End Try
        Else
            MessageBox.Show("Le fichier de données " + FileName + " n'a pas été trouvé.", "Erreur d'exécution : Arrêt de l'application")
            End
        End If

        ' Sert pour la version 1.3
        ButtonTelechargement.Visible = False
        ' The download button and station group are hidden every time the stations are read.
        GroupBoxStationPresente.Visible = False
    End Sub

    ' Action sur le menu
    Private Sub OuvrirMenuItem_Click(sender As Object, e As EventArgs) Handles OuvrirMenuItem.Click
        If OpenFileDialog_FichierInstallation.ShowDialog() = DialogResult.OK Then
            FileNameInstallation = OpenFileDialog_FichierInstallation.FileName
            ' Example: ...\Installations\Maison.xml gives ...\Rapport\Maison.html, then
            ' ...\Rapport\MaisonResultat.html.
            NommeRapports()
            DemarrageProjet = True
            Charge_Projet(FileNameInstallation)
            Affiche_Projet()
            DemarrageProjet = False
            ProjetASauvegarder = False
            ButtonModification.BackColor = Color.Red
        End If
    End Sub

    Private Sub EnregistrerMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerMenuItem.Click
        ' Saves under the last opened or saved name; with no name yet, Save As asks for one.
        If String.IsNullOrEmpty(FileNameInstallation) Then
            EnregistrersousMenuItem_Click(sender, e)
        Else
            Sauve_Projet(FileNameInstallation)
        End If
    End Sub

    Private Sub EnregistrersousMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrersousMenuItem.Click
        SaveFileDialog.InitialDirectory = Directory.GetCurrentDirectory + "\Installations"
        ' The save and the report paths are updated only when a file name is confirmed.
        If SaveFileDialog.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        FileNameInstallation = SaveFileDialog.FileName
        Sauve_Projet(FileNameInstallation)
        NommeRapports()
    End Sub

    Private Sub NommeRapports()
        Dim Dossier As String = Path.GetDirectoryName(FileNameInstallation)
        Dim Nom As String = Path.GetFileNameWithoutExtension(FileNameInstallation)
        If String.Equals(Path.GetFileName(Dossier), "Installations", StringComparison.OrdinalIgnoreCase) Then
            Dossier = Path.Combine(Path.GetDirectoryName(Dossier), "Rapport")
        End If
        FileNameRapportHTML = Path.Combine(Dossier, Nom + ".html")
        FileNameResultatHTML = Path.Combine(Dossier, Nom + "Resultat.html")
    End Sub

    Private Sub GenererRapportHTMLMenuItem_Click(sender As Object, e As EventArgs) Handles GenererRapportHTMLMenuItem.Click
        ' Génération du rapport au format HTML
        If String.IsNullOrEmpty(FileNameRapportHTML) Then
            Exit Sub
        End If
        Rapport.GenereRapportHTML(FileNameRapportHTML)

        ' With UseShellExecute the file opens in the program Windows associates with its
        ' extension; the help files below are opened the same way.
        Dim ps As New System.Diagnostics.ProcessStartInfo(FileNameRapportHTML)
        ps.UseShellExecute = True
        System.Diagnostics.Process.Start(ps)
    End Sub

    Private Sub FichierBesoinsMenuItem_Click(sender As Object, e As EventArgs) Handles FichierBesoinsMenuItem.Click
        FichierBesoins.Visible = True
    End Sub

    ''' <summary>
    ''' A project modified since it was opened or saved is offered for saving first; Annuler, or a
    ''' cancelled Save As, keeps the program open. End then stops the process at once.
    ''' </summary>
    Private Sub QuitterMenuItem_Click(sender As Object, e As EventArgs) Handles QuitterMenuItem.Click
        If ProjetASauvegarder Then
            Select Case MessageBox.Show("Le projet a été modifié. Voulez-vous l'enregistrer ?", "Quitter", MessageBoxButtons.YesNoCancel)
                Case DialogResult.Yes
                    EnregistrerMenuItem_Click(sender, e)
                    If ProjetASauvegarder Then Exit Sub
                Case DialogResult.Cancel
                    Exit Sub
            End Select
        End If
        End
    End Sub

    Private Sub AidePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AidePDFToolStripMenuItem.Click
        Dim ps As New System.Diagnostics.ProcessStartInfo(FileNameFichierAide)
        ps.UseShellExecute = True
        System.Diagnostics.Process.Start(ps)
    End Sub

    Private Sub LivretSOCOLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LivretSOCOLToolStripMenuItem.Click
        Dim ps As New System.Diagnostics.ProcessStartInfo(FileNameFichierSocol)
        ps.UseShellExecute = True
        System.Diagnostics.Process.Start(ps)
    End Sub

    Private Sub ÀproposdeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÀproposdeToolStripMenuItem.Click
        Apropos.Visible = True
    End Sub

    ' Gestion de la base de fichiers
    ' Charge le projet
    Private Sub Charge_Projet(Filename As String)
        Dim file As StreamReader
        Dim serializer As XmlSerializer

        ' Lecture du fichier d'installation
        file = New StreamReader(Filename)
        ' Projet must already hold an object before this call, because its runtime type selects
        ' the serializer; the project read from the file then replaces it.
        serializer = New XmlSerializer(Projet.GetType())
        Try
            Projet = serializer.Deserialize(file)
        Finally
            file.Close()
        End Try
        ' File names stored in the project are relative to fixed subfolders of the working
        ' directory.
        FileNameMeteo = Directory.GetCurrentDirectory + "\Climats\" + Projet.FichierMeteo
        FileNameCapteur1 = Directory.GetCurrentDirectory + "\Capteurs\" + Projet.FichierCapteur1
        FileNameCapteur2 = Directory.GetCurrentDirectory + "\Capteurs\" + Projet.FichierCapteur2
        FileNamePAC = Directory.GetCurrentDirectory + "\PAC\" + Projet.FichierPAC
        FileNameBesoinsECS = Directory.GetCurrentDirectory + "\BesoinsECS\" + Projet.FichierBesoinsECS
        FileNameBesoinsPiscine = Directory.GetCurrentDirectory + "\BesoinsPiscine\" + Projet.FichierBesoinsPiscine
        FileNameChargePiscine = Directory.GetCurrentDirectory + "\BesoinsPiscine\" + Projet.FichierChargePiscine
        FileNameBesoinsChauffage = Directory.GetCurrentDirectory + "\BesoinsChauffage\" + Projet.FichierBesoinsChauffage
        FileNameChargeChauffage = Directory.GetCurrentDirectory + "\BesoinsChauffage\" + Projet.FichierChargeChauffage
        ' Lectures des fichiers associés
        LectureFichierMeteo(FileNameMeteo)
        LectureFichierCapteur(FileNameCapteur1, 1, Capteur1)
        LectureFichierCapteur(FileNameCapteur2, 2, Capteur2)
        LectureFichierPAC(FileNamePAC)
        ' The demand tables are initialised before any demand file is read.
        Initialisation_TableauxBesoins()
        ' Every variant except 100 reads the ECS demand file.
        If Projet.Installation.VarianteSysteme <> 100 Then
            LectureFichierBesoinsECS(FileNameBesoinsECS)
        End If
        ' Only variants 100, 110 and 130 read pool data: option 0 takes the load file, any other
        ' value the demand file.
        If (Projet.Installation.VarianteSysteme = 100) Or (Projet.Installation.VarianteSysteme = 110) Or (Projet.Installation.VarianteSysteme = 130) Then
            If Projet.Installation.Piscine_OptionCalcul = 0 Then
                LectureFichierChargePiscine(FileNameChargePiscine)
            Else
                LectureFichierBesoinsPiscine(FileNameBesoinsPiscine)
            End If
        End If
        ' Only variants 1000, 3000 and 4000 read heating data, with the same choice: option 0 the
        ' load file, any other value the demand file.
        If (Projet.Installation.VarianteSysteme = 1000) Or (Projet.Installation.VarianteSysteme = 3000) Or (Projet.Installation.VarianteSysteme = 4000) Then
            If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                LectureFichierChargeChauffage(FileNameChargeChauffage)
            Else
                LectureFichierBesoinsChauffage(FileNameBesoinsChauffage)
            End If
        End If
    End Sub

    ' Sauvegarde le projet
    Private Sub Sauve_Projet(Filename As String)
        Dim file As StreamWriter
        Dim serializer As XmlSerializer

        ' Opening the writer truncates an existing file before serialization begins.
        file = New StreamWriter(Filename)
        serializer = New XmlSerializer(Projet.GetType())
        Try
            serializer.Serialize(file, Projet)
        Finally
            file.Close()
        End Try
        ProjetASauvegarder = False
        ButtonSauvegarde.BackColor = SystemColors.ControlLight
    End Sub
End Class
