Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.IO.Directory

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    '=========================================================
    '     DECLARATION DES VARIABLES INTERNES EN LIEN AVEC LES FICHIERS
    '=========================================================

    '=========================================================
    '     DECLARATION DES VARIABLES LOCALES : PARAMETRES
    '=========================================================

    '=========================================================
    '     DECLARATION DES VARIABLES DANS UN MODULE SPECIFIQUE
    '=========================================================

    '=========================================================
    '     DECLARATION DES VARIABLES SELON 104_Regulation
    '=========================================================
    '---------------------------------------------------------
    '                 POUR LES VARIABLES DE SECURITE
    '---------------------------------------------------------

    '--------------------------------------------------
    '                 POUR LA PAC
    '--------------------------------------------------

    '=========================================================
    '     DECLARATION DES VARIABLES H, J ou M
    '=========================================================

    '--------------------------------------------------
    '                 APPORTS ECS
    '--------------------------------------------------


    ' Variables horaires
    '---------------------------------------------------
    '-----------------------------------------------------------------
    '-----------------------------------------------------------------
    '-----------------------------------------------------------------
    '-----------------------------------------------------------------
    '-----------------------------------------------------------------
    '------------------------------------------


    '------------------------------------------
    ' Variables mensuelles
    '------------------------------------------

    ' Variables mensuelles pour la partie ECS
    '------------------------------------------
    'Canalisation
    'Capteur
    '-------------------------------------------------
    '-------------------------------------------------
    'Pour le préchauffage

    '-------------------------------------------------
    ' Variables mensuelles pour QChaudiere
    '-------------------------------------------------
    '-------------------------------------------------
    'Variables mensuelles pour la piscine
    '-------------------------------------------------
    'Variables mensuelles pour la partie PAC
    '-------------------------------------------------
    'Variables mensuelles PAC

    ' Variables utilisées pour la création du rapport de simulation

    '=========================================================
    '       CALCUL DE L'ENERGIE SUPPLEMENTAIRE : VERSION DYNAMIQUE INTEGRANT LES COUPURES DIVERSES
    '           DATE DE CREATION : 14/06/24
    '           DATE DE MODIFICATION : 28/11/24
    '=========================================================
