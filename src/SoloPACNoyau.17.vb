' Runs two time-stepped heat pump simulations that share the form's fields. System 130 has a
' 16-layer preheat tank, hot-water draw-off and a pool loop; system 1000 has an 8-layer buffer
' tank feeding a medium-temperature loop (MTA) with boiler make-up. For each step, the regulation
' subs first set the ON_ flags from the previous step's tank temperatures, and those flags then
' stay fixed for the step. A Do loop then repeats the collector balance, the heat pump balance and
' the tank matrix solve until the summed relative energy residuals fall below ErreurMax or 100
' passes are reached. The step's energies are then added to the monthly arrays. The report file is
' overwritten at the start and appended to on each convergence failure.
Imports System.IO
Imports System.Math

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Variantes système 130"
    ''' <summary>
    ''' Simulates system 130: the heat pump condenser serves either tank preheating or the pool,
    ''' never both in one step, and the evaporator draws from the collector loop.
    ''' </summary>
    Private Sub Calcul_SoloPAC_130()

        Call Initialisation_Energies()
        ' Initialisations manuelles
        DimensionMatrice = 16
        Dim ChampMax As Single
        Dim DebitPrechCond As Single, DebitCond As Single, DebitEvap As Single, DebitCpEch As Single
        Dim EcartDebitColl As Single, EcartDebitPAC As Single, EcartDebitCond As Single
        Dim EcartDebitCollRel As Single, EcartDebitPACRel As Single, EcartDebitCondRel As Single
        Dim TBallonMoy_Horaire As Single, TEFInst_Horaire As Single, TInstantInst_Horaire As Single, TBallonInstantane_Horaire As Single
        Dim T13_Instant As Single, T15_Instant As Single, TECSInst_Horaire As Single
        Dim QPiscineCond_Horaire As Single

        Dim iMois As Integer = 1
        ' Index 0 of each per-step array holds the state before step 1, because the first
        ' convergence pass of a step reads index IterPasDeTemps - 1. The collector loop starts at
        ' the first weather value T2m(1), and the condenser side and T11 to T19 start at 55.
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55
        T11(0) = 55
        T12(0) = 55
        T13(0) = 55
        T14(0) = 55
        T15(0) = 55
        T16(0) = 55
        T17(0) = 55
        T18(0) = 55
        T19(0) = 55

        ' Initialisation des températures du ballon
        For iCouche As Integer = 1 To 16
            ' TBallon is indexed (layer, step); regulation reads layer 4 and the condenser return
            ' uses layer 1, both from the previous step.
            TBallon(iCouche, 0) = 55
        Next
        ProgressBarCalcul.Value = 0

        ' Opened with append = False, so a previous report is replaced; convergence warnings later
        ' reopen it with append = True.
        Using Rapport As New StreamWriter(FileNameRapport, False)
            MessageRapport = "Rapport de simulation"
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            Rapport.WriteLine(MessageRapport)
            ' Piscine_OptionCalcul 0 names the pool load file; any other value names the pool
            ' needs file.
            If Projet.Installation.Piscine_OptionCalcul = 0 Then
                MessageRapport = "Fichier de charge de la piscine =" & FileNameChargePiscine
                Rapport.WriteLine(MessageRapport)
            Else
                MessageRapport = "Fichier des besoins de la piscine =" & FileNameBesoinsPiscine
                Rapport.WriteLine(MessageRapport)
            End If
        End Using

        ' Boucle principale sur les pas de temps
        For IterPasDeTemps = 1 To NbPasDeTemps
            MessageWarningTemporaire = ""
            ' Hour index is 1-based and follows the step count: with PasDeTemps = 0.5, steps 1, 2
            ' and 3 give Floor(0.5)+1 = 1, Floor(1)+1 = 2 and Floor(1.5)+1 = 2.
            Heure = Floor(IterPasDeTemps * PasDeTemps) + 1
            ' Tab_FinMois gives the last hour of each month, and the month can advance by at most
            ' one per step; the progress bar shows the month fraction, e.g. month 3 gives 3/12*100
            ' = 25.
            If Heure > Tab_FinMois(iMois) Then
                iMois = iMois + 1
                ProgressBarCalcul.Value = iMois / 12 * 100
                ProgressBarCalcul.Update()
            End If

            ' Pass counter for this step's convergence loop; value 1 selects the previous step's
            ' temperatures as the starting guess.
            Dim CptDebitColl As Integer = 1

            ' Safety flags are cleared each step so that only trips raised during this step's
            ' passes are summed at the end.
            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0

            ' Régulation du système (chaudières d'appoint et PAC)
            Call Regulation_Ballon_Appoint_Systeme30()
            ' PAC regulation runs after the backup regulation and before the convergence loop, so
            ' ON_Prechauffage and ON_Piscine stay fixed during the iterations.
            Call Regulation_PAC_Systeme130()

            ' Boucle pour la convergence successive des températures du ballon et du tableau de débit capteur
            Do

                ' Initialisation de la matrice
                Call InitMatrice()

                ' Flows are ON flag times nominal flow times the number of heat pumps. Regulation
                ' never leaves both ON_Prechauffage and ON_Piscine at 1, so condenser and
                ' evaporator flows are either zero or exactly the nominal total.
                DebitPrechCond = ON_Prechauffage * Me.PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                DebitCond = (ON_Prechauffage + ON_Piscine) * Me.PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                DebitEvap = (ON_Prechauffage + ON_Piscine) * Me.PAC.DebitNomEvaporateur * Projet.Installation.NbPAC
                ' The boiler exchanger flow is the configured priority-tank flow when ON_Chaudiere
                ' is 1, and zero otherwise.
                DebitCpEch = ON_Chaudiere * Projet.Installation.StockPrioritaire_DebitChaudiere
                ' Passed to the tank matrix as the boiler-side temperature, 10 above the priority
                ' setpoint, e.g. 60 becomes 70.
                Dim TConsPrio As Single = Projet.Installation.StockPrioritaire_TconsChaudiere + 10
                Dim TInletColl As Single
                Dim TInletCond As Single

                ' Résolution du système par substitution successive
                If CptDebitColl = 1 Then
                    TInletColl = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TInletCond = Tab_TInlet_Cond(IterPasDeTemps - 1)
                Else
                    TInletColl = Tab_TInlet_Coll(IterPasDeTemps)
                    TInletCond = Tab_TInlet_Cond(IterPasDeTemps)
                End If

                ' Calcul du bilan capteur à partir de la température d'entrée capteur
                Dim TOutletColl As Single, TInletPAC As Single
                ' The collector outlet temperature and the collector and pipe energies come back
                ' through the arguments and feed the residuals below.
                Call BilanBoucleCapteur(DebitEvap, TInletColl, TOutletColl,
                                        CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                ' The collector outlet goes straight to the evaporator inlet, with no other
                ' element between them in the loop.
                TInletPAC = TOutletColl

                Dim TOutletCond As Single, TOutletEvap As Single
                ' Returns the evaporator and condenser outlet temperatures, the COP, the absorbed
                ' power and the safety flag for the current flows and inlets.
                Call BilanPAC(TInletPAC, TInletCond, DebitEvap, DebitCond, TOutletEvap, TOutletCond, COP_Horaire, Pabs_Horaire, SecuritePAC)

                ' Calcul de la puisée pour le préchauffage de l'ECS ou réchauffage d'appoint
                If Projet.Installation.VarianteBouclage = 0 Then
                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage0(Me.FichierBesoinsECS.TECS_m(iMois), TBallonMoy_Horaire, TEFInst_Horaire, TInstantInst_Horaire,
                               TBallonInstantane_Horaire, T13_Instant, T15_Instant, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire,
                                                                                                                                       TECSInst_Horaire)
                ElseIf Projet.Installation.VarianteBouclage = 1 Then
                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage1(Me.FichierBesoinsECS.TECS_m(iMois), TBallonMoy_Horaire, TEFInst_Horaire, TInstantInst_Horaire,
                               TBallonInstantane_Horaire, T13_Instant, T15_Instant, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire,
                                                                                                                                       TECSInst_Horaire)
                Else
                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage2(Me.FichierBesoinsECS.TECS_m(iMois), TBallonMoy_Horaire, TEFInst_Horaire, TInstantInst_Horaire,
                               TBallonInstantane_Horaire, T13_Instant, T15_Instant, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire,
                                                                                                                                       TECSInst_Horaire)
                End If

                ' Réinitalisation des températures d'entrée du capteur et de la pac
                Tab_TInlet_Coll(IterPasDeTemps) = TOutletEvap
                Tab_TOutlet_Coll(IterPasDeTemps) = TOutletColl
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutletCond

                ' Résolution de la matrice du ballon
                Dim TBasPAC As Single = TOutletCond
                Call Matrice_Ballon_Systeme30(TBasPAC, DebitPrechCond,
                                              TConsPrio, DebitCpEch, TEFInst_Horaire, TBallonMoy_Horaire, TBallonInstantane_Horaire,
                                              TInstantInst_Horaire,
                                            QPAC_Prechauffage_Horaire, QChaudiere_Horaire, QEchPrechauffage_Horaire,
                                              QEchPrioritaire_Horaire, QPuiseeBallon_Horaire, StockPrechauffage_Perte_Horaire,
                                              StockPrioritaire_Perte_Horaire)

                ' Each energy is flow × specific heat × temperature difference × step length; the
                ' condenser uses water Cp and the evaporator glycol Cp.
                QPAC_Condenseur_Horaire = DebitCond * CpWat * (TOutletCond - TInletCond) * PasDeTemps
                QPAC_Evaporateur_Horaire = DebitEvap * CpGly * (TInletPAC - TOutletEvap) * PasDeTemps
                Pabs_Horaire = Pabs_Horaire * PasDeTemps
                ' The draw-off energy uses the delivered temperature, while the needs use the
                ' monthly setpoint. Example with cold water at 10: delivering 50 against a 55
                ' setpoint gives 40/45 of the needs.
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSInst_Horaire - TEF_Horaire(Heure)) * PasDeTemps
                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (Me.FichierBesoinsECS.TECS_m(iMois) - TEF_Horaire(Heure)) * PasDeTemps

                ' Si le condenseur fonctionne et la piscine circule en même temps, calcul de la puissance prise par la piscine
                If DebitCond > 0 Then
                    If ON_Piscine = 1 Then
                        QPiscineCond_Horaire = Me.InstallationCalcul.Piscine_PuissEchPiscine * (TInletCond - BouclePiscine_TRet(Heure)) * PasDeTemps
                        Tab_TInlet_Cond(IterPasDeTemps) = BouclePiscine_TRet(Heure) + QPAC_Condenseur_Horaire / PasDeTemps / Me.InstallationCalcul.Piscine_PuissEchPiscine
                    Else
                        QPiscineCond_Horaire = 0
                        ' When preheating, the condenser inlet for the next pass is the bottom
                        ' tank layer just solved.
                        Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)
                    End If
                End If

                ' Calcul de l'écart évaporateur
                EcartDebitColl = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                EcartDebitPAC = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                EcartDebitCond = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire - QPiscineCond_Horaire
                ' Calcul de la consommation auxilliaires
                WAux_Horaire = PauxPAC
                If DebitCond > 0 Then WAux_Horaire = WAux_Horaire + Me.PAC.PCirculateurCondenseur + Me.PAC.PCirculateurEvaporateur
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' Calcul de l'erreur relative
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    EcartDebitCollRel = Abs(EcartDebitColl / Gain_Capteur_Horaire)
                Else
                    EcartDebitCollRel = 0
                End If
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    EcartDebitPACRel = Abs(EcartDebitPAC / QPAC_Evaporateur_Horaire)
                Else
                    EcartDebitPACRel = 0
                End If
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    EcartDebitCondRel = Abs(EcartDebitCond / QPAC_Condenseur_Horaire)
                Else
                    EcartDebitCondRel = 0
                End If
                ' The sum of the three relative residuals is the convergence test, e.g. 0.002 +
                ' 0.001 + 0.0005 = 0.0035 stops the loop if ErreurMax is 0.01.
                ChampMax = EcartDebitCollRel + EcartDebitPACRel + EcartDebitCondRel
                CptDebitColl = CptDebitColl + 1

                ' After 100 passes the step is logged and ChampMax is forced just below ErreurMax
                ' so that Loop Until exits; the last pass's values are kept and PbConvergence
                ' counts such steps.
                If CptDebitColl > 100 Then
                    Using Rapport As New StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & CStr(Heure) & "h : Erreur sur convergence = " & CStr(ChampMax)
                        Rapport.WriteLine(MessageRapport)
                        ChampMax = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If

            Loop Until ChampMax < ErreurMax

            ' Calcul des besoins du côté piscine pour vérification de la limitation de ceux-ci par la PAC
            QPiscine_Horaire = BouclePiscine_Debit(Heure) * 1000 * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) * CpWat * PasDeTemps
            ' PartACO scales all heat pump side energies when the pool takes less than the
            ' condenser produced, e.g. pool 30 against condenser 40 gives 0.75. It also weights
            ' the compressor hours below.
            Dim PartACO As Single = 1
            If QPAC_Condenseur_Horaire > 0 And QPiscine_Horaire < QPAC_Condenseur_Horaire And ON_Piscine = 1 Then
                PartACO = QPiscine_Horaire / QPAC_Condenseur_Horaire

                QPAC_Condenseur_Horaire = PartACO * QPAC_Condenseur_Horaire
                QPAC_Evaporateur_Horaire = PartACO * QPAC_Evaporateur_Horaire
                Pabs_Horaire = PartACO * Pabs_Horaire
                Gain_Capteur_Horaire = PartACO * Gain_Capteur_Horaire
                CanalisationAller_Bilan_Horaire = PartACO * CanalisationAller_Bilan_Horaire
                CanalisationRetour_Bilan_Horaire = PartACO * CanalisationRetour_Bilan_Horaire
                WAux_Horaire = PartACO * WAux_Horaire
            End If

            ' Mois en cours
            Qaux_m(iMois) = Qaux_m(iMois) + Qaux_Horaire / 1000
            QPuiseeBallon_m(iMois) = QPuiseeBallon_m(iMois) + QPuiseeBallon_Horaire / 1000
            QECS_Puisage_m(iMois) = QECS_Puisage_m(iMois) + QECS_Puisage_Horaire / 1000
            BesoinsECS_m(iMois) = BesoinsECS_m(iMois) + BesoinsECS_Horaire / 1000
            StockPrechauffage_Perte_m(iMois) = StockPrechauffage_Perte_m(iMois) + StockPrechauffage_Perte_Horaire / 1000
            StockPrioritaire_Perte_m(iMois) = StockPrioritaire_Perte_m(iMois) + StockPrioritaire_Perte_Horaire / 1000
            QPAC_Prechauffage_m(iMois) = QPAC_Prechauffage_m(iMois) + QPAC_Prechauffage_Horaire / 1000
            QPAC_Prioritaire_m(iMois) = QPAC_Prioritaire_m(iMois) + QPAC_Prioritaire_Horaire / 1000
            CanalisationAller_Bilan_m(iMois) = CanalisationAller_Bilan_m(iMois) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(iMois) = CanalisationRetour_Bilan_m(iMois) + CanalisationRetour_Bilan_Horaire / 1000
            Gain_Capteur_m(iMois) = Gain_Capteur_m(iMois) + Gain_Capteur_Horaire / 1000
            QPAC_Condenseur_m(iMois) = QPAC_Condenseur_m(iMois) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(iMois) = QPAC_Evaporateur_m(iMois) + QPAC_Evaporateur_Horaire / 1000
            Pabs_m(iMois) = Pabs_m(iMois) + Pabs_Horaire / 1000
            QBouclage_m(iMois) = QBouclage_m(iMois) + QBouclage_Horaire / 1000
            QRechauffeurBoucle_m(iMois) = QRechauffeurBoucle_m(iMois) + QRechauffeurBoucle_Horaire / 1000
            QChaudiere_ECS_m(iMois) = QChaudiere_ECS_m(iMois) + QChaudiere_Horaire / 1000
            ' The boiler's pool share is the pool demand minus the condenser heat that did not go
            ' to preheating, counted only while the heat pump serves the pool.
            QChaudiere_Piscine_m(iMois) = QChaudiere_Piscine_m(iMois) + (QPiscine_Horaire - ON_Piscine * (QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire)) / 1000
            ' The total is rebuilt each step from the two running monthly sums, not accumulated
            ' separately.
            QChaudiere_Total_m(iMois) = QChaudiere_ECS_m(iMois) + QChaudiere_Piscine_m(iMois)
            QPiscine_m(iMois) = QPiscine_m(iMois) + QPiscine_Horaire / 1000
            WAux_m(iMois) = WAux_m(iMois) + WAux_Horaire
            QPipeECSInstPrec_m(iMois) = QPipeECSInstPrec_m(iMois) + QPipeECSInstPrec_Horaire / 1000
            QPipeECSInstPrio_m(iMois) = QPipeECSInstPrio_m(iMois) + QPipeECSInstPrio_Horaire / 1000
            ' Exchanger totals exclude the instantaneous pipe energies, which are counted in their
            ' own arrays.
            QEchPrechauffage_m(iMois) = QEchPrechauffage_m(iMois) + QEchPrechauffage_Horaire / 1000 - QPipeECSInstPrec_Horaire / 1000
            QEchPrioritaire_m(iMois) = QEchPrioritaire_m(iMois) + QEchPrioritaire_Horaire / 1000 - QPipeECSInstPrio_Horaire / 1000

            ' Calcul du nombre d'heure de foncionnement du compresseur
            If DebitCond > 0 And SecuritePAC = 0 Then NbHeureCompresseur_m(iMois) = NbHeureCompresseur_m(iMois) + PartACO * PasDeTemps

            'Gestion des formats anciennement paramétrés incompatibles avec les nouveaux calculs
            If MessageWarningTemporaire <> "" Then
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

            ' Time spent in each safety state is summed over the whole run, not per month.
            If Securite_BT_Evap = 1 Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If Securite_HT_Evap = 1 Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If Securite_HT_Cond = 1 Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            ' Per-step results are written only while the save checkbox is ticked.
            If Me.CheckBox_Sauve.Checked = True Then
                Call SauveResultat(FileNameTempo, 14, IterPasDeTemps)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Hysteresis on layer 4 of the previous step: preheating switches on below the setpoint and
    ''' off above setpoint + 5. Between the two limits, ON_Prechauffage keeps its previous state.
    ''' Example with a setpoint of 45: 44 switches it on, 49 leaves it unchanged, 51 switches it
    ''' off.
    ''' </summary>
    Private Sub Regulation_PAC_Systeme130()
        Dim DiffTempBallonON As Single = 5
        Dim TempBallonCons_PAC As Single = Projet.Installation.StockPrechauffage_Tcons

        ' The priority tank is never served by the heat pump in this system.
        ON_Prioritaire = 0

        If TBallon(4, IterPasDeTemps - 1) < TempBallonCons_PAC Then ON_Prechauffage = 1
        If TBallon(4, IterPasDeTemps - 1) > TempBallonCons_PAC + DiffTempBallonON Then ON_Prechauffage = 0

        ' The pool asks for heat only when its loop has flow and its departure and return
        ' temperatures differ.
        If BouclePiscine_Debit(Heure) = 0 Or BouclePiscine_Debit(Heure) * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) = 0 Then
            ON_Piscine = 0
        Else
            ON_Piscine = 1
        End If

        'Condition piscine prioritaire
        If ON_Prechauffage = 1 And ON_Piscine = 1 Then
            If BouclePiscine_TRet(Heure) < TBallon(4, IterPasDeTemps - 1) Then 'Si la piscine demande plus de puissance que le préchauffage pour la même température d'eau alors priorité à la piscine
                ON_Prechauffage = 0
            Else
                ON_Piscine = 0 'Sinon, priorité au préchauffage
            End If
        End If

    End Sub

