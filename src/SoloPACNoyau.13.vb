' Runs a step-by-step simulation of a two-tank hot-water system and sums its energies by month.
' The collector loop feeds a heat-pump evaporator, the condenser heats a preheat tank, and a
' boiler backs up a priority tank. Calcul_SoloPAC_30 walks the time steps. In each step it sets
' the boiler and heat-pump on/off flags from the previous step's tank temperatures, then repeats
' the collector, heat-pump, hot-water-loop and tank balances until their relative energy
' mismatches fall under ErreurMax. Matrice_Ballon_Systeme30 models each tank as 8 stacked nodes in
' one 16-row tridiagonal system and re-solves it with strong mixing until no temperature inversion
' remains. All parts share class fields such as TBallon, the Tab_ arrays, the _Horaire results and
' IterPasDeTemps, so the controls must run before the iteration and the tank solve after the
' heat-pump and loop balances.
Imports System.IO
Imports System.Math
Imports System.IO.Compression
Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form
#Region "Variante du bouclage 2"

    ''' <summary>
    ''' Fills the step-0 state, writes the report header, then for each time step fixes the control
    ''' flags and iterates the balances before adding the step's energies to the month totals. Each
    ''' step writes its results at index IterPasDeTemps and reads index IterPasDeTemps - 1 as the
    ''' previous state, which is why index 0 is filled first.
    ''' </summary>
    Private Sub Calcul_SoloPAC_30()
        Initialisation_Energies()
        ' The tank solver works on 16 unknowns: nodes 1 to 8 of the preheat tank and nodes 9 to 16
        ' of the priority tank.
        DimensionMatrice = 16
        Dim cpt_mois As Integer = 1
        ' Step-0 state: the collector loop starts at the first ambient value T2m(1), and every
        ' tank node and condenser temperature starts at 55, so the first step's controls and
        ' balances have a previous value to read.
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
        Dim i As Integer
        For i = 1 To 16
            TBallon(i, 0) = 55
        Next i

        'Ici calcul systeme pour chaque pas de temps

        Dim TINBoucleBallonPrec As Single
        Dim DebBoucleBallonPrec As Single
        Dim TINBoucleBallonPrio As Single
        Dim DebBoucleBallonPrio As Single
        Dim TFlowCondenseurPAC As Single
        Dim MassFlowCondenseurPAC_Prechauffage As Single
        Dim TFlowEvaporateurPAC_Prechauffage As Single
        Dim MassFlowChaudiere As Single
        Dim TOutCapteur As Single
        Dim TOutEvap As Single
        Dim TInEvap As Single
        Dim TOutCond As Single
        Dim TInCond As Single
        Dim TInBallon As Single
        Dim TOutBoucleStockPrio As Single
        Dim TOutBallon As Single
        Dim TOutBoucleECSInstPrec As Single
        Dim ErreurConvergence As Single

        ProgressBarCalcul.Value = 0

        ' Opened with append set to False, so each run overwrites the report; convergence problems
        ' are later appended to the same file.
        Using writer As New IO.StreamWriter(FileNameRapport, False)
            'Ecriture dans le rapporrt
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
        End Using

        For IterPasDeTemps = 1 To NbPasDeTemps
            MessageWarningTemporaire = ""
            ' Hour index for the hourly tables. For example, with PasDeTemps = 0.5, steps 1 and 2
            ' give floor(0.5)+1 = 1 and floor(1.0)+1 = 2.
            Heure = CInt(Floor(IterPasDeTemps * PasDeTemps)) + 1

            ' The month moves on once the hour passes that month's last hour, and it can advance
            ' by at most one month per step. The progress value is the month's share of the year,
            ' e.g. month 2 gives CInt(16.67) = 17.
            If Heure > Tab_FinMois(cpt_mois) Then

                cpt_mois = cpt_mois + 1
                ProgressBarCalcul.Value = CInt(cpt_mois / 12 * 100)
                ProgressBarCalcul.Update()
            End If
            ' Pass counter for the convergence loop, reset each step. Pass 1 reads the previous
            ' step's results; later passes read the current-step values stored by the pass before.
            Dim itermatrice As Integer = 1

            ' Safety flags are cleared each step, so the durations summed after the loop count
            ' only the steps where a balance routine raised them.
            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0
            'On appelle la fonction Regulation_Ballon_Appoint avant de lancer la résolution itérative 
            Regulation_Ballon_Appoint_Systeme30()
            ' Both controls run once per step, before the loop, so the on/off flags stay fixed
            ' while the balances iterate.
            Regulation_PAC_Systeme30()
            Do
                InitMatrice() 'Init matrice à zéro
                ' Zero while ON_Prechauffage is 0, otherwise the nominal condenser flow times the
                ' number of heat pumps.
                MassFlowCondenseurPAC_Prechauffage = ON_Prechauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                ' The evaporator flow follows the same rule as the condenser flow: it is zero
                ' whenever ON_Prechauffage is 0.
                TFlowEvaporateurPAC_Prechauffage = ON_Prechauffage * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC

                ' Boiler flow is the configured value when ON_Chaudiere is 1 and zero otherwise.
                ' Its supply temperature is 10 above the priority-tank setpoint, e.g. a setpoint
                ' of 60 sends 70 into node 13.
                MassFlowChaudiere = ON_Chaudiere * Projet.Installation.StockPrioritaire_DebitChaudiere
                Dim Tcons_Chaudiere As Single = Projet.Installation.StockPrioritaire_TconsChaudiere + 10 'DT=10°C

                ' The first pass has no current-step values yet, so it starts from the previous
                ' step's collector inlet and bottom preheat node. Later passes use what the
                ' previous pass stored at index IterPasDeTemps.
                If itermatrice = 1 Then
                    TInEvap = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TInBallon = TBallon(1, IterPasDeTemps - 1)
                Else
                    TInEvap = Tab_TInlet_Coll(IterPasDeTemps)
                    TInBallon = TBallon(1, IterPasDeTemps)
                End If
                ' Collector loop balance: from the evaporator flow and the collector inlet it
                ' returns the outlet temperature, plus the pipe and collector energies used in the
                ' collector check below.
                BilanBoucleCapteur(TFlowEvaporateurPAC_Prechauffage, TInEvap, TOutCapteur, CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                ' The collector outlet is the evaporator supply.
                TOutEvap = TOutCapteur

                ' Heat-pump balance with the bottom preheat node as condenser inlet. It returns
                ' the temperature stored below as the next collector inlet, along with the
                ' condenser outlet, COP, absorbed power and the safety flag.
                BilanPAC(TOutEvap, TInBallon, TFlowEvaporateurPAC_Prechauffage, MassFlowCondenseurPAC_Prechauffage, TInCond, TOutCond, COP_Horaire, Pabs_Horaire, SecuritePAC)

                ' Picks the hot-water loop routine by VarianteBouclage: values 0 and 1 each have
                ' their own routine, and any other value uses variant 2. Each routine returns the
                ' flow and inlet temperature of the loop through each tank, the loop outlet
                ' temperatures, and the pipe and loop energies.
                If Projet.Installation.VarianteBouclage = 0 Then

                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage0(FichierBesoinsECS.TECS_m(cpt_mois), DebBoucleBallonPrec, TINBoucleBallonPrec, DebBoucleBallonPrio, TINBoucleBallonPrio, TOutBoucleECSInstPrec, TOutBallon, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire, TOutBoucleStockPrio)
                ElseIf Projet.Installation.VarianteBouclage = 1 Then
                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage1(FichierBesoinsECS.TECS_m(cpt_mois), DebBoucleBallonPrec, TINBoucleBallonPrec, DebBoucleBallonPrio, TINBoucleBallonPrio, TOutBoucleECSInstPrec, TOutBallon, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire, TOutBoucleStockPrio)
                Else
                    Call BilanProductionECSInstantane_ECS3_VarianteBouclage2(FichierBesoinsECS.TECS_m(cpt_mois), DebBoucleBallonPrec, TINBoucleBallonPrec, DebBoucleBallonPrio, TINBoucleBallonPrio, TOutBoucleECSInstPrec, TOutBallon, QPipeECSInstPrec_Horaire, QPipeECSInstPrio_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire, TOutBoucleStockPrio)
                End If

                'Attention à la position
                Tab_TInlet_Coll(IterPasDeTemps) = TInCond
                ' These per-step arrays feed the next pass through index IterPasDeTemps and the
                ' next step through index IterPasDeTemps - 1.
                Tab_TOutlet_Coll(IterPasDeTemps) = TOutCapteur
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutCond

                ' The condenser outlet is injected at node 4 of the preheat tank in the tank
                ' solve.
                TFlowCondenseurPAC = TOutCond 'c'est ce variable qui rentre dans le ballon pour le chauffer

                ' Solves both tanks for this step with the flows just computed, writing
                ' TBallon(1..16, IterPasDeTemps) and the step's tank energies and losses.
                Matrice_Ballon_Systeme30(TFlowCondenseurPAC, MassFlowCondenseurPAC_Prechauffage, Tcons_Chaudiere, MassFlowChaudiere, TINBoucleBallonPrec, DebBoucleBallonPrec, TINBoucleBallonPrio, DebBoucleBallonPrio, QPAC_Prechauffage_Horaire, QChaudiere_Horaire, QEchPrechauffage_Horaire, QEchPrioritaire_Horaire, QPuiseeBallon_Horaire, StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)

                ' The condenser inlet is recorded as the bottom preheat node after the solve, the
                ' same node the next pass reads as TInBallon.
                Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)

                'Calcul des apports et pertes sur le pas de temps
                QPAC_Condenseur_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TOutCond - TInBallon) * PasDeTemps
                ' Step energies are flow × heat capacity × temperature difference × PasDeTemps,
                ' with the glycol heat capacity CpGly on the evaporator side. Pabs_Horaire is
                ' scaled by PasDeTemps in the same way.
                QPAC_Evaporateur_Horaire = TFlowEvaporateurPAC_Prechauffage * CpGly * (TOutEvap - TInCond) * PasDeTemps
                Pabs_Horaire = Pabs_Horaire * PasDeTemps
                ' Delivered hot water is measured at the loop outlet temperature, while the need
                ' uses the month's target hot-water temperature; both are taken against the hour's
                ' cold-water temperature.
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TOutBoucleStockPrio - TEF_Horaire(Heure)) * PasDeTemps
                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (FichierBesoinsECS.TECS_m(cpt_mois) - TEF_Horaire(Heure)) * PasDeTemps

                'vérification du bilan coté capteur
                Dim BilanCapteur As Single = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                ' Three residuals, each meant to tend to zero. The first is collector gain plus
                ' pipe terms minus evaporator energy. The second is the heat-pump balance:
                ' evaporator plus absorbed minus condenser. The third is condenser energy minus
                ' what the tanks received.
                Dim BilanEnergiePAC As Single
                BilanEnergiePAC = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                Dim BilanCondenseurPAC As Single = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire

                ' Auxiliary energy is PauxPAC, plus both circulators only while the condenser flow
                ' is on, scaled by the number of heat pumps and the step length.
                WAux_Horaire = PauxPAC
                If MassFlowCondenseurPAC_Prechauffage > 0 Then
                    WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                End If
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' Each residual is divided by its own reference energy, and a zero reference gives
                ' zero error so that idle components do not block convergence. For example, a gain
                ' of 1000 with a residual of 30 gives 0.03.
                Dim erreurCapteur As Single
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    erreurCapteur = Abs(BilanCapteur / Gain_Capteur_Horaire)
                Else
                    erreurCapteur = 0
                End If

                Dim erreurPAC As Single
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    erreurPAC = Abs(BilanEnergiePAC / QPAC_Evaporateur_Horaire)
                Else
                    erreurPAC = 0
                End If

                Dim erreurCondenseur As Single
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    erreurCondenseur = Abs(BilanCondenseurPAC / QPAC_Condenseur_Horaire)
                Else
                    erreurCondenseur = 0
                End If
                ' The loop stops once the sum of the three relative errors falls below ErreurMax.
                ErreurConvergence = erreurCapteur + erreurPAC + erreurCondenseur

                ' After the 100th pass the mismatch is logged, the error is forced just under
                ' ErreurMax to leave the loop, and PbConvergence counts the step; the step keeps
                ' the last pass's values.
                itermatrice = itermatrice + 1
                If itermatrice > 100 Then
                    Using writer As New IO.StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & ErreurConvergence
                        writer.WriteLine(MessageRapport)
                        ErreurConvergence = ErreurMax - 0.0000001 'on arrete la boucle
                        PbConvergence = PbConvergence + 1
                    End Using
                End If
            Loop Until ErreurConvergence < ErreurMax 'convergence globale systeme PAC

            'Cumul Pertes sur la journée
            Qaux_m(cpt_mois) = Qaux_m(cpt_mois) + Qaux_Horaire / 1000
            ' Month totals: each step energy is divided by 1000 before it is added. The loop pipe
            ' losses are taken out of the exchanger energies, and the same boiler energy goes into
            ' both boiler totals.
            QPuiseeBallon_m(cpt_mois) = QPuiseeBallon_m(cpt_mois) + QPuiseeBallon_Horaire / 1000
            QECS_Puisage_m(cpt_mois) = QECS_Puisage_m(cpt_mois) + QECS_Puisage_Horaire / 1000
            BesoinsECS_m(cpt_mois) = BesoinsECS_m(cpt_mois) + BesoinsECS_Horaire / 1000
            StockPrechauffage_Perte_m(cpt_mois) = StockPrechauffage_Perte_m(cpt_mois) + StockPrechauffage_Perte_Horaire / 1000
            StockPrioritaire_Perte_m(cpt_mois) = StockPrioritaire_Perte_m(cpt_mois) + StockPrioritaire_Perte_Horaire / 1000
            QPAC_Prechauffage_m(cpt_mois) = QPAC_Prechauffage_m(cpt_mois) + QPAC_Prechauffage_Horaire / 1000
            QPAC_Prioritaire_m(cpt_mois) = QPAC_Prioritaire_m(cpt_mois) + QPAC_Prioritaire_Horaire / 1000
            CanalisationAller_Bilan_m(cpt_mois) = CanalisationAller_Bilan_m(cpt_mois) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(cpt_mois) = CanalisationRetour_Bilan_m(cpt_mois) + CanalisationRetour_Bilan_Horaire / 1000
            Gain_Capteur_m(cpt_mois) = Gain_Capteur_m(cpt_mois) + Gain_Capteur_Horaire / 1000
            QPAC_Condenseur_m(cpt_mois) = QPAC_Condenseur_m(cpt_mois) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(cpt_mois) = QPAC_Evaporateur_m(cpt_mois) + QPAC_Evaporateur_Horaire / 1000
            Pabs_m(cpt_mois) = Pabs_m(cpt_mois) + Pabs_Horaire / 1000
            QBouclage_m(cpt_mois) = QBouclage_m(cpt_mois) + QBouclage_Horaire / 1000
            QRechauffeurBoucle_m(cpt_mois) = QRechauffeurBoucle_m(cpt_mois) + QRechauffeurBoucle_Horaire / 1000
            QChaudiere_ECS_m(cpt_mois) = QChaudiere_ECS_m(cpt_mois) + QChaudiere_Horaire / 1000
            QChaudiere_Total_m(cpt_mois) = QChaudiere_Total_m(cpt_mois) + QChaudiere_Horaire / 1000
            WAux_m(cpt_mois) = WAux_m(cpt_mois) + WAux_Horaire
            QPipeECSInstPrec_m(cpt_mois) = QPipeECSInstPrec_m(cpt_mois) + QPipeECSInstPrec_Horaire / 1000
            QPipeECSInstPrio_m(cpt_mois) = QPipeECSInstPrio_m(cpt_mois) + QPipeECSInstPrio_Horaire / 1000
            QEchPrechauffage_m(cpt_mois) = QEchPrechauffage_m(cpt_mois) + QEchPrechauffage_Horaire / 1000 - QPipeECSInstPrec_Horaire / 1000
            QEchPrioritaire_m(cpt_mois) = QEchPrioritaire_m(cpt_mois) + QEchPrioritaire_Horaire / 1000 - QPipeECSInstPrio_Horaire / 1000
            ' Compressor hours count only the steps where the condenser flow is on and no
            ' heat-pump safety was raised.
            If MassFlowCondenseurPAC_Prechauffage > 0 And SecuritePAC = 0 Then
                NbHeureCompresseur_m(cpt_mois) = NbHeureCompresseur_m(cpt_mois) + PasDeTemps
            End If
            ' A warning set during this step is stored in the next free slot of MessageWarning.
            If MessageWarningTemporaire <> "" Then
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = "" ''réinitialisation
            End If
            ' Time spent under each evaporator or condenser safety is summed in units of
            ' PasDeTemps.
            If Securite_BT_Evap = 1 Then
                Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            End If

            If Securite_HT_Evap = 1 Then
                Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            End If

            If Securite_HT_Cond = 1 Then
                Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps
            End If
            ' Saves this step's results only when the box is checked.
            If CheckBox_Sauve.Checked = True Then
                SauveResultat(FileNameTempo, 14, IterPasDeTemps)
            End If
        Next IterPasDeTemps

    End Sub

    ''' <summary>
    ''' Boiler hysteresis on node 12 of the priority tank at the previous step. The boiler turns on
    ''' below the setpoint and off above setpoint + 2; in between, ON_Chaudiere keeps its last
    ''' value. For example, with setpoint 55: 54 turns it on, 56 leaves it as it was, 57.5 turns it
    ''' off.
    ''' </summary>
    Private Sub Regulation_Ballon_Appoint_Systeme30()
        Dim Delta_T_Chaudiere As Single = 2

        If TBallon(12, IterPasDeTemps - 1) < Projet.Installation.StockPrioritaire_TconsChaudiere Then
            ON_Chaudiere = 1
        End If

        If TBallon(12, IterPasDeTemps - 1) > Projet.Installation.StockPrioritaire_TconsChaudiere + Delta_T_Chaudiere Then
            ON_Chaudiere = 0
        End If

    End Sub

    ''' <summary>
    ''' Heat-pump hysteresis on node 4 of the preheat tank, where the condenser supply enters, with
    ''' a 5-degree band. The pump turns on below StockPrechauffage_Tcons and off above it plus 5,
    ''' and stays unchanged in between. ON_Prioritaire is forced to 0, so only the preheat mode is
    ''' used.
    ''' </summary>
    Private Sub Regulation_PAC_Systeme30()
        Dim Tcons_PAC As Single
        Dim Delta_T_PAC As Single = 5


        Tcons_PAC = Projet.Installation.StockPrechauffage_Tcons
        ON_Prioritaire = 0
        If TBallon(4, IterPasDeTemps - 1) < Tcons_PAC Then
            ON_Prechauffage = 1
        End If

        If TBallon(4, IterPasDeTemps - 1) > Tcons_PAC + Delta_T_PAC Then
            ON_Prechauffage = 0
        End If


    End Sub

    ''' <summary>
    ''' Builds and solves the implicit energy balance of the 16 tank nodes for this step. Each row
    ''' weighs the node's stored heat against its previous temperature, its losses to the
    ''' surroundings, flow to and from its neighbour nodes, and an optional mixing term. The system
    ''' is re-solved until the profile has no inversion; then the step energies and losses are
    ''' computed.
    ''' </summary>
    Private Sub Matrice_Ballon_Systeme30(ByVal TFlowCondenseurPAC As Single, ByVal MassFlowCondenseurPAC_Prechauffage As Single,
                                  ByVal TFlowChaudiere As Single, ByVal MassFlowChaudiere As Single,
                                  ByVal TINBoucleBallonPrec As Single, ByVal DebBoucleBallonPrec As Single,
                                  ByVal TINBoucleBallonPrio As Single, ByRef DebBoucleBallonPrio As Single,
                                  ByRef QPAC_Prechauffage_Horaire As Single, ByRef QChaudiere_Horaire As Single,
                                  ByRef QEchPrechauffage_Horaire As Single, ByRef QEchPrioritaire_Horaire As Single, ByRef QpuiseeBallon_Horaire As Single,
                                  ByRef StockPrechauffage_Perte_Horaire As Single,
                                  ByRef StockPrioritaire_Perte_Horaire As Single
                                  )

        Dim cpt As Integer
        Dim ConditionZone As Integer
        Dim SommeDesDiff As Integer
        Dim Reponse As String
        Dim TAvgStockPLocal As Single

        'Variables locales matrice
        Dim Echange(16) As Single 'Echange(i) avec i=1 à 15
        ' Echange(i) couples node i to node i+1. Index 8 is never set by the checks below, so the
        ' two tanks stay uncoupled.
        For i = 1 To 15
            Echange(i) = 0
        Next i

        ' SommeDesDiff works as a latch: once any inversion has been found during this call,
        ' mixing terms already set are no longer reset to 0.
        SommeDesDiff = 0 'erreur sur somme des différences enteres deux températures baleyage bilan voir diapo 322
        ' Each tank is split into 8 equal nodes. The A term is one node's heat capacity per step
        ' (volume/8 × CpWat / PasDeTemps), and the B term is one node's share of the loss
        ' coefficient. MCpVolume uses the whole-tank volume; times Echange = 1000 it gives a large
        ' coupling that pulls two mixed nodes close to one temperature.
        Dim MConvPerteBallon_A As Single = StockPrechauffage_Volume / 8 / PasDeTemps * CpWat
        Dim MConvPerteBallon_B As Single = StockPrechauffage_DS / 8 'valable pour 1 ballon, il faut multiplier coeffi déperdition par 8 pour avoir la valeur sur le ballon complet
        Dim MCpVolume As Single = CpWat * StockPrechauffage_Volume / PasDeTemps
        Dim MConvPerteBallon_A_2 As Single = StockPrioritaire_Volume / 8 / PasDeTemps * CpWat
        Dim MConvPerteBallon_B_2 As Single = StockPrioritaire_DS / 8 'valable pour 1 ballon, il faut multiplier coeffi déperdition par 8 pour avoir la valeur sur le ballon complet
        Dim MCpVolume_2 As Single = CpWat * StockPrioritaire_Volume / PasDeTemps

        Do
            'Calcul des elements de la matrice Systeme30 Ballon
            'Calcul des elements de la matrice Systeme30 Ballon
            Matrice(1, 1) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(1, 1) = Matrice(1, 1) + Echange(1) * MCpVolume
            Matrice(1, 2) = -(MassFlowCondenseurPAC_Prechauffage * CpWat + Echange(1) * MCpVolume)
            ' The right side of each row holds the entering flow's heat, the losses toward
            ' StockPrechauffage_Tenv, and the node's stored heat from the previous step.
            VecteurB_A = DebBoucleBallonPrec * CpWat * TINBoucleBallonPrec
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(2, 1) = -(DebBoucleBallonPrec * CpWat + Echange(1) * MCpVolume)
            Matrice(2, 2) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (Echange(1) + Echange(2)) * MCpVolume
            Matrice(2, 3) = -(Echange(2) * MCpVolume + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(3, 2) = -(DebBoucleBallonPrec * CpWat + Echange(2) * MCpVolume)
            Matrice(3, 3) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (Echange(2) + Echange(3)) * MCpVolume
            Matrice(3, 4) = -(Echange(3) * MCpVolume + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(4, 3) = -(DebBoucleBallonPrec * CpWat + Echange(3) * MCpVolume)
            Matrice(4, 4) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (Echange(3) + Echange(4)) * MCpVolume
            Matrice(4, 5) = -(Echange(4) * MCpVolume)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(4, IterPasDeTemps - 1)
            ' The condenser supply enters here, which is why rows 5 to 8 carry no condenser flow
            ' term.
            VecteurB_D = MassFlowCondenseurPAC_Prechauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(5, 4) = -(DebBoucleBallonPrec * CpWat + Echange(4) * MCpVolume)
            Matrice(5, 5) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B
            Matrice(5, 5) = Matrice(5, 5) + (Echange(4) + Echange(5)) * MCpVolume
            Matrice(5, 6) = -(Echange(5) * MCpVolume)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(6, 5) = -(DebBoucleBallonPrec * CpWat + Echange(5) * MCpVolume)
            Matrice(6, 6) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B
            Matrice(6, 6) = Matrice(6, 6) + (Echange(5) + Echange(6)) * MCpVolume
            Matrice(6, 7) = -(Echange(6) * MCpVolume)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(7, 6) = -(DebBoucleBallonPrec * CpWat + Echange(6) * MCpVolume)
            Matrice(7, 7) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B
            Matrice(7, 7) = Matrice(7, 7) + (Echange(6) + Echange(7)) * MCpVolume
            Matrice(7, 8) = -(Echange(7) * MCpVolume)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(8, 7) = -(DebBoucleBallonPrec * CpWat + Echange(7) * MCpVolume)
            Matrice(8, 8) = MConvPerteBallon_A + DebBoucleBallonPrec * CpWat + MConvPerteBallon_B
            Matrice(8, 8) = Matrice(8, 8) + Echange(7) * MCpVolume
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = MConvPerteBallon_A * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' This zero link between nodes 8 and 9 keeps the priority tank independent of the
            ' preheat tank, although both are solved in one tridiagonal system.
            Matrice(9, 8) = 0
            ' Priority tank, nodes 9 (bottom) to 16 (top). Its loop enters node 9 at
            ' TINBoucleBallonPrio and leaves at node 16, while the boiler flow enters node 13 and
            ' moves down to leave from node 9.
            Matrice(9, 9) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2 + MassFlowChaudiere * CpWat
            Matrice(9, 9) = Matrice(9, 9) + Echange(9) * MCpVolume_2
            Matrice(9, 10) = -(MassFlowChaudiere * CpWat + Echange(9) * MCpVolume_2)
            VecteurB_A = DebBoucleBallonPrio * CpWat * TINBoucleBallonPrio
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(9, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(9) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(10, 9) = -(DebBoucleBallonPrio * CpWat + Echange(9) * MCpVolume_2)
            Matrice(10, 10) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2 + MassFlowChaudiere * CpWat
            Matrice(10, 10) = Matrice(10, 10) + (Echange(9) + Echange(10)) * MCpVolume_2
            Matrice(10, 11) = -(MassFlowChaudiere * CpWat + Echange(10) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(10, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(10) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(11, 10) = -(DebBoucleBallonPrio * CpWat + Echange(10) * MCpVolume_2)
            Matrice(11, 11) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2 + MassFlowChaudiere * CpWat
            Matrice(11, 11) = Matrice(11, 11) + (Echange(10) + Echange(11)) * MCpVolume_2
            Matrice(11, 12) = -(MassFlowChaudiere * CpWat + Echange(11) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(11, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(11) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(12, 11) = -(DebBoucleBallonPrio * CpWat + Echange(11) * MCpVolume_2)
            Matrice(12, 12) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2 + MassFlowChaudiere * CpWat
            Matrice(12, 12) = Matrice(12, 12) + (Echange(11) + Echange(12)) * MCpVolume_2
            Matrice(12, 13) = -(MassFlowChaudiere * CpWat + Echange(12) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(12, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(12) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(13, 12) = -(DebBoucleBallonPrio * CpWat + Echange(12) * MCpVolume_2)
            Matrice(13, 13) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2 + MassFlowChaudiere * CpWat
            Matrice(13, 13) = Matrice(13, 13) + (Echange(12) + Echange(13)) * MCpVolume_2
            Matrice(13, 14) = -(Echange(13) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(13, IterPasDeTemps - 1)
            ' The boiler supply at TFlowChaudiere enters node 13, so rows 14 to 16 carry no boiler
            ' flow.
            VecteurB_D = MassFlowChaudiere * CpWat * TFlowChaudiere
            VecteurB(13) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(14, 13) = -(DebBoucleBallonPrio * CpWat + Echange(13) * MCpVolume_2)
            Matrice(14, 14) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2
            Matrice(14, 14) = Matrice(14, 14) + (Echange(13) + Echange(14)) * MCpVolume_2
            Matrice(14, 15) = -(Echange(14) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(14, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(14) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(15, 14) = -(DebBoucleBallonPrio * CpWat + Echange(14) * MCpVolume_2)
            Matrice(15, 15) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2
            Matrice(15, 15) = Matrice(15, 15) + (Echange(14) + Echange(15)) * MCpVolume_2
            Matrice(15, 16) = -(Echange(15) * MCpVolume_2)
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(15, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(15) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(16, 15) = -(DebBoucleBallonPrio * CpWat + Echange(15) * MCpVolume_2)
            Matrice(16, 16) = MConvPerteBallon_A_2 + DebBoucleBallonPrio * CpWat + MConvPerteBallon_B_2
            Matrice(16, 16) = Matrice(16, 16) + Echange(15) * MCpVolume_2
            VecteurB_A = 0
            VecteurB_B = MConvPerteBallon_B_2 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = MConvPerteBallon_A_2 * TBallon(16, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(16) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Reponse = "OK"
            ' MethodeThomas solves the tridiagonal system into VecteurT, which is then copied into
            ' this step's node temperatures.
            Call MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, Reponse)

            For i = 1 To 16
                TBallon(i, IterPasDeTemps) = VecteurT(i)
            Next i

            'Vérification de la stratification
            ConditionZone = 1
            ' Inversion test on pairs 1–7 and 9–15; the 8/9 pair spans two tanks and is skipped. A
            ' node more than 0.01 warmer than the node above it sets Echange = 1000 and forces
            ' another solve, e.g. node 3 at 40.5 under node 4 at 40.0. The loop ends on the first
            ' pass with no inversion.
            For cpt = 1 To 7
                If TBallon(cpt, IterPasDeTemps) > TBallon(cpt + 1, IterPasDeTemps) + 0.01 Then
                    Echange(cpt) = 1000
                    SommeDesDiff = SommeDesDiff + 1
                    ConditionZone = 0
                Else
                    If SommeDesDiff = 0 Then
                        Echange(cpt) = 0
                    End If
                End If
            Next cpt
            For cpt = 9 To 15
                If TBallon(cpt, IterPasDeTemps) > TBallon(cpt + 1, IterPasDeTemps) + 0.01 Then
                    Echange(cpt) = 1000
                    SommeDesDiff = SommeDesDiff + 1
                    ConditionZone = 0
                Else
                    If SommeDesDiff = 0 Then
                        Echange(cpt) = 0
                    End If
                End If
            Next cpt
        Loop Until ConditionZone = 1


        'Calcul Puissances
        QPAC_Prechauffage_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        ' Step energies come from the solved profile. The heat pump is measured against its return
        ' node 1 and the boiler against its return node 9; each loop's gain runs from its inlet to
        ' the top node of its tank. Qaux_Horaire is always 0 for this system.
        QChaudiere_Horaire = MassFlowChaudiere * CpWat * (TFlowChaudiere - TBallon(9, IterPasDeTemps)) * PasDeTemps
        Qaux_Horaire = 0
        QEchPrechauffage_Horaire = DebBoucleBallonPrec * CpWat * (TBallon(8, IterPasDeTemps) - TINBoucleBallonPrec) * PasDeTemps
        QEchPrioritaire_Horaire = DebBoucleBallonPrio * CpWat * (TBallon(16, IterPasDeTemps) - TINBoucleBallonPrio) * PasDeTemps
        ' Energy drawn from the tanks is the sum of both loop gains.
        QpuiseeBallon_Horaire = QEchPrechauffage_Horaire + QEchPrioritaire_Horaire
        'pertes ballon volume de controlle Stock préchauffage
        TAvgStockPLocal = TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps)
        ' Losses use the whole-tank loss coefficient times the mean of the 8 node temperatures
        ' above the surroundings. For example, a mean of 50 with Tenv 20 gives 30 ×
        ' StockPrechauffage_DS × PasDeTemps.
        TAvgStockPLocal = (TAvgStockPLocal + TBallon(5, IterPasDeTemps) + TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (TAvgStockPLocal - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps

        'pertes ballon volume de controlle Stock prioritaire
        TAvgStockPLocal = TBallon(9, IterPasDeTemps) + TBallon(10, IterPasDeTemps) + TBallon(11, IterPasDeTemps) + TBallon(12, IterPasDeTemps)
        ' The priority tank uses the same mean-temperature loss over nodes 9 to 16.
        TAvgStockPLocal = (TAvgStockPLocal + TBallon(13, IterPasDeTemps) + TBallon(14, IterPasDeTemps) + TBallon(15, IterPasDeTemps) + TBallon(16, IterPasDeTemps)) / 8
        StockPrioritaire_Perte_Horaire = StockPrioritaire_DS * (TAvgStockPLocal - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps
    End Sub


#End Region
End Class
