' Simulates a heat pump step by step over a year. A solar collector loop feeds its evaporator, and
' its condenser charges one of two stratified tanks: preheating (layers 1 to 8) and priority
' (layers 9 to 16), which the hot water draw crosses in series. For each step, Calcul_SoloPAC_20
' calls the two regulation routines on the previous step's layer temperatures. It then loops the
' collector, heat pump, distribution and tank balances until their residuals fall below ErreurMax.
' Matrice_Ballon_Systeme20 solves the layers implicitly into TBallon, which later passes and steps
' read back. Results are summed per month.
Imports System.Math
Imports System.IO
Partial Public Class SoloPACNoyau
    Inherits Form

#Region "Système 20 : 2 stratifiés : prioritaire et prechauffage"
    ''' <summary>
    ''' Runs the whole year for this configuration: it resets the energies, seeds every layer at 55
    ''' °C and rewrites the report header. Then, for each time step, it sets the control states once
    ''' and repeats the component balances until the error is below ErreurMax or 100 passes are
    ''' done. The control states stay fixed inside the convergence loop, so only temperatures and
    ''' flows converge. Outputs are shared fields: TBallon and the Tab_ arrays per step, the _m
    ''' arrays per month, and the warning and safety counters.
    ''' </summary>
    Private Sub Calcul_SoloPAC_20()

        'Calcul grace au SoloPAC zonage.
        'Initialisations générales
        Initialisation_Energies()
        ' DimensionMatrice is the system size handed to MethodeThomas; it must match the 16 layers
        ' assembled in Matrice_Ballon_Systeme20, 8 per tank.
        DimensionMatrice = 16


        ' iMois only moves forward, by at most one month per step, as Heure passes the end hours
        ' in Tab_FinMois; it indexes every monthly accumulator and the monthly hot water setpoint.
        Dim iMois As Integer = 1
        ' Index 0 of the step arrays is the state before the first step; on its first convergence
        ' pass, step n reads index n − 1.
        Tab_TInlet_Coll(0) = T2m(1)         'tableau des températures en entrée collecteur : copie de la temperature d'entrée du capteur
        Tab_TOutlet_Coll(0) = T2m(1)
        ' The condenser temperatures start at 55, the same value used to seed all tank layers
        ' below.
        Tab_TOutlet_Cond(0) = 55            'tableau des températures en sortie condenseur
        Tab_TInlet_Cond(0) = 55

        ' Flows are recomputed on every convergence pass from the ON_ flags, so they always
        ' reflect the states chosen before the loop.
        Dim TFlowCondenseurPAC, MassFlowCondenseur_Prechauffage, MassFlowCondenseur_Prioritaire, MassFlowCondenseurPAC, MassFlowEvap As Single
        Dim TFlowEvaporateurPAC, TOutletEvaporateurPAC, TInletEvaporateurPAC, TRetourEvaporateurPAC As Single
        Dim TBallon_TFlowCondenseur, TOutletCondenseurPAC As Single
        Dim BilanPAC_Global, BilanFrigorifique, BilanThermique, ErreurConvergence As Single
        Dim Ratio_GainCapteur, Ratio_Evaporateur, Ratio_Condenseur As Single
        Dim VireECS_Horaire, VBouclageSysteme_TRetBoucleBallon, ConsoECS_Horaire, QECS_Horaire, TECS_Puisage_Horaire As Single
        Dim DeltaTInletCollecteur, DeltaTOutletCollecteur, DeltaTOutletCondenseur As Single

        'TBallon clé = puit virtuel à 55 °C
        'initialisation virtuelle avant le début de la simu
        For i As Integer = 1 To 16
            ' Column 0 of TBallon is the initial store state, which the regulation and the tank
            ' solve read as the previous step at step 1.
            TBallon(i, 0) = 55
        Next
        'initialisation du temps du chargement de la simulation
        ProgressBarCalcul.Value = 0
        'Ecriture dans le fichier rapport
        Using Rapportsw As StreamWriter = New StreamWriter(FileNameRapport, False)
            ' The report is opened with append set to False, so each run replaces the previous
            ' file; convergence messages later reopen it in append mode.
            MessageRapport = "Rapport de simulation"
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            Rapportsw.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            Rapportsw.WriteLine(MessageRapport)
        End Using

