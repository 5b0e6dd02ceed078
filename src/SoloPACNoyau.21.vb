' Computes one simulation time step's balances for the heat pump and for domestic hot water
' distribution, with or without a mixing valve, and refreshes the display. BilanPAC iterates the
' condenser outlet temperature against COP and absorbed power scaled from the 10/45 reference
' values. It then applies the evaporator and condenser temperature limits and, on a trip, shuts
' the unit down and clears the form's ON_ flags. The two distribution procedures read TBallon(16,
' IterPasDeTemps - 1) from the previous step and the current hour's draw-off, cold-water and loop
' values. They write VECS_Horaire_Systeme(Heure) and return loop temperatures and energies through
' ByRef arguments, so Heure, IterPasDeTemps, PasDeTemps, CpWat and the loop settings must be set
' beforehand.
Imports System
Imports System.Math
Imports System.IO.Compression


Partial Public Class SoloPACNoyau

    Inherits System.Windows.Forms.Form

#Region "Déclaration des variables globales"


    ' Private Variables used inside subroutines.
    'Pas de Temps en heure

    ' Boucle d'itération en cours

    ' Consommation horaire en point de puisage

    ' TEF horaire


    ' Gestion du bouclage en eau chaude

    ' Consommation horaire au système

    ' Cp de l'eau à 15°C

    ' Cp Méthanol à 15°C

    ' Le calcul horaire

    ' Performances à pleine charge à 45°C et à température d'air constante de l'air et de l'eau de l'évaporateur de 10°

    ' Sécurité basse et haute température de fonctionnement


    ' Format de la température en entrée de la boucle de bouclage

    ' Format de la température ambiante de la boucle de bouclage


    ' Autorisation de fonctionnement de la pompe à chaleur, 0 = OFF, 1 = ON

    ' Existence sur la simulation


    ' Bouclage eau chaude

    'Message Warning

#End Region

#Region "Procédures"

#Region "BilanPAC"

    ''' <summary>
    ''' Solves the heat pump balance for one step. A condenser flow of zero or less means the unit
    ''' is off, and the outlets then equal the inlets. SecuritePAC is only ever set to 1 here and
    ''' never reset to 0, so a trip persists until the caller clears it. A caller that passes 1 also
    ''' gets the trip outputs.
    ''' </summary>
    Private Sub BilanPAC(ByVal TInlet_Evap As Single,
                         ByVal TInlet_Cond As Single,
                         ByVal MassFlowEvaporateurPAC As Single,
                         ByVal MassFlowCondenseurPAC As Single,
                         ByRef TOutlet_Evap As Single,
                         ByRef TOutlet_Cond As Single,
                         ByRef COP_Horaire As Single,
                         ByRef Pabs_Horaire As Single,
                         ByRef SecuritePAC As Integer)
        '--------------------------------------------
        ' Cette procédure résoue le bilan de la pac
        '--------------------------------------------
        Dim Slope_COP_Theta As Single
        Dim Slope_Pabs_Theta As Single
        Dim T_Cond As Single
        Dim DT_Cond As Single
        Dim Nb As Single

        Dim TOutlet_Cond_10 As Single = 20.0F
        ' Held as a Single used as a 0/1 switch. It becomes 1 once Nb passes 20, and from then on
        ' the reference performances replace the computed ones.
        Dim FlagOff As Single = 0.0F

        If MassFlowCondenseurPAC > 0.0F Then
            'PAC ON

            T_Cond = TInlet_Cond + 5.0
            Nb = 0

            ' COP and power depend on the condensing temperature, and that temperature depends on
            ' the heat delivered. T_Cond is therefore replaced by the new outlet temperature until
            ' two passes differ by less than 0.01 degree. After 20 passes FlagOff is set, so the
            ' next passes use the 10/45 values and the outlet no longer moves, which ends the loop.
            Do
                ' Below 45 degrees fixed slopes apply: 2% COP and 1% power per degree. Example:
                ' COP_10_45 = 3, TInlet_Evap = 5 and T_Cond = 40 give COP = 3 × 0.9 × 1.1 = 2.97.
                If T_Cond < 45.0F Then
                    'COP à pleine
                    Slope_COP_Theta = 0.02F
                    Slope_Pabs_Theta = 0.01F
                Else
                    ' When GammeTemp_PAC is neither "Haute" nor "Moyenne", both slopes keep their
                    ' value from the previous pass, or 0 on the first pass.
                    If Me.PAC.GammeTemp_PAC = "Haute" Then
                        ' 45 à 10 puis 10 à 65
                        Slope_COP_Theta = (COP_10_45 - COP_10_65) / (20.0F * COP_10_45)
                        Slope_Pabs_Theta = (Pabs_10_45 - Pabs_10_65) / (20.0F * Pabs_10_45)
                    End If
                    If Me.PAC.GammeTemp_PAC = "Moyenne" Then
                        ' 45 à 10 puis 10 à 55
                        Slope_COP_Theta = (COP_10_45 - COP_10_55) / (10.0F * COP_10_45)
                        Slope_Pabs_Theta = (Pabs_10_45 - Pabs_10_55) / (10.0F * Pabs_10_45)
                    End If
                End If
                COP_Horaire = COP_10_45 * (1.0 + 0.02 * (TInlet_Evap - 10.0)) * (1.0 + Slope_COP_Theta * (45.0 - T_Cond))
                ' Power is scaled by 1000 and by Projet.Installation.NbPAC, so the units are
                ' summed. The condenser heat below is COP × Pabs_Horaire.
                Pabs_Horaire = Pabs_10_45 * (1.0 + 0.01 * (TInlet_Evap - 10.0)) * (1.0 + Slope_Pabs_Theta * (45.0 - T_Cond)) * 1000.0 * Projet.Installation.NbPAC

                If FlagOff = 1.0F Then
                    'Sortie du loop sous-programme
                    COP_Horaire = COP_10_45
                    ' Once FlagOff is set, the outlet computed below is the same on every pass, so
                    ' DT_Cond reaches 0 and the loop ends.
                    Pabs_Horaire = Pabs_10_45 * 1000.0F * Projet.Installation.NbPAC

                End If

                ' The heat delivered, COP × absorbed power, divided by mass flow and CpWat, gives
                ' the temperature rise. Example: COP 3, Pabs 1000, flow 0.5, CpWat 4000 gives a
                ' rise of 1.5 degrees.
                TOutlet_Cond = TInlet_Cond + COP_Horaire * Pabs_Horaire / MassFlowCondenseurPAC / CpWat

                DT_Cond = Abs(T_Cond - TOutlet_Cond)
                ' The new outlet becomes the next pass's condensing temperature, which makes this
                ' a fixed-point iteration.
                T_Cond = TOutlet_Cond
                Nb = Nb + 1.0F
                If Nb > 20.0F Then FlagOff = 1.0F
            Loop Until (DT_Cond < 0.01)


            ' The evaporator gives up the heat delivered minus the absorbed power, (COP − 1) ×
            ' Pabs. It uses CpGly because the evaporator fluid's heat capacity differs from
            ' water's.
            TOutlet_Evap = TInlet_Evap - (COP_Horaire - 1.0F) * Pabs_Horaire / MassFlowEvaporateurPAC / CpGly


            ' Test de sécurité
            If TInlet_Evap < Me.PAC.TminEvaporateur Then
                ' These form-level flags record which limit tripped, and nothing in this procedure
                ' resets them. The evaporator limits are checked against the inlet temperature.
                Securite_BT_Evap = 1.0F
                SecuritePAC = 1
            End If

            If TInlet_Evap > Me.PAC.TmaxEvaporateur Then
                Securite_HT_Evap = 1.0F
                SecuritePAC = 1
            End If

            ' The condenser limit is checked against the converged outlet temperature, so the
            ' iteration must finish first.
            If TOutlet_Cond > Me.PAC.TmaxCondenseur Then
                Securite_HT_Cond = 1.0F
                SecuritePAC = 1
            End If

            'Mode OFF
            If SecuritePAC = 1 Then
                ' A trip overrides the computed results with the same values as the off mode. It
                ' also clears every ON_ operating flag so that no heating or hot-water demand is
                ' served this step.
                TOutlet_Cond = TInlet_Cond
                TOutlet_Evap = TInlet_Evap
                Pabs_Horaire = 0.0F
                COP_Horaire = 1.0F

                ON_Prechauffage = 0.0F
                ON_Prioritaire = 0.0F
                ON_Piscine = 0.0F
                ON_PrioritaireECS = 0.0F
                ON_PrechauffageECS = 0.0F
                ON_TamponChauffage = 0.0F
            End If


        Else
            'Mode OFF
            TOutlet_Cond = TInlet_Cond
            ' Off mode: there is no flow to heat, so the temperatures pass through unchanged and
            ' the ON_ flags stay as they were.
            TOutlet_Evap = TInlet_Evap
            Pabs_Horaire = 0.0F
            COP_Horaire = 1.0F

        End If


    End Sub

#End Region


#Region "BilanDistributionECSSansMitigeur"

    ''' <summary>
    ''' Distribution balance with no mixing valve on the tank outlet. The loop is fed directly at
    ''' the tank temperature TBallon(16, IterPasDeTemps - 1). VarianteBouclage 0 means no loop, 1
    ''' the BCV variant and 2 the BCI variant. For any other value, no branch runs, so the ByRef
    ''' outputs and VECS_Horaire_Systeme keep their previous values.
    ''' </summary>
    Private Sub BilanDistributionECSSansMitigeur(ByVal TECSPointPuisage As Single,
                                       ByRef DebBoucleBallon As Single,
                                       ByRef TRetBoucleBallon As Single,
                                       ByRef TDepBoucle As Single,
                                       ByRef TRetBoucle As Single,
                                       ByRef QBouclage_Horaire As Single,
                                       ByRef QRechauffeurBoucle_Horaire As Single, ByRef TECS_puisee As Single)
        '------------------------------------------------------------------
        ' Cette procédure résoud le bilan de la distribution d'ECS
        '------------------------------------------------------------------
        Dim A As Single
        Dim B As Single
        Dim C As Single
        Dim D As Single
        Dim X1 As Double
        Dim X2 As Double
        Dim X3 As Double
        Dim nbRacines As Integer
        Dim TECS_Calculee As Single


        ' Cas bouclage = aucun
        If Projet.Installation.VarianteBouclage = 0 Then
            ' La température est atteinte au point de puisage
            If TBallon(16, IterPasDeTemps - 1) <= TECSPointPuisage Then
                ' When the tank is not hotter than the set point, every litre drawn comes from the
                ' tank, and the user receives the tank temperature.
                VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure)
                TECS_puisee = TBallon(16, IterPasDeTemps - 1)
            Else
                ' Otherwise cold water is mixed in, from the balance V_sys × (Tb − TEF) = V_pp ×
                ' (Tset − TEF). Example: V_pp 100, Tset 40, TEF 10 and Tb 60 give V_sys = 100 × 30
                ' / 50 = 60.
                VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure)) / (TBallon(16, IterPasDeTemps - 1) - TEF_Horaire(Heure))
                TECS_puisee = TECSPointPuisage
            End If

            ' With no loop, all loop flows and energies are zero and the loop temperatures
            ' collapse to the tank temperature.
            DebBoucleBallon = 0
            TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)
            TRetBoucle = TBallon(16, IterPasDeTemps - 1)
            TDepBoucle = TBallon(16, IterPasDeTemps - 1)

            QBouclage_Horaire = 0.0F
            QRechauffeurBoucle_Horaire = 0.0F

        End If

        ' Cas d'un boucleage BCV avec pertes linéiques
        If Projet.Installation.VarianteBouclage = 1 Then
            If VECS_Horaire_PointPuisage(Heure) > 0 Then

                ' A * VECS_Systeme + B * VECS_Systeme * VECS_Systeme + C * VECS_Systeme * VECS_Systeme * VECS_Systeme = 0

                A = CpWat * (TBallon(16, IterPasDeTemps - 1) - TEF_Horaire(Heure))

                B = VBouclage_Horaire(Heure) * CpWat * (TBallon(16, IterPasDeTemps - 1) + TDepBoucle_Reference - 2 * TEF_Horaire(Heure))
                B -= VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
                B -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * (TBallon(16, IterPasDeTemps - 1) + TEF_Horaire(Heure) - 2 * TEnvBoucle)

                C = CpWat * VBouclage_Horaire(Heure) * VBouclage_Horaire(Heure) * (TDepBoucle_Reference - TEF_Horaire(Heure))
                C -= 2.0F * CpWat * VECS_Horaire_PointPuisage(Heure) * VBouclage_Horaire(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))
                C -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VBouclage_Horaire(Heure) * (TDepBoucle_Reference + TEF_Horaire(Heure) - 2 * TEnvBoucle)
                C -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                ' ATTENTION dans l'equation ci dessus il risque d'y avoir une erreur car Bouclage_KL devrait etre definit par tranche de 2 degres
                ' du coup soit le debit bouclage est constant, sont les pertes qui sont constantes


                D = -CpWat * VBouclage_Horaire(Heure) * VBouclage_Horaire(Heure) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))
                D -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VBouclage_Horaire(Heure) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                ' Only X1 is used; X2, X3 and nbRacines are not read. The result therefore depends
                ' on which root ResolutionDegre3 returns first.
                Call Utilitaires.ResolutionDegre3(A, B, C, D, X1, X2, X3, nbRacines)

                VECS_Horaire_Systeme(Heure) = X1

                ' The tank draw is capped at the volume drawn at the point of use.
                If VECS_Horaire_Systeme(Heure) > VECS_Horaire_PointPuisage(Heure) Then VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure)

                ' The loop supply is a volume-weighted mix of tank water and loop water held at
                ' TDepBoucle_Reference.
                TDepBoucle = (VECS_Horaire_Systeme(Heure) * TBallon(16, IterPasDeTemps - 1) + VBouclage_Horaire(Heure) * TDepBoucle_Reference) / (VECS_Horaire_Systeme(Heure) + VBouclage_Horaire(Heure))

                ' This inverts the mixing balance to find the temperature the system volume must
                ' have to deliver the point-of-use energy. Example: V_pp 100, V_sys 60, Tset 40
                ' and TEF 10 give 100/60 × 30 + 10 = 60.
                TECS_Calculee = VECS_Horaire_PointPuisage(Heure) / VECS_Horaire_Systeme(Heure) * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)

                ' Return temperature over one half of the loop. It solves V·Cp·(Tin − Tout) =
                ' KL·L/2·((Tin + Tout)/2 − TEnvBoucle) for Tout, which gives the L/4 terms.
                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * TECS_Calculee
                TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)

                DebBoucleBallon = 0.0F
                TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)

                ' Losses are counted over both halves of the loop, each at its mean temperature
                ' above TEnvBoucle, times KL·L/2 and the step length.
                QBouclage_Horaire = ((TDepBoucle + TECS_Calculee) / 2 - TEnvBoucle + ((TECS_Calculee + TRetBoucle) / 2 - TEnvBoucle)) * InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * PasDeTemps


                ' The reheater restores the loop flow from TRetBoucle up to the reference
                ' temperature.
                QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle_Reference - TRetBoucle) * CpWat * PasDeTemps
                If QRechauffeurBoucle_Horaire > QBouclage_Horaire Then QRechauffeurBoucle_Horaire = QRechauffeurBoucle_Horaire

                If TDepBoucle < TDepBoucle_Reference Then
                    ' Only the last warning of the run is kept, because each one overwrites
                    ' MessageWarningTemporaire. The hour shown is IterPasDeTemps × PasDeTemps.
                    MessageWarningTemporaire = "Température de départ de boucle < " & TDepBoucle_Reference & " °C à " & (IterPasDeTemps * PasDeTemps) & " heure : " & TDepBoucle & "°C"
                End If

                TECS_puisee = TECSPointPuisage

            Else
                ' Mode OFF
                VECS_Horaire_Systeme(Heure) = 0.0F
                ' With no draw-off, the loop runs at the reference temperature and loses heat over
                ' its whole length. That gives L/2 and L in place of L/4 and L/2, and the reheater
                ' covers the whole loss.
                TDepBoucle = TDepBoucle_Reference
                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TDepBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)
                TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)
                DebBoucleBallon = 0.0F

                QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps
                QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) * CpWat * PasDeTemps

            End If
        End If


        ' Cas d'un boucleage BCI avec pertes linéiques
        ' Les pertes interviennent avant la vanne mélangeuse
        ' Le bouclage est BCV car la circulation d'eau ne change pas avec le débit de puisage
        ' Cela implique qu'il y a toujours un débit mais si plus de puisage le debit est mis en by pass

        If Projet.Installation.VarianteBouclage = 2 Then
            If VECS_Horaire_PointPuisage(Heure) > 0 Then

                ' In BCI the loop is fed straight from the tank, and the return goes back to the
                ' tank.
                TDepBoucle = TBallon(16, IterPasDeTemps - 1)

                ' VECS_Horaire_Systeme **2 * A + VECS_Horaire_Systeme * B + C = 0
                A = CpWat * (TDepBoucle - TEF_Horaire(Heure))

                B = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TEF_Horaire(Heure))
                B -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * (TDepBoucle + TEF_Horaire(Heure))
                B -= VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
                B += InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle

                C = -(VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                ' Discriminant of the quadratic A·V² + B·V + C = 0. The root taken is the one with
                ' +√D.
                D = B * B - 4.0F * A * C

                VECS_Horaire_Systeme(Heure) = (-B + Math.Sqrt(D)) / (2.0F * A)

                TECS_Calculee = VECS_Horaire_PointPuisage(Heure) / VECS_Horaire_Systeme(Heure) * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)
                ' The system volume is capped at the draw-off plus the loop flow. TECS_Calculee is
                ' then recomputed as the outlet of the first loop half carrying that whole capped
                ' flow from TDepBoucle.
                If VECS_Horaire_Systeme(Heure) > VECS_Horaire_PointPuisage(Heure) + VBouclage_Horaire(Heure) Then
                    VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure) + VBouclage_Horaire(Heure)
                    TECS_Calculee = (VECS_Horaire_Systeme(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * TDepBoucle
                    TECS_Calculee = TECS_Calculee + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
                    TECS_Calculee = TECS_Calculee / (VECS_Horaire_Systeme(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)
                End If

                ' The user never receives water above the set point, although the loop keeps
                ' running at TECS_Calculee.
                TECS_puisee = Min(TECS_Calculee, TECSPointPuisage)

                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * TECS_Calculee
                TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)

                ' The whole loop flow returns to the tank at the computed return temperature, and
                ' the tank balance takes it from there.
                DebBoucleBallon = VBouclage_Horaire(Heure)
                TRetBoucleBallon = TRetBoucle

                QBouclage_Horaire = ((TDepBoucle + TECS_Calculee) / 2 - TEnvBoucle + ((TECS_Calculee + TRetBoucle) / 2 - TEnvBoucle)) * InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * PasDeTemps
                If QBouclage_Horaire < 0 Then
                    QBouclage_Horaire = QBouclage_Horaire
                End If
                ' BCI has no reheater on the loop; the tank supplies all loop losses.
                QRechauffeurBoucle_Horaire = 0.0F

                If TDepBoucle < TDepBoucle_Reference Then
                    MessageWarningTemporaire = "Température de départ de boucle < " & TDepBoucle_Reference & " °C à " & (IterPasDeTemps * PasDeTemps) & " heure : " & TDepBoucle & "°C"
                End If


            Else
                ' Mode OFF
                VECS_Horaire_Systeme(Heure) = 0.0F
                ' With no draw-off, the loop starts at the tank temperature, loses over its whole
                ' length and returns entirely to the tank.
                TDepBoucle = TBallon(16, IterPasDeTemps - 1)
                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TDepBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)
                TRetBoucleBallon = TRetBoucle
                DebBoucleBallon = VBouclage_Horaire(Heure)

                QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps
                QRechauffeurBoucle_Horaire = 0.0F

            End If

        End If

    End Sub

#End Region

#Region "BilanDistributionECSAvecMitigeur"

    ''' <summary>
    ''' Same three loop variants as the version without a mixing valve, but the tank outlet is
    ''' limited to TDepBoucle_Reference. Water drawn when the tank is hotter is first mixed down, so
    ''' the tank volume is smaller than the volume at the limited temperature. Any VarianteBouclage
    ''' other than 0, 1 or 2 leaves all outputs untouched.
    ''' </summary>
    Private Sub BilanDistributionECSAvecMitigeur(ByVal TECSPointPuisage As Single,
                                    ByRef DebBoucleBallon As Single,
                                    ByRef TRetBoucleBallon As Single,
                                    ByRef TDepBoucle As Single,
                                    ByRef TRetBoucle As Single,
                                    ByRef QBouclage_Horaire As Single,
                                    ByRef QRechauffeurBoucle_Horaire As Single, ByRef TECS_puisee As Single)
        '------------------------------------------------------------------
        ' Cette procédure résoud le bilan de la distribution d'ECS
        '------------------------------------------------------------------
        Dim tmp As Single
        Dim A As Single
        Dim B As Single
        Dim C As Single
        Dim D As Single
        Dim X1 As Double
        Dim X2 As Double
        Dim X3 As Double
        Dim nbRacines As Integer
        Dim Tcorrige As Single
        Dim TECS_Calculee As Single


        ' Cas bouclage = aucun
        If Projet.Installation.VarianteBouclage = 0 Then

            ' La température est atteinte au point de puisage
            If TBallon(16, IterPasDeTemps - 1) <= TECSPointPuisage Then
                VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure)
                TECS_puisee = TBallon(16, IterPasDeTemps - 1)
            Else
                VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure)) / (TBallon(16, IterPasDeTemps - 1) - TEF_Horaire(Heure))
                TECS_puisee = TECSPointPuisage
            End If

            DebBoucleBallon = 0
            TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)
            TRetBoucle = TBallon(16, IterPasDeTemps - 1)
            TDepBoucle = TBallon(16, IterPasDeTemps - 1)

            QBouclage_Horaire = 0.0F
            QRechauffeurBoucle_Horaire = 0.0F

        End If

        ' Cas d'un boucleage BCV avec pertes linéiques
        If Projet.Installation.VarianteBouclage = 1 Then
            If VECS_Horaire_PointPuisage(Heure) > 0 Then


                ' The mixing valve supplies water at the lower of the tank temperature and the
                ' reference. Example: tank 65 and reference 55 give 55.
                Tcorrige = Min(TBallon(16, IterPasDeTemps - 1), TDepBoucle_Reference)

                A = CpWat * (Tcorrige - TEF_Horaire(Heure))

                B = VBouclage_Horaire(Heure) * CpWat * (Tcorrige + TDepBoucle_Reference - 2 * TEF_Horaire(Heure))
                B -= VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
                B -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * (Tcorrige + TEF_Horaire(Heure) - 2 * TEnvBoucle)

                C = CpWat * VBouclage_Horaire(Heure) * VBouclage_Horaire(Heure) * (TDepBoucle_Reference - TEF_Horaire(Heure))
                C -= 2.0F * CpWat * VECS_Horaire_PointPuisage(Heure) * VBouclage_Horaire(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))
                C -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VBouclage_Horaire(Heure) * (TDepBoucle_Reference + TEF_Horaire(Heure) - 2 * TEnvBoucle)
                C -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                ' ATTENTION dans l'equation ci dessus il risque d'y avoir une erreur car Bouclage_KL devrait etre definit par tranche de 2 degres
                ' du coup soit le debit bouclage est constant, sont les pertes qui sont constantes

                D = -CpWat * VBouclage_Horaire(Heure) * VBouclage_Horaire(Heure) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))
                D -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * VBouclage_Horaire(Heure) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                Call Utilitaires.ResolutionDegre3(A, B, C, D, X1, X2, X3, nbRacines)

                tmp = X1

                ' The cubic gives the volume at Tcorrige; this converts it to the tank volume.
                ' Example: tmp 80, Tcorrige 55, TEF 10 and tank 65 give 80 × 45 / 55 ≈ 65.5.
                VECS_Horaire_Systeme(Heure) = tmp * (Tcorrige - TEF_Horaire(Heure)) / (TBallon(16, IterPasDeTemps - 1) - TEF_Horaire(Heure))

                ' When the cap applies, tmp and Tcorrige are reset to the tank volume and
                ' temperature, so the later formulas treat the draw as unmixed.
                If VECS_Horaire_Systeme(Heure) > VECS_Horaire_PointPuisage(Heure) Then
                    VECS_Horaire_Systeme(Heure) = VECS_Horaire_PointPuisage(Heure)
                    tmp = VECS_Horaire_Systeme(Heure)
                    Tcorrige = TBallon(16, IterPasDeTemps - 1)
                End If

                TDepBoucle = (tmp * Tcorrige + VBouclage_Horaire(Heure) * TDepBoucle_Reference) / (tmp + VBouclage_Horaire(Heure))

                TECS_Calculee = VECS_Horaire_PointPuisage(Heure) / tmp * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)

                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * TECS_Calculee
                TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)

                DebBoucleBallon = 0.0F
                TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)

                QBouclage_Horaire = ((TDepBoucle + TECS_Calculee) / 2 - TEnvBoucle + ((TECS_Calculee + TRetBoucle) / 2 - TEnvBoucle)) * InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * PasDeTemps

                QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle_Reference - TRetBoucle) * CpWat * PasDeTemps

                ' The test is on Tcorrige, so it fires only when the tank itself is below the
                ' reference. The message still reports TDepBoucle.
                If Tcorrige < TDepBoucle_Reference Then
                    MessageWarningTemporaire = "Température de départ de boucle < " & TDepBoucle_Reference & " °C à " & (IterPasDeTemps * PasDeTemps) & " heure : " & TDepBoucle & "°C"
                End If

                TECS_puisee = TECSPointPuisage

            Else
                ' Mode OFF
                VECS_Horaire_Systeme(Heure) = 0.0F
                TDepBoucle = TDepBoucle_Reference
                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TDepBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)
                TRetBoucleBallon = TBallon(16, IterPasDeTemps - 1)
                DebBoucleBallon = 0.0F

                QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps
                QRechauffeurBoucle_Horaire = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) * CpWat * PasDeTemps

            End If
        End If

        ' Variante Bouclage BCI avec pertes linéiques
        If Projet.Installation.VarianteBouclage = 2 Then
            If VECS_Horaire_PointPuisage(Heure) > 0 Then

                ' The loop supply is the tank temperature limited by the mixing valve to the
                ' reference.
                TDepBoucle = Min(TBallon(16, IterPasDeTemps - 1), TDepBoucle_Reference)


                ' VECS_Horaire_Systeme **2 * A + VECS_Horaire_Systeme * B + C = 0
                A = CpWat * (TDepBoucle - TEF_Horaire(Heure))

                B = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TEF_Horaire(Heure))
                B -= InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4 * (TDepBoucle + TEF_Horaire(Heure))
                B -= VECS_Horaire_PointPuisage(Heure) * CpWat * (TECSPointPuisage - TEF_Horaire(Heure))
                B += InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle

                C = -(VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * VECS_Horaire_PointPuisage(Heure) * (TECSPointPuisage - TEF_Horaire(Heure))

                D = B * B - 4.0F * A * C

                tmp = (-B + Math.Sqrt(D)) / (2.0F * A)
                ' tmp is the volume at TDepBoucle, capped at the point-of-use draw.
                If tmp > VECS_Horaire_PointPuisage(Heure) Then tmp = VECS_Horaire_PointPuisage(Heure)


                TECS_Calculee = VECS_Horaire_PointPuisage(Heure) / tmp * (TECSPointPuisage - TEF_Horaire(Heure)) + TEF_Horaire(Heure)

                TECS_puisee = Min(TECS_Calculee, TECSPointPuisage)

                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4) * TECS_Calculee
                TRetBoucle = TRetBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 4)

                QBouclage_Horaire = ((TDepBoucle + TECS_Calculee) / 2 - TEnvBoucle + ((TECS_Calculee + TRetBoucle) / 2 - TEnvBoucle)) * InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2 * PasDeTemps

                If QBouclage_Horaire < 0 Then
                    QBouclage_Horaire = QBouclage_Horaire
                End If

                QRechauffeurBoucle_Horaire = 0.0F

                Dim tmp1 As Double
                Dim tmp2 As Double

                ' tmp1 is the heat the loop loses between supply and return. tmp2 is the extra
                ' heat the drawn water carries between the tank temperature and TDepBoucle. Both
                ' omit CpWat, so they compare directly.
                tmp1 = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle)
                tmp2 = tmp * (TBallon(16, IterPasDeTemps - 1) - TDepBoucle)

                ' If the draw's extra heat cannot cover the loop loss, part of the loop flow must
                ' go back through the tank.
                If tmp2 < tmp1 Then
                    ' Le debit de puisage est prioritaire sur le debit de bouclage

                    VECS_Horaire_Systeme(Heure) = tmp
                    If tmp2 > 0 Then
                        ' il y a recharge possible de la boucle par puisage mais il faut mettre un producteur à hauteur de la boucle

                        DebBoucleBallon = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) - tmp * (TBallon(16, IterPasDeTemps - 1) - TDepBoucle)
                        DebBoucleBallon = DebBoucleBallon / (TBallon(16, IterPasDeTemps - 1) - TRetBoucle)
                        If DebBoucleBallon > VBouclage_Horaire(Heure) Then
                            DebBoucleBallon = VBouclage_Horaire(Heure)
                        End If
                    Else
                        ' A tank no hotter than TDepBoucle adds no extra heat, so the whole loop
                        ' flow passes through the tank.
                        DebBoucleBallon = VBouclage_Horaire(Heure)
                    End If
                    TRetBoucleBallon = TRetBoucle

                Else
                    ' The draw covers the loop loss, so no loop water returns to the tank. The
                    ' tank volume shrinks because the surplus heat lets cold water replace tank
                    ' water.
                    DebBoucleBallon = 0
                    TRetBoucleBallon = TRetBoucle

                    Dim tmp3 As Double
                    ' Surplus heat divided by (Tb − TEF) is the tank volume cold water can
                    ' replace. Example: tmp 5, tank 65, TDepBoucle 55, loop flow 2, TRetBoucle 50
                    ' and TEF 10 give 40/55 ≈ 0.73, so the system volume is about 4.27.
                    tmp3 = tmp * (TBallon(16, IterPasDeTemps - 1) - TDepBoucle) - VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle)
                    tmp3 = tmp3 / (TBallon(16, IterPasDeTemps - 1) - TEF_Horaire(Heure))
                    VECS_Horaire_Systeme(Heure) = tmp - tmp3
                End If

                If TDepBoucle < TDepBoucle_Reference Then
                    MessageWarningTemporaire = "Température de départ de boucle < " & TDepBoucle_Reference & " °C à " & (IterPasDeTemps * PasDeTemps) & " heure : " & TDepBoucle & "°C"
                End If


            Else
                ' Mode OFF
                VECS_Horaire_Systeme(Heure) = 0.0F
                ' With no draw-off, the loop still starts at the valve-limited temperature and
                ' loses over its whole length.
                TDepBoucle = Min(TBallon(16, IterPasDeTemps - 1), TDepBoucle_Reference)
                TRetBoucle = (VBouclage_Horaire(Heure) * CpWat - InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2) * TDepBoucle + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long * TEnvBoucle
                TRetBoucle = TRetBoucle / (VBouclage_Horaire(Heure) * CpWat + InstallationCalcul.Bouclage_KL * Projet.Installation.Bouclage_Long / 2)
                TRetBoucleBallon = TRetBoucle
                ' When the tank is above the reference, only enough loop water passes through the
                ' tank to lift the mix from TRetBoucle back to TDepBoucle. Example: loop flow 10,
                ' TDepBoucle 55, TRetBoucle 50 and tank 65 give 10 × 5 / 15 ≈ 3.3.
                If TBallon(16, IterPasDeTemps - 1) > TDepBoucle_Reference Then
                    DebBoucleBallon = VBouclage_Horaire(Heure) * (TDepBoucle - TRetBoucle) / (TBallon(16, IterPasDeTemps - 1) - TRetBoucle)
                Else
                    DebBoucleBallon = VBouclage_Horaire(Heure)
                End If

                QBouclage_Horaire = VBouclage_Horaire(Heure) * CpWat * (TDepBoucle - TRetBoucle) * PasDeTemps
                QRechauffeurBoucle_Horaire = 0.0F

                ' This variant also warns during idle steps, because the limited supply can fall
                ' below the reference.
                If TDepBoucle < TDepBoucle_Reference Then
                    MessageWarningTemporaire = "Température de départ de boucle < " & TDepBoucle_Reference & " °C à " & (IterPasDeTemps * PasDeTemps) & " heure : " & TDepBoucle & "°C"
                End If

            End If

        End If


    End Sub

#End Region


#Region "Affichage"

    ''' <summary>
    ''' Refreshes both result views, the detailed one first and then the simplified one.
    ''' </summary>
    Private Sub Affichage()
        '---------------------------
        ' Affichage
        '---------------------------


        Call AffichageDetaille()

        Call AffichageSimplifie()


    End Sub

#End Region

#End Region

End Class
