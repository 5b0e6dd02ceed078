Imports System.IO.Compression

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Procédure de calcul"

    ''' <summary>
    ''' Three hysteresis bands decide which load the heat pump serves. The ON_ flags are class
    ''' fields, so each one keeps its value from one time step to the next. Between a setpoint and
    ''' setpoint + DeltaT, no If fires and the flag stays as it was.
    ''' </summary>
    Private Sub Regulation_PAC_Stratifie_Systeme4000(ByVal TempConsigneBallonTampon As Single)
        'Cette procédure permet de définir si la PAC doit répondre à un besoin en priorité ECS, en préchauffage ECS ou en chauffage bâtiment.
        'On peut assimiler le processus à trois hystérésis :
        '- le premier pour décider de lancer la PAC en priorité ECS
        '- le deuxieme pour décider de lancer la PAC en préchauffage ECS
        '- le troisieme pour décider de lancer la PAC en chauffage
        Dim TConsignePrioriteECS, TConsignePrechauffageECS, DeltaT As Single

        TConsignePrioriteECS = 52
        TConsignePrechauffageECS = 50 'initialement à 55

        DeltaT = 5

        ' Only the temperatures of the previous time step are read. Priority ECS watches layer 14,
        ' preheating ECS watches layer 10, and the heating buffer watches layer 2.
        If TBallon(14, IterPasDeTemps - 1) < TConsignePrioriteECS Then ON_PrioritaireECS = 1
        ' With the setpoint at 52 and DeltaT at 5, the flag turns on below 52 and turns off only
        ' above 57. At 54 it keeps its last state.
        If TBallon(14, IterPasDeTemps - 1) > TConsignePrioriteECS + DeltaT Then ON_PrioritaireECS = 0

        If TBallon(10, IterPasDeTemps - 1) < TConsignePrechauffageECS Then ON_PrechauffageECS = 1
        If TBallon(10, IterPasDeTemps - 1) > TConsignePrechauffageECS + DeltaT Then ON_PrechauffageECS = 0

        If TBallon(2, IterPasDeTemps - 1) < TempConsigneBallonTampon Then ON_TamponChauffage = 1
        If TBallon(2, IterPasDeTemps - 1) > TempConsigneBallonTampon + DeltaT Then ON_TamponChauffage = 0

        ' The order of precedence is priority ECS, then preheating ECS, then heating. A flag
        ' forced to 0 here comes back only when its own lower threshold is crossed again. For
        ' example, preheating cleared while layer 10 is at 53 stays off until layer 10 drops below
        ' 50.
        If ON_PrioritaireECS = 1 Then
            ON_PrechauffageECS = 0
            ON_TamponChauffage = 0
        Else
            If ON_PrechauffageECS = 1 Then
                ON_TamponChauffage = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Implicit balance of 16 layers over one time step. Layers 1 to 8 are the buffer tank and
    ''' layers 9 to 16 are the ECS tank. The index rises towards the draw-off layers, 8 and 16. Each
    ''' row depends only on its two neighbours, so the system stays tridiagonal.
    ''' </summary>
    Private Sub Matrice_Ballon_Systeme4000(ByVal TFlowCondenseurPAC_Ech As Single, ByVal MassFlowCondenseurPAC_PrechauffageECS As Single, ByVal MassFlowCondenseurPAC_PrioritaireECS As Single, ByVal TFlowCondenseurPAC As Single, ByVal MassFlowCondenseurPAC_TamponChauffage As Single, ByVal TFlowPrechauffage_Chauffage As Single, ByVal MassFlowPrechauffage_Chauffage As Single, ByVal TempEauFroide As Single, ByVal Volume_ECS As Single, ByVal TRetBoucleBallon As Single, ByVal DebBoucleBallon As Single, ByVal ON_ECSPaux As Single, ByVal ON_TamponChauffagePaux As Single, ByRef QPAC_Chauffage_Horaire As Single, ByRef QPAC_ECS_Horaire As Single, ByRef QPuiseeBallonECS_Horaire As Single, ByRef QPuiseeBallonChauffage_Horaire As Single, ByRef QauxChauffage_Horaire As Single, ByRef QauxECS_Horaire As Single, ByRef StockPrechauffage_Perte_Horaire As Single, ByRef StockPrioritaire_Perte_Horaire As Single)
        'La matrice décrit l'évolution du ballon sur un pas de temps.

        Dim i, Nb As Integer
        'Tableau Q contient les échanges enthalpiques entre les différentes couches du ballon
        Dim Q(16) As Double
        Dim Tconvergence As Single
        Dim Pb As String
        Dim Const1, Const2, Const3, Const4, Const5, Const6 As Single

        'Initialisation :

        For i = 1 To 15
            'Echanges enthalpiques nuls entre les différentes couches
            Q(i) = 0
        Next i

        ' Nb counts inversions found in this call. Once it is above 0, no Q value is set back to 0
        ' for the rest of the call.
        Nb = 0      'Initialisation de la boucle permettant d'affiner la matrice ballon

        'Calcul des potentiels énergétiques utiles à la résolution du système :
        Const1 = StockPrechauffage_Volume / 8 / PasDeTemps * CpWat
        ' Const1 and Const4 are the heat capacity of one of the eight layers divided by the time
        ' step. Const2 and Const5 are the loss coefficient of one layer. Const3 and Const6 scale Q
        ' into a mixing term between two adjacent layers.
        Const2 = StockPrechauffage_DS / 8
        Const3 = CpWat * StockPrechauffage_Volume / PasDeTemps
        Const4 = StockPrioritaire_Volume / 8 / PasDeTemps * CpWat
        Const5 = StockPrioritaire_DS / 8
        Const6 = CpWat * StockPrioritaire_Volume / PasDeTemps

        'On répète tant que les températures ne sont pas moyennées
        Do
            'Création de la matrice :
            'Stock tampon 1 (Préchauffage + Chauffage)
            Matrice(1, 1) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2 + MassFlowCondenseurPAC_TamponChauffage * CpWat
            ' Q(i) couples layer i with layer i + 1 in both rows. Its value of 100000 makes the
            ' mixing term dominate, which pulls an inverted pair towards one temperature.
            Matrice(1, 1) = Matrice(1, 1) + Q(1) * Const3
            Matrice(1, 2) = -(MassFlowCondenseurPAC_TamponChauffage * CpWat + Q(1) * Const3)

            ' The buffer return enters at layer 1 and rises through each layer to layer 8, where
            ' it leaves.
            VecteurB_A = MassFlowPrechauffage_Chauffage * CpWat * TFlowPrechauffage_Chauffage
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            ' The old layer temperature appears only on the right-hand side, so the new
            ' temperatures are solved implicitly.
            VecteurB_C = Const1 * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 2 (Préchauffage + Chauffage)
            Matrice(2, 1) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(1) * Const3)
            Matrice(2, 2) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2 + MassFlowCondenseurPAC_TamponChauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (Q(1) + Q(2)) * Const3
            Matrice(2, 3) = -(Q(2) * Const3 + MassFlowCondenseurPAC_TamponChauffage * CpWat)

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 3 (Préchauffage + Chauffage)
            Matrice(3, 2) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(2) * Const3)
            Matrice(3, 3) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2 + MassFlowCondenseurPAC_TamponChauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (Q(2) + Q(3)) * Const3
            Matrice(3, 4) = -(Q(3) * Const3 + MassFlowCondenseurPAC_TamponChauffage * CpWat)

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 4 (Préchauffage + Chauffage)
            Matrice(4, 3) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(3) * Const3)
            Matrice(4, 4) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2 + MassFlowCondenseurPAC_TamponChauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (Q(3) + Q(4)) * Const3
            Matrice(4, 5) = -Q(4) * Const3

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(4, IterPasDeTemps - 1)
            ' The condenser flow for heating enters at layer 4 and flows down to layer 1, where it
            ' leaves. That is why only rows 1 to 3 carry it as a term towards the upper layer.
            VecteurB_D = MassFlowCondenseurPAC_TamponChauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 5 (Préchauffage + Chauffage)
            Matrice(5, 4) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(4) * Const3)
            Matrice(5, 5) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2
            Matrice(5, 5) = Matrice(5, 5) + (Q(4) + Q(5)) * Const3
            Matrice(5, 6) = -Q(5) * Const3

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 6 (Préchauffage + Chauffage)
            Matrice(6, 5) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(5) * Const3)
            Matrice(6, 6) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2
            Matrice(6, 6) = Matrice(6, 6) + (Q(5) + Q(6)) * Const3
            Matrice(6, 7) = -Q(6) * Const3

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 7 (Préchauffage + Chauffage)
            Matrice(7, 6) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(6) * Const3)
            Matrice(7, 7) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2
            Matrice(7, 7) = Matrice(7, 7) + (Q(6) + Q(7)) * Const3
            Matrice(7, 8) = -Q(7) * Const3

            ' The buffer auxiliary heater injects its power into layer 7 only.
            VecteurB_A = ON_TamponChauffagePaux * Projet.Installation.StockPrechauffage_Paux
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock tampon 8 (Préchauffage + Chauffage)
            Matrice(8, 7) = -(MassFlowPrechauffage_Chauffage * CpWat + Q(7) * Const3)
            Matrice(8, 8) = Const1 + MassFlowPrechauffage_Chauffage * CpWat + Const2
            Matrice(8, 8) = Matrice(8, 8) + Q(7) * Const3

            VecteurB_A = 0
            VecteurB_B = Const2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Const1 * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 9 (ECS)
            'PS On n'impose rien pour vérifier que le système est fermé (somme des lignes =0)
            Matrice(9, 8) = 0
            ' Matrice(8, 9) is never assigned here and Matrice(9, 8) is set to 0. The two tanks
            ' therefore stay decoupled only if InitMatrice has left Matrice(8, 9) at zero.
            Matrice(9, 9) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrechauffageECS * CpWat
            Matrice(9, 9) = Matrice(9, 9) + Q(9) * Const6
            Matrice(9, 10) = -(MassFlowCondenseurPAC_PrechauffageECS * CpWat + Q(9) * Const6)

            ' Cold water enters at layer 9. Volume_ECS is used as a mass flow that rises to layer
            ' 16.
            VecteurB_A = Volume_ECS * CpWat * TempEauFroide
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(9, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(9) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 10 (ECS)
            Matrice(10, 9) = -(Volume_ECS * CpWat + Q(9) * Const6)
            Matrice(10, 10) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrechauffageECS * CpWat
            Matrice(10, 10) = Matrice(10, 10) + (Q(9) + Q(10)) * Const6
            Matrice(10, 11) = -(MassFlowCondenseurPAC_PrechauffageECS * CpWat + Q(10) * Const6)

            VecteurB_A = 0
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(10, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(10) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 11 (ECS)
            Matrice(11, 10) = -(Volume_ECS * CpWat + Q(10) * Const6)
            Matrice(11, 11) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrechauffageECS * CpWat
            Matrice(11, 11) = Matrice(11, 11) + (Q(10) + Q(11)) * Const6
            Matrice(11, 12) = -(Q(11) * Const6)

            ' The preheating ECS condenser flow enters at layer 11 and flows down to layer 9,
            ' where it leaves.
            VecteurB_A = MassFlowCondenseurPAC_PrechauffageECS * CpWat * TFlowCondenseurPAC_Ech
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(11, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(11) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 12 (ECS)
            Matrice(12, 11) = -(Volume_ECS * CpWat + Q(11) * Const6)
            Matrice(12, 12) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrioritaireECS * CpWat
            Matrice(12, 12) = Matrice(12, 12) + (Q(11) + Q(12)) * Const6
            Matrice(12, 13) = -(MassFlowCondenseurPAC_PrioritaireECS * CpWat + Q(12) * Const6)

            VecteurB_A = 0
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(12, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(12) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 13 (ECS)
            Matrice(13, 12) = -(Volume_ECS * CpWat + Q(12) * Const6)
            Matrice(13, 13) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrioritaireECS * CpWat + DebBoucleBallon * CpWat
            Matrice(13, 13) = Matrice(13, 13) + (Q(12) + Q(13)) * Const6
            Matrice(13, 14) = -(MassFlowCondenseurPAC_PrioritaireECS * CpWat + Q(13) * Const6)

            ' The loop return enters at layer 13 and rises with the draw-off to layer 16.
            VecteurB_A = DebBoucleBallon * CpWat * TRetBoucleBallon
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(13, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(13) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 14 (ECS)
            Matrice(14, 13) = -(Volume_ECS * CpWat + DebBoucleBallon * CpWat + Q(13) * Const6)
            Matrice(14, 14) = Const4 + Volume_ECS * CpWat + Const5 + MassFlowCondenseurPAC_PrioritaireECS * CpWat + DebBoucleBallon * CpWat
            Matrice(14, 14) = Matrice(14, 14) + (Q(13) + Q(14)) * Const6
            Matrice(14, 15) = -Q(14) * Const6

            ' The priority ECS condenser flow enters at layer 14 and flows down to layer 12, where
            ' it leaves.
            VecteurB_A = MassFlowCondenseurPAC_PrioritaireECS * CpWat * TFlowCondenseurPAC_Ech
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(14, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(14) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 15 (ECS)
            Matrice(15, 14) = -(Volume_ECS * CpWat + DebBoucleBallon * CpWat + Q(14) * Const6)
            Matrice(15, 15) = Const4 + Volume_ECS * CpWat + Const5 + DebBoucleBallon * CpWat
            Matrice(15, 15) = Matrice(15, 15) + (Q(14) + Q(15)) * Const6
            Matrice(15, 16) = -(Q(15) * Const6)

            VecteurB_A = 0
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(15, IterPasDeTemps - 1)
            ' The ECS auxiliary heater injects its power into layer 15 only.
            VecteurB_D = ON_ECSPaux * Projet.Installation.StockPrioritaire_Paux
            VecteurB(15) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Stock prioritaire 16 (ECS)
            Matrice(16, 15) = -(Volume_ECS * CpWat + DebBoucleBallon * CpWat + Q(15) * Const6)
            Matrice(16, 16) = Const4 + Volume_ECS * CpWat + DebBoucleBallon * CpWat + Const5
            Matrice(16, 16) = Matrice(16, 16) + Q(15) * Const6

            VecteurB_A = 0
            VecteurB_B = Const5 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Const4 * TBallon(16, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(16) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            'Résolution de la matrice :
            Pb = "OK"
            ' Thomas algorithm for a tridiagonal system. The result is read from VecteurT, indices
            ' 1 to 16.
            Call Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, Pb)

            'Solution :
            For i = 1 To 16
                TBallon(i, IterPasDeTemps) = VecteurT(i)
            Next

            'Vérification que les températures du ballon sont correctement moyennées
            Tconvergence = 1
            ' Pairs 8/9 and 16/17 are never checked, so no mixing is ever added across the two
            ' tanks.
            For i = 1 To 7
                ' A lower layer warmer than the one above by more than 0.01 is an inversion. Its
                ' pair gets mixing and the system is solved again.
                If (TBallon(i, IterPasDeTemps)) > (TBallon(i + 1, IterPasDeTemps) + 0.01) Then
                    Q(i) = 100000
                    Nb = Nb + 1
                    Tconvergence = 0
                Else
                    ' After the first inversion, existing mixing terms are kept, so they only
                    ' accumulate until no pair is inverted.
                    If Nb = 0 Then
                        Q(i) = 0
                    End If
                End If
            Next

            For i = 9 To 15
                If (TBallon(i, IterPasDeTemps)) > (TBallon(i + 1, IterPasDeTemps) + 0.01) Then
                    Q(i) = 100000
                    Nb = Nb + 1
                    Tconvergence = 0
                Else
                    If Nb = 0 Then
                        Q(i) = 0
                    End If
                End If
            Next

        Loop Until (Tconvergence = 1)

        'Calcul des différents termes énergétiques : Enthalpie(E+)-Enthalpie(E-)+Enthalpie de sortie
        QPAC_Chauffage_Horaire = MassFlowCondenseurPAC_TamponChauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        ' Each term uses the layer where that flow leaves: 1 for heating, 9 for preheating ECS and
        ' 12 for priority ECS.
        QPAC_ECS_Horaire = MassFlowCondenseurPAC_PrechauffageECS * CpWat * (TFlowCondenseurPAC_Ech - TBallon(9, IterPasDeTemps)) * PasDeTemps
        QPAC_ECS_Horaire = QPAC_ECS_Horaire + MassFlowCondenseurPAC_PrioritaireECS * CpWat * (TFlowCondenseurPAC_Ech - TBallon(12, IterPasDeTemps)) * PasDeTemps

        ' Draw-off and loop leave from layer 16. Buffer supply leaves from layer 8.
        QPuiseeBallonECS_Horaire = Volume_ECS * CpWat * (TBallon(16, IterPasDeTemps) - TempEauFroide) * PasDeTemps
        QPuiseeBallonECS_Horaire = QPuiseeBallonECS_Horaire + DebBoucleBallon * CpWat * (TBallon(16, IterPasDeTemps) - TRetBoucleBallon) * PasDeTemps
        QPuiseeBallonChauffage_Horaire = MassFlowPrechauffage_Chauffage * CpWat * (TBallon(8, IterPasDeTemps) - TFlowPrechauffage_Chauffage) * PasDeTemps

        QauxChauffage_Horaire = ON_TamponChauffagePaux * Projet.Installation.StockPrechauffage_Paux * PasDeTemps
        QauxECS_Horaire = ON_ECSPaux * Projet.Installation.StockPrioritaire_Paux * PasDeTemps

        'Pertes thermiques : Valeurs récupérées dans les bilans 
        Tconvergence = TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps)
        ' Tconvergence is reused here as the mean temperature of the eight layers.
        Tconvergence = (Tconvergence + TBallon(5, IterPasDeTemps) + TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8
        ' The loss matches the per-layer Const2 terms summed over eight layers. With a mean of 45,
        ' StockPrechauffage_Tenv at 15 and DS at 2, the loss is 60 × PasDeTemps.
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (Tconvergence - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps

        Tconvergence = TBallon(9, IterPasDeTemps) + TBallon(10, IterPasDeTemps) + TBallon(11, IterPasDeTemps) + TBallon(12, IterPasDeTemps)
        Tconvergence = (Tconvergence + TBallon(13, IterPasDeTemps) + TBallon(14, IterPasDeTemps) + TBallon(15, IterPasDeTemps) + TBallon(16, IterPasDeTemps)) / 8
        StockPrioritaire_Perte_Horaire = StockPrioritaire_DS * (Tconvergence - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps

    End Sub

    ''' <summary>
    ''' Must run before a simulation. Months are indexed 1 to 12, and index 0 is not touched. The
    ''' warning and safety counters are reset as well.
    ''' </summary>
    Private Sub Initialisation_Energies()
        'Cette procédure permet d'initialiser toutes les valeurs énergétiques stockées dans les tableaux, à zéro avant le début de la simulation.
        Dim m As Integer

        'Initialisation Tableaux mensuels
        For m = 1 To 12
            Qaux_m(m) = 0
            QauxChauffage_m(m) = 0
            QChaudiere_Total_m(m) = 0
            QChaudiere_ECS_m(m) = 0
            QChaudiere_Piscine_m(m) = 0
            QPuiseeBallon_m(m) = 0
            QECS_Puisage_m(m) = 0
            BesoinsECS_m(m) = 0
            BoucleChauffage_m(m) = 0
            BoucleMTA_m(m) = 0
            BesoinsChauffagePiscine_m(m) = 0
            QBouclage_m(m) = 0
            QRechauffeurBoucle_m(m) = 0
            StockPrechauffage_Perte_m(m) = 0
            StockPrioritaire_Perte_m(m) = 0
            QPAC_Prechauffage_m(m) = 0
            QPAC_Prioritaire_m(m) = 0
            CanalisationAller_Bilan_m(m) = 0
            CanalisationRetour_Bilan_m(m) = 0
            QPipeECSInstPrec_m(m) = 0
            QPipeECSInstPrio_m(m) = 0
            QEchPrechauffage_m(m) = 0   'Pas affichée
            QEchPrioritaire_m(m) = 0    'Pas affichée
            Gain_Capteur_m(m) = 0
            QPAC_Condenseur_m(m) = 0    'Pas affichée
            QPAC_Evaporateur_m(m) = 0  'Pas affichée
            Pabs_m(m) = 0
            NbHeureCompresseur_m(m) = 0 'Pas affichée
            QChauffage_m(m) = 0
            QChauffageManque_m(m) = 0
            QPiscine_m(m) = 0
            QChaudiere_Total_m(m) = 0
            QChaudiere_ECS_m(m) = 0
            QChaudiere_Piscine_m(m) = 0
            QMTA_PAC_m(m) = 0
            QMTA_m(m) = 0
            WAux_m(m) = 0
            FSAV_m(m) = 0
            COPMoyen_m(m) = 0
            FPAC_m(m) = 0
        Next

        ' Rien ne doit rester du calcul précédent : énergies du pas que certaines variantes
        ' n'écrivent jamais (boucle en 100, PAC sur ballon prioritaire en 110 et 130), entrées
        ' condenseur lues au redémarrage de la PAC et état de la régulation du préchauffage.
        QPAC_Prioritaire_Horaire = 0
        QBouclage_Horaire = 0
        QRechauffeurBoucle_Horaire = 0
        Array.Clear(Tab_TInlet_Cond, 0, Tab_TInlet_Cond.Length)
        ON_Prechauffage = 0

        'Initialisation des variables
        PbConvergence = 0
        NbWarning = 0
        Somme_Securite_BT_Evap = 0
        Somme_Securite_HT_Evap = 0
        Somme_Securite_HT_Cond = 0

    End Sub

    ''' <summary>
    ''' Zeroes the square of size DimensionMatrice and VecteurB. Entries that the assembly never
    ''' writes rely on this reset.
    ''' </summary>
    Private Sub InitMatrice()
        'Cette procédure permet de remettre à zéro la matrice avant chaque nouvelle résolution (L'idéal serait de remettre à zéro seulement ce qui vient d'être utilisé : DimensionMatrice+1 (par exemple)).
        Dim i, j As Integer

        For i = 1 To DimensionMatrice
            For j = 1 To DimensionMatrice
                Matrice(i, j) = 0
            Next j
            VecteurB(i) = 0
        Next i

    End Sub

    ''' <summary>
    ''' Primary loop balance. Supply pipe loss, then collector fields, then return pipe loss. Text
    ''' holds the collector inlet temperature after the supply pipe, not the air temperature.
    ''' </summary>
    Private Sub BilanBoucleCapteur(ByVal MassFlowGly As Single, ByVal TInlet As Single, ByRef TOutlet As Single, ByRef CanalisationAller_Bilan As Single, ByRef CanalisationRetour_Bilan As Single, ByRef Gain_Capteur As Single)
        'Calcul des échanges de flux de chaleur au sein des capteurs solaires.
        'On suppose que les capteurs fonctionnent isolés.
        'On cherche à calculer la température en sortie de capteurs à partir de la température en entrée capteurs

        Dim uv1, uv2, Text, TPourBilan, TOutletUn, TOutletDeux As Single
        Dim eta0 As Single
        Dim MassFlow1, MassFlow2 As Single

        'Premier bilan : inconnue = Text sur un capteur quand il n'y a pas de puisage.
        If MassFlowGly > 0 Then
            ' Each pipe takes half of the loss L × KL, and the loss is applied at the mean of its
            ' inlet and outlet temperatures. With MassFlowGly × CpGly = 1000, L × KL = 400, TInlet
            ' = 60 and T2m = 10: (900 × 60 + 200 × 10) / 1100 ≈ 50.9.
            Text = (((MassFlowGly * CpGly - Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 4) * TInlet + Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 2 * T2m_Interp(IterPasDeTemps)) / (MassFlowGly * CpGly + Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 4))

            'Cas particuliers
            'S'il y a 2 champs de capteurs, on répartit le débit primaire (ou "MassFlowGly") entre les 2 champs (au prorata de la surface 'Scapteur (1 et 2)')
            MassFlow1 = MassFlowGly
            MassFlow2 = 0
            If Projet.Installation.NbChampCapteurs = 2 Then
                ' The flow is split in proportion to area. With areas of 20 and 10, the fields get
                ' 2/3 and 1/3 of MassFlowGly.
                MassFlow1 = MassFlowGly * SCapteur1 / (SCapteur1 + Scapteur2)
                MassFlow2 = MassFlowGly * Scapteur2 / (SCapteur1 + Scapteur2)
            End If

            'Pour chaque difference conception et implantation, il y a un facteur eta0
            Select Case Projet.Installation.Capteur1_Exposition
                Case 0 'Paysage
                    eta0 = 0.5
                Case 1 'Nord-Ouest - Nord - Nord-Est
                    eta0 = 0.38
                Case 2 'Sud-Ouest - Sud - Sud-Est
                    eta0 = 0.88
                Case 3 'Est-Ouest
                    eta0 = 0.32
                Case 4 'Facades
                    eta0 = 0.79
            End Select

            'Calcul des termes (et des différentes valeurs) nécessaires au bilan : "uprime" = CoefaDeratage * HauteurMoyeneCapteur + Ep/LambdaP

            'Calcul de WS10m_Interp = ventAvant*CoefDeratage -3 compte tenu uprimeVent
            uv1 = WS10m_Interp(IterPasDeTemps) * eta0 - 3

            'Calcul de GLO_Interp = G_Interp - sigma*(T2m_Interp+273)^4: bilan Long-grandes ondes
            uv2 = IR_Interp(IterPasDeTemps) - Sigma * ((T2m_Interp(IterPasDeTemps) + 273.15) ^ 4)
            ' uv1 is passed as uprime and uv2 as BilanGLO. Out of range 0 to 4, eta0 stays at 0
            ' for field 1, so uv1 = −3.
            Call BilanCapteur(Capteur1, SCapteur1, GCapteur1Valo_Interp(IterPasDeTemps), G_Interp(IterPasDeTemps), T2m_Interp(IterPasDeTemps), uv1, uv2, MassFlow1, Text, TOutletUn)

            'Cas particulier où les capteurs sont vitrés ou non vitrés (avec aménagement absorbeur+vitrage)
            If Projet.Installation.Capteur1_NbNappesCapteurs > 1 Then
                ' The extra pass runs with no irradiance and uv2 at 0. Its result is blended with
                ' the irradiated one.
                uv2 = 0
                Call BilanCapteur(Capteur1, SCapteur1, 0, 0, T2m_Interp(IterPasDeTemps), uv1, uv2, MassFlow1, Text, TOutletDeux)
                ' The irradiated result gets weight 1/N and the rest gets the remainder. With N =
                ' 3, the blend is 1/3 × TOutletUn + 2/3 × TOutletDeux.
                TPourBilan = (1 / Projet.Installation.Capteur1_NbNappesCapteurs) * TOutletUn + (1 - (1 / Projet.Installation.Capteur1_NbNappesCapteurs)) * TOutletDeux
            Else
                TPourBilan = TOutletUn
            End If

            If Projet.Installation.NbChampCapteurs = 2 Then
                'Pas de cas retenu à ce jour
                Select Case Projet.Installation.Capteur2_Exposition
                    Case 0 'Paysage
                        eta0 = 0.5
                    Case 1 'Nord-Ouest - Nord - Nord-Est
                        eta0 = 0.38
                    Case 2 'Sud-Ouest - Sud - Sud-Est
                        eta0 = 0.88
                    Case 3 'Est-Ouest
                        eta0 = 0.32
                    Case 4 'Facades
                        eta0 = 0.79
                End Select

                'Calcul des termes (et des différentes valeurs) nécessaires au bilan : "uprime" = CoefaDeratage * HauteurMoyeneCapteur + Ep/LambdaP

                'Calcul de WS10m_Interp = ventAvant*CoefDeratage -3 compte tenu uprimeVent
                uv1 = WS10m_Interp(IterPasDeTemps) * eta0 - 3

                'Calcul de GLO_Interp = G_Interp - sigma*(T2m_Interp+273)^4: bilan Long-grandes ondes
                uv2 = IR_Interp(IterPasDeTemps) - Sigma * ((T2m_Interp(IterPasDeTemps) + 273.15) ^ 4)

                ' TOutletUn now carries field 2. TPourBilan keeps field 1. For field 2, an
                ' out-of-range exposition keeps the eta0 of field 1.
                Call BilanCapteur(Capteur2, Scapteur2, GCapteur2Valo_Interp(IterPasDeTemps), G_Interp(IterPasDeTemps), T2m_Interp(IterPasDeTemps), uv1, uv2, MassFlow2, Text, TOutletUn)

                'Cas particulier où les capteurs sont vitrés ou non vitrés (avec aménagement absorbeur+vitrage)
                If Projet.Installation.Capteur2_NbNappesCapteurs > 1 Then
                    uv2 = 0
                    Call BilanCapteur(Capteur2, Scapteur2, 0, 0, T2m_Interp(IterPasDeTemps), uv1, uv2, MassFlow2, Text, TOutletDeux)
                    TOutletUn = (1 / Projet.Installation.Capteur2_NbNappesCapteurs) * TOutletUn + (1 - (1 / Projet.Installation.Capteur2_NbNappesCapteurs)) * TOutletDeux
                End If
            End If

            'Calcul de la température de sortie :
            If Projet.Installation.NbChampCapteurs = 2 Then
                ' Flow-weighted mix of the two field outlets.
                TOutlet = (MassFlow1 * TPourBilan + MassFlow2 * TOutletUn) / (MassFlow1 + MassFlow2)
            Else
                TOutlet = TPourBilan
            End If

            'Calcul de la température de retour :
            TOutletUn = TOutlet
            ' Same pipe balance as the supply pipe. TOutletUn keeps the field outlet before the
            ' return pipe.
            TOutlet = (((MassFlowGly * CpGly - Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 4) * TOutletUn + Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 2 * T2m_Interp(IterPasDeTemps)) / (MassFlowGly * CpGly + Projet.Installation.Primaire_Long * InstallationCalcul.Primaire_KL / 4))

            'Valeurs utiles pour réaliser un bilan avant et après champ de capteurs
            CanalisationAller_Bilan = MassFlowGly * CpGly * (Text - TInlet) * PasDeTemps
            CanalisationRetour_Bilan = MassFlowGly * CpGly * (TOutlet - TOutletUn) * PasDeTemps
            Gain_Capteur = MassFlowGly * CpGly * (TOutletUn - Text) * PasDeTemps
        Else
            ' With no flow, the outlet is set to the air temperature and no energy is counted.
            TOutlet = T2m_Interp(IterPasDeTemps)
            CanalisationAller_Bilan = 0
            CanalisationRetour_Bilan = 0
            Gain_Capteur = 0
        End If

    End Sub

    ''' <summary>
    ''' Here Text is the air temperature, and TInlet is the fluid inlet after the supply pipe. The
    ''' fluid gain 2 × MassFlow × CpGly / SCapteur × (Tmean − TInlet) is set equal to the collector
    ''' law at Tmean.
    ''' </summary>
    Private Sub BilanCapteur(ByVal Capteur As Capteur, ByVal SCapteur As Single, ByVal GCapteurValo As Single, ByVal G As Single, ByVal Text As Single, ByVal uprime As Single, ByVal BilanGLO As Single, ByVal MassFlow As Single, ByVal TInlet As Single, ByRef TOutlet As Single)
        'Ici les calculs seront effectués en considérant un capteur considéré isolé. On y sortira la température de sortie correspondant à chaque capteur.
        'On cherchera la température moyenne des capteurs par la suite, par l'intermédiaire du calcul des points médians de chaque série de capteurs (découpage en 1/8 chaque série par exemple).
        Dim a, b, c, Delta, Tmean As Single
        Dim Tinf, Tsup, PhiCapteur, ErreurBilan, Methode As Single
        Dim TmeanInf As Single

        Methode = 2
        If Methode = 1 Then
            'Calcul de la Température moyenne du capteur (capteur considéré comme isolé)
            'Tmean = Text-(a*Text -b)*(Tinf-Text)
            'Avec a = a2 et b = a1+a3.u  
            'La température solution sera la plus petite des deux (Tmean>Text).
            'Avec a = a2*(Tinf-Text)  et b = a1 -a3.u + 2.a2(Text - Tinf) (avec Tinf>Text)
            'La température solution sera la plus grand des deux (Tmean>Text).

            If TInlet >= Text Then
                a = -Capteur.Coef_a2
                b = -Capteur.Coef_a1 + 2 * Capteur.Coef_a2 * Text - Capteur.Coef_a3 * uprime - 2 * MassFlow * CpGly / SCapteur
                c = Capteur.Coef_eta0 * GCapteurValo + Capteur.Coef_a1 * Text - Capteur.Coef_a2 * Text * Text + Capteur.Coef_a3 * uprime * Text
                c = c + Capteur.Coef_a4 * BilanGLO - Capteur.Coef_a6 * uprime * G
                c = c - Capteur.Coef_a7 * uprime * BilanGLO + 2 * MassFlow * CpGly / SCapteur * TInlet 'changement de signe du 7 eme  coef
            Else
                a = Capteur.Coef_a2
                b = -Capteur.Coef_a1 - 2 * Capteur.Coef_a2 * Text - Capteur.Coef_a3 * uprime - 2 * MassFlow * CpGly / SCapteur
                c = Capteur.Coef_eta0 * GCapteurValo + Capteur.Coef_a1 * Text + Capteur.Coef_a2 * Text * Text + Capteur.Coef_a3 * uprime * Text
                c = c + Capteur.Coef_a4 * BilanGLO - Capteur.Coef_a6 * uprime * G
                c = c - Capteur.Coef_a7 * uprime * BilanGLO + 2 * MassFlow * CpGly / SCapteur * TInlet 'changement de signe du 7 eme  coef
            End If

            If a <> 0 Then
                'Stabilisation de l'équation
                Delta = b * b - 4 * a * c
                Tmean = (-b - Math.Sqrt(Delta)) / (2 * a)
            Else
                Tmean = -c / b
            End If

            TOutlet = 2 * Tmean - TInlet

        Else

            'Calcul avec prise en compte des pertes en sortie de capteur (méthode de bilanCPoriginal)
            '*********************
            'Calcul de la Température moyenne du capteur (capteur considéré comme isolé)
            'Tmean = Text-(a*Text -b)*(Tinf-Text)
            'Avec a = a2 et b = a1+a3.u + 2*masflow*Cp/S  
            'La température solution sera la plus petite des deux (Tmean>Text).
            'Avec a = a2*(Tinf-Text)  et b = a1 -a3.u + 2.a2(Text - Tinf) (avec Tinf>Text)
            'La température solution sera la plus grand des deux (Tmean>Text).
            a = -Capteur.Coef_a2
            ' Root found assuming Tmean > Text. The a2 term |Tm − Text| × (Tm − Text) then expands
            ' to −a2 × (Tm − Text)².
            b = -Capteur.Coef_a1 + 2 * Capteur.Coef_a2 * Text - Capteur.Coef_a3 * uprime - 2 * MassFlow * CpGly / SCapteur
            c = Capteur.Coef_eta0 * GCapteurValo + Capteur.Coef_a1 * Text - Capteur.Coef_a2 * Text * Text + Capteur.Coef_a3 * uprime * Text
            c = c + Capteur.Coef_a4 * BilanGLO - Capteur.Coef_a6 * uprime * G
            c = c - Capteur.Coef_a7 * uprime * BilanGLO + 2 * MassFlow * CpGly / SCapteur * TInlet 'changement de signe du 7 eme  coef

            If a <> 0 Then
                'Stabilisation de l'équation
                Delta = b * b - 4 * a * c
                ' A negative Delta gives NaN from Math.Sqrt. Any comparison with NaN is False, so
                ' Tsup is then used.
                Tinf = (-b - Math.Sqrt(Delta)) / (2 * a)
            Else
                Tinf = -c / b
            End If

            a = Capteur.Coef_a2
            ' Root found assuming Tmean < Text, where the a2 term becomes +a2 × (Tm − Text)².
            b = -Capteur.Coef_a1 - 2 * Capteur.Coef_a2 * Text - Capteur.Coef_a3 * uprime - 2 * MassFlow * CpGly / SCapteur
            c = Capteur.Coef_eta0 * GCapteurValo + Capteur.Coef_a1 * Text + Capteur.Coef_a2 * Text * Text + Capteur.Coef_a3 * uprime * Text
            c = c + Capteur.Coef_a4 * BilanGLO - Capteur.Coef_a6 * uprime * G
            c = c - Capteur.Coef_a7 * uprime * BilanGLO + 2 * MassFlow * CpGly / SCapteur * TInlet 'changement de signe du 7 eme  coef

            If a <> 0 Then
                'Stabilisation de l'équation
                Delta = b * b - 4 * a * c
                Tsup = (-b - Math.Sqrt(Delta)) / (2 * a)
            Else
                Tsup = -c / b
            End If
            ' Tinf is kept only when it satisfies its own assumption of being above Text.
            If Tinf > Text Then
                Tmean = Tinf
            Else
                Tmean = Tsup
            End If

            ' The mean is taken as the average of inlet and outlet. With TInlet = 40 and Tmean =
            ' 45, TOutlet = 50.
            TOutlet = 2 * Tmean - TInlet

        End If

        PhiCapteur = MassFlow * CpGly * (TOutlet - TInlet)
        TmeanInf = Capteur.Coef_eta0 * GCapteurValo - (Capteur.Coef_a1 * (Tmean - Text)) - (Capteur.Coef_a2 * Math.Abs(Tmean - Text) * (Tmean - Text))
        TmeanInf = TmeanInf - Capteur.Coef_a3 * uprime * (Tmean - Text) + Capteur.Coef_a4 * BilanGLO - Capteur.Coef_a6 * uprime * G - Capteur.Coef_a7 * uprime * BilanGLO
        TmeanInf = TmeanInf * SCapteur

        ErreurBilan = 0
        If (Math.Abs(PhiCapteur)) > 0 Then
            ErreurBilan = Math.Abs((PhiCapteur - TmeanInf) / PhiCapteur)
        End If

        If ErreurBilan > 0.01 Then
            ErreurBilan = ErreurBilan
        End If

    End Sub

#End Region

End Class