#Region "Calcul Horaire (sur 1 an)"
        'on boucle sur chaque pas de temps
        For IterPasDeTemps = 1 To NbPasDeTemps

            MessageWarningTemporaire = ""
            ' Heure is the 1-based hour used to index the hourly profiles. With PasDeTemps = 0.25,
            ' steps 1 to 3 give Floor(0.25 to 0.75) + 1 = 1, and step 4 gives Floor(1) + 1 = 2.
            Heure = Math.Floor(IterPasDeTemps * PasDeTemps) + 1 'heure en cours

            'initialisation de la progress bar
            If Heure > Tab_FinMois(iMois) Then 'calcul du changement de mois sur 8760
                ' Only one month is added per step; the progress bar is then set to iMois / 12 ×
                ' 100, for example 3 / 12 × 100 = 25.
                iMois = iMois + 1 'On passe au mois suivant
                'Progressbar : chaque mois 
                'La progressbar en % : mois en cours /12 * 100 
                ProgressBarCalcul.Value = iMois / 12 * 100
                Me.ProgressBarCalcul.Update()
            End If

#Region "BlocConvergence"
            'initialisation du pas de convergence à 1
            Dim PasConvergence As Integer = 1
            'initialisation des sécurités
            SecuritePAC = 0
            ' These flags are reset each step; after the convergence loop, a flag equal to 1 adds
            ' PasDeTemps to the matching Somme_ total.
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0
            'régulation avant de commencer la boucle de convergence
            Regulation_Resistance_Appoint_Systeme20()
            Regulation_PAC_Stratifie_Systeme20()
            'Boucle de convergence

            Do
                'initialisation des debits
                InitMatrice()
                ' The regulation sets each ON_ flag only to 0 or 1 and never leaves both at 1, so
                ' at most one tank gets condenser flow; the evaporator flows whenever either flag
                ' is set. Example: ON_Prioritaire = 1, nominal condenser flow 0.3 and NbPAC 2 give
                ' 0.6 to the priority tank and 0 to preheating.
                MassFlowCondenseur_Prechauffage = ON_Prechauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                MassFlowCondenseur_Prioritaire = ON_Prioritaire * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                MassFlowCondenseurPAC = MassFlowCondenseur_Prechauffage + MassFlowCondenseur_Prioritaire
                MassFlowEvap = (ON_Prechauffage + ON_Prioritaire) * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC

                'Si premier pas de convergence, prendre valeur de Tentrée Collecteur et Tentrée Condenseur 
                'Sinon prendre valeur Toutlet et valeur de Tentrée Condenseur calculées par itération de convergence à t+1
                'A t+1, Tinlet Condenseur = T dernier page balllon
                If PasConvergence = 1 Then
                    ' The first pass starts from the previous step's collector return and the
                    ' bottom layer of the tank being charged: layer 1 for preheating, layer 9 for
                    ' priority. Later passes use the values the previous pass of this step just
                    ' stored. With neither tank charged, layer 9 is read, but the zero flows give
                    ' zero condenser energy.
                    TFlowEvaporateurPAC = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    If ON_Prechauffage = 1 Then
                        TBallon_TFlowCondenseur = TBallon(1, IterPasDeTemps - 1)
                    Else
                        TBallon_TFlowCondenseur = TBallon(9, IterPasDeTemps - 1)
                    End If
                Else
                    TFlowEvaporateurPAC = Tab_TInlet_Coll(IterPasDeTemps)
                    If ON_Prechauffage = 1 Then
                        TBallon_TFlowCondenseur = TBallon(1, IterPasDeTemps)
                    Else
                        TBallon_TFlowCondenseur = TBallon(9, IterPasDeTemps)
                    End If
                End If

                'Bilan Capteur
                BilanBoucleCapteur(MassFlowEvap, TFlowEvaporateurPAC, TOutletEvaporateurPAC, CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)

                ' The collector loop outlet is used directly as the evaporator inlet, with no
                ' extra loss between them.
                TInletEvaporateurPAC = TOutletEvaporateurPAC

                'Bilan Pac

                BilanPAC(TInletEvaporateurPAC, TBallon_TFlowCondenseur, MassFlowEvap, MassFlowCondenseurPAC, TRetourEvaporateurPAC, TOutletCondenseurPAC, COP_Horaire, Pabs_Horaire, SecuritePAC)



                ' Distribution balance at the month's hot water setpoint; its recirculation return
                ' temperature feeds layer 12 of the priority tank, and its draw-off temperature
                ' feeds QECS_Puisage_Horaire.
                BilanDistributionECSSansMitigeur(FichierBesoinsECS.TECS_m(iMois), VireECS_Horaire, VBouclageSysteme_TRetBoucleBallon, ConsoECS_Horaire, QECS_Horaire, QBouclage_Horaire, QRechauffeurBoucle_Horaire, TECS_Puisage_Horaire)

                'Les Tentrée collecteur à t + 1 = Tsortie calculée à partir des Tentrée collecteur à t
                DeltaTInletCollecteur = Abs(Tab_TInlet_Coll(IterPasDeTemps) - TRetourEvaporateurPAC)
                DeltaTOutletCollecteur = Abs(Tab_TOutlet_Coll(IterPasDeTemps) - TOutletEvaporateurPAC)
                DeltaTOutletCondenseur = Abs(Tab_TOutlet_Cond(IterPasDeTemps) - TOutletCondenseurPAC)

                'Puis il faut les tracer pour la convergence des températures entrée collecteur à t+1 en itérant sur les Toutlet calculées
                Tab_TInlet_Coll(IterPasDeTemps) = TRetourEvaporateurPAC
                Tab_TOutlet_Coll(IterPasDeTemps) = TOutletEvaporateurPAC
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutletCondenseurPAC

                'Bilan Ballon de stockage

                TFlowCondenseurPAC = TOutletCondenseurPAC

                ' The condenser outlet is used as the inlet temperature of whichever tank has
                ' flow; the new layer temperatures are written to TBallon at the current step.
                Matrice_Ballon_Systeme20(TFlowCondenseurPAC, VBouclageSysteme_TRetBoucleBallon,
                                       MassFlowCondenseur_Prechauffage, MassFlowCondenseur_Prioritaire,
                                       QPAC_Prechauffage_Horaire, QPAC_Prioritaire_Horaire, Qaux_Horaire, QPuiseeBallon_Horaire, StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)


                ' The condenser inlet is recorded as the bottom layer of the charged tank after
                ' the solve, the same layer the next pass reads.
                If ON_Prechauffage = 1 Then
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)
                Else
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(9, IterPasDeTemps)
                End If

                ' Step energies are flow × Cp × ΔT × PasDeTemps. Example: MassFlow × CpWat = 100,
                ' outlet 60, inlet 50 and PasDeTemps 1 give 1000 on the condenser; a stopped heat
                ' pump gives 0.
                QPAC_Condenseur_Horaire = MassFlowCondenseurPAC * CpWat * (TOutletCondenseurPAC - TBallon_TFlowCondenseur) * PasDeTemps
                QPAC_Evaporateur_Horaire = MassFlowEvap * CpGly * (TInletEvaporateurPAC - TRetourEvaporateurPAC) * PasDeTemps

                Pabs_Horaire = Pabs_Horaire * PasDeTemps

                ' QECS_Puisage uses the actual draw-off temperature, while BesoinsECS below uses
                ' the monthly setpoint, so the two differ whenever the tap temperature misses the
                ' setpoint.
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TECS_Puisage_Horaire - TEF_Horaire(Heure)) * PasDeTemps

                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (FichierBesoinsECS.TECS_m(iMois) - TEF_Horaire(Heure)) * PasDeTemps


                'Systeme C : Elaboration des bilans

                BilanFrigorifique = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                BilanPAC_Global = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                BilanThermique = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire
                ' Auxiliary use is PauxPAC always, plus both circulators while the condenser
                ' flows, scaled by NbPAC and the step length. Example: PauxPAC 10, circulators 40
                ' and 60, NbPAC 2 and PasDeTemps 1 give (10 + 100) × 2 = 220.
                WAux_Horaire = PauxPAC
                'conso Pompes Primaires (capteur) + Secondaires (eau chaude sanitaire) en Pauxpac 
                If MassFlowCondenseurPAC > 0 Then
                    WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                End If
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps 'Pour visualisation courbe


                ' Each residual is divided by its reference energy to give a fractional error, and
                ' a zero reference yields 0 instead of a division by zero. Example:
                ' BilanFrigorifique 5 over a gain of 500 gives 0.01.
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    Ratio_GainCapteur = Abs(BilanFrigorifique / Gain_Capteur_Horaire) 'erreur fractionnelle de puisage capteur
                Else
                    Ratio_GainCapteur = 0
                End If
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    Ratio_Evaporateur = Abs(BilanPAC_Global / QPAC_Evaporateur_Horaire) 'erreur fractionnelle de puisage PAC (évaporateur)
                Else
                    Ratio_Evaporateur = 0
                End If
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    Ratio_Condenseur = Abs(BilanThermique / QPAC_Condenseur_Horaire) ' erreur fractionnelle de puisage PAC (condenseur)
                Else
                    Ratio_Condenseur = 0
                End If
                ' The error sums the three fractions and, while the condenser flows, adds the
                ' three temperature changes in °C, so ErreurMax bounds a mix of fractions and
                ' degrees.
                ErreurConvergence = Ratio_GainCapteur + Ratio_Evaporateur + Ratio_Condenseur 'Cumul des erreurs

                If MassFlowCondenseurPAC > 0 Then
                    'erreur absolue DeltaT PAC collecteur capteur
                    ErreurConvergence = ErreurConvergence + DeltaTOutletCollecteur + DeltaTOutletCondenseur + DeltaTInletCollecteur
                End If

                PasConvergence = PasConvergence + 1

                ' After the 100th pass, PasConvergence is 101. The step is then logged and counted
                ' in PbConvergence, and the error is set just below ErreurMax so the Until test
                ' ends the loop with the last pass's values.
                If PasConvergence > 100 Then
                    Using Rapportsw As StreamWriter = New StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & ErreurConvergence
                        Rapportsw.WriteLine(MessageRapport)
                        ErreurConvergence = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If


            Loop Until ErreurConvergence < ErreurMax

