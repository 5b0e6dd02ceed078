Option Strict Off
Option Explicit On

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    'déclarations des objets de haut niveau

    'Déclarations des variables locales---------------------------------------

    'Températures à un instant t sur 1 pas de temps (échantillonnage dans chaque réservoir)

    ''' <summary>
    ''' Step balance with no recirculation loop. It splits the tap volume into hot and cold shares,
    ''' runs the preheater and then the priority exchanger, and sets return flows and temperatures
    ''' for both tanks. It reads index IterPasDeTemps − 1, so IterPasDeTemps must be at least 1.
    ''' TDepBoucle and TRetBoucle are never assigned here, and loop losses are always zero.
    ''' </summary>
    Private Sub BilanProductionECSInstantane_ECS3_VarianteBouclage0(ByVal TECSPointPuisage As Single,
                                                                    ByRef DebBoucleBallonPrec As Single,
                                                                    ByRef TINBoucleBallonPrec As Single,
                                                                    ByRef DebBoucleBallonPrio As Single,
                                                                    ByRef TINBoucleBallonPrio As Single,
                                                                    ByRef TDepBoucle As Single,
                                                                    ByRef TRetBoucle As Single,
                                                                    ByRef QPipeECSInstPrec_Horaire As Single,
                                                                    ByRef QPipeECSInstPrio_Horaire As Single,
                                                                    ByRef QBouclage_Horaire As Single,
                                                                    ByRef QRechauffeurBoucle_Horaire As Single,
                                                                    ByRef TECS_puisee As Single)

        Dim FlammeBallon As Single
        Dim EPrioritaire As Single
        Dim ErreurBrancheEcart As Single

        Dim EchangeurValeurPrec1 As Single
        Dim MValeurPrio1 As Single
        Dim EchangeurValeurPrio1 As Single
        Dim FlammeValeur2 As Single

        'Modif juillet 2013 : prise en compte d'un point de puisage à moins de 30°C
        TECS_puisee = TECSPointPuisage
        ' The test uses T19 from the previous step, so the mix follows the outlet temperature with
        ' a one-step lag. When the outlet is not above the wanted tap temperature, no cold water
        ' is mixed in: the full tap volume is drawn from the system and the delivered temperature
        ' falls to the outlet temperature.
        If T19(IterPasDeTemps - 1) <= TECSPointPuisage Then
            'modif septembre 2012 : même débit au puisage et au soutirage
            VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure)
            'modif juillet 2013 : prise en compte d'un point de puisage à moins de 30°C
            TECS_puisee = T19(IterPasDeTemps - 1)
        Else
            ' Cold water mixing: only the share of the tap volume that must be hot is drawn from
            ' the system. Example: tap 100 at 40, TEF 10 and T19 55 give 100·30/45 ≈ 66.7.
            VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure)) / (T19(IterPasDeTemps - 1) - TEF_Horaire(Heure))
        End If


        'Préchauffeur-----------------------------------------------------------------------
        If VECS_Horaire_Systeme(Heure) > 0 Then

            'Démarrage production

            'Modif juillet 2021
            'Modif août 2011.
            Dim MValeur0 As Single
            Dim EchangeurValeur0 As Single
            Dim DTReservoirOut0 As Single
            Dim DTEchangeur0 As Single
            Dim DT0 As Single
            Dim EPrioritaire0 As Single
            Dim DTEchangeurValeur0 As Single


            MValeur0 = VECS_Horaire_Systeme(Heure) * CpWat
            EchangeurValeur0 = InstallationCalcul.ETPrec_KEch / MValeur0
            ' Effectiveness NTU/(1 + NTU), the counterflow value for equal capacity rates. The
            ' tank side therefore gets the same flow as the drawn water, which T11 and
            ' DebBoucleBallonPrec rely on. Example: KEch equal to 2·MValeur0 gives 2/3.
            DTEchangeurValeur0 = EchangeurValeur0 / (1 + EchangeurValeur0)
            ' This uses T13 from the previous step, while the new T13 is computed after the
            ' exchange, so the exchange lags the supply pipe by one step.
            DTReservoirOut0 = MValeur0 * (T13(IterPasDeTemps - 1) - TEF_Horaire(Heure))
            DTEchangeur0 = DTEchangeurValeur0 * DTReservoirOut0
            T14(IterPasDeTemps) = TEF_Horaire(Heure) + DTEchangeur0 / MValeur0
            ' Supply pipe from TBallon row 8 to the exchanger, taken as half the circuit length.
            ' The loss coefficient KL·L/2 applies to the mean of inlet and outlet, and solving
            ' m·(Tin − Tout) = KL·L/2·((Tin + Tout)/2 − Tenv) for Tout gives this form. Example: m
            ' 100, KL·L 20, Tin 60 and Tenv 20 give (95·60 + 10·20)/105 ≈ 56.2. The inlet weight m
            ' − KL·L/4 stays positive only while m exceeds KL·L/4.
            T13(IterPasDeTemps) = (MValeur0 - InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4) * TBallon(8, IterPasDeTemps - 1) + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 2 * Projet.Installation.StockPrechauffage_Tenv
            T13(IterPasDeTemps) = T13(IterPasDeTemps) / (MValeur0 + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4)
            ' The tank side drops by the same amount the cold side gained, which holds because
            ' both capacity rates are MValeur0.
            T11(IterPasDeTemps) = T13(IterPasDeTemps) - DTEchangeur0 / MValeur0
            T12(IterPasDeTemps) = (MValeur0 - InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4) * T11(IterPasDeTemps) + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 2 * Projet.Installation.StockPrechauffage_Tenv
            T12(IterPasDeTemps) = T12(IterPasDeTemps) / (MValeur0 + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4)
            ' Preheated water enters the priority exchanger with no pipe loss between the two.
            T18(IterPasDeTemps) = T14(IterPasDeTemps)

            'même technique de résolution du système pour le ballon préchauffeur que pour le ballon principal
            Dim Tdepbcle As Single
            Dim MBECE As Single
            Dim TBECE1 As Single
            Dim TBECE As Single

            Dim BECEValm_Gauche As Single
            Dim BECEValPrio_Gauche As Single
            Dim BECEValrc_Gauche As Single
            Dim MValeur_rc As Single
            Dim EchangeurValeur_rc As Single
            Dim DT_rc As Single
            Dim EPrio As Single


            'calcul du TDepbcle de la branche chaude du canal soutiré
            BECEValm_Gauche = 0.000010 * Projet.Installation.StockPrioritaire_DebitChaudiere
            ' Search bounds for the priority tank-side flow: a tiny fraction of the boiler flow at
            ' the low end and the full boiler flow at the high end. A zero low end would make
            ' MBECE zero and the division by it fail.
            BECEValrc_Gauche = Projet.Installation.StockPrioritaire_DebitChaudiere
            ' Power needed to lift the system flow from T18 to TDepBoucle_Reference. It is clamped
            ' at zero so water already above the reference asks for nothing; the lower-bound flow
            ' is then picked whenever the exchanger power there is positive.
            Tdepbcle = (VECS_Horaire_Systeme(Heure) * CpWat * (TDepBoucle_Reference - T18(IterPasDeTemps)))
            If Tdepbcle < 0 Then Tdepbcle = 0


            '____________________________________________________________________________________________________
            ' calcul de l'EPrio
            ' Phase 1 : on calcule les caractéristiques de l'échangeur
            MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValm_Gauche) * CpWat

            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            TBECE1 = ((BECEValm_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
            ' Tank-side inlet after the supply leg of the priority circuit, using the same pipe
            ' form as the preheater. It is evaluated at the bound or trial flow, since the pipe
            ' loss depends on that flow.
            TBECE = TBECE1 / (BECEValm_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            EchangeurValeurPrec1 = InstallationCalcul.ETPrio_KEch / MBECE
            ' Capacity ratio min/max, within (0, 1]; MBECE uses the smaller of the drawn flow and
            ' the tank-side flow.
            MValeurPrio1 = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValm_Gauche) * CpWat)

            ' The ratio is exactly 1 only when both flows are equal, and that case takes the
            ' NTU/(1 + NTU) form used for the preheater.
            If MValeurPrio1 = 1 Then
                EchangeurValeurPrio1 = (EchangeurValeurPrec1 / (EchangeurValeurPrec1 + 1))
            Else
                EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1))) / (1 - MValeurPrio1 * System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1)))
            End If

            'phase 2 : calcul de la différence de température
            DT0 = MBECE * (TBECE - T18(IterPasDeTemps))
            'phase 3: calcul de la puissance fournie par l'échangeur Prec
            EPrioritaire0 = EchangeurValeurPrio1 * DT0


            ' calcul de l'EPrio
            ' Phase 1 : on calcule les caractéristiques de l'échangeur
            MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValrc_Gauche) * CpWat

            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            TBECE1 = ((BECEValrc_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
            TBECE = TBECE1 / (BECEValrc_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            EchangeurValeurPrec1 = InstallationCalcul.ETPrio_KEch / MBECE
            MValeurPrio1 = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValrc_Gauche) * CpWat)

            If MValeurPrio1 = 1 Then
                EchangeurValeurPrio1 = (EchangeurValeurPrec1 / (EchangeurValeurPrec1 + 1))
            Else
                EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1))) / (1 - MValeurPrio1 * System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1)))
            End If

            'phase 2 : calcul de la différence de température
            DT_rc = MBECE * (TBECE - T18(IterPasDeTemps))
            'phase 3: calcul de la puissance fournie par l'échangeur Prec
            EPrioritaire = EchangeurValeurPrio1 * DT_rc

            ' Dans quelle mesure l'échange avec la branche depbcle du canal soutiré contribue a la puissance à fournir
            ' L'intersection de la droite et de la puissance échangée détermine le débit de la bracnhe depbcle à solliciter
            ' - Si la puissance reste dans les limites de l'échangeur, le débit d'échange est déterminé
            ' - Sinon, l'échange devient proportionnel au débit alors sollicité
            If EPrioritaire < Tdepbcle Then

                ' Even the full boiler flow falls short of the need, so the circuit runs at full
                ' flow and accepts the lower power, leaving T19 below the reference.
                FlammeBallon = EPrioritaire
                BECEValPrio_Gauche = BECEValrc_Gauche
            Else
                ' Even the smallest flow exceeds the need, so the circuit runs at the lower bound
                ' and accepts the surplus power.
                If EPrioritaire0 > Tdepbcle Then
                    FlammeBallon = EPrioritaire0
                    BECEValPrio_Gauche = BECEValm_Gauche
                Else
                    'Optimisation par dichotomie
                    'Objectif : trouver le débit d'échangeur permettant d'obtenir la puissance Tdepbcle
                    Do
                        'première phase : on accepte l'hypothèse que le débit d'échm soit le débit intermédiaire
                        BECEValPrio_Gauche = (BECEValm_Gauche + BECEValrc_Gauche) / 2
                        ' calcul des puissances
                        ' calcul de l'EPrio
                        ' Phase 1 : on calcule les caractéristiques de l'échangeur
                        '''Debut2021_01_22
                        MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValPrio_Gauche) * CpWat

                        'modif decembre 2013 je suppose qu'une partie de l'eau froide pas encore réchauffée est incluse dans le calcul 
                        '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10 % apporté par le Nord"

                        TBECE1 = ((BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
                        TBECE = TBECE1 / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)
                        '''Fin2021_01_22
                        EchangeurValeur_rc = InstallationCalcul.ETPrio_KEch / MBECE
                        MValeur_rc = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValPrio_Gauche) * CpWat)

                        If MValeur_rc = 1 Then
                            EchangeurValeurPrio1 = (EchangeurValeur_rc / (EchangeurValeur_rc + 1))
                        Else
                            EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeur_rc * (1 - MValeur_rc))) / (1 - MValeur_rc * System.Math.Exp(-EchangeurValeur_rc * (1 - MValeur_rc)))
                        End If

                        'phase 2 : calcul de la différence de température
                        DT_rc = MBECE * (TBECE - T18(IterPasDeTemps))
                        'phase 3: calcul de la puissance fournie par l'échangeur Prec
                        EPrio = EchangeurValeurPrio1 * DT_rc

                        ' Convergence is judged on how far the midpoint power lies from the two
                        ' bracket powers, not on its gap to Tdepbcle. The loop stops once the
                        ' bracket has narrowed, and the power kept is the last midpoint, so it
                        ' matches Tdepbcle only within that width. Above 0.5 the error is
                        ' relative, the sum over twice the midpoint power; at or below 0.5 the
                        ' absolute sum is used.
                        FlammeValeur2 = System.Math.Abs(EPrio - EPrioritaire) + System.Math.Abs(EPrio - EPrioritaire0)
                        'troisième phase : déterminer l'erreur obtenue et adapter les valeurs affectées aux limites de l'intervalle
                        If Tdepbcle > 0.5 Then 'calcul de l'erreur relative
                            ErreurBrancheEcart = FlammeValeur2 / (2 * System.Math.Abs(EPrio))
                        Else 'calcul de l'erreur absolue
                            ErreurBrancheEcart = FlammeValeur2
                        End If

                        ' The bisection assumes power rises with tank-side flow. A midpoint above
                        ' the need becomes the new upper end, otherwise the new lower end, and the
                        ' end powers EPrioritaire and EPrioritaire0 follow their bounds.
                        If EPrio > Tdepbcle Then
                            BECEValrc_Gauche = BECEValPrio_Gauche
                            EPrioritaire = EPrio
                        Else
                            BECEValm_Gauche = BECEValPrio_Gauche
                            EPrioritaire0 = EPrio
                        End If
                        'quatrième phase : le test d'erreur
                    Loop Until ErreurBrancheEcart < ErreurMax
                    FlammeBallon = EPrio
                End If
            End If

            ' Outlet of the priority exchanger, with the power spread over the drawn flow.
            ' Example: power 2000 on a capacity rate of 100 lifts T18 by 20.
            T19(IterPasDeTemps) = T18(IterPasDeTemps) + FlammeBallon / (VECS_Horaire_Systeme(Heure) * CpWat)

            'traitement de la branche chaude du soustirage premier canal soutiré

            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            T17(IterPasDeTemps) = (BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1)
            T17(IterPasDeTemps) = T17(IterPasDeTemps) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv)
            T17(IterPasDeTemps) = T17(IterPasDeTemps) / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            ' Tank-side outlet, lowered by the same power over the chosen tank-side flow. At the
            ' lower bound that flow is tiny, so the drop can be large.
            T15(IterPasDeTemps) = T17(IterPasDeTemps) - (FlammeBallon / (BECEValPrio_Gauche * CpWat))
            T16(IterPasDeTemps) = ((BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * T15(IterPasDeTemps) + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv)
            T16(IterPasDeTemps) = T16(IterPasDeTemps) / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            ' Pertes préchauffage et prio
            QPipeECSInstPrec_Horaire = InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) * (0.25 * (TBallon(8, IterPasDeTemps - 1) + T13(IterPasDeTemps) + T11(IterPasDeTemps) + T12(IterPasDeTemps)) - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps
            QPipeECSInstPrio_Horaire = InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) * (0.25 * (TBallon(16, IterPasDeTemps - 1) + T17(IterPasDeTemps) + T15(IterPasDeTemps) + T16(IterPasDeTemps)) - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps


            'les déperditions de la boucle
            QBouclage_Horaire = 0
            QRechauffeurBoucle_Horaire = 0

            ' The preheater tank-side flow equals the drawn flow, as the balanced effectiveness
            ' assumes.
            DebBoucleBallonPrec = VECS_Horaire_Systeme(Heure) 'ajout 2022-11-25
            DebBoucleBallonPrio = BECEValPrio_Gauche 'ajout 2022-11-25
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)

        Else    'VECs_Horaire(Heure)=0---------------------------------------------------------

            'Arrêt production  et maintien des températures d'arret


            T14(IterPasDeTemps) = T14(IterPasDeTemps - 1)
            ' With no draw, every node keeps its previous temperature and both circuit losses are
            ' zero, so idle cooling does not show in these nodes.
            T13(IterPasDeTemps) = T13(IterPasDeTemps - 1)

            T11(IterPasDeTemps) = T11(IterPasDeTemps - 1)

            T12(IterPasDeTemps) = T12(IterPasDeTemps - 1)

            T18(IterPasDeTemps) = T14(IterPasDeTemps)
            T19(IterPasDeTemps) = T19(IterPasDeTemps - 1)

            T17(IterPasDeTemps) = T17(IterPasDeTemps - 1)
            T15(IterPasDeTemps) = T15(IterPasDeTemps - 1)

            T16(IterPasDeTemps) = T16(IterPasDeTemps - 1)

            ' Pertes préchauffage et Prio
            QPipeECSInstPrec_Horaire = 0
            QPipeECSInstPrio_Horaire = 0


            'les déperditions de la boucle
            QBouclage_Horaire = 0
            QRechauffeurBoucle_Horaire = 0

            DebBoucleBallonPrec = 0
            DebBoucleBallonPrio = 0
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)

        End If

    End Sub


    ''' <summary>
    ''' Same step balance with a recirculation loop carrying VBouclage_Horaire. Production is gated
    ''' on the tap volume, and the system flow is solved from the loop balance instead of plain
    ''' mixing. TDepBoucle is always set to TDepBoucle_Reference.
    ''' </summary>
    Private Sub BilanProductionECSInstantane_ECS3_VarianteBouclage1(ByVal TECSPointPuisage As Single,
                                                                   ByRef DebBoucleBallonPrec As Single,
                                                                   ByRef TINBoucleBallonPrec As Single,
                                                                   ByRef DebBoucleBallonPrio As Single,
                                                                   ByRef TINBoucleBallonPrio As Single,
                                                                  ByRef TDepBoucle As Single,
                                                                  ByRef TRetBoucle As Single,
                                                                  ByRef QPipeECSInstPrec_Horaire As Single,
                                                                  ByRef QPipeECSInstPrio_Horaire As Single,
                                                                  ByRef QBouclage_Horaire As Single,
                                                                  ByRef QRechauffeurBoucle_Horaire As Single,
                                                                  ByRef TECS_puisee As Single)
        Dim FlammeBallon As Single
        Dim EPrioritaire As Single
        Dim ErreurBrancheEcart As Single

        Dim EchangeurValeurPrec1 As Single
        Dim MValeurPrio1 As Single
        Dim EchangeurValeurPrio1 As Single
        Dim FlammeValeur2 As Single

        If VECS_Horaire_PointPuisage(Heure) > 0 Then
            TDepBoucle = TDepBoucle_Reference ' les 2 sont égaux pour l'instssaint
            Dim CoefA As Single
            Dim CoefB As Single
            Dim CoefC As Single
            Dim delta As Single
            CoefA = CpWat * (TDepBoucle - TEF_Horaire(Heure))
            CoefB = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TEF_Horaire(Heure)) - (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * (TDepBoucle + TEF_Horaire(Heure))
            CoefB = CoefB - VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
            CoefB = CoefB + (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TEnvBoucle
            CoefC = -(VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))
            delta = CoefB * CoefB - 4 * CoefA * CoefC
            ' Positive root of A·V² + B·V + C = 0 for the system flow V. It holds two balances at
            ' once. First, the supply leg carries V plus the loop flow and cools from TDepBoucle
            ' to T35 over half the loop length. Second, V at T35 mixed with cold water must give
            ' the tap volume at TECSPointPuisage. With TDepBoucle and TECSPointPuisage both above
            ' TEF, A is positive and C negative, so delta exceeds B² and this root is the only
            ' positive one.
            VECS_Horaire_Systeme(Heure) = (-CoefB + System.Math.Sqrt(delta)) / (2 * CoefA)
            Dim T35 As Single

            ' Temperature at the draw point, from V·(T35 − TEF) = tap volume·(TECSPointPuisage −
            ' TEF). Example: tap 100, V 60, TECSPointPuisage 40 and TEF 10 give 100/60·30 + 10 =
            ' 60.
            T35 = (VECS_Horaire_PointPuisage(Heure) / VECS_Horaire_Systeme(Heure)) * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)
            ' The loop flow returns from T35 over the other half of the loop, using the same pipe
            ' form as the circuits.
            TRetBoucle = ((VBouclage_Horaire(Heure) * CpWat - (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)) * T35 + ((InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)) * TEnvBoucle)
            TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)

            'Préchauffeur-----------------------------------------------------------------------

            'Modif juillet 2021
            'Modif août 2011.

            Dim MValeur0 As Single
            Dim EchangeurValeur0 As Single
            Dim DTReservoirOut0 As Single
            Dim DTEchangeur0 As Single
            Dim DT0 As Single
            Dim EPrioritaire0 As Single
            Dim DTEchangeurValeur0 As Single


            MValeur0 = VECS_Horaire_Systeme(Heure) * CpWat
            EchangeurValeur0 = InstallationCalcul.ETPrec_KEch / MValeur0
            DTEchangeurValeur0 = EchangeurValeur0 / (1 + EchangeurValeur0)
            DTReservoirOut0 = MValeur0 * (T13(IterPasDeTemps - 1) - TEF_Horaire(Heure))
            DTEchangeur0 = DTEchangeurValeur0 * DTReservoirOut0
            T14(IterPasDeTemps) = TEF_Horaire(Heure) + DTEchangeur0 / MValeur0
            T13(IterPasDeTemps) = (MValeur0 - InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4) * TBallon(8, IterPasDeTemps - 1) + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 2 * Projet.Installation.StockPrechauffage_Tenv
            T13(IterPasDeTemps) = T13(IterPasDeTemps) / (MValeur0 + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4)
            T11(IterPasDeTemps) = T13(IterPasDeTemps) - DTEchangeur0 / MValeur0
            T12(IterPasDeTemps) = (MValeur0 - InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4) * T11(IterPasDeTemps) + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 2 * Projet.Installation.StockPrechauffage_Tenv
            T12(IterPasDeTemps) = T12(IterPasDeTemps) / (MValeur0 + InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) / 4)
            T18(IterPasDeTemps) = T14(IterPasDeTemps)

            'même technique de résolution du système pour le ballon préchauffeur que pour le ballon principal

            Dim MBECE As Single
            Dim TBECE1 As Single
            Dim TBECE As Single


            Dim BECEValm_Gauche As Single
            Dim BECEValPrio_Gauche As Single
            Dim BECEValrc_Gauche As Single
            Dim MValeur_rc As Single
            Dim EchangeurValeur_rc As Single
            Dim DT_rc As Single
            Dim EPrio As Single
            Dim Tdepbcle1 As Single


            'calcul du TDepbcle de la branche chaude du canal soutiré
            BECEValm_Gauche = 0.000010 * Projet.Installation.StockPrioritaire_DebitChaudiere
            BECEValrc_Gauche = Projet.Installation.StockPrioritaire_DebitChaudiere
            ' The need is measured against TDepBoucle_Reference, the same value set as the loop
            ' start temperature.
            Tdepbcle1 = (VECS_Horaire_Systeme(Heure) * CpWat * (TDepBoucle_Reference - T18(IterPasDeTemps)))
            If Tdepbcle1 < 0 Then Tdepbcle1 = 0


            '____________________________________________________________________________________________________
            ' calcul de l'EPrio
            ' Phase 1 : on calcule les caractéristiques de l'échangeur
            MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValm_Gauche) * CpWat
            '@@@@@@@@@@@@@@@@@@@@@@Modif Février 2012
            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            TBECE1 = ((BECEValm_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
            TBECE = TBECE1 / (BECEValm_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)
            EchangeurValeurPrec1 = InstallationCalcul.ETPrio_KEch / MBECE
            MValeurPrio1 = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValm_Gauche) * CpWat)

            If MValeurPrio1 = 1 Then
                EchangeurValeurPrio1 = (EchangeurValeurPrec1 / (EchangeurValeurPrec1 + 1))
            Else
                EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1))) / (1 - MValeurPrio1 * System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1)))
            End If

            'phase 2 : calcul de la différence de température
            DT0 = MBECE * (TBECE - T18(IterPasDeTemps))
            'phase 3: calcul de la puissance fournie par l'échangeur Prec
            EPrioritaire0 = EchangeurValeurPrio1 * DT0


            ' calcul de l'EPrio
            ' Phase 1 : on calcule les caractéristiques de l'échangeur
            MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValrc_Gauche) * CpWat

            '@@@@@@@@@@@@@@@@@@@@@@Modif Février 2012
            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            TBECE1 = ((BECEValrc_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
            TBECE = TBECE1 / (BECEValrc_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)
            EchangeurValeurPrec1 = InstallationCalcul.ETPrio_KEch / MBECE
            MValeurPrio1 = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValrc_Gauche) * CpWat)

            If MValeurPrio1 = 1 Then
                EchangeurValeurPrio1 = (EchangeurValeurPrec1 / (EchangeurValeurPrec1 + 1))
            Else
                EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1))) / (1 - MValeurPrio1 * System.Math.Exp(-EchangeurValeurPrec1 * (1 - MValeurPrio1)))
            End If

            'phase 2 : calcul de la différence de température
            DT_rc = MBECE * (TBECE - T18(IterPasDeTemps))
            'phase 3: calcul de la puissance fournie par l'échangeur Prec
            EPrioritaire = EchangeurValeurPrio1 * DT_rc

            ' Dans quelle mesure l'échange avec la branche depbcle du canal soutiré contribue a la puissance à fournir
            ' L'intersection de la droite et de la puissance échangée détermine le débit de la bracnhe depbcle à solliciter
            ' - Si la puissance reste dans les limites de l'échangeur, le débit d'échange est déterminé
            ' - Sinon, l'échange devient proportionnel au débit alors sollicité
            If EPrioritaire < Tdepbcle1 Then

                FlammeBallon = EPrioritaire
                BECEValPrio_Gauche = BECEValrc_Gauche
            Else
                If EPrioritaire0 > Tdepbcle1 Then
                    FlammeBallon = EPrioritaire0
                    BECEValPrio_Gauche = BECEValm_Gauche
                Else
                    'Optimisation par dichotomie
                    'Objectif : trouver le débit d'échangeur permettant d'obtenir la puissance Tdepbcle
                    Do
                        'première phase : on accepte l'hypothèse que le débit d'échm soit le débit intermédiaire
                        BECEValPrio_Gauche = (BECEValm_Gauche + BECEValrc_Gauche) / 2
                        ' calcul des puissances
                        ' calcul de l'EPrio
                        ' Phase 1 : on calcule les caractéristiques de l'échangeur
                        '''Debut2021_01_22
                        MBECE = System.Math.Min(VECS_Horaire_Systeme(Heure), BECEValPrio_Gauche) * CpWat
                        '@@@@@@@@@@@@@@@@@@@@@@Modif Février 2012

                        'modif décembre 2013 je suppose qu'une partie de l'eau froide pas encore réchauffée est incluse dans le calcul 
                        '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10 % apporté par le Nord"

                        TBECE1 = ((BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv))
                        TBECE = TBECE1 / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)
                        '''Fin2021_01_22
                        EchangeurValeur_rc = InstallationCalcul.ETPrio_KEch / MBECE
                        MValeur_rc = MBECE / (System.Math.Max(VECS_Horaire_Systeme(Heure), BECEValPrio_Gauche) * CpWat)

                        If MValeur_rc = 1 Then
                            EchangeurValeurPrio1 = (EchangeurValeur_rc / (EchangeurValeur_rc + 1))
                        Else
                            EchangeurValeurPrio1 = (1 - System.Math.Exp(-EchangeurValeur_rc * (1 - MValeur_rc))) / (1 - MValeur_rc * System.Math.Exp(-EchangeurValeur_rc * (1 - MValeur_rc)))
                        End If

                        'phase 2 : calcul de la différence de température
                        DT_rc = MBECE * (TBECE - T18(IterPasDeTemps))
                        'phase 3: calcul de la puissance fournie par l'échangeur Prec
                        EPrio = EchangeurValeurPrio1 * DT_rc

                        FlammeValeur2 = System.Math.Abs(EPrio - EPrioritaire) + System.Math.Abs(EPrio - EPrioritaire0)
                        'troisième phase : déterminer l'erreur obtenue et adapter les valeurs affectées aux limites de l'intervalle
                        If Tdepbcle1 > 0.5 Then 'calcul de l'erreur relative
                            ErreurBrancheEcart = FlammeValeur2 / (2 * System.Math.Abs(EPrio))
                        Else 'calcul de l'erreur absolue
                            ErreurBrancheEcart = FlammeValeur2
                        End If
                        If EPrio > Tdepbcle1 Then
                            BECEValrc_Gauche = BECEValPrio_Gauche
                            EPrioritaire = EPrio
                        Else
                            BECEValm_Gauche = BECEValPrio_Gauche
                            EPrioritaire0 = EPrio
                        End If
                        'quatrième phase : le test d'erreur
                    Loop Until ErreurBrancheEcart < ErreurMax
                    FlammeBallon = EPrio
                End If
            End If

            T19(IterPasDeTemps) = T18(IterPasDeTemps) + FlammeBallon / (VECS_Horaire_Systeme(Heure) * CpWat)

            'traitement de la branche chaude du soustirage premier canal soutiré

            '"Selon circulation réel dans canal froid. Si pas de soutirage on suppose 10% apporté par le Nord"
            T17(IterPasDeTemps) = (BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * TBallon(16, IterPasDeTemps - 1)
            T17(IterPasDeTemps) = T17(IterPasDeTemps) + (InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv)
            T17(IterPasDeTemps) = T17(IterPasDeTemps) / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            T15(IterPasDeTemps) = T17(IterPasDeTemps) - (FlammeBallon / (BECEValPrio_Gauche * CpWat))
            T16(IterPasDeTemps) = ((BECEValPrio_Gauche * CpWat - InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4) * T15(IterPasDeTemps) + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 2 * Projet.Installation.StockPrioritaire_Tenv)
            T16(IterPasDeTemps) = T16(IterPasDeTemps) / (BECEValPrio_Gauche * CpWat + InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) / 4)

            ' Pertes préchauffage et prio
            QPipeECSInstPrec_Horaire = InstallationCalcul.ETPrec_Circuit_KL * (Projet.Installation.ETPrec_Circuit_Long) * (0.25 * (TBallon(8, IterPasDeTemps - 1) + T13(IterPasDeTemps) + T11(IterPasDeTemps) + T12(IterPasDeTemps)) - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps
            QPipeECSInstPrio_Horaire = InstallationCalcul.ETPrio_Circuit_KL * (Projet.Installation.ETPrio_Circuit_Long) * (0.25 * (TBallon(16, IterPasDeTemps - 1) + T17(IterPasDeTemps) + T15(IterPasDeTemps) + T16(IterPasDeTemps)) - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

            'les déperditions de la boucle
            QBouclage_Horaire = ((TDepBoucle + T35) / 2 - TEnvBoucle + ((T35 + TRetBoucle) / 2 - TEnvBoucle)) * (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * PasDeTemps
            ' Energy the loop heater must add to bring the loop flow from TRetBoucle back to
            ' TDepBoucle.
            QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) * CpWat * PasDeTemps
            DebBoucleBallonPrec = VECS_Horaire_Systeme(Heure)
            DebBoucleBallonPrio = BECEValPrio_Gauche
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)
            ' When T35 is below the wanted temperature, the tap gets T35.
            If T35 < TECSPointPuisage Then
                TECS_puisee = T35
            Else
                TECS_puisee = TECSPointPuisage
            End If

        Else    'VECs_Horaire(Heure)=0---------------------------------------------------------

            'Arrêt production  et maintien des températures d'arret

            VECS_Horaire_Systeme(Heure) = 0

            T14(IterPasDeTemps) = T14(IterPasDeTemps - 1)
            T13(IterPasDeTemps) = T13(IterPasDeTemps - 1)

            T11(IterPasDeTemps) = T11(IterPasDeTemps - 1)

            T12(IterPasDeTemps) = T12(IterPasDeTemps - 1)

            T18(IterPasDeTemps) = T14(IterPasDeTemps)
            T19(IterPasDeTemps) = T19(IterPasDeTemps - 1)

            T17(IterPasDeTemps) = T17(IterPasDeTemps - 1)
            T15(IterPasDeTemps) = T15(IterPasDeTemps - 1)

            T16(IterPasDeTemps) = T16(IterPasDeTemps - 1)

            ' Pertes préchauffage et Prio
            QPipeECSInstPrec_Horaire = 0
            QPipeECSInstPrio_Horaire = 0

            'les déperditions de la boucle
            QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps
            ' With no draw, both energies use TDepBoucle and TRetBoucle as received, before the
            ' refresh below. They give the same value, so the loop heater exactly covers the loop
            ' loss.
            QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) * CpWat * PasDeTemps

            DebBoucleBallonPrec = 0
            DebBoucleBallonPrio = 0
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)
            TDepBoucle = TDepBoucle_Reference
            ' With no draw, the loop is one full-length segment from TDepBoucle back to
            ' TRetBoucle, hence KL·L/2 in the weights where the drawing case uses KL·L/4 per
            ' half-length leg.
            TRetBoucle = ((VBouclage_Horaire(Heure) * CpWat - (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)) * TDepBoucle + (InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long) * TEnvBoucle)
            TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)

            TECS_puisee = TECSPointPuisage
        End If
    End Sub

End Class
