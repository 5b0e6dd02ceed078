Partial Public Class SoloPACNoyau
    Inherits Form

    '========================================================================================================================
    'Table des procédures et fonctions dans ce fichier :    Private Sub CalculClimat()  
    '                                                       Private Sub Calcul_GCapt_GValo(Heure As Integer, Capteur As SoloPAC.Capteur, Inclinaison As Single, Azimuth As Single, ByRef GCaptH() As Single, ByRef GCaptValo() As Single)
    '                                                       Private Sub Calcul_TEF()
    '                                                       Private Sub CalculBesoins()
    '                                                       Private Sub Calcul_BesoinsECS()
    '                                                       Private Sub Calcul_BesoinsBouclage()
    '                                                       Private Sub Calcul_BesoinsPiscine()

    '------------------------------------------------------------------------------------------------------------------------

    Private Sub CalculClimat()
        Dim T2mM As Single = 0 'Température moyenne mensuelle.
        Dim RHM As Single = 0 'Humidité relative moyenne mensuelle.
        Dim GHoriM As Single = 0 'Irradiance horizontale globale moyenne mensuelle.
        Dim GCapteur1M As Single = 0 'Irradiance moyenne sur capteur mensuelle.
        Dim GCapteur1CorrM As Single = 0 'Irradiance sur capteur corrigé de l'incidence moyenne mensuelle.
        Dim GCapteur2M As Single = 0
        Dim GCapteur2CorrM As Single = 0
        Dim SPM As Single = 0 'Pression atmosphérique moyenne mensuelle.
        Dim GVM As Single = 0 'Irradiance moyenne sur capteur vertical mensuelle.
        Dim DegresHeures As Single = 0 'Degrés-heures de manque (n'intervient pas dans les calculs du mpdèle DualSun ni du modèel Wagner.

        Dim WS10mM As Single = 0
        Dim TextDiurne_Num As Single = 0
        Dim Numerateur As Single = 0
        Dim Gd_m As Single = 0
        Dim GLOM As Single = 0

        Dim Mois As Integer
        Dim Heure As Integer
        Dim Nh As Single

        Mois = 1
        ' Runs over indices 0 to 8760 inclusive, so every hourly array needs 8761 entries. A month
        ' closes when Heure reaches Tab_FinMois(Mois); its sums are then stored and reset.
        For Heure = 0 To 8760
            T2mM += T2m(Heure)
            RHM += RH(Heure)
            GHoriM += G(Heure)
            SPM += SP(Heure)

            Calcul_GCapt_GValo(Heure, Capteur1, Projet.Installation.Capteur1_Inclinaison, Projet.Installation.Capteur1_Azimuth, GCapteur1, GCapteur1Valo)
            GCapteur1M += GCapteur1(Heure)
            GCapteur1CorrM += GCapteur1Valo(Heure)

            If Projet.Installation.NbChampCapteurs = 2 Then
                Calcul_GCapt_GValo(Heure, Capteur2, Projet.Installation.Capteur2_Inclinaison, Projet.Installation.Capteur2_Azimuth, GCapteur2, GCapteur2Valo)
                GCapteur2M += GCapteur2(Heure)
                GCapteur2CorrM += GCapteur2Valo(Heure)
            End If

            ' Same variant set for which CalculBesoins calls Calcul_BesoinsChauffage.
            If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Or Projet.Installation.VarianteSysteme = 4000 Then
                If Projet.Installation.Chauffage_OptionCalcul = 1 Then
                    ' Vertical plane at azimuth 0, using the incidence factors of Capteur1.
                    Calcul_GCapt_GValo(Heure, Capteur1, 90, 0, GVertical, GVerticalValo)
                    GVM += GVertical(Heure)
                    ' Degree-hours of deficit. A 20 °C set point with 5 °C outside adds 15; warmer
                    ' hours add 0.
                    Nh = Math.Max(0, FichierBesoinsChauffage.TIntCons_m(Mois) - T2m(Heure))
                    DegresHeures += Nh
                End If
            End If

            WS10mM += WS10m(Heure)
            If Heure = Tab_FinMois(Mois) Then
                Text_m(Mois) = T2mM / (Tab_LongMois(Mois) * 24)
                HR_m(Mois) = RHM / (Tab_LongMois(Mois) * 24)
                DegresHeures_m(Mois) = DegresHeures
                ' Hourly W/m² values summed over one-hour steps give Wh/m², and dividing by 1000
                ' gives kWh/m². For example, 720 hours averaging 200 W/m² give 144.
                GHori_m(Mois) = GHoriM / 1000 'En Wh/m².
                GLO_m(Mois) = GLOM / 1000
                If Gd_m > 0 Then
                    VVent_m(Mois) = Numerateur / Gd_m 'Vitesse du vent moyenne journalière pour le jour le plus ensoleillé.
                    TextDiurne_m(Mois) = TextDiurne_Num / Gd_m 'Température diurne extérieure moyenne journalière pendant le temps le plus ensoleillé.
                Else
                    VVent_m(Mois) = WS10mM / (Tab_LongMois(Mois) * 24) 'Vitesse du vent moyenne sur la période.
                    TextDiurne_m(Mois) = Text_m(Mois)
                End If
                Patm_m(Mois) = SPM / (Tab_LongMois(Mois) * 24)
                GCapteur1_m(Mois) = GCapteur1M / 1000
                ' A month with no collector irradiance gives 0/0, which for Single is NaN rather
                ' than an exception.
                CorrIncidenceCapteur1_m(Mois) = GCapteur1CorrM / GCapteur1M 'Coefficient moyen=irradiance sur capteur corrigé de incidence/irradiance sur capteur.

                If Projet.Installation.NbChampCapteurs = 2 Then
                    GCapteur2_m(Mois) = GCapteur2M / 1000
                    CorrIncidenceCapteur2_m(Mois) = GCapteur2CorrM / GCapteur2M
                Else
                    ' With a single field, irradiance 0 and factor 1 keep any product with the
                    ' second field neutral.
                    GCapteur2_m(Mois) = 0
                    CorrIncidenceCapteur2_m(Mois) = 1
                End If
                If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Or Projet.Installation.VarianteSysteme = 4000 Then GVertical_m(Mois) = GVM / 1000
                ' The resets come after every monthly value is stored; moving one above its use
                ' would store 0.
                T2mM = 0
                DegresHeures = 0
                RHM = 0
                GHoriM = 0
                GCapteur1M = 0
                GCapteur1CorrM = 0
                GCapteur2M = 0
                GCapteur2CorrM = 0
                GVM = 0
                GLOM = 0
                WS10mM = 0
                SPM = 0
                TextDiurne_Num = 0
                Numerateur = 0
                Gd_m = 0
                Mois = Mois + 1
            End If
        Next

        ' Needs all twelve Text_m, so it runs only after the loop.
        Calcul_TEF()

    End Sub

    ''' <summary>
    ''' Fills GCaptH(Heure) and GCaptValo(Heure) for one hour: plane irradiance in W/m², and the
    ''' same value after incidence-angle factors.
    ''' </summary>
    Private Sub Calcul_GCapt_GValo(ByVal Heure As Integer, ByVal Capteur As Capteur, ByVal Inclinaison As Single, ByVal Azimuth As Single, ByRef GCaptH() As Single, ByRef GCaptValo() As Single)
        'irradiance reçue par les capteurs (en W/m2).

        Dim JourMois As Integer
        Dim Decli As Double

        ' Counts days from the first hour of the series: hours 0–23 give 1 and hour 8760 gives
        ' 366.
        JourMois = Int(Heure / 24) + 1
        ' Declination in degrees. For example, day 172 gives sin(449.75°) ≈ 1, so about +23.45°.
        Decli = 23.45 * Math.Sin((360 * (284 + JourMois) / 365) * Math.PI / 180)

        Dim Decli_Radian As Double
        Decli_Radian = (Decli * Math.PI / 180)

        Dim JourAnnee_Radian As Double
        JourAnnee_Radian = 2 * Math.PI / 365 * (JourMois - 1)

        'Calcul de l'heure solaire.
        'Soit JourMois le jour du mois, soit une heure NH.
        Dim HeureSolaire As Double
        Dim TSM As Double
        ' Equation of time: the bracket times 229.2 is in minutes, and the /60 converts it to
        ' hours (within about ±0.27 h over the year).
        TSM = (229.2 * (0.000075 + 0.001868 * Math.Cos(JourAnnee_Radian) - 0.032077 * Math.Sin(JourAnnee_Radian) - 0.014615 * Math.Cos(2 * JourAnnee_Radian) - 0.04089 * Math.Sin(2 * JourAnnee_Radian))) / 60 'différence de temps entre le midi solaire et le midi local en heures.
        ' The -0.5 places the sun at the middle of the hour ending at index Heure.
        HeureSolaire = Heure - 0.5 + TSM + ((Longitude - FuseauHoraire * 15) / 15)

        'Angle horaire.
        Dim AngleHoraire As Double
        Dim AngleHoraire_Radian As Double
        ' The hour angle moves 15° per solar hour, starting from -180° at midnight. Solar hour 12
        ' gives 0° and solar hour 9 gives -45°.
        AngleHoraire = -180 + (HeureSolaire - 24 * (JourMois - 1)) * 180 / 12
        AngleHoraire_Radian = AngleHoraire * Math.PI / 180

        'Calcul de l'angle de hauteur du soleil.
        Dim Latitude_Radian As Double
        Dim AngleHauteur As Double 'Data correspondant à H.
        Latitude_Radian = Latitude * Math.PI / 180
        ' Acos of this sum is the sun's angle from the vertical (zenith angle): 0 with the sun
        ' overhead and π/2 on the horizon. Later code uses its cosine as the horizontal projection
        ' factor.
        AngleHauteur = Math.Acos(Math.Cos(Latitude_Radian) * Math.Cos(AngleHoraire_Radian) * Math.Cos(Decli_Radian) + Math.Sin(Latitude_Radian) * Math.Sin(Decli_Radian))

        'Contrainte liée à l'angle de hauteur du soleil.
        If AngleHauteur > Math.PI / 2 Then
            ' A sun below the horizon is held at the horizon, so ThetaSM becomes 90 and the beam
            ' factor CIH becomes 0.
            AngleHauteur = Math.PI / 2
        End If

        'Calcul de l'azimuth du soleil.
        Dim Azimuth1 As Double
        Try
            Dim SinAzimuth As Double
            ' Cosine of the sun azimuth. At solar noon with latitude above the declination it is
            ' exactly 1, so Azimuth1 is 0 and a collector azimuth of 0 faces the noon sun.
            SinAzimuth = (Math.Cos(AngleHauteur) * Math.Sin(Latitude_Radian) - Math.Sin(Decli_Radian)) / (Math.Sin(AngleHauteur) * Math.Cos(Latitude_Radian))
            ' Rounding can push the ratio just outside [-1, 1], where Acos returns NaN; clamping
            ' keeps it defined.
            If SinAzimuth < -1 Then SinAzimuth = -1
            If SinAzimuth > 1 Then SinAzimuth = 1
            Azimuth1 = Math.Abs(Math.Acos(SinAzimuth))
        Catch ex As Exception
            Azimuth1 = 0
        End Try

        ' Acos only returns 0..π, so the sign of the hour angle makes morning azimuths negative
        ' and afternoon ones positive.
        If AngleHoraire < 0 Then Azimuth1 = -Azimuth1

        Dim Inclinaison_Radian As Double
        Dim Azimuth_Capteur_Radian As Double
        Dim Angleincidence_Radian As Double

        Inclinaison_Radian = Inclinaison * Math.PI / 180
        Azimuth_Capteur_Radian = Azimuth * Math.PI / 180

        Angleincidence_Radian = Math.Acos(Math.Cos(AngleHauteur) * Math.Cos(Inclinaison_Radian) + Math.Sin(AngleHauteur) * Math.Sin(Inclinaison_Radian) * Math.Cos(Azimuth1 - Azimuth_Capteur_Radian))

        'Angle d'incidence (ThetaRad) des rayons solaires perpendiculairement au capteur.
        Dim ThetaSM As Double
        Dim ThetaSC As Double
        ThetaSC = Angleincidence_Radian / Math.PI * 180
        ThetaSM = AngleHauteur / Math.PI * 180

        'Calcul du coefficient d'incidence horaire (CIh).
        Dim CIH As Double
        If ThetaSC < 90 And ThetaSM < 90 Then
            ' Beam tilt factor, the ratio of beam on the plane to beam on the horizontal. For
            ' example, incidence 30° and zenith 60° give 0.866 / 0.5 = 1.73.
            CIH = Math.Cos(Angleincidence_Radian) / Math.Cos(AngleHauteur)
        Else
            CIH = 0
        End If

        ' Near the horizon cos(zenith) approaches 0 and the ratio grows without bound, so the cap
        ' of 5 limits early and late hours.
        If CIH > 5 Then CIH = 5 '19-12-2013: Un maximun de 5 est ajouté.

        'Calcul de l'irradiation sur un plan normal aux rayons du soleil hors atmosphère (GN0).
        Dim GN0 As Double
        ' Extraterrestrial irradiance on a horizontal plane: the solar constant with a ±3.3 %
        ' orbital correction, times cos(zenith). It is close to 0 once the sun is clamped to the
        ' horizon.
        GN0 = 1367 * (1 + 0.033 * Math.Cos((360 * JourMois / 365) * Math.PI / 180)) * Math.Cos(AngleHauteur)

        Dim KSH As Double 'Data correspondant à KB solaire
        Dim DirectK As Double 'Data correspondant à Kb=1-Kd

        'Calcul du rayonnement direct.
        DirectK = G(Heure) - Gd(Heure)

        'Calcul du Kd horaire.
        If GN0 > 0 Then
            ' Beam over extraterrestrial horizontal irradiance, used as the share of diffuse taken
            ' from the sun's direction. It is capped at 1 below because a tiny GN0 near the
            ' horizon can make the ratio huge.
            KSH = DirectK / GN0
        Else
            KSH = 0
        End If

        'Contrainte liée au rayonnement diffus.
        If KSH > 1 Then KSH = 1

        'Calcul des rayonnements sur un plan incliné.
        GCaptH(Heure) = DirectK * CIH + Gd(Heure) * KSH * CIH + Gd(Heure) * (1 - KSH) * (1 + Math.Cos(Inclinaison_Radian)) / 2 + G(Heure) * Albedo * (1 - Math.Cos(Inclinaison_Radian)) / 2
        ' In the sum above, beam and circumsolar diffuse are scaled by CIH, the remaining diffuse
        ' by the sky view (1+cosβ)/2, and ground reflection by (1−cosβ)/2. For example, G 600, Gd
        ' 200, GN0 1000, tilt 45°, CIH 1.2 and albedo 0.2 give 480 + 96 + 102.4 + 17.6 ≈ 696 W/m².
        ' A negative sum, as when Gd exceeds G, is floored to 0.
        If GCaptH(Heure) < 0 Then
            GCaptH(Heure) = 0
        End If

        '===========================================
        'Calcul de l'angle de capteurs (atan2)

        Dim BetaE As Double 'Colonne 7.
        Dim SigmaE As Double 'Colonne 9.
        ' Projected incidence angles for the two-axis factors: BetaE lies in the collector's tilt
        ' plane and is looked up in the KL table, while SigmaE lies across it and is looked up in
        ' the KT table.
        BetaE = Math.Abs(Math.Atan(Math.Tan(AngleHauteur) * Math.Cos(Azimuth_Capteur_Radian - Azimuth1)) - Inclinaison_Radian)

        SigmaE = Math.Abs(Math.Atan(Math.Sin(AngleHauteur) * Math.Sin(Math.Abs(Azimuth_Capteur_Radian - Azimuth1)) / Math.Cos(Angleincidence_Radian)))

        Dim BetaE_Degres As Double
        Dim SigmaE_Degres As Double
        BetaE_Degres = BetaE / Math.PI * 180
        SigmaE_Degres = SigmaE / Math.PI * 180

        'Interpolation lineaire sur le KT.
        Dim KT As Double
        Dim EK1 As Double
        Dim EK2 As Double
        Dim KT1 As Double
        Dim KT2 As Double

        ' Each band interpolates linearly between 10° table points, starting from 1 at 0°. Select
        ' Case takes the first matching band, so an exact boundary such as 10° lands in the lower
        ' band, which yields the same value. Angles above 90° fall to Case Else and give KT = 0.
        Select Case SigmaE_Degres
            Case 0 To 10
                EK1 = 0
                EK2 = 10
                KT1 = 1
                KT2 = Capteur.KT_10

            Case 10 To 20
                EK1 = 10
                EK2 = 20
                KT1 = Capteur.KT_10
                KT2 = Capteur.KT_20

            Case 20 To 30
                EK1 = 20
                EK2 = 30
                KT1 = Capteur.KT_20
                KT2 = Capteur.KT_30

            Case 30 To 40
                EK1 = 30
                EK2 = 40
                KT1 = Capteur.KT_30
                KT2 = Capteur.KT_40

            Case 40 To 50
                EK1 = 40
                EK2 = 50
                KT1 = Capteur.KT_40
                KT2 = Capteur.KT_50

            Case 50 To 60
                EK1 = 50
                EK2 = 60
                KT1 = Capteur.KT_50
                KT2 = Capteur.KT_60

            Case 60 To 70
                EK1 = 60
                EK2 = 70
                KT1 = Capteur.KT_60
                KT2 = Capteur.KT_70

            Case 70 To 80
                EK1 = 70
                EK2 = 80
                KT1 = Capteur.KT_70
                KT2 = Capteur.KT_80

            Case 80 To 90
                EK1 = 80
                EK2 = 90
                KT1 = Capteur.KT_80
                KT2 = Capteur.KT_90

            Case Else
                EK1 = 80
                EK2 = 90
                KT1 = 0
                KT2 = 0

        End Select

        ' For example, SigmaE 25°, KT_20 0.95 and KT_30 0.90 give (20−25)/(20−30) = 0.5, so KT =
        ' 0.95 + 0.5 × (0.90 − 0.95) = 0.925.
        KT = ((EK1 - SigmaE_Degres) / (EK1 - EK2)) * (KT2 - KT1) + KT1

        'Interpolation lineaire sur le KL.
        Dim KL As Double
        Dim BK1 As Double
        Dim BK2 As Double
        Dim KL1 As Double
        Dim KL2 As Double

        ' Same banding as KT, applied to BetaE against the KL table. Above 90° it gives KL = 0.
        Select Case BetaE_Degres
            Case 0 To 10
                BK1 = 0
                BK2 = 10
                KL1 = 1
                KL2 = Capteur.KL_10

            Case 10 To 20
                BK1 = 10
                BK2 = 20
                KL1 = Capteur.KL_10
                KL2 = Capteur.KL_20

            Case 20 To 30
                BK1 = 20
                BK2 = 30
                KL1 = Capteur.KL_20
                KL2 = Capteur.KL_30

            Case 30 To 40
                BK1 = 30
                BK2 = 40
                KL1 = Capteur.KL_30
                KL2 = Capteur.KL_40

            Case 40 To 50
                BK1 = 40
                BK2 = 50
                KL1 = Capteur.KL_40
                KL2 = Capteur.KL_50

            Case 50 To 60
                BK1 = 50
                BK2 = 60
                KL1 = Capteur.KL_50
                KL2 = Capteur.KL_60

            Case 60 To 70
                BK1 = 60
                BK2 = 70
                KL1 = Capteur.KL_60
                KL2 = Capteur.KL_70

            Case 70 To 80
                BK1 = 70
                BK2 = 80
                KL1 = Capteur.KL_70
                KL2 = Capteur.KL_80

            Case 80 To 90
                BK1 = 80
                BK2 = 90
                KL1 = Capteur.KL_80
                KL2 = Capteur.KL_90

            Case Else
                BK1 = 80
                BK2 = 90
                KL1 = 0
                KL2 = 0

        End Select

        KL = ((BK1 - BetaE_Degres) / (BK1 - BK2)) * (KL2 - KL1) + KL1

        Dim KTKL As Double 'Product KT-KL.
        ' Beam and circumsolar terms take the product KT·KL, while isotropic diffuse and ground
        ' reflection take the single factor Capteur.Kd. Unlike GCaptH, the result is not floored
        ' at 0.
        KTKL = KT * KL

        'Calcul du GCapteur_Valo.
        GCaptValo(Heure) = DirectK * CIH * KTKL + Gd(Heure) * KSH * CIH * KTKL + Gd(Heure) * (1 - KSH) * (1 + Math.Cos(Inclinaison_Radian)) / 2 * Capteur.Kd + G(Heure) * Albedo * (1 - Math.Cos(Inclinaison_Radian)) / 2 * Capteur.Kd
    End Sub

    Private Sub Calcul_TEF()
        Dim SommeText As Single = 0
        Dim Text_Default As Single 'Température extérieure moyenne annuelle.
        Dim Mois As Integer

        'Calcul de la valeur de la température extérieure moyenne annuelle.
        For Mois = 1 To 12
            SommeText = SommeText + Text_m(Mois) * Tab_LongMois(Mois)
        Next
        ' Day-weighted annual mean; dividing by 365 assumes the Tab_LongMois values sum to 365.
        Text_Default = SommeText / 365

        'Pour chaque mois on détermine la TEF.
        For Mois = 1 To 12
            ' Cold water is midway between the month and year means, plus 3 K. A 5 °C month and a
            ' 12 °C year give 8.5 + 3 = 11.5 °C.
            TEF_m(Mois) = (Text_m(Mois) + Text_Default) / 2 + 3.0

            'Creation TEF horaire.
            For Heure = Tab_FinMois(Mois - 1) + 1 To Tab_FinMois(Mois)
                TEF_Horaire(Heure) = TEF_m(Mois)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Calcul_BesoinsBouclage reads BesoinsECS_m and DebitECS_Max, which Calcul_BesoinsECS sets;
    ''' both need TEF_m from CalculClimat.
    ''' </summary>
    Private Sub CalculBesoins()

        Calcul_BesoinsECS()
        Calcul_BesoinsBouclage()
        If Projet.Installation.VarianteSysteme = 100 Or Projet.Installation.VarianteSysteme = 110 Or Projet.Installation.VarianteSysteme = 130 Then Calcul_BesoinsPiscine()
        If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Or Projet.Installation.VarianteSysteme = 4000 Then Calcul_BesoinsChauffage()

    End Sub

    Private Sub Calcul_BesoinsECS()
        Dim Mois As Integer
        Dim JourType As Integer
        Dim HeureJour As Integer 'Heure dans la journée.
        Dim Reste_Jour As Integer 'Jour dans la semaine.
        Dim SommeVECS_LLE_Y As Single = 0

        'Besoins ECS-------------------------------------------------
        'PROFIL ECS Horaire.
        For Mois = 1 To 12
            'Volume journalier en fonction du mois.
            BesoinsECS_m(Mois) = (FichierBesoinsECS.VECS_m(Mois) * CpWat * (FichierBesoinsECS.TECS_m(Mois) - TEF_m(Mois)) * Tab_LongMois(Mois)) / 1000 'Pour un système ECS la température de chauffage est égale à la température de consigne de l'ECS.
            ' The line above gives monthly energy; for example, VECS 2000, CpWat 1.163, 55 °C, 10
            ' °C and 30 days give 3140. This line converts volume to its equivalent at 40 °C: 1000
            ' at 60 °C with 10 °C cold water becomes 1000 × 50/30 ≈ 1667. TEF_m must stay below
            ' 40, otherwise the divisor is zero or negative.
            SommeVECS_LLE_Y += (FichierBesoinsECS.VECS_m(Mois) * (FichierBesoinsECS.TECS_m(Mois) - TEF_m(Mois)) / (40 - TEF_m(Mois))) * Tab_LongMois(Mois)

            ' Each hour takes the daily volume times the weekday factor times the hourly
            ' percentage. For example, 2000 × 1.1 × 8 / 100 = 176.
            For Heure = Tab_FinMois(Mois - 1) + 1 To Tab_FinMois(Mois)
                ' The inner DivRem yields the day number and HeureJour (0–23); the outer one
                ' yields Reste_Jour, the day in a 7-day cycle counted from hour 0. The quotient
                ' stored in JourType is always replaced below.
                JourType = Math.DivRem(Math.DivRem(Heure, 24, HeureJour), 7, Reste_Jour)

                'Type de jour : 2 pour les jours 0 à 4, 0 pour le jour 5, 1 pour le jour 6.
                If Reste_Jour < 5 Then
                    JourType = 2
                End If
                If Reste_Jour = 5 Then
                    JourType = 0
                End If
                If Reste_Jour = 6 Then
                    JourType = 1
                End If

                'Volume ECS horaire selon le profil journalier et horaire.
                VECS_Horaire_PointPuisage(Heure) = FichierBesoinsECS.VECS_m(Mois) * ProfilECS_Journalier(Reste_Jour) * ProfilECS_Horaire(HeureJour, JourType) / 100
            Next
        Next
        '------------------------------------------------------------------------------------------------------------------------------
        'On recherche ensuite le nombre de logement standard thermique associé aux besoins annuels.
        InstallationCalcul.NombreLogementStandard = SommeVECS_LLE_Y / 110 / 365

        'Calcul du débit ECS maximal.
        If (3 * InstallationCalcul.NombreLogementStandard - 1) > 0 Then
            ' Standard dwellings are the annual equivalent volume / 110 / 365; 803 000 gives 20.
            ' Peak flow is 0.4·N/√(3N−1) times 3600/1000, so N = 20 gives 8/7.68 × 3.6 ≈ 3.75.
            InstallationCalcul.DebitECS_Max = (0.4 * InstallationCalcul.NombreLogementStandard / Math.Sqrt(3 * InstallationCalcul.NombreLogementStandard - 1)) / 1000 * 3600 'VECS_max en m3/j.
        Else
            ' For N ≤ 1/3 the root would be of zero or a negative number, so a fixed 1.44 is used.
            InstallationCalcul.DebitECS_Max = 1440 / 1000
        End If
    End Sub

    ''' <summary>
    ''' Sets loop KL, length and flow by Def_Bouclage (0–4), then fills the hourly loop flows.
    ''' Methods 1–4 write Bouclage_Debit back into Projet.Installation, and methods 0 and 2–4 also
    ''' write Bouclage_Long. Any other value leaves both unchanged.
    ''' </summary>
    Private Sub Calcul_BesoinsBouclage()
        Dim t_value As Single
        Dim VitessePrim As Single
        Dim LongueurPrim As Single
        Dim DebitPVCompro As Single
        Dim SommeVECS_LLE_Y As Single

        'ConstantesBouclage
        t_value = 0.45
        VitessePrim = 0.3
        LongueurPrim = 1.5

        'Calcul des besoins de bouclage - suivant le calcul de Lessosai.
        '======================================================================================================
        Dim Mois As Integer

        'Somme annuelle des besoins ECS.
        SommeVECS_LLE_Y = 0
        For Mois = 1 To 12
            ' This sums monthly energy (BesoinsECS_m), not volumes.
            SommeVECS_LLE_Y += BesoinsECS_m(Mois)
        Next

        'Modif octobre 2016: modification des 4 méthodes de calcul du bouclage.
        If Projet.Installation.Def_Bouclage = 0 Then
            InstallationCalcul.Bouclage_KL = 0.2
            ' Heat balance: flow × CpWat × DT = KL × length × (departure − DT/2 − ambient). For
            ' example, 500 × 1.163 × 5 / 0.2 / 37.5 ≈ 388. The bracket must be positive. This
            ' method uses the entered Bouclage_DT; the others use DTBoucle_Reference.
            Projet.Installation.Bouclage_Long = (Projet.Installation.Bouclage_Debit * CpWat * Projet.Installation.Bouclage_DT) / InstallationCalcul.Bouclage_KL / (TDepBoucle_Reference - Projet.Installation.Bouclage_DT / 2 - TEnvBoucle)
        End If

        'Calcul du KL pour un calcul PRECIS.
        If Projet.Installation.Def_Bouclage = 1 Then
            Dim KL1 As Single
            Dim KL2 As Single

            'Paramètres de calcul en fonction de la classe d'isolation de la tuyauterie.
            Call ClasseIsolationTuyauterie(Projet.Installation.Bouclage_ClasseIsolation, KL1, KL2)

            'Equation de résolution du second degré - forme canonique ax²+bx+c=0.
            Dim c1 As Single
            Dim c2 As Single
            Dim c3 As Single
            Dim DiscrimineBouclage As Single

            ' Quadratic c1·v² + c2·v + c3 = 0 in the loop velocity v, with KL = KL1·v + KL2.
            c1 = VitessePrim * Math.PI / 4 * CpWat * 1000 * 3600 * DTBoucle_Reference * t_value
            c2 = -KL1 * Projet.Installation.Bouclage_Long / 2 * (TDepBoucle_Reference - (1 - 0.5 * t_value) * DTBoucle_Reference - TEnvBoucle)
            c3 = -KL2 * Projet.Installation.Bouclage_Long / 2 * (TDepBoucle_Reference - (1 - 0.5 * t_value) * DTBoucle_Reference - TEnvBoucle)
            DiscrimineBouclage = c2 * c2 - 4 * c1 * c3

            'Calcul de KL pour le calcul PRECIS à partir des valeurs calculées du débit volume.
            Dim Bouclage_V As Single
            Dim KL_Inf As Single
            Dim KL_Sup As Single
            Dim VitesseReseau As Single

            ' With KL2 ≥ 0 and a positive bracket, c1 > 0 and c3 ≤ 0, so the discriminant is at
            ' least c2² and the '+' root is non-negative. A negative discriminant would give NaN.
            Bouclage_V = (-c2 + Math.Sqrt(DiscrimineBouclage)) / (2 * c1)
            KL_Sup = KL1 * Bouclage_V + KL2
            VitesseReseau = Math.Sqrt((4 * InstallationCalcul.DebitECS_Max / 3600) / Math.PI / LongueurPrim) 'Calcul de la vitesse dans réseau primaire.
            KL_Inf = KL1 * VitesseReseau + KL2

            'Calcul de KL moyen.
            InstallationCalcul.Bouclage_KL = 0.5 * (KL_Inf + KL_Sup) 'Compromis entre les deux valeurs de KL.

            'Recalcul du débit dans le bouclage au pas horaire.
            Projet.Installation.Bouclage_Debit = Projet.Installation.Bouclage_Long * InstallationCalcul.Bouclage_KL * (TDepBoucle_Reference - DTBoucle_Reference / 2 - TEnvBoucle) / (CpWat * DTBoucle_Reference)

        End If

        'Calcul du KL en fonction du volume R.T. => Methode volume stockage réduit.
        If Projet.Installation.Def_Bouclage = 2 Then

            'Calcul du facteur de perte de charge en fonction du volume du réservoir de stockage.
            Dim FacteurPerteCharge As Single
            ' Methods 2, 3 and 4 differ only in this factor (0.5, 1, 1.5). With factor 1 and an
            ' annual 50 000, the mean hourly energy × 1000 is 5708; length is 5708/0.2/37.5 ≈ 761
            ' and flow 5708/(1.163 × 5) ≈ 982.
            FacteurPerteCharge = 0.5

            '--- Calcul du débit volume dans Bouc_DebitS_Val.--------------------------------------------
            DebitPVCompro = FacteurPerteCharge * SommeVECS_LLE_Y / 8760 * 1000 'En W.KL sur Bouc_KL_Val.
            '-------------------------------------------------------------------------------------------

            InstallationCalcul.Bouclage_KL = 0.2
            ' Same balance as method 0, solved for length with KL fixed at 0.2.
            Projet.Installation.Bouclage_Long = (DebitPVCompro / InstallationCalcul.Bouclage_KL) / (TDepBoucle_Reference - DTBoucle_Reference / 2 - TEnvBoucle)
            Projet.Installation.Bouclage_Debit = DebitPVCompro / (CpWat * DTBoucle_Reference)
        End If

        'Calcul MOYEN Lessosai modifié.
        If Projet.Installation.Def_Bouclage = 3 Then

            'Calcul du facteur de perte de charge en fonction du volume du réservoir de stockage.
            Dim FacteurPerteCharge As Single
            FacteurPerteCharge = 1

            '--- Calcul du débit volume dans Bouc_DebitS_Val.-----------------------------------
            DebitPVCompro = FacteurPerteCharge * SommeVECS_LLE_Y / 8760 * 1000  'En W.KL sur Bouc_KL_Val.
            '------------------------------------------------------------------------------------------

            InstallationCalcul.Bouclage_KL = 0.2
            Projet.Installation.Bouclage_Long = (DebitPVCompro / InstallationCalcul.Bouclage_KL) / (TDepBoucle_Reference - DTBoucle_Reference / 2 - TEnvBoucle)
            Projet.Installation.Bouclage_Debit = DebitPVCompro / (CpWat * DTBoucle_Reference)
        End If

        'Calcul RACONTAR.
        If Projet.Installation.Def_Bouclage = 4 Then

            'Calcul du facteur de perte de charge en fonction du volume du réservoir de stockage.
            Dim FacteurPerteCharge As Single
            FacteurPerteCharge = 1.5

            '--- Calcul du débit volume dans debit_puits.-----------------------------------
            DebitPVCompro = FacteurPerteCharge * SommeVECS_LLE_Y / 8760 * 1000  'En W.KL sur Bouc_KL_Val.
            '------------------------------------------------------------------------------------------

            InstallationCalcul.Bouclage_KL = 0.2
            Projet.Installation.Bouclage_Long = (DebitPVCompro / InstallationCalcul.Bouclage_KL) / (TDepBoucle_Reference - DTBoucle_Reference / 2 - TEnvBoucle)
            Projet.Installation.Bouclage_Debit = DebitPVCompro / (CpWat * DTBoucle_Reference)
        End If

        'Fin modif octobre 2016: modification des 4 méthodes de calcul du bouclage.

        For Heure = 0 To 8760
            ' Variant 0 sets both flows to 0. Variant 1 sets the nominal loop flow but 0 system
            ' flow, and other variants set both to the nominal flow.
            If Projet.Installation.VarianteBouclage = 0 Then 'vol_VBouclage_Horaire est le débit nominal de bouclage.
                VBouclage_Horaire(Heure) = 0
                VBouclageSysteme_Horaire(Heure) = 0
            Else
                VBouclage_Horaire(Heure) = Projet.Installation.Bouclage_Debit
                If Projet.Installation.VarianteBouclage = 1 Then 'VBouclageSysteme_Horaire est le débit de bouclage en fonction du type de système (sans ou avec vannes à fermeture.
                    VBouclageSysteme_Horaire(Heure) = 0
                Else
                    VBouclageSysteme_Horaire(Heure) = Projet.Installation.Bouclage_Debit
                End If
            End If
        Next

    End Sub

    Private Sub Calcul_BesoinsPiscine()
        ' Only option 1 computes anything.
        If Projet.Installation.Piscine_OptionCalcul = 1 Then Calcul_BesoinsPiscine_CalculSimplifie()
    End Sub

End Class