#End Region


            'Sorties de la boucle de convergence 
#Region "Ecriture des resultats mois par mois"

            ' Monthly totals divide the step energies by 1000 to get the kWh noted beside them;
            ' WAux_Horaire is added without that division.
            Qaux_m(iMois) = Qaux_m(iMois) + Qaux_Horaire / 1000 'kWhth
            QPuiseeBallon_m(iMois) = QPuiseeBallon_m(iMois) + QPuiseeBallon_Horaire / 1000 'kWth
            QECS_Puisage_m(iMois) = QECS_Puisage_m(iMois) + QECS_Puisage_Horaire / 1000 'kWhth
            BesoinsECS_m(iMois) = BesoinsECS_m(iMois) + BesoinsECS_Horaire / 1000 'kWhth
            StockPrechauffage_Perte_m(iMois) = StockPrechauffage_Perte_m(iMois) + StockPrechauffage_Perte_Horaire / 1000 'kWhth ballon stock prechauffage
            StockPrioritaire_Perte_m(iMois) = StockPrioritaire_Perte_m(iMois) + StockPrioritaire_Perte_Horaire / 1000 'kWhth ballon stock prioritaire
            QPAC_Prechauffage_m(iMois) = QPAC_Prechauffage_m(iMois) + QPAC_Prechauffage_Horaire / 1000 'kWhth
            QPAC_Prioritaire_m(iMois) = QPAC_Prioritaire_m(iMois) + QPAC_Prioritaire_Horaire / 1000 'kWhth
            CanalisationAller_Bilan_m(iMois) = CanalisationAller_Bilan_m(iMois) + CanalisationAller_Bilan_Horaire / 1000 'kWhth
            CanalisationRetour_Bilan_m(iMois) = CanalisationRetour_Bilan_m(iMois) + CanalisationRetour_Bilan_Horaire / 1000 'kWhth
            Gain_Capteur_m(iMois) = Gain_Capteur_m(iMois) + Gain_Capteur_Horaire / 1000 'kWhth
            QPAC_Condenseur_m(iMois) = QPAC_Condenseur_m(iMois) + QPAC_Condenseur_Horaire / 1000 'kWhth
            QPAC_Evaporateur_m(iMois) = QPAC_Evaporateur_m(iMois) + QPAC_Evaporateur_Horaire / 1000 'kWhth
            Pabs_m(iMois) = Pabs_m(iMois) + Pabs_Horaire / 1000 'kWhth
            QBouclage_m(iMois) = QBouclage_m(iMois) + QBouclage_Horaire / 1000 'kWhth
            QRechauffeurBoucle_m(iMois) = QRechauffeurBoucle_m(iMois) + QRechauffeurBoucle_Horaire / 1000 'kWhth
            WAux_m(iMois) = WAux_m(iMois) + WAux_Horaire

            ' A compressor hour counts only when the condenser flows and the last pass raised no
            ' SecuritePAC.
            If MassFlowCondenseurPAC > 0 And SecuritePAC = 0 Then
                NbHeureCompresseur_m(iMois) = NbHeureCompresseur_m(iMois) + PasDeTemps
            End If

            'ecriture dans le tableau des warnings 
            If MessageWarningTemporaire <> "" Then
                ' Any warning text raised during the step is stored once, at the next free slot,
                ' then cleared.
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

