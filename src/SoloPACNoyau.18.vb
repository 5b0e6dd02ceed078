Imports System.Math
Imports System.IO

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form


    '*****************************************************************************************'
    '                                                                                         '
    '                        DECLARATION DES VARIABLES GLOBALES                               '
    '                                                                                         '
    '*****************************************************************************************'

    '     TBallon[i,h] associe:
    '           -i=[1...8]: stockage température au pas h, au niveau i
    '           -i=[9...15]: stockage température au pas h, au niveau i
    '           -i=[16]:     ballon ECS


    '*****************************************************************************************'
    '                                                                                         '
    '                        PROGRAMME PRINCIPAL                                              '
    '                                                                                         '
    '*****************************************************************************************'

    Private Sub Matrice_Ballon_Systeme1000(ByVal TFlowCondenseurPAC As Single, ByVal MassFlowCondenseurPAC_Prechauffage As Single,
                        ByVal TFlowPrechauffage_MTA As Single, ByVal MassFlowPrechauffage_MTA As Single,
                        ByRef QPAC_Prechauffage_Horaire As Single, ByRef QPuiseeBallon_Horaire As Single,
                        ByRef StockPrechauffage_Perte_Horaire As Single)

        '***********************************************************************
        ' On résoud la matrice
        ' Calcul du tableau TBallon[1..8, H]
        '***********************************************************************

        Dim IterCouche As Integer
        Dim BCL_ConditionCL As Integer
        Dim IterBoucle As Integer
        Dim Debit_Conditions_CL(0 To 8) As Double
        Dim TMoyStock As Single
        Dim Message As String

        Dim Coeff_Prechauffage_Terme1 As Single
        Dim Coeff_Prechauffage_Terme2 As Single
        Dim Coeff_Prechauffage_Terme3 As Single

        '-----------------------------------------------
        ' INITIALISATION DES BOUCLES
        '-----------------------------------------------

        For IterCouche = 1 To 7
            Debit_Conditions_CL(IterCouche) = 0
        Next

        IterBoucle = 0

        '************************************
        ' Calcul du terme source
        '************************************

        ' Prechauffage 
        Coeff_Prechauffage_Terme1 = (StockPrechauffage_Volume / 8 / PasDeTemps) * CpWat
        Coeff_Prechauffage_Terme2 = StockPrechauffage_DS / 8
        Coeff_Prechauffage_Terme3 = CpWat * StockPrechauffage_Volume / PasDeTemps

        '-----------------------------------------------
        ' BOUCLE PRINCIPALE
        '-----------------------------------------------

        Do

            'Calcul du vecteur B
            ' Intégration des termes sources

            ' Couche 1
            ' Diagonale principale de la matrice
            Matrice(1, 1) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(1, 1) = Matrice(1, 1) + Debit_Conditions_CL(1) * Coeff_Prechauffage_Terme3
            ' Autres termes non nuls de la ligne
            Matrice(1, 2) = -(MassFlowCondenseurPAC_Prechauffage * CpWat + Debit_Conditions_CL(1) * Coeff_Prechauffage_Terme3)

            ' Vecteur des termes sources
            VecteurB_A = MassFlowPrechauffage_MTA * CpWat * TFlowPrechauffage_MTA
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(1, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(1) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 2
            Matrice(2, 1) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(1) * Coeff_Prechauffage_Terme3)
            Matrice(2, 2) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(2, 2) = Matrice(2, 2) + (Debit_Conditions_CL(1) + Debit_Conditions_CL(2)) * Coeff_Prechauffage_Terme3
            Matrice(2, 3) = -(Debit_Conditions_CL(2) * Coeff_Prechauffage_Terme3 + MassFlowCondenseurPAC_Prechauffage * CpWat)

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(2, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(2) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 3
            Matrice(3, 2) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(2) * Coeff_Prechauffage_Terme3)
            Matrice(3, 3) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(3, 3) = Matrice(3, 3) + (Debit_Conditions_CL(2) + Debit_Conditions_CL(3)) * Coeff_Prechauffage_Terme3
            Matrice(3, 4) = -(Debit_Conditions_CL(3) * Coeff_Prechauffage_Terme3 + MassFlowCondenseurPAC_Prechauffage * CpWat)

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(3, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(3) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 4 (arrivée du condenseur)
            Matrice(4, 3) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(3) * Coeff_Prechauffage_Terme3)
            Matrice(4, 4) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2 + MassFlowCondenseurPAC_Prechauffage * CpWat
            Matrice(4, 4) = Matrice(4, 4) + (Debit_Conditions_CL(3) + Debit_Conditions_CL(4)) * Coeff_Prechauffage_Terme3
            Matrice(4, 5) = -Debit_Conditions_CL(4) * Coeff_Prechauffage_Terme3

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(4, IterPasDeTemps - 1)
            ' Only this layer receives the water coming from the condenser.
            VecteurB_D = MassFlowCondenseurPAC_Prechauffage * CpWat * TFlowCondenseurPAC
            VecteurB(4) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 5
            Matrice(5, 4) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(4) * Coeff_Prechauffage_Terme3)
            ' Layers 5 to 8 carry no condenser flow, so their diagonal has no condenser term.
            Matrice(5, 5) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2
            Matrice(5, 5) = Matrice(5, 5) + (Debit_Conditions_CL(4) + Debit_Conditions_CL(5)) * Coeff_Prechauffage_Terme3
            Matrice(5, 6) = -Debit_Conditions_CL(5) * Coeff_Prechauffage_Terme3

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(5, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(5) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 6
            Matrice(6, 5) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(5) * Coeff_Prechauffage_Terme3)
            Matrice(6, 6) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2
            Matrice(6, 6) = Matrice(6, 6) + (Debit_Conditions_CL(5) + Debit_Conditions_CL(6)) * Coeff_Prechauffage_Terme3
            Matrice(6, 7) = -Debit_Conditions_CL(6) * Coeff_Prechauffage_Terme3

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(6, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(6) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 7
            Matrice(7, 6) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(6) * Coeff_Prechauffage_Terme3)
            Matrice(7, 7) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2
            Matrice(7, 7) = Matrice(7, 7) + (Debit_Conditions_CL(6) + Debit_Conditions_CL(7)) * Coeff_Prechauffage_Terme3
            Matrice(7, 8) = -Debit_Conditions_CL(7) * Coeff_Prechauffage_Terme3

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(7, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(7) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            ' Couche 8
            Matrice(8, 7) = -(MassFlowPrechauffage_MTA * CpWat + Debit_Conditions_CL(7) * Coeff_Prechauffage_Terme3)
            Matrice(8, 8) = Coeff_Prechauffage_Terme1 + MassFlowPrechauffage_MTA * CpWat + Coeff_Prechauffage_Terme2
            ' The top layer has no neighbour above it, so it gets only the mixing term from below.
            Matrice(8, 8) = Matrice(8, 8) + Debit_Conditions_CL(7) * Coeff_Prechauffage_Terme3

            ' Vecteur des termes sources
            VecteurB_A = 0
            VecteurB_B = Coeff_Prechauffage_Terme2 * Projet.Installation.StockPrechauffage_Tenv
            VecteurB_C = Coeff_Prechauffage_Terme1 * TBallon(8, IterPasDeTemps - 1)
            VecteurB_D = 0
            VecteurB(8) = VecteurB_A + VecteurB_B + VecteurB_C + VecteurB_D

            '************************************
            ' Résolution par méthode de inversion
            ' directe (méthode de Thomas)
            '************************************
            Message = "OK"
            ' The Thomas method solves only a tridiagonal matrix, so each row may fill only its
            ' own diagonal and its two neighbours.
            Call Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, DimensionMatrice, Message)

            For IterCouche = 1 To 8
                TBallon(IterCouche, IterPasDeTemps) = VecteurT(IterCouche)
            Next

            ' This flag stays at 1 only if none of the seven adjacent pairs is inverted.
            BCL_ConditionCL = 1
            For IterCouche = 1 To 7

                ' A layer warmer than the next index by more than 0.01 is an inversion. Giving
                ' that pair a mixing flow of 100000 makes its two temperatures nearly equal, and
                ' the system is solved again. The loop ends only when a pass finds no inversion.
                If TBallon(IterCouche, IterPasDeTemps) > TBallon(IterCouche + 1, IterPasDeTemps) + 0.01 Then
                    Debit_Conditions_CL(IterCouche) = 100000
                    IterBoucle = IterBoucle + 1
                    BCL_ConditionCL = 0
                Else
                    ' Mixing flows are cleared only while no inversion has yet been found. Once a
                    ' pair has been mixed it stays mixed for the remaining passes of this step, so
                    ' the passes cannot swing between two states.
                    If IterBoucle = 0 Then Debit_Conditions_CL(IterCouche) = 0
                End If

            Next

        Loop Until BCL_ConditionCL = 1

        ' The condenser heat is worked out from the supply temperature against layer 1, where the
        ' condenser loop leaves the tank. The draw-off heat is worked out from layer 8, the top
        ' layer, against the incoming water temperature.
        QPAC_Prechauffage_Horaire = MassFlowCondenseurPAC_Prechauffage * CpWat * (TFlowCondenseurPAC - TBallon(1, IterPasDeTemps)) * PasDeTemps
        ' This tank model has no electric backup, so the auxiliary heat is set to zero.
        Qaux_Horaire = 0
        QPuiseeBallon_Horaire = MassFlowPrechauffage_MTA * CpWat * (TBallon(8, IterPasDeTemps) - TFlowPrechauffage_MTA) * PasDeTemps

        ' Calcul de la moyenne des températures du stock (le capteur n'est pas situé à l'entrée du condenseur!)
        TMoyStock = CSng(TBallon(1, IterPasDeTemps) + TBallon(2, IterPasDeTemps) + TBallon(3, IterPasDeTemps) + TBallon(4, IterPasDeTemps))
        TMoyStock = CSng((TMoyStock + TBallon(5, IterPasDeTemps) + TBallon(6, IterPasDeTemps) + TBallon(7, IterPasDeTemps) + TBallon(8, IterPasDeTemps)) / 8)
        StockPrechauffage_Perte_Horaire = StockPrechauffage_DS * (TMoyStock - Projet.Installation.StockPrechauffage_Tenv) * PasDeTemps

    End Sub


    Private Sub Calcul_SoloPAC_3000()

        Dim TFlowCondenseurPAC As Single

        Dim TFlowCondenseurPAC_Prechauffage As Single
        Dim MassFlowCondenseurPAC As Single

        Dim MassFlowCondenseurPAC_Prechauffage As Single
        Dim MassFlowCondenseurPAC_Prioritaire As Single

        Dim MassFlowBoucleMTA_PAC As Single

        Dim TBallonEntree As Single
        Dim TOutletBoucleMTA As Single
        Dim MassFlowBoucleMTA As Single

        Dim TFlowEvaporateurPAC As Single

        Dim MassFlowEvaporateurPAC As Single

        Dim Erreur As Single
        Dim TOutletPAC As Single
        Dim TInletCapteur As Single
        Dim TOutletCapteur As Single

        Dim MonthNumber As Integer

        Dim Error_QCondenseur As Single
        Dim Error_QEvaporateur As Single
        Dim Error_Pabs As Single

        Dim IterBoucle As Integer
        Dim IterCouche As Integer

        ' Initialisation des résultats classiques: paramètres Installation, bâtiment, etc..
        Initialisation_Energies()

        ' Dimension de la matrice du schéma génral
        ' (pour ce système: N mailles ballon eau sanitaire
        '                 + M mailles plancher chauffant
        '                 + M mailles ballon tampon)
        DimensionMatrice = 16

        ' Initialisation de variables dans le tableau
        MonthNumber = 1
        ' The collector starts at the first outdoor temperature, and every tank layer starts at
        ' 55. All of these are the step-0 values read by the first pass.
        Tab_TInlet_Coll(0) = T2m(1)
        Tab_TOutlet_Coll(0) = T2m(1)
        Tab_TOutlet_Cond(0) = 55
        Tab_TInlet_Cond(0) = 55

        For IterCouche = 1 To 16
            TBallon(IterCouche, 0) = 55
        Next

        ProgressBarCalcul.Value = 0

        ' FINMOIS EST UN TABLEAU CONTENANT LES DATES DE FIN DU I MOIS 
        ' LE PREMIER ELEMENT VAUT 0
        ' ensuite il y a 12 élément (31+ 28(ou 29) + 30+ ...)
        ' décrivant la fin de la période. lorsque que le compteur du pas de temps
        ' h dépasse valeur du tableau, on viens de changer de mois
        ' le compteur de mois augmente de 1 et on affiche sur la barre de progression
        ' se fichier contiendra le rapport de simulation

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

        End Using


        '***************************************'
        ' DEBUT JOUR                            '
        '****************************************'

        For IterPasDeTemps = 1 To NbPasDeTemps

            MessageWarningTemporaire = ""
            ' Heure is the one-based hour that holds the end of this step. With PasDeTemps 0.5,
            ' step 3 gives Floor(1.5) + 1 = 2. It indexes the hourly loop data and the month ends.
            Heure = CInt(Floor(IterPasDeTemps * PasDeTemps) + 1)

            ' Comptage du numero du mois courant (via le comptage de pas de temps horaires)
            If Heure > Tab_FinMois(MonthNumber) Then
                MonthNumber = MonthNumber + 1
                ' Avancement Barre de Progression
                ProgressBarCalcul.Value = CInt(MonthNumber / 12 * 100)
                ProgressBarCalcul.Update()
            End If

            '*********************************         BOUCLE série  ***************************************'
            '****************************************************************************************************'
            '                                                BOUCLE                                             '
            ' La boucle à pour but de converger après avoir initialisé toutes les variables                      '
            '****************************************************************************************************'

            ' Initialisation de la boucle
            IterBoucle = 1
            ' The safety flags are cleared on every step, so the totals further down count only
            ' the steps that set them again.
            SecuritePAC = 0
            Securite_BT_Evap = 0
            Securite_HT_Evap = 0
            Securite_HT_Cond = 0

            '**************
            ' REGULATIONS
            '**************

            Call Regulation_Resistance_Appoint_Systeme3000()

            '----------------------------------------------------------------------------------------------'
            ' REGULATION PAC                                                                               '
            '----------------------------------------------------------------------------------------------'

            Call Regulation_PAC_Stratifie_Systeme3000()

            '----------------------------------------------------------------------------------------------'
            ' Boucle MTA                                                                                  '
            '----------------------------------------------------------------------------------------------'

            Call Regulation_BoucleMTA_Systeme3000()

            '---------------------------------------------------------------------------------------------------
            '                                              Equation bilan Capteur 
            '---------------------------------------------------------------------------------------------------
            '

            Do

                ' The matrix is cleared on every pass, because the tank routine fills in only the
                ' terms it needs.
                Call InitMatrice() 'Initialisation de la matrice à chaque itération dans la boucle série

                ' Calcul des débits de fluide
                MassFlowCondenseurPAC_Prechauffage = ON_Prechauffage * PAC.DebitNomCondenseur * Projet.Installation.NbPAC  ' massflow / hauteur 2 noeuds
                MassFlowCondenseurPAC_Prioritaire = ON_Prioritaire * PAC.DebitNomCondenseur * Projet.Installation.NbPAC 'massflow hauteur 3 noeuds (tout le volume)
                MassFlowCondenseurPAC = MassFlowCondenseurPAC_Prechauffage + MassFlowCondenseurPAC_Prioritaire       'massflow hauteur 3 noeuds on peut initialiser ON_Prechauffge et ON_prioritaire à 0 ou 1 et sur 2 noeuds de hauteur on ajoute
                MassFlowEvaporateurPAC = (ON_Prechauffage + ON_Prioritaire) * PAC.DebitNomEvaporateur * Projet.Installation.NbPAC 'massflow evaporateur

                ' Calcul des températures d'entrée des fluides chauffés
                If IterBoucle = 1 Then 'début de la boucle

                    ' The first pass starts from the values of the previous step. Later passes use
                    ' the estimates already written for the current step, which is how the passes
                    ' converge.
                    TInletCapteur = CSng(Tab_TInlet_Coll(IterPasDeTemps - 1))
                    ' 
                    If ON_Prechauffage = 1 Then
                        ' With preheating on, the condenser draws from layer 1. Otherwise it draws
                        ' from layer 9, the bottom of the priority section.
                        TBallonEntree = CSng(TBallon(1, IterPasDeTemps - 1)) 'temperature du ballon au pas de temps precedent sur l'une des couches inferieur
                    Else
                        TBallonEntree = CSng(TBallon(9, IterPasDeTemps - 1)) ' température des couches du haut 
                    End If
                Else
                    '
                    TInletCapteur = CSng(Tab_TInlet_Coll(IterPasDeTemps))

                    If ON_Prechauffage = 1 Then
                        TBallonEntree = CSng(TBallon(1, IterPasDeTemps))     'on utilise la derniere valeur de somition
                    Else
                        TBallonEntree = CSng(TBallon(9, IterPasDeTemps))
                    End If
                End If

                ' Calcul de la température de sortie du capteur (TFlowCondenseurPAC) pour remplir le ballon tampon 
                ' Les échanges thermiques avec le ballon génèrent-ils un ON-OFF de la pompe du capteur?

                ' ici on calcule à partir de la temperature inlet du capteur

                Call BilanBoucleCapteur(MassFlowEvaporateurPAC, TInletCapteur, TOutletCapteur, CanalisationAller_Bilan_Horaire, CanalisationRetour_Bilan_Horaire, Gain_Capteur_Horaire)

                TFlowCondenseurPAC = TOutletCapteur

                Call BilanPAC(TFlowCondenseurPAC, TBallonEntree, MassFlowEvaporateurPAC, MassFlowCondenseurPAC, TFlowEvaporateurPAC, TOutletPAC, COP_Horaire, Pabs_Horaire, SecuritePAC)

                ' ---------------------------------------------------------------------------'
                ' Calcul de la boucle chauffage                                              '
                ' Boucle principale:  échange thermique ballon tampon et boucle chauffage    '
                ' ---------------------------------------------------------------------------'

                ' Estimation du débit de la boucle principale chauffage : qu'on croise
                ' Fait dans le prog principal

                ' Calcul des températures d'entrée et de sortie de la boucle chauffage

                If ON_PrechauffagePAC = 1 Then

                    If (TBallon(16, IterPasDeTemps - 1) > BoucleMTA_TDep(Heure)) Then
                        ' When layer 16 is hotter than the required supply, the flow taken from
                        ' the tank is cut so that mixing it with the return still gives the supply
                        ' temperature. For example, a flow of 1000 with TDep 45, TRet 35 and T16
                        ' 55 gives 1000 * 10 / 20 = 500. The strict ">" keeps the divisor positive
                        ' whenever TDep is at least TRet.
                        MassFlowBoucleMTA_PAC = CSng(BoucleMTA_Debit(Heure) * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) / (TBallon(16, IterPasDeTemps - 1) - BoucleMTA_TRet(Heure)))
                        TOutletBoucleMTA = BoucleMTA_TRet(Heure)
                    Else
                        MassFlowBoucleMTA_PAC = BoucleMTA_Debit(Heure)
                        TOutletBoucleMTA = BoucleMTA_TRet(Heure)
                    End If
                End If

                MassFlowBoucleMTA = MassFlowBoucleMTA_PAC

                ' The evaporator outlet becomes the collector inlet on the next pass and on the
                ' next step.
                Tab_TInlet_Coll(IterPasDeTemps) = TFlowEvaporateurPAC ' On stocke la Température de retour du capteur pour le pas de temps suivant
                Tab_TOutlet_Coll(IterPasDeTemps) = TFlowCondenseurPAC
                Tab_TOutlet_Cond(IterPasDeTemps) = TOutletPAC
                ' The heat pump outlet, not the collector outlet, is what the tank receives.
                TFlowCondenseurPAC_Prechauffage = TOutletPAC

                ' On calcule la nouvelle répartition du stock thermique
                '*******************************************************'

                '***************************************************************'
                ' Calcul de la matrice des transferts pour le stock thermique de chauffage             '
                '******************************************************************************'

                Call Matrice_Ballon_Systeme3000(TFlowCondenseurPAC_Prechauffage,
                                                MassFlowCondenseurPAC_Prechauffage, MassFlowCondenseurPAC_Prioritaire, TOutletBoucleMTA, MassFlowBoucleMTA_PAC, ON_Paux,
                                                QPAC_Prechauffage_Horaire, QPAC_Prioritaire_Horaire, QPuiseeBallon_Horaire, Qaux_Horaire, StockPrechauffage_Perte_Horaire, StockPrioritaire_Perte_Horaire)

                If ON_Prechauffage = 1 Then
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(1, IterPasDeTemps)
                Else
                    Tab_TInlet_Cond(IterPasDeTemps) = TBallon(9, IterPasDeTemps)
                End If

                ' Calcul des productions nettes
                QPAC_Condenseur_Horaire = MassFlowCondenseurPAC * CpWat * (TFlowCondenseurPAC_Prechauffage - TBallonEntree) * PasDeTemps
                ' The evaporator uses CpGly because the collector loop carries glycol water, while
                ' the condenser side uses CpWat.
                QPAC_Evaporateur_Horaire = MassFlowEvaporateurPAC * CpGly * (TFlowCondenseurPAC - TFlowEvaporateurPAC) * PasDeTemps
                ' This turns the absorbed power into energy over the step.
                Pabs_Horaire = Pabs_Horaire * PasDeTemps
                QMTA_PAC_Horaire = MassFlowBoucleMTA_PAC * CpWat * (TBallon(16, IterPasDeTemps) - BoucleMTA_TRet(Heure)) * PasDeTemps
                QMTA_Horaire = BoucleMTA_Debit(Heure) * CpWat * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) * PasDeTemps

                ' Energie produite par la chaudiere: rien dans cette simulation
                QChaudiere_Horaire = 0

                ' Calcul des erreurs dans la boucle
                Error_QEvaporateur = Gain_Capteur_Horaire + CanalisationAller_Bilan_Horaire + CanalisationRetour_Bilan_Horaire - QPAC_Evaporateur_Horaire
                ' There are three balance residuals. The first compares the collector gain plus
                ' the pipe balances with the evaporator. The second compares the evaporator plus
                ' the compressor power with the condenser. The third compares the condenser with
                ' the heat the two tank sections receive.
                Error_QCondenseur = QPAC_Evaporateur_Horaire - QPAC_Condenseur_Horaire + Pabs_Horaire
                Error_Pabs = QPAC_Condenseur_Horaire - QPAC_Prechauffage_Horaire - QPAC_Prioritaire_Horaire

                ' Calcul de la consommation électrique des auxiliaires dans la boucle chauffage
                WAux_Horaire = PauxPAC

                ' The auxiliary power PauxPAC is always counted. The circulators are added only
                ' when the condenser has flow.
                If MassFlowCondenseurPAC > 0 Then
                    WAux_Horaire = WAux_Horaire + PAC.PCirculateurCondenseur + PAC.PCirculateurEvaporateur
                End If
                WAux_Horaire = WAux_Horaire * Projet.Installation.NbPAC * PasDeTemps

                ' Test de convergence de la boucle
                If (Abs(Gain_Capteur_Horaire) > 0) Then
                    Error_QEvaporateur = Abs(Error_QEvaporateur / Gain_Capteur_Horaire)
                Else
                    Error_QEvaporateur = 0
                End If
                If (Abs(QPAC_Evaporateur_Horaire) > 0) Then
                    Error_QCondenseur = Abs(Error_QCondenseur / QPAC_Evaporateur_Horaire)
                Else
                    Error_QCondenseur = 0
                End If
                If (Abs(QPAC_Condenseur_Horaire) > 0) Then
                    Error_Pabs = Abs(Error_Pabs / QPAC_Condenseur_Horaire)
                Else
                    Error_Pabs = 0
                End If
                ' On fait une erreur relative
                Erreur = Error_QEvaporateur + Error_QCondenseur + Error_Pabs

                ' Incrémentation du compteur dans la boucel
                IterBoucle = IterBoucle + 1

                ' Si les itérations divergent on stoppe
                If (IterBoucle > 100) Then

                    ' The report is opened with append set to True, so the header written before
                    ' the time loop is kept.
                    Using writer = New StreamWriter(FileNameRapport, True)

                        ' Ecriture message de diveregence
                        MessageRapport = "Pb de convergence à " & Heure & "h : Erreur sur convergence = " & Erreur
                        writer.WriteLine(MessageRapport)

                        ' On impose une erreur prédéfine (toujours inférieure à l'erreur max) pour avoir convergence
                        Erreur = CSng(ErreurMax - 0.0000001)
                        PbConvergence = PbConvergence + 1

                    End Using

                End If

            Loop Until (Erreur < ErreurMax)

            '*********************************** FIN BOUCLE série   **************************************'

            Qaux_m(MonthNumber) = Qaux_m(MonthNumber) + (Qaux_Horaire / 1000)
            QPuiseeBallon_m(MonthNumber) = QPuiseeBallon_m(MonthNumber) + (QPuiseeBallon_Horaire / 1000)
            StockPrechauffage_Perte_m(MonthNumber) = StockPrechauffage_Perte_m(MonthNumber) + (StockPrechauffage_Perte_Horaire / 1000)
            StockPrioritaire_Perte_m(MonthNumber) = StockPrioritaire_Perte_m(MonthNumber) + (StockPrioritaire_Perte_Horaire / 1000)
            QPAC_Prechauffage_m(MonthNumber) = QPAC_Prechauffage_m(MonthNumber) + (QPAC_Prechauffage_Horaire / 1000)
            QPAC_Prioritaire_m(MonthNumber) = QPAC_Prioritaire_m(MonthNumber) + (QPAC_Prioritaire_Horaire / 1000)

            CanalisationAller_Bilan_m(MonthNumber) = CanalisationAller_Bilan_m(MonthNumber) + (CanalisationAller_Bilan_Horaire / 1000)
            CanalisationRetour_Bilan_m(MonthNumber) = CanalisationRetour_Bilan_m(MonthNumber) + (CanalisationRetour_Bilan_Horaire / 1000)

            Gain_Capteur_m(MonthNumber) = Gain_Capteur_m(MonthNumber) + (Gain_Capteur_Horaire / 1000)
            QPAC_Condenseur_m(MonthNumber) = QPAC_Condenseur_m(MonthNumber) + (QPAC_Condenseur_Horaire / 1000)
            QPAC_Evaporateur_m(MonthNumber) = QPAC_Evaporateur_m(MonthNumber) + (QPAC_Evaporateur_Horaire / 1000)
            Pabs_m(MonthNumber) = Pabs_m(MonthNumber) + Pabs_Horaire / 1000

            QChaudiere_Total_m(MonthNumber) = QChaudiere_Total_m(MonthNumber) + (QChaudiere_Horaire / 1000)

            QMTA_PAC_m(MonthNumber) = QMTA_PAC_m(MonthNumber) + (QMTA_PAC_Horaire / 1000)
            QMTA_m(MonthNumber) = QMTA_m(MonthNumber) + (QMTA_Horaire / 1000)
            ' BoucleMTA_m adds up the same hourly value as QMTA_m.
            BoucleMTA_m(MonthNumber) = BoucleMTA_m(MonthNumber) + (QMTA_Horaire / 1000)

            WAux_m(MonthNumber) = WAux_m(MonthNumber) + WAux_Horaire

            ' An hour counts as compressor running time only if there is condenser flow and no
            ' safety cut-out.
            If ((MassFlowCondenseurPAC > 0) And (SecuritePAC = 0)) Then
                NbHeureCompresseur_m(MonthNumber) = NbHeureCompresseur_m(MonthNumber) + PasDeTemps
            End If

            '****************************
            ' Test des SECURITES PAC
            '****************************

            ' Enregistrement des "MessageWarningTemporaire" sauvées dans les routines SoloPAC
            If (MessageWarningTemporaire <> "") Then
                ' At most one warning is kept per step. It is stored in MessageWarning at index
                ' NbWarning.
                MessageWarning(NbWarning) = MessageWarningTemporaire
                NbWarning = NbWarning + 1
                MessageWarningTemporaire = ""
            End If

            ' Each safety flag adds the step length to its total, so these sums are in the same
            ' time unit as PasDeTemps.
            If (Securite_BT_Evap = 1) Then Somme_Securite_BT_Evap = Somme_Securite_BT_Evap + PasDeTemps
            If (Securite_HT_Evap = 1) Then Somme_Securite_HT_Evap = Somme_Securite_HT_Evap + PasDeTemps
            If (Securite_HT_Cond = 1) Then Somme_Securite_HT_Cond = Somme_Securite_HT_Cond + PasDeTemps

            ' Saving the results every step is optional because it writes once per time step.
            If CheckBox_Sauve.Checked = True Then Call SauveResultat(FileNameTempo, 14, IterPasDeTemps)

        Next IterPasDeTemps

        '***************************************'
        ' FIN JOUR                              '
        '****************************************'

    End Sub


    Private Sub Regulation_Resistance_Appoint_Systeme3000()
        ' Relevé du 11 mars au 6 novembre sur chaffoteaux : chauffe-eau electrique
        ' Sonde ballon eau chaude sanitaire (et non ballon ECS du Ro)
        ' Sonde ballon prioritaire
        ' Observations résultats: critère consigne 41 °C / Delta-T °C 
        'Chauffe-eau != résistance d'appoint Ballon Eau Chaude (ultrattnia)

        Dim Delta_Tempsconsigne As Single

        ' Hysteresis on layer 15: the backup turns on below the setpoint and off above the
        ' setpoint plus 2, and in between it keeps its state. For example, a setpoint of 41
        ' switches on below 41 and off above 43.
        Delta_Tempsconsigne = 2.0

        If TBallon(15, IterPasDeTemps - 1) < Projet.Installation.StockPrioritaire_TconsPaux Then ON_Paux = 1
        If TBallon(15, IterPasDeTemps - 1) > Projet.Installation.StockPrioritaire_TconsPaux + Delta_Tempsconsigne Then ON_Paux = 0

    End Sub

    Private Sub Regulation_PAC_Stratifie_Systeme3000()

        Dim Delta_Tempsconsigne As Single
        Dim Tconsigne_Prechauffage As Single

        Tconsigne_Prechauffage = 50.0
        Delta_Tempsconsigne = 5.0

        ' Consigne Haute BTAMP : démarrage compresseur
        If TBallon(12, IterPasDeTemps - 1) < Projet.Installation.Chauffage_TconsBallonTampon Then ON_Prioritaire = 1
        ' Consigne Basse BTAMP : OFF Condenseur priortaire 
        If TBallon(12, IterPasDeTemps - 1) > Projet.Installation.Chauffage_TconsBallonTampon + Delta_Tempsconsigne Then ON_Prioritaire = 0

        ' Priority wins. Preheating on layer 4 is considered only when priority is off, with a
        ' band from 50 to 55, so the two condenser paths are never both open.
        If ON_Prioritaire = 0 Then

            ' Consigne Basse Ballon Chauffage : OFF condenseur preccchauffage
            If TBallon(4, IterPasDeTemps - 1) < Tconsigne_Prechauffage Then ON_Prechauffage = 1
            ' Consigne Haute BTAMP : démarrage compresseur
            If TBallon(4, IterPasDeTemps - 1) > Tconsigne_Prechauffage + Delta_Tempsconsigne Then ON_Prechauffage = 0
        Else
            ON_Prechauffage = 0
        End If

    End Sub

    Private Sub Regulation_BoucleMTA_Systeme3000()

        ' Ici le plancher chauffant est sur la partie supérieure du ballon tampon. On a donc un ballon tampon se chauffant 
        ' par le haut grâce au PAC, et un préchauffage configuré défini à 50 °C. Le volume de ce préchauffage contenu dans la tranche haute (4 noeuds).
        ' Il y a une possibilité de mettre au choix les deux noeuds les plus hauts ou les 4 du milieu ou les 4 inférieurs. En l'occurence comme c'est
        ' avec un préchauffage on prend les 4 noeuds inférieurs (n°1 jusqu'à N°4). On peut mettre une régulation sur la boucle du plancher chauffant 
        ' mais c'est au choix de l'utilisateurs, il a une hystérésis de +/-1 °C preconisée. L'utilisation du préchauffage combiné à l'utilisation du 
        ' ballon tampon concomitant ou prioritaire en cascade ne permet pas de stratification thermique puisque l'arrivée du fluide chauffé se
        ' fait par la partie inférieure du ballon tampon (6 noeuds). En fonctionnement cascade le ballon tampon est prioritaire. Le ballon tampon suffit, 
        ' le préchauffage est comme un sous-réseau de chaleur pour les 2 arrivées solaires. 

        'Il y a uniquement une seule boucle qui va découper le temps en fonction des mois et on va régler le point de consigne sur une trajectoire 
        'définit par l'utilisateur (si on a un point de consigne à 33 °C au mois de janvier, on aura plus que 30 °C au mois de novembre par exemple).

        ON_PrechauffagePAC = 1

    End Sub


End Class
