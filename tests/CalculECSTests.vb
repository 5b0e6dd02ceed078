Imports System.Globalization

''' <summary>
''' Calcul des systèmes ECS 10, 20 et 30 par le bouton Calcul, projet ouvert par le menu : bilans
''' mensuels, grille détaillée, synthèse, avertissement, page HTML des résultats et fichiers du
''' dossier Tempo.
''' </summary>
Public Class CalculECSTests

    Private Shared Sub OuvrirEtCalculer(Variante As Integer, Optional Bouclage As Integer = 0)
        Assert.Equal(0, OuvrirProjet("Exemple" & Variante & ".xml"))
        Assert.Equal(Variante, Fenetre.Projet.Installation.VarianteSysteme)
        CalculerAvecBouclage(Bouclage)
    End Sub

    ' Choix de la variante de bouclage dans sa liste, puis Calcul ; la page HTML et Rapport.lst
    ' sont effacés pour vérifier que le calcul les récrit
    Private Shared Sub CalculerAvecBouclage(Bouclage As Integer)
        Fenetre.ComboBoxBouclage.SelectedIndex = Bouclage
        Assert.Equal(Bouclage, Fenetre.Projet.Installation.VarianteBouclage)
        IO.File.Delete(Texte("FileNameResultatHTML"))
        IO.File.Delete(Texte("FileNameRapport"))
        Calculer()
    End Sub

    ''' <summary>
    ''' Les résultats de chaque mois et de l'année sont finis et se tiennent : besoins couverts,
    ''' apports moins pertes égaux à l'eau chaude puisée et aux pertes de boucle, bilans capteurs et
    ''' PAC fermés, COP et fractions dans leurs bornes. L'affichage reprend l'année.
    ''' </summary>
    Private Shared Sub VerifierResultats()
        Dim Noms = {"BesoinsECS_m", "QECS_Puisage_m", "QPuiseeBallon_m", "QBouclage_m", "QRechauffeurBoucle_m", "Gain_Capteur_m",
                    "CanalisationAller_Bilan_m", "CanalisationRetour_Bilan_m", "QPAC_Evaporateur_m", "QPAC_Condenseur_m", "QPAC_Prechauffage_m",
                    "QPAC_Prioritaire_m", "Pabs_m", "WAux_m", "Qaux_m", "QChaudiere_Total_m", "StockPrechauffage_Perte_m", "StockPrioritaire_Perte_m",
                    "QPipeECSInstPrec_m", "QPipeECSInstPrio_m", "COPMoyen_m", "FSAV_m", "FPAC_m"}
        Dim R As New Dictionary(Of String, Single())
        For Each Nom In Noms
            R(Nom) = Mensuel(Nom)
        Next
        For m = 1 To 13
            For Each Nom In Noms
                Assert.False(Single.IsNaN(R(Nom)(m)) OrElse Single.IsInfinity(R(Nom)(m)), Nom & "(" & m & ") = " & R(Nom)(m))
            Next
            Dim Besoins = R("BesoinsECS_m")(m)
            Assert.True(Besoins > 0)
            Assert.InRange(R("QECS_Puisage_m")(m), 0.95 * Besoins, 1.01 * Besoins)
            ' Apports aux ballons et au réchauffeur de boucle, moins les pertes des ballons et des
            ' circuits d'eau technique : l'écart n'est que la chaleur stockée
            Dim Apports = R("QPAC_Prechauffage_m")(m) + R("QPAC_Prioritaire_m")(m) + R("Qaux_m")(m) + R("QChaudiere_Total_m")(m) + R("QRechauffeurBoucle_m")(m)
            Dim Pertes = R("StockPrechauffage_Perte_m")(m) + R("StockPrioritaire_Perte_m")(m) + R("QPipeECSInstPrec_m")(m) + R("QPipeECSInstPrio_m")(m)
            Dim Fourni = R("QECS_Puisage_m")(m) + R("QBouclage_m")(m)
            Assert.True(Math.Abs(Apports - Pertes - Fourni) < If(m = 13, 0.01, 0.05) * Fourni, "Bilan ECS (" & m & ") : " & Apports & " - " & Pertes & " <> " & Fourni)
            ' Capteurs vers évaporateur, évaporateur plus compresseur vers condenseur, condenseur vers ballons
            Dim Condenseur = R("QPAC_Condenseur_m")(m)
            Assert.True(R("Gain_Capteur_m")(m) > 0)
            Assert.True(Math.Abs(R("Gain_Capteur_m")(m) + R("CanalisationAller_Bilan_m")(m) + R("CanalisationRetour_Bilan_m")(m) - R("QPAC_Evaporateur_m")(m)) < 0.01 * R("Gain_Capteur_m")(m))
            Assert.True(Math.Abs(R("QPAC_Evaporateur_m")(m) + R("Pabs_m")(m) - Condenseur) < 0.01 * Condenseur)
            Assert.True(Math.Abs(R("QPAC_Prechauffage_m")(m) + R("QPAC_Prioritaire_m")(m) - Condenseur) < 0.01 * Condenseur)
            ' COP du mois, auxiliaires compris, dans la plage de la PAC
            Assert.InRange(R("COPMoyen_m")(m), 1.0F, Condenseur / R("Pabs_m")(m))
            Assert.InRange(Condenseur / R("Pabs_m")(m), 1.0F, 2 * Fenetre.PAC.COP10_45)
            Assert.InRange(R("FSAV_m")(m), 0.0F, R("FPAC_m")(m))
            Assert.InRange(R("FPAC_m")(m), 0.0F, 1.0F)
        Next

        Dim Grille = Fenetre.DataGridAffichage
        VerifierGrilleResultats(Grille)
        Assert.Equal(CStr(Int(R("BesoinsECS_m")(13))), CStr(Grille.Rows(12).Cells(6).Value))
        Assert.Equal(CStr(Int(R("QPAC_Condenseur_m")(13))), CStr(Grille.Rows(12).Cells(20).Value))

        ' Synthèse annuelle et avertissement, affiché seulement si ses tests le demandent
        Dim Couverture = Int(R("QECS_Puisage_m")(13) / R("BesoinsECS_m")(13) * 100 + 0.5)
        Dim NbWarning = CInt(Champ(Fenetre, "NbWarning"))
        Dim Alertes = Int(NbWarning / (8760 / 0.05) * 1000) / 10
        Assert.Contains("Besoins ECS satisfait à " & Couverture & " %", Fenetre.TextBoxData.Text)
        Assert.Contains("COP Moyen = " & Int(R("COPMoyen_m")(13) * 100) / 100, Fenetre.TextBoxData.Text)
        Assert.Equal(Couverture < 95 OrElse Alertes > 5, Fenetre.PanelWarning.Visible)
        ' Les messages d'alerte vont dans Tempo\Rapport.lst, un par ligne
        Assert.Equal(NbWarning, IO.File.ReadAllLines(Texte("FileNameRapport")).Length)

        ' Page HTML des résultats à côté du rapport du projet
        Dim Page = Texte("FileNameResultatHTML")
        Assert.Equal(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Rapport"), IO.Path.GetDirectoryName(Page))
        Dim Html = IO.File.ReadAllText(Page)
        Assert.Contains("<td>" & CStr(Int(R("QPAC_Condenseur_m")(13))) & "</td>", Html)
        Assert.Contains("<td>" & CStr(Int(R("QECS_Puisage_m")(13))) & "</td>", Html)
    End Sub

    <Fact>
    Sub Calcul10_BilansCohérents_AffichageEtCapteursSupplémentaires()
        DemarrerFenetre()
        Try
            OuvrirEtCalculer(10)
            VerifierResultats()
            Assert.EndsWith("Exemple10Resultat.html", Texte("FileNameResultatHTML"))

            ' Simplifié montre la page, Détaillé la grille
            Fenetre.RadioButtonAffichageDetaille.Checked = True
            Assert.True(Fenetre.DataGridAffichage.Visible)
            Assert.False(Fenetre.WebBrowserAffichage.Visible)
            Fenetre.RadioButtonAffichageSimplifie.Checked = True
            Assert.True(Fenetre.WebBrowserAffichage.Visible)
            Assert.False(Fenetre.DataGridAffichage.Visible)

            ' Deux fois plus de capteurs captent davantage
            Dim Gain = Mensuel("Gain_Capteur_m")(13)
            Fenetre.TextBoxNbCapteurs1.Text = CStr(2 * Fenetre.Projet.Installation.Capteur1_NbCapteurs)
            Calculer()
            Assert.True(Mensuel("Gain_Capteur_m")(13) > 1.05 * Gain)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul20_BouclageSansRéchauffeurPuisSansBouclage_BilansCohérents()
        DemarrerFenetre()
        Try
            OuvrirEtCalculer(20, 2)
            VerifierResultats()
            Assert.True(Mensuel("QBouclage_m")(13) > 0)
            Assert.Equal(0.0F, Mensuel("QRechauffeurBoucle_m")(13))
            ' Sans bouclage, plus aucun débit de boucle ne traverse le ballon prioritaire
            CalculerAvecBouclage(0)
            VerifierResultats()
            Assert.Equal(0.0F, Mensuel("QBouclage_m")(13))
            Assert.All(CType(Champ(Fenetre, "VBouclageSysteme_Horaire"), Single()), Sub(Debit) Assert.Equal(0.0F, Debit))
            ' La résistance d'appoint du ballon prioritaire complète la PAC
            Assert.True(Mensuel("Qaux_m")(13) > 0)
            Assert.True(Mensuel("QPAC_Prioritaire_m")(13) > 0)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul30_AprèsUnCalcul20_BilansCohérentsSansAppointÉlectrique()
        DemarrerFenetre()
        Try
            ' Comme l'utilisateur qui compare deux variantes : le système 30 n'a pas de résistance,
            ' l'appoint électrique du calcul 20 ne doit pas s'y reporter
            OuvrirEtCalculer(20)
            OuvrirEtCalculer(30)
            VerifierResultats()
            Assert.Equal(0.0F, Mensuel("Qaux_m")(13))
            ' Les deux ballons cèdent leur chaleur par leurs circuits d'eau technique, qui ont leurs pertes
            Assert.True(Mensuel("QPipeECSInstPrec_m")(13) > 0 AndAlso Mensuel("QPipeECSInstPrio_m")(13) > 0)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul_SystèmeEtBouclageChoisisDansLesListesDeLaSynthèse_CalculeLeurPaire()
        DemarrerFenetre()
        Try
            Assert.Equal(0, OuvrirProjet("Exemple30.xml"))
            Fenetre.ListBoxSysteme.SelectedIndex = Fenetre.ListBoxSysteme.FindString("10")
            Fenetre.ListBoxBouclage.SelectedIndex = Fenetre.ListBoxBouclage.FindString("2")
            Calculer()
            Assert.Equal(12, CInt(Champ(Fenetre, "VarianteCalcul")))
            Assert.Contains("VarianteCalcul =12", Fenetre.TextBoxData.Text)
            Assert.Equal({"10", "2"}, {CStr(Fenetre.ListBoxSysteme.SelectedItem), CStr(Fenetre.ListBoxBouclage.SelectedItem)})
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul10_BouclageAvecRéchauffeur_CaseSauveCochée_ÉcritLesFichiersDeTempoSansFausseAlerte()
        DemarrerFenetre()
        Try
            Dim Fichier = Texte("FileNameTempo")
            IO.File.Delete(Fichier)
            Fenetre.CheckBox_Sauve.Checked = True
            OuvrirEtCalculer(10, 1)
            VerifierResultats()
            Assert.True(Mensuel("QBouclage_m")(13) > 0 AndAlso Mensuel("QRechauffeurBoucle_m")(13) > 0)
            Dim Html = IO.File.ReadAllText(Texte("FileNameResultatHTML"))
            Assert.Contains("Pertes Bouclage", Html)
            Assert.Contains("Réchauffeur Boucle", Html)
            ' La chaudière tient le haut du ballon au-dessus de 55 °C : le départ de boucle, mitigé
            ' à 55 °C, ne descend jamais sous la consigne, Rapport.lst reste vide
            Assert.Equal(0, CInt(Champ(Fenetre, "NbWarning")))
            Assert.False(Fenetre.PanelWarning.Visible)

            ' Fichier des résultats de chaque pas de temps
            Dim Lignes = IO.File.ReadAllLines(Fichier)
            Dim NbPasDeTemps = CInt(Champ(Fenetre, "NbPasDeTemps"))
            Assert.Equal(NbPasDeTemps + 1, Lignes.Length)
            ' Une colonne nommée pour chaque valeur : heure, 4 températures, 16 couches, 10 bilans
            Dim Entete = Lignes(0).Split(ControlChars.Tab)
            Assert.Equal(32, Entete.Length)
            Assert.Equal("TBallon16", Entete(20))
            Assert.Equal("QECS", Entete(21))
            Assert.Equal("COP", Entete(30))
            Dim Puisee, Condenseur As Double
            For i = 1 To NbPasDeTemps
                Dim Valeurs = Lignes(i).Split(ControlChars.Tab)
                Assert.Equal(Entete.Length, Valeurs.Length)
                Puisee += Double.Parse(Valeurs(Array.IndexOf(Entete, "QECS")), CultureInfo.CurrentCulture)
                Condenseur += Double.Parse(Valeurs(Array.IndexOf(Entete, "QPAC_Condenseur")), CultureInfo.CurrentCulture)
            Next
            Assert.Equal(NbPasDeTemps * 0.05, Double.Parse(Lignes(NbPasDeTemps).Split(ControlChars.Tab)(0), CultureInfo.CurrentCulture), 0.01)
            ' Les énergies des pas (Wh, tronquées) font celles de l'année (kWh)
            Assert.InRange(Puisee / 1000, 0.99 * Mensuel("QPuiseeBallon_m")(13), Mensuel("QPuiseeBallon_m")(13) + 1)
            Assert.InRange(Condenseur / 1000, 0.99 * Mensuel("QPAC_Condenseur_m")(13), Mensuel("QPAC_Condenseur_m")(13) + 1)
        Finally
            FermerFenetre()
        End Try
    End Sub

End Class
