Imports System.IO

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    '******************************************************************************************************************
    '                                  Bilan de production d'ECS
    ' Calcul du rendement de la production ECS et des pertes pipes ECS (former Bilan de production)
    ' On gère également le bouclage ECS, CLASSIQUE, ou AVEC Re-Froidissement
    '******************************************************************************************************************
    Private Sub BilanProductionECSInstantane_ECS3_VarianteBouclage2(ByVal TECSPointPuisage As Single, ByRef DebBoucleBallonPrec As Single, ByRef TINBoucleBallonPrec As Single, ByRef DebBoucleBallonPrio As Single, ByRef TINBoucleBallonPrio As Single, ByRef TDepBoucle As Single, ByRef TRetBoucle As Single, ByRef QPipeECSInstPrec_Horaire As Single, ByRef QPipeECSInstPrio_Horaire As Single, ByRef QBouclage_Horaire As Single, ByRef QRechauffeurBoucle_Horaire As Single, ByRef TECS_puisee As Single)

        Dim aa, bb, cc, dd, ee As Single   'coefficients de l'equation TDepBoucle à mettre en equation
        Dim TDepEtage1 As Single
        Dim iii As Integer
        Dim TRequiseAvalReseau As Single 'La température en sortie d'echangeur du réseau doit être >= TDepBoucle_Reference
        Dim TRetBoucleAuBallon As Single 'température de retour du bouclage "réchauffé" au ballon

        Dim mcp_Prec As Single
        Dim rech_Prec As Single
        Dim eff_Prec As Single
        Dim QEch_Prec As Single

        Dim mcp_Prio As Single
        Dim rech_Prio As Single
        Dim eff_Prio As Single
        Dim QEch_Prio As Single

        Dim QEch_Boucle As Single

        Dim QEchMaxAvecBouclage As Single
        Dim QEchMaxSansBouclage As Single
        Dim DebitCalcul As Single

        Dim ErrEch As Single
        Dim DebitChaudiere As Single
        Dim DebBoucleBallonPrio_SansBouclage As Single

        Dim Condition_Boucle As Boolean

        Dim DebBoucleBallonPrioMini As Single
        Dim DebBoucleBallonPrioMaxi As Single
        Dim QEch_Prio_Maxi As Single
        Dim QEchMoy As Single
        Dim Erreur As Single
        Dim TEntreeEchPrio As Single    'température du stockage prioritaire à l'entrée de l'échangeur pour le débit considéré

        ' During a draw, the system flow, loop temperatures and both exchangers are solved.
        ' Otherwise only the loop flow crosses the priority exchanger.
        If VECS_Horaire_PointPuisage(Heure) > 0 Then    'Puisage d'ECS

            '*********************************************************************************************************************************
            '1/ Calcul de la quantité d'énergie due au bouclage
            '*********************************************************************************************************************************

            'Calcul de TDepBoucle : 
            TDepBoucle = TDepBoucle_Reference

            aa = CpWat * (TDepBoucle - TEF_Horaire(Heure))

            bb = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TEF_Horaire(Heure)) - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * (TDepBoucle + TEF_Horaire(Heure))
            bb = bb - VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
            bb = bb + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle

            cc = -(VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

            dd = bb * bb - 4 * aa * cc

            ' Takes the positive root of aa·V² + bb·V + cc = 0 for VECS_Horaire_Systeme. aa is
            ' zero when TDepBoucle equals TEF_Horaire(Heure), so the reference departure
            ' temperature has to stay above the cold water temperature. A negative dd makes
            ' Math.Sqrt return NaN.
            VECS_Horaire_Systeme(Heure) = (-bb + Math.Sqrt(dd)) / (2 * aa)   'débit ECS ( Vol)

            ' ee is the temperature at which VECS_Horaire_Systeme carries the same heat above cold
            ' water as the tap draw does at TECSPointPuisage. Example: draw 0.5, system 0.8,
            ' TECSPointPuisage 50, TEF 10 gives ee = 0.625 × 40 + 10 = 35.
            ee = (VECS_Horaire_PointPuisage(Heure) / VECS_Horaire_Systeme(Heure)) * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)

            'calcul de TRetBoucle : 
            TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * ee
            TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
            ' The divisor completes the half-length leg formula; this return half of the loop
            ' enters at ee.
            TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)    'Température de l'eau en sortie de l'ensemble ECS+Boucle

            'Recherche des conditions d'échanges Chauffe-eau (ECS) <--> Boucle

            'Echangeur stockage SUP du ballon : Sortie Instantanée + Boucle

            mcp_Prec = VECS_Horaire_Systeme(Heure) * CpWat
            ' rech_Prec is KEch over the capacity, the NTU. Tank side and ECS side both run at
            ' VECS_Horaire_Systeme, which is returned as DebBoucleBallonPrec, so the balanced form
            ' NTU/(NTU+1) is used. Example: NTU 3 gives 0.75.
            rech_Prec = InstallationCalcul.ETPrec_KEch / mcp_Prec
            eff_Prec = rech_Prec / (rech_Prec + 1)
            ' The maximum exchange uses last step's T13 as the hot inlet. T13 is refreshed only
            ' below, so moving that update above this line would change this step's power.
            QEch_Prec = mcp_Prec * (T13(IterPasDeTemps - 1) - TEF_Horaire(Heure))

            QEch_Prec = eff_Prec * QEch_Prec

            T14(IterPasDeTemps) = TEF_Horaire(Heure) + QEch_Prec / mcp_Prec

            ' Pipe leg of length ETPrec_Circuit_Long/2 whose loss is taken on its mean
            ' temperature: mcp(Tin − Tout) = KL·L/2·((Tin + Tout)/2 − Tenv), solved for Tout.
            ' Example: mcp 100, KL·L/4 = 5, Tin 60, Tenv 20 gives Tout = (95 × 60 + 10 × 20)/105 ≈
            ' 56.19. Every leg below uses the same form.
            T13(IterPasDeTemps) = (mcp_Prec - InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 4) * TBallon(8, IterPasDeTemps - 1) + InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 2 * Projet.Installation.StockPrechauffage_Tenv
            T13(IterPasDeTemps) = T13(IterPasDeTemps) / (mcp_Prec + InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 4)

            T11(IterPasDeTemps) = T13(IterPasDeTemps) - QEch_Prec / mcp_Prec
            T12(IterPasDeTemps) = (mcp_Prec - InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 4) * T11(IterPasDeTemps) + InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 2 * Projet.Installation.StockPrechauffage_Tenv
            T12(IterPasDeTemps) = T12(IterPasDeTemps) / (mcp_Prec + InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long / 4)

            'Eau ECS en retour de bouclage au niveau du ballon 
            T18(IterPasDeTemps) = (VECS_Horaire_Systeme(Heure) * T14(IterPasDeTemps) + VBouclage_Horaire(Heure) * TRetBoucle) / (VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure))

            'Calcul de T19(IterPasDeTemps) 
            'Echangeur stockage PRIORITAIRE du ballon 
            'Recherche de DebBoucleBallonPrio dans la gamme de valeur 0.00001 * DebitChaudIère et DebitChaudIère 

            DebBoucleBallonPrioMini = 0.00001 * Projet.Installation.StockPrioritaire_DebitChaudiere
            DebBoucleBallonPrioMaxi = Projet.Installation.StockPrioritaire_DebitChaudiere

            ' Power needed to lift the mixed draw and loop stream from T18 to
            ' TDepBoucle_Reference. It is clipped at zero when T18 is already above the reference.
            ErrEch = (VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure)) * CpWat * (TDepBoucle_Reference - T18(IterPasDeTemps))
            If ErrEch < 0 Then ErrEch = 0

            'Convergence de l'échangeur avec DebBoucleBallonPrioMini
            TEntreeEchPrio = (DebBoucleBallonPrioMini * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * TBallon(16, IterPasDeTemps - 1) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            TEntreeEchPrio = TEntreeEchPrio / (DebBoucleBallonPrioMini * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)
            ' mcp_Prio is the smaller capacity of the two sides. eff_Prio first holds the ratio
            ' Cmin/Cmax before it becomes the effectiveness.
            mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMini) * CpWat
            rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
            eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMini) * CpWat)
            ' Only an exact ratio of 1, meaning equal flows, takes the balanced form; any other
            ' ratio takes the exponential form.
            If eff_Prio = 1 Then
                eff_Prio = rech_Prio / (rech_Prio + 1)
            Else
                eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
            End If
            QEch_Prio = mcp_Prio * (TEntreeEchPrio - T18(IterPasDeTemps))   'Energie produite par l'ECS rédressée par le Stockage Prioritaire
            QEch_Prio = eff_Prio * QEch_Prio

            'Convergence de l'échangeur avec DebBoucleBallonPrioMaxi
            TEntreeEchPrio = (DebBoucleBallonPrioMaxi * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * TBallon(16, IterPasDeTemps - 1) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            TEntreeEchPrio = TEntreeEchPrio / (DebBoucleBallonPrioMaxi * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)
            mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMaxi) * CpWat
            rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
            eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMaxi) * CpWat)
            If eff_Prio = 1 Then
                eff_Prio = rech_Prio / (rech_Prio + 1)
            Else
                eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
            End If
            QEch_Prio_Maxi = mcp_Prio * (TEntreeEchPrio - T18(IterPasDeTemps))   'Energie produite par l'ECS rédressée par le Stockage Prioritaire
            QEch_Prio_Maxi = eff_Prio * QEch_Prio_Maxi

            ' The search assumes exchanged power rises with primary flow. If even the full boiler
            ' flow falls short, that flow is kept. If the smallest flow already exceeds the need,
            ' that flow is kept and its power becomes the result.
            If QEch_Prio_Maxi < ErrEch Then         'Pas de solution dans la gamme de puissance possible

                DebitCalcul = DebBoucleBallonPrioMaxi

            ElseIf QEch_Prio > ErrEch Then     'Pas de besoin de bouclage.

                QEch_Prio_Maxi = QEch_Prio
                DebitCalcul = DebBoucleBallonPrioMini

            Else    'Recherche de la solution par dichotomie

                ' Bisection on the primary flow. QEch_Prio and QEch_Prio_Maxi hold the power at
                ' the lower and upper ends of the bracket. There is no iteration cap: the loop
                ' ends only when Erreur drops below ErreurMax.
                Do
                    DebitCalcul = 0.5 * (DebBoucleBallonPrioMini + DebBoucleBallonPrioMaxi)

                    'Calcul des propriétés de l'échangeur pour le débit moyen

                    TEntreeEchPrio = (DebitCalcul * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * TBallon(16, IterPasDeTemps - 1) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
                    TEntreeEchPrio = TEntreeEchPrio / (DebitCalcul * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)
                    mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebitCalcul) * CpWat
                    rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
                    eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebitCalcul) * CpWat)

                    If eff_Prio = 1 Then
                        eff_Prio = rech_Prio / (rech_Prio + 1)
                    Else
                        eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
                    End If
                    QEchMoy = mcp_Prio * (TEntreeEchPrio - T18(IterPasDeTemps))
                    QEchMoy = eff_Prio * QEchMoy

                    'Modification de l'intervale de recherche 
                    If ErrEch > 0.5 Then
                        ' Relative spread of the midpoint power against both bracket ends. When
                        ' the needed power is 0.5 or less, an absolute spread is used instead.
                        ' Erreur is measured on the bracket before it is narrowed.
                        Erreur = (Math.Abs(QEchMoy - QEch_Prio) + Math.Abs(QEchMoy - QEch_Prio_Maxi)) / (2 * System.Math.Abs(QEchMoy))
                    Else
                        Erreur = (System.Math.Abs(QEchMoy - QEch_Prio) + Math.Abs(QEchMoy - QEch_Prio_Maxi))
                    End If

                    If (QEchMoy - ErrEch) > 0 Then
                        'Il faut diminuer le débit
                        DebBoucleBallonPrioMaxi = DebitCalcul
                        QEch_Prio_Maxi = QEchMoy

                    Else
                        'Il faut augementer le débit
                        DebBoucleBallonPrioMini = DebitCalcul
                        QEch_Prio = QEchMoy
                    End If

                Loop Until Erreur < ErreurMax

            End If

            'Recherche de la solution finale
            T19(IterPasDeTemps) = T18(IterPasDeTemps) + QEch_Prio_Maxi / ((VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure)) * CpWat)
            ' The tank-side nodes are evaluated at DebitCalcul, the flow chosen by the search.
            T17(IterPasDeTemps) = (DebitCalcul * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * TBallon(16, IterPasDeTemps - 1) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            T17(IterPasDeTemps) = T17(IterPasDeTemps) / (DebitCalcul * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)

            ' Tank-side outlet of the exchanger; the return leg below then gives T16, the
            ' temperature entering the tank.
            T15(IterPasDeTemps) = T17(IterPasDeTemps) - QEch_Prio_Maxi / (DebitCalcul * CpWat)
            T16(IterPasDeTemps) = (DebitCalcul * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * T15(IterPasDeTemps) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            T16(IterPasDeTemps) = T16(IterPasDeTemps) / (DebitCalcul * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)

            'Calcul des pertes des pipes entre le ballon réchauffeur et le point d'utilisation
            QPipeECSInstPrec_Horaire = InstallationCalcul.ETPrec_Circuit_KL * Projet.Installation.ETPrec_Circuit_Long * (0.25 * (TBallon(8, IterPasDeTemps - 1) + T13(IterPasDeTemps) + T11(IterPasDeTemps) + T12(IterPasDeTemps)) - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps
            QPipeECSInstPrio_Horaire = InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long * (0.25 * (TBallon(16, IterPasDeTemps - 1) + T17(IterPasDeTemps) + T15(IterPasDeTemps) + T16(IterPasDeTemps)) - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

            'Calcul des pertes par les pipes de bouclage en service
            QBouclage_Horaire = ((TDepBoucle + ee) / 2 - TEnvBoucle + ((ee + TRetBoucle) / 2 - TEnvBoucle)) * InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * PasDeTemps
            'Initialisation des pertes des pipes "rechauffeur de bouclage"
            QRechauffeurBoucle_Horaire = 0                  'Les pipes "rechauffeur de bouclage" ne peuvent fonctionner que lorsqu'il n'y a pas de puisage

            ' Flows and temperatures returned for the preheat and priority stores.
            DebBoucleBallonPrec = VECS_Horaire_Systeme(Heure)
            DebBoucleBallonPrio = DebitCalcul
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)

            ' TECS_puisee is ee, capped at TECSPointPuisage.
            If ee < TECSPointPuisage Then
                TECS_puisee = ee    'On alimente le bouclage avec la temperature reelle dispnible au ballon
            Else
                TECS_puisee = TECSPointPuisage
            End If

            ' A T19 below the reference sets TECS_puisee to 0 and records a warning stamped with
            ' elapsed hours. MessageWarningTemporaire is a single string, so a later warning in
            ' the same step replaces it.
            If T19(IterPasDeTemps) < TDepBoucle_Reference Then  'Pb de dimensionnement de la production ECS lors d'un puisage
                MessageWarningTemporaire = "Incapacité de la production ECS à assurer la température ECS requise à " & IterPasDeTemps * PasDeTemps & " heure"
                TECS_puisee = 0
            End If

        Else 'Circulation de fluide dans le bouclage
            'Dans ce cas, la section s'applique dans le cas CLASSIQUE ou RECHAUFFEUR
            '*********************************************************************************************************************************

            VECS_Horaire_Systeme(Heure) = 0
            ' With no draw the preheat circuit carries no flow, so its nodes keep last step's
            ' values.
            T14(IterPasDeTemps) = T14(IterPasDeTemps - 1)
            T13(IterPasDeTemps) = T13(IterPasDeTemps - 1)
            T11(IterPasDeTemps) = T11(IterPasDeTemps - 1)
            T12(IterPasDeTemps) = T12(IterPasDeTemps - 1)
            ' With VECS_Horaire_Systeme at 0 this reduces to the TRetBoucle passed in.
            ' VBouclage_Horaire(Heure) must be non-zero here, or the division gives NaN.
            T18(IterPasDeTemps) = (VECS_Horaire_Systeme(Heure) * T14(IterPasDeTemps) + VBouclage_Horaire(Heure) * TRetBoucle) / (VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure))

            'Echangeur stockage PRIORITAIRE du ballon 
            'Recherche de DebBoucleBallonPrio dans la gamme de valeur 0.00001 * DebitChaudIère et DebitChaudIère 

            DebBoucleBallonPrioMini = 0.00001 * Projet.Installation.StockPrioritaire_DebitChaudiere
            DebBoucleBallonPrioMaxi = Projet.Installation.StockPrioritaire_DebitChaudiere

            ' Unlike the draw branch, this need is not clipped at zero.
            ErrEch = (VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure)) * CpWat * (TDepBoucle_Reference - T18(IterPasDeTemps))

            'Convergence de l'échangeur avec DebBoucleBallonPrioMini
            mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMini) * CpWat
            rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
            eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMini) * CpWat)
            If eff_Prio = 1 Then
                eff_Prio = rech_Prio / (rech_Prio + 1)
            Else
                eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
            End If
            ' The hot inlet is last step's T17, held fixed for every flow tried; the draw branch
            ' instead recomputes it per flow.
            QEch_Prio = mcp_Prio * (T17(IterPasDeTemps - 1) - T18(IterPasDeTemps))   'Energie produite par l'ECS rédressée par le Stockage Prioritaire
            QEch_Prio = eff_Prio * QEch_Prio

            'Convergence de l'échangeur avec DebBoucleBallonPrioMaxi
            mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMaxi) * CpWat
            rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
            eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebBoucleBallonPrioMaxi) * CpWat)
            If eff_Prio = 1 Then
                eff_Prio = rech_Prio / (rech_Prio + 1)
            Else
                eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
            End If
            QEch_Prio_Maxi = mcp_Prio * (T17(IterPasDeTemps - 1) - T18(IterPasDeTemps))   'Energie produite par l'ECS rédressée par le Stockage Prioritaire
            QEch_Prio_Maxi = eff_Prio * QEch_Prio_Maxi

            If QEch_Prio_Maxi < ErrEch Then         'Pas de solution dans la gamme de puissance possible

                DebitCalcul = DebBoucleBallonPrioMaxi

            ElseIf QEch_Prio > ErrEch Then     'Pas de besoin de bouclage.

                QEch_Prio_Maxi = QEch_Prio
                DebitCalcul = DebBoucleBallonPrioMini

            Else    'Recherche de la solution par dichotomie

                Do
                    DebitCalcul = 0.5 * (DebBoucleBallonPrioMini + DebBoucleBallonPrioMaxi)

                    'Calcul des propriétés de l'échangeur pour le débit moyen

                    mcp_Prio = Math.Min(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebitCalcul) * CpWat
                    rech_Prio = InstallationCalcul.ETPrio_KEch / mcp_Prio
                    eff_Prio = mcp_Prio / (Math.Max(VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure), DebitCalcul) * CpWat)

                    If eff_Prio = 1 Then
                        eff_Prio = rech_Prio / (rech_Prio + 1)
                    Else
                        eff_Prio = (1 - Math.Exp(-rech_Prio * (1 - eff_Prio))) / (1 - eff_Prio * Math.Exp(-rech_Prio * (1 - eff_Prio)))
                    End If
                    QEchMoy = mcp_Prio * (T17(IterPasDeTemps - 1) - T18(IterPasDeTemps))
                    QEchMoy = eff_Prio * QEchMoy

                    'Modification de l'intervale de recherche 
                    Erreur = (System.Math.Abs(QEchMoy - QEch_Prio) + Math.Abs(QEchMoy - QEch_Prio_Maxi)) / (2 * System.Math.Abs(QEchMoy))

                    If (QEchMoy - ErrEch) > 0 Then
                        'Il faut diminuer le débit
                        DebBoucleBallonPrioMaxi = DebitCalcul
                        QEch_Prio_Maxi = QEchMoy

                    Else
                        'Il faut augementer le débit
                        DebBoucleBallonPrioMini = DebitCalcul
                        QEch_Prio = QEchMoy
                    End If

                Loop Until Erreur < ErreurMax

                ' The result is the last midpoint power.
                QEch_Prio_Maxi = QEchMoy

            End If

            'Recherche de la solution finale
            T19(IterPasDeTemps) = T18(IterPasDeTemps) + QEch_Prio_Maxi / ((VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure)) * CpWat)
            ' In this branch the tank-side nodes are evaluated at DebitCalcul.
            T17(IterPasDeTemps) = (DebitCalcul * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * TBallon(16, IterPasDeTemps - 1) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            T17(IterPasDeTemps) = T17(IterPasDeTemps) / (DebitCalcul * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)

            T15(IterPasDeTemps) = T17(IterPasDeTemps) - QEch_Prio_Maxi / (DebitCalcul * CpWat)
            T16(IterPasDeTemps) = (DebitCalcul * CpWat - InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4) * T15(IterPasDeTemps) + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 2 * Projet.Installation.StockPrioritaire_Tenv
            T16(IterPasDeTemps) = T16(IterPasDeTemps) / (DebitCalcul * CpWat + InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long / 4)

            'Calcul des pertes des pipes entre le ballon réchauffeur et le point d'utilisation
            QPipeECSInstPrec_Horaire = 0
            QPipeECSInstPrio_Horaire = InstallationCalcul.ETPrio_Circuit_KL * Projet.Installation.ETPrio_Circuit_Long * (0.25 * (TBallon(16, IterPasDeTemps - 1) + T17(IterPasDeTemps) + T15(IterPasDeTemps) + T16(IterPasDeTemps)) - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

            'Calcul de la quantité d'énergie due au bouclage classique                                       
            QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps

            'Initialisation de l'énergie dissipée par le rechauffeur de boucle
            QRechauffeurBoucle_Horaire = 0

            DebBoucleBallonPrec = VECS_Horaire_Systeme(Heure)
            DebBoucleBallonPrio = DebitCalcul
            TINBoucleBallonPrec = T12(IterPasDeTemps)
            TINBoucleBallonPrio = T16(IterPasDeTemps)

            'Calcul de TRetBoucle : 
            TDepBoucle = TDepBoucle_Reference
            ' With no draw, the whole loop is treated as one leg of length Bouclage_Long fed at
            ' TDepBoucle, hence the /2 and the full KL·L. The T18 above read the TRetBoucle value
            ' passed in, so this write only reaches the caller's variable.
            TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TDepBoucle
            TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long * TEnvBoucle
            TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)    'Température de l'eau en sortie de l'ensemble ECS+Boucle

        End If  'Test Circulation d'ECS avec bouclage
        '*********************************************************************************************************************************

    End Sub

    '*************************************************************************
    '*                     SIMULATION DE SOLOPAC 
    '*************************************************************************
    Private Sub Calcul_SoloPAC_100()

        ' Steps through the simulation. Each step balances collector loop, heat pump and pool
        ' exchanger, scales the result to the pool's need and adds it to the monthly totals
        ' indexed by JourAnnee.
        Dim JourAnnee As Integer     'numéro du mois en cours
        Dim HeureDepart As Integer   'heure de départ de chaque jour

        Dim it_heure As Single
        Dim Erreur_Pourcent As Single
        Dim delta_ON_Piscine As Single 'variable differentielle

        Dim Choix As Integer

        Dim TEchangeEC As Single

        Dim CoefQPAC As Single

        Dim warningv As String

        Dim Heure_Fin_Pannes As Integer
        Dim Sequence As Integer
        Dim FinPasDeTemps As Single

        Dim FinCycleCap1 As Single

        'définition des variables transmises à la sub "Fonctionnement pour une température supérieure à FinCycleCap"
        Dim Init_Heure As Integer                                   ' heure initiale (entiers)
        Dim Sec_Init_Heure As Single                                'secondes initiales dans le pas de temps initial
        Dim Init_Fraction_H As Single                               'Durée de Fonctionnement sur le pas de temps initial
        Dim Reste_PasDeTemps As Single                              'Fraction du pas de temps restant
        Dim Cycle_Capteur1 As Boolean
        Dim Tps_Marche_Capteur1 As Single                                   'Duree totale de fonctionnement dans la sauvegarde stockage Optimisé
        Dim CycleExergie As Boolean

        Dim Test_stockage_Averif As Single
        Dim Ctrl_puisage As Integer

        Dim Debit_Cond_Max_Unitaire As Single
        Dim Debit_Evap_Max_Unitaire As Single
        Dim TEvap As Single
        Dim TCond As Single
        Dim TOutEvaporateur_Intenable As Single
        Dim TOutSourcePAC_Intenable As Single
        Dim QEchangeurPiscine_Horaire As Single
        Dim BilanGlobalEvaporateur_Horaire As Single
        Dim BilanGlobalCondenseur_Horaire As Single
        Dim BilanGlobalCircuitSecondaire_Horaire As Single
        Dim TestBilanGlobalEvaporateur As Single
        Dim TestBilanGlobalCondenseur As Single
        Dim TestBilanGlobalCircuitSecondaire As Single
        Dim Erreur As Single

        Call Initialisation_Energies()

        'Initialisation avant simulation ////////////////////////////////
        '--------------------------------------------------------------
        DimensionMatrice = 16

        JourAnnee = 1

        ' Index 0 seeds the previous-step values read on the first step.
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55

        ProgressBarCalcul.Value = 0

        ' False truncates any earlier report; later writes reopen it in append mode.
        Using writer As New System.IO.StreamWriter(FileNameRapport, False)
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
            If Projet.Installation.Piscine_OptionCalcul = OptionCalculPiscine.ParametragePuissanceMaxi Then
                MessageRapport = "Fichier de charge de la piscine =" & FileNameChargePiscine
            Else
                MessageRapport = "Fichier des besoins de la piscine =" & FileNameBesoinsPiscine
            End If
            writer.WriteLine(MessageRapport)
        End Using

        For IterPasDeTemps = 1 To NbPasDeTemps

            'Fait avancer les variables -----------
            MessageWarningTemporaire = ""
            ' One-based hour of the step. Example: PasDeTemps 0.25, step 3 gives floor(0.75) + 1 =
            ' 1, and step 4 gives 2.
            Heure = CInt(Math.Floor(IterPasDeTemps * PasDeTemps) + 1)

            ' Tab_FinMois(m) is compared as the last hour of month m. At most one month advances
            ' per step.
            If Heure > Tab_FinMois(JourAnnee) Then 'nouveau mois
                JourAnnee = JourAnnee + 1
                ProgressBarCalcul.Value = JourAnnee / 12 * 100
                ProgressBarCalcul.Update()
            End If

            ' Safety flags are cleared and the regulation is decided once per step, before the
            ' balance passes.
            Sequence = 1
            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0
            Regulation_PAC_Systeme100()
            Do

                ' An ON_Piscine of 0 sets both flows to 0.
                Debit_Cond_Max_Unitaire = ON_Piscine * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                Debit_Evap_Max_Unitaire = ON_Piscine * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC


                ' The first pass starts from last step's inlet temperatures. Later passes reuse
                ' the values the previous pass wrote for this step, so the loop is a fixed-point
                ' iteration.
                If Sequence = 1 Then
                    TEvap = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TCond = Tab_TInlet_Cond(IterPasDeTemps - 1)
                Else
                    TEvap = Tab_TInlet_Coll(IterPasDeTemps)
                    TCond = Tab_TInlet_Cond(IterPasDeTemps)

                End If

                BilanBoucleCapteur(Debit_Evap_Max_Unitaire, TEvap, Tab_TOutlet_Coll(IterPasDeTemps), CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                'Bilan après BilanBoucleCapteur
                TOutEvaporateur_Intenable = Tab_TOutlet_Coll(IterPasDeTemps)

                '---------------------------------------------------------------
                'Analyse des flux PAC
                '---------------------------------------------------------------
                BilanPAC(TOutEvaporateur_Intenable, TCond, Debit_Evap_Max_Unitaire, Debit_Cond_Max_Unitaire, Tab_TInlet_Coll(IterPasDeTemps), Tab_TOutlet_Cond(IterPasDeTemps), COP_Horaire, Pabs_Horaire, SecuritePAC)
                TOutSourcePAC_Intenable = Tab_TOutlet_Cond(IterPasDeTemps)

                'Calcul des quantités d'énergies échangées par l'ensemble des composants
                QPAC_Condenseur_Horaire = Debit_Cond_Max_Unitaire * CpWat * (Tab_TOutlet_Cond(IterPasDeTemps) - TCond) * PasDeTemps
                QPAC_Evaporateur_Horaire = Debit_Evap_Max_Unitaire * CpGly * (TOutEvaporateur_Intenable - Tab_TInlet_Coll(IterPasDeTemps)) * PasDeTemps
                Pabs_Horaire = Pabs_Horaire * PasDeTemps

                'Calcul de l'énergie du condenseur à bilanter
                If Debit_Cond_Max_Unitaire > 0 Then
                    ' The next pass's condenser inlet is the pool return plus condenser power over
                    ' the exchange coefficient. Example: return 28, power 10000, coefficient 1000
                    ' gives 38.
                    QEchangeurPiscine_Horaire = InstallationCalcul.Piscine_PuissEchPiscine * (TCond - BouclePiscine_TRet(Heure)) * PasDeTemps
                    Tab_TInlet_Cond(IterPasDeTemps) = BouclePiscine_TRet(Heure) + QPAC_Condenseur_Horaire / PasDeTemps / InstallationCalcul.Piscine_PuissEchPiscine
                Else
                    QEchangeurPiscine_Horaire = 0
                End If

                ' Three balances that tend to zero at convergence: collector loop against
                ' evaporator, evaporator plus compressor against condenser, and condenser against
                ' pool exchanger.
                BilanGlobalEvaporateur_Horaire = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                BilanGlobalCondenseur_Horaire = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                BilanGlobalCircuitSecondaire_Horaire = QPAC_Condenseur_Horaire - QEchangeurPiscine_Horaire

                'Calcul des auxiliares de la PAC (auquel il faudra en principe rajouter ceux des parties NON stockage
                WAux_Horaire = PauxPAC
                If Debit_Cond_Max_Unitaire > 0 Then WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' Each balance is taken relative to its reference energy. A zero reference counts
                ' as 0, which avoids dividing by zero.
                If Math.Abs(Gain_Capteur_Horaire) > 0 Then
                    TestBilanGlobalEvaporateur = Math.Abs(BilanGlobalEvaporateur_Horaire / Gain_Capteur_Horaire)
                Else
                    TestBilanGlobalEvaporateur = 0
                End If

                If System.Math.Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    TestBilanGlobalCondenseur = Math.Abs(BilanGlobalCondenseur_Horaire / QPAC_Evaporateur_Horaire)
                Else
                    TestBilanGlobalCondenseur = 0
                End If
                If System.Math.Abs(QPAC_Condenseur_Horaire) > 0 Then
                    TestBilanGlobalCircuitSecondaire = Math.Abs(BilanGlobalCircuitSecondaire_Horaire / QPAC_Condenseur_Horaire)
                Else
                    TestBilanGlobalCircuitSecondaire = 0
                End If

                Erreur = TestBilanGlobalEvaporateur + TestBilanGlobalCondenseur + TestBilanGlobalCircuitSecondaire
                Sequence = Sequence + 1

                ' After 100 passes the step is logged, counted in PbConvergence and left by
                ' forcing Erreur just under ErreurMax. The results of the last pass are kept.
                If Sequence > 100 Then
                    Using writer As New System.IO.StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & Erreur
                        writer.WriteLine(MessageRapport)
                        Erreur = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If

            Loop Until Erreur < ErreurMax

            'Fixer la tempe de retour piscine par la puissance échangée avec la piscine et corriger le bilan du circuit secondaire en conséquence, moyennearrt un test de cohérence

            'La piscine appele QPiscine et calcule sa puissance de chauffe
            'Le condensateur PAC appele la puissance QPAC dece tempee
            'Si QP<qPAC on modifie le bilan

            QPiscine_Horaire = BouclePiscine_Debit(Heure) * 1000 * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) * CpWat * PasDeTemps
            'Test de cohérence qui corrige tout les bilans pour le limiter à la puissance utile donc au débit piscine
            CoefQPAC = 1

            ' When the pool needs less than the condenser delivers, every step energy is scaled by
            ' that ratio. Example: condenser 20, pool 15 gives 0.75. The compressor hours below
            ' use the same factor.
            If QPAC_Condenseur_Horaire > 0 And QPiscine_Horaire < QPAC_Condenseur_Horaire Then
                CoefQPAC = QPiscine_Horaire / QPAC_Condenseur_Horaire

                QPAC_Condenseur_Horaire = CoefQPAC * QPAC_Condenseur_Horaire
                QPAC_Evaporateur_Horaire = CoefQPAC * QPAC_Evaporateur_Horaire
                Pabs_Horaire = CoefQPAC * Pabs_Horaire
                Gain_Capteur_Horaire = CoefQPAC * Gain_Capteur_Horaire
                CanalisationAller_Bilan_Horaire = CoefQPAC * CanalisationAller_Bilan_Horaire
                CanalisationRetour_Bilan_Horaire = CoefQPAC * CanalisationRetour_Bilan_Horaire
                WAux_Horaire = CoefQPAC * WAux_Horaire

            End If

            'Compteur des énergies 
            '---------------------
            CanalisationAller_Bilan_m(JourAnnee) = CanalisationAller_Bilan_m(JourAnnee) + CanalisationAller_Bilan_Horaire / 1000
            CanalisationRetour_Bilan_m(JourAnnee) = CanalisationRetour_Bilan_m(JourAnnee) + CanalisationRetour_Bilan_Horaire / 1000
            Gain_Capteur_m(JourAnnee) = Gain_Capteur_m(JourAnnee) + Gain_Capteur_Horaire / 1000
            QPAC_Condenseur_m(JourAnnee) = QPAC_Condenseur_m(JourAnnee) + QPAC_Condenseur_Horaire / 1000
            QPAC_Evaporateur_m(JourAnnee) = QPAC_Evaporateur_m(JourAnnee) + QPAC_Evaporateur_Horaire / 1000
            Pabs_m(JourAnnee) = Pabs_m(JourAnnee) + Pabs_Horaire / 1000
            QBouclage_m(JourAnnee) = QBouclage_m(JourAnnee) + QBouclage_Horaire / 1000
            QRechauffeurBoucle_m(JourAnnee) = QRechauffeurBoucle_m(JourAnnee) + QRechauffeurBoucle_Horaire / 1000
            ' After the scaling, the boiler share is never negative while the condenser energy is
            ' positive. Both totals receive the same pool top-up here.
            QChaudiere_Piscine_m(JourAnnee) = QChaudiere_Piscine_m(JourAnnee) + (QPiscine_Horaire - QPAC_Condenseur_Horaire) / 1000
            QChaudiere_Total_m(JourAnnee) = QChaudiere_Total_m(JourAnnee) + (QPiscine_Horaire - QPAC_Condenseur_Horaire) / 1000

            QPiscine_m(JourAnnee) = QPiscine_m(JourAnnee) + QPiscine_Horaire / 1000

            ' WAux_m adds WAux_Horaire without the /1000 applied to the other totals.
            WAux_m(JourAnnee) = WAux_m(JourAnnee) + WAux_Horaire

            If Debit_Cond_Max_Unitaire > 0 And SecuritePAC = 0 Then NbHeureCompresseur_m(JourAnnee) = NbHeureCompresseur_m(JourAnnee) + CoefQPAC * PasDeTemps

            ' The step's warning moves into the list and is cleared; NbWarning is the next free
            ' index.
            If MessageWarningTemporaire <> "" Then
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

            ' Time spent in each safety state, accumulated in PasDeTemps units.
            If Securite_BT_Evap = 1 Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If Securite_HT_Evap = 1 Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If Securite_HT_Cond = 1 Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            If CheckBox_Sauve.Checked Then Call SauveResultat(FileNameTempo, 14, IterPasDeTemps)

            '------------------------------------------------------
            'Fin de la boucle de calcul pour un pas de temps donné
            '------------------------------------------------------

        Next IterPasDeTemps

    End Sub


    ''' <summary>
    ''' ON_Piscine is 1 only when the pool loop has flow and a non-zero departure-return difference.
    ''' The second test alone covers both, since the flow is one of its factors.
    ''' </summary>
    Private Sub Regulation_PAC_Systeme100()
        'Mise en marche de la PAC uniquement lorsque la boucle piscine est en service
        '-------------------------------------------------------------------------


        If BouclePiscine_Debit(Heure) = 0 Or BouclePiscine_Debit(Heure) * (BouclePiscine_TDep(Heure) - BouclePiscine_TRet(Heure)) = 0 Then
            ON_Piscine = 0
        Else
            ON_Piscine = 1
        End If

    End Sub


End Class
