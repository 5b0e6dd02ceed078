Imports System.Globalization

''' <summary>
''' Calcul des systèmes de chauffage 1000, 3000 et 4000 par le bouton Calcul, projet ouvert par le
''' menu : besoins mensuels (identification du bâtiment, besoins horaires reconstruits, fichiers
''' du dossier Tempo) ou fichier de charge horaire, puis bilans mensuels, grille, synthèse et page
''' HTML des résultats.
''' </summary>
Public Class CalculChauffageTests

    Private Shared Function Dossier(Nom As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Nom)
    End Function

    ' Fichiers que le calcul des besoins mensuels écrit dans Tempo
    Private Shared ReadOnly FichierIdentification As String = IO.Path.Combine(Dossier("Tempo"), "ChauffageBesoinsReconstruit.txt")
    Private Shared ReadOnly FichierCharge As String = IO.Path.Combine(Dossier("Tempo"), "Chauffage_Charge.txt")

    ' Clic sur Calcul comme l'utilisateur ; le calcul ne doit afficher aucun message. La page HTML
    ' et Rapport.lst sont effacés pour vérifier que le calcul les récrit.
    Private Shared Sub Calculer()
        IO.File.Delete(Texte("FileNameResultatHTML"))
        IO.File.Delete(Texte("FileNameRapport"))
        Outils.Calculer()
    End Sub

    Private Shared Sub Ouvrir(Variante As Integer)
        Assert.Equal(0, OuvrirProjet("Exemple" & Variante & ".xml"))
        Assert.Equal(Variante, Fenetre.Projet.Installation.VarianteSysteme)
    End Sub

    ' Onglet des besoins de chauffage, comme l'utilisateur avant d'y cliquer
    Private Shared Sub OngletChauffage()
        Fenetre.TabControlSaisie.SelectedTab = Fenetre.TabPageBesoinsChauffage
    End Sub

    ' Choix d'un fichier du dossier BesoinsChauffage par un bouton Change, dialogue validé par le test
    Private Shared Sub ChoisirFichier(Bouton As Button, Dialogue As OpenFileDialog, Nom As String)
        Dialogue.FileName = IO.Path.Combine(Dossier("BesoinsChauffage"), Nom)
        Assert.Equal(0, FenetresModalesFermees(Sub() Bouton.PerformClick(), DialogResult.OK))
    End Sub

    Private Shared Function Lire(Valeur As String) As Double
        Return Double.Parse(Valeur, NumberStyles.Float, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' Les résultats de chaque mois et de l'année sont finis et se tiennent : capteurs, PAC et
    ''' ballons bouclent leurs bilans (l'écart d'un ballon ne dépasse pas la chaleur qu'il peut
    ''' stocker), la boucle de chauffage ou MTA est servie par la PAC et l'appoint avec un manque
    ''' faible, COP et fractions dans leurs bornes. La grille, la synthèse et la page HTML
    ''' reprennent l'année.
    ''' </summary>
    Private Shared Sub VerifierResultats(Variante As Integer)
        Dim Noms = {"QMTA_m", "QMTA_PAC_m", "BoucleMTA_m", "BoucleChauffage_m", "QChauffage_m", "QChauffageManque_m", "QauxChauffage_m",
                    "QChaudiere_Total_m", "Qaux_m", "QPuiseeBallon_m", "QECS_Puisage_m", "BesoinsECS_m", "QPAC_Prechauffage_m", "QPAC_Prioritaire_m",
                    "QPAC_Condenseur_m", "QPAC_Evaporateur_m", "Pabs_m", "WAux_m", "Gain_Capteur_m", "CanalisationAller_Bilan_m",
                    "CanalisationRetour_Bilan_m", "StockPrechauffage_Perte_m", "StockPrioritaire_Perte_m", "COPMoyen_m", "FSAV_m", "FPAC_m"}
        Dim R As New Dictionary(Of String, Single())
        For Each Nom In Noms
            R(Nom) = Mensuel(Nom)
        Next
        ' Chaleur qu'un ballon peut prendre ou rendre en changeant de 60 K (kWh)
        Dim CpWat = CSng(Champ(Fenetre, "CpWat"))
        Dim StockTampon = CSng(Champ(Fenetre, "StockPrechauffage_Volume")) * CpWat * 60 / 1000
        Dim StockECS = CSng(Champ(Fenetre, "StockPrioritaire_Volume")) * CpWat * 60 / 1000

        For m = 1 To 13
            For Each Nom In Noms
                Assert.False(Single.IsNaN(R(Nom)(m)) OrElse Single.IsInfinity(R(Nom)(m)), Nom & "(" & m & ") = " & R(Nom)(m))
            Next
            ' Capteurs vers évaporateur, évaporateur plus compresseur vers condenseur, condenseur vers ballons
            Dim Condenseur = R("QPAC_Condenseur_m")(m)
            Assert.True(R("Gain_Capteur_m")(m) > 0 AndAlso Condenseur > 0)
            Assert.True(Math.Abs(R("Gain_Capteur_m")(m) + R("CanalisationAller_Bilan_m")(m) + R("CanalisationRetour_Bilan_m")(m) - R("QPAC_Evaporateur_m")(m)) < 0.01 * R("Gain_Capteur_m")(m))
            Assert.True(Math.Abs(R("QPAC_Evaporateur_m")(m) + R("Pabs_m")(m) - Condenseur) < 0.01 * Condenseur)
            Assert.True(Math.Abs(R("QPAC_Prechauffage_m")(m) + R("QPAC_Prioritaire_m")(m) - Condenseur) < 0.01 * Condenseur,
                        "Condenseur (" & m & ") : " & Condenseur & " <> " & R("QPAC_Prechauffage_m")(m) & " + " & R("QPAC_Prioritaire_m")(m))
            ' COP du mois, auxiliaires compris, dans la plage de la PAC
            Assert.InRange(R("COPMoyen_m")(m), 1.0F, Condenseur / R("Pabs_m")(m))
            Assert.InRange(Condenseur / R("Pabs_m")(m), 1.0F, 2 * Fenetre.PAC.COP10_45)
            Assert.InRange(R("FSAV_m")(m), 0.0F, R("FPAC_m")(m))
            Assert.InRange(R("FPAC_m")(m), 0.0F, 1.0F)

            Select Case Variante
                Case 1000
                    ' Le ballon tampon reçoit la PAC et cède à la boucle MTA ; la chaudière complète
                    Dim MTA = R("QMTA_m")(m)
                    Assert.True(MTA > 0)
                    Assert.Equal(R("QPuiseeBallon_m")(m), R("QMTA_PAC_m")(m))
                    Assert.True(Math.Abs(R("QPAC_Prechauffage_m")(m) - R("QPuiseeBallon_m")(m) - R("StockPrechauffage_Perte_m")(m)) < StockTampon,
                                "Bilan ballon (" & m & ") : " & R("QPAC_Prechauffage_m")(m) & " - " & R("QPuiseeBallon_m")(m) & " - " & R("StockPrechauffage_Perte_m")(m))
                    Assert.True(Math.Abs(R("QMTA_PAC_m")(m) + R("QChaudiere_Total_m")(m) - MTA) < 0.001 * MTA)
                    Assert.InRange(R("QChaudiere_Total_m")(m), -0.01F * MTA, MTA)
                    Assert.Equal(0.0F, R("Qaux_m")(m))
                Case 3000
                    ' Les deux ballons en série reçoivent la PAC et la résistance et cèdent à la boucle MTA
                    Dim MTA = R("QMTA_m")(m)
                    Assert.True(MTA > 0)
                    Dim Apports = R("QPAC_Prechauffage_m")(m) + R("QPAC_Prioritaire_m")(m) + R("Qaux_m")(m)
                    Dim Sorties = R("QPuiseeBallon_m")(m) + R("StockPrechauffage_Perte_m")(m) + R("StockPrioritaire_Perte_m")(m)
                    Assert.True(Math.Abs(Apports - Sorties) < StockTampon + StockECS, "Bilan ballons (" & m & ") : " & Apports & " <> " & Sorties)
                    Assert.Equal(R("QPuiseeBallon_m")(m), R("QMTA_PAC_m")(m))
                    Assert.InRange(R("QMTA_PAC_m")(m), 0.97F * MTA, 1.001F * MTA)
                    Assert.Equal(0.0F, R("QChaudiere_Total_m")(m))
                Case 4000
                    ' Ballon tampon : PAC (mode chauffage) et résistance vers la boucle de chauffage
                    Dim Chauffage = R("QChauffage_m")(m)
                    Dim Servi = Chauffage - R("QChauffageManque_m")(m)
                    If m < 13 Then Assert.Equal(R("BoucleChauffage_m")(m), Chauffage)
                    Assert.True(Math.Abs(R("QPAC_Prechauffage_m")(m) + R("QauxChauffage_m")(m) - Servi - R("StockPrechauffage_Perte_m")(m)) < StockTampon,
                                "Bilan ballon tampon (" & m & ") : " & R("QPAC_Prechauffage_m")(m) & " + " & R("QauxChauffage_m")(m) & " - " & Servi)
                    ' Ballon ECS : PAC (modes ECS) et résistance vers le puisage
                    Dim PuiseECS = R("QPuiseeBallon_m")(m) - Servi
                    Assert.True(Math.Abs(R("QPAC_Prioritaire_m")(m) + R("Qaux_m")(m) - PuiseECS - R("StockPrioritaire_Perte_m")(m)) < StockECS,
                                "Bilan ballon ECS (" & m & ") : " & R("QPAC_Prioritaire_m")(m) & " + " & R("Qaux_m")(m) & " - " & PuiseECS)
                    Assert.InRange(R("QECS_Puisage_m")(m), 0.95 * R("BesoinsECS_m")(m), 1.01 * R("BesoinsECS_m")(m))
                    Assert.InRange(R("QChauffageManque_m")(m), -0.01F * Chauffage - 1, 0.1F * Chauffage + 1)
            End Select
        Next

        ' Chaleur manquante de l'année faible : installation bien dimensionnée
        Dim Couverture As Integer
        If Variante = 4000 Then
            Assert.True(R("QChauffage_m")(13) > 0)
            Assert.InRange(R("QChauffageManque_m")(13), 0.0F, 0.05F * R("QChauffage_m")(13))
            Couverture = CInt(Int(100 - (R("QChauffageManque_m")(13) / R("QChauffage_m")(13) * 100) + 0.5))
        Else
            Couverture = CInt(Int(((R("QChaudiere_Total_m")(13) + R("QMTA_PAC_m")(13)) / R("QMTA_m")(13)) * 100 + 0.5))
        End If
        Assert.InRange(Couverture, 95, 100)

        Dim Grille = Fenetre.DataGridAffichage
        VerifierGrilleResultats(Grille)
        Dim Total = Grille.Rows(12)
        Assert.Equal(CStr(Int(R("QPAC_Condenseur_m")(13))), CStr(Total.Cells(20).Value))
        Assert.Equal(CStr(Int(R("QChaudiere_Total_m")(13))), CStr(Total.Cells(11).Value))
        Assert.Equal(CStr(Int(R("QChauffage_m")(13))), CStr(Total.Cells(30).Value))
        Assert.Equal(CStr(Int(R("QMTA_m")(13))), CStr(Total.Cells(38).Value))
        Assert.Equal(CStr(Int(R("QChauffageManque_m")(13))), CStr(Total.Cells(39).Value))
        Assert.Equal(CStr(Int(R("QauxChauffage_m")(13))), CStr(Total.Cells(40).Value))

        ' Synthèse annuelle et avertissement, affiché seulement si ses tests le demandent
        Dim Synthese = Fenetre.TextBoxData.Text
        Dim Alertes = Int(CInt(Champ(Fenetre, "NbWarning")) / (8760 / 0.05) * 1000) / 10
        Dim Avertir = Alertes > 5
        If Variante = 4000 Then
            Assert.Contains("Charge Boucle chauffage satisfaite à " & Couverture & " %", Synthese)
            Dim CouvertureECS = Int(R("QECS_Puisage_m")(13) / R("BesoinsECS_m")(13) * 100 + 0.5)
            Assert.Contains("Besoins ECS satisfait à " & CouvertureECS & " %", Synthese)
            Avertir = Avertir OrElse CouvertureECS < 95
        Else
            Assert.Contains("Charge Boucle MTA satisfaite à " & Couverture & " %", Synthese)
            Assert.DoesNotContain("Besoins ECS satisfait", Synthese)
        End If
        Assert.Contains("VarianteCalcul =" & Variante, Synthese)
        Assert.Contains("COP Moyen = " & Int(R("COPMoyen_m")(13) * 100) / 100, Synthese)
        Assert.Equal(Avertir, Fenetre.PanelWarning.Visible)
        Assert.Equal(CInt(Champ(Fenetre, "NbWarning")), IO.File.ReadAllLines(Texte("FileNameRapport")).Length)

        ' Page HTML des résultats à côté du rapport du projet
        Dim Page = Texte("FileNameResultatHTML")
        Assert.Equal(Dossier("Rapport"), IO.Path.GetDirectoryName(Page))
        Assert.EndsWith("Exemple" & Variante & "Resultat.html", Page)
        Dim Html = IO.File.ReadAllText(Page)
        Assert.Contains("<td>" & CStr(Int(R("QPAC_Condenseur_m")(13))) & "</td>", Html)
        If Variante = 4000 Then
            Assert.Contains("Charge Chauffage (kWh)</td>", Html)
            Assert.Contains("<td>" & CStr(Int(R("QChauffage_m")(13))) & "</td>", Html)
            Assert.Contains("<td>" & CStr(Int(R("QauxChauffage_m")(13))) & "</td>", Html)
        Else
            Assert.Contains("Charge Boucle MTA (kWh)</td>", Html)
            Assert.Contains("<td>" & CStr(Int(R("QMTA_m")(13))) & "</td>", Html)
        End If
        If Variante = 1000 Then Assert.Contains("<td>" & CStr(Int(R("QChaudiere_Total_m")(13))) & "</td>", Html)
        If Variante <> 1000 Then Assert.Contains("<td>" & CStr(Int(R("Qaux_m")(13))) & "</td>", Html)
    End Sub

    ''' <summary>
    ''' Besoins mensuels (option 1) : coefficients du bâtiment positifs là où le modèle le demande,
    ''' besoins mensuels reconstruits proches des besoins donnés et besoins horaires recalés sur
    ''' eux ; charge de la boucle au moins égale aux besoins ; fichiers du dossier Tempo écrits.
    ''' </summary>
    Private Shared Sub VerifierBesoinsMensuels(Variante As Integer)
        Dim UA = CDbl(Champ(Fenetre, "Batiment_UA"))
        Dim Asol = CDbl(Champ(Fenetre, "Batiment_Asol"))
        Dim Aint = CDbl(Champ(Fenetre, "Batiment_Aint"))
        Assert.True(UA > 0, "UA = " & UA)
        Assert.True(Asol >= 0, "Asol = " & Asol)

        Dim Donnes = Fenetre.FichierBesoinsChauffage.BCH_m
        Dim Reconstruits = Mensuel("BesoinsChauffageReconstruit_m")
        Dim Horaires = CType(Champ(Fenetre, "Chauffage_Besoins"), Single())
        Dim FinMois = CType(Champ(Fenetre, "Tab_FinMois"), Single())
        Dim Pointe = Enumerable.Range(1, 12).Max(Function(m) Donnes(m))
        Dim Charge = Mensuel(If(Variante = 4000, "QChauffage_m", "QMTA_m"))
        For m = 1 To 12
            Assert.True(Math.Abs(Reconstruits(m) - Donnes(m)) < 0.03 * Pointe, "Mois " & m & " : " & Reconstruits(m) & " reconstruits pour " & Donnes(m))
            ' Les besoins horaires du mois sont ramenés aux besoins donnés
            Dim Somme As Double = 0
            For Heure = CInt(FinMois(m - 1)) + 1 To CInt(FinMois(m))
                Assert.True(Horaires(Heure) >= 0)
                Somme += Horaires(Heure)
            Next
            If Reconstruits(m) > 0 Then Assert.True(Math.Abs(Somme - Donnes(m)) <= 0.001 * Donnes(m) + 0.01, "Mois " & m & " : " & Somme & " <> " & Donnes(m))
            ' La boucle porte les besoins et les pertes de son circuit (et l'ECS des MTA)
            Assert.True(Charge(m) >= 0.999 * Donnes(m), "Charge (" & m & ") : " & Charge(m) & " < " & Donnes(m))
        Next
        Dim Annuels = Enumerable.Range(1, 12).Sum(Function(m) CDbl(Donnes(m)))
        Assert.InRange(Enumerable.Range(1, 12).Sum(Function(m) CDbl(Reconstruits(m))), 0.98 * Annuels, 1.02 * Annuels)
        If Variante = 4000 Then Assert.InRange(Charge(13), Annuels, 1.1 * Annuels)

        ' Identification : une ligne par mois, puis les coefficients
        Dim Lignes = IO.File.ReadAllLines(FichierIdentification)
        Assert.Equal(17, Lignes.Length)
        Assert.StartsWith("Mois" & vbTab & "Besoins Chauffage", Lignes(0))
        For m = 1 To 12
            Dim Valeurs = Lignes(m).Split(ControlChars.Tab)
            Assert.Equal(CStr(m), Valeurs(0))
            Assert.Equal(Math.Floor(Donnes(m)), Lire(Valeurs(1)))
            Assert.Equal(Math.Floor(Reconstruits(m)), Lire(Valeurs(4)))
        Next
        Assert.Equal("", Lignes(13))
        Assert.Equal("Coefficient UA Identifié = " & Math.Floor(UA * 100) / 100, Lignes(14).TrimEnd(ControlChars.Tab))
        Assert.Equal("Coefficient Asol Identifié = " & Math.Floor(Asol * 100) / 100, Lignes(15).TrimEnd(ControlChars.Tab))
        Assert.Equal("Coefficient Aint Identifié = " & Math.Floor(Aint * 100) / 100, Lignes(16).TrimEnd(ControlChars.Tab))

        ' Charge horaire de la boucle en chaufferie : 8760 heures dont l'énergie fait celle de l'année
        Lignes = IO.File.ReadAllLines(FichierCharge)
        Assert.Equal(8762, Lignes.Length)
        Assert.Equal(If(Variante = 4000, "Boucle Chauffage en Chaufferie", "Boucle MTA Chaufferie"), Lignes(0))
        Assert.Equal("Heure" & vbTab & "Debit" & vbTab & "Tdep" & vbTab & "Tret", Lignes(1).TrimEnd(ControlChars.Tab))
        Dim Energie As Double = 0
        For Heure = 1 To 8760
            Dim Valeurs = Lignes(Heure + 1).Split(ControlChars.Tab)
            Assert.Equal(CStr(Heure), Valeurs(0))
            Energie += Lire(Valeurs(1)) * 1.16 * (Lire(Valeurs(2)) - Lire(Valeurs(3))) / 1000
        Next
        Assert.InRange(Energie, 0.99 * Charge(13), 1.01 * Charge(13))
    End Sub

    ' Calcul du projet livré tel quel (besoins mensuels), vérifications, puis Suite avant de fermer
    Private Shared Sub CalculerBesoinsMensuels(Variante As Integer, Suite As Action)
        DemarrerFenetre()
        Try
            Ouvrir(Variante)
            Assert.Equal(1, Fenetre.Projet.Installation.Chauffage_OptionCalcul)
            IO.File.Delete(FichierIdentification)
            IO.File.Delete(FichierCharge)
            Calculer()
            VerifierResultats(Variante)
            VerifierBesoinsMensuels(Variante)
            Suite()
        Finally
            FermerFenetre()
        End Try
    End Sub

    <Fact>
    Sub Calcul1000_BesoinsMensuels_BatimentIdentifiéBilansCohérents()
        CalculerBesoinsMensuels(1000,
            Sub()
                ' La PAC ne sert que le ballon tampon, la chaudière complète la boucle MTA
                Assert.Equal(0.0F, Mensuel("QPAC_Prioritaire_m")(13))
                Assert.True(Mensuel("QChaudiere_Total_m")(13) > 0 AndAlso Mensuel("QMTA_PAC_m")(13) > 0)
            End Sub)
    End Sub

    <Fact>
    Sub Calcul3000_BesoinsMensuels_BatimentIdentifiéBilansCohérents()
        CalculerBesoinsMensuels(3000,
            Sub()
                ' La PAC sert les deux ballons, la résistance du ballon prioritaire complète
                Assert.True(Mensuel("QPAC_Prechauffage_m")(13) > 0 AndAlso Mensuel("QPAC_Prioritaire_m")(13) > 0 AndAlso Mensuel("Qaux_m")(13) > 0)
            End Sub)
    End Sub

    <Fact>
    Sub Calcul4000_BesoinsMensuels_BatimentIdentifiéBilansCohérents()
        CalculerBesoinsMensuels(4000,
            Sub()
                ' La PAC sert le chauffage et l'ECS, chacun a sa résistance d'appoint
                Assert.True(Mensuel("QPAC_Prechauffage_m")(13) > 0 AndAlso Mensuel("QPAC_Prioritaire_m")(13) > 0)
                Assert.True(Mensuel("QauxChauffage_m")(13) > 0 AndAlso Mensuel("Qaux_m")(13) > 0)
            End Sub)
    End Sub

    ''' <summary>
    ''' Fichier de charge horaire (option 0) fait par le test, choisi par le bouton Change de
    ''' l'onglet chauffage après le choix de l'option : pour 1000 et 3000 la boucle MTA (chauffage
    ''' et ECS des modules, départ 55 °C, retour 40 °C), pour 4000 la boucle de chauffage (départ
    ''' 35 °C, retour 30 °C, débit nul hors chauffage). La charge mensuelle calculée est celle du
    ''' fichier et les bilans se tiennent.
    ''' </summary>
    <Fact>
    Sub CalculAvecFichierDeChargeHoraire_ChargeDuFichierServieBilansCohérents()
        DemarrerFenetre()
        Dim Fichiers As New List(Of String)
        Try
            For Each Variante In {1000, 3000, 4000}
                Ouvrir(Variante)
                Dim T2m = CType(Champ(Fenetre, "T2m"), Single())
                ' Dernière heure de chaque mois d'une année de 365 jours
                Dim FinMois = {0, 744, 1416, 2160, 2880, 3624, 4344, 5088, 5832, 6552, 7296, 8016, 8760}
                Dim MTA = Variante <> 4000
                Dim Nom = "ChargeTest" & Variante & ".txt"
                Dim Chemin = IO.Path.Combine(Dossier("BesoinsChauffage"), Nom)
                Fichiers.Add(Chemin)
                Dim Attendu(12) As Double
                Using Ecrivain As New IO.StreamWriter(Chemin, False)
                    Ecrivain.WriteLine("heure;debit;tret;tdep;commentaire")
                    Dim Mois = 1
                    For Heure = 1 To 8760
                        If Heure > FinMois(Mois) Then Mois += 1
                        ' Déperditions d'un bâtiment de 0,64 kW/K chauffé à 20 °C, apports 0,67 kW
                        Dim Puissance = Math.Max(0, 0.64 * (20 - T2m(Heure)) - 0.67)
                        Dim TDep, TRet, Debit As Double
                        If MTA Then
                            ' Plus l'ECS des modules, 2,8 kW en moyenne
                            Puissance += 2.8
                            TDep = 55
                            TRet = 40
                        ElseIf Puissance > 0 Then
                            TDep = 35
                            TRet = 30
                        Else
                            TDep = 20
                            TRet = 20
                        End If
                        Debit = Math.Round(If(TDep > TRet, Puissance / 1.16 / (TDep - TRet), 0), 5)
                        Attendu(Mois) += Debit * 1000 * 1.16 * (TDep - TRet) / 1000
                        Ecrivain.WriteLine(String.Format(CultureInfo.InvariantCulture, "{0};{1};{2};{3};test", Heure, Debit, TRet, TDep))
                    Next
                End Using

                ' Option 0 puis fichier, comme l'utilisateur
                OngletChauffage()
                Fenetre.RadioButtonChauffage_OptionCalcul0.Checked = True
                Assert.Equal(0, Fenetre.Projet.Installation.Chauffage_OptionCalcul)
                Assert.True(Fenetre.GroupBoxChauffage_OptionCalcul0.Enabled)
                ChoisirFichier(Fenetre.ButtonChangeChauffage_Charge, Fenetre.OpenFileDialogChauffageCharge, Nom)
                Assert.Equal(Nom, Fenetre.Projet.FichierChargeChauffage)
                Assert.EndsWith(Nom, Fenetre.LabelFichierChargeChauffage.Text)
                Calculer()

                ' La charge de la boucle est celle du fichier, mois par mois
                Dim Charge = Mensuel(If(MTA, "QMTA_m", "QChauffage_m"))
                ' (sommes des pas de temps en simple précision, à 0,5 % près)
                For m = 1 To 12
                    Assert.InRange(Charge(m), 0.995 * Attendu(m) - 0.1, 1.005 * Attendu(m) + 0.1)
                Next
                VerifierResultats(Variante)
            Next
        Finally
            FermerFenetre()
            For Each Chemin In Fichiers
                IO.File.Delete(Chemin)
            Next
        End Try
    End Sub

    ' Écrit les besoins de chauffage dans le dossier BesoinsChauffage et les fait choisir par le
    ' bouton Change de l'onglet chauffage
    Private Shared Sub ChoisirBesoins(Besoins As FichierBesoinsChauffage, Nom As String)
        Using Flux As New IO.StreamWriter(IO.Path.Combine(Dossier("BesoinsChauffage"), Nom), False)
            Dim Serialiseur As New Xml.Serialization.XmlSerializer(GetType(FichierBesoinsChauffage))
            Serialiseur.Serialize(Flux, Besoins)
        End Using
        OngletChauffage()
        ChoisirFichier(Fenetre.ButtonChangeChauffage_Besoins, Fenetre.OpenFileDialogChauffageBesoins, Nom)
        Assert.Equal(Nom, Fenetre.Projet.FichierBesoinsChauffage)
        Assert.Equal(CStr(Besoins.BCH_m(1)), CStr(Fenetre.DataGridBesoinsChauffage.Rows(0).Cells(1).Value))
    End Sub

    ''' <summary>
    ''' Besoins mensuels faits avec des coefficients connus (UA 0,55 kW/K, Asol 6 m², Aint 0,4 kW)
    ''' sur les degrés-heures et l'ensoleillement vertical du site : l'identification les retrouve
    ''' (par Gauss-Newton, Asol étant positif), pour le calcul avec MTA (1000) comme sans (4000), et
    ''' les besoins reconstruits retrouvent ceux de l'hiver. La consigne d'octobre, 19 °C, est
    ''' sous celle de novembre : chaque heure reçoit quand même ses besoins de ce calcul (aucune
    ''' valeur d'un calcul précédent ne reste), et les deux calculs donnent les mêmes températures
    ''' d'émetteur (plancher chauffant).
    ''' </summary>
    <Fact>
    Sub IdentificationDuBatiment_RetrouveLesCoefficientsDesBesoinsDonnés()
        Const UA As Double = 0.55, Asol As Double = 6, Aint As Double = 0.4
        Dim Nom = "BesoinsTestIdentification.xml"
        DemarrerFenetre()
        Try
            ' Degrés-heures et ensoleillement vertical de chaque mois, d'un premier calcul avec
            ' les consignes retenues
            Ouvrir(4000)
            Dim Besoins = Fenetre.FichierBesoinsChauffage
            Besoins.TIntCons_m(10) = 19
            ChoisirBesoins(Besoins, Nom)
            Calculer()
            Dim DegresHeures = Mensuel("DegresHeures_m")
            Dim GVertical = Mensuel("GVertical_m")
            Dim LongMois = CType(Champ(Fenetre, "Tab_LongMois"), Single())
            For m = 1 To 12
                Besoins.BCH_m(m) = CSng(Math.Max(0, UA * DegresHeures(m) - Asol * GVertical(m) - Aint * LongMois(m) * 24))
            Next
            Besoins.BCH_m(0) = Enumerable.Range(1, 12).Sum(Function(m) Besoins.BCH_m(m))
            Dim Donnes = CType(Besoins.BCH_m.Clone(), Single())
            Dim TDep1000 As Single() = Nothing

            For Each Variante In {1000, 4000}
                Ouvrir(Variante)
                ChoisirBesoins(Besoins, Nom)
                ' Valeurs d'un calcul précédent, que celui-ci doit toutes remplacer
                Dim Horaires = CType(Champ(Fenetre, "Chauffage_Besoins"), Single())
                For Heure = 1 To 8760
                    Horaires(Heure) = -1
                Next
                IO.File.Delete(FichierIdentification)
                Calculer()

                Assert.Equal(UA, CDbl(Champ(Fenetre, "Batiment_UA")), 3)
                Assert.Equal(Asol, CDbl(Champ(Fenetre, "Batiment_Asol")), 2)
                Assert.Equal(Aint, CDbl(Champ(Fenetre, "Batiment_Aint")), 2)
                ' Le modèle horaire, à consigne tenue et avec l'inertie du bâtiment, redonne les
                ' besoins des mois d'hiver
                Dim Reconstruits = Mensuel("BesoinsChauffageReconstruit_m")
                For Each m In {1, 2, 3, 11, 12}
                    Assert.InRange(Reconstruits(m), 0.97 * Donnes(m), 1.03 * Donnes(m))
                Next
                VerifierResultats(Variante)
                VerifierBesoinsMensuels(Variante)

                ' Même loi d'émetteur avec ou sans MTA, aux heures froides
                Dim TDep = CType(CType(Champ(Fenetre, "Chauffage_TDep"), Single()).Clone(), Single())
                If Variante = 1000 Then
                    TDep1000 = TDep
                Else
                    Dim T2m = CType(Champ(Fenetre, "T2m"), Single())
                    For Heure = 1 To 8760
                        If T2m(Heure) < 0 AndAlso Horaires(Heure) > 0 Then Assert.Equal(TDep1000(Heure), TDep(Heure))
                    Next
                End If
            Next
        Finally
            FermerFenetre()
            IO.File.Delete(IO.Path.Combine(Dossier("BesoinsChauffage"), Nom))
        End Try
    End Sub

End Class