#Region "CALCUL DE L'ENERGIE SUPPLEMENTAIRE"
    Private Sub Calcul_SoloPAC_110()
        Initialisation_Energies() 'Mettre à zéro les variables mensuelles de MesEnergies (ancienne procédure ajoutée le 28 11 24)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'APPEL DES PARAMETRES : DEFINITION DU NOMBRE DE NOEUD DU BALLON
        DimensionMatrice = 16
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim IndexMois As Integer
        IndexMois = 1
        ' Initialiser les températures d'entrée et de sortie pour la première itération
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55

        'Initialiser le stock à 55°C
        For index = 1 To 16
            TBallon(index, 0) = 55
        Next
        '
        ' Ouvrir le fichier de rapport pour écrire les informations relatives au calcul
        ProgressBarCalcul.Value = 0
        ' Opening with False overwrites any earlier report. Later writes append.
        Using writer As New StreamWriter(FileNameRapport, False)
            MessageRapport = "Rapport de simulation"
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            writer.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            writer.WriteLine(MessageRapport)
            ' Option 0 uses a loop charge file. Any other value uses a needs file.
            If Projet.Installation.Piscine_OptionCalcul = 0 Then
                MessageRapport = "Fichier de charge de la piscine =" & FileNameChargePiscine
                writer.WriteLine(MessageRapport)
            Else
                MessageRapport = "Fichier des besoins de la piscine =" & FileNameBesoinsPiscine
                writer.WriteLine(MessageRapport)
            End If
        End Using

        ' Boucle principale pour chaque pas de temps
        For Me.IterPasDeTemps = 1 To Me.NbPasDeTemps

            ' Convertir l'itération de temps en heure
            MessageWarningTemporaire = ""
            ' Step number to hour, counted from 1. With PasDeTemps = 0.25, steps 1 to 3 give hour
            ' 1 and step 4 gives Floor(1.0) + 1 = 2.
            Heure = Floor(IterPasDeTemps * PasDeTemps) + 1
            ' Tab_FinMois holds the last hour of each month. The month advances by at most one per
            ' step.
            If Heure > Tab_FinMois(IndexMois) Then
                IndexMois = IndexMois + 1
                ' Month 12 gives 100, the end of the progress bar.
                ProgressBarCalcul.Value = (IndexMois / 12) * 100
                ProgressBarCalcul.Update()
            End If
            'Réinitialisation pour chaque pas de temps
            Dim debut As Integer 'Compteur des itérations de convergence sur le pas de temps
            debut = 1
            ' Regulation/ Systeme11
            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0
            '----------------------------------------------------------------------
            'Calcul de l'état du ballon de stockage en fin de pas de temps
            '---------------------------------------------------------------------

            'Calcul du stock sur la base des informations du pas de temps précédent
            'Le calcul du stock dépend du système ET de l'état des régulations sur le pas de temps suivants      
            '_________________________________________________________________________________________________________________
            'REGULATION POUR LE STOCKAGE SANS RESISTANCE ELECTRIQUE
            Regulation_Ballon_Appoint_Systeme10() 'REGULATION POUR LE STOCKAGE SANS RESISTANCE ELECTRIQUE
            Regulation_PAC_Systeme110()
            '_________________________________________________________________________________________________________________
            'Boucle locale pour effectuer la linéarisation entre heure H et H+1
            Dim ErreurConvergence As Single 'Erreur de convergence utilisée pour le test de convergence
            Dim DebitCondenseur As Single 'Débit côté condenseur de la PAC
            Do
                'simulation
                InitMatrice()
                Dim DebitPrechauffage As Single 'Débit condenseur vers le ballon de préchauffage
                Dim DebitEvaporateur As Single 'Débit côté évaporateur de la PAC
                Dim PPCPrio As Single
                Dim TconsChaudiere As Single
                Dim TEntreeCapteur As Single
                Dim TEntreeCondenseur As Single
                Dim TSortieCapteur As Single
                Dim TEntreeEvaporateur As Single
                Dim PAC_EauEvaporateurEchangeurReel As Single
                Dim PAC_EauCondenseurEchangeurReel As Single
                Dim Prechauff_PAC_Start As Single
                Dim DebitSoutirage As Single
                Dim QuantitePreChauffageMoinsStockPrioritaire As Single
                Dim DebitBouclage As Single
                Dim TRetourBouclage As Single
                Dim TECS_m As Single
                Dim QBouclageCharge As Single
                Dim Bilan_Gain_Capteur As Single
                Dim Bilan_PAC_Evap As Single
                Dim Bilan_PAC_Cond As Single
                Dim ErreurGain_Capteur As Single
                Dim ErreurPACEvap As Single
                Dim ErreurPACCond As Single


                'Calcul du débit primaire et secondaire 
                '------------------------------------------
                'Dans le cas où la PAC fonctionne
                'Debit Primaire avec la PAC pour le ballon ECS principal, le préchauffage et la piscine
                DebitPrechauffage = ON_Prechauffage * Me.PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                ' The ON_ values are 0/1 multipliers. Preheat and pool are never both 1, so the
                ' condenser flow is at most one nominal flow times NbPAC.
                DebitCondenseur = (ON_Prechauffage + ON_Piscine) * Me.PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                DebitEvaporateur = (ON_Prechauffage + ON_Piscine) * Me.PAC.DebitNomEvaporateur * Projet.Installation.NbPAC
                'Debit Primaire aux chaudières
                '   Cas prioritaire
                PPCPrio = ON_Chaudiere * Projet.Installation.StockPrioritaire_DebitChaudiere
                ' The boiler setpoint is 10 above the configured main-tank setpoint, e.g. 60 gives
                ' 70.
                TconsChaudiere = Projet.Installation.StockPrioritaire_TconsChaudiere + 10

                If debut = 1 Then
                    ' On the first pass of a step the inlets come from the previous step's final
                    ' values. Later passes read what the previous pass wrote into this step's
                    ' slot, and that is how the loop moves toward a stable state.
                    TEntreeCapteur = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TEntreeCondenseur = Tab_TInlet_Cond(IterPasDeTemps - 1)
                Else
                    TEntreeCapteur = Tab_TInlet_Coll(IterPasDeTemps)
                    TEntreeCondenseur = Tab_TInlet_Cond(IterPasDeTemps)
                End If

                BilanBoucleCapteur(DebitEvaporateur, TEntreeCapteur, TSortieCapteur, CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                TEntreeEvaporateur = TSortieCapteur

                BilanPAC(TEntreeEvaporateur, TEntreeCondenseur, DebitEvaporateur, DebitCondenseur,
                            PAC_EauEvaporateurEchangeurReel, PAC_EauCondenseurEchangeurReel, COP_Horaire, Pabs_Horaire, SecuritePAC)


                Call BilanDistributionECSAvecMitigeur(FichierBesoinsECS.TECS_m(IndexMois),
                                                       DebitSoutirage,
                                                       QuantitePreChauffageMoinsStockPrioritaire, DebitBouclage, TRetourBouclage,
                                                       QBouclage_Horaire, QRechauffeurBoucle_Horaire,
                                                       TECS_m)
                '___________________________________________________________________________
                'Méthodologie de convergence
                '   On effectue le bilan, on compare les débits et si il y en écart
                'on met à jour les points de bouclage EEPAC et ECPAC ainsi que EECIN et ECCIN



                Tab_TInlet_Coll(IterPasDeTemps) = PAC_EauEvaporateurEchangeurReel
                Tab_TOutlet_Coll(IterPasDeTemps) = TSortieCapteur
                Tab_TOutlet_Cond(IterPasDeTemps) = PAC_EauCondenseurEchangeurReel

                'Energie délivrée par la PAC
                QPAC_Condenseur_Horaire = DebitCondenseur * CpWat * (PAC_EauCondenseurEchangeurReel - TEntreeCondenseur) * PasDeTemps

                If (ON_Prechauffage = 1) Then
                    ' Start temperature for preheating: condenser outlet minus power over
                    ' exchanger coefficient. E.g. outlet 50, 2000 over one hour, coefficient 400
                    ' gives 50 - 5 = 45.
                    Prechauff_PAC_Start = PAC_EauCondenseurEchangeurReel - QPAC_Condenseur_Horaire / PasDeTemps / Me.InstallationCalcul.Piscine_PuissEchECS
                End If

                Matrice_Ballon_Systeme10(Prechauff_PAC_Start, QuantitePreChauffageMoinsStockPrioritaire, DebitSoutirage, DebitPrechauffage, TconsChaudiere, PPCPrio,
QPAC_Prechauffage_Horaire, QChaudiere_Horaire, Qaux_Horaire, QPuiseeBallon_Horaire, StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)


                If ON_Prechauffage = 1 Then
                    ' The new condenser inlet is node 1 of the tank plus the same temperature rise
                    ' derived from the energy given to preheating.
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps) + QPAC_Prechauffage_Horaire / PasDeTemps / Me.InstallationCalcul.Piscine_PuissEchECS
                End If

                If DebitCondenseur > 0 Then
                    If ON_Piscine = 1 Then
                        QBouclageCharge = Me.InstallationCalcul.Piscine_PuissEchPiscine * (TEntreeCondenseur - BouclePiscine_TRet(Heure)) * PasDeTemps
                        Tab_TInlet_Cond(IterPasDeTemps) = BouclePiscine_TRet(Heure) + QPAC_Condenseur_Horaire / PasDeTemps / Me.InstallationCalcul.Piscine_PuissEchPiscine
                    Else
                        QBouclageCharge = 0
                    End If
                End If

                ' The inlet is updated before the energies are recomputed, so both condenser
                ' energy and the balance use this pass's return temperature.
                TEntreeCondenseur = Tab_TInlet_Cond(IterPasDeTemps)

                'Energie délivrée par la PAC
                QPAC_Condenseur_Horaire = DebitCondenseur * CpWat * (PAC_EauCondenseurEchangeurReel - TEntreeCondenseur) * PasDeTemps
                QPAC_Evaporateur_Horaire = DebitEvaporateur * CpGly * (TEntreeEvaporateur - PAC_EauEvaporateurEchangeurReel) * PasDeTemps
                ' From here on Pabs_Horaire is an energy over the step, like the other balance
                ' terms.
                Pabs_Horaire = Pabs_Horaire * PasDeTemps


                ' Energy actually drawn at the mixed temperature TECS_m. The line below uses the
                ' monthly target temperature, so the two can differ.
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TECS_m - TEF_Horaire(Heure)) * PasDeTemps
                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (FichierBesoinsECS.TECS_m(IndexMois) - TEF_Horaire(Heure)) * PasDeTemps 'Besoin ECS


                ' ============Bilan Global==============================
                ' Terme de gain thermique du capteur
                Bilan_Gain_Capteur = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                ' Terme de EVAPr
                Bilan_PAC_Evap = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                ' Terme de Condenseur
                Bilan_PAC_Cond = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire - QBouclageCharge

                WAux_Horaire = PauxPAC
                ' Circulators count only when the condenser has flow. E.g. PauxPAC 20 with
                ' circulators 50 and 60, NbPAC 2 and a one-hour step gives (20 + 110) × 2 = 260.
                If (DebitCondenseur > 0) Then
                    WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                End If
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' A zero denominator counts as zero error, so a step where the collectors and heat
                ' pump are idle converges on the first pass.
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    ErreurGain_Capteur = Abs(Bilan_Gain_Capteur / Gain_Capteur_Horaire)
                Else
                    ErreurGain_Capteur = 0
                End If

                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    ErreurPACEvap = Abs(Bilan_PAC_Evap / QPAC_Evaporateur_Horaire)
                Else
                    ErreurPACEvap = 0
                End If

                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    ErreurPACCond = Abs(Bilan_PAC_Cond / QPAC_Condenseur_Horaire)
                Else
                    ErreurPACCond = 0
                End If

                ' Sum of three relative balance errors, e.g. 0.01 + 0.02 + 0 = 0.03. This sum is
                ' what is compared with ErreurMax, not a temperature.
                ErreurConvergence = ErreurGain_Capteur + ErreurPACEvap + ErreurPACCond

                ' The counter rises before the test, so the limit trips after the 100th pass.
                ' Setting the error just below ErreurMax ends the loop with the last pass's
                ' values, and the hour is written to the report and counted in PbConvergence.
                debut = debut + 1
                'Lancer la procédure de sortie en cas de problème de convergence sur le pas de temps
                If debut > 100 Then
                    Using writer As New StreamWriter(FileNameRapport, True) 'FileMode.Append
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & ErreurConvergence
                        writer.WriteLine(MessageRapport)
                        ErreurConvergence = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If
            Loop Until (ErreurConvergence < ErreurMax)


            '---------------------------------------------------------------------------------
            'Calcul de l'énergie nécessaire à la piscine sur le même pas de temps
            '---------------------------------------------------------------------------------

            QPiscine_Horaire = BouclePiscine_Debit(Heure) * 1000 * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) * CpWat * PasDeTemps

            '---------------------------------------------------------------------
            'Réduction des énergies de la PAC lorsque le besoin de la piscine est inférieur à l'énergie délivrée au condenseur
            Dim CoefficientMultiplication As Single
            CoefficientMultiplication = 1
            ' If the pool needs less than the condenser gave, every heat-pump-side term is scaled
            ' down. E.g. need 3000 against 4000 gives 0.75. Preheat, boiler and hot-water terms
            ' are not scaled.
            If QPAC_Condenseur_Horaire > 0 And QPiscine_Horaire < QPAC_Condenseur_Horaire And ON_Piscine = 1 Then
                CoefficientMultiplication = QPiscine_Horaire / QPAC_Condenseur_Horaire
                QPAC_Condenseur_Horaire = CoefficientMultiplication * QPAC_Condenseur_Horaire
                QPAC_Evaporateur_Horaire = CoefficientMultiplication * QPAC_Evaporateur_Horaire
                Pabs_Horaire = CoefficientMultiplication * Pabs_Horaire
                Gain_Capteur_Horaire = CoefficientMultiplication * Gain_Capteur_Horaire
                CanalisationAller_Bilan_Horaire = CoefficientMultiplication * CanalisationAller_Bilan_Horaire
                CanalisationRetour_Bilan_Horaire = CoefficientMultiplication * CanalisationRetour_Bilan_Horaire
                WAux_Horaire = CoefficientMultiplication * WAux_Horaire
            End If

            '---------------------------------------------------------------------

            'Transformer l'énergie horaire en énergie mensuelle
            ' Ajouter les valeurs horaires aux valeurs mensuelles
            Qaux_m(IndexMois) = Qaux_m(IndexMois) + Qaux_Horaire / 1000
            '---------------------------------------------------
            QPuiseeBallon_m(IndexMois) = QPuiseeBallon_m(IndexMois) + QPuiseeBallon_Horaire / 1000
            QECS_Puisage_m(IndexMois) = QECS_Puisage_m(IndexMois) + QECS_Puisage_Horaire / 1000
            BesoinsECS_m(IndexMois) = BesoinsECS_m(IndexMois) + BesoinsECS_Horaire / 1000
            '-----------------------------------------------------------------
            StockPrechauffage_Perte_m(IndexMois) = StockPrechauffage_Perte_m(IndexMois) + StockPrechauffage_Perte_Horaire / 1000
            StockPrioritaire_Perte_m(IndexMois) = StockPrioritaire_Perte_m(IndexMois) + StockPrioritaire_Perte_Horaire / 1000
            QPAC_Prechauffage_m(IndexMois) = QPAC_Prechauffage_m(IndexMois) + QPAC_Prechauffage_Horaire / 1000
            QPAC_Prioritaire_m(IndexMois) = QPAC_Prioritaire_m(IndexMois) + QPAC_Prioritaire_Horaire / 1000
            '-----------------------------------------------------------------
            CanalisationAller_Bilan_m(IndexMois) = CanalisationAller_Bilan_m(IndexMois) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(IndexMois) = CanalisationRetour_Bilan_m(IndexMois) + CanalisationRetour_Bilan_Horaire / 1000
            '-----------------------------------------------------------------
            Gain_Capteur_m(IndexMois) = Gain_Capteur_m(IndexMois) + Gain_Capteur_Horaire / 1000
            '-----------------------------------------------------------------
            QPAC_Condenseur_m(IndexMois) = QPAC_Condenseur_m(IndexMois) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(IndexMois) = QPAC_Evaporateur_m(IndexMois) + QPAC_Evaporateur_Horaire / 1000
            '-----------------------------------------------------------------
            Pabs_m(IndexMois) = Pabs_m(IndexMois) + Pabs_Horaire / 1000
            '-----------------------------------------------------------------

            '-----------------------------------------------------------------
            'Valeurs mensuelles pour le bouclage
            QBouclage_m(IndexMois) = QBouclage_m(IndexMois) + QBouclage_Horaire / 1000
            QRechauffeurBoucle_m(IndexMois) = QRechauffeurBoucle_m(IndexMois) + QRechauffeurBoucle_Horaire / 1000

            QChaudiere_ECS_m(IndexMois) = QChaudiere_ECS_m(IndexMois) + QChaudiere_Horaire / 1000


            ' The boiler covers the pool need minus the condenser energy not sent to preheating,
            ' counted only while the heat pump serves the pool: otherwise that difference is just
            ' the convergence residual. E.g. 3000 - (2500 - 0) adds 0.5 after division.
            QChaudiere_Piscine_m(IndexMois) = QChaudiere_Piscine_m(IndexMois) + (QPiscine_Horaire - ON_Piscine * (QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire)) / 1000
            ' This is assigned, not accumulated, so the total always equals the two running sums.
            QChaudiere_Total_m(IndexMois) = QChaudiere_ECS_m(IndexMois) + QChaudiere_Piscine_m(IndexMois)
            QPiscine_m(IndexMois) = QPiscine_m(IndexMois) + QPiscine_Horaire / 1000
            '-----------------------------------------------------------------
            WAux_m(IndexMois) = WAux_m(IndexMois) + WAux_Horaire
            ' Compressor hours count only with flow and no safety stop, weighted by the pool
            ' scaling factor.
            If DebitCondenseur > 0 And SecuritePAC = 0 Then
                NbHeureCompresseur_m(IndexMois) = NbHeureCompresseur_m(IndexMois) + CoefficientMultiplication * PasDeTemps
            End If
            '-----------------------------------------------------------------
            'Sécurité
            If MessageWarningTemporaire <> "" Then
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If
            ' Somme du temps dans chaque fonction
            If Securite_BT_Evap = 1 Then
                Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            End If
            If Securite_HT_Evap = 1 Then
                Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            End If
            If Securite_HT_Cond = 1 Then
                Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps
            End If
            '-----------------------------------------------------------------
            If CheckBox_Sauve.Checked Then
                SauveResultat(FileNameTempo, 14, IterPasDeTemps)
            End If
        Next
    End Sub
