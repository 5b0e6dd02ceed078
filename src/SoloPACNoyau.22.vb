' Fills a 13-row results grid with monthly energy results and a yearly total, then writes a text
' summary of sizing and performance figures. Rows 0 to 11 show months 1 to 12 from the form's
' month-indexed arrays. Row 12 shows index 13 of those same arrays, which this routine rebuilds as
' the yearly sum on each call. Along the way it derives per-row balance residuals and three
' ratios: FSAV, COPMoyen and FPAC. The summary then shows a warning panel if any check falls below
' its threshold. Entries 1 to 12 of every array must be filled before the call.
#Region "Imports"

Imports System
Imports System.Math
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.IO.StreamReader
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports ScottPlot
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.ControlChars

#End Region

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    Private Sub AffichageDetaille()
        ' Index 13 of each array holds the yearly total and is built by accumulating inside the
        ' loop. It must be reset here, or a second call would add this year's months on top of the
        ' previous totals.
        Text_m(13) = 0
        GHori_m(13) = 0
        TEF_m(13) = 0
        GCapteur1_m(13) = 0
        CorrIncidenceCapteur1_m(13) = 0
        GCapteur2_m(13) = 0
        CorrIncidenceCapteur1_m(13) = 0
        BesoinsECS_m(13) = 0
        QPuiseeBallon_m(13) = 0
        Qaux_m(13) = 0
        QChaudiere_Total_m(13) = 0
        StockPrechauffage_Perte_m(13) = 0
        StockPrioritaire_Perte_m(13) = 0
        QEchPrechauffage_m(13) = 0
        QEchPrioritaire_m(13) = 0
        QPipeECSInstPrec_m(13) = 0
        QPipeECSInstPrio_m(13) = 0
        QPAC_Prechauffage_m(13) = 0
        QPAC_Prioritaire_m(13) = 0
        QPAC_Evaporateur_m(13) = 0
        QPAC_Condenseur_m(13) = 0
        Pabs_m(13) = 0
        Gain_Capteur_m(13) = 0
        CanalisationAller_Bilan_m(13) = 0
        CanalisationRetour_Bilan_m(13) = 0
        Dim m As Integer
        ' These Single locals add up the per-month residuals. Their totals cannot be rebuilt from
        ' the summed arrays alone, because BStockECS also uses QChaudiere_ECS_m, which is never
        ' totalled.
        Dim BPCECS As Single = 0
        Dim BEvap As Single = 0
        Dim BCond As Single = 0
        QBouclage_m(13) = 0
        QRechauffeurBoucle_m(13) = 0
        QECS_Puisage_m(13) = 0
        QChauffage_m(13) = 0
        QChauffageManque_m(13) = 0
        QauxChauffage_m(13) = 0
        QPiscine_m(13) = 0
        QMTA_PAC_m(13) = 0
        QMTA_m(13) = 0
        WAux_m(13) = 0
        NbHeureCompresseur_m(13) = 0

        ' Month m goes to grid row m - 1, so the grid needs at least 13 rows (row 12 is the total)
        ' and 41 columns. Int(x * 10) / 10 keeps one decimal by flooring rather than rounding. For
        ' example 12.37 becomes 123.7, then 123, then 12.3. A negative value such as -2.35 floors
        ' to -2.4.
        For m = 1 To 12
            DataGridAffichage.Rows(m - 1).Cells(0).Value = m
            DataGridAffichage.Rows(m - 1).Cells(1).Value = CStr(Int(Text_m(m) * 10) / 10)
            DataGridAffichage.Rows(m - 1).Cells(2).Value = CStr(Int(GHori_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(3).Value = CStr(Int(GCapteur1_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(4).Value = CStr(Int(TEF_m(m) * 10) / 10)
            DataGridAffichage.Rows(m - 1).Cells(5).Value = CStr(Int(CorrIncidenceCapteur1_m(m) * 100) / 100)
            DataGridAffichage.Rows(m - 1).Cells(6).Value = CStr(Int(BesoinsECS_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(7).Value = CStr(Int(QPuiseeBallon_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(8).Value = CStr(Int(QPAC_Prechauffage_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(9).Value = CStr(Int(QPAC_Prioritaire_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(10).Value = CStr(Int(Qaux_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(11).Value = CStr(Int(QChaudiere_Total_m(m))) 'Chaudiere "Prioritaire + Sanitaire"
            DataGridAffichage.Rows(m - 1).Cells(12).Value = CStr(Int(StockPrechauffage_Perte_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(13).Value = CStr(Int(StockPrioritaire_Perte_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(14).Value = CStr(Int(QEchPrechauffage_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(15).Value = CStr(Int(QEchPrioritaire_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(16).Value = CStr(Int(QPipeECSInstPrec_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(17).Value = CStr(Int(QPipeECSInstPrio_m(m)))
            Dim BStockECS As Single
            ' Residual of the storage balance for the month: every heat input to the tanks minus
            ' the energy drawn and the losses of both tanks. It is shown in column 18 and summed
            ' into BPCECS.
            BStockECS = QPAC_Prechauffage_m(m) + QPAC_Prioritaire_m(m) + Qaux_m(m) + QChaudiere_ECS_m(m) + QauxChauffage_m(m)
            BStockECS = BStockECS - QPuiseeBallon_m(m) - StockPrechauffage_Perte_m(m) - StockPrioritaire_Perte_m(m)
            DataGridAffichage.Rows(m - 1).Cells(18).Value = CStr(Int(BStockECS))
            DataGridAffichage.Rows(m - 1).Cells(19).Value = CStr(Int(QPAC_Evaporateur_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(20).Value = CStr(Int(QPAC_Condenseur_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(21).Value = CStr(Int(Pabs_m(m)))
            Dim BEvap2 As Single
            ' Residual of the heat-pump balance: evaporator heat plus absorbed power minus
            ' condenser heat. For example 600 + 300 - 900 gives 0.
            BEvap2 = QPAC_Evaporateur_m(m) + Pabs_m(m) - QPAC_Condenseur_m(m)
            DataGridAffichage.Rows(m - 1).Cells(22).Value = CStr(Int(BEvap2))
            DataGridAffichage.Rows(m - 1).Cells(23).Value = CStr(Int(Gain_Capteur_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(24).Value = CStr(Int(CanalisationAller_Bilan_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(25).Value = CStr(Int(CanalisationRetour_Bilan_m(m)))
            Dim BCond2 As Single
            ' Residual on the collector side: collector gain plus the two pipe balance terms minus
            ' the heat taken by the evaporator.
            BCond2 = Gain_Capteur_m(m) + CanalisationAller_Bilan_m(m) + CanalisationRetour_Bilan_m(m) - QPAC_Evaporateur_m(m)
            DataGridAffichage.Rows(m - 1).Cells(26).Value = CStr(Int(BCond2))
            DataGridAffichage.Rows(m - 1).Cells(27).Value = CStr(Int(QBouclage_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(28).Value = CStr(Int(QRechauffeurBoucle_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(29).Value = CStr(Int(QECS_Puisage_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(30).Value = CStr(Int(QChauffage_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(31).Value = CStr(Int(QPiscine_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(32).Value = CStr(Int(WAux_m(m)))

            ' FSAV is one minus the bought-in energy (absorbed power, auxiliary power, auxiliary
            ' heat, boiler and loop reheater) over all useful heat produced. For example,
            ' condenser 900 and Qaux 100 give a denominator of 1000. Pabs 300 plus Qaux 100 gives
            ' 400, so FSAV is 0.6. A month with no production is shown as 0 instead of dividing by
            ' zero.
            If (QPAC_Condenseur_m(m) + Qaux_m(m) + QauxChauffage_m(m) + QRechauffeurBoucle_m(m) + QChaudiere_Total_m(m)) > 0 Then
                FSAV_m(m) = 1 - (Pabs_m(m) + WAux_m(m) + Qaux_m(m) + QauxChauffage_m(m) + QChaudiere_Total_m(m) + QRechauffeurBoucle_m(m)) / (QPAC_Condenseur_m(m) + Qaux_m(m) + QauxChauffage_m(m) + QChaudiere_Total_m(m) + QRechauffeurBoucle_m(m))
            Else
                FSAV_m(m) = 0
            End If
            DataGridAffichage.Rows(m - 1).Cells(33).Value = CStr(Int(FSAV_m(m) * 100) / 100)

            ' Mean COP is condenser heat over compressor plus auxiliary electrical input. For
            ' example 900 / (300 + 0) gives 3. A month with no electrical input is shown as 0.
            If (Pabs_m(m) + WAux_m(m)) > 0 Then
                COPMoyen_m(m) = QPAC_Condenseur_m(m) / (Pabs_m(m) + WAux_m(m))
            Else
                COPMoyen_m(m) = 0
            End If
            DataGridAffichage.Rows(m - 1).Cells(34).Value = CStr(Int(COPMoyen_m(m) * 100) / 100)

            ' FPAC is the heat pump's share of total heat production. The guard tests a sum
            ' without QauxChauffage_m, while the divisor includes it, so the guarded and divided
            ' quantities are not identical.
            If (QPAC_Condenseur_m(m) + Qaux_m(m) + QChaudiere_Total_m(m) + QRechauffeurBoucle_m(m)) > 0 Then
                FPAC_m(m) = QPAC_Condenseur_m(m) / (QPAC_Condenseur_m(m) + Qaux_m(m) + QauxChauffage_m(m) + QChaudiere_Total_m(m) + QRechauffeurBoucle_m(m))
            Else
                FPAC_m(m) = 0
            End If
            DataGridAffichage.Rows(m - 1).Cells(35).Value = CStr(Int(FPAC_m(m) * 100) / 100)

            DataGridAffichage.Rows(m - 1).Cells(36).Value = CStr(Int(NbHeureCompresseur_m(m)))

            DataGridAffichage.Rows(m - 1).Cells(37).Value = CStr(Int(QMTA_PAC_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(38).Value = CStr(Int(QMTA_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(39).Value = CStr(Int(QChauffageManque_m(m)))
            DataGridAffichage.Rows(m - 1).Cells(40).Value = CStr(Int(QauxChauffage_m(m)))

            'Calcul des sous-total
            Text_m(13) = Text_m(13) + Text_m(m) * Tab_LongMois(m)
            GHori_m(13) = GHori_m(13) + GHori_m(m)
            GCapteur1_m(13) = GCapteur1_m(13) + GCapteur1_m(m)
            TEF_m(13) = TEF_m(13) + TEF_m(m) * Tab_LongMois(m)
            ' The incidence correction is weighted by each month's collector irradiation. The
            ' total row later divides this sum by GCapteur1_m(13) to get an irradiation-weighted
            ' mean, so sunnier months count more.
            CorrIncidenceCapteur1_m(13) = CorrIncidenceCapteur1_m(13) + GCapteur1_m(m) * CorrIncidenceCapteur1_m(m)
            BesoinsECS_m(13) = BesoinsECS_m(13) + BesoinsECS_m(m)
            QPuiseeBallon_m(13) = QPuiseeBallon_m(13) + QPuiseeBallon_m(m)
            Qaux_m(13) = Qaux_m(13) + Qaux_m(m)
            QChaudiere_Total_m(13) = QChaudiere_Total_m(13) + QChaudiere_Total_m(m)
            StockPrechauffage_Perte_m(13) = StockPrechauffage_Perte_m(13) + StockPrechauffage_Perte_m(m)
            StockPrioritaire_Perte_m(13) = StockPrioritaire_Perte_m(13) + StockPrioritaire_Perte_m(m)
            QEchPrechauffage_m(13) = QEchPrechauffage_m(13) + QEchPrechauffage_m(m)
            QEchPrioritaire_m(13) = QEchPrioritaire_m(13) + QEchPrioritaire_m(m)
            QPipeECSInstPrec_m(13) = QPipeECSInstPrec_m(13) + QPipeECSInstPrec_m(m)
            QPipeECSInstPrio_m(13) = QPipeECSInstPrio_m(13) + QPipeECSInstPrio_m(m)
            QPAC_Prechauffage_m(13) = QPAC_Prechauffage_m(13) + QPAC_Prechauffage_m(m)
            QPAC_Prioritaire_m(13) = QPAC_Prioritaire_m(13) + QPAC_Prioritaire_m(m)
            QPAC_Evaporateur_m(13) = QPAC_Evaporateur_m(13) + QPAC_Evaporateur_m(m)
            QPAC_Condenseur_m(13) = QPAC_Condenseur_m(13) + QPAC_Condenseur_m(m)
            Pabs_m(13) = Pabs_m(13) + Pabs_m(m)
            Gain_Capteur_m(13) = Gain_Capteur_m(13) + Gain_Capteur_m(m)
            CanalisationAller_Bilan_m(13) = CanalisationAller_Bilan_m(13) + CanalisationAller_Bilan_m(m)
            CanalisationRetour_Bilan_m(13) = CanalisationRetour_Bilan_m(13) + CanalisationRetour_Bilan_m(m)
            BPCECS = BPCECS + BStockECS
            BEvap = BEvap + BEvap2
            BCond = BCond + BCond2
            QBouclage_m(13) = QBouclage_m(13) + QBouclage_m(m)
            QRechauffeurBoucle_m(13) = QRechauffeurBoucle_m(13) + QRechauffeurBoucle_m(m)
            QECS_Puisage_m(13) = QECS_Puisage_m(13) + QECS_Puisage_m(m)
            QChauffage_m(13) = QChauffage_m(13) + QChauffage_m(m)
            QChauffageManque_m(13) = QChauffageManque_m(13) + QChauffageManque_m(m)
            QauxChauffage_m(13) = QauxChauffage_m(13) + QauxChauffage_m(m)
            QPiscine_m(13) = QPiscine_m(13) + QPiscine_m(m)
            QMTA_PAC_m(13) = QMTA_PAC_m(13) + QMTA_PAC_m(m)
            QMTA_m(13) = QMTA_m(13) + QMTA_m(m)
            WAux_m(13) = WAux_m(13) + WAux_m(m)
            NbHeureCompresseur_m(13) = NbHeureCompresseur_m(13) + NbHeureCompresseur_m(m)
        Next m

        ' This division must come after the loop, once all twelve weighted terms are in. TEF_m(13)
        ' gets the same day-weighted mean as outside temperature.
        Text_m(13) = Text_m(13) / 365
        TEF_m(13) = TEF_m(13) / 365

        'Ecriture de la ligne Total
        DataGridAffichage.Rows(12).Cells(0).Value = "TOTAL"
        DataGridAffichage.Rows(12).Cells(1).Value = CStr(Int(Text_m(13) * 10) / 10)
        DataGridAffichage.Rows(12).Cells(2).Value = CStr(Int(GHori_m(13)))
        DataGridAffichage.Rows(12).Cells(3).Value = CStr(Int(GCapteur1_m(13)))
        DataGridAffichage.Rows(12).Cells(4).Value = CStr(Int(TEF_m(13) * 10) / 10)
        ' This ratio turns the irradiation-weighted sum into the yearly mean correction factor.
        DataGridAffichage.Rows(12).Cells(5).Value = CStr(Int(CorrIncidenceCapteur1_m(13) / GCapteur1_m(13) * 100) / 100)
        DataGridAffichage.Rows(12).Cells(6).Value = CStr(Int(BesoinsECS_m(13)))
        DataGridAffichage.Rows(12).Cells(7).Value = CStr(Int(QPuiseeBallon_m(13)))
        DataGridAffichage.Rows(12).Cells(8).Value = CStr(Int(QPAC_Prechauffage_m(13)))
        DataGridAffichage.Rows(12).Cells(9).Value = CStr(Int(QPAC_Prioritaire_m(13)))
        DataGridAffichage.Rows(12).Cells(10).Value = CStr(Int(Qaux_m(13)))
        DataGridAffichage.Rows(12).Cells(11).Value = CStr(Int(QChaudiere_Total_m(13)))
        DataGridAffichage.Rows(12).Cells(12).Value = CStr(Int(StockPrechauffage_Perte_m(13)))
        DataGridAffichage.Rows(12).Cells(13).Value = CStr(Int(StockPrioritaire_Perte_m(13)))
        DataGridAffichage.Rows(12).Cells(14).Value = CStr(Int(QEchPrechauffage_m(13)))
        DataGridAffichage.Rows(12).Cells(15).Value = CStr(Int(QEchPrioritaire_m(13)))
        DataGridAffichage.Rows(12).Cells(16).Value = CStr(Int(QPipeECSInstPrec_m(13)))
        DataGridAffichage.Rows(12).Cells(17).Value = CStr(Int(QPipeECSInstPrio_m(13)))
        ' The three balance columns show the summed monthly residuals, not residuals recomputed
        ' from the totals.
        DataGridAffichage.Rows(12).Cells(18).Value = CStr(Int(BPCECS))
        DataGridAffichage.Rows(12).Cells(19).Value = CStr(Int(QPAC_Evaporateur_m(13)))
        DataGridAffichage.Rows(12).Cells(20).Value = CStr(Int(QPAC_Condenseur_m(13)))
        DataGridAffichage.Rows(12).Cells(21).Value = CStr(Int(Pabs_m(13)))
        DataGridAffichage.Rows(12).Cells(22).Value = CStr(Int(BEvap))
        DataGridAffichage.Rows(12).Cells(23).Value = CStr(Int(Gain_Capteur_m(13)))
        DataGridAffichage.Rows(12).Cells(24).Value = CStr(Int(CanalisationAller_Bilan_m(13)))
        DataGridAffichage.Rows(12).Cells(25).Value = CStr(Int(CanalisationRetour_Bilan_m(13)))
        DataGridAffichage.Rows(12).Cells(26).Value = CStr(Int(BCond))
        DataGridAffichage.Rows(12).Cells(27).Value = CStr(Int(QBouclage_m(13)))
        DataGridAffichage.Rows(12).Cells(28).Value = CStr(Int(QRechauffeurBoucle_m(13)))
        DataGridAffichage.Rows(12).Cells(29).Value = CStr(Int(QECS_Puisage_m(13)))
        DataGridAffichage.Rows(12).Cells(30).Value = CStr(Int(QChauffage_m(13)))
        DataGridAffichage.Rows(12).Cells(31).Value = CStr(Int(QPiscine_m(13)))
        DataGridAffichage.Rows(12).Cells(32).Value = CStr(Int(WAux_m(13)))

        ' The same FSAV formula as the monthly rows, applied to the yearly sums. A yearly figure
        ' is therefore a ratio of sums, not an average of the monthly ratios.
        If (QPAC_Condenseur_m(13) + Qaux_m(13) + QChaudiere_Total_m(13) + QRechauffeurBoucle_m(13)) > 0 Then
            FSAV_m(13) = 1 - (Pabs_m(13) + WAux_m(13) + Qaux_m(13) + QauxChauffage_m(13) + QChaudiere_Total_m(13) + QRechauffeurBoucle_m(13)) / (QPAC_Condenseur_m(13) + Qaux_m(13) + QauxChauffage_m(13) + QChaudiere_Total_m(13) + QRechauffeurBoucle_m(13))
        Else
            FSAV_m(13) = 0
        End If
        DataGridAffichage.Rows(12).Cells(33).Value = CStr(Int(FSAV_m(13) * 100) / 100)

        If (Pabs_m(13) + WAux_m(13)) > 0 Then
            COPMoyen_m(13) = QPAC_Condenseur_m(13) / (Pabs_m(13) + WAux_m(13))
        Else
            COPMoyen_m(13) = 0
        End If
        DataGridAffichage.Rows(12).Cells(34).Value = CStr(Int(COPMoyen_m(13) * 100) / 100)

        If (QPAC_Condenseur_m(13) + Qaux_m(13) + QChaudiere_Total_m(13) + QRechauffeurBoucle_m(13)) > 0 Then
            FPAC_m(13) = QPAC_Condenseur_m(13) / (QPAC_Condenseur_m(13) + Qaux_m(13) + QauxChauffage_m(13) + QChaudiere_Total_m(13) + QRechauffeurBoucle_m(13))
        Else
            FPAC_m(13) = 0
        End If
        DataGridAffichage.Rows(12).Cells(35).Value = CStr(Int(FPAC_m(13) * 100) / 100)

        DataGridAffichage.Rows(12).Cells(36).Value = CStr(Int(NbHeureCompresseur_m(13)))

        DataGridAffichage.Rows(12).Cells(37).Value = CStr(Int(QMTA_PAC_m(13)))
        DataGridAffichage.Rows(12).Cells(38).Value = CStr(Int(QMTA_m(13)))
        DataGridAffichage.Rows(12).Cells(39).Value = CStr(Int(QChauffageManque_m(13)))
        DataGridAffichage.Rows(12).Cells(40).Value = CStr(Int(QauxChauffage_m(13)))


        ' The summary is rebuilt from scratch on each call, so earlier text is cleared first.
        TextBoxData.Clear()
        TextBoxData.AppendText("StockPrechauffage_Volume =" & StockPrechauffage_Volume & " litres" & CrLf)
        ' Loss coefficients are truncated to two decimals and collector areas to one, using the
        ' same flooring trick as the grid.
        TextBoxData.AppendText("StockPrechauffage_DS =" & Int(StockPrechauffage_DS * 100) / 100 & " W/K" & CrLf)
        TextBoxData.AppendText("StockPrioritaire_Volume =" & StockPrioritaire_Volume & " litres" & CrLf)
        TextBoxData.AppendText("StockPrioritaire_DS =" & Int(StockPrioritaire_DS * 100) / 100 & " W/K" & CrLf)

        TextBoxData.AppendText("Surface Capteur Champ 1=" & Int(SCapteur1 * 10) / 10 & " m²" & CrLf)
        TextBoxData.AppendText("Surface Capteur Champ 2=" & Int(Scapteur2 * 10) / 10 & " m²" & CrLf)
        TextBoxData.AppendText(CrLf)
        TextBoxData.AppendText("VarianteCalcul =" & VarianteCalcul & CrLf)

        ' Productivity divides the yearly evaporator heat by the combined area of both collector
        ' fields, giving kWh per square metre per year.
        TextBoxData.AppendText("Productivite Capteur = " & Int(QPAC_Evaporateur_m(13) / (SCapteur1 + Scapteur2)) & " kWh/m².an" & CrLf)

        TextBoxData.AppendText("Taux Economie Energie = " & Int(FSAV_m(13) * 100) & " %" & CrLf)

        TextBoxData.AppendText("Part de la PAC dans l'ensemble de la production = " & Int(FPAC_m(13) * 100) & " %" & CrLf)

        'affiche PanelWarning s'il y a un pb d'ECS ou de Chauffage Minimum
        Dim Pb As Single
        ' The panel is hidden first and each check below can only switch it on. It ends up visible
        ' if any single check fails.
        PanelWarning.Visible = False 'le panel warning cache toute la zone d'affichage derriere lui
        ' Variants other than 100, 1000 and 3000 get the hot-water coverage check, and that
        ' includes 4000, which also gets the heating check below. Adding 0.5 before Int rounds to
        ' the nearest percent. For example 94.6 becomes 95 and raises no warning, while 94.4
        ' becomes 94 and shows the panel.
        If Projet.Installation.VarianteSysteme <> 100 And Projet.Installation.VarianteSysteme <> 1000 And Projet.Installation.VarianteSysteme <> 3000 Then
            Pb = Int((QECS_Puisage_m(13) / BesoinsECS_m(13)) * 100 + 0.5)
            TextBoxData.AppendText("Besoins ECS satisfait à " & Pb & " %" & CrLf)
            If Pb < 95 Then PanelWarning.Visible = True
        End If
        If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
            ' Coverage of the MTA loop load counts boiler heat plus heat-pump heat to that loop,
            ' over the loop's total load.
            Pb = Int(((QChaudiere_Total_m(13) + QMTA_PAC_m(13)) / QMTA_m(13)) * 100 + 0.5)
            TextBoxData.AppendText("Charge Boucle MTA satisfaite à " & Pb & " %" & CrLf)
            If Pb < 95 Then PanelWarning.Visible = True
        End If
        If Projet.Installation.VarianteSysteme = 4000 Then
            ' Heating coverage is 100 minus the missing share. For example 30 missing out of 1000
            ' needed gives 97, which is above the 95 threshold.
            Pb = Int(100 - (QChauffageManque_m(13) / QChauffage_m(13) * 100) + 0.5)
            TextBoxData.AppendText("Charge Boucle chauffage satisfaite à " & Pb & " %" & CrLf)
            If Pb < 95 Then PanelWarning.Visible = True
        End If
        TextBoxData.AppendText("COP Moyen = " & Int(COPMoyen_m(13) * 100) / 100 & CrLf)
        ' 8760 is the number of hours in a year. For example 2190 compressor hours gives Int(25) =
        ' 25 % of the time. The three safety counters are turned into percentages the same way.
        TextBoxData.AppendText("Temps de fonctionnement des compresseurs = " & Int(NbHeureCompresseur_m(13)) & " h/an soit " & Int(NbHeureCompresseur_m(13) * 100 / 8760) & " % du temps" & CrLf)
        TextBoxData.AppendText("Sécurité Basse Température Evaporateur = " & Int(Somme_Securite_BT_Evap) & " h/an soit " & Int(Somme_Securite_BT_Evap * 100 / 8760) & " % du temps" & CrLf)
        TextBoxData.AppendText("Sécurité Haute Température Evaporateur = " & Int(Somme_Securite_HT_Evap) & " h/an soit " & Int(Somme_Securite_HT_Evap * 100 / 8760) & " % du temps" & CrLf)
        TextBoxData.AppendText("Sécurité Haute Température Condenseur = " & Int(Somme_Securite_HT_Cond) & " h/an soit " & Int(Somme_Securite_HT_Cond * 100 / 8760) & " % du temps" & CrLf)

        TextBoxData.AppendText(CrLf)
        ' Temps_Calcul is read through TotalSeconds and formatted with two decimals.
        TextBoxData.AppendText("Temps de Calcul : " & Temps_Calcul.TotalSeconds.ToString("0.00") & " secondes" & CrLf)

        TextBoxData.AppendText(CrLf)
        'nombre de pas de temps en Prb de convergence , sur 8760 h/an
        TextBoxData.AppendText("Probleme de convergence pendant " & Int(PbConvergence) & " pas de temps, soit " & Int((PbConvergence / (8760 / PasDeTemps)) * 1000) / 10 & " % du temps" & CrLf)
        ' The warning count is converted the same way. A share above 5 % of time steps with alerts
        ' shows the warning panel, even when every coverage check passed.
        Pb = Int(NbWarning / (8760 / PasDeTemps) * 1000) / 10
        TextBoxData.AppendText("Message d'alerte pendant " & Pb & " % du temps" & CrLf)
        If Pb > 5 Then PanelWarning.Visible = True

    End Sub


End Class
