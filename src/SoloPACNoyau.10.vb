Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    ' Déclaration des variables globales
    ' ----------------------------------

    'Climat Initial sur 1 an à 1 pas de temps horaire

    'Climat interpolé sur la période de calcul et pour le pas de temps choisi

    'Variables pour les calculs sur le chauffage

    'Variables pour lire les fichiers de données climatiques

    'Variables du système

    'Variables de la PAC

    'Variables bouclage

    'Variables résultats
    ' Déperditions du bâtiment
    ' Température maximale journalière de départ chauffage
    ' Besoins Chauffage après identification du bâtiment
    'Variables temps de calcul

#Region "Calcul des besoins de chauffage"

    ''' <summary>
    ''' Fits UA, Asol and Aint on monthly data, rebuilds hourly needs with building inertia and
    ''' rescales them to the monthly file. It then derives primary flows and temperatures,
    ''' pipe-loss-corrected loop values, monthly totals and daily maximum supply temperatures. T2m,
    ''' GVertical, DegresHeures_m, GVertical_m, Tab_LongMois, Tab_FinMois and CpWat must be filled
    ''' first.
    ''' </summary>
    Private Sub Calcul_BesoinsChauffage_SansMTA_Besoins()
        ' Procédure de calcul des besoins de chauffage horaires - 3 coefficients à identifier
        Dim BesoinsChauffage_m_i As Single = 0 ' Besoins du mois le plus chargé
        Dim NbMois_Usage As Integer = 0 ' Nombre de mois d'usage de chauffage
        Dim Iter_m As Integer ' itération sur les mois
        Dim Besoins_j As Double ' Besoins horaires
        Dim Besoins_EauEnergivore_j As Double ' Besoins absorbés par l'inertie du bâtiment
        Dim DT_EmetteurNominal, DT_EmetteurMoyen As Single
        Dim NaNChauf1 As Single
        Dim NbIterMax As Integer = 100
        Dim ConvThreshold As Double = 0.000001
        ' On cherche les besoins mensuels les plus grands
        Iter_m = 1
        Do
            If FichierBesoinsChauffage.BCH_m(Iter_m) > BesoinsChauffage_m_i Then
                BesoinsChauffage_m_i = FichierBesoinsChauffage.BCH_m(Iter_m)
            End If
            Iter_m += 1
        Loop Until Iter_m = 13
        ' Nombre de mois d'usage du chauffage
        Iter_m = 1
        Do
            ' Only months above 20% of the peak month enter the fit. Example: a peak of 10000
            ' keeps months above 2000. If every month is zero, no month passes and the usage
            ' arrays below are empty.
            If FichierBesoinsChauffage.BCH_m(Iter_m) > BesoinsChauffage_m_i * 0.2 Then
                NbMois_Usage += 1
            End If
            Iter_m += 1
        Loop Until Iter_m = 13
        Dim DegresHeures_Usage_m(0 To NbMois_Usage - 1) As Double
        Dim GVertical_Usage_m(0 To NbMois_Usage - 1) As Double
        Dim BesoinsChauffage_Usage_m(0 To NbMois_Usage - 1) As Double
        ' Remplissage des vecteurs usage
        NbMois_Usage = 0
        Iter_m = 1
        Do
            If FichierBesoinsChauffage.BCH_m(Iter_m) > BesoinsChauffage_m_i * 0.2 Then
                ' Monthly totals become hourly means. A 31-day month divides by 744 hours, so the
                ' fitted coefficients are in hourly units.
                DegresHeures_Usage_m(NbMois_Usage) = DegresHeures_m(Iter_m) / Tab_LongMois(Iter_m) / 24
                GVertical_Usage_m(NbMois_Usage) = GVertical_m(Iter_m) / Tab_LongMois(Iter_m) / 24
                BesoinsChauffage_Usage_m(NbMois_Usage) = FichierBesoinsChauffage.BCH_m(Iter_m) / Tab_LongMois(Iter_m) / 24 ' moyenne sur le mois
                NbMois_Usage += 1
            End If
            Iter_m += 1
        Loop Until Iter_m = 13
        ' Calcul des coeffs: UA, Asol, Aint
        Dim Parametres(2) As Double
        Parametres(0) = 1
        'P1 - UA coefficient de perte - valeur initiale 1
        Parametres(1) = 2
        'P2 m2 - Asol - valeur initiale 2
        Parametres(2) = 1
        'P3 W - Aint - valeur initiale 1

        ' Lancer l'identification des coefficients de déperdition du bâtiment
        Utilitaires.GaussNewton(DegresHeures_Usage_m, GVertical_Usage_m, BesoinsChauffage_Usage_m, Parametres, NbIterMax, ConvThreshold, NbMois_Usage)
        Batiment_UA = Parametres(0)
        Batiment_Asol = Parametres(1)
        Batiment_Aint = Parametres(2)

        ' Si Asol negatif, pas de modélisation de Asol, refaire l'identification par régression linéaire avec UA et Aint
        If Batiment_Asol < 0 Then
            Utilitaires.RegressionLineaire(DegresHeures_Usage_m, BesoinsChauffage_Usage_m, Batiment_UA, Batiment_Aint, NbMois_Usage)
            Batiment_Asol = 0
            Batiment_Aint = -Batiment_Aint
        End If

        ' Inertie thermique du bâtiment
        Dim StockIsolationAmbiant As Double = FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000

        ' Réinitialisation des besoins reconstruits par mois
        Iter_m = 1
        Do
            BesoinsChauffageReconstruit_m(Iter_m) = 0
            Iter_m += 1
        Loop Until Iter_m > 12
        Iter_m = 1
        ' Index 0 seeds the previous hour for hour 1.
        Chauffage_TInt(0) = FichierBesoinsChauffage.TIntCons_m(1)

        ' Estimation horaire des besoins du bâtiment
        Heure = 1
        Do
            ' The month advances by at most one per hour, so Tab_FinMois must hold the cumulative
            ' last hour of each month, ending at 8760.
            If Heure > Tab_FinMois(Iter_m) Then
                Iter_m += 1
            End If
            Chauffage_TInt(Heure) = FichierBesoinsChauffage.TIntCons_m(iter_m)
            ' Equilibre des Besoins
            Besoins_j = Batiment_UA * (Chauffage_TInt(Heure) - T2m(Heure)) - Batiment_Asol * GVertical(Heure) / 1000 - Batiment_Aint
            If Besoins_j > 0 And Chauffage_TInt(Heure - 1) <= FichierBesoinsChauffage.TIntCons_m(Iter_m) Then ' Déclenchement du Chauffage sans décalage temporel
                Chauffage_Besoins(Heure) = Besoins_j
            End If
            If Besoins_j > 0 And Chauffage_TInt(Heure - 1) > FichierBesoinsChauffage.TIntCons_m(iter_m) Then ' Déclenchement du Chauffage avec décalage temporel
                ' Heat stored above setpoint during the previous hour. When it exceeds this hour's
                ' needs, heating stays off and the building cools freely.
                Besoins_EauEnergivore_j = StockIsolationAmbiant * (Chauffage_TInt(Heure - 1) - FichierBesoinsChauffage.TIntCons_m(iter_m))
                If Besoins_EauEnergivore_j > Besoins_j Then
                    ' Pas de déclenchement du chauffage et Recalcul des Tint
                    Chauffage_Besoins(Heure) = 0
                    ' Free-floating indoor temperature from an implicit hourly balance: (UA·Text +
                    ' Asol·G/1000 + Aint + C·Tprev) / (UA + C), where C is the inertia term.
                    Chauffage_TInt(Heure) = Batiment_UA * T2m(Heure) + Batiment_Asol * GVertical(Heure) / 1000 + Batiment_Aint + StockIsolationAmbiant * Chauffage_TInt(Heure - 1)
                    Chauffage_TInt(Heure) = Chauffage_TInt(Heure) / (Batiment_UA + StockIsolationAmbiant)
                Else
                    ' L'inertie du bâtiment absorbe le début des besoins
                    Chauffage_Besoins(Heure) = Besoins_j - Besoins_EauEnergivore_j
                    Chauffage_TInt(Heure) = FichierBesoinsChauffage.TIntCons_m(iter_m)
                End If
            End If
            If Besoins_j < 0 Then ' Pas de chauffage, mise à jour de la temp int
                Chauffage_Besoins(Heure) = 0
                Chauffage_TInt(Heure) = Batiment_UA * T2m(Heure) + Batiment_Asol * GVertical(Heure) / 1000 + Batiment_Aint + (FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000) * Chauffage_TInt(Heure - 1)
                Chauffage_TInt(Heure) = Chauffage_TInt(Heure) / (Batiment_UA + (FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000))
            End If
            BesoinsChauffageReconstruit_m(iter_m) = BesoinsChauffageReconstruit_m(iter_m) + Chauffage_Besoins(Heure)
            Heure += 1
        Loop Until Heure = 8761
        ' Recalage des besoins horaires sur les besoins mensuels
        Heure = 1
        iter_m = 1
        Do
            If Heure > Tab_FinMois(iter_m) Then
                iter_m += 1
            End If
            ' Scales each hour so that the month sums to BCH_m. Example: reconstructed 9000
            ' against 10000 gives × 1.111. A month whose reconstructed sum is zero is left at zero
            ' rather than divided.
            If BesoinsChauffageReconstruit_m(iter_m) > 0 Then
                Chauffage_Besoins(Heure) = Chauffage_Besoins(Heure) * FichierBesoinsChauffage.BCH_m(iter_m) / BesoinsChauffageReconstruit_m(iter_m)
            End If
            Heure = Heure + 1
        Loop Until Heure = 8761
        ' Sauvegarde des résultats sur l'identification
        Sauvegarde_Resultat_Identification_Batiment()
        ' Estimation du débit primaire Chauffage nécessaire
        Heure = 1
        iter_m = 1
        Do
            If Heure > Tab_FinMois(iter_m) Then
                iter_m += 1
            End If
            ' Emetteur Radiateur
            If FichierBesoinsChauffage.Type_Emetteur = 0 Then
                ' These values are used as the emitter exponent n in the next formulas: 1.4 for
                ' radiators (type 0), 1.1 for every other type.
                DT_EmetteurNominal = 1.4
            Else        ' Emetteur basse température ou plancher chauffant
                DT_EmetteurNominal = 1.1
            End If

            If Chauffage_Besoins(Heure) > 0 And FichierBesoinsChauffage.TIntCons_m(iter_m) - T2m(Heure) > 0 Then
                ' Calcul de la température moyenne de l'émetteur
                NaNChauf1 = FichierBesoinsChauffage.TIntCons_m(iter_m) + FichierBesoinsChauffage.DTNom * ((FichierBesoinsChauffage.TIntCons_m(iter_m) - T2m(Heure)) / (FichierBesoinsChauffage.TIntCons_m(iter_m) - FichierBesoinsChauffage.TextBase)) ^ (1 / DT_EmetteurNominal)
                DT_EmetteurMoyen = FichierBesoinsChauffage.DTEmetteur * ((NaNChauf1 - FichierBesoinsChauffage.TIntCons_m(iter_m)) / FichierBesoinsChauffage.DTNom) ^ (DT_EmetteurNominal)
                If DT_EmetteurMoyen < 1 Then DT_EmetteurMoyen = 1 'Arbitraire pour éviter un écart nul (débit infini)
                'Calcul du débit primaire moyen à l'instant de calcul
                Chauffage_TDep(Heure) = NaNChauf1 + DT_EmetteurMoyen / 2
                Chauffage_TRet(Heure) = NaNChauf1 - DT_EmetteurMoyen / 2
                Chauffage_Debit(Heure) = Chauffage_Besoins(Heure) / CpWat / DT_EmetteurMoyen
            Else ' pas de chauffage donc pas de débit - T sorties = Tint
                Chauffage_TDep(Heure) = FichierBesoinsChauffage.TIntCons_m(iter_m)
                Chauffage_TRet(Heure) = FichierBesoinsChauffage.TIntCons_m(iter_m)
                Chauffage_Debit(Heure) = 0
            End If
            Heure += 1
        Loop Until Heure = 8761
        ' Sauvegarde des résultats débit primaire chauffage
        Sauvegarde_Resultat_Charge_Chauffage(Chauffage_Debit, Chauffage_TDep, Chauffage_TRet, "Boucle Chauffage en Chaufferie")
        ' Calcul du débit primaire maximal sur l'année
        Dim DebitChauffageMax_primaire As Single = 0
        Heure = 1
        Do
            DebitChauffageMax_primaire = Math.Max(DebitChauffageMax_primaire, Chauffage_Debit(Heure))
            Heure = Heure + 1
        Loop Until Heure = 8761
        InstallationCalcul.DebitChauffage_Max = DebitChauffageMax_primaire
        ' Débit minimal Primaire
        Dim DebitMin_Primaire As Single = 0.15 * DebitChauffageMax_primaire
        ' Plancher du débit mini et recalcul de la température de retour primaire 
        Heure = 1
        Do
            If Chauffage_Besoins(Heure) > 0 Then
                Chauffage_Debit(Heure) = Math.Max(DebitMin_Primaire, Chauffage_Debit(Heure))
                Chauffage_TRet(Heure) = Chauffage_TDep(Heure) - Chauffage_Besoins(Heure) / CpWat / Chauffage_Debit(Heure)
            End If
            Heure = Heure + 1
        Loop Until Heure = 8761

        ' Linéique du circuit Chauffage
        Calcul_KL_Chauffage()
        ' Transposer le débit et les températures pour les pertes du circuit primaire Chauffage
        Heure = 1
        Dim Num As Single
        Dim Den As Single
        Do
            BoucleChauffage_Debit(Heure) = Chauffage_Debit(Heure) * 1000
            If Chauffage_Besoins(Heure) > 0 Then
                'Calcul de la température de départ vue par le système
                Num = (BoucleChauffage_Debit(Heure) * CpWat + InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4) * Chauffage_TDep(Heure)
                Num = Num - InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 2 * Projet.Installation.TEnvBoucle
                Den = BoucleChauffage_Debit(Heure) * CpWat - InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4
                BoucleChauffage_TDep(Heure) = Num / Den
                'Calcul de la température de retour vue par le système
                Num = (BoucleChauffage_Debit(Heure) * CpWat - InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4) * Chauffage_TRet(Heure)
                Num = Num + InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 2 * Projet.Installation.TEnvBoucle
                Den = BoucleChauffage_Debit(Heure) * CpWat + InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4
                BoucleChauffage_TRet(Heure) = Num / Den
            Else
                BoucleChauffage_TDep(Heure) = Chauffage_TDep(Heure)
                BoucleChauffage_TRet(Heure) = Chauffage_TRet(Heure)
            End If
            Heure = Heure + 1
        Loop Until Heure = 8761
        Sauvegarde_Resultat_Charge_Chauffage(BoucleChauffage_Debit, BoucleChauffage_TDep, BoucleChauffage_TRet, "Boucle Chauffage en Chaufferie")

        'Calculs des intégrales mensuelles pour le chauffage
        Dim Puiss_Chauffage As Single
        Dim Debut_m, Fin_m As Integer
        iter_m = 1
        Do
            BoucleChauffage_m(iter_m) = 0
            ' Reads Tab_FinMois(0), which must be the hour before January starts.
            Debut_m = Tab_FinMois(iter_m - 1) + 1
            Fin_m = Tab_FinMois(iter_m)
            For Heure = Debut_m To Fin_m
                ' Calcul de la puissance chauffage
                Puiss_Chauffage = BoucleChauffage_Debit(Heure) * CpWat * (BoucleChauffage_TDep(Heure) - BoucleChauffage_TRet(Heure)) / 1000
                BoucleChauffage_m(iter_m) = BoucleChauffage_m(iter_m) + Puiss_Chauffage
            Next Heure
            iter_m += 1
        Loop Until iter_m = 13
        ' Création du Tab_TconsBallonTampon_4000 - Température maximale journalière de départ de la boucle chauffage
        Dim Debut, Fin As Integer
        Dim Jour As Integer
        Dim TDepMax_j As Single
        ' 365 days × 24 = 8760 hours. A day without heating returns the loop setpoint temperature,
        ' because TDep equals Tint on those hours.
        For Jour = 1 To 365
            Debut = (Jour - 1) * 24 + 1
            Fin = Jour * 24
            TDepMax_j = 0
            For Heure = Debut To Fin
                TDepMax_j = Math.Max(TDepMax_j, BoucleChauffage_TDep(Heure))
            Next Heure
            TconsBallonTampon_4000(Jour) = TDepMax_j
        Next Jour

    End Sub

    Private Sub Sauvegarde_Resultat_Identification_Batiment()
        ' The Tempo folder must already exist under the current directory for the writer to open.
        Dim FichierSortie As String = System.IO.Directory.GetCurrentDirectory + "\Tempo\" + "ChauffageBesoinsReconstruit.txt"
        Using ChauffageBatiment As New System.IO.StreamWriter(FichierSortie, False)
            Dim TexteSortie As String
            TexteSortie = "Mois" & vbTab
            TexteSortie &= "Besoins Chauffage" & vbTab
            TexteSortie &= "Degres-Heures" & vbTab
            TexteSortie &= "GVertical" & vbTab
            TexteSortie &= "BesoinsChauffageReconstruit" & vbTab
            ChauffageBatiment.WriteLine(TexteSortie)
            ' Tableau d'identification du Batiment
            For Iterm = 1 To 12
                TexteSortie = CStr(Iterm) & vbTab
                TexteSortie &= Math.Floor(FichierBesoinsChauffage.BCH_m(Iterm)) & vbTab
                TexteSortie &= Math.Floor(DegresHeures_m(Iterm)) & vbTab
                TexteSortie &= Math.Floor(GVertical_m(Iterm)) & vbTab
                TexteSortie &= Math.Floor(BesoinsChauffageReconstruit_m(Iterm)) & vbTab
                ChauffageBatiment.WriteLine(TexteSortie)
            Next Iterm
            ' Coefficients
            TexteSortie = ""
            ChauffageBatiment.WriteLine(TexteSortie)
            ' Math.Floor truncates downward, so -1.234 is written as -1.24.
            TexteSortie = "Coefficient UA Identifié = " & Math.Floor(Batiment_UA * 100) / 100 & vbTab
            ChauffageBatiment.WriteLine(TexteSortie)
            TexteSortie = "Coefficient Asol Identifié = " & Math.Floor(Batiment_Asol * 100) / 100 & vbTab
            ChauffageBatiment.WriteLine(TexteSortie)
            TexteSortie = "Coefficient Aint Identifié = " & Math.Floor(Batiment_Aint * 100) / 100 & vbTab
            ChauffageBatiment.WriteLine(TexteSortie)
        End Using
    End Sub

    Private Sub Sauvegarde_Resultat_Charge_Chauffage(ByVal Debit() As Single, ByVal TDep() As Single, ByVal TRet() As Single, ByVal TexteExplication As String)
        ' Procédure d'écriture d'un fichier texte contenant la charge d'un appoint chauffage
        Dim FichierSortie As String = System.IO.Directory.GetCurrentDirectory + "\Tempo\" + "Chauffage_Charge.txt"
        Using ChauffageCharge As New System.IO.StreamWriter(FichierSortie, False)
            Dim TexteSortie As String
            Dim Iter As Integer
            ChauffageCharge.WriteLine(TexteExplication)
            TexteSortie = "Heure" & vbTab
            TexteSortie &= "Debit" & vbTab
            TexteSortie &= "Tdep" & vbTab
            TexteSortie &= "Tret" & vbTab
            ChauffageCharge.WriteLine(TexteSortie)
            For Iter = 1 To 8760
                TexteSortie = CStr(Iter) & vbTab
                TexteSortie &= Math.Floor(Debit(Iter) * 10000) / 10000 & vbTab
                TexteSortie &= Math.Floor(TDep(Iter) * 100) / 100 & vbTab
                TexteSortie &= Math.Floor(TRet(Iter) * 100) / 100 & vbTab
                ChauffageCharge.WriteLine(TexteSortie)
            Next Iter
        End Using
    End Sub

#End Region

#Region "Calcul des Surfaces,des Volumes, ..."

    Private Sub CalculInstallation()
        ' Cette Procedure calcule toutes les données de l'installation qui ne dépendent pas des variantes
        Calcul_Surface_Capteur()
        Calcul_DS_Ballon()
        Calcul_KL_Primaire()
        Calcul_KL_EauTechnique()
        Calcul_KEch_Piscine()
        Calcul_KEch_EauTechnique()
        Calcul_KEch_Chauffage()
        Calcul_MatricePAC()
    End Sub

    Private Sub Calcul_Surface_Capteur()
        ' Cette procédure calcule la surface totale des capteurs de chaque champ
        SCapteur1 = Capteur1.Scapt_Uni * Projet.Installation.Capteur1_NbCapteurs
        If Projet.Installation.NbChampCapteurs = 2 Then
            Scapteur2 = Capteur2.Scapt_Uni * Projet.Installation.Capteur2_NbCapteurs
        Else
            Scapteur2 = 0
        End If
    End Sub

    Private Sub Calcul_DS_Ballon()
        ' Cette procedure calcule les déperditions des ballons sur la base de leur volume et de leur nombre
        Dim rapportHD As Single = 2
        ' With H = 2·R, the volume formula gives R³ = 2V/π, so R holds the diameter and H is twice
        ' it. The surface is the two end disks plus the side. Example: 1000 L gives R ≈ 0.86 m, H
        ' ≈ 1.72 m and S ≈ 5.81 m².
        Dim R As Single = (4 * Projet.Installation.StockPrechauffage_VolUni / 1000 / Math.PI / rapportHD) ^ (1 / 3)
        Dim H As Single = rapportHD * R
        Dim ScalculEch_Uni As Single = Math.PI * R ^ 2 / 2 + Math.PI * H * R
        Dim Coeff_Lambda_Isol As Single
        If Projet.Installation.StockPrechauffage_NatureIsol = 0 Then
            Coeff_Lambda_Isol = 0.04
        Else
            Coeff_Lambda_Isol = 0.03
        End If
        ' U = 1/(e/λ + 1/10). Example: 100 mm at λ 0.04 gives 0.385, so 2.23 per 1000 L tank
        ' before the vertical factor of 1.15.
        Dim coeff_resistance As Single = (Projet.Installation.StockPrechauffage_EpIsol / 1000 / Coeff_Lambda_Isol)
        Dim coeff_convection_ext As Single = 10
        StockPrechauffage_DS = 1 / (coeff_resistance + 1 / coeff_convection_ext) * ScalculEch_Uni
        ' VolUni must be non-zero. Small tanks get a larger factor, e.g. 200 L gives 1.35.
        Dim Influence_Vertical As Single = 1.1 + 50 / Projet.Installation.StockPrechauffage_VolUni
        StockPrechauffage_DS = Influence_Vertical * StockPrechauffage_DS * Projet.Installation.StockPrechauffage_NbBallon
        StockPrechauffage_Volume = Projet.Installation.StockPrechauffage_NbBallon * Projet.Installation.StockPrechauffage_VolUni
        rapportHD = 2
        R = (4 * Projet.Installation.StockPrioritaire_VolUni / 1000 / Math.PI / rapportHD) ^ (1 / 3)
        H = rapportHD * R
        ScalculEch_Uni = Math.PI * R ^ 2 / 2 + Math.PI * H * R
        If Projet.Installation.StockPrioritaire_NatureIsol = 0 Then
            Coeff_Lambda_Isol = 0.04
        Else
            Coeff_Lambda_Isol = 0.03
        End If
        coeff_resistance = (Projet.Installation.StockPrioritaire_EpIsol / 1000 / Coeff_Lambda_Isol)
        coeff_convection_ext = 10
        StockPrioritaire_DS = 1 / (coeff_resistance + 1 / coeff_convection_ext) * ScalculEch_Uni
        Influence_Vertical = 1.1 + 50 / Projet.Installation.StockPrioritaire_VolUni
        StockPrioritaire_DS = Influence_Vertical * StockPrioritaire_DS * Projet.Installation.StockPrioritaire_NbBallon
        StockPrioritaire_Volume = Projet.Installation.StockPrioritaire_NbBallon * Projet.Installation.StockPrioritaire_VolUni
    End Sub

    Private Sub Calcul_KL_Primaire()
        ' Cette procedure calcule le linéique du circuit primaire
        ' On prend une vitesse de 1m/s pour le calcul du diamètre des tuyaux
        Dim VitesseNom_Primaire As Single = 1
        Dim Debit_Nom_Primaire As Single = Me.PAC.DebitNomEvaporateur * Projet.Installation.NbPAC / 1000 / 3600
        ' Diameter from Q = v·π·D²/4. Example: a converted flow of 0.001 at 1 m/s gives D ≈ 0.036.
        Dim DiamNom_Primaire As Single = Math.Sqrt(4 * Debit_Nom_Primaire / (Math.PI * VitesseNom_Primaire))
        ' pour calculer les Kl, on applique la norme DTU Plomberie
        Dim Aisol As Single
        Dim Bisol As Single
        ClasseIsolationTuyauterie(Projet.Installation.Primaire_ClasseIsolation, Aisol, Bisol)
        InstallationCalcul.Primaire_KL = Aisol * DiamNom_Primaire + Bisol
    End Sub

    Private Sub ClasseIsolationTuyauterie(ByVal ClasseIsolation As Integer, ByRef AIsol As Single, ByRef BIsol As Single)
        ' Cette procedure donne les coefficients du calcul de déperdition des tuyauteries par classe d'isolation
        ' Les relations du DTU Plomberie par classe d'isolation sont approchées par une formulation linéaire de KL en fonction de D
        Select Case ClasseIsolation
            Case 1
                AIsol = 3.3
                BIsol = 0.22
            Case 2
                AIsol = 2.6
                BIsol = 0.2
            Case 3
                AIsol = 2.0
                BIsol = 0.18
            Case 4
                AIsol = 1.5
                BIsol = 0.16
            Case 5
                AIsol = 1.1
                BIsol = 0.14
            Case 6
                AIsol = 0.8
                BIsol = 0.12
        End Select
    End Sub

    Private Sub Calcul_KL_EauTechnique()
        ' Cette procedure calcule les linéiques pour le réseau d'eau technique et bouclage
        ' On prend une vitesse de 1.5m/s pour le calcul du diamètre des tuyaux
        Dim VitesseNom_EauTechnique As Single = 1.5
        'Circuit Eau Technique Préchauffage
        Dim Debit_Nom_EauTechnique As Single = InstallationCalcul.DebitECS_Max / 3600
        Dim DiamNom_EauTechnique As Single = Math.Sqrt(4 * Debit_Nom_EauTechnique / (Math.PI * VitesseNom_EauTechnique))
        Dim Aisol As Single
        Dim Bisol As Single
        ClasseIsolationTuyauterie(Projet.Installation.ETPrec_ClasseIsolation, Aisol, Bisol)
        InstallationCalcul.ETPrec_Circuit_KL = Aisol * DiamNom_EauTechnique + Bisol
        'Circuit Eau Technique Prioritaire
        Debit_Nom_EauTechnique += Projet.Installation.Bouclage_Debit / 1000 / 3600
        DiamNom_EauTechnique = Math.Sqrt(4 * Debit_Nom_EauTechnique / (Math.PI * VitesseNom_EauTechnique))
        ClasseIsolationTuyauterie(Projet.Installation.ETPrio_ClasseIsolation, Aisol, Bisol)
        InstallationCalcul.ETPrio_Circuit_KL = Aisol * DiamNom_EauTechnique + Bisol

    End Sub

    Private Sub Calcul_KL_Chauffage()
        ' Cette procedure calcule les linéiques pour le réseau d'eau de chauffage
        Dim VitesseNom_Chauffage As Single = 1.5
        'Circuit Chauffage - coeff 1.5 pour avoir un peu de marge de sécurité
        Dim Debit_Nom_Chauffage As Single = InstallationCalcul.DebitChauffage_Max / 3600 * 1.5
        Dim DiamNom_EauTechnique As Single = Math.Sqrt(4 * Debit_Nom_Chauffage / (Math.PI * VitesseNom_Chauffage))
        Dim Aisol As Single
        Dim Bisol As Single
        ClasseIsolationTuyauterie(Projet.Installation.Chauffage_ClasseIsolation, Aisol, Bisol)
        InstallationCalcul.Chauffage_Circuit_KL = Aisol * DiamNom_EauTechnique + Bisol

    End Sub

    Private Sub Calcul_KEch_Piscine()
        ' Cette procedure calcule les puissances d'échange dans la piscine 
        ' et pour la préparation de l'eau chaude sanitaire
        Dim CoeffPerteMax_Piscine As Single = 3
        Dim CoeffPerte_increment As Single = 2
        ' Exchange power is the total heat-pump heat output (NbPAC·COP·PAbs·1000) divided by 3 for
        ' the pool and 2 for hot water. Example: COP 3 and 10 kW give 10000 and 15000.
        InstallationCalcul.Piscine_PuissEchPiscine = Projet.Installation.NbPAC * Me.PAC.COP10_45 * Me.PAC.PAbs10_45 * 1000 / CoeffPerteMax_Piscine
        InstallationCalcul.Piscine_PuissEchECS = Projet.Installation.NbPAC * Me.PAC.COP10_45 * Me.PAC.PAbs10_45 * 1000 / CoeffPerte_increment
    End Sub

    Private Sub Calcul_KEch_EauTechnique()
        ' Cette procedure calcule les coeffs d'échange dans les échangeurs à plaques pour le préchauffage 
        ' et la production prioritaire de l'ECS
        InstallationCalcul.ETPrec_KEch = 3000 * (InstallationCalcul.NombreLogementStandard) ^ 0.503
        InstallationCalcul.ETPrio_KEch = 3300 * (InstallationCalcul.NombreLogementStandard) ^ 0.503
    End Sub

    Private Sub Calcul_KEch_Chauffage()
        Dim CoeffPerte_increment As Single = 2
        InstallationCalcul.Chauffage_PuissEchECS = Projet.Installation.NbPAC * Me.PAC.COP10_45 * Me.PAC.PAbs10_45 * 1000 / CoeffPerte_increment
    End Sub

    ''' <summary>
    ''' Fills a 5×5 grid from the fields COP_10_45 … Pabs_10_65, which must be set beforehand.
    ''' MatricePAC_TempEvap and MatricePAC_TempCond need at least five entries each.
    ''' </summary>
    Private Sub Calcul_MatricePAC()
        ' Cette procedure calcule les matrices COP(TEvap,TCond) et PAbs(TEvap,TCond)
        Dim ECarrCond As Single
        Dim EcarrCOP As Single
        Dim tevap As Integer
        For tevap = 0 To 4
            Dim tcond As Integer
            For tcond = 0 To 4
                ' SECURITE PAC 
                SecuritePAC = 0

                ' Evolution selon Temp_Cond pour faire varier le COP et la PAbs
                If MatricePAC_TempCond(tcond) < 45 Then
                    ECarrCond = 0.02
                    EcarrCOP = 0.01
                Else
                    ' Any other range label leaves both slopes at their previous value, since they
                    ' are declared outside the loops.
                    If PAC.GammeTemp_PAC = "Haute" Then
                        ECarrCond = (COP_10_45 - COP_10_65) / (20 * COP_10_45)
                        EcarrCOP = (Pabs_10_45 - Pabs_10_65) / (20 * Pabs_10_45)
                    End If
                    ' Gamme Moyenne
                    If PAC.GammeTemp_PAC = "Moyenne" Then
                        ECarrCond = (COP_10_45 - COP_10_55) / (10 * COP_10_45)
                        EcarrCOP = (Pabs_10_45 - Pabs_10_55) / (10 * Pabs_10_45)
                    End If
                End If

                'Matrices(TEvap,TCond)
                MatricePAC_COP(tevap, tcond) = COP_10_45 * (1 + 0.02 * (MatricePAC_TempEvap(tevap) - 10)) * (1 + ECarrCond * (45 - MatricePAC_TempCond(tcond)))
                MatricePAC_PAbs(tevap, tcond) = Pabs_10_45 * (1 + 0.01 * (MatricePAC_TempEvap(tevap) - 10)) * (1 + EcarrCOP * (45 - MatricePAC_TempCond(tcond)))

                ' Cette variable arrête la PAC si une de ces températures est atteinte
                If MatricePAC_TempEvap(tevap) < PAC.TminEvaporateur Then SecuritePAC = 1 ' SI TEMP évap trop faible, on arrête la PAC
                If MatricePAC_TempEvap(tevap) > PAC.TmaxEvaporateur Then SecuritePAC = 1 ' SI TEMP évap trop forte, on arrête la PAC
                ' The limits are strict, so a temperature equal to a limit keeps the heat pump
                ' running.
                If MatricePAC_TempCond(tcond) > PAC.TmaxCondenseur Then SecuritePAC = 1

                ' En cas de déclenchement de la sécurité PAC, la puissance absorbée est mise à 0 et le COP à 1 pour éviter une division par 0
                If SecuritePAC = 1 Then
                    MatricePAC_PAbs(tevap, tcond) = 0
                    MatricePAC_COP(tevap, tcond) = 1
                End If
            Next tcond
        Next tevap
    End Sub

#End Region

#Region "Calcul de la Variante Active Choisie"

    Private Sub Calcul_SoloPAC()
        ' Cette Procédure calcule la variante active
        ' Début du calcul des performances de l'installation
        Calcul_Demarrage = DateTime.Now

        ' Interpolation des données climatiques au pas de temps de calcul
        InterpolationDataClim()

        'Choix de la variante de calcul à activer
        VarianteCalcul = Projet.Installation.VarianteSysteme
        ' Les variantes 1000 et 3000 ne dépendent pas de la variante de bouclage
        If (Projet.Installation.VarianteSysteme <> 1000) And (Projet.Installation.VarianteSysteme <> 3000) Then
            VarianteCalcul += Projet.Installation.VarianteBouclage
        End If
        Utilitaires.VarianteSchema = VarianteCalcul

        Select Case VarianteCalcul
            Case 10
                'SOLO
                Calcul_SoloPAC_10()
            Case 11
                'SOLO
                Calcul_SoloPAC_10()
            Case 12
                'SOLO
                Calcul_SoloPAC_10()
            Case 20
                'SOLO avec Stock Chauffage
                Calcul_SoloPAC_20()
            Case 21
                'SOLO avec Stock Chauffage
                Calcul_SoloPAC_20()
            Case 22
                'SOLO avec Stock Chauffage
                Calcul_SoloPAC_20()
            Case 30
                'SOLO avec Stock Chauffage autour du stock prioritaire
                Calcul_SoloPAC_30()
            Case 31
                'SOLO avec Stock Chauffage autour du stock prioritaire
                Calcul_SoloPAC_30()
            Case 32
                'SOLO avec Stock Chauffage autour du stock prioritaire
                Calcul_SoloPAC_30()
            Case 100
                Calcul_SoloPAC_100()
            Case 101
                Calcul_SoloPAC_100()
            Case 102
                Calcul_SoloPAC_100()
            Case 110
                Calcul_SoloPAC_110()
            Case 111
                Calcul_SoloPAC_110()
            Case 112
                Calcul_SoloPAC_110()
            Case 130
                'SOLO PISCINE
                Calcul_SoloPAC_130()
            Case 131
                'SOLO PISCINE
                Calcul_SoloPAC_130()
            Case 132
                'SOLO PISCINE
                Calcul_SoloPAC_130()
            Case 1000
                Calcul_SoloPAC_1000()
            Case 3000
                Calcul_SoloPAC_3000()
            Case 4000
                Calcul_SoloPAC_4000()
            Case 4001
                Calcul_SoloPAC_4000()
            Case 4002
                Calcul_SoloPAC_4000()
        End Select

        ' Fin du calcul et durée du calcul
        Calcul_Fin = DateTime.Now
        Temps_Calcul = Calcul_Fin.Subtract(Calcul_Demarrage)

    End Sub

    Private Sub InterpolationDataClim()
        ' Cette Procédure interpole les données climatiques horaires sur une année au pas de temps de calcul
        'Déclaration des variables
        Dim itern As Integer
        Dim iterplus1 As Integer
        Dim ratioII As Single
        For IterPasDeTemps = 1 To NbPasDeTemps
            ' Calcul de l'itération sur les données à 1 heure
            itern = Math.Floor(IterPasDeTemps * PasDeTemps) + 1
            iterplus1 = itern + 1
            ' Only hour 8760 wraps to index 0, so the hourly arrays must hold a valid value at
            ' index 0.
            If iterplus1 = 8761 Then
                iterplus1 = 0
            End If
            ' Calcul de l'interpolation proportionnelle à l'avancée du pas de temps de calcul
            ratioII = IterPasDeTemps * PasDeTemps + 1
            T2m_Interp(IterPasDeTemps) = (T2m(itern) + (ratioII - itern) * (T2m(iterplus1) - T2m(itern)))
            RH_Interp(IterPasDeTemps) = (RH(itern) + (ratioII - itern) * (RH(iterplus1) - RH(itern)))
            G_Interp(IterPasDeTemps) = (G(itern) + (ratioII - itern) * (G(iterplus1) - G(itern)))
            Gb_Interp(IterPasDeTemps) = Gb(itern) + (ratioII - itern) * (Gb(iterplus1) - Gb(itern))
            Gd_Interp(IterPasDeTemps) = (Gd(itern) + (ratioII - itern) * (Gd(iterplus1) - Gd(itern)))
            IR_Interp(IterPasDeTemps) = (IR(itern) + (ratioII - itern) * (IR(iterplus1) - IR(itern)))
            WS10m_Interp(IterPasDeTemps) = (WS10m(itern) + (ratioII - itern) * (WS10m(iterplus1) - WS10m(itern)))
            WD10m_Interp(IterPasDeTemps) = (WD10m(itern) + (ratioII - itern) * (WD10m(iterplus1) - WD10m(itern)))
            SP_Interp(IterPasDeTemps) = (SP(itern) + (ratioII - itern) * (SP(iterplus1) - SP(itern)))
            ' Données relatives au capteur 1 interpolées sur le pas de temps de simulation
            GCapteur1_Interp(IterPasDeTemps) = (GCapteur1(itern) + (ratioII - itern) * (GCapteur1(iterplus1) - GCapteur1(itern)))
            GCapteur1Valo_Interp(IterPasDeTemps) = (GCapteur1Valo(itern) + (ratioII - itern) * (GCapteur1Valo(iterplus1) - GCapteur1Valo(itern)))
            ' Données relatives au capteur 2 interpolées sur le pas de temps de simulation si utilisé
            If Projet.Installation.NbChampCapteurs = 2 Then
                GCapteur2_Interp(IterPasDeTemps) = (GCapteur2(itern) + (ratioII - itern) * (GCapteur2(iterplus1) - GCapteur2(itern)))
                GCapteur2Valo_Interp(IterPasDeTemps) = (GCapteur2Valo(itern) + (ratioII - itern) * (GCapteur2Valo(iterplus1) - GCapteur2Valo(itern)))
            Else
                GCapteur2_Interp(IterPasDeTemps) = 0
                GCapteur2Valo_Interp(IterPasDeTemps) = 0
            End If
        Next IterPasDeTemps
    End Sub

#End Region

End Class
