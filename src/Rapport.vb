''' <summary>
''' Builds HTML reports of a solar-assisted heat-pump simulation from the values held in
''' SoloPACNoyau and writes each one to disk as UTF-8. GenereRapportHTML writes the full report: it
''' saves the scheme picture, the logo and possibly a warning icon as files, then describes the
''' project, collectors, heat pump, storage and needs, and ends with the monthly balance and the
''' annual indicators. GenereRapportResultatHTML writes only the monthly balance table. Both read
''' shared results and configuration codes, mainly VarianteSysteme and VarianteBouclage, which
''' decide which sections and rows appear, so those values must be set before either is called.
''' Monthly arrays are read at indices 1 to 12 for the months and at 13 for the annual total. Each
''' page is built in a StringBuilder and written in a single call at the end.
''' </summary>
Module Rapport
#Region " Sub GenereRapportHTML "
    ''' <summary>
    ''' Works in three phases. It writes the head, then saves the scheme and logo pictures, then
    ''' appends the body section by section and writes the file last. Nothing reaches
    ''' FileNameRapportHTML until the final WriteAllText, so an exception in an earlier step leaves
    ''' any previous report untouched. The picture files, however, may already have been replaced by
    ''' then. Section choices come from VarianteSysteme (system layout), VarianteSchema (scheme
    ''' picture), VarianteBouclage (circulation loop) and several option codes.
    ''' </summary>
    Public Sub GenereRapportHTML(ByVal FileNameRapportHTML As String)

        Dim NomBallon As String
        Dim StringNatureIsolBallon As String
        Dim StringSituation As String
        Dim StringResistance As String

        Dim i, j, idx As Integer

        Dim html As New Text.StringBuilder

        Dim bool_html As Boolean

        Dim IdxMonth As Integer

        Dim FileNameRapportImage, FileNameLogo, FileimageWarning As String
        Dim FileDest As String

        Dim T As String

        Dim StringInclinaison As String
        Dim StringEx, String2Ex As String

        Dim pourcentagecharge As Single

        Dim ChaineTexture As String

        Dim ResultString As Boolean

        ' At 1, the detailed 5×5 performance-matrix table of the heat pump is written. At any
        ' other value, only the explanatory paragraphs about the matrix appear.
        Dim WriteBDD_PAC As Integer = 0

        ' The head's style block sets the fonts, the heading colours and full-width bordered
        ' tables for every table below. GenereRapportResultatHTML repeats this block with tighter
        ' cell padding, so a style change meant for both pages must be made twice.
        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine("<html>")
        html.AppendLine("<head>")
        html.AppendLine("    <meta charset='UTF-8'>")
        html.AppendLine("    <title>Rapport de simulation</title>")
        html.AppendLine("    <style>")
        html.AppendLine("        body { font-family: Calibri; font-size:10pt;padding: 20px; }")
        html.AppendLine("        h1 {font-size:18pt; font-weight: bold; color:Black ; Bold}")
        html.AppendLine("        h2 {font-size:16pt; font-weight: bold; color:#005EA8}")
        html.AppendLine("        h3 {font-size:14pt; font-weight: bold; color:#EE706A}")
        html.AppendLine("        table { border-collapse: collapse; width: 100%; }")
        html.AppendLine("        th, td { border: 1px solid black; padding: 8px; }")
        html.AppendLine("        th { background-color: #f0f0f0; }")
        html.AppendLine("        img { max-width: 1200px; display: block; margin-bottom: 20px; }")
        html.AppendLine("    </style>")
        html.AppendLine("</head>")

        ' Génération de l'image du schéma de principe
        ' ____________________________________________

        FileNameRapportImage = System.IO.Directory.GetCurrentDirectory() & "\Rapport\ImageRapport.jpg"
        ' The report's extension becomes ".jpg": C:\Etudes\projet.html gives C:\Etudes\projet.jpg.
        ' The image library takes the path as given, so its separators become the system's.
        FileDest = System.IO.Path.ChangeExtension(FileNameRapportHTML, "jpg").Replace("\"c, System.IO.Path.DirectorySeparatorChar)

        ' The logo goes to the same Rapport folder and is linked by the bare name Logo.JPG, so the
        ' same placement rule as the scheme image applies, and the path is built with the
        ' system's separator.
        FileNameLogo = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory(), "Rapport", "Logo.JPG")

        ' Each listed VarianteSchema value saves its own embedded configuration picture to
        ' FileDest, beside the report. The tests are independent Ifs on distinct constants, so at
        ' most one of them matches. A new scheme needs both a resource and a line here.
        If VarianteSchema = 10 Then My.Resources.Configuration10.Save(FileDest)
        If VarianteSchema = 11 Then My.Resources.Configuration11.Save(FileDest)
        If VarianteSchema = 12 Then My.Resources.Configuration12.Save(FileDest)

        If VarianteSchema = 20 Then My.Resources.Configuration20.Save(FileDest)
        If VarianteSchema = 21 Then My.Resources.Configuration21.Save(FileDest)
        If VarianteSchema = 22 Then My.Resources.Configuration22.Save(FileDest)

        If VarianteSchema = 30 Then My.Resources.Configuration30.Save(FileDest)
        If VarianteSchema = 31 Then My.Resources.Configuration31.Save(FileDest)
        If VarianteSchema = 32 Then My.Resources.Configuration32.Save(FileDest)

        If VarianteSchema = 100 Then My.Resources.Configuration100.Save(FileDest)
        If VarianteSchema = 110 Then My.Resources.Configuration110.Save(FileDest)
        If VarianteSchema = 111 Then My.Resources.Configuration111.Save(FileDest)
        If VarianteSchema = 112 Then My.Resources.Configuration112.Save(FileDest)

        If VarianteSchema = 130 Then My.Resources.Configuration130.Save(FileDest)
        If VarianteSchema = 131 Then My.Resources.Configuration131.Save(FileDest)
        If VarianteSchema = 132 Then My.Resources.Configuration132.Save(FileDest)

        If VarianteSchema = 1000 Then My.Resources.Configuration1000.Save(FileDest)

        If VarianteSchema = 3000 Then My.Resources.Configuration3000.Save(FileDest)

        If VarianteSchema = 4000 Then My.Resources.Configuration4000.Save(FileDest)
        If VarianteSchema = 4001 Then My.Resources.Configuration4001.Save(FileDest)
        If VarianteSchema = 4002 Then My.Resources.Configuration4002.Save(FileDest)

        ' The page links the scheme by the bare name ImageRapport.jpg, so the browser looks for it
        ' next to the HTML file. This copy in the working directory's Rapport folder matches that
        ' only when the report itself is written there, under the same case as the link.
        FileCopy(FileDest, FileNameRapportImage)


        ' Generation du logo

        My.Resources.logo_meldarix_2021_final___JPG.Save(FileNameLogo)

        ' Génération du 
        ' corps du document (Contenu)
        '  __________________________

        html.AppendLine("<body>")
        ' The logo is placed absolutely, 10px from the top and 800px from the left, so it sits
        ' beside the title rather than under it. It is referenced by the same bare file name it
        ' was saved under.
        html.AppendLine(
            "    <h1>SoloPAC : Rapport de simulation</h1> <img src='Logo.JPG' width=200 alt='' style='position: absolute; top: 10px; left: 800px;'>")
        html.AppendLine("    <h2>Schéma de principe de la solution</h2>")
        ' The scheme is shown 800 pixels wide. The style block caps images at 1200 pixels, so this
        ' width is the one that applies.
        html.AppendLine("    <img src='ImageRapport.jpg' width=800 align='center' alt='Schéma de principe'>")

        html.AppendLine("    <h2>Généralités de la simulation</h2>")

        ' Project identity fields come from Projet.InfoGen and are concatenated directly into
        ' paragraphs. The address always joins both address lines with " - " before the postcode
        ' and town, so an empty second line still leaves its dashes in the text.
        html.AppendLine("    <p>Nom :" & SoloPACNoyau.Projet.InfoGen.Nom & "</p>")
        html.AppendLine("    <p>Adresse :  " & SoloPACNoyau.Projet.InfoGen.Adresse1 & " - " & SoloPACNoyau.Projet.InfoGen.Adresse2 & " - " &
                        SoloPACNoyau.Projet.InfoGen.CodePostal & " " & SoloPACNoyau.Projet.InfoGen.Ville & "</p>")
        html.AppendLine("    </BLOCKQUOTE></BLOCKQUOTE>")
        html.AppendLine("    <p>Date projet : " & SoloPACNoyau.Projet.InfoGen.DateProjet & "     Etude réalisée par : " &
                        SoloPACNoyau.Projet.InfoGen.EtudeRealiseePar & "</p>")
        html.AppendLine()
        html.AppendLine("    <p>Nom du fichier climatique utilisé : " & SoloPACNoyau.Projet.FichierMeteo & "</p>")

        html.AppendLine("    <h2>Capteurs solaires</h2>")
        html.AppendLine("    <h3>Champ de capteur</h3>")

        html.AppendLine("    <table>")

        ' The collector table has nine columns. Each data row fills them in this order: azimuth is
        ' given relative to south, tilt relative to horizontal, and the total surface comes from
        ' SCapteur1 rather than being multiplied out here.
        html.AppendLine(
            "        <tr><th>Champ</th><th>Marque</th><th>Modèle</th><th>Surface unitaire</th><th>Nombre</th><th>Surface totale</th><th>Orientation</th><th>Inclinaison</th><th>Fichier Caractéristiques</th></tr>")
        html.AppendLine("        <tr><td>1</td><td>" & SoloPACNoyau.Capteur1.Marque_Capteur & "</td><td>" & SoloPACNoyau.Capteur1.Modele_Capteur &
                        "</td><td>" & CStr(SoloPACNoyau.Capteur1.Scapt_Uni) & "m²</td><td>" &
                        CStr(SoloPACNoyau.Projet.Installation.Capteur1_NbCapteurs) & "</td><td>" & CStr(SoloPACNoyau.SCapteur1) &
                        "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.Capteur1_Azimuth) & "°/Sud</td><td>" &
                        CStr(SoloPACNoyau.Projet.Installation.Capteur1_Inclinaison) & "°/horizontale</td><td>" &
                        SoloPACNoyau.Projet.FichierCapteur1 & "</tr>")
        ' The second collector field row appears only when NbChampCapteurs is exactly 2. Any other
        ' count shows field 1 alone. This row reads Capteur2 and Scapteur2 in place of the field-1
        ' values.
        If SoloPACNoyau.Projet.Installation.NbChampCapteurs = 2 Then
            html.AppendLine("    <tr><td>2</td><td>" & SoloPACNoyau.Capteur2.Marque_Capteur & "</td><td>" & SoloPACNoyau.Capteur2.Modele_Capteur &
                            "</td><td>" & CStr(SoloPACNoyau.Capteur2.Scapt_Uni) & "m²</td><td>" &
                            CStr(SoloPACNoyau.Projet.Installation.Capteur2_NbCapteurs) & "</td><td>" & CStr(SoloPACNoyau.Scapteur2) &
                            "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.Capteur2_Azimuth) & "°/Sud</td><td>" &
                            CStr(SoloPACNoyau.Projet.Installation.Capteur2_Inclinaison) & "°/horizontale</td><td>" &
                            SoloPACNoyau.Projet.FichierCapteur2 & "</tr>")
        End If
        html.AppendLine("    </table>")

        html.AppendLine("    <h3>Circuit Primaire</h3>")
        html.AppendLine("    <p>Longueur du circuit primaire : " & CStr(SoloPACNoyau.Projet.Installation.Primaire_Long) &
                        " m                   Classe d'isolation : " & CStr(SoloPACNoyau.Projet.Installation.Primaire_ClasseIsolation) & "</p>")
        html.AppendLine()

        html.AppendLine("    <h2>PAC</h2>")

        html.AppendLine("    <table>")
        ' The temperature range decides the second test point. "Moyenne" selects the 55 °C outlet
        ' columns, and any other string selects the 65 °C columns. The first two value columns are
        ' always the 45 °C point.
        If SoloPACNoyau.PAC.GammeTemp_PAC = "Moyenne" Then
            T = "<th>COP B(10-7)W(47-55)</th><th>Pabs B(10-7)W(47-55)</th></tr>"
        Else
            T = "<th>COP B(10-7)W(55-65) </th><th>Pabs B(10-7)W(55-65)</th></tr>"
        End If


        html.AppendLine(
            "        <tr><th>Marque</th><th>Modèle</th><th>Nombre</th><th>Nom du fichier des caractéristiques PAC</th><th>COP B(10-7)W(40-45)</th><th>Pabs B(10-7)W(40-45)</th>" &
            T)

        ' This repeats the test at the header so the data cells land under the matching headings.
        ' If the two conditions differed, the COP and Pabs values would sit under the wrong
        ' temperature columns.
        If SoloPACNoyau.PAC.GammeTemp_PAC = "Moyenne" Then
            T = "<td>" & CStr(SoloPACNoyau.PAC.COP10_55) & "</td><td>" & CStr(SoloPACNoyau.PAC.PAbs10_55) & " kW </td></tr>"
        Else
            T = "<td>" & CStr(SoloPACNoyau.PAC.COP10_65) & "</td><td>" & CStr(SoloPACNoyau.PAC.PAbs10_65) & " kW</td></tr>"

        End If
        ' The row holds the make, model, number of units, characteristics file and the 45 °C COP
        ' and absorbed power. T then closes the row with the cells chosen just above.
        html.AppendLine("        <tr><td>" & SoloPACNoyau.PAC.Marque_PAC & "</td><td>" & SoloPACNoyau.PAC.Modele_PAC & "</td><td>" &
                        CStr(SoloPACNoyau.Projet.Installation.NbPAC) & "</td><td>" & SoloPACNoyau.Projet.FichierPAC & "</td><td>" &
                        CStr(SoloPACNoyau.PAC.COP10_45) & "</td><td>" & CStr(SoloPACNoyau.PAC.PAbs10_45) & " kW </td>" & T)

        html.AppendLine("    </table>")


        If WriteBDD_PAC = 1 Then
            html.AppendLine("    <h3>Matrice de la PAC prise en compte dans les calculs</h3>")
            html.AppendLine()
            html.AppendLine("    <table>")
            ' In the matrix, the header spans five condenser-outlet columns taken from
            ' MatricePAC_TempCond(0..4). Each following row starts with an evaporator-inlet
            ' temperature from MatricePAC_TempEvap(i). Both axes are indexed 0 to 4: i selects the
            ' row and j the column of MatricePAC_COP and MatricePAC_PAbs.
            html.AppendLine("<tr><th>&nbsp<th colspan = " & CStr(5) &
                            " > Temperature Sortie Condenseur</th></tr>")
            T = "<tr><th>Temp Entrée Evaporateur</th>"
            For j = 0 To 4
                T = T & "<th>" & CStr(SoloPACNoyau.MatricePAC_TempCond(j)) & "</th>"
            Next j
            T = T & "</tr>"

            html.AppendLine(T)

            For i = 0 To 4
                T = "<tr><th>" & CStr(SoloPACNoyau.MatricePAC_TempEvap(i)) & "</th>"
                For j = 0 To 4
                    ' Each cell starts in italics, the style the legend below gives to
                    ' interpolated or extrapolated points. It switches to bold only for the
                    ' construction points.
                    StringEx = "<i>"
                    String2Ex = "</i>"
                    ' Surlignement des points optimaux
                    If SoloPACNoyau.MatricePAC_TempEvap(i) = 10 Then
                        ' Bold applies only in the row whose evaporator temperature is 10. The 45
                        ' column is always bold, plus 55 when the range is "Moyenne" or 65 when it
                        ' is "Haute". With "Moyenne", the cells (10, 45) and (10, 55) are bold,
                        ' matching the two points in the PAC table. A range spelled neither way
                        ' bolds only the 45 point.
                        If SoloPACNoyau.MatricePAC_TempCond(j) = 45 Then
                            StringEx = "<b>"
                            String2Ex = "</b>"
                        End If
                        If SoloPACNoyau.MatricePAC_TempCond(j) = 55 And SoloPACNoyau.PAC.GammeTemp_PAC = "Moyenne" Then
                            StringEx = "<b>"
                            String2Ex = "</b>"
                        End If
                        If SoloPACNoyau.MatricePAC_TempCond(j) = 65 And SoloPACNoyau.PAC.GammeTemp_PAC = "Haute" Then
                            StringEx = "<b>"
                            String2Ex = "</b>"
                        End If
                    End If

                    ' A zero absorbed power prints a dash, which the legend explains as outside
                    ' the operating range. Other cells show COP and Pabs truncated to two decimals
                    ' by Int(x*100)/100: a COP of 3.4567 becomes Int(345.67)/100 = 3.45.
                    If SoloPACNoyau.MatricePAC_PAbs(i, j) <> 0 Then
                        T = T & "<td>" & StringEx
                        T = T & "COP=" & CStr(Int(SoloPACNoyau.MatricePAC_COP(i, j) * 100) / 100) & "&nbsp/&nbsp"
                        T = T & "Pabs=" & CStr(Int(SoloPACNoyau.MatricePAC_PAbs(i, j) * 100) / 100) & " kW"
                        T = T & String2Ex & "</td>"
                    Else
                        T = T & "<td>-</td>"
                    End If
                Next j
                T = T & "</tr>"
                html.AppendLine(T)
            Next i
            html.AppendLine("    </table>")
            html.AppendLine(
                "<p>La modélisation de la PAC est basée sur une matrice de performances. La matrice de performances est construite à partir de 2 points, et des formules d'interpolation/extrapolation utilisées dans le cadre de la RE2020. Cette matrice de performances, généralement pessimiste, peut ainsi conduire à des performances globales de l’installation de PAC Solaire moindres que celles constatées sur le terrain. </p>")
            html.AppendLine()
            html.AppendLine(
                "<p>Les chiffres en <b>gras</b> dans la matrice ci-dessus correspondent aux 2 points de construction, issus de mesure en laboratoire, selon la norme EN14511.</p>")
            html.AppendLine()
            html.AppendLine(
                "<p>Les chiffres en <i>italique</i> dans la matrice ci-dessus correspondent aux points interpolés ou extrapolés selon les formules de la RE2020.</p>")
            html.AppendLine()
            html.AppendLine(
                "<p>Les cases de la matrice avec "" - "" correspondent à des points en dehors de la plage de fonctionnement de la PAC.</p>")
            html.AppendLine()
        Else
            ' The same modelling paragraph appears in both branches. Only the detail about
            ' construction points differs, since this branch has no matrix to refer to.
            html.AppendLine(
                "<p>La modélisation de la PAC est basée sur une matrice de performances. La matrice de performances est construite à partir de 2 points, et des formules d'interpolation/extrapolation utilisées dans le cadre de la RE2020. Cette matrice de performances, généralement pessimiste, peut ainsi conduire à des performances globales de l’installation de PAC Solaire moindres que celles constatées sur le terrain. </p>")
            html.AppendLine()
            html.AppendLine("<p>Les 2 points de construction sont mesurés selon la norme EN14511.</p>")
            html.AppendLine()
        End If

        ' Ballon d'ECS

        If SoloPACNoyau.Projet.Installation.VarianteSysteme <> 100 Then
            ' The whole storage table sits inside the test that skips system 100. It has six
            ' columns and up to two rows: the preheating tank first, then the priority or backup
            ' tank.
            html.AppendLine("    <h2>Ballon d'eau chaude</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th>Type de Ballon</th><th>Volume unitaire (l)</th><th>Nombre de ballons</th><th>Isolation</th><th>Situation</th><th>Résistance électrique (W)</th></tr>")

            ' Ballon de préchauffage

            NomBallon = "Ballon Préchauffage ECS"
            ' Tank label defaults to preheating ECS. Systems 1000 and 3000 relabel it as a
            ' preheating buffer and 4000 as a heating buffer. The rest of the row always reads the
            ' StockPrechauffage fields.
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then NomBallon = "Ballon Tampon Préchauffage"
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then NomBallon = "Ballon Tampon Préchauffage"

            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then NomBallon = "Ballon Tampon Chauffage"

            ' NatureIsol 0 means mineral wool and any other value means polyurethane foam. The
            ' text starts with "mm" because it is appended straight after the thickness: an EpIsol
            ' of 50 prints "50mm Laine minérale".
            If SoloPACNoyau.Projet.Installation.StockPrechauffage_NatureIsol = 0 Then
                StringNatureIsolBallon = "mm Laine minérale"
            Else
                StringNatureIsolBallon = "mm Mousse polyuréthane"
            End If

            ' Situation 0 is indoors and any other value outdoors. The priority tank below follows
            ' the same rule.
            If SoloPACNoyau.Projet.Installation.StockPrechauffage_Situation = 0 Then
                StringSituation = "Intérieure"
            Else
                StringSituation = "Extérieure"
            End If

            ' The preheating tank shows its electric resistance (StockPrechauffage_Paux, in W)
            ' only for system 4000. Every other system prints a dash.
            StringResistance = "-"
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then
                StringResistance = CStr(SoloPACNoyau.Projet.Installation.StockPrechauffage_Paux)
            End If

            html.AppendLine(
                "        <tr><td>" & NomBallon & "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.StockPrechauffage_VolUni) &
                "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.StockPrechauffage_NbBallon) & "</td><td>" &
                CStr(SoloPACNoyau.Projet.Installation.StockPrechauffage_EpIsol) & StringNatureIsolBallon & "</td><td>" &
                StringSituation & "</td><td>" & StringResistance & "</td></tr>")

            ' Ballon d'appoint

            NomBallon = "Ballon ECS Appoint"
            ' Backup tank label by system: 20 gives "Prioritaire", 3000 a priority buffer, 4000
            ' plain ECS. All others keep "Ballon ECS Appoint".
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 20 Then NomBallon = "Ballon ECS Prioritaire"
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then NomBallon = "Ballon Tampon Prioritaire"
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then NomBallon = "Ballon ECS"

            If SoloPACNoyau.Projet.Installation.StockPrioritaire_NatureIsol = 0 Then
                StringNatureIsolBallon = "mm Laine minérale"
            Else
                StringNatureIsolBallon = "mm Mousse polyuréthane"
            End If

            If SoloPACNoyau.Projet.Installation.StockPrioritaire_Situation = 0 Then
                StringSituation = "Intérieure"
            Else
                StringSituation = "Extérieure"
            End If

            ' The priority tank resistance is shown for systems 20, 3000 and 4000. These are the
            ' same three systems that get the "Résistance electrique ECS" row in the monthly
            ' balance.
            StringResistance = "-"
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 20 Then
                StringResistance = CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_Paux)
            End If

            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then
                StringResistance = CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_Paux)
            End If
            If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then
                StringResistance = CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_Paux)
            End If

            ' Pas de tampon prioritaire pour la configuration 4 (non calculé)
            If SoloPACNoyau.Projet.Installation.VarianteSysteme <> 1000 Then
                ' For system 1000 this row is skipped, so the table holds only the preheating
                ' tank. The label and resistance text computed above are then unused.
                html.AppendLine(
                    "        <tr><td>" & NomBallon & "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_VolUni) &
                    "</td><td>" & CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_NbBallon) & "</td><td>" &
                    CStr(SoloPACNoyau.Projet.Installation.StockPrioritaire_EpIsol) & StringNatureIsolBallon & "</td><td>" &
                    StringSituation & "</td><td>" & StringResistance & "</td></tr>")
            End If
            html.AppendLine("    </table>")
        End If

        ' bool_html is a single flag reused for every optional section and row, and it is reset
        ' before each test. VB ignores case, so bool_HTML and bool_html are the same variable. The
        ' instantaneous preparation table is written for systems 30 and 130 only.
        bool_HTML = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 30 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then bool_html = True
        If bool_html = True Then
            html.AppendLine("    <h3>Préparation d'ECS en instantanée</h3>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th>Type</th><th>Puissance spécifique échangeur (W/°C)</th><th>Longueur canalisation (m)</th><th>Classe Isolation</th></tr>")

            NomBallon = "Préchauffage"
            ' StringInclinaison, StringEx and String2Ex serve as scratch strings for the three
            ' cells. The exchanger power is rounded down to a multiple of 1000 by
            ' Int(x/1000)*1000: 12345 gives 12000, and anything below 1000 gives 0. The circuit
            ' length is truncated to whole metres.
            StringInclinaison = CStr(Int(SoloPACNoyau.InstallationCalcul.ETPrec_KEch / 1000) * 1000)
            StringEx = CStr(Int(SoloPACNoyau.Projet.Installation.ETPrec_Circuit_Long))
            String2Ex = "Classe " & CStr(SoloPACNoyau.Projet.Installation.ETPrec_ClasseIsolation)
            html.AppendLine(
                "        <tr><td>" & NomBallon & "</td><td>" & StringInclinaison & "</td><td>" & StringEx & "</td><td>" &
                String2Ex & "</td></tr>")

            ' The backup row repeats the preheating row's formatting with the ETPrio values in
            ' place of ETPrec, so both rows stay aligned with the four headings.
            NomBallon = "Appoint"
            StringInclinaison = CStr(Int(SoloPACNoyau.InstallationCalcul.ETPrio_KEch / 1000) * 1000)
            StringEx = CStr(Int(SoloPACNoyau.Projet.Installation.ETPrio_Circuit_Long))
            String2Ex = "Classe " & CStr(SoloPACNoyau.Projet.Installation.ETPrio_ClasseIsolation)
            html.AppendLine(
                "        <tr><td>" & NomBallon & "</td><td>" & StringInclinaison & "</td><td>" & StringEx & "</td><td>" &
                String2Ex & "</td></tr>")

            html.AppendLine("    </table>")
        End If

        'Besoins ECS
        bool_HTML = True
        ' The ECS needs section is hidden for system 100. For 1000 and 3000, it is hidden only
        ' when Chauffage_OptionCalcul is 0. The continued single-line If runs the inner test only
        ' when the outer one holds, so other systems are never affected by that option.
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then _
            If SoloPACNoyau.Projet.Installation.Chauffage_OptionCalcul = 0 Then bool_html = False

        If bool_HTML = True Then
            html.AppendLine("    <h2>Besoins d'eau chaude sanitaire</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")
            html.AppendLine("<tr><td> Volume (l/j)</td>")
            For j = 1 To 12
                ' Volume and temperature are printed as stored, for months 1 to 12. The needs row
                ' goes through Int, so fractional kWh are dropped: 812.9 prints 812.
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsECS.VECS_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Température (°C)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsECS.TECS_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Besoins (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.BesoinsECS_m(j))) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("    </table>")
            html.AppendLine(
                "<p>Les besoins d'eau chaude sanitaire sont évalués aux points de puisage et non au niveau de la production.</p>")
            html.AppendLine("")
            html.AppendLine("<p>Fichier de besoins ECS : " & SoloPACNoyau.Projet.FichierBesoinsECS & "</p>")
        End If

        ' The loop description is hidden for systems 100, 1000 and 3000, the same set that drops
        ' the ECS needs row in the balance.
        bool_HTML = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then bool_html = False

        If bool_HTML = True Then
            html.AppendLine()
            html.AppendLine("    <h2>Bouclage sanitaire</h2>")
            StringEx = "Pas de bouclage sanitaire"
            ' VarianteBouclage 1 means a loop heater and 2 means the tank reheats the loop. Value
            ' 0 keeps the no-loop sentence, and the detail block below then stays out.
            If SoloPACNoyau.Projet.Installation.VarianteBouclage = 1 Then StringEx = "Bouclage sanitaire réchauffé par un réchauffeur de boucle"
            If SoloPACNoyau.Projet.Installation.VarianteBouclage = 2 Then StringEx = "Bouclage sanitaire réchauffé par le ballon "
            html.AppendLine("<p>" & StringEx & "</p>")

            ' Def_Bouclage selects how the loop was defined. 0 gives flow and temperature drop, 1
            ' gives length and insulation class, and 2 to 4 give a quality estimate as a share of
            ' ECS needs with an empty second paragraph. For any other value, StringEx still holds
            ' the loop description from above and is printed a second time.
            If SoloPACNoyau.Projet.Installation.VarianteBouclage > 0 Then
                String2Ex = ""
                If SoloPACNoyau.Projet.Installation.Def_Bouclage = 0 Then
                    StringEx = "Débit de bouclage = " & CStr(SoloPACNoyau.Projet.Installation.Bouclage_Debit) & " l/h"
                    String2Ex = "Delta T Température Aller-Retour = " & CStr(SoloPACNoyau.Projet.Installation.Bouclage_DT) & " °C"
                End If
                If SoloPACNoyau.Projet.Installation.Def_Bouclage = 1 Then
                    StringEx = "Longueur totale du circuit de bouclage = " & CStr(SoloPACNoyau.Projet.Installation.Bouclage_Long) & " m"
                    String2Ex = "Classe d'isolation du circuit = Classe" & CStr(SoloPACNoyau.Projet.Installation.Bouclage_ClasseIsolation)
                End If

                If SoloPACNoyau.Projet.Installation.Def_Bouclage = 2 Then
                    StringEx = "Bonne Qualité : approximativement 50% des besoins d'ECS"
                    String2Ex = ""
                End If
                If SoloPACNoyau.Projet.Installation.Def_Bouclage = 3 Then
                    StringEx = "Moyenne Qualité : approximativement 100% des besoins d'ECS"
                    String2Ex = ""
                End If
                If SoloPACNoyau.Projet.Installation.Def_Bouclage = 4 Then
                    StringEx = "Médiocre Qualité : approximativement 150% des besoins d'ECS"
                    String2Ex = ""
                End If
                html.AppendLine("<p>" & StringEx & "</p>")
                html.AppendLine("<p>" & String2Ex & "</p>")
            End If
        End If

        ' agir sur charge stockage chauffage
        idx = 0
        ' idx encodes which heating section to write. The Else binds to the inner If on the same
        ' logical line. So systems 1000 and 3000 give 1 when Chauffage_OptionCalcul is 0 and 2
        ' otherwise, and system 4000 gives 3 or 4 by the same rule. Any other system leaves idx at
        ' 0 and writes none of the four sections.
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then _
            If SoloPACNoyau.Projet.Installation.Chauffage_OptionCalcul = 0 Then idx = 1 Else idx = 2

        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then _
            If SoloPACNoyau.Projet.Installation.Chauffage_OptionCalcul = 0 Then idx = 3 Else idx = 4

        ' idx 1 shows only the monthly MTA loop load, truncated to whole kWh, with the name of the
        ' load file it came from.
        If idx = 1 Then
            ' charge ECS et charge MTA : solution calcul charge seule
            html.AppendLine("    <h2>Charge de la boucle MTA</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")
            html.AppendLine("<tr><td> Charge Boucle MTA (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.BoucleMTA_m(j))) & "</td>")
            Next j
            html.AppendLine("</tr>")

            html.AppendLine("    </table>")
            html.AppendLine("")
            html.AppendLine("<p>Fichier de charge de la boucle MTA : " & SoloPACNoyau.Projet.FichierChargeChauffage & "</p>")
        End If


        ' idx 2 comes from a needs file. It shows the monthly heating needs and setpoints as
        ' stored, then the MTA loop load computed from them, truncated by Int, followed by the
        ' emitter and distribution characteristics.
        If idx = 2 Then
            ' Charge ECS + MTA + charge MTA calculé : solution calcul besoins
            html.AppendLine("    <h2>Besoins de chauffage et charge de la boucle MTA</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")
            html.AppendLine("<tr><td> Besoins (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.BCH_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Temp consigne (°C)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.TIntCons_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Charge Boucle MTA Calculée (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.BoucleMTA_m(j))) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("    </table>")

            ' caracteristique des emetteurs
            html.AppendLine("    <h3>Caractéristiques des émetteurs de chaleur</h3>")
            html.AppendLine("    <table>")
            html.AppendLine("        <tr><th>Type</th><th>Temp ext de base (°C)</th><th>DT Nominal Emetteur (°C)</th><th>DT in/out emetteur</th></tr>")
            ChaineTexture = "Radiateurs"
            ' Type_Emetteur 1 means underfloor heating, and any other value means radiators. The
            ' same choice is repeated in the idx 4 section.
            If SoloPACNoyau.FichierBesoinsChauffage.Type_Emetteur = 1 Then
                ChaineTexture = "Plancher Chauffant"
            End If
            html.AppendLine("        <tr><td>" & ChaineTexture & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.TextBase) & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.DTNom) & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.DTEmetteur) & "</td></tr>")
            html.AppendLine("    </table>")


            ' Caracteristiques des canalisations
            html.AppendLine("    <h3>Caractéristiques du circuit de distribution</h3>")
            ' The distribution circuit is described by its total length in metres and its
            ' insulation class, both read from Projet.Installation.
            StringEx = "Longueur totale du circuit = " & CStr(SoloPACNoyau.Projet.Installation.Chauffage_Circuit_Long) & " m"
            String2Ex = "Classe d'isolation du circuit = Classe" & CStr(SoloPACNoyau.Projet.Installation.Chauffage_ClasseIsolation)
            html.AppendLine("<p>" & StringEx & "</p>")
            html.AppendLine("<p>" & String2Ex & "</p>")
            html.AppendLine("")

            'footer
            html.AppendLine("<p>Fichier de besoins de chauffage : " & SoloPACNoyau.Projet.FichierBesoinsChauffage & "</p>")
        End If

        ' idx 3 mirrors idx 1 for the heating loop. It reads BoucleChauffage_m and names
        ' FichierChargeChauffage.
        If idx = 3 Then
            html.AppendLine("    <h2>Charge de la boucle de chauffage</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")
            html.AppendLine("<tr><td> Charge Chauffage (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.BoucleChauffage_m(j))) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("    </table>")
            html.AppendLine("")

            'footer
            html.AppendLine("<p>Fichier de charge de chauffage : " & SoloPACNoyau.Projet.FichierChargeChauffage & "</p>")
        End If

        ' idx 4 repeats the layout of idx 2, with heating-loop figures from BoucleChauffage_m in
        ' place of the MTA loop. A change to one of these two sections usually needs the same
        ' change in the other.
        If idx = 4 Then
            html.AppendLine("    <h2>Besoins de chauffage et charge de la boucle chauffage</h2>")
            html.AppendLine("    <table>")
            html.AppendLine(
                "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")
            html.AppendLine("<tr><td> Besoins (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.BCH_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Temp consigne (°C)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.TIntCons_m(j)) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("<tr><td> Charge Chauffage Calculée (kWh)</td>")
            For j = 1 To 12
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.BoucleChauffage_m(j))) & "</td>")
            Next j
            html.AppendLine("</tr>")
            html.AppendLine("    </table>")

            ' caracteristique des emetteurs
            html.AppendLine("    <h3>Caractéristiques des émetteurs de chaleur</h3>")
            html.AppendLine("    <table>")
            html.AppendLine("        <tr><th>Type</th><th>Temp ext de base (°C)</th><th>DT Nominal Emetteur (°C)</th><th>DT in/out emetteur</th></tr>")
            ChaineTexture = "Radiateurs"
            If SoloPACNoyau.FichierBesoinsChauffage.Type_Emetteur = 1 Then
                ChaineTexture = "Plancher Chauffant"
            End If
            html.AppendLine("        <tr><td>" & ChaineTexture & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.TextBase) & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.DTNom) & "</td><td>" & CStr(SoloPACNoyau.FichierBesoinsChauffage.DTEmetteur) & "</td></tr>")
            html.AppendLine("    </table>")


            ' Caracteristiques des canalisations
            html.AppendLine("    <h3>Caractéristiques du circuit de distribution</h3>")
            StringEx = "Longueur totale du circuit = " & CStr(SoloPACNoyau.Projet.Installation.Chauffage_Circuit_Long) & " m"
            String2Ex = "Classe d'isolation du circuit = Classe" & CStr(SoloPACNoyau.Projet.Installation.Chauffage_ClasseIsolation)
            html.AppendLine("<p>" & StringEx & "</p>")
            html.AppendLine("<p>" & String2Ex & "</p>")
            html.AppendLine("")
            html.AppendLine("")

            'footer
            html.AppendLine("<p>Fichier de besoins de chauffage : " & SoloPACNoyau.Projet.FichierBesoinsChauffage & "</p>")
        End If

        'Besoins piscine

        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 110 Or
           SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then
            ' The pool section is written for systems 100, 110 and 130. This is the same set that
            ' adds the "Besoins Piscine" row to the monthly balance.
            html.AppendLine("    <h2>Besoins piscine</h2>")
            ' Piscine_OptionCalcul 1 describes the pool and its monthly schedule and names the
            ' needs file. Any other value prints only the name of the load file.
            If SoloPACNoyau.Projet.Installation.Piscine_OptionCalcul = 1 Then
                html.AppendLine("<h3>Description de la piscine</h3>")
                html.AppendLine("    <table>")
                html.AppendLine(
                    "        <tr><th>Surface (m²)</th><th>Profondeur (m)</th><th>Resist Couv (m².°C/W)</th><th>Situation</th><th>Exposition</th><th>Type</th><th>Puissance Specifique Echangeur (W/°C)</th></tr>")
                html.AppendLine("<tr><td>" & CStr(SoloPACNoyau.Projet.Installation.Piscine_Surface) & "</td>")
                html.AppendLine("<td>" & CStr(SoloPACNoyau.Projet.Installation.Piscine_Profondeur) & "</td>")
                html.AppendLine("<td>" & CStr(SoloPACNoyau.Projet.Installation.Piscine_ResistCouv) & "</td>")
                ' Situation 0 is an outdoor pool with an exposure cell. An indoor pool writes an
                ' empty exposure cell so that Type and the exchanger power stay under their
                ' headings. An exposure outside 0 to 2, or a type outside 0 to 3, writes no cell
                ' at all.
                If SoloPACNoyau.Projet.Installation.Piscine_Situation = 0 Then
                    html.AppendLine("<td>Extérieure</td>")
                    If SoloPACNoyau.Projet.Installation.Piscine_Exposition = 0 Then html.AppendLine("<td>Protégée du vent</td>")
                    If SoloPACNoyau.Projet.Installation.Piscine_Exposition = 1 Then html.AppendLine("<td>Semi Abritée</td>")
                    If SoloPACNoyau.Projet.Installation.Piscine_Exposition = 2 Then html.AppendLine("<td>Exposée au vent</td>")
                Else
                    html.AppendLine("<td>Intérieure</td>")
                    html.AppendLine("<td></td>")
                End If
                If SoloPACNoyau.Projet.Installation.Piscine_Type = 0 Then html.AppendLine("<td>Piscine résidentielle</td>")
                If SoloPACNoyau.Projet.Installation.Piscine_Type = 1 Then html.AppendLine("<td>Piscine d'hôtel</td>")
                If SoloPACNoyau.Projet.Installation.Piscine_Type = 2 Then html.AppendLine("<td>Piscine publique</td>")
                If SoloPACNoyau.Projet.Installation.Piscine_Type = 3 Then html.AppendLine("<td>Piscine à vagues</td>")
                ' The exchanger power comes from InstallationCalcul, not from Projet.Installation
                ' like the other pool inputs.
                html.AppendLine("<td>" & CStr(SoloPACNoyau.InstallationCalcul.Piscine_PuissEchPiscine) & "</td>")

                html.AppendLine("    <table>")
                html.AppendLine("<p></p>")
                html.AppendLine(
                    "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th>                      </tr>")

                html.AppendLine("<tr><td> Ouverture</td>")
                For j = 1 To 12
                    ' Ouverture compares with 0.0: zero prints closed, and any other value prints
                    ' open.
                    If SoloPACNoyau.FichierBesoinsPiscine.Piscine_Ouverte(j) = 0.0 Then
                        html.AppendLine("<td>Fermée</td>")
                    Else
                        html.AppendLine("<td>Ouverte</td>")
                    End If
                Next j
                html.AppendLine("</tr>")
                html.AppendLine("<tr><td> Temp Bassin (°C)</td>")
                For j = 1 To 12
                    html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsPiscine.Piscine_TPiscine(j)) & "</td>")
                Next j
                html.AppendLine("</tr>")

                html.AppendLine("<tr><td> Taux Renouv (%)</td>")
                For j = 1 To 12
                    html.AppendLine("<td>" & CStr(SoloPACNoyau.FichierBesoinsPiscine.Piscine_Renouv(j)) & "</td>")
                Next j
                html.AppendLine("</tr>")

                html.AppendLine("<tr><td> Couverture enlevée</td>")
                For j = 1 To 12
                    ' Each month gives the hours between which the cover is off, from
                    ' Piscine_Couv_Decouv to Piscine_Couv_Couv, as in "de 9 à 19 h".
                    html.AppendLine("<td> de " & CStr(SoloPACNoyau.FichierBesoinsPiscine.Piscine_Couv_Decouv(j)) & " à " &
                                    CStr(SoloPACNoyau.FichierBesoinsPiscine.Piscine_Couv_Couv(j)) & " h </td>")
                Next j
                html.AppendLine("</tr>")

                html.AppendLine("    </table>")


                'footer
                html.AppendLine("    <p>Nom du fichier de besoins utilisé : " & SoloPACNoyau.Projet.FichierBesoinsPiscine & "</p>")
            Else
                html.AppendLine("    <p>Nom du fichier de charge utilisé : " & SoloPACNoyau.Projet.FichierChargePiscine & "</p>")
            End If
        End If


        'Résultats de simulation
        html.AppendLine("    <h2>Résultats de simulation</h2>")
        ' The monthly balance has a label column, twelve months and a Total column. Every row
        ' therefore loops IdxMonth from 1 to 13, and index 13 holds the annual figure used again
        ' in the checks further down.
        html.AppendLine("    <h3>Bilan mensuel</h3>")
        html.AppendLine("    <table>")
        html.AppendLine(
            "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th><th>Total</th></tr>")

        html.AppendLine("<tr><td> Temp Ext (°C)</td>")
        For IdxMonth = 1 To 13
            ' Int(x*10)/10 keeps one decimal by rounding down. 12.37 gives 12.3, and for a
            ' negative temperature Int moves toward minus infinity, so -2.35 gives Int(-23.5) =
            ' -24, which is -2.4. Irradiation is truncated to whole kWh/m².
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Text_m(IdxMonth) * 10) / 10) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Rayo Horiz (kWh/m²)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.GHori_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Temp Eau Froide (°C)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.TEF_m(IdxMonth) * 10) / 10) & "</td>")
        Next
        html.AppendLine("</tr>")

        ' Besoins ECS
        bool_HTML = True
        ' The ECS row is omitted for systems 100, 1000 and 3000 whatever Chauffage_OptionCalcul
        ' holds. The ECS satisfaction check below uses the same exclusions.
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then bool_html = False

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Besoins ECS (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QECS_Puisage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        ' Bouclage
        If SoloPACNoyau.Projet.Installation.VarianteBouclage > 0 Then
            ' Loop losses appear whenever VarianteBouclage is above 0, for every system, including
            ' those whose loop description section was hidden.
            html.AppendLine("<tr><td> Pertes Bouclage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QBouclage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        ' Chauffage
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then
            ' Heating load appears for system 4000 only, and the MTA loop load below for 1000 and
            ' 3000. These are the same systems whose satisfaction checks divide by
            ' QChauffage_m(13) and QMTA_m(13).
            html.AppendLine("<tr><td> Charge Chauffage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QChauffage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        ' MTA
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then

            html.AppendLine("<tr><td> Charge Boucle MTA (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QMTA_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")


        End If
        'PAC Piscine
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 110 Or
           SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then

            html.AppendLine("<tr><td> Besoins Piscine (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPiscine_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        ' The condenser, compressor, evaporator, auxiliary and COP rows are written for every
        ' configuration.
        html.AppendLine("<tr><td> Energie Condenseur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPAC_Condenseur_m(IdxMonth))) & "</td>")

        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Energie Compresseur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Pabs_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Energie Evaporateur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPAC_Evaporateur_m(IdxMonth))) & "</td>")

        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Consommation Auxiliaires (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.WAux_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> COP (y compris auxiliaire)</td>")
        For IdxMonth = 1 To 13
            ' COP keeps two decimals by rounding down: 2.876 gives Int(287.6)/100 = 2.87.
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.COPMoyen_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        ' The ECS electric resistance row is written for systems 20, 3000 and 4000, matching the
        ' tanks that show a resistance in the storage table.
        bool_HTML = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 20 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Résistance electrique ECS (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Qaux_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Resist elec chauffage
        bool_HTML = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Résistance electrique chauffage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QauxChauffage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Rechauffeur bouclage
        bool_HTML = False
        ' The loop heater row exists only for VarianteBouclage 1, the loop-heater option described
        ' earlier.
        If SoloPACNoyau.Projet.Installation.VarianteBouclage = 1 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Réchauffeur Boucle (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QRechauffeurBoucle_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Chaudiere
        bool_HTML = False
        ' The useful boiler energy row is written for systems 10, 30, 100, 110, 130 and 1000. The
        ' MTA check below also adds QChaudiere_Total_m(13) for 1000 and 3000.
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 10 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 30 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 110 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then bool_html = True


        If bool_HTML = True Then
            html.AppendLine("<tr><td> Chaudière (utile) (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QChaudiere_Total_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        ' FSAV and FPAC are truncated to two decimals. Their index-13 values are compared with the
        ' Fonds Chaleur thresholds in the annual indicators.
        html.AppendLine("<tr><td> FSAV</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.FSAV_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> FPAC</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.FPAC_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("    </table>")

        html.AppendLine("    <h3>Aptitude du système à satisfaire les usages</h3>")
        ' on affichera le warning seulement si l'un des message est affiché
        ResultString = False
        ' Each satisfaction figure is a rounded percentage, Int(r*100 + 0.5). ResultString is only
        ' ever set to True here, so any single result under 95 shows the warning icon. For ECS,
        ' 4730 delivered over 5000 needed gives 94.6 + 0.5 = 95.1, which prints 95 with no
        ' warning. 4720 gives 94.4 + 0.5 = 94.9, which prints 94 and sets the flag.
        If SoloPACNoyau.Projet.Installation.VarianteSysteme <> 100 And SoloPACNoyau.Projet.Installation.VarianteSysteme <> 1000 And _
                SoloPACNoyau.Projet.Installation.VarianteSysteme <> 3000 Then
            pourcentagecharge = Int(SoloPACNoyau.QECS_Puisage_m(13) / SoloPACNoyau.BesoinsECS_m(13) * 100 + 0.5)
            If pourcentagecharge < 95 Then ResultString = True
            html.AppendLine("<p> Besoins ECS satisfait à " & CStr(pourcentagecharge) & " %</p>")
        End If

        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then
            ' The MTA loop counts boiler plus heat-pump supply against the loop load. Boiler 3000
            ' and PAC 6400 over a load of 10000 give 94 + 0.5, which is 94.5 → 94, so the warning
            ' flag is set.
            pourcentagecharge = Int((SoloPACNoyau.QChaudiere_Total_m(13) + SoloPACNoyau.QMTA_PAC_m(13)) / SoloPACNoyau.QMTA_m(13) * 100 + 0.5)
            If pourcentagecharge < 95 Then ResultString = True
            html.AppendLine("<p> Charge Boucle MTA satisfaite à " & CStr(pourcentagecharge) & " %</p>")
        End If

        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then
            ' Heating satisfaction is 100 minus the unmet share. An unmet 300 over a load of 12000
            ' gives 100 − 2.5 + 0.5 = 98, printed as 98 %.
            pourcentagecharge = Int(100 - SoloPACNoyau.QChauffageManque_m(13) / SoloPACNoyau.QChauffage_m(13) * 100 + 0.5)
            If pourcentagecharge < 95 Then ResultString = True
            html.AppendLine("<p> Charge Boucle chauffage satisfaite à " & CStr(pourcentagecharge) & " %</p>")
        End If

        If ResultString = True Then
            ' The warning picture is saved only when at least one check fell below 95. Like the
            ' logo, it goes into the Rapport folder under the bare name the img tag uses.
            FileimageWarning = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory(), "Rapport", "Warning.JPG")
            My.Resources.Warning.Save(FileimageWarning)
            html.AppendLine("    <img src='Warning.JPG' width=50 >")
        End If

        '	 Ind annuel
        html.AppendLine("    <h3>Indicateurs annuels</h3>")
        ' The test is strictly greater than, so a COP exactly equal to COPMoyenFondsChaleur takes
        ' the Else branch. The FSAV and FPAC tests below work the same way.
        If SoloPACNoyau.COPMoyen_m(13) > SoloPACNoyau.COPMoyenFondsChaleur Then
            StringEx = " : Critère Fonds Chaleur Satisfait (COP Moyen Annuel > " & CStr(SoloPACNoyau.COPMoyenFondsChaleur) & ")"
        Else
            StringEx = " : Critère Fonds Chaleur Non Atteint (COP Moyen Annuel < " & CStr(SoloPACNoyau.COPMoyenFondsChaleur) & ")"
        End If
        html.AppendLine("<p> COP Moyen Annuel = " & CStr(Int(SoloPACNoyau.COPMoyen_m(13) * 100) / 100) & StringEx & "</p>")

        If SoloPACNoyau.FSAV_m(13) > SoloPACNoyau.FSAVFondsChaleur Then
            StringEx = " : Critère Fonds Chaleur Satisfait (FSAV > " & CStr(SoloPACNoyau.FSAVFondsChaleur) & ")"
        Else
            StringEx = " : Critère Fonds Chaleur Non Atteint (FSAV < " & CStr(SoloPACNoyau.FSAVFondsChaleur) & ")"
        End If
        html.AppendLine("<p> Taux d'économie d'énergie FSAV = " & CStr(Int(SoloPACNoyau.FSAV_m(13) * 100) / 100) & StringEx &
                        "</p>")

        ' FPAC against its threshold decides whether the text says Joule-effect backup is allowed
        ' or forbidden.
        If SoloPACNoyau.FPAC_m(13) > SoloPACNoyau.FPACFondsChaleur Then
            StringEx = " : Appoint Effet Joule autorisé (FPAC > " & CStr(SoloPACNoyau.FPACFondsChaleur) & ")"
        Else
            StringEx = " : Appoint Effet Joule interdit (FPAC < " & CStr(SoloPACNoyau.FPACFondsChaleur) & ")"
        End If
        html.AppendLine("<p> Part des besoins couverte par la PAC FPAC = " & CStr(Int(SoloPACNoyau.FPAC_m(13) * 100) / 100) &
                        StringEx & "</p>")

        html.AppendLine("<p> </p>")
        html.AppendLine("<p> </p>")
        html.AppendLine("<p> </p>")
        html.AppendLine("<p> Rapport généré par SoloPACNoyau &nbsp" & SoloPACNoyau.HTMLVersion & "</p>")
        ' The whole page is written in one call, replacing any existing file at that path. The
        ' UTF-8 encoding matches the charset declared in the head, so accented labels display
        ' correctly.
        System.IO.File.WriteAllText(FileNameRapportHTML, html.ToString(), System.Text.Encoding.UTF8)

    End Sub
#End Region

#Region " Sub GenereRapportResultatHTML "
    ''' <summary>
    ''' Writes the monthly balance table alone, with the same rows and visibility rules as the full
    ''' report's balance. It saves no picture and adds no heading or indicators. A row added to or
    ''' changed in one of the two balances needs the same edit in the other.
    ''' </summary>
    Public Sub GenereRapportResultatHTML(ByVal FileNameRapportHTML As String)

        Dim IdxMonth As Integer

        Dim html As New Text.StringBuilder

        Dim bool_html, bool_ECS As Boolean

        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine("<html>")
        html.AppendLine("<head>")
        html.AppendLine("    <meta charset='UTF-8'>")
        html.AppendLine("    <title>Rapport de simulation</title>")
        html.AppendLine("    <style>")
        html.AppendLine("        body { font-family: Calibri; font-size:10pt;padding: 20px; }")
        html.AppendLine("        h1 {font-size:18pt; font-weight: bold; color:Black ; Bold}")
        html.AppendLine("        h2 {font-size:16pt; font-weight: bold; color:#0065B3}")
        html.AppendLine("        h3 {font-size:14pt; font-weight: bold; color:#F4756F}")
        html.AppendLine("        table { border-collapse: collapse; width: 100%; }")
        html.AppendLine("        th, td { border: 1px solid black; padding: 3px; }")
        html.AppendLine("        th { background-color: #f0f0f0; }")
        html.AppendLine("        img { max-width: 1200px; display: block; margin-bottom: 20px; }")
        html.AppendLine("    </style>")
        html.AppendLine("</head>")
        ' The table follows the head directly, with no body element or heading, so the page shows
        ' only the monthly balance.
        html.AppendLine("    <table>")

        html.AppendLine(
            "        <tr><th></th><th>Jan</th><th>Fev</th><th>Mar</th><th>Avr</th><th>Mai</th><th>Jun</th><th>Jui</th><th>Aou</th><th>Sep</th><th>Oct</th><th>Nov</th><th>Dec</th><th>Total</th></tr>")

        html.AppendLine("<tr><td> Temp Ext (°C)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Text_m(IdxMonth) * 10) / 10) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Rayo Horiz (kWh/m²)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.GHori_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Temp Eau Froide (°C)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.TEF_m(IdxMonth) * 10) / 10) & "</td>")
        Next
        html.AppendLine("</tr>")

        ' bool_ECS follows the same exclusions as the ECS row in GenereRapportHTML: systems 100,
        ' 1000 and 3000.
        bool_ECS = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_ECS = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then bool_ECS = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then bool_ECS = False

        If bool_ECS = True Then
            html.AppendLine("<tr><td> Besoins ECS (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QECS_Puisage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        If SoloPACNoyau.Projet.Installation.VarianteBouclage > 0 Then
            html.AppendLine("<tr><td> Pertes Bouclage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QBouclage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If


        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then

            html.AppendLine("<tr><td> Charge Chauffage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QChauffage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")

        End If


        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then


            html.AppendLine("<tr><td> Charge Boucle MTA (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QMTA_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")

        End If

        'PAC Piscine
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Or SoloPACNoyau.Projet.Installation.VarianteSysteme = 110 Or
           SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then

            html.AppendLine("<tr><td> Besoins Piscine (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPiscine_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        html.AppendLine("<tr><td> Energie Condenseur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPAC_Condenseur_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Energie Compresseur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Pabs_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Energie Evaporateur (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QPAC_Evaporateur_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> Consommation Auxiliaires (kWh)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.WAux_m(IdxMonth))) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> COP (y compris auxiliaire)</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.COPMoyen_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        ' The ECS resistance, heating resistance, loop heater and boiler conditions below must
        ' stay the same as in GenereRapportHTML for the two balances to match.
        bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 20 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 3000 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Résistance electrique ECS (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.Qaux_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Resist elec chauffage
        bool_HTML = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 4000 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Résistance electrique chauffage (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QauxChauffage_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Rechauffeur bouclage
        bool_HTML = False
        If SoloPACNoyau.Projet.Installation.VarianteBouclage = 1 Then bool_html = True

        If bool_HTML = True Then
            html.AppendLine("<tr><td> Réchauffeur Boucle (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QRechauffeurBoucle_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        'Chaudiere
        bool_html = False
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 10 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 30 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 100 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 110 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 130 Then bool_html = True
        If SoloPACNoyau.Projet.Installation.VarianteSysteme = 1000 Then bool_html = True

        If bool_html = True Then
            html.AppendLine("<tr><td> Chaudière (utile) (kWh)</td>")
            For IdxMonth = 1 To 13
                html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.QChaudiere_Total_m(IdxMonth))) & "</td>")
            Next
            html.AppendLine("</tr>")
        End If

        html.AppendLine("<tr><td> FSAV</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.FSAV_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("<tr><td> FPAC</td>")
        For IdxMonth = 1 To 13
            html.AppendLine("<td>" & CStr(Int(SoloPACNoyau.FPAC_m(IdxMonth) * 100) / 100) & "</td>")
        Next
        html.AppendLine("</tr>")

        html.AppendLine("    </table>")

        ' The page is written in one call with UTF-8 encoding, replacing any earlier file at
        ' FileNameRapportHTML.
        System.IO.File.WriteAllText(FileNameRapportHTML, html.ToString(), System.Text.Encoding.UTF8)
    End Sub
#End Region
End Module
