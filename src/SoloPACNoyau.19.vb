' Simulates a heat-pump installation step by step: each time step runs a collector loop, a heat
' pump and a pair of eight-node stratified tanks, repeating the step until the three energy
' balances agree, then adds the results to monthly totals. The tank temperatures come from a
' 16-row tridiagonal system that is rebuilt and re-solved with strong mixing wherever a
' temperature inversion appears. A hysteresis regulator switches the two backup heaters from the
' previous step's tank temperatures. The routines share class fields rather than parameters:
' TBallon(node, step), the current step IterPasDeTemps, and Matrice/VecteurB/VecteurT with
' DimensionMatrice. Calcul_SoloPAC_4000 must set DimensionMatrice and fill TBallon(·, 0) before
' the first step, because every step reads column IterPasDeTemps - 1.
Imports System.IO
Imports System.Math
Partial Public Class SoloPACNoyau
    Inherits Form

    Private Sub Matrice_Ballon_Systeme3000(
    ByVal TFlowCondenseurPAC As Single,
    ByVal MassFlowCondenseurPAC_Prechauffage As Single,
    ByVal MassFlowCondenseurPAC_Prioritaire As Single,
    ByVal TFlowPrechauffage_MTA As Single,
    ByVal MassFlowPrechauffage_MTA As Single,
    ByVal ON_Paux As Integer,
    ByRef QPAC_Prechauffage_Horaire As Single,
    ByRef QPAC_Prioritaire_Horaire As Single,
    ByRef QPuiseeBallon_Horaire As Single,
    ByRef Qaux_Horaire As Single,
    ByRef StockPrechauffage_Perte_Horaire As Single,
    ByRef StockPrioritaire_Perte_Horaire As Single)


        ' alpha(i) is the extra mixing coefficient between node i and node i+1. It stays zero
        ' unless an inversion is found. alpha(8) is never read, so the two tanks are never mixed
        ' into each other, and alpha(16) is never read either.
        Dim alpha(16) As Double
        Dim TmoyStockPrechauffage, TmoyStockPrioritaire As Single
        Dim message As String

        For i = 1 To 15
            alpha(i) = 0.0#
        Next

        ' Set to 1 at the start of each pass and cleared by any inversion; the Do loop below
        ' repeats until a whole pass sees none.
        Dim nonStratification As Integer = 0

        Dim Tm_Toriginal_Stock1, RUA_Stock1 As Single ' Pertes thermiques stock 1 (prechauffage)

        ' Storage term of the implicit scheme for one node: an eighth of the tank volume times
        ' CpWat over the time step. It appears on the diagonal and, multiplied by the previous
        ' step's node temperature, on the right-hand side. For example, volume 800 with PasDeTemps
        ' 1 gives 100 * CpWat.
        Tm_Toriginal_Stock1 = StockPrechauffage_Volume / 8.0# / PasDeTemps * CpWat
        ' The loss coefficient is split evenly over the 8 nodes, so the node losses add up to
        ' StockPrechauffage_DS * (mean temperature - Tenv), the same loss that is reported at the
        ' end.
        RUA_Stock1 = StockPrechauffage_DS / 8.0#
        ' Uses the whole tank volume rather than one eighth; it is the scale that alpha
        ' multiplies.
        Dim MCp_Stock1 = CpWat * StockPrechauffage_Volume / PasDeTemps

        Dim Tm_Toriginal_Stock3, RUA_Stock3 As Single ' Pertes thermiques stock 3 (prioritaire)

        ' Same per-node storage, loss and mixing scales for the second tank (rows 9 to 16).
        Tm_Toriginal_Stock3 = StockPrioritaire_Volume / 8.0# / PasDeTemps * CpWat
        RUA_Stock3 = StockPrioritaire_DS / 8.0#
        Dim MCp_Stock3 = CpWat * StockPrioritaire_Volume / PasDeTemps


        ' Counts inversion flags over all passes. Once it is nonzero, the Else branches no longer
        ' reset alpha, so a pair of nodes that has been mixed stays mixed for the rest of this
        ' call.
        Dim nbiter As Integer = 0

        ' Every pass rebuilds all 16 rows; between passes only alpha changes.
        Do

            ' In rows 1 to 4 the diagonal also holds the preheat condenser flow. That flow enters
            ' at node 4, moves 4→3→2→1 through the upper-diagonal terms and leaves at node 1. The
            ' draw-off flow enters node 1 at TFlowPrechauffage_MTA (VecteurB_A) and moves up
            ' through the node index.
            Matrice(1, 1) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(1, 1) = Matrice(1, 1) + (alpha(1)) * MCp_Stock1
            Matrice(1, 2) = -(MassFlowCondenseurPAC_Prechauffage * CpWat + alpha(1) * MCp_Stock1)
            VecteurB_A = MassFlowPrechauffage_MTA * CpWat * TFlowPrechauffage_MTA
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            ' Implicit time step: the previous step's temperature of this node, weighted by its
            ' storage term.
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' The lower diagonal carries the draw-off flow arriving from node i-1 plus mixing with
            ' it. The upper diagonal carries any condenser flow arriving from node i+1 plus
            ' mixing.
            Matrice(2, 1) = -(MassFlowPrechauffage_MTA * CpWat + alpha(1) * MCp_Stock1) 'OK
            Matrice(2, 2) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (alpha(1) + alpha(2)) * MCp_Stock1
            Matrice(2, 3) = -(alpha(2) * MCp_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(3, 2) = -(MassFlowPrechauffage_MTA * CpWat + alpha(2) * MCp_Stock1)

            Matrice(3, 3) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (alpha(2) + alpha(3)) * MCp_Stock1
            Matrice(3, 4) = -(alpha(3) * MCp_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(4, 3) = -(MassFlowPrechauffage_MTA * CpWat + alpha(3) * MCp_Stock1)
            Matrice(4, 4) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (alpha(3) + alpha(4)) * MCp_Stock1
            ' Node 4 is where the preheat condenser water comes in at TFlowCondenseurPAC
            ' (VecteurB_D below). Its upper coupling therefore holds only mixing, because no
            ' condenser flow arrives from node 5.
            Matrice(4, 5) = -alpha(4) * MCp_Stock1
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(4, IterPasDeTemps - 1)
            VecteurB_D = MassFlowCondenseurPAC_Prechauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(5, 4) = -(MassFlowPrechauffage_MTA * CpWat + alpha(4) * MCp_Stock1)
            ' Nodes 5 to 8 have no condenser flow: only the draw-off flow, the losses and mixing.
            Matrice(5, 5) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1
            Matrice(5, 5) = Matrice(5, 5) + (alpha(4) + alpha(5)) * MCp_Stock1
            Matrice(5, 6) = -alpha(5) * MCp_Stock1
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(6, 5) = -(MassFlowPrechauffage_MTA * CpWat + alpha(5) * MCp_Stock1)
            Matrice(6, 6) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1
            Matrice(6, 6) = Matrice(6, 6) + (alpha(5) + alpha(6)) * MCp_Stock1
            Matrice(6, 7) = -alpha(6) * MCp_Stock1
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(7, 6) = -(MassFlowPrechauffage_MTA * CpWat + alpha(6) * MCp_Stock1)
            Matrice(7, 7) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1 'vers rez
            Matrice(7, 7) = Matrice(7, 7) + (alpha(6) + alpha(7)) * MCp_Stock1
            Matrice(7, 8) = -alpha(7) * MCp_Stock1
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(8, 7) = -(MassFlowPrechauffage_MTA * CpWat + alpha(7) * MCp_Stock1)
            Matrice(8, 8) = Tm_Toriginal_Stock1 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock1
            ' Node 8 is the last preheat node. It has no upper coupling, and its draw-off outflow
            ' feeds node 9.
            Matrice(8, 8) = Matrice(8, 8) + alpha(7) * MCp_Stock1
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock1 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Tm_Toriginal_Stock1 * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Node 9 receives the draw-off flow from node 8 with no alpha term, so the tanks are
            ' linked only by that flow. The priority condenser flow leaves here after descending
            ' from node 13.
            Matrice(9, 8) = -MassFlowPrechauffage_MTA * CpWat
            Matrice(9, 9) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(9, 9) = Matrice(9, 9) + alpha(9) * MCp_Stock3
            Matrice(9, 10) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + alpha(9) * MCp_Stock3)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(9, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(9) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(10, 9) = -(MassFlowPrechauffage_MTA * CpWat + alpha(9) * MCp_Stock3)
            Matrice(10, 10) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(10, 10) = Matrice(10, 10) + (alpha(9) + alpha(10)) * MCp_Stock3
            Matrice(10, 11) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + alpha(10) * MCp_Stock3)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(10, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(10) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(11, 10) = -(MassFlowPrechauffage_MTA * CpWat + alpha(10) * MCp_Stock3)
            Matrice(11, 11) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(11, 11) = Matrice(11, 11) + (alpha(10) + alpha(11)) * MCp_Stock3
            Matrice(11, 12) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + alpha(11) * MCp_Stock3)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(11, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(11) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(12, 11) = -(MassFlowPrechauffage_MTA * CpWat + alpha(11) * MCp_Stock3)
            Matrice(12, 12) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(12, 12) = Matrice(12, 12) + (alpha(11) + alpha(12)) * MCp_Stock3
            Matrice(12, 13) = -(MassFlowCondenseurPAC_Prioritaire * CpWat + alpha(12) * MCp_Stock3)
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(12, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(12) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(13, 12) = -(MassFlowPrechauffage_MTA * CpWat + alpha(12) * MCp_Stock3)
            Matrice(13, 13) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 + MassFlowCondenseurPAC_Prioritaire * CpWat
            Matrice(13, 13) = Matrice(13, 13) + (alpha(12) + alpha(13)) * MCp_Stock3
            ' Node 13 is where the priority condenser flow enters at TFlowCondenseurPAC, so its
            ' upper coupling is mixing only.
            Matrice(13, 14) = -alpha(13) * MCp_Stock3
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(13, IterPasDeTemps - 1)
            VecteurB_D = MassFlowCondenseurPAC_Prioritaire * CpWat * TFlowCondenseurPAC
            VecteurB(13) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(14, 13) = -(MassFlowPrechauffage_MTA * CpWat + alpha(13) * MCp_Stock3)
            Matrice(14, 14) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3
            Matrice(14, 14) = Matrice(14, 14) + (alpha(13) + alpha(14)) * MCp_Stock3
            Matrice(14, 15) = -alpha(14) * MCp_Stock3
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(14, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(14) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(15, 14) = -(MassFlowPrechauffage_MTA * CpWat + alpha(14) * MCp_Stock3)
            Matrice(15, 15) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3
            Matrice(15, 15) = Matrice(15, 15) + (alpha(14) + alpha(15)) * MCp_Stock3
            Matrice(15, 16) = -alpha(15) * MCp_Stock3
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(15, IterPasDeTemps - 1)
            ' The backup heater power goes straight into node 15 whenever ON_Paux is 1. For
            ' example, with Paux 3000 this adds 3000 to the right-hand side, and with ON_Paux 0 it
            ' adds nothing.
            VecteurB_D = ON_Paux * Projet.Installation.StockPrioritaire_Paux
            VecteurB(15) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            Matrice(16, 15) = -(MassFlowPrechauffage_MTA * CpWat + alpha(15) * MCp_Stock3)
            ' Node 16 is the outlet of the draw-off flow; its temperature sets the drawn energy
            ' computed after the loop.
            Matrice(16, 16) = Tm_Toriginal_Stock3 + MassFlowPrechauffage_MTA * CpWat + RUA_Stock3 'vers rez
            Matrice(16, 16) = Matrice(16, 16) + alpha(15) * MCp_Stock3
            VecteurB_A = 0.0#
            VecteurB_B = RUA_Stock3 * Projet.Installation.StockPrioritaire_Tenv
            VecteurB_C = Tm_Toriginal_Stock3 * TBallon(16, IterPasDeTemps - 1)
            VecteurB_D = 0.0#
            VecteurB(16) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            message = "OK"
            ' Thomas solver for the tridiagonal system of size DimensionMatrice, which the caller
            ' sets to 16. message goes in as "OK" and is not examined afterwards.
            Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, message)
            ' Stores the solution in the current step's column; the inversion test and the energy
            ' terms read it from there.
            For i = 1 To 16
                TBallon(i, IterPasDeTemps) = VecteurT(i)
            Next i

            nonStratification = 1
            For i = 1 To 7
                ' Inversion test with a 0.01 tolerance. If node 3 is at 40.02 and node 4 at 40.00,
                ' then 40.02 > 40.01, so alpha(3) becomes 100000. That multiple of MCp_Stock1 then
                ' dominates rows 3 and 4 and pulls the two temperatures together on the next
                ' solve.
                If TBallon(i, IterPasDeTemps) > TBallon(i + 1, IterPasDeTemps) + 0.01 Then
                    alpha(i) = 100000.0!
                    nbiter = nbiter + 1
                    nonStratification = 0
                Else
                    ' alpha is reset to zero only while no inversion has been seen in this call.
                    If nbiter = 0 Then alpha(i) = 0.0#
                End If
            Next

            ' Same test for the second tank; the pair 8/9 is never tested.
            For i = 9 To 15
                If TBallon(i, IterPasDeTemps) > TBallon(i + 1, IterPasDeTemps) + 0.01 Then
                    alpha(i) = 100000.0!
                    nbiter = nbiter + 1
                    nonStratification = 0
                Else
                    If nbiter = 0 Then alpha(i) = 0.0#
                End If
            Next


        Loop Until nonStratification = 1


        'Calcul de l'énergie produite par la PAC
        QPAC_Prechauffage_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        ' Condenser energy for each tank over the step: flow * CpWat * (supply temperature -
        ' temperature of the node where the flow leaves) * PasDeTemps. The preheat line above uses
        ' node 1; this line uses node 9.
        QPAC_Prioritaire_Horaire = MassFlowCondenseurPAC_Prioritaire * CpWat * (TFlowCondenseurPAC - TBallon(9, IterPasDeTemps)) * PasDeTemps
        ' The backup heater counts at full power for the whole step when it is on.
        Qaux_Horaire = ON_Paux * Projet.Installation.StockPrioritaire_Paux * PasDeTemps
        ' Energy picked up by the draw-off flow between its inlet temperature and the outlet node
        ' 16.
        QPuiseeBallon_Horaire = MassFlowPrechauffage_MTA * CpWat * (TBallon(16, IterPasDeTemps) - TFlowPrechauffage_MTA) * PasDeTemps

        'Calcul des pertes de chaleur dans le stockage Prechauffage
        TmoyStockPrechauffage = (TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps))
        ' Finishes the eight-node mean started on the line above. For example, nodes at
        ' 40,40,42,42,44,44,46,46 give 344 / 8 = 43.
        TmoyStockPrechauffage = (TmoyStockPrechauffage + TBallon(5, IterPasDeTemps) +
                TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8.0
        ' Equals the sum of the per-node RUA loss terms used in the matrix.
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (TmoyStockPrechauffage - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps
        'Calcul des pertes de chaleur dans le stockage Prioritaire
        TmoyStockPrioritaire = (TBallon(9, IterPasDeTemps) + TBallon(10, IterPasDeTemps) + TBallon(11, IterPasDeTemps) + TBallon(12, IterPasDeTemps))
        TmoyStockPrioritaire = (TmoyStockPrioritaire + TBallon(13, IterPasDeTemps) +
                TBallon(14, IterPasDeTemps) + TBallon(15, IterPasDeTemps) + TBallon(16, IterPasDeTemps)) / 8.0
        ' Same loss calculation for nodes 9 to 16.
        StockPrioritaire_Perte_Horaire = StockPrioritaire_DS * (TmoyStockPrioritaire - Projet.Installation.StockPrioritaire_Tenv) * PasDeTemps
    End Sub

    ''' <summary>
    ''' Main simulation: it initialises state, writes the report header, then for each time step
    ''' runs the regulators, iterates the collector, heat pump and tank models until the energy
    ''' balances agree, and accumulates monthly sums.
    ''' </summary>
    Private Sub Calcul_SoloPAC_4000()

        Initialisation_Energies()

        ' Size read by the tridiagonal solver; it must match the 16 tank nodes.
        DimensionMatrice = 16

        ' Initialisation des tableaux

        Dim MoisActif As Integer = 1
        ' Index 0 acts as the "previous step" that the first iteration reads.
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55.0!
        Tab_TInlet_Cond(0) = 55.0!

        ' All tank nodes start at 55 in column 0, which the regulators and the first tank solve
        ' read.
        For i = 1 To 16
            TBallon(i, 0) = 55.0!
        Next

        ProgressBarCalcul.Value = 0

        ' ouverture du rapport
        Using sw As New StreamWriter(FileNameRapport, False)
            ' Overwrites the report file (append = False) with a header of input file names;
            ' convergence problems are appended later.
            MessageRapport = "Rapport de simulation"
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Installation =" & FileNameInstallation
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Meteo =" & Projet.FichierMeteo
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Besoins ECS =" & FileNameBesoinsECS
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°1 =" & FileNameCapteur1
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier Capteur Champ n°2 =" & FileNameCapteur2
            sw.WriteLine(MessageRapport)
            MessageRapport = "Fichier PAC =" & FileNamePAC
            sw.WriteLine(MessageRapport)

        End Using

        ' IterPasDeTemps is a class field, so the routines called inside the loop see the current
        ' step through it.
        For IterPasDeTemps = 1 To NbPasDeTemps

            MessageWarningTemporaire = ""
            ' Hour index used for the hourly tables. With PasDeTemps 0.5, step 1 gives
            ' Floor(0.5)+1 = 1 and step 2 gives Floor(1.0)+1 = 2.
            Heure = Floor(IterPasDeTemps * PasDeTemps) + 1

            If IterPasDeTemps = 13070 Then
                IterPasDeTemps = 13070
            End If
            ' At most one month is advanced per step; the progress bar shows the share of 12
            ' months, e.g. month 3 → 25.
            If Heure > Tab_FinMois(MoisActif) Then
                MoisActif = MoisActif + 1
                ProgressBarCalcul.Value = MoisActif / 12.0 * 100.0
                ProgressBarCalcul.Update()
            End If

            Dim IterateurRendement As Integer = 1

            ' Safety flags are cleared each step, so the duration sums after the loop count only
            ' trips raised during this step.
            SecuritePAC = 0.0#
            Securite_BT_Evap = 0.0#
            Securite_HT_Evap = 0.0#
            Securite_HT_Cond = 0.0#

            ' récuperation de la consigne ballon tampon issue du mode de calcul et 
            'chadre horaire 3 pulsions
            Dim pos As Integer = Floor((Heure - 1) / 24) + 1

            'Existence reelle ou non de la Resistance d'appoint ON/OFF 
            Regulation_Resistance_Appoint_Systeme4000(TconsBallonTampon_4000(pos))

            'Regulation ON/OFF de la PAC par gestion stratifiée
            Regulation_PAC_Stratifie_Systeme4000(TconsBallonTampon_4000(pos))

            ' pos, computed above, is the day index: Heure 1 to 24 gives 1 and Heure 25 gives 2.
            ' The two regulators have already set the ON flags used below from the previous step's
            ' tank temperatures.
            Dim ErreurGlobale As Single

            ' Each pass recomputes the whole step; the loop ends when ErreurGlobale falls below
            ' ErreurMax, or is forced out after 100 passes.
            Do
                'initialisation matrices ballon
                InitMatrice()

                Dim MassFlow_Cond_Prechauffage, MassFlow_Cond_Prioritaire, MassFlow_Cond_Chauffage, MassFlow_Cond_Total As Single

                ' Each ON flag switches the full nominal condenser flow of all heat pumps onto its
                ' circuit; the total is their sum.
                MassFlow_Cond_Prechauffage = ON_PrechauffageECS * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                MassFlow_Cond_Prioritaire = ON_PrioritaireECS * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                MassFlow_Cond_Chauffage = ON_TamponChauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC
                MassFlow_Cond_Total = MassFlow_Cond_Prechauffage + MassFlow_Cond_Prioritaire + MassFlow_Cond_Chauffage

                ' debit total capteur
                Dim MassFlow_Evap_Total As Single

                ' The evaporator runs at nominal flow times the sum of the active condenser
                ' circuits.
                MassFlow_Evap_Total = (ON_PrechauffageECS + ON_PrioritaireECS + ON_TamponChauffage) * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC

                Dim TFlow_Evap, TFlow_Cond As Single

                ' The first pass starts from the previous step's inlet temperatures; later passes
                ' use the values this step's previous pass stored (collector inlet below,
                ' condenser inlet after the tank solve).
                If IterateurRendement = 1 Then
                    TFlow_Evap = Tab_TInlet_Coll(IterPasDeTemps - 1)
                    TFlow_Cond = Tab_TInlet_Cond(IterPasDeTemps - 1)
                Else
                    TFlow_Evap = Tab_TInlet_Coll(IterPasDeTemps)
                    TFlow_Cond = Tab_TInlet_Cond(IterPasDeTemps)
                End If

                Dim TOutlet_Coll, TInlet_Evap, TOutlet_Cond As Single

                'Recherche de la temperature de sortie de champ
                'Bouclage du champ
                BilanBoucleCapteur(MassFlow_Evap_Total, TFlow_Evap, TOutlet_Coll, CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)
                Dim TInlet_Coll = TOutlet_Coll

                ' Heat pump balance from the collector outlet and the current condenser inlet
                ' guess; it returns the evaporator inlet, the condenser outlet, the COP, the
                ' absorbed power and the safety flag.
                BilanPAC(TOutlet_Coll, TFlow_Cond, MassFlow_Evap_Total, MassFlow_Cond_Total, TInlet_Evap, TOutlet_Cond, COP_Horaire, Pabs_Horaire, SecuritePAC)

                Dim TECS_Melange, TMeila, dQ_Melange, dQ_MIA_Simu, TEF_Reference As Single

                'Bilan de la distribution ECS
                BilanDistributionECSSansMitigeur(FichierBesoinsECS.TECS_m(MoisActif), TECS_Melange, TMeila, dQ_Melange, dQ_MIA_Simu, QBouclage_Horaire, QRechauffeurBoucle_Horaire, TEF_Reference)

                'calcul debit et temp boucle chauff
                Dim DebitBoucleChauffage, TDepBoucleChauffage As Single

                ' When node 8 is hotter than the required supply temperature, the loop flow is
                ' reduced to deliver the same power. For example, flow 1, TDep 45, TRet 35 and
                ' node 8 at 55 give 1 * 10 / 20 = 0.5.
                If TBallon(8, IterPasDeTemps - 1) > BoucleChauffage_TDep(Heure) Then
                    DebitBoucleChauffage = BoucleChauffage_Debit(Heure) * (BoucleChauffage_TDep(Heure) - BoucleChauffage_TRet(Heure)) / (TBallon(8, IterPasDeTemps - 1) - BoucleChauffage_TRet(Heure))
                    TDepBoucleChauffage = BoucleChauffage_TRet(Heure)
                Else
                    DebitBoucleChauffage = BoucleChauffage_Debit(Heure)
                    TDepBoucleChauffage = BoucleChauffage_TRet(Heure)
                End If

                DebitBoucleChauffage = DebitBoucleChauffage
                ' Stored for this step so the next pass (and the next step) starts from these
                ' values.
                Tab_TInlet_Coll(IterPasDeTemps) = TInlet_Evap
                Tab_TOutlet_Coll(IterPasDeTemps) = TOutlet_Coll
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutlet_Cond

                Dim TOutletCond1 = TOutlet_Cond
                ' First estimate of condenser energy with the current inlet guess; it is
                ' recomputed after the tank solve.
                QPAC_Condenseur_Horaire = MassFlow_Cond_Total * CpWat * (TOutlet_Cond - TFlow_Cond) * PasDeTemps

                Dim TInletCond1 As Single
                ' Inlet temperature on the tank side of the exchanger: condenser outlet minus
                ' power / exchanger capacity. For example, 5000 / 500 gives a 10-degree drop from
                ' 55 to 45. With no ECS flow it is not assigned on this pass.
                If MassFlow_Cond_Prechauffage > 0 Or MassFlow_Cond_Prioritaire > 0 Then
                    TInletCond1 = TOutlet_Cond - (QPAC_Condenseur_Horaire / PasDeTemps) / InstallationCalcul.Chauffage_PuissEchECS
                End If
                ' Solves the tank nodes for this step and returns the heat pump, draw-off,
                ' auxiliary and loss energies used in the balances below.
                Matrice_Ballon_Systeme4000(TInletCond1, MassFlow_Cond_Prechauffage, MassFlow_Cond_Prioritaire, TOutletCond1, MassFlow_Cond_Chauffage, TDepBoucleChauffage, DebitBoucleChauffage, TEF_Horaire(Heure), VECS_Horaire_Systeme(Heure), TMeila, TECS_Melange, ON_Paux, ON_TamponChauffagePaux, QPAC_Chauffage_Horaire, QPAC_ECS_Horaire, QPuiseeBallonECS_Horaire, QPuiseeBallonChauffage_Horaire, QauxChauffage_Horaire, QauxECS_Horaire, StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)

                ' Condenser inlet for the next pass. The heating buffer takes precedence;
                ' otherwise the ECS circuit returns from node 9 (preheat) or node 12, plus the
                ' exchanger temperature difference.
                If ON_TamponChauffage = 1.0# Then
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)
                Else
                    If ON_PrechauffageECS = 1.0# Then
                        Tab_TInlet_Cond(IterPasDeTemps) = TBallon(9, IterPasDeTemps) + (QPAC_ECS_Horaire / (PasDeTemps)) / InstallationCalcul.Chauffage_PuissEchECS
                    Else
                        Tab_TInlet_Cond(IterPasDeTemps) = TBallon(12, IterPasDeTemps) + (QPAC_ECS_Horaire / (PasDeTemps)) / InstallationCalcul.Chauffage_PuissEchECS
                    End If
                End If

                TFlow_Cond = Tab_TInlet_Cond(IterPasDeTemps)

                ' Condenser energy redone with the updated inlet so that Bilan2 and Bilan3 compare
                ' consistent values.
                QPAC_Condenseur_Horaire = MassFlow_Cond_Total * CpWat * (TOutlet_Cond - TFlow_Cond) * PasDeTemps
                QPAC_Evaporateur_Horaire = MassFlow_Evap_Total * CpGly * (TOutlet_Coll - TInlet_Evap) * PasDeTemps
                ' Converts the absorbed power to energy over the step, like the other terms.
                Pabs_Horaire = Pabs_Horaire * PasDeTemps
                'calcul energies envoyee par l'ECS  au mitigeur
                QECS_Puisage_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (TEF_Reference - TEF_Horaire(Heure)) * PasDeTemps
                BesoinsECS_Horaire = VECS_Horaire_PointPuisage(Heure) * CpWat * (FichierBesoinsECS.TECS_m(MoisActif) - TEF_Horaire(Heure)) * PasDeTemps


                'calcul besoin chauffage
                QChauffage_Horaire = BoucleChauffage_Debit(Heure) * CpWat * (BoucleChauffage_TDep(Heure) - BoucleChauffage_TRet(Heure)) * PasDeTemps
                'Calcul des erreurs kWeaer / kWela
                Dim Bilan1 = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                ' Heat pump balance: evaporator heat plus electrical input should equal condenser
                ' heat.
                Dim Bilan2 = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                ' Condenser heat should equal what the tanks received for heating and ECS.
                Dim Bilan3 = QPAC_Condenseur_Horaire - QPAC_Chauffage_Horaire - QPAC_ECS_Horaire

                ' détermination del'énergie électrique PAC
                WAux_Horaire = PauxPAC
                ' Circulator power counts only when some condenser flow is running; PauxPAC counts
                ' always.
                If MassFlow_Cond_Total > 0 Then
                    WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                End If
                ' Scaled by the number of heat pumps and converted to energy over the step.
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                'recherche erreur numerique sur debit VA4G
                Dim ErreurCapteur As Single
                ' Relative collector error. When SecuritePAC is 1 it is divided by a fixed 100
                ' instead of the gain; when the gain is zero the error counts as 0.
                If Abs(Gain_Capteur_Horaire) > 0 Then
                    If SecuritePAC <> 1 Then
                        ErreurCapteur = Abs(Bilan1 / Gain_Capteur_Horaire)
                    Else
                        ErreurCapteur = Abs(Bilan1 / 100.0#)
                    End If
                Else
                    ErreurCapteur = 0.0# 'valeur à 0 car pas  de calcul
                End If


                Dim ErreurPAC_Evap As Single
                ' Relative errors are set to 0 when their reference energy is zero, avoiding a
                ' division by zero.
                If Abs(QPAC_Evaporateur_Horaire) > 0 Then
                    ErreurPAC_Evap = Abs(Bilan2 / QPAC_Evaporateur_Horaire)
                Else
                    ErreurPAC_Evap = 0.0#
                End If

                'Erreur sur la PAC au niveau du condenseur
                Dim ErreurPAC_Cond As Single
                If Abs(QPAC_Condenseur_Horaire) > 0 Then
                    ErreurPAC_Cond = Abs(Bilan3 / QPAC_Condenseur_Horaire)
                Else
                    ErreurPAC_Cond = 0.0#
                End If

                'Calcul des erreurs globales sur le champ et la PAC
                ErreurGlobale = ErreurCapteur + ErreurPAC_Evap + ErreurPAC_Cond

                IterateurRendement = IterateurRendement + 1

                ' After the 100th pass, the error is logged, the global error is forced just below
                ' ErreurMax so the Loop Until ends, and PbConvergence is incremented.
                If IterateurRendement > 100 Then
                    Using sw As New StreamWriter(FileNameRapport, True)
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & ErreurGlobale
                        sw.WriteLine(MessageRapport)
                        ErreurGlobale = ErreurMax - 0.0000001
                        PbConvergence = PbConvergence + 1
                    End Using
                End If

            Loop Until ErreurGlobale < ErreurMax

            'on sort de la boucle

            Qaux_m(MoisActif) = Qaux_m(MoisActif) + QauxECS_Horaire / 1000.0#
            ' Hourly energies are divided by 1000 when summed into the month; WAux_m, further
            ' down, is summed without this scaling.
            QPuiseeBallon_m(MoisActif) = QPuiseeBallon_m(MoisActif) + (QPuiseeBallonECS_Horaire + QPuiseeBallonChauffage_Horaire) / 1000.0#
            QECS_Puisage_m(MoisActif) = QECS_Puisage_m(MoisActif) + QECS_Puisage_Horaire / 1000.0#
            BesoinsECS_m(MoisActif) = BesoinsECS_m(MoisActif) + BesoinsECS_Horaire / 1000.0#
            BoucleChauffage_m(MoisActif) = BoucleChauffage_m(MoisActif) + QChauffage_Horaire / 1000.0#
            QChauffage_m(MoisActif) = QChauffage_m(MoisActif) + QChauffage_Horaire / 1000.0#
            ' Shortfall: heating demand minus the heat actually drawn from the buffer.
            QChauffageManque_m(MoisActif) = QChauffageManque_m(MoisActif) + (QChauffage_Horaire - QPuiseeBallonChauffage_Horaire) / 1000.0#
            StockPrechauffage_Perte_m(MoisActif) = StockPrechauffage_Perte_m(MoisActif) + StockPrechauffage_Perte_Horaire / 1000.0#
            StockPrioritaire_Perte_m(MoisActif) = StockPrioritaire_Perte_m(MoisActif) + StockPrioritaire_Perte_Horaire / 1000.0#
            QPAC_Prechauffage_m(MoisActif) = QPAC_Prechauffage_m(MoisActif) + QPAC_Chauffage_Horaire / 1000.0#
            QPAC_Prioritaire_m(MoisActif) = QPAC_Prioritaire_m(MoisActif) + QPAC_ECS_Horaire / 1000.0#
            CanalisationAller_Bilan_m(MoisActif) = CanalisationAller_Bilan_m(MoisActif) + CanalisationAller_Bilan_Horaire / 1000.0#
            CanalisationRetour_Bilan_m(MoisActif) = CanalisationRetour_Bilan_m(MoisActif) + CanalisationRetour_Bilan_Horaire / 1000.0#
            Gain_Capteur_m(MoisActif) = Gain_Capteur_m(MoisActif) + Gain_Capteur_Horaire / 1000.0#
            QPAC_Condenseur_m(MoisActif) = QPAC_Condenseur_m(MoisActif) + QPAC_Condenseur_Horaire / 1000.0#
            QPAC_Evaporateur_m(MoisActif) = QPAC_Evaporateur_m(MoisActif) + QPAC_Evaporateur_Horaire / 1000.0#
            Pabs_m(MoisActif) = Pabs_m(MoisActif) + Pabs_Horaire / 1000.0#
            QBouclage_m(MoisActif) = QBouclage_m(MoisActif) + QBouclage_Horaire / 1000.0#
            QRechauffeurBoucle_m(MoisActif) = QRechauffeurBoucle_m(MoisActif) + QRechauffeurBoucle_Horaire / 1000.0#
            QauxChauffage_m(MoisActif) = QauxChauffage_m(MoisActif) + QauxChauffage_Horaire / 1000.0#
            WAux_m(MoisActif) = WAux_m(MoisActif) + WAux_Horaire

            ' Compressor hours count only steps with positive condenser output and no heat pump
            ' safety trip.
            If QPAC_Condenseur_Horaire > 0 And SecuritePAC = 0 Then
                Me.NbHeureCompresseur_m(MoisActif) = Me.NbHeureCompresseur_m(MoisActif) + PasDeTemps
            End If

            'Gestion des messages d'alertes
            If MessageWarningTemporaire <> "" Then
                ' The step's warning is moved into the list and cleared so that it is recorded
                ' once.
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

            ' Accumulates time spent in each safety state, in PasDeTemps units.
            If Securite_BT_Evap = 1.0# Then
                Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            End If

            If Securite_HT_Evap = 1.0# Then
                Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            End If

            If Securite_HT_Cond = 1.0# Then
                Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps
            End If

            ' Per-step results are written only when the save option is checked.
            If CheckBox_Sauve.Checked Then
                SauveResultat(FileNameTempo, 14, IterPasDeTemps)
            End If

        Next
    End Sub

    ' Regulation du Back Up avec Hystérésis de 2 °C
    Private Sub Regulation_Resistance_Appoint_Systeme4000(ByVal TempConsigneBallonTampon As Single)

        ' Two-degree dead band. With a setpoint of 50, node 15 at 49.9 switches ON_Paux on, at 51
        ' leaves it unchanged and at 52.1 switches it off.
        Dim DeltaTemp As Single = 2.0#

        'Resistance_Appoint
        If TBallon(15, IterPasDeTemps - 1) < Projet.Installation.StockPrioritaire_TconsPaux Then ON_Paux = 1
        ' Between the two thresholds neither If fires, so the flag keeps its previous value.
        If TBallon(15, IterPasDeTemps - 1) > Projet.Installation.StockPrioritaire_TconsPaux + DeltaTemp Then ON_Paux = 0

        'Resistance_Appoint
        If TBallon(7, IterPasDeTemps - 1) < TempConsigneBallonTampon - 1.0# Then ON_TamponChauffagePaux = 1
        ' The buffer heater uses node 7 with a band from setpoint - 1 to setpoint + 1: with 45, it
        ' goes on below 44 and off above 46.
        If TBallon(7, IterPasDeTemps - 1) > TempConsigneBallonTampon - 1.0# + DeltaTemp Then ON_TamponChauffagePaux = 0
    End Sub

End Class
