' Simulates a pool's hourly temperature over an 8760-hour year and derives the heating needs of
' space heating and hot-water loops, writing the results into shared hourly and monthly arrays.
' Hourly arrays are indexed 1 to 8760, with index 0 as the starting value. Months are delimited by
' the cumulative hour bounds in Tab_FinMois. Calcul_BesoinsChauffage picks one routine from the
' system variant and Chauffage_OptionCalcul. The "Charge" routines only total loop data that is
' already filled in, while the MTA "Besoins" routine fits building parameters, rebuilds the hourly
' needs and then the loop flows and temperatures.
Option Strict On
Option Explicit On

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Gestion Projet"


#End Region


#Region "Variables Calcul Besoins"


    'Variables Piscine

    'Variables Chauffage



#End Region

    ''' <summary>
    ''' Each hour's balance starts from the previous hour's pool temperature, Piscine_TPiscine(Heure
    ''' - 1), so hours must be processed in ascending order from a seeded hour 0. The hourly loop
    ''' results go to BouclePiscine_* and Piscine_TPiscine, and the monthly energy totals go to two
    ''' tab-separated files.
    ''' </summary>
    Private Sub Calcul_BesoinsPiscine_CalculSimplifie()

        'Fonds, parois et couverture adiabatiques.

        Dim n As Integer
        Dim TInt As Double
        ' Coef1 weights the pool-side term of the radiative exchange, while PtMH2O, computed each
        ' hour, weights the air-side term.
        Dim Coef1 As Double = 0.95
        Dim Rendt As Double
        Dim PtV As Double
        Dim PpTEA As Double
        Dim PpTSA As Double
        Dim Gsuf As Double
        Dim LambdaE As Double
        Dim ExtTe As Double
        Dim ExTs As Double
        Dim ExTsPpTs As Double
        Dim ExtCouv As Double
        Dim PtConv As Double
        Dim pptrans As Double
        Dim PtRad As Double
        Dim mVent As Double
        Dim Renouv As Double
        Dim PtRen As Double
        Dim PtU As Double
        Dim PtH2O As Double
        Dim PmH2O As Double
        Dim FlBad As Double
        Dim NbBaig As Double
        Dim Etanchro As Integer
        Dim PtMH2O As Double
        Dim PtMasse As Double
        Dim PhCh As Double
        Dim mPiscine As Double
        Dim H0 As Double

        ' The bound 12 gives indices 0 to 12, and only 1 to 12 are used as months.
        Dim RayoTOTm(12) As Double
        Dim EvapTOTm(12) As Double
        Dim ConvTOTm(12) As Double
        Dim RenouvTOTm(12) As Double
        Dim ApportsSolairesTOTm(12) As Double
        Dim BilanMasseThermiqueTOTm(12) As Double
        Dim BilanEchangeTOTm(12) As Double
        Dim BilanTotalTOTm(12) As Double
        Dim ChauffagePiscineTOTm(12) As Double

        ' Seeds hour 0 with January's target temperature so that hour 1 has a previous temperature
        ' to start from.
        Piscine_TPiscine(0) = FichierBesoinsPiscine.Piscine_TPiscine(1)

        Dim QEchangeurPiscineEnW_MAX As Double
        Dim QChauffage_MAX As Double


        ' The heating cap is water volume × 1000 × CpWat × 20 / 24. For example, a 50 m² pool 1.5
        ' m deep gives 75 × 1000 × CpWat × 20 / 24 = 62 500 × CpWat.
        QEchangeurPiscineEnW_MAX = 20
        QChauffage_MAX = Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur * CpWat * 1000 * QEchangeurPiscineEnW_MAX / 24

        For n = 1 To 12

            RayoTOTm(n) = 0
            EvapTOTm(n) = 0
            ConvTOTm(n) = 0
            RenouvTOTm(n) = 0
            ApportsSolairesTOTm(n) = 0
            BilanMasseThermiqueTOTm(n) = 0
            BilanEchangeTOTm(n) = 0
            BilanTotalTOTm(n) = 0
            ChauffagePiscineTOTm(n) = 0

        Next n

        Dim PC As String
        Dim ligne As String

        For n = 1 To 12

            ' Month n covers hours Tab_FinMois(n - 1) + 1 through Tab_FinMois(n), so Tab_FinMois
            ' must hold cumulative end hours with 0 at index 0.
            For Heure = CInt(Tab_FinMois(n - 1) + 1) To CInt(Tab_FinMois(n))

                ' Situation 0 uses the hourly outdoor air temperature, and any other value uses
                ' the monthly indoor temperature from the needs file.
                If Projet.Installation.Piscine_Situation = 0 Then
                    TInt = T2m(Heure)
                Else
                    TInt = FichierBesoinsPiscine.Piscine_TempInt(n)
                End If

                ' PtV sets the outdoor exposure level. Indoor pools get 0.1, and if no exposure
                ' value matches, PtV keeps its previous value.
                If Projet.Installation.Piscine_Situation = 0 Then

                    If Projet.Installation.Piscine_Exposition = enumSituationPiscineExposition.Ombragee Then PtV = 0.5
                    If Projet.Installation.Piscine_Exposition = enumSituationPiscineExposition.Abritee Then PtV = 2
                    If Projet.Installation.Piscine_Exposition = enumSituationPiscineExposition.Exposee Then PtV = 4

                Else

                    PtV = 0.1

                End If

                ' Rendt only affects H0, which applies when the pool is open and uncovered.
                If Projet.Installation.Piscine_Type = enumTypePiscine.Hors_Terre_Bache Then Rendt = 0.5
                If Projet.Installation.Piscine_Type = enumTypePiscine.Hors_Terre_Dur Then Rendt = 0.8
                If Projet.Installation.Piscine_Type = enumTypePiscine.Semi_Enterree Then Rendt = 1
                If Projet.Installation.Piscine_Type = enumTypePiscine.Enterree Then Rendt = 1.5

                'Détermination de la plage de fonctionnement
                Dim nbJr As Integer
                Dim nbH As Integer

                ' Etanchro = 1 selects the covered balance. It drops to 0 when the pool is open
                ' and the hour of day lies inside the uncovering window, or whenever the pool is
                ' closed. For example, Heure 30 gives nbH 6, so with a 8 to 20 window the pool
                ' stays covered.
                Etanchro = 1

                nbJr = Math.DivRem(Heure, 24, nbH)

                If FichierBesoinsPiscine.Piscine_Ouverte(n) = 1 Then

                    nbJr = Math.DivRem(Heure, 24, nbH)

                    If nbH >= FichierBesoinsPiscine.Piscine_Couv_Decouv(n) And nbH <= FichierBesoinsPiscine.Piscine_Couv_Couv(n) Then
                        Etanchro = 0
                    End If

                Else

                    Etanchro = 0

                End If

                ' PmH2O depends on humidity and air temperature through a logarithm. PtMH2O is a
                ' linear function of it and scales the air-side radiative term.
                PmH2O = 16.1 * Math.Log(RH(Heure) * 6.31 * Math.Exp(TInt / 15.5)) - 104.5
                PtMH2O = 0.004 * PmH2O + 0.8
                ' The radiative flux compares the fourth powers of the previous pool temperature
                ' and the air temperature, both converted to kelvin.
                PtRad = Sigma * (Coef1 * (Piscine_TPiscine(Heure - 1) + 273.15) ^ 4 - PtMH2O * (TInt + 273.15) ^ 4)
                ' The same exponential form is used twice: PpTSA at the pool temperature, and
                ' PpTEA at the air temperature scaled by RH / 100.
                PpTSA = 631 * Math.Exp((Piscine_TPiscine(Heure - 1) / 15.5))
                PpTEA = RH(Heure) / 100 * 631 * Math.Exp((TInt / 15.5))
                ' ExtTe and ExtCouv use one expression, evaluated at the pool temperature and at
                ' the air temperature. The convection term only acts when ExtCouv exceeds ExtTe,
                ' because Math.Max keeps the cube root's base at zero or above.
                ExtTe = (353.18294999999995 / (273.15 + Piscine_TPiscine(Heure - 1))) * (SP(Heure) - 0.378 * PpTSA) / 101080
                ExtCouv = (353.18294999999995 / (273.15 + TInt)) * (SP(Heure) - 0.378 * PpTEA) / 101080
                ' Both ratios have the form 0.622 × p / (SP - p). Their difference gives PtConv
                ' its sign.
                ExTs = 0.622 * PpTSA / (SP(Heure) - PpTSA)
                ExTsPpTs = 0.622 * PpTEA / (SP(Heure) - PpTEA)
                PtConv = 35 * ExtTe * Math.Max(0, ExtCouv - ExtTe) ^ (1 / 3) * (ExTs - ExTsPpTs)
                ' mVent scales pptrans by (PtV / 0.15)^0.7. PtV 4 multiplies it by about 10, and
                ' PtV 0.5 by about 2.3.
                pptrans = 0.00005 * (PpTSA - PpTEA)
                mVent = pptrans * (PtV / 0.15) ^ 0.7

                ' Outdoor pools take the largest of three mass-rate estimates and indoor pools the
                ' largest of two. Other Situation values leave mPiscine at its previous hour's
                ' value.
                If Projet.Installation.Piscine_Situation = 0 Then
                    mPiscine = Math.Max(Math.Max(PtConv, pptrans), mVent)
                End If

                If Projet.Installation.Piscine_Situation = 1 Then
                    mPiscine = Math.Max(PtConv, pptrans)

                End If

                ' H0 is 1 except for open, uncovered hours. For example, an in-ground pool (Rendt
                ' 1.5) with no ExtCouv excess gets 1.9 + 1.77 = 3.67.
                H0 = 1

                If FichierBesoinsPiscine.Piscine_Ouverte(n) = 1 And Etanchro = 0 Then
                    H0 = 1.9 - Math.Max(0, ExtCouv - ExtTe) + 1.18 * Rendt
                End If

                ' LambdaE falls linearly with pool temperature. At 28 it is 2501 - 74.2 = 2426.8.
                LambdaE = 2501 - 2.65 * Piscine_TPiscine(Heure - 1)

                '************************************************************
                'Détermination des diffirent type de puissance chauffage
                '************************************************************
                PtH2O = 0.2777777777777778 * H0 * mPiscine * LambdaE
                ' The evaporation flux above is H0 × mPiscine × LambdaE / 3.6. PtU rises with PtV:
                ' 20.9 per degree of pool-to-air difference for PtV 4, and 6.08 for an indoor
                ' pool.
                PtU = (5.7 + 3.8 * PtV) * (Piscine_TPiscine(Heure - 1) - TInt)

                'renouvelement d'eau
                Gsuf = 0.9 * G(Heure)

                ' Indoor pools keep 20% of the already reduced solar gain, which is 18% of
                ' G(Heure).
                If Projet.Installation.Piscine_Situation = 1 Then
                    Gsuf = 0.2 * Gsuf
                End If

                If FichierBesoinsPiscine.Piscine_Ouverte(n) = 1 Then
                    ' The daily renewal percentage becomes an hourly water mass per m². For
                    ' example, 5% with a depth of 1.5 m gives 0.05 / 24 × 1500 = 3.125. It is
                    ' warmed from the cold-water temperature TEF_Horaire to the pool temperature.
                    Renouv = FichierBesoinsPiscine.Piscine_Renouv(n) / 100 / 24 * Projet.Installation.Piscine_Profondeur * 1000
                    PtRen = Renouv * CpWat * (Piscine_TPiscine(Heure - 1) - TEF_Horaire(Heure))
                Else
                    PtRen = 0
                End If

                If FichierBesoinsPiscine.Piscine_Ouverte(n) = 1 Then
                    ' PtMasse is the power needed to bring the whole pool from its previous
                    ' temperature to the month's target within one hour. Closed months request
                    ' nothing.
                    PtMasse = (FichierBesoinsPiscine.Piscine_TPiscine(n) - Piscine_TPiscine(Heure - 1)) * Projet.Installation.Piscine_Profondeur * 1000 * CpWat * Projet.Installation.Piscine_Surface
                Else
                    PtMasse = 0
                End If

                ' Uncovered hours sum the per-m² losses minus solar gain. Covered hours put the
                ' cover resistance in series with the radiative and convective coefficient and
                ' keep only 20% of evaporation.
                If Etanchro = 0 Then
                    FlBad = (PtRad + PtH2O + PtU - Gsuf + PtRen)
                    FlBad = FlBad * Projet.Installation.Piscine_Surface
                Else
                    Dim Kt As Double

                    ' Kt is the combined radiative and convective flux per degree. For example, a
                    ' flux of 150 over 5 degrees gives Kt 30. With ResistCouv 0.1, K becomes 1 /
                    ' (1/30 + 0.1) = 7.5. A zero temperature difference or a negative Kt falls
                    ' back to 0.01, which keeps 1 / Kt finite.
                    If (Math.Abs(Piscine_TPiscine(Heure - 1) - TInt) > 0) Then
                        Kt = (PtU + PtRad) / (Piscine_TPiscine(Heure - 1) - TInt)
                    Else
                        Kt = 0.01
                    End If

                    If Kt < 0 Then Kt = 0.01

                    Dim K As Double

                    K = 1 / (1 / Kt + Projet.Installation.Piscine_ResistCouv)
                    FlBad = (0.2 * PtH2O + K * (Piscine_TPiscine(Heure - 1) - TInt) - Gsuf + PtRen)
                    FlBad = FlBad * Projet.Installation.Piscine_Surface

                End If


                ' Closed months get no heating. Both loop temperatures are set to 15 and the pool
                ' cools or warms only by FlBad spread over its water mass and CpWat.
                If FichierBesoinsPiscine.Piscine_Ouverte(n) = 0 Then

                    PhCh = 0
                    NbBaig = 0
                    BouclePiscine_Debit(Heure) = 0
                    BouclePiscine_TDep(Heure) = 15
                    BouclePiscine_TRet(Heure) = 15
                    Piscine_TPiscine(Heure) = CSng(Piscine_TPiscine(Heure - 1) - FlBad / (Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur * 1000 * CpWat))

                Else

                    ' NbBaig is the total demand, meaning the losses plus the power needed to
                    ' reach the target temperature.
                    NbBaig = FlBad + PtMasse

                    ' When demand exceeds the cap, heating is limited to QChauffage_MAX and the
                    ' pool falls short of its target. Loop flow is surface × depth / 1.5 up to 1.5
                    ' m deep, else / 4. For example, 50 m² gives 40 at 1.2 m and 25 at 2 m.
                    If NbBaig > QChauffage_MAX Then

                        PhCh = QChauffage_MAX

                        If Projet.Installation.Piscine_Profondeur <= 1.5 Then
                            BouclePiscine_Debit(Heure) = CSng(Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur / 1.5)
                        Else
                            BouclePiscine_Debit(Heure) = CSng(Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur / 4)
                        End If

                        Piscine_TPiscine(Heure) = CSng(Piscine_TPiscine(Heure - 1) + (PhCh - FlBad) / (Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur * 1000 * CpWat))
                        BouclePiscine_TRet(Heure) = Piscine_TPiscine(Heure)
                        BouclePiscine_TDep(Heure) = CSng(BouclePiscine_TRet(Heure) + PhCh / (BouclePiscine_Debit(Heure) * 1000 * CpWat))

                    Else

                        ' With uncapped positive demand, PhCh - FlBad equals PtMasse, so the new
                        ' pool temperature lands exactly on the month's target. The departure
                        ' temperature is then the return plus PhCh / (flow × 1000 × CpWat).
                        If NbBaig > 0 Then
                            PhCh = NbBaig

                            If Projet.Installation.Piscine_Profondeur <= 1.5 Then
                                BouclePiscine_Debit(Heure) = CSng(Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur / 1.5)
                            Else
                                BouclePiscine_Debit(Heure) = CSng(Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur / 4)
                            End If

                            Piscine_TPiscine(Heure) = CSng(Piscine_TPiscine(Heure - 1) + (PhCh - FlBad) / (Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur * 1000 * CpWat))
                            BouclePiscine_TRet(Heure) = Piscine_TPiscine(Heure)
                            BouclePiscine_TDep(Heure) = CSng(BouclePiscine_TRet(Heure) + PhCh / (BouclePiscine_Debit(Heure) * 1000 * CpWat))

                        Else

                            ' With no demand the pool drifts freely, no water flows, and departure
                            ' equals return.
                            PhCh = 0
                            BouclePiscine_Debit(Heure) = 0
                            Piscine_TPiscine(Heure) = CSng(Piscine_TPiscine(Heure - 1) + (PhCh - FlBad) / (Projet.Installation.Piscine_Surface * Projet.Installation.Piscine_Profondeur * 1000 * CpWat))
                            BouclePiscine_TRet(Heure) = Piscine_TPiscine(Heure)
                            BouclePiscine_TDep(Heure) = BouclePiscine_TRet(Heure)

                        End If

                    End If

                End If

                ' PtMasse is recomputed from the temperature change actually reached, so the
                ' monthly thermal-mass total reflects the realised change, not the requested one.
                PtMasse = (Piscine_TPiscine(Heure) - Piscine_TPiscine(Heure - 1)) * Projet.Installation.Piscine_Profondeur * 1000 * CpWat * Projet.Installation.Piscine_Surface

                'Calcul besoinds par heure pour vérification
                RayoTOTm(n) = RayoTOTm(n) + PtRad * Projet.Installation.Piscine_Surface / 1000
                ' Per-m² fluxes are multiplied by the surface, while FlBad, PtMasse, NbBaig and
                ' PhCh already cover the whole pool and are only divided by 1000. Summing hours
                ' gives monthly energy.
                EvapTOTm(n) = EvapTOTm(n) + PtH2O * Projet.Installation.Piscine_Surface / 1000
                ConvTOTm(n) = ConvTOTm(n) + PtU * Projet.Installation.Piscine_Surface / 1000
                RenouvTOTm(n) = RenouvTOTm(n) + PtRen * Projet.Installation.Piscine_Surface / 1000
                ApportsSolairesTOTm(n) = ApportsSolairesTOTm(n) + Gsuf * Projet.Installation.Piscine_Surface / 1000
                BilanMasseThermiqueTOTm(n) = BilanMasseThermiqueTOTm(n) + PtMasse / 1000
                BilanEchangeTOTm(n) = BilanEchangeTOTm(n) + FlBad / 1000
                BilanTotalTOTm(n) = BilanTotalTOTm(n) + NbBaig / 1000
                ChauffagePiscineTOTm(n) = ChauffagePiscineTOTm(n) + PhCh / 1000

            Next

        Next n

        ' Writes to a Tempo subfolder of the current working directory, replacing any earlier
        ' file. StreamWriter throws if that folder does not exist.
        PC = IO.Directory.GetCurrentDirectory & "\Tempo\PiscineCharge.txt"

        Using sw As New IO.StreamWriter(PC, False)

            'Sauvegarde des valeurs horaires dans le fichier Bassin piscine
            ligne = "Heure" & vbTab
            ligne = ligne & "BouclePiscine_Debit" & vbTab
            ligne = ligne & "PiscineTdep" & vbTab
            ligne = ligne & "PiscineTret" & vbTab
            ligne = ligne & "PiscineTpiscine" & vbTab

            sw.WriteLine(ligne)

            ' Values are cut to two decimals with Math.Floor. For example, 12.349 becomes 12.34
            ' and -1.234 becomes -1.24. Every line ends with a tab.
            For Heure = 1 To 8760

                ligne = CStr(Heure) & vbTab
                ligne = ligne & Math.Floor(BouclePiscine_Debit(Heure) * 100) / 100 & vbTab
                ligne = ligne & Math.Floor(BouclePiscine_TDep(Heure) * 100) / 100 & vbTab
                ligne = ligne & Math.Floor(BouclePiscine_TRet(Heure) * 100) / 100 & vbTab
                ligne = ligne & Math.Floor(Piscine_TPiscine(Heure) * 100) / 100 & vbTab

                sw.WriteLine(ligne)

            Next

        End Using

        ' Monthly totals are floored to whole numbers before writing.
        PC = IO.Directory.GetCurrentDirectory & "\Tempo\PiscineBilanMensuel.txt"

        Using sw As New IO.StreamWriter(PC, False)

            ligne = "Mois" & vbTab
            ligne = ligne & "Rayonnement" & vbTab
            ligne = ligne & "Evaporation" & vbTab
            ligne = ligne & "Convection" & vbTab
            ligne = ligne & "Renouvellement" & vbTab
            ligne = ligne & "ApportsSolaires" & vbTab
            ligne = ligne & "BilanMasseThermique" & vbTab
            ligne = ligne & "BilanEchange" & vbTab
            ligne = ligne & "BilanTotal" & vbTab
            ligne = ligne & "Chauffage" & vbTab

            sw.WriteLine(ligne)

            For n = 1 To 12

                ligne = CStr(n) & vbTab
                ligne = ligne & Math.Floor(RayoTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(EvapTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(ConvTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(RenouvTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(ApportsSolairesTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(BilanMasseThermiqueTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(BilanEchangeTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(BilanTotalTOTm(n)) & vbTab
                ligne = ligne & Math.Floor(ChauffagePiscineTOTm(n)) & vbTab

                sw.WriteLine(ligne)

            Next

        End Using


    End Sub


#Region "Besoins de chauffage"

    ''' <summary>
    ''' The two MTA variants and the CESI variant each pick the "Charge" routine when
    ''' Chauffage_OptionCalcul is 0, and otherwise the "Besoins" routine. Any other variant leaves
    ''' all heating arrays untouched.
    ''' </summary>
    Private Sub Calcul_BesoinsChauffage()

        If Projet.Installation.VarianteSysteme = enumVarianteSysteme.Thermodynamique_MTA_ECS Or Projet.Installation.VarianteSysteme = enumVarianteSysteme.Thermodynamique_MTA_ECS_Rafraichissement Then

            If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                Calcul_BesoinsChauffage_AvecMTA_Charge()
            Else
                Calcul_BesoinsChauffage_AvecMTA_Besoins()
            End If

        End If

        If Projet.Installation.VarianteSysteme = enumVarianteSysteme.CESI_SolairePhotovoltaique_SansMTA_ECS Then

            If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                Calcul_BesoinsChauffage_SansMTA_Charge()
            Else
                Calcul_BesoinsChauffage_SansMTA_Besoins()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Reads BoucleMTA_Debit, TDep and TRet as already filled in. Each hour adds flow × CpWat ×
    ''' (departure - return) / 1000 to its month, and the largest hourly flow becomes
    ''' DebitChauffage_Max.
    ''' </summary>
    Private Sub Calcul_BesoinsChauffage_AvecMTA_Charge()

        '******************************************
        'Calcul La charge de chauffage et les besoins mensuels
        '******************************************
        Dim m As Integer
        Dim BesoinsChauffage As Single
        Dim QChauffage_DEBIT_MAX As Single = 0

        For m = 1 To 12
            BoucleMTA_m(m) = 0
            For Heure = CInt(Tab_FinMois(m - 1) + 1) To CInt(Tab_FinMois(m))
                BesoinsChauffage = BoucleMTA_Debit(Heure) * CpWat * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) / 1000
                BoucleMTA_m(m) = BoucleMTA_m(m) + BesoinsChauffage
                QChauffage_DEBIT_MAX = Math.Max(QChauffage_DEBIT_MAX, BoucleMTA_Debit(Heure))
            Next
        Next

        InstallationCalcul.DebitChauffage_Max = QChauffage_DEBIT_MAX

    End Sub

    ''' <summary>
    ''' Fits a building model to the monthly needs file, rebuilds hourly needs scaled back to the
    ''' monthly totals, derives emitter and MTA flows and temperatures, and then adds circulation
    ''' losses on the loop.
    ''' </summary>
    Private Sub Calcul_BesoinsChauffage_AvecMTA_Besoins()

        '******************************************
        'Calcul les besoins de chauffage
        '******************************************

        '******************************************
        ' Identification des paramètres du bâtiment
        '******************************************
        Dim maxBCH_m As Single = 0
        ' Only months above 20% of the peak month feed the fit. For example, with a 2000 peak,
        ' only months above 400 are kept.
        Dim nbMoisVald As Integer = 0
        Dim m As Integer

        For m = 1 To 12
            If FichierBesoinsChauffage.BCH_m(m) > maxBCH_m Then
                maxBCH_m = FichierBesoinsChauffage.BCH_m(m)
            End If
        Next
        For m = 1 To 12
            If FichierBesoinsChauffage.BCH_m(m) > 0.2 * maxBCH_m Then
                nbMoisVald = nbMoisVald + 1
            End If
        Next

        ' The arrays are sized to the kept-month count, and the counter is reset below so it fills
        ' indices 0 to count - 1.
        Dim ConsoRed(nbMoisVald - 1) As Double
        Dim ConsoGV(nbMoisVald - 1) As Double
        Dim ConsoBCH(nbMoisVald - 1) As Double

        nbMoisVald = 0
        For m = 1 To 12
            If FichierBesoinsChauffage.BCH_m(m) > 0.2 * maxBCH_m Then
                ' Monthly values are turned into hourly averages. For example, a 31-day month
                ' divides by 744.
                ConsoRed(nbMoisVald) = DegresHeures_m(m) / Tab_LongMois(m) / 24
                ConsoGV(nbMoisVald) = GVertical_m(m) / Tab_LongMois(m) / 24
                ConsoBCH(nbMoisVald) = FichierBesoinsChauffage.BCH_m(m) / Tab_LongMois(m) / 24
                nbMoisVald = nbMoisVald + 1
            End If

        Next


        'Identification des paramètres du bâtiment par moindres carrés
        Dim Params(2) As Double
        ' These are starting guesses. GaussNewton refines Params, and the fitted values are read
        ' back from it right after the call.
        Params(0) = 1 'UA
        Params(1) = 2 'Asol
        Params(2) = 1 'Aint
        Dim IterMax As Integer = 100
        Dim Tol As Double = 0.000001

        Utilitaires.GaussNewton(ConsoRed, ConsoGV, ConsoBCH, Params, IterMax, Tol, nbMoisVald)

        Batiment_UA = Params(0)
        Batiment_Asol = Params(1)
        Batiment_Aint = Params(2)


        ' A negative solar coefficient switches to a fit on degree-hours alone with no solar term.
        ' The constant's sign is flipped because the hourly model subtracts Batiment_Aint.
        If Batiment_Asol < 0 Then
            Utilitaires.RegressionLineaire(ConsoRed, ConsoBCH, Batiment_UA, Batiment_Aint, nbMoisVald)
            Batiment_Asol = 0
            Batiment_Aint = -Batiment_Aint
        End If

        '******************************************
        'Calcul horaire des besoins de chauffage
        '******************************************

        Dim QEchangeurEmetteurEnW_MAX As Double
        Dim QChauffage_DEBIT_MAX As Single
        Dim Report As Double
        Dim TempDouble As Double

        Dim RapportRatio As Single
        Dim TEmetteur As Single
        Dim DTEmetteur As Single

        ' The coefficient is the heated surface × 165000 / 3600000. For example, 100 m² gives
        ' 4.583. It weights the previous indoor temperature when the temperature floats.
        QEchangeurEmetteurEnW_MAX = FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000
        For m = 1 To 12
            BesoinsChauffageReconstruit_m(m) = 0
        Next

        m = 1
        ' Seeds hour 0 with January's setpoint for the first comparison with the previous
        ' temperature.
        Chauffage_TInt(0) = FichierBesoinsChauffage.TIntCons_m(1)

        For Heure = 1 To 8760

            ' m moves forward one month once Heure passes that month's last hour. One step per
            ' hour is enough because every month spans many hours.
            If Heure > Tab_FinMois(m) Then m = m + 1

            Chauffage_TInt(Heure) = FichierBesoinsChauffage.TIntCons_m(m)   'On part sur une consigne de température intérieure fixe

            ' Demand is UA × (setpoint - outdoor) minus the solar and constant gains. When it is
            ' positive and the previous temperature is not above the setpoint, the full demand
            ' applies. When it is exactly 0, no branch runs and both arrays keep their earlier
            ' values for that hour.
            TempDouble = Batiment_UA * (Chauffage_TInt(Heure) - T2m(Heure)) - Batiment_Asol * GVertical(Heure) / 1000 - Batiment_Aint

            'Applique le système de chauffage
            If TempDouble > 0 And Chauffage_TInt(Heure - 1) <= FichierBesoinsChauffage.TIntCons_m(m) Then
                Chauffage_Besoins(Heure) = CSng(TempDouble)
            End If

            ' A previous temperature above the setpoint stores heat. Report = coefficient ×
            ' excess; for example, 4.583 × (21 - 20) = 4.583 is taken off the demand.
            If TempDouble > 0 And Chauffage_TInt(Heure - 1) > FichierBesoinsChauffage.TIntCons_m(m) Then

                ' When the stored heat covers the demand, the temperature floats at (UA × T +
                ' solar + Aint + C × Tprev) / (UA + C). For example, UA 0.3, T 5, Aint 1, C 4.583
                ' and Tprev 21 give 98.74 / 4.883 ≈ 20.22.
                Report = QEchangeurEmetteurEnW_MAX * (Chauffage_TInt(Heure - 1) - FichierBesoinsChauffage.TIntCons_m(m))

                If Report > TempDouble Then
                    Chauffage_Besoins(Heure) = 0
                    Chauffage_TInt(Heure) = CSng(Batiment_UA * T2m(Heure) + Batiment_Asol * GVertical(Heure) / 1000 + Batiment_Aint + QEchangeurEmetteurEnW_MAX * Chauffage_TInt(Heure - 1))
                    Chauffage_TInt(Heure) = CSng(Chauffage_TInt(Heure) / (Batiment_UA + QEchangeurEmetteurEnW_MAX))
                Else
                    Chauffage_Besoins(Heure) = CSng(TempDouble - Report)
                    Chauffage_TInt(Heure) = FichierBesoinsChauffage.TIntCons_m(m)           'On part sur une consigne de température intérieure fixe
                End If

            End If


            ' Negative demand means no heating, and the same floating formula applies with the
            ' coefficient recomputed from the heated surface.
            If TempDouble < 0 Then
                Chauffage_Besoins(Heure) = 0
                Chauffage_TInt(Heure) = CSng(Batiment_UA * T2m(Heure) + Batiment_Asol * GVertical(Heure) / 1000 + Batiment_Aint + FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000 * Chauffage_TInt(Heure - 1))
                Chauffage_TInt(Heure) = CSng(Chauffage_TInt(Heure) / (Batiment_UA + FichierBesoinsChauffage.Chauffage_SurfaceChauffee * 165000 / 3600000))
            End If

            BesoinsChauffageReconstruit_m(m) += Chauffage_Besoins(Heure)

        Next Heure

        ' Each hour is scaled so a month's hourly sum matches the file's BCH_m. For example, a
        ' rebuilt total of 1800 against 2000 multiplies every hour by 1.111. Months rebuilt at
        ' zero stay unchanged.
        m = 1
        For Heure = 1 To 8760
            If Heure > Tab_FinMois(m) Then m = m + 1
            If BesoinsChauffageReconstruit_m(m) > 0 Then
                Chauffage_Besoins(Heure) = Chauffage_Besoins(Heure) * FichierBesoinsChauffage.BCH_m(m) / BesoinsChauffageReconstruit_m(m)
            End If
        Next

        ' Saves the fitted and rescaled results before the loop quantities are derived from them.
        Sauvegarde_Resultat_Identification_Batiment()

        '******************************************
        'Calcul du débit de boucle de chauffage
        '******************************************

        m = 1
        For Heure = 1 To 8760

            If Heure > Tab_FinMois(m) Then m = m + 1

            'Idéalement cette information devrait être prise dans le fichier de besoins.
            'Raisonable pour le moment
            If FichierBesoinsChauffage.Type_Emetteur = enumTypeEmetteur.Basse_T Then
                RapportRatio = 1.4F
            Else
                RapportRatio = 1.1F
            End If

            ' The emitter law needs both a positive need and an outdoor temperature below the
            ' setpoint. Otherwise there is no flow and both temperatures stay at the setpoint.
            If Chauffage_Besoins(Heure) > 0 And FichierBesoinsChauffage.TIntCons_m(m) - T2m(Heure) > 0 Then

                ' With load ratio r = (setpoint - T) / (setpoint - TextBase), TEmetteur = setpoint
                ' + DTNom × r^(1/ratio). DTEmetteur then reduces to the file's DTEmetteur × r,
                ' because the exponents cancel. For example, 20, 5, -10, DTNom 30 and a ratio of
                ' 1.1 give r 0.5, TEmetteur ≈ 36.0, and DTEmetteur 5 for a file value of 10.
                ' Departure and return sit half of DTEmetteur above and below TEmetteur.
                TEmetteur = CSng(FichierBesoinsChauffage.TIntCons_m(m) + FichierBesoinsChauffage.DTNom * ((FichierBesoinsChauffage.TIntCons_m(m) - T2m(Heure)) / (FichierBesoinsChauffage.TIntCons_m(m) - FichierBesoinsChauffage.TextBase)) ^ (1 / RapportRatio))
                DTEmetteur = CSng(FichierBesoinsChauffage.DTEmetteur * ((TEmetteur - FichierBesoinsChauffage.TIntCons_m(m)) / FichierBesoinsChauffage.DTNom) ^ RapportRatio)

                'Calcul de la température de l'eau au départ de l'émetteur de chauffage

                'Calcul de la température de l'eau au retour de l'émetteur de chauffage

                Chauffage_TDep(Heure) = TEmetteur + DTEmetteur / 2
                Chauffage_TRet(Heure) = TEmetteur - DTEmetteur / 2

                'Calcul du débit dans l'émetteur avec les besoins en chaleur
                Chauffage_Debit(Heure) = Chauffage_Besoins(Heure) / CpWat / DTEmetteur
            Else
                Chauffage_TDep(Heure) = FichierBesoinsChauffage.TIntCons_m(m)
                Chauffage_TRet(Heure) = FichierBesoinsChauffage.TIntCons_m(m)
                Chauffage_Debit(Heure) = 0
            End If

        Next

        'Calcul de la puissance de chauffage

        m = 1
        Dim Message As Integer = 0
        For m = 1 To 12
            ' The 50 cap is written back into FichierBesoinsECS.TECS_m, so later readers see the
            ' capped values. The warning shows once however many months were capped.
            If FichierBesoinsECS.TECS_m(m) > 50 Then
                FichierBesoinsECS.TECS_m(m) = 50
                Message = 1

            End If
        Next

        If Message = 1 Then MessageBox.Show("Avec les MTA, la température d'ECS doit être inférieure à 50°C. Le calcul est fait avec une température d'ECS de 50°C.", "Fichier Besoins ECS")


        m = 1
        For Heure = 1 To 8760

            If Heure > Tab_FinMois(m) Then m = m + 1

            ' The MTA departure is never below 55, even when the emitter needs less.
            MTA_TDep(Heure) = Math.Max(55, Chauffage_TDep(Heure))

            Dim PtChauffage As Single
            Dim PtECS As Single
            Dim Total As Single

            ' The heating flow uses the gap between the raised MTA departure and the emitter
            ' return. The hot-water flow scales the drawn volume by (TECS - TEF) / (50 - TEF); for
            ' example, 45 and 10 give 35 / 40 = 0.875.
            PtChauffage = Chauffage_Besoins(Heure) / CpWat / (MTA_TDep(Heure) - Chauffage_TRet(Heure))
            PtECS = VECS_Horaire_PointPuisage(Heure) / 1000 * (FichierBesoinsECS.TECS_m(m) - TEF_m(m)) / (50 - TEF_m(m))

            MTA_Debit(Heure) = PtChauffage + PtECS

            Total = Chauffage_Besoins(Heure) + VECS_Horaire_PointPuisage(Heure) / 1000 * CpWat * (FichierBesoinsECS.TECS_m(m) - TEF_m(m))
            ' The return comes from the energy balance. With zero combined flow, this division has
            ' no finite result, and the minimum-flow pass below recomputes it.
            MTA_TRet(Heure) = MTA_TDep(Heure) - Total / CpWat / MTA_Debit(Heure)

        Next

        Dim QChauffage_DEBIT_minimum As Single

        ' The maximum is taken before the minimum flow is applied, and the minimum is 15% of it.
        ' For example, a maximum of 2.0 gives a floor of 0.3.
        QChauffage_DEBIT_MAX = 0
        For Heure = 1 To 8760
            QChauffage_DEBIT_MAX = Math.Max(QChauffage_DEBIT_MAX, MTA_Debit(Heure))
        Next

        InstallationCalcul.DebitChauffage_Max = QChauffage_DEBIT_MAX

        QChauffage_DEBIT_minimum = CSng(0.15 * QChauffage_DEBIT_MAX)

        m = 1
        ' Recomputing the return with the floor flow gives low-load hours a smaller drop between
        ' departure and return.
        For Heure = 1 To 8760

            If Heure > Tab_FinMois(m) Then m = m + 1

            MTA_Debit(Heure) = System.Math.Max(QChauffage_DEBIT_minimum, MTA_Debit(Heure))

            Dim Total As Single
            Total = Chauffage_Besoins(Heure) + VECS_Horaire_PointPuisage(Heure) / 1000 * CpWat * (FichierBesoinsECS.TECS_m(m) - TEF_m(m))
            MTA_TRet(Heure) = MTA_TDep(Heure) - Total / CpWat / MTA_Debit(Heure)

        Next

        'Ajout des pertes de circulation
        Calcul_KL_Chauffage()

        Dim Temp30 As Single
        Dim Temp31 As Single

        ' With b = KL × length / 4 and a = flow × CpWat, the loop departure is the MTA departure +
        ' 2b(T - TEnvBoucle) / (a - b), and the return is the MTA return - 2b(T - TEnvBoucle) / (a
        ' + b). With KL = 0 both equal the MTA values.
        For Heure = 1 To 8760
            'Calcul du débit réel de la boucle de chauffage
            BoucleMTA_Debit(Heure) = MTA_Debit(Heure) * 1000
            ' BoucleMTA_Debit is MTA_Debit × 1000, so a is built from that scaled flow.
            Temp30 = (BoucleMTA_Debit(Heure) * CpWat + Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4) * MTA_TDep(Heure)
            Temp30 = Temp30 - Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 2 * Projet.Installation.TEnvBoucle
            Temp31 = BoucleMTA_Debit(Heure) * CpWat - Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4
            BoucleMTA_TDep(Heure) = Temp30 / Temp31

            'Calcul de la température de l'eau au retour du ballon en fonction du débit réel de la boucle
            Temp30 = (BoucleMTA_Debit(Heure) * CpWat - Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4) * MTA_TRet(Heure)
            Temp30 = Temp30 + Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 2 * Projet.Installation.TEnvBoucle
            Temp31 = BoucleMTA_Debit(Heure) * CpWat + Me.InstallationCalcul.Chauffage_Circuit_KL * Projet.Installation.Chauffage_Circuit_Long / 4
            BoucleMTA_TRet(Heure) = Temp30 / Temp31
        Next

        ' Sauvegarde des valeurs horaires
        Sauvegarde_Resultat_Charge_Chauffage(BoucleMTA_Debit, BoucleMTA_TDep, BoucleMTA_TRet, "Boucle MTA Chaufferie")

        '******************************************
        'Calcul La charge de chauffage et les besoins mensuels
        '******************************************
        Dim BesoinsChauffage As Single

        ' The monthly totals use the same formula as the charge-only MTA routine, but are applied
        ' to the loop values just computed.
        For m = 1 To 12
            BoucleMTA_m(m) = 0
            For Heure = CInt(Tab_FinMois(m - 1) + 1) To CInt(Tab_FinMois(m))
                BesoinsChauffage = BoucleMTA_Debit(Heure) * CpWat * (BoucleMTA_TDep(Heure) - BoucleMTA_TRet(Heure)) / 1000
                BoucleMTA_m(m) = BoucleMTA_m(m) + BesoinsChauffage
            Next
        Next

    End Sub

    ''' <summary>
    ''' Totals existing BoucleChauffage data per month and records the peak hourly flow, then sets
    ''' each day's buffer-tank setpoint from that day's departures.
    ''' </summary>
    Private Sub Calcul_BesoinsChauffage_SansMTA_Charge()

        '******************************************
        'Calcul Sans Identification du Bâtiment
        'Calcul La charge de chauffage et les besoins mensuels
        '******************************************
        Dim m As Integer
        Dim BesoinsChauffage As Single
        Dim QChauffage_DEBIT_MAX As Single = 0

        For m = 1 To 12
            BoucleChauffage_m(m) = 0
            For Heure = CInt(Tab_FinMois(m - 1) + 1) To CInt(Tab_FinMois(m))
                BesoinsChauffage = BoucleChauffage_Debit(Heure) * CpWat * (BoucleChauffage_TDep(Heure) - BoucleChauffage_TRet(Heure)) / 1000
                BoucleChauffage_m(m) = BoucleChauffage_m(m) + BesoinsChauffage
                QChauffage_DEBIT_MAX = Math.Max(QChauffage_DEBIT_MAX, BoucleChauffage_Debit(Heure))
            Next
        Next
        'Calcul QChauffage_DEBIT_MAX
        InstallationCalcul.DebitChauffage_Max = QChauffage_DEBIT_MAX

        'Calcul la température de l'eau du ballon en fonction du besoin de chauffage
        '*********************************************************************
        Dim HeureDeb, HF As Integer
        Dim TDepTotal As Single

        For j As Integer = 1 To 365


            ' Day j covers hours (j - 1) × 24 + 1 to j × 24. For example, day 1 covers hours 1 to
            ' 24, and the 365 days cover all 8760 hours.
            HeureDeb = (j - 1) * 24 + 1
            HF = j * 24

            ' The daily setpoint starts at 20 and rises to the highest departure among hours with
            ' flow. For example, departures 45 and 50 with flow and 60 without give 50, and a day
            ' with no flow stays at 20.
            TDepTotal = 20
            For Heure = HeureDeb To HF
                If BoucleChauffage_Debit(Heure) > 0 Then
                    TDepTotal = Math.Max(TDepTotal, BoucleChauffage_TDep(Heure))
                End If
            Next Heure

            TconsBallonTampon_4000(j) = TDepTotal

        Next

    End Sub

#End Region

End Class
