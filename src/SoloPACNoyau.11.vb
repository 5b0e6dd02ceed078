' Runs a step-by-step simulation of a solar collector loop feeding a heat pump evaporator, whose
' condenser heats the lower of two stratified stores in series, with a boiler topping up the upper
' store. At each step, two hysteresis controllers read the previous step's layer temperatures to
' switch the heat pump and the boiler. An inner loop then repeats the collector, heat pump,
' distribution and store balances until the summed relative energy mismatches drop below
' ErreurMax, or until 100 passes have run. The stores are solved as 16 layers (8 per tank) in a
' tridiagonal system. Energies are summed per month, and convergence failures are appended to the
' report file.
Imports System.IO

Imports SoloPAC.TypeClass
Imports SoloPAC.ModSysteme
Imports SoloPAC.Utilitaires
Imports System.Math


Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    '   Variables pour la résolution de la matrice

    ' Hysteresis Boucle Chauffage

    ' Hysteresis Boucle E.C.S.

    ' Etat ON/OFF Pompes

    ' Etat ON/OFF Chaudière

    'Variables de traitements horaires

    'Variables de traitements mensuels

    'Gestion des messages d'avertissement

    Private Sub Calcul_SoloPAC_10()

        Initialisation_Energies()

        ' Sixteen unknowns: layers 1 to 8 form the preheat store and layers 9 to 16 form the
        ' priority store. The size is passed to the Thomas solver.
        DimensionMatrice = 16

        Dim Temp As Single

        Dim TECS As Single

        Dim TEC_Collecteur As Single
        Dim T_FlowTank_Solar As Single
        Dim TSC_Collecteur As Single

        Dim TEC_Condenseur As Single
        Dim T_FlowTank_PAC As Single
        Dim TSC_Condenseur As Single
        Dim SC_TankPAC As Single

        Dim T_FlowTank_Chaudiere As Single
        Dim SC_Tank_Chaudiere As Single

        Dim iBonthousTank As Single
        Dim T_RetBoucleBallon As Single
        Dim Qecs_Bouclage_Horaire As Single
        Dim DebBouclageBallon As Single

        Dim Ecart_Convergence As Single

        Dim i As Integer
        Dim j As Integer = 1

        ' Index 0 acts as the previous step for the first step. Collector temperatures start at
        ' the first T2m value, while the condenser and every store layer start at 55.
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55

        For i = 1 To 16
            TBallon(i, 0) = 55
        Next

        ' The report is opened with append set to False, so each run overwrites it. Convergence
        ' messages later reopen it in append mode.
        ProgressBarCalcul.Value = 0

        'Creation du fichier rapport
        Using MWriter = New StreamWriter(FileNameRapport, False)
            MessageRapport = "Rapport de simulation"
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            MWriter.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            MWriter.WriteLine(MessageRapport)
        End Using

        'Boucle pour toute la durée du traitement (hourly steps)
        For IterPasDeTemps = 1 To NbPasDeTemps

            MessageWarningTemporaire = ""
            ' For example, with PasDeTemps = 1 and IterPasDeTemps = 1, Heure is Floor(1) + 1 = 2.
            ' Heure indexes the hourly draw-off, cold water and recirculation arrays.
            Heure = Floor(IterPasDeTemps * PasDeTemps) + 1

            'Affichage de l'avancement du traitement
            If Heure > Tab_FinMois(j) Then
                ' j is the month index, and it advances by at most one per step once Heure passes
                ' that month's end. At j = 3 the bar shows 3 / 12 * 100 = 25.
                j = j + 1
                ProgressBarCalcul.Value = (j / 12) * 100
                ProgressBarCalcul.Update()
            End If

            'Boucle itérative globale
            i = 1

            '     Initialisation des variables boucles
            SecuritePAC = 0
            ' These flags are cleared for each step so that the duration sums after the inner loop
            ' count only the state reached during this step.
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0

            ' Both controllers read the previous step's layers, so the on/off states stay fixed
            ' across every pass of the inner loop below.
            Call Regulation_Ballon_Appoint_Systeme10()

            Call Regulation_PAC_Systeme10()
            ' This is a fixed-point loop, because collector, heat pump and store temperatures
            ' depend on each other. Each pass reuses the temperatures written by the pass before.
            Do

                Call InitMatrice
                'Résolution du système d'équations

                'CALCUL TEC_Condenseur
                SC_TankPAC = ON_Prechauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                ' Boiler flow is zero when the boiler is off. Its supply temperature is always the
                ' priority-store setpoint plus 10.
                SC_Tank_Chaudiere = ON_Chaudiere * Projet.Installation.StockPrioritaire_DebitChaudiere
                T_FlowTank_Chaudiere = Projet.Installation.StockPrioritaire_TconsChaudiere + 10

                ' The first pass has no estimate for this step yet, so it starts from the previous
                ' step's collector inlet and bottom-layer temperature. Later passes use the values
                ' this loop stored on its previous pass.
                If i = 1 Then
                    T_FlowTank_Solar = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TEC_Condenseur = TBallon(1, IterPasDeTemps - 1)
                Else
                    T_FlowTank_Solar = Tab_TInlet_Coll(IterPasDeTemps)
                    TEC_Condenseur = TBallon(1, IterPasDeTemps)
                End If
                'Calcul du gain solaire
                Call BilanBoucleCapteur(ON_Prechauffage * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC, T_FlowTank_Solar,
                                        TSC_Collecteur, CanalisationAller_Bilan_Horaire,
                                        CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)

                ' The collector loop outlet is used directly as the evaporator inlet, with no
                ' piping between them.
                TEC_Collecteur = TSC_Collecteur

                ' The evaporator and condenser flows are nominal flow times the number of heat
                ' pumps, gated by ON_Prechauffage. When the pump is off, both flows are zero.
                Call BilanPAC(TEC_Collecteur, TEC_Condenseur, ON_Prechauffage * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC,
                              ON_Prechauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC,
                              TSC_Condenseur, T_FlowTank_PAC, COP_Horaire, Pabs_Horaire, SecuritePAC)

                ' Uses the month's target hot water temperature. It returns the recirculation flow
                ' and return temperature that feed layer 12 of the store solve.
                Call BilanDistributionECSAvecMitigeur(FichierBesoinsECS.TECS_m(j), DebBouclageBallon,
                                                      T_RetBoucleBallon, iBonthousTank, Qecs_Bouclage_Horaire,
                                                      QBouclage_Horaire, QRechauffeurBoucle_Horaire, TECS)


                ' TSC_Condenseur becomes the collector inlet for the next pass and the next step.
                ' The evaporator energy below uses it as the evaporator leaving temperature.
                Tab_TInlet_Coll(IterPasDeTemps) = TSC_Condenseur
                Tab_TOutlet_Coll(IterPasDeTemps) = TSC_Collecteur
                Tab_TOutlet_Cond(IterPasDeTemps) = T_FlowTank_PAC

                ' T_FlowTank_PAC is copied to Temp, and the copy is passed in as the condenser
                ' supply into layer 4.
                Temp = T_FlowTank_PAC

                Call Matrice_Ballon_Systeme10(Temp, T_RetBoucleBallon, DebBouclageBallon, SC_TankPAC, T_FlowTank_Chaudiere, SC_Tank_Chaudiere,
                                              QPAC_Prechauffage_Horaire, QChaudiere_Horaire, Qaux_Horaire, QPuiseeBallon_Horaire,
                                              StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)

                ' The condenser loop leaves the store from layer 1, so that layer's new
                ' temperature becomes the condenser inlet for the next pass.
                Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)

                ' The result is energy over the step: flow times CpWat times temperature rise
                ' times PasDeTemps.
                QPAC_Condenseur_Horaire = SC_TankPAC * CpWat * (T_FlowTank_PAC - TEC_Condenseur) * PasDeTemps 'kJ

                ' Uses CpGly because the evaporator side carries the collector-loop fluid rather
                ' than water.
                QPAC_Evaporateur_Horaire = ON_Prechauffage * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC * CpGly * (TEC_Collecteur - TSC_Condenseur) * PasDeTemps

                ' Converts the absorbed power returned by BilanPAC into energy over the step.
                Pabs_Horaire = Pabs_Horaire * PasDeTemps

                ' QECS_Puisage uses the temperature actually delivered (TECS). BesoinsECS uses the
                ' monthly target, so the two differ when delivery falls short.
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TECS - TEF_Horaire(Heure)) * PasDeTemps
                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (FichierBesoinsECS.TECS_m(j) - TEF_Horaire(Heure)) * PasDeTemps

                'Calcul du WAux
                If SC_TankPAC > 0 Then
                    ' The circulators count only when condenser flow is running. Otherwise only
                    ' PauxPAC counts.
                    WAux_Horaire = PauxPAC + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                Else
                    WAux_Horaire = PauxPAC
                End If

                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                Dim Ecart_Bilan_Capteur_Horaire As Single
                Dim Ecart_Bilan_Evaporateur_Horaire As Single
                Dim Ecart_Bilan_Condenseur_Horaire As Single

                'calcul Os Bilan capteur
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    ' This is the relative gap between the evaporator energy and the collector
                    ' gain plus both pipe terms. For example, with a gain of 1000, pipe terms of
                    ' -50 each and an evaporator energy of 900, the gap is |900 - 900| / 1000 = 0.
                    ' A zero gain skips the division and sets the gap to 0.
                    Ecart_Bilan_Capteur_Horaire = Abs((QPAC_Evaporateur_Horaire - (Gain_Capteur_Horaire +
                                                                                    CanalisationAller_Bilan_Horaire +
                                                                                    CanalisationRetour_Bilan_Horaire)) / Gain_Capteur_Horaire)
                Else
                    Ecart_Bilan_Capteur_Horaire = 0
                End If
                'calcul Os Bilan Evaporateur
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    ' Measures QEvap - QCond + Pabs relative to QEvap. It is set to 0 when no
                    ' evaporator energy flowed, which avoids dividing by zero.
                    Ecart_Bilan_Evaporateur_Horaire = Abs(((QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire +
                                                            Pabs_Horaire) / QPAC_Evaporateur_Horaire))
                Else
                    Ecart_Bilan_Evaporateur_Horaire = 0
                End If
                'calcul Os Bilan Condenseur 
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    ' Compares the condenser energy with the heat received by the stores.
                    Ecart_Bilan_Condenseur_Horaire = Abs((QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire) /
                                                       QPAC_Condenseur_Horaire)
                Else
                    Ecart_Bilan_Condenseur_Horaire = 0
                End If
                'calcul Os global
                Ecart_Convergence = Ecart_Bilan_Capteur_Horaire + Ecart_Bilan_Evaporateur_Horaire + Ecart_Bilan_Condenseur_Horaire

                ' i counts passes, and it is incremented before the limit check, so the limit is
                ' hit after the 100th pass.
                i = i + 1

                If i > 100 Then
                    ' The message is appended to the report. The step's results are kept even
                    ' though the balances did not converge.
                    Using MWriter = New StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & Ecart_Convergence
                        MWriter.WriteLine(MessageRapport)

                        ' Forcing the error just under ErreurMax makes the Loop Until condition
                        ' true, so the loop exits. PbConvergence counts how many steps ended this
                        ' way.
                        Ecart_Convergence = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using

                End If
            Loop Until Ecart_Convergence < ErreurMax

            '   Traitements mensuels
            Qaux_m(j) = Qaux_m(j) + Qaux_Horaire / 1000
            ' Each hourly energy is divided by 1000 before it is added to month j.
            QPuiseeBallon_m(j) = QPuiseeBallon_m(j) + QPuiseeBallon_Horaire / 1000
            QECS_Puisage_m(j) = QECS_Puisage_m(j) + QECS_Puisage_Horaire / 1000
            BesoinsECS_m(j) = BesoinsECS_m(j) + BesoinsECS_Horaire / 1000

            StockPrechauffage_Perte_m(j) = StockPrechauffage_Perte_m(j) + StockPrechauffage_Perte_Horaire / 1000
            StockPrioritaire_Perte_m(j) = StockPrioritaire_Perte_m(j) + StockPrioritaire_Perte_Horaire / 1000

            QPAC_Prechauffage_m(j) = QPAC_Prechauffage_m(j) + QPAC_Prechauffage_Horaire / 1000
            QPAC_Prioritaire_m(j) = QPAC_Prioritaire_m(j) + QPAC_Prioritaire_Horaire / 1000
            CanalisationAller_Bilan_m(j) = CanalisationAller_Bilan_m(j) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(j) = CanalisationRetour_Bilan_m(j) + CanalisationRetour_Bilan_Horaire / 1000

            Gain_Capteur_m(j) = Gain_Capteur_m(j) + Gain_Capteur_Horaire / 1000

            QPAC_Condenseur_m(j) = QPAC_Condenseur_m(j) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(j) = QPAC_Evaporateur_m(j) + QPAC_Evaporateur_Horaire / 1000
            Pabs_m(j) = Pabs_m(j) + Pabs_Horaire / 1000

            QBouclage_m(j) = QBouclage_m(j) + QBouclage_Horaire / 1000
            QRechauffeurBoucle_m(j) = QRechauffeurBoucle_m(j) + QRechauffeurBoucle_Horaire / 1000

            QChaudiere_ECS_m(j) = QChaudiere_ECS_m(j) + QChaudiere_Horaire / 1000
            ' Boiler heat is added to both the hot water total and the overall total.
            QChaudiere_Total_m(j) = QChaudiere_Total_m(j) + QChaudiere_Horaire / 1000

            ' WAux is added without the 1000 divisor that the other monthly sums use.
            WAux_m(j) = WAux_m(j) + WAux_Horaire

            'Calcul du temps de fonctionnement du compresseur
            If SC_TankPAC > 0 And SecuritePAC = 0 Then
                ' Compressor hours count only steps where the condenser flowed and SecuritePAC is
                ' still 0 after the inner loop.
                NbHeureCompresseur_m(j) = NbHeureCompresseur_m(j) + PasDeTemps
            End If

            'gestion des messages
            If MessageWarningTemporaire <> "" Then
                ' At most one warning is stored per step, at index NbWarning, which then advances.
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If
            ' Each active safety flag adds one step length to its running duration.
            If Securite_BT_Evap = 1 Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If Securite_HT_Evap = 1 Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If Securite_HT_Cond = 1 Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            ' Results for this step are written only when the save box is ticked.
            If CheckBox_Sauve.Checked = True Then SauveResultat(FileNameTempo, 14, IterPasDeTemps)

        Next

    End Sub

    ''' <summary>
    ''' Switches the boiler with hysteresis on layer 13 from the previous step. With a setpoint of
    ''' 60: at 59 it turns on, at 61 it keeps its state, and at 62.5 it turns off.
    ''' </summary>
    Private Sub Regulation_Ballon_Appoint_Systeme10()

        Dim DeltaChaudiere As Single

        DeltaChaudiere = 2 'Hysteresis ON/OFF Chaudière (°C)

        ' Between the setpoint and the setpoint plus 2, neither test fires, so ON_Chaudiere keeps
        ' its last value.
        If TBallon(13, IterPasDeTemps - 1) < Projet.Installation.StockPrioritaire_TconsChaudiere Then
            ON_Chaudiere = 1
        End If

        If TBallon(13, IterPasDeTemps - 1) > (Projet.Installation.StockPrioritaire_TconsChaudiere + DeltaChaudiere) Then
            ON_Chaudiere = 0
        End If

    End Sub

    ''' <summary>
    ''' Switches the heat pump preheat with a 5-degree hysteresis on layer 4 from the previous step.
    ''' With a setpoint of 45: at 44 it turns on, at 48 it keeps its state, and at 51 it turns off.
    ''' </summary>
    Private Sub Regulation_PAC_Systeme10()

        Dim DeltaPrechauff As Single
        Dim StockPrechauffage_TConsPrechauff_J As Single


        DeltaPrechauff = 5 'Hysteresis ON/OFF Prechauffage (°C)
        StockPrechauffage_TConsPrechauff_J = Projet.Installation.StockPrechauffage_Tcons 'Consitgne Température boucle Prechauffa(°C)

        ' ON_Prioritaire is forced to 0 on every call, so this system never runs the heat pump on
        ' the priority store.
        ON_Prioritaire = 0


        If TBallon(4, IterPasDeTemps - 1) < StockPrechauffage_TConsPrechauff_J Then
            ON_Prechauffage = 1
        End If

        ' Between the setpoint and the setpoint plus 5, ON_Prechauffage keeps its previous state.
        If TBallon(4, IterPasDeTemps - 1) > (StockPrechauffage_TConsPrechauff_J + DeltaPrechauff) Then
            ON_Prechauffage = 0
        End If

    End Sub

    ''' <summary>
    ''' Builds and solves an implicit energy balance for each of the 16 layers. Layer 1 is the
    ''' bottom of the preheat store and layer 9 is the bottom of the priority store, which is fed by
    ''' layer 8. Draw-off water moves upward from layer 1 to layer 16. The condenser loop enters at
    ''' layer 4 and leaves at layer 1, the boiler loop enters at layer 13 and leaves at layer 9, and
    ''' recirculation returns at layer 12 and rises to layer 16.
    ''' </summary>
    Private Sub Matrice_Ballon_Systeme10(ByVal TFlowCondenseurPAC As Single, ByVal TRetBoucleBallon As Single, DebBoucleBallon As Single,
                                         ByVal MassFlowCondenseurPAC_Prechauffage As Single, ByVal TFlowChaudiere As Single, ByVal MassFlowChaudiere As Single,
                                         ByRef QPAC_Prechauffage_Horaire As Single, ByRef QChaudiere_Horaire As Single, ByRef Qaux_Horaire As Single,
                                         ByRef QPuiseeBallon_Horaire As Single, ByRef StockPrechauffage_Perte_Horaire As Single,
                                         ByRef StockPrioritaire_Perte_Horaire As Single)

        Dim is_T_solvec As Integer 'Variable de convergence des Temperatures du ballon

        Dim app_couche As Integer 'Variable pour le maintien des couches indépendantes
        ' Kp(k) couples layer k to layer k+1. A large value forces the two layers to nearly equal
        ' temperatures, which models mixing when an inversion appears.
        Dim Kp(16) As Double

        ' Counts the inversions found across both stores and all passes. Once it is nonzero, Kp
        ' values already raised are never lowered again.
        Dim m_ballon_ECS As Integer

        Dim stockPrechauffage_h_cap As Single
        Dim stockPrechauffage_h_cond As Single
        Dim stockPrechauffage_h_cap_Vh As Single

        Dim stockPrioritaire_h_cap As Single
        Dim stockPrioritaire_h_cond As Single
        Dim stockPrioritaire_h_cap_Vh As Single

        Dim Tavg As Single
        Dim MsgConv As String

        Dim i As Integer


        'Initialisation de la matrice
        For app_couche = 1 To 15
            Kp(app_couche) = 0
        Next

        'Déclaration des variables
        m_ballon_ECS = 0

        'Déclaration initialisation pompe boucle Prechauffage
        stockPrechauffage_h_cap = StockPrechauffage_Volume / 8 / PasDeTemps * CpWat
        ' h_cap is one layer's heat capacity per step. For example, a volume of 800 gives 800 / 8
        ' / PasDeTemps times CpWat. h_cond is one eighth of the loss coefficient, and h_cap_Vh is
        ' the whole store's capacity, scaled by Kp for mixing.
        stockPrechauffage_h_cond = StockPrechauffage_DS / 8
        stockPrechauffage_h_cap_Vh = CpWat * StockPrechauffage_Volume / PasDeTemps

        'Déclaration initialisation pompe boucle ECS
        stockPrioritaire_h_cap = StockPrioritaire_Volume / 8 / PasDeTemps * CpWat
        stockPrioritaire_h_cond = StockPrioritaire_DS / 8
        stockPrioritaire_h_cap_Vh = CpWat * StockPrioritaire_Volume / PasDeTemps

        'Déclaration et initialisation de la boucle itérative de la matrice
        Do

            'Déclaration des coefficients de la matrice pour chaque couche

            'Boucle chauffage
            'Couche 1 EF==>Ballon
            Matrice(1, 1) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond + MassFlowCondenseurPAC_Prechauffage * CpWat
            ' The diagonal is the sum of everything leaving or being stored in the layer:
            ' capacity, draw-off flow, losses and condenser flow, plus mixing with the layer
            ' above.
            Matrice(1, 1) = Matrice(1, 1) + Kp(1) * stockPrechauffage_h_cap_Vh
            ' Condenser water flows down from layer 2 into layer 1, so layer 2's temperature
            ' appears with a negative sign.
            Matrice(1, 2) = -(MassFlowCondenseurPAC_Prechauffage * CpWat + Kp(1) * stockPrechauffage_h_cap_Vh)

            ' Cold water enters layer 1 at the hourly mains temperature.
            VecteurB_A = VECS_Horaire_Systeme(Heure) * CpWat * TEF_Horaire(Heure)
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            ' The previous step's layer temperature makes the scheme implicit in time.
            VecteurB_C = stockPrechauffage_h_cap * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0  '  ! l'apport du CSEef est nul sur la couche 1 puisque le raccord long EF est en couche 8
            '   BOUCLE PREMIERE COUCHE
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' boucle couches intermédiaires 2 à 7
            'Couche 2==>Ballon
            Matrice(2, 1) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(1) * stockPrechauffage_h_cap_Vh)
            ' Layer 2 receives draw-off water from layer 1 below and condenser water from layer 3
            ' above. Mixing terms couple it to both neighbours.
            Matrice(2, 2) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (Kp(1) + Kp(2)) * stockPrechauffage_h_cap_Vh
            Matrice(2, 3) = -(Kp(2) * stockPrechauffage_h_cap_Vh + MassFlowCondenseurPAC_Prechauffage * CpWat)

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0  '  ! l'apport du CSEef est nul sur la couche 2
            '   boucle 2eme couche
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 3==>Ballon
            Matrice(3, 2) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(2) * stockPrechauffage_h_cap_Vh)
            Matrice(3, 3) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (Kp(2) + Kp(3)) * stockPrechauffage_h_cap_Vh
            Matrice(3, 4) = -(Kp(3) * stockPrechauffage_h_cap_Vh + MassFlowCondenseurPAC_Prechauffage * CpWat)

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0  '  ! l'apport du CSEef est nul sur la couche 3
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D
            '   fin boucle 3eme couche


            'Couche 4==>Ballon
            Matrice(4, 3) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(3) * stockPrechauffage_h_cap_Vh)
            ' Layer 4 is where condenser supply enters. It has no condenser flow from above, so
            ' its upper coupling holds only mixing.
            Matrice(4, 4) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (Kp(3) + Kp(4)) * stockPrechauffage_h_cap_Vh
            Matrice(4, 5) = -Kp(4) * stockPrechauffage_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(4, IterPasDeTemps - 1)
            ' The heat pump's supply temperature enters the system here, through the right-hand
            ' side.
            VecteurB_D = MassFlowCondenseurPAC_Prechauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 5==>Ballon
            Matrice(5, 4) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(4) * stockPrechauffage_h_cap_Vh)
            ' Layers 5 to 8 lie above the condenser inlet, so their diagonals carry no condenser
            ' flow.
            Matrice(5, 5) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond
            Matrice(5, 5) = Matrice(5, 5) + (Kp(4) + Kp(5)) * stockPrechauffage_h_cap_Vh
            Matrice(5, 6) = -Kp(5) * stockPrechauffage_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 6==>Ballon
            Matrice(6, 5) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(5) * stockPrechauffage_h_cap_Vh)
            Matrice(6, 6) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond
            Matrice(6, 6) = Matrice(6, 6) + (Kp(5) + Kp(6)) * stockPrechauffage_h_cap_Vh
            Matrice(6, 7) = -Kp(6) * stockPrechauffage_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 7==>Ballon
            Matrice(7, 6) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(6) * stockPrechauffage_h_cap_Vh)
            Matrice(7, 7) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond
            Matrice(7, 7) = Matrice(7, 7) + (Kp(6) + Kp(7)) * stockPrechauffage_h_cap_Vh
            Matrice(7, 8) = -Kp(7) * stockPrechauffage_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 8==>Ballon
            Matrice(8, 7) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(7) * stockPrechauffage_h_cap_Vh)
            Matrice(8, 8) = stockPrechauffage_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrechauffage_h_cond
            ' The top preheat layer has no Kp(8) term, so no mixing is ever forced between the two
            ' stores.
            Matrice(8, 8) = Matrice(8, 8) + Kp(7) * stockPrechauffage_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrechauffage_h_cond * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = stockPrechauffage_h_cap * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Boucle chaudiere
            'Couche 1==>Ballon
            Matrice(9, 8) = -VECS_Horaire_Systeme(Heure) * CpWat
            ' Boiler water leaves the store from this layer after flowing down from layer 13.
            Matrice(9, 9) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrioritaire_h_cond + MassFlowChaudiere * CpWat
            Matrice(9, 9) = Matrice(9, 9) + Kp(9) * stockPrioritaire_h_cap_Vh
            Matrice(9, 10) = -(MassFlowChaudiere * CpWat + Kp(9) * stockPrioritaire_h_cap_Vh)

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(9, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(9) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 2==>Ballon
            Matrice(10, 9) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(9) * stockPrioritaire_h_cap_Vh)
            Matrice(10, 10) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrioritaire_h_cond + MassFlowChaudiere * CpWat
            Matrice(10, 10) = Matrice(10, 10) + (Kp(9) + Kp(10)) * stockPrioritaire_h_cap_Vh
            Matrice(10, 11) = -(MassFlowChaudiere * CpWat + Kp(10) * stockPrioritaire_h_cap_Vh)

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(10, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(10) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 3==>Ballon
            Matrice(11, 10) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(10) * stockPrioritaire_h_cap_Vh)
            Matrice(11, 11) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + stockPrioritaire_h_cond + MassFlowChaudiere * CpWat
            Matrice(11, 11) = Matrice(11, 11) + (Kp(10) + Kp(11)) * stockPrioritaire_h_cap_Vh
            Matrice(11, 12) = -(MassFlowChaudiere * CpWat + Kp(11) * stockPrioritaire_h_cap_Vh)

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(11, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(11) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 4==>Ballon
            Matrice(12, 11) = -(VECS_Horaire_Systeme(Heure) * CpWat + Kp(11) * stockPrioritaire_h_cap_Vh)
            ' Recirculation return enters layer 12 at TRetBoucleBallon, which adds its flow to the
            ' diagonal.
            Matrice(12, 12) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + stockPrioritaire_h_cond + MassFlowChaudiere * CpWat
            Matrice(12, 12) = Matrice(12, 12) + (Kp(11) + Kp(12)) * stockPrioritaire_h_cap_Vh
            Matrice(12, 13) = -(MassFlowChaudiere * CpWat + Kp(12) * stockPrioritaire_h_cap_Vh)

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(12, IterPasDeTemps - 1)
            VecteurB_D = DebBoucleBallon * CpWat * TRetBoucleBallon
            VecteurB(12) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 5==>Ballon
            Matrice(13, 12) = -(VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + Kp(12) * stockPrioritaire_h_cap_Vh)
            ' Recirculation flow rises from layer 12 through layers 13 to 16, just like the
            ' draw-off.
            Matrice(13, 13) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + stockPrioritaire_h_cond + MassFlowChaudiere * CpWat
            Matrice(13, 13) = Matrice(13, 13) + (Kp(12) + Kp(13)) * stockPrioritaire_h_cap_Vh
            Matrice(13, 14) = -Kp(13) * stockPrioritaire_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(13, IterPasDeTemps - 1)
            ' The boiler supply enters at layer 13, which is also the layer the boiler controller
            ' reads.
            VecteurB_D = MassFlowChaudiere * CpWat * TFlowChaudiere
            VecteurB(13) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 6==>Ballon
            Matrice(14, 13) = -(VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + Kp(13) * stockPrioritaire_h_cap_Vh)
            Matrice(14, 14) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + stockPrioritaire_h_cond
            Matrice(14, 14) = Matrice(14, 14) + (Kp(13) + Kp(14)) * stockPrioritaire_h_cap_Vh
            Matrice(14, 15) = -Kp(14) * stockPrioritaire_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(14, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(14) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D


            'Couche 7==>Ballon
            Matrice(15, 14) = -(VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + Kp(14) * stockPrioritaire_h_cap_Vh)
            Matrice(15, 15) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + stockPrioritaire_h_cond
            Matrice(15, 15) = Matrice(15, 15) + (Kp(14) + Kp(15)) * stockPrioritaire_h_cap_Vh
            Matrice(15, 16) = -Kp(15) * stockPrioritaire_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(15, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(15) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 8==>Ballon
            Matrice(16, 15) = -(VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + Kp(15) * stockPrioritaire_h_cap_Vh)
            Matrice(16, 16) = stockPrioritaire_h_cap + VECS_Horaire_Systeme(Heure) * CpWat + DebBoucleBallon * CpWat + stockPrioritaire_h_cond
            ' The top layer has no neighbour above. Water leaves here for draw-off and
            ' recirculation.
            Matrice(16, 16) = Matrice(16, 16) + Kp(15) * stockPrioritaire_h_cap_Vh

            VecteurB_A = 0
            VecteurB_B = stockPrioritaire_h_cond * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = stockPrioritaire_h_cap * TBallon(16, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(16) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            '- résolution de système par la méthode de Thomas
            MsgConv = "OK"
            ' The Thomas algorithm solves the tridiagonal system. The temperatures are copied into
            ' this step's column of TBallon.
            MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, MsgConv)
            For i = 1 To 16
                TBallon(i, IterPasDeTemps) = VecteurT(i)
            Next

            'Vérification du maintien des couches indépendantes
            is_T_solvec = 1
            ' An inversion is a lower layer more than 0.01 warmer than the one above it. Each
            ' inversion sets its Kp to 1e5 and forces another solve. The loop ends only when a
            ' full pass finds none.
            For app_couche = 1 To 7
                If TBallon(app_couche, IterPasDeTemps) > TBallon(app_couche + 1, IterPasDeTemps) + 0.01 Then
                    Kp(app_couche) = 10 ^ 5
                    m_ballon_ECS = m_ballon_ECS + 1
                    is_T_solvec = 0
                Else
                    ' Kp returns to 0 only while no inversion has been found yet. After the first
                    ' one, earlier couplings stay active.
                    If m_ballon_ECS = 0 Then
                        Kp(app_couche) = 0
                    End If
                End If
            Next app_couche

            For app_couche = 9 To 15
                If TBallon(app_couche, IterPasDeTemps) > TBallon(app_couche + 1, IterPasDeTemps) + 0.01 Then
                    Kp(app_couche) = 10 ^ 5
                    m_ballon_ECS = m_ballon_ECS + 1
                    is_T_solvec = 0
                Else
                    If m_ballon_ECS = 0 Then
                        Kp(app_couche) = 0
                    End If
                End If
            Next app_couche
        Loop Until is_T_solvec = 1


        ' Heat from the condenser is computed against layer 1, the temperature at which that loop
        ' returns.
        QPAC_Prechauffage_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        ' Boiler heat is computed against layer 9, where the boiler loop leaves the store.
        QChaudiere_Horaire = MassFlowChaudiere * CpWat * (TFlowChaudiere - TBallon(9, IterPasDeTemps)) * PasDeTemps

        Qaux_Horaire = 0

        ' Draw-off energy is the top-layer temperature above mains temperature.
        QPuiseeBallon_Horaire = VECS_Horaire_Systeme(Heure) * CpWat * (TBallon(16, IterPasDeTemps) - TEF_Horaire(Heure)) * PasDeTemps
        ' When VarianteBouclage is 2, the heat carried away by recirculation is also counted as
        ' drawn from the store.
        If Projet.Installation.VarianteBouclage = 2 Then
            QPuiseeBallon_Horaire = QPuiseeBallon_Horaire + DebBoucleBallon * CpWat * (TBallon(16, IterPasDeTemps) - TRetBoucleBallon) * PasDeTemps
        End If

        'Calcul des pertes de la boucle Prechauffage
        Tavg = TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps)
        Tavg = (Tavg + TBallon(5, IterPasDeTemps) + TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8
        ' Because h_cond is DS / 8 per layer, summing the layer losses equals DS times (mean
        ' temperature minus ambient). For example, with DS = 2, a mean of 50, an ambient of 20 and
        ' PasDeTemps = 1, the loss is 60.
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (Tavg - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps

        'Calcul des pertes de la boucle E.C.S.
        Tavg = TBallon(9, IterPasDeTemps) + TBallon(10, IterPasDeTemps) + TBallon(11, IterPasDeTemps) + TBallon(12, IterPasDeTemps)
        ' This is the same average over layers 9 to 16 for the priority store.
        Tavg = (Tavg + TBallon(13, IterPasDeTemps) + TBallon(14, IterPasDeTemps) + TBallon(15, IterPasDeTemps) + TBallon(16, IterPasDeTemps)) / 8
        StockPrioritaire_Perte_Horaire = StockPrioritaire_DS * (Tavg - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

    End Sub

End Class
