Imports System.Globalization

''' <summary>
''' Calcul des systèmes piscine 100, 110 et 130 par le bouton Calcul, projet livré ouvert par le
''' menu : besoins de la piscine tirés du fichier de besoins mensuels ou d'un fichier de charge
''' horaire, bilans mensuels, grille détaillée, synthèse et page HTML des résultats ; effet des
''' choix de l'onglet Piscine sur les besoins.
''' </summary>
Public Class CalculPiscineTests

    Private Shared Sub OuvrirEtCalculer(Variante As Integer)
        Assert.Equal(0, OuvrirProjet("Exemple" & Variante & ".xml"))
        Assert.Equal(Variante, Fenetre.Projet.Installation.VarianteSysteme)
        Calculer()
    End Sub

    ' Clic sur un choix de l'onglet Piscine, affiché comme le ferait l'utilisateur
    Private Shared Sub Choisir(Bouton As RadioButton)
        Fenetre.TabControlSaisie.SelectedTab = Fenetre.TabPageBesoinsPiscine
        Bouton.PerformClick()
        Assert.True(Bouton.Checked)
    End Sub

    ''' <summary>
    ''' Les résultats de chaque mois et de l'année sont finis et se tiennent : besoins de la
    ''' piscine couverts par la PAC et la chaudière, apports moins pertes égaux à la chaleur
    ''' fournie (piscine et eau chaude), bilans capteurs et PAC fermés, COP et fractions dans leurs
    ''' bornes. La grille, la synthèse et la page HTML reprennent l'année.
    ''' </summary>
    Private Shared Sub VerifierResultats()
        Dim F = Fenetre
        Dim AvecECS = F.Projet.Installation.VarianteSysteme <> 100
        Dim PipePrec = CType(Champ(F, "QPipeECSInstPrec_m"), Single())
        Dim PipePrio = CType(Champ(F, "QPipeECSInstPrio_m"), Single())
        For m = 1 To 13
            Dim Valeurs = {F.QPiscine_m(m), F.QPAC_Condenseur_m(m), F.QPAC_Evaporateur_m(m), F.Pabs_m(m), F.WAux_m(m), F.Gain_Capteur_m(m),
                           F.CanalisationAller_Bilan_m(m), F.CanalisationRetour_Bilan_m(m), F.QChaudiere_Total_m(m), F.QPAC_Prechauffage_m(m),
                           F.Qaux_m(m), F.QECS_Puisage_m(m), F.QBouclage_m(m), F.QRechauffeurBoucle_m(m), F.StockPrechauffage_Perte_m(m),
                           F.StockPrioritaire_Perte_m(m), PipePrec(m), PipePrio(m), F.COPMoyen_m(m), F.FSAV_m(m), F.FPAC_m(m)}
            Assert.All(Valeurs, Sub(Valeur) Assert.False(Single.IsNaN(Valeur) OrElse Single.IsInfinity(Valeur), "Mois " & m & " : " & Valeur))
            Dim Piscine = F.QPiscine_m(m)
            Dim Condenseur = F.QPAC_Condenseur_m(m)
            If m <= 12 Then
                ' La piscine ne demande de chaleur que les mois où elle est ouverte
                Assert.Equal(F.FichierBesoinsPiscine.Piscine_Ouverte(m) = 1, Piscine > 0)
                ' Ce que la PAC ne donne pas à la piscine, la chaudière le donne, jamais moins que rien
                Assert.True(F.QChaudiere_Piscine_m(m) >= 0, "Chaudière piscine (" & m & ") : " & F.QChaudiere_Piscine_m(m))
                Dim PACPiscine = Condenseur - F.QPAC_Prechauffage_m(m)
                Assert.True(Math.Abs(PACPiscine + F.QChaudiere_Piscine_m(m) - Piscine) <= 0.01 * (Piscine + Condenseur), "Piscine (" & m & ") : " & PACPiscine & " + " & F.QChaudiere_Piscine_m(m) & " <> " & Piscine)
            End If
            ' Apports de la PAC, de la chaudière et des résistances, moins les pertes des ballons et
            ' des circuits d'eau technique : l'écart n'est que la chaleur stockée
            Dim Apports = Condenseur + F.Qaux_m(m) + F.QChaudiere_Total_m(m) + F.QRechauffeurBoucle_m(m)
            Dim Pertes = F.StockPrechauffage_Perte_m(m) + F.StockPrioritaire_Perte_m(m) + PipePrec(m) + PipePrio(m)
            Dim Fourni = Piscine + F.QECS_Puisage_m(m) + F.QBouclage_m(m)
            Assert.True(Math.Abs(Apports - Pertes - Fourni) <= If(m = 13, 0.01, 0.05) * Fourni, "Bilan (" & m & ") : " & Apports & " - " & Pertes & " <> " & Fourni)
            ' Capteurs vers évaporateur, évaporateur plus compresseur vers condenseur
            Assert.True(Math.Abs(F.Gain_Capteur_m(m) + F.CanalisationAller_Bilan_m(m) + F.CanalisationRetour_Bilan_m(m) - F.QPAC_Evaporateur_m(m)) <= 0.01 * F.Gain_Capteur_m(m))
            Assert.True(Math.Abs(F.QPAC_Evaporateur_m(m) + F.Pabs_m(m) - Condenseur) <= 0.01 * Condenseur)
            ' COP du mois où la PAC a tourné, auxiliaires compris, dans la plage de la PAC
            If F.Pabs_m(m) > 0 Then
                Assert.InRange(F.COPMoyen_m(m), 1.0F, Condenseur / F.Pabs_m(m))
                Assert.InRange(Condenseur / F.Pabs_m(m), 1.0F, 2 * F.PAC.COP10_45)
            End If
            Assert.InRange(F.FSAV_m(m), 0.0F, F.FPAC_m(m))
            Assert.InRange(F.FPAC_m(m), 0.0F, 1.0F)
        Next
        Assert.True(F.QPAC_Condenseur_m(13) > 0 AndAlso F.Gain_Capteur_m(13) > 0)

        Dim Grille = F.DataGridAffichage
        VerifierGrilleResultats(Grille)
        Assert.Equal(CStr(Int(F.QPiscine_m(13))), CStr(Grille.Rows(12).Cells(31).Value))
        Assert.Equal(CStr(Int(F.QPAC_Condenseur_m(13))), CStr(Grille.Rows(12).Cells(20).Value))

        ' Synthèse : couverture de l'eau chaude pour 110 et 130 seulement ; alertes dans Rapport.lst
        Dim NbWarning = CInt(Champ(F, "NbWarning"))
        Dim Alertes = Int(NbWarning / (8760 / 0.05) * 1000) / 10
        Assert.Contains("COP Moyen = " & Int(F.COPMoyen_m(13) * 100) / 100, F.TextBoxData.Text)
        Assert.Equal(AvecECS, F.TextBoxData.Text.Contains("Besoins ECS satisfait à 100 %"))
        Assert.Equal(Alertes > 5, F.PanelWarning.Visible)
        Assert.Equal(NbWarning, IO.File.ReadAllLines(CStr(Champ(F, "FileNameRapport"))).Length)

        ' Page HTML des résultats, avec la ligne des besoins de la piscine
        Dim Html = IO.File.ReadAllText(CStr(Champ(F, "FileNameResultatHTML")))
        Assert.Contains("Besoins Piscine (kWh)", Html)
        Assert.Contains("<td>" & CStr(Int(F.QPiscine_m(13))) & "</td>", Html)
        Assert.Contains("<td>" & CStr(Int(F.QPAC_Condenseur_m(13))) & "</td>", Html)
        Assert.Equal(AvecECS, Html.Contains("Besoins ECS (kWh)"))
    End Sub

    <Fact>
    Sub Calcul100_AprèsUnCalculECSAvecBouclage_BilansCohérentsSansBoucle()
        DemarrerFenetre()
        Try
            ' Le système 100 n'a pas de boucle d'eau chaude : celle du calcul précédent ne doit
            ' pas s'y reporter
            Assert.Equal(0, OuvrirProjet("Exemple10.xml"))
            Fenetre.ComboBoxBouclage.SelectedIndex = 1
            Calculer()
            Assert.True(Fenetre.QBouclage_m(13) > 0)
            OuvrirEtCalculer(100)
            VerifierResultats()
            Assert.Equal(0, Fenetre.Projet.Installation.VarianteBouclage)
            Assert.Equal(0.0F, Fenetre.QBouclage_m(13))
            Assert.Equal(0.0F, Fenetre.QRechauffeurBoucle_m(13))
            Assert.Equal(0.0F, Fenetre.QECS_Puisage_m(13))
            Assert.EndsWith("Exemple100Resultat.html", CStr(Champ(Fenetre, "FileNameResultatHTML")))
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul110_RecalculéAprèsUnCalcul130_MêmesRésultats()
        DemarrerFenetre()
        Try
            OuvrirEtCalculer(110)
            VerifierResultats()
            Assert.True(Fenetre.QPAC_Prechauffage_m(13) > 0 AndAlso Fenetre.QChaudiere_ECS_m(1) > 0)
            ' Un calcul ne dépend pas de celui qui le précède
            Dim Condenseur = CType(Fenetre.QPAC_Condenseur_m.Clone(), Single())
            OuvrirEtCalculer(130)
            OuvrirEtCalculer(110)
            Assert.Equal(Condenseur, Fenetre.QPAC_Condenseur_m)
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul130_BilansCohérents()
        DemarrerFenetre()
        Try
            OuvrirEtCalculer(130)
            VerifierResultats()
            Assert.Equal(0.0F, Fenetre.Qaux_m(13))
            ' Les deux ballons cèdent leur chaleur par leurs circuits d'eau technique, qui ont leurs pertes
            Dim PipePrec = CType(Champ(Fenetre, "QPipeECSInstPrec_m"), Single())
            Dim PipePrio = CType(Champ(Fenetre, "QPipeECSInstPrio_m"), Single())
            Assert.True(PipePrec(13) > 0 AndAlso PipePrio(13) > 0)
            ' Bilan mensuel du bassin : un mois fermé ne demande rien, même après des mois ouverts
            Dim Mois = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tempo", "PiscineBilanMensuel.txt"))
            For m = 1 To 12
                If Fenetre.FichierBesoinsPiscine.Piscine_Ouverte(m) = 0 Then Assert.Equal("0", Mois(m).Split(vbTab(0))(8))
            Next
        Finally
            FermerFenetre()
        End Try
    End Sub

    ''' <summary>
    ''' La charge horaire que le calcul tire des besoins mensuels, écrite au format du fichier de
    ''' charge (README) puis choisie dans l'onglet Piscine, redonne les mêmes résultats.
    ''' </summary>
    <Fact>
    Sub FichierDeChargeHoraire_MêmesRésultatsQueLesBesoinsMensuelsDontIlEstTiré()
        Const Nom As String = "ChargePiscineTest.txt"
        Dim Chemin = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BesoinsPiscine", Nom)
        DemarrerFenetre()
        Try
            For Each Variante In {100, 110, 130}
                OuvrirEtCalculer(Variante)
                Dim Piscine = CType(Fenetre.QPiscine_m.Clone(), Single())
                Dim Condenseur = CType(Fenetre.QPAC_Condenseur_m.Clone(), Single())
                Dim Debit = CType(Champ(Fenetre, "BouclePiscine_Debit"), Single())
                Dim Retour = CType(Champ(Fenetre, "BouclePiscine_TRet"), Single())
                Dim Depart = CType(Champ(Fenetre, "BouclePiscine_TDep"), Single())
                Dim Lignes As New List(Of String) From {"Heure;Debit;TRetour;TDepart;Libre"}
                For Heure = 1 To 8760
                    Lignes.Add(String.Join(";", Heure, Debit(Heure).ToString("R", CultureInfo.InvariantCulture),
                                           Retour(Heure).ToString("R", CultureInfo.InvariantCulture), Depart(Heure).ToString("R", CultureInfo.InvariantCulture), 0))
                Next
                IO.File.WriteAllLines(Chemin, Lignes)

                ' Option « Fichier de charge horaire », fichier choisi par son nom dans le dialogue
                Choisir(Fenetre.RadioButtonPiscine_OptionCalcul0)
                Assert.Equal(0, Fenetre.Projet.Installation.Piscine_OptionCalcul)
                Fenetre.OpenFileDialogPiscineCharge.FileName = Nom
                Assert.Equal(0, FenetresModalesFermees(Sub() Fenetre.ButtonChangePiscine_Charge.PerformClick(), DialogResult.OK))
                Assert.Equal(Nom, Fenetre.Projet.FichierChargePiscine)
                Calculer()
                VerifierResultats()
                For m = 1 To 13
                    Assert.InRange(Fenetre.QPiscine_m(m), 0.999F * Piscine(m), 1.001F * Piscine(m))
                    Assert.InRange(Fenetre.QPAC_Condenseur_m(m), 0.999F * Condenseur(m), 1.001F * Condenseur(m))
                Next
            Next
        Finally
            FermerFenetre()
            IO.File.Delete(Chemin)
        End Try
    End Sub

    ''' <summary>
    ''' Une piscine extérieure exposée au vent demande plus qu'une piscine abritée, une piscine
    ''' intérieure ou mieux couverte la nuit demande moins.
    ''' </summary>
    <Fact>
    Sub ChoixDeLOngletPiscine_ChangentLesBesoinsDansLeBonSens()
        DemarrerFenetre()
        Try
            OuvrirEtCalculer(100)
            ' Projet livré : piscine extérieure semi abritée
            Assert.True(Fenetre.RadioButtonPiscine_Exposition1.Checked)
            Dim SemiAbritee = Fenetre.QPiscine_m(13)
            Choisir(Fenetre.RadioButtonPiscine_Exposition2)
            Calculer()
            Assert.True(Fenetre.QPiscine_m(13) > 1.1 * SemiAbritee)
            Choisir(Fenetre.RadioButtonPiscine_Exposition0)
            Calculer()
            Assert.True(Fenetre.QPiscine_m(13) < SemiAbritee / 1.1)

            Choisir(Fenetre.RadioButtonPiscine_Exposition1)
            Choisir(Fenetre.RadioButtonPiscine_Situation1)
            Assert.Equal(1, Fenetre.Projet.Installation.Piscine_Situation)
            Calculer()
            Assert.True(Fenetre.QPiscine_m(13) < SemiAbritee / 1.1)
            VerifierResultats()

            ' Couverture de nuit plus isolante
            Choisir(Fenetre.RadioButtonPiscine_Situation0)
            Fenetre.TextBoxPiscine_ResistCouv.Text = CStr(10 * Fenetre.Projet.Installation.Piscine_ResistCouv)
            Calculer()
            Assert.True(Fenetre.QPiscine_m(13) < SemiAbritee)
        Finally
            FermerFenetre()
        End Try
    End Sub

End Class