#End Region

#Region "Variantes Systeme1000"
    ''' <summary>
    ''' Simulates system 1000: the heat pump heats the buffer tank, the MTA loop draws from the top
    ''' layer, and the boiler covers the rest of the loop demand. It has no hot-water or pool
    ''' branch.
    ''' </summary>
    Private Sub Calcul_SoloPAC_1000()

        Call Initialisation_Energies()
        ' Initialisations manuelles
        DimensionMatrice = 8
        Dim ChampMax As Single
        Dim DebitPrechCond As Single, DebitCond As Single, DebitEvap As Single
        Dim EcartDebitColl As Single, EcartDebitPAC As Single, EcartDebitCond As Single
        Dim EcartDebitCollRel As Single, EcartDebitPACRel As Single, EcartDebitCondRel As Single

        Dim iMois As Integer = 1
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55

        ' Initialisation des températures du ballon
        For iCouche As Integer = 1 To 8
            TBallon(iCouche, 0) = 55
        Next
        ProgressBarCalcul.Value = 0

        Using Rapport As New StreamWriter(FileNameRapport, False)
            MessageRapport = "Rapport de simulation"
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            Rapport.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            Rapport.WriteLine(MessageRapport)
        End Using

        ' Boucle principale sur les pas de temps
        For IterPasDeTemps = 1 To NbPasDeTemps
            MessageWarningTemporaire = ""
            Heure = Floor(IterPasDeTemps * PasDeTemps) + 1
            If Heure > Tab_FinMois(iMois) Then
                iMois = iMois + 1
                ProgressBarCalcul.Value = iMois / 12 * 100
                ProgressBarCalcul.Update()
            End If

            Dim CptDebitColl As Integer = 1

            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0

            ' Régulation du système (chaudières d'appoint et PAC)
            Call Regulation_PAC_Systeme1000()
            Call Regulation_BoucleMTA_Systeme1000()

            ' Boucle pour la convergence successive des températures du ballon et du tableau de débit capteur
            Do

                ' Initialisation de la matrice
                Call InitMatrice()

                DebitPrechCond = ON_Prechauffage * Me.PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                ' The condenser serves only the tank here, so its flow equals the preheat flow.
                DebitCond = DebitPrechCond
                DebitEvap = ON_Prechauffage * Me.PAC.DebitNomEvaporateur * Projet.Installation.NbPAC
                Dim TInletColl As Single, TBas1Ballon As Single

                ' Résolution du système par substitution successive
                If CptDebitColl = 1 Then
                    TInletColl = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TBas1Ballon = TBallon(1, IterPasDeTemps - 1)
                Else
                    TInletColl = Tab_TInlet_Coll(IterPasDeTemps)
                    TBas1Ballon = TBallon(1, IterPasDeTemps)
                End If

                ' Calcul du bilan capteur à partir de la température d'entrée capteur
                Dim TOutletColl As Single, TInletPAC As Single
                Call BilanBoucleCapteur(DebitEvap, TInletColl, TOutletColl,
                                        CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                TInletPAC = TOutletColl

                Dim TOutletCond As Single, TOutletEvap As Single
                ' The condenser inlet is the bottom tank layer, read directly instead of from
                ' Tab_TInlet_Cond.
                Call BilanPAC(TInletPAC, TBas1Ballon, DebitEvap, DebitCond, TOutletEvap, TOutletCond, COP_Horaire, Pabs_Horaire, SecuritePAC)

                ' Calcul de la boucle MTA
                Dim BoucleMTA_TRet_iter As Single
                Dim DebitMTA_Utile As Single
                ' If the top layer is hotter than the loop departure, only enough flow is drawn to
                ' meet the loop power at the top-layer temperature. Example: flow 1, departure 50,
                ' return 30 and top 60 give 1 × 20 / 30 = 0.667. Otherwise the full loop flow is
                ' drawn.
                If ON_PrechauffagePAC = 1 Then
                    If TBallon(8, IterPasDeTemps - 1) > BoucleMTA_TDep(Heure) Then
                        DebitMTA_Utile = BoucleMTA_Debit(Heure) * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) / (TBallon(8, IterPasDeTemps - 1) - BoucleMTA_TRet(Heure))
                        BoucleMTA_TRet_iter = BoucleMTA_TRet(Heure)
                    Else
                        DebitMTA_Utile = BoucleMTA_Debit(Heure)
                        BoucleMTA_TRet_iter = BoucleMTA_TRet(Heure)
                    End If
                Else
                    BoucleMTA_TRet_iter = BoucleMTA_TRet(Heure)
                    DebitMTA_Utile = 0
                End If
                DebitMTA_Utile = DebitMTA_Utile

                ' Réinitalisation des températures d'entrée du capteur et de la pac
                Tab_TInlet_Coll(IterPasDeTemps) = TOutletEvap
                Tab_TOutlet_Coll(IterPasDeTemps) = TOutletColl
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutletCond

                ' Résolution de la matrice du ballon
                Dim TBasPAC As Single = TOutletCond
                Call Matrice_Ballon_Systeme1000(TBasPAC, DebitPrechCond,
                                                BoucleMTA_TRet_iter, DebitMTA_Utile,
                                                QPAC_Prechauffage_Horaire, QPuiseeBallon_Horaire, StockPrechauffage_Perte_Horaire)
                ' Stored for the step; the convergence loop of this variant reads the condenser
                ' inlet from TBallon(1, …) instead.
                Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)

                ' Calcul du bilan condenseur/évaporateur en tenant compte du pas de temps
                QPAC_Condenseur_Horaire = DebitPrechCond * CpWat * (TOutletCond - TBas1Ballon) * PasDeTemps
                QPAC_Evaporateur_Horaire = DebitEvap * CpGly * (TInletPAC - TOutletEvap) * PasDeTemps
                Pabs_Horaire = Pabs_Horaire * PasDeTemps

                ' Calcul de la boucle MTA
                If ON_PrechauffagePAC = 1 Then
                    ' The heat pump share of the loop is the useful flow × (this step's top layer
                    ' − return). With the example above it equals the full loop demand, so the
                    ' boiler gets QMTA − QMTA_PAC = 0.
                    QMTA_PAC_Horaire = DebitMTA_Utile * CpWat * (TBallon(8, IterPasDeTemps) - BoucleMTA_TRet(Heure)) * PasDeTemps
                Else
                    QMTA_PAC_Horaire = 0
                End If
                QMTA_Horaire = BoucleMTA_Debit(Heure) * CpWat * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) * PasDeTemps
                QChaudiere_Horaire = QMTA_Horaire - QMTA_PAC_Horaire

                ' Calcul de l'écart évaporateur
                EcartDebitColl = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                EcartDebitPAC = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                ' The condenser residual compares against preheating only, since that is its
                ' single consumer.
                EcartDebitCond = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire

                ' Calcul de la consommation auxilliaires
                WAux_Horaire = PauxPAC
                If DebitCond > 0 Then WAux_Horaire = WAux_Horaire + Me.PAC.PCirculateurCondenseur + Me.PAC.PCirculateurEvaporateur
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' Calcul de l'erreur relative
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    EcartDebitCollRel = Abs(EcartDebitColl / Gain_Capteur_Horaire)
                Else
                    EcartDebitCollRel = 0
                End If
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    EcartDebitPACRel = Abs(EcartDebitPAC / QPAC_Evaporateur_Horaire)
                Else
                    EcartDebitPACRel = 0
                End If
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    EcartDebitCondRel = Abs(EcartDebitCond / QPAC_Condenseur_Horaire)
                Else
                    EcartDebitCondRel = 0
                End If
                ChampMax = EcartDebitCollRel + EcartDebitPACRel + EcartDebitCondRel
                CptDebitColl = CptDebitColl + 1

                If CptDebitColl > 100 Then
                    Using Rapport As New StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & CStr(Heure) & "h : Erreur sur convergence = " & CStr(ChampMax)
                        Rapport.WriteLine(MessageRapport)
                        ChampMax = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If

            Loop Until ChampMax < ErreurMax

            ' Mois en cours
            QPuiseeBallon_m(iMois) = QPuiseeBallon_m(iMois) + QPuiseeBallon_Horaire / 1000
            StockPrechauffage_Perte_m(iMois) = StockPrechauffage_Perte_m(iMois) + StockPrechauffage_Perte_Horaire / 1000
            QPAC_Prechauffage_m(iMois) = QPAC_Prechauffage_m(iMois) + QPAC_Prechauffage_Horaire / 1000
            CanalisationAller_Bilan_m(iMois) = CanalisationAller_Bilan_m(iMois) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(iMois) = CanalisationRetour_Bilan_m(iMois) + CanalisationRetour_Bilan_Horaire / 1000
            Gain_Capteur_m(iMois) = Gain_Capteur_m(iMois) + Gain_Capteur_Horaire / 1000
            QPAC_Condenseur_m(iMois) = QPAC_Condenseur_m(iMois) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(iMois) = QPAC_Evaporateur_m(iMois) + QPAC_Evaporateur_Horaire / 1000
            Pabs_m(iMois) = Pabs_m(iMois) + Pabs_Horaire / 1000
            ' The boiler total is accumulated directly here, because there is no separate
            ' hot-water or pool split.
            QChaudiere_Total_m(iMois) = QChaudiere_Total_m(iMois) + QChaudiere_Horaire / 1000

            QMTA_PAC_m(iMois) = QMTA_PAC_m(iMois) + QMTA_PAC_Horaire / 1000
            QMTA_m(iMois) = QMTA_m(iMois) + QMTA_Horaire / 1000
            ' BoucleMTA_m receives the same loop energy as QMTA_m.
            BoucleMTA_m(iMois) = BoucleMTA_m(iMois) + QMTA_Horaire / 1000
            WAux_m(iMois) = WAux_m(iMois) + WAux_Horaire

            ' Calcul du nombre d'heure de foncionnement du compresseur
            If DebitCond > 0 And SecuritePAC = 0 Then NbHeureCompresseur_m(iMois) = NbHeureCompresseur_m(iMois) + PasDeTemps

            'Gestion des formats anciennement paramétrés incompatibles avec les nouveaux calculs
            If MessageWarningTemporaire <> "" Then
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

            If Securite_BT_Evap = 1 Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If Securite_HT_Evap = 1 Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If Securite_HT_Cond = 1 Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            If Me.CheckBox_Sauve.Checked = True Then
                Call SauveResultat(FileNameTempo, 14, IterPasDeTemps)
            End If

        Next

    End Sub

    Private Sub Regulation_PAC_Systeme1000()

        Dim DiffTempBallonON As Single = 5

        ' Same hysteresis as system 130 on layer 4, with the buffer tank setpoint: on below it,
        ' off above it + 5, unchanged in between.
        If TBallon(4, IterPasDeTemps - 1) < Projet.Installation.Chauffage_TconsBallonTampon Then ON_Prechauffage = 1
        If TBallon(4, IterPasDeTemps - 1) > Projet.Installation.Chauffage_TconsBallonTampon + DiffTempBallonON Then ON_Prechauffage = 0

    End Sub

    Private Sub Regulation_BoucleMTA_Systeme1000()

        Dim DiffTempRet As Single = 2

        ' The flag is cleared on every call, so a layer 7 temperature between the return and the
        ' return + 2 leaves it at 0. For example, with a return of 30, layer 7 must exceed 32 to
        ' set it to 1.
        ON_PrechauffagePAC = 0
        If TBallon(7, IterPasDeTemps - 1) < BoucleMTA_TRet(Heure) Then ON_PrechauffagePAC = 0
        If TBallon(7, IterPasDeTemps - 1) > BoucleMTA_TRet(Heure) + DiffTempRet Then ON_PrechauffagePAC = 1

    End Sub

#End Region

End Class