#End Region


            ' Each safety flag left at 1 adds the step length to its yearly duration.
            If Securite_BT_Evap = 1 Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If Securite_HT_Evap = 1 Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If Securite_HT_Cond = 1 Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            'Sauvegarde pour tests
            If CheckBox_Sauve.Checked = True Then SauveResultat(FileNameTempo, 14, IterPasDeTemps)

        Next IterPasDeTemps

#End Region

    End Sub

#Region "Système 20 : Résistance Appoint"
    ''' <summary>
    ''' Thermostat with 2 °C hysteresis on layer 14, where the resistance heats, using the previous
    ''' step. Example with a setpoint of 50: 49 turns it on, 53 turns it off, and 51 leaves ON_Paux
    ''' unchanged.
    ''' </summary>
    Private Sub Regulation_Resistance_Appoint_Systeme20()
        Dim HystP As Single = 2
        'Thermostat 
        If TBallon(14, IterPasDeTemps - 1) < Projet.Installation.StockPrioritaire_TconsPaux Then ON_Paux = 1
        If TBallon(14, IterPasDeTemps - 1) > Projet.Installation.StockPrioritaire_TconsPaux + HystP Then ON_Paux = 0

    End Sub

#End Region

#Region "Système 20 : PAC vers les 2 ballons"
    ''' <summary>
    ''' Chooses which tank the heat pump charges, and the priority tank wins. Layer 12 below 55
    ''' starts priority charging, above 60 stops it, and in between the state holds. Only when
    ''' priority is off is preheating checked, on layer 4 against 50 and 55; while priority is on,
    ''' preheating is forced to 0.
    ''' </summary>
    Private Sub Regulation_PAC_Stratifie_Systeme20()
        Dim LimiteT_prioritaire, LimiteT_prechauffage, HystP As Single
        LimiteT_prioritaire = 55 'température de consigne prioritaire
        LimiteT_prechauffage = 50 'température inferieur à prioritaire pour enclencher le prechauffage
        HystP = 5  'pas de régulation de 5°C

        'si consigne Ballon Prioritaire 55°C inferieur à 55°C alors prioritaire prioritaire
        If TBallon(12, IterPasDeTemps - 1) < LimiteT_prioritaire Then ON_Prioritaire = 1
        ' Example: layer 12 at 57 with ON_Prioritaire already 1 keeps charging the priority tank;
        ' at 57 with it at 0 it stays off.
        If TBallon(12, IterPasDeTemps - 1) > LimiteT_prioritaire + HystP Then ON_Prioritaire = 0

        'si Ballon Prioritaire au-dessus de 50°C et Ballon Prechauffage inferieur à 50°C : On enclenche le prechauffage
        If ON_Prioritaire = 0 Then
            ' Preheating holds its last state between 50 and 55 °C, but that state is 0 right
            ' after a priority period, since the Else branch clears it.
            If TBallon(4, IterPasDeTemps - 1) < LimiteT_prechauffage Then ON_Prechauffage = 1
            If TBallon(4, IterPasDeTemps - 1) > LimiteT_prechauffage + HystP Then ON_Prechauffage = 0
        Else
            ON_Prechauffage = 0 'si prioritaire prioritaire : prechauffage arreté 
        End If

    End Sub

#End Region

#Region "Système 20 : Matrice des 2 ballons"
    ''' <summary>
    ''' Builds and solves the implicit heat balance of the 16 layers for one step. Each row weighs
    ''' stored energy against the previous temperature, ambient losses, advection by the draw, the
    ''' recirculation and the charging flow, and optional mixing. MethodeThomas solves the
    ''' tridiagonal system. If a layer ends warmer than the one above, that pair is flagged for
    ''' forced mixing and the system is rebuilt and solved again until no inversion remains. It then
    ''' returns the step energies and tank losses ByRef.
    ''' </summary>
    Private Sub Matrice_Ballon_Systeme20(ByVal TFlowCondenseurPAC As Single, ByVal TRetBoucleBallon As Single,
                                         ByVal MassFlowCondenseurPAC_Prechauffage As Single, ByVal MassFlowCondenseurPAC_Prioritaire As Single,
                                         ByRef QPAC_Prechauffage_Horaire As Single, ByRef QPAC_Prioritaire_Horaire As Single,
                                         ByRef Qaux_Horaire As Single, ByRef QPuiseeBallon_Horaire As Single,
                                         ByRef StockPrechauffage_Perte_Horaire As Single, ByRef StockPrioritaire_Perte_Horaire As Single)
        Dim Stable, NbInversions As Integer
        ' Inversion(k) is the mixing flag between layers k and k + 1, either 0 or 100000; index 8
        ' is never set, so the two tanks never mix with each other.
        Dim Inversion(16) As Double
        Dim TMoyenne As Single
        Dim MessageThomas As String
        Dim CapaCouche_Prechauffage, PerteCouche_Prechauffage, Melange_Prechauffage As Single
        Dim CapaCouche_Prioritaire, PerteCouche_Prioritaire, Melange_Prioritaire As Single

        'pas de mélange au départ
        For k As Integer = 1 To 15
            Inversion(k) = 0
        Next
        NbInversions = 0

        'ballon de prechauffage : couches 1 à 8
        CapaCouche_Prechauffage = StockPrechauffage_Volume / 8 / PasDeTemps * CpWat
        PerteCouche_Prechauffage = StockPrechauffage_DS / 8
        Melange_Prechauffage = CpWat * StockPrechauffage_Volume / PasDeTemps
        'ballon prioritaire : couches 9 à 16
        CapaCouche_Prioritaire = StockPrioritaire_Volume / 8 / PasDeTemps * CpWat
        PerteCouche_Prioritaire = StockPrioritaire_DS / 8
        Melange_Prioritaire = CpWat * StockPrioritaire_Volume / PasDeTemps

        ' All rows and the right-hand side are rebuilt on each pass, since only the Inversion
        ' flags change between passes; entries never written here, such as (8,9), keep what the
        ' caller's InitMatrice left.
        Do
            'Couche 1 : entrée eau froide
            Matrice(1, 1) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(1, 1) = Matrice(1, 1) + Inversion(1) * Melange_Prechauffage
            Matrice(1, 2) = -(MassFlowCondenseurPAC_Prechauffage * CpWat + Inversion(1) * Melange_Prechauffage)
            VecteurB_A = VECS_Horaire_Systeme(Heure) * CpWat * TEF_Horaire(Heure)
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 2
            Matrice(2, 1) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(1) * Melange_Prechauffage)
            Matrice(2, 2) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (Inversion(1) + Inversion(2)) * Melange_Prechauffage
            Matrice(2, 3) = -(Inversion(2) * Melange_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 3
            Matrice(3, 2) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(2) * Melange_Prechauffage)
            Matrice(3, 3) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (Inversion(2) + Inversion(3)) * Melange_Prechauffage
            Matrice(3, 4) = -(Inversion(3) * Melange_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 4 : retour condenseur
            Matrice(4, 3) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(3) * Melange_Prechauffage)
            Matrice(4, 4) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (Inversion(3) + Inversion(4)) * Melange_Prechauffage
            Matrice(4, 5) = -Inversion(4) * Melange_Prechauffage
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(4, IterPasDeTemps - 1)
            VecteurB_D = MassFlowCondenseurPAC_Prechauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 5
            Matrice(5, 4) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(4) * Melange_Prechauffage)
            Matrice(5, 5) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage
            Matrice(5, 5) = Matrice(5, 5) + (Inversion(4) + Inversion(5)) * Melange_Prechauffage
            Matrice(5, 6) = -Inversion(5) * Melange_Prechauffage
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 6
            Matrice(6, 5) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(5) * Melange_Prechauffage)
            Matrice(6, 6) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage
            Matrice(6, 6) = Matrice(6, 6) + (Inversion(5) + Inversion(6)) * Melange_Prechauffage
            Matrice(6, 7) = -Inversion(6) * Melange_Prechauffage
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 7
            Matrice(7, 6) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(6) * Melange_Prechauffage)
            Matrice(7, 7) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage
            Matrice(7, 7) = Matrice(7, 7) + (Inversion(6) + Inversion(7)) * Melange_Prechauffage
            Matrice(7, 8) = -Inversion(7) * Melange_Prechauffage
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 8 : sortie vers le ballon prioritaire
            Matrice(8, 7) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(7) * Melange_Prechauffage)
            Matrice(8, 8) = CapaCouche_Prechauffage + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prechauffage
            Matrice(8, 8) = Matrice(8, 8) + Inversion(7) * Melange_Prechauffage
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prechauffage * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = CapaCouche_Prechauffage * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 9 : entrée du ballon prioritaire
            Matrice(9, 8) = -VECS_Horaire_Systeme(Heure) * CpWat
            Matrice(9, 9) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prioritaire + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(9, 9) = Matrice(9, 9) + Inversion(9) * Melange_Prioritaire
            Matrice(9, 10) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + Inversion(9) * Melange_Prioritaire)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(9, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(9) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 10
            Matrice(10, 9) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(9) * Melange_Prioritaire)
            Matrice(10, 10) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prioritaire + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(10, 10) = Matrice(10, 10) + (Inversion(9) + Inversion(10)) * Melange_Prioritaire
            Matrice(10, 11) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + Inversion(10) * Melange_Prioritaire)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(10, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(10) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 11
            Matrice(11, 10) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(10) * Melange_Prioritaire)
            Matrice(11, 11) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + PerteCouche_Prioritaire + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(11, 11) = Matrice(11, 11) + (Inversion(10) + Inversion(11)) * Melange_Prioritaire
            Matrice(11, 12) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + Inversion(11) * Melange_Prioritaire)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(11, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(11) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 12 : retour bouclage
            Matrice(12, 11) = -(VECS_Horaire_Systeme(Heure) * CpWat + Inversion(11) * Melange_Prioritaire)
            Matrice(12, 12) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + PerteCouche_Prioritaire + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(12, 12) = Matrice(12, 12) + (Inversion(11) + Inversion(12)) * Melange_Prioritaire
            Matrice(12, 13) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + Inversion(12) * Melange_Prioritaire)
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(12, IterPasDeTemps - 1)
            VecteurB_D = VBouclageSysteme_Horaire(Heure) * CpWat * TRetBoucleBallon
            VecteurB(12) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 13 : retour condenseur
            Matrice(13, 12) = -(VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + Inversion(12) * Melange_Prioritaire)
            Matrice(13, 13) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + PerteCouche_Prioritaire + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(13, 13) = Matrice(13, 13) + (Inversion(12) + Inversion(13)) * Melange_Prioritaire
            Matrice(13, 14) = -Inversion(13) * Melange_Prioritaire
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(13, IterPasDeTemps - 1)
            VecteurB_D = MassFlowCondenseurPAC_Prioritaire * CpWat * TFlowCondenseurPAC
            VecteurB(13) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 14 : résistance d'appoint
            Matrice(14, 13) = -(VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + Inversion(13) * Melange_Prioritaire)
            Matrice(14, 14) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + PerteCouche_Prioritaire
            Matrice(14, 14) = Matrice(14, 14) + (Inversion(13) + Inversion(14)) * Melange_Prioritaire
            Matrice(14, 15) = -Inversion(14) * Melange_Prioritaire
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(14, IterPasDeTemps - 1)
            VecteurB_D = ON_Paux * Projet.Installation.StockPrioritaire_Paux
            VecteurB(14) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 15
            Matrice(15, 14) = -(VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + Inversion(14) * Melange_Prioritaire)
            Matrice(15, 15) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + PerteCouche_Prioritaire
            Matrice(15, 15) = Matrice(15, 15) + (Inversion(14) + Inversion(15)) * Melange_Prioritaire
            Matrice(15, 16) = -Inversion(15) * Melange_Prioritaire
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(15, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(15) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Couche 16 : départ eau chaude
            Matrice(16, 15) = -(VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + Inversion(15) * Melange_Prioritaire)
            Matrice(16, 16) = CapaCouche_Prioritaire + VECS_Horaire_Systeme(Heure) * CpWat + VBouclageSysteme_Horaire(Heure) * CpWat + PerteCouche_Prioritaire
            Matrice(16, 16) = Matrice(16, 16) + Inversion(15) * Melange_Prioritaire
            VecteurB_A = 0
            VecteurB_B = PerteCouche_Prioritaire * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = CapaCouche_Prioritaire * TBallon(16, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(16) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Résolution du système tridiagonal
            MessageThomas = "OK"
            ' The result replaces TBallon at the current step on every pass, so a later pass
            ' overwrites an inverted profile.
            Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, MessageThomas)
            For iCouche As Integer = 1 To 16
                TBallon(iCouche, IterPasDeTemps) = VecteurT(iCouche)
            Next

            'Contrôle des inversions de température : mélange des couches concernées
            Stable = 1
            For iCouche As Integer = 1 To 7
                If TBallon(iCouche, IterPasDeTemps) > TBallon(iCouche + 1, IterPasDeTemps) + 0.01 Then
                    Inversion(iCouche) = 100000
                    NbInversions = NbInversions + 1
                    Stable = 0
                ElseIf NbInversions = 0 Then
                    Inversion(iCouche) = 0
                End If
            Next
            For iCouche As Integer = 9 To 15
                If TBallon(iCouche, IterPasDeTemps) > TBallon(iCouche + 1, IterPasDeTemps) + 0.01 Then
                    Inversion(iCouche) = 100000
                    NbInversions = NbInversions + 1
                    Stable = 0
                ElseIf NbInversions = 0 Then
                    Inversion(iCouche) = 0
                End If
            Next
        Loop Until Stable = 1

        'Bilans du pas de temps
        QPAC_Prechauffage_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        QPAC_Prioritaire_Horaire = MassFlowCondenseurPAC_Prioritaire * CpWat * (TFlowCondenseurPAC - TBallon(9, IterPasDeTemps)) * PasDeTemps
        Qaux_Horaire = ON_Paux * Projet.Installation.StockPrioritaire_Paux * PasDeTemps
        ' Heat drawn is the draw flow heated from TEF to layer 16; with VarianteBouclage = 2, the
        ' recirculation heat from its return temperature up to layer 16 is added.
        QPuiseeBallon_Horaire = VECS_Horaire_Systeme(Heure) * CpWat * (TBallon(16, IterPasDeTemps) - TEF_Horaire(Heure)) * PasDeTemps
        If Projet.Installation.VarianteBouclage = 2 Then QPuiseeBallon_Horaire = QPuiseeBallon_Horaire + VBouclageSysteme_Horaire(Heure) * CpWat * (TBallon(16, IterPasDeTemps) - TRetBoucleBallon) * PasDeTemps

        'Pertes du ballon de prechauffage
        TMoyenne = TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps)
        TMoyenne = (TMoyenne + TBallon(5, IterPasDeTemps) + TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (TMoyenne - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps

        'Pertes du ballon prioritaire
        TMoyenne = TBallon(9, IterPasDeTemps) + TBallon(10, IterPasDeTemps) + TBallon(11, IterPasDeTemps) + TBallon(12, IterPasDeTemps)
        TMoyenne = (TMoyenne + TBallon(13, IterPasDeTemps) + TBallon(14, IterPasDeTemps) + TBallon(15, IterPasDeTemps) + TBallon(16, IterPasDeTemps)) / 8
        StockPrioritaire_Perte_Horaire = StockPrioritaire_DS * (TMoyenne - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

    End Sub

#End Region
#End Region


End Class