#End Region

#Region "Régulations"
    'Module dédiée aux régulations
    'Doit être appelé avant les autres modules (BilanPAC et Puissance supplémentaire ECS)
    'Détermine :

    '+++ Régulation ON/OFF 
    'Attention aux régulations implicites
    'ON_PAC_Prechauffage : Sur la base de la température du ballon de préchauffage (Variable TBallon)
    'ON_PAC_Prioritaire : Sur la base de la température du ballon prioritaire (Variable TEF)
    '+++ Catégorie entrée d'un bilan
    'Durée des sécurités
    'Sécurité sur les basses températures évaporateur (-20°C)
    'Sécurité sur les hautes températures évaporateur (+38°C)
    'Sécurité sur les hautes températures condenseur (+70°C)
    'Date de création : 14 janvier 2020
    'Date derniere modif : 26/04/2023
    Private Sub Regulation_PAC_Systeme110()

        Dim SeuilDegPrech As Single
        Dim Tcons_StockPrecharge As Single

        ' Hysteresis on node 4 of the previous step. With a setpoint of 45, preheating starts
        ' below 45 and stops above 50. Between 45 and 50 ON_Prechauffage keeps its previous state,
        ' because it is a field that persists across steps.
        SeuilDegPrech = 5

        'PARAMETRE
        Tcons_StockPrecharge = Projet.Installation.StockPrechauffage_Tcons


        'REGULATION Prechauffage
        '_____________________________________________________________________________
        'Régulation implicite en mode prioritaire
        'Au niveau ECS
        'Dès que l'ECS est prioritaire, la PAC est arrêtée, il convient donc de supprimer 
        'l'excès potentiel qui aurait pu être induit par une régulation trop "efficace". Pb 
        'identifié sur le stock de préchauffage. Je place donc ici la règle de régulation 
        'implicite  : dès que l'ECS est prioritaire, on arrête la PAC, donc pas besoin de rechauffage
        '_____________________________________________________________________________
        'Régulation par défaut
        ON_Prioritaire = 0
        'Régulation via les autres ballons
        If TBallon(4, IterPasDeTemps - 1) < Tcons_StockPrecharge Then ON_Prechauffage = 1
        If TBallon(4, IterPasDeTemps - 1) > (Tcons_StockPrecharge + SeuilDegPrech) Then ON_Prechauffage = 0

        'REGULATION Piscine
        If BouclePiscine_Debit(Heure) = 0 Or BouclePiscine_Debit(Heure) * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) = 0 Then ' C'est un pas de temps en sous ou sur chauffe
            ON_Piscine = 0
        Else
            ON_Piscine = 1
        End If
        ' The heat pump never serves both loads in one step. The pool wins when its return is
        ' colder than node 4, otherwise preheating wins. ON_Prechauffage cleared here stays
        ' cleared in the next step's hysteresis band.
        If ON_Prechauffage = 1 And ON_Piscine = 1 Then
            If BouclePiscine_TRet(Heure) < TBallon(4, IterPasDeTemps - 1) Then
                ON_Prechauffage = 0
            Else
                ON_Piscine = 0
            End If
        End If
    End Sub
#End Region
End Class
