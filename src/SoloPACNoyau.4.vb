' Fills the project form from the loaded `Projet` object in a single pass. It first writes a
' plain-text dump of the file names and installation parameters into `TextBoxFichierInstallation`.
' It then copies each value into its input control. `Projet.Installation.VarianteSysteme` decides
' which group boxes are shown and how the storage tanks are titled. The system and loop variants
' are combined into a number that picks the schematic image from the resources. For systems 1000
' and 3000 the method also writes back to the model: it forces `VarianteBouclage` to 0 before that
' value is read further down. Heating emitter data comes from `FichierBesoinsChauffage`, and
' collector unit surfaces from `Capteur1` and `Capteur2`.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Math
Imports System.IO.Compression


Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every project field on the form from `Projet`. It can be called again after a load
    ''' or an edit, because each text area and combo list it fills is cleared or overwritten first.
    ''' Group boxes are only shown or hidden here and never rebuilt, so a system or option value
    ''' that matches none of the cases leaves those controls as the previous call set them.
    ''' </summary>
    Private Sub Affiche_Projet()

        ' Clearing first stops a second call from appending a second copy of the dump under the
        ' first; every later line is added with `AppendText` and ends with `vbCrLf`.
        TextBoxFichierInstallation.Clear()
        ' `+` concatenates here because both operands are strings; a file name that is Nothing is
        ' joined as an empty string.
        TextBoxFichierInstallation.AppendText("Fichier Installation = " + FileNameInstallation + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Météo = " + Projet.FichierMeteo + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Besoins ECS = " + Projet.FichierBesoinsECS + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Besoins Piscine = " + Projet.FichierBesoinsPiscine + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Charge Piscine = " + Projet.FichierChargePiscine + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Besoins Chauffage = " + Projet.FichierBesoinsChauffage + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Charge Chauffage = " + Projet.FichierChargeChauffage + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Capteur Champ n°1 = " + Projet.FichierCapteur1 + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier Capteur Champ n°2 = " + Projet.FichierCapteur2 + vbCrLf)
        TextBoxFichierInstallation.AppendText("Fichier PAC = " + Projet.FichierPAC + vbCrLf)

        ' The separator splits the list of source files from the parameter dump that follows.
        TextBoxFichierInstallation.AppendText("=========================================================" + vbCrLf)

        TextBoxFichierInstallation.AppendText("Definition generale de l'installation" + vbCrLf)
        ' `CStr` formats numbers with the current culture, so decimal values in the dump use the
        ' regional decimal separator.
        TextBoxFichierInstallation.AppendText(" - VarianteSysteme = " + CStr(Projet.Installation.VarianteSysteme) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Variante Bouclage = " + CStr(Projet.Installation.VarianteBouclage) + vbCrLf)
        ' Only the count is printed here; the second collector field is dumped below whatever the
        ' count says, so its values appear even for a single-field installation.
        TextBoxFichierInstallation.AppendText(" - Nombre de Champs de capteurs (1 ou 2) = " + CStr(Projet.Installation.NbChampCapteurs) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables generales du champ de capteurs n°1" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de capteurs = " + CStr(Projet.Installation.Capteur1_NbCapteurs) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de nappes = " + CStr(Projet.Installation.Capteur1_NbNappesCapteurs) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Azimuth = " + CStr(Projet.Installation.Capteur1_Azimuth) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Inclinaison = " + CStr(Projet.Installation.Capteur1_Inclinaison) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Exposition au vent du capteur = " + CStr(Projet.Installation.Capteur1_Exposition) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables generales du champ de capteurs n°2" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de capteurs = " + CStr(Projet.Installation.Capteur2_NbCapteurs) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de nappes = " + CStr(Projet.Installation.Capteur2_NbNappesCapteurs) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Azimuth = " + CStr(Projet.Installation.Capteur2_Azimuth) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Inclinaison = " + CStr(Projet.Installation.Capteur2_Inclinaison) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Exposition au vent du capteur = " + CStr(Projet.Installation.Capteur2_Exposition) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables generales des PAC" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de PAC = " + CStr(Projet.Installation.NbPAC) + vbCrLf)

        ' Units are appended as text only for volume and insulation thickness; the other values
        ' are printed bare.
        TextBoxFichierInstallation.AppendText("Variables caracteristiques du (des) ballons de stockage prechauffage" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de ballons = " + CStr(Projet.Installation.StockPrechauffage_NbBallon) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Volume unitaire = " + CStr(Projet.Installation.StockPrechauffage_VolUni) + " litres" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Epaisseur isolant = " + CStr(Projet.Installation.StockPrechauffage_EpIsol) + " mm" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nature isolant = " + CStr(Projet.Installation.StockPrechauffage_NatureIsol) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Situation du ballon = " + CStr(Projet.Installation.StockPrechauffage_Situation) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température du local = " + CStr(Projet.Installation.StockPrechauffage_Tenv) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température de consigne du ballon de prechauffage" + CStr(Projet.Installation.StockPrechauffage_Tcons) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Puissance résistance appoint = " + CStr(Projet.Installation.StockPrechauffage_Paux) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables caracteristiques du (des) ballons de stockage prioritaire" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nombre de ballons = " + CStr(Projet.Installation.StockPrioritaire_NbBallon) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Volume unitaire = " + CStr(Projet.Installation.StockPrioritaire_VolUni) + " litres" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Epaisseur isolant = " + CStr(Projet.Installation.StockPrioritaire_EpIsol) + " mm" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Nature isolant = " + CStr(Projet.Installation.StockPrioritaire_NatureIsol) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Situation du ballon = " + CStr(Projet.Installation.StockPrioritaire_Situation) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Temperature du local = " + CStr(Projet.Installation.StockPrioritaire_Tenv) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Puissance résistance appoint = " + CStr(Projet.Installation.StockPrioritaire_Paux) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température consigne résistance = " + CStr(Projet.Installation.StockPrioritaire_TconsPaux) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Débit chaudière = " + CStr(Projet.Installation.StockPrioritaire_DebitChaudiere) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température consigne chaudière = " + CStr(Projet.Installation.StockPrioritaire_TconsChaudiere) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables caracteristiques du circuit primaire " + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Longueur du circuit primaire = " + CStr(Projet.Installation.Primaire_Long) + " m" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Classe d'isolation du circuit primaire = " + CStr(Projet.Installation.Primaire_ClasseIsolation) + vbCrLf)

        ' The bouclage section is always printed, whatever `VarianteBouclage` holds; the condition
        ' in the heading is informational only.
        TextBoxFichierInstallation.AppendText("Variables caracteristiques du bouclage sanitaire (Si VarianteBouclage <>0)" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Définition du circuit de bouclage sanitaire = " + CStr(Projet.Installation.Def_Bouclage) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Débit du bouclage sanitaire = " + CStr(Projet.Installation.Bouclage_Debit) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Différence température aller-retour circuit bouclage = " + CStr(Projet.Installation.Bouclage_DT) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Longueur du circuit de bouclage = " + CStr(Projet.Installation.Bouclage_Long) + " m" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Classe d'isolation du circuit bouclage = " + CStr(Projet.Installation.Bouclage_ClasseIsolation) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température de départ de référence circuit bouclage = " + CStr(Projet.Installation.TDepBoucle_Reference) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Différence de température de référence circuit bouclage = " + CStr(Projet.Installation.DTBoucle_Reference) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température d'environnement circuit bouclage = " + CStr(Projet.Installation.TEnvBoucle) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables caracteristiques des circuits de préparation ECS Instantané (Si ECS=3)" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Longueur du circuit préchauffage ECS instantanée = " + CStr(Projet.Installation.ETPrec_Circuit_Long) + " m" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Classe d'isolation du circuit préchauffage ECS instantanée = " + CStr(Projet.Installation.ETPrec_ClasseIsolation) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Longueur du circuit prioritaire ECS instantanée = " + CStr(Projet.Installation.ETPrio_Circuit_Long) + " m" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Classe d'isolation du circuit prioritaire ECS instantanée = " + CStr(Projet.Installation.ETPrio_ClasseIsolation) + vbCrLf)

        ' The option meanings in these headings (0 = load file, 1 = simplified calculation) match
        ' the radio buttons chosen for `Piscine_OptionCalcul` and `Chauffage_OptionCalcul` further
        ' down.
        TextBoxFichierInstallation.AppendText("Variables caracteristiques du chauffage des piscines (Si Piscine=1)" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Option de calcul des besoins piscine (0=FichierCharge/1=CalculSimplifié) = " + CStr(Projet.Installation.Piscine_OptionCalcul) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Surface des bassins = " + CStr(Projet.Installation.Piscine_Surface) + " m²" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Profondeur des bassins = " + CStr(Projet.Installation.Piscine_Profondeur) + " m" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Résistance thermique de la couverture des bassins = " + CStr(Projet.Installation.Piscine_ResistCouv) + " m².°C/W" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Situation de la piscine (0=Extérieure/1=Intérieure) = " + CStr(Projet.Installation.Piscine_Situation) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Exposition au vent (0=Protégée/1=Exposée) = " + CStr(Projet.Installation.Piscine_Exposition) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Type de piscine (0=Résidentiel/1=Hôtel/2=Publique/3=A vagues) = " + CStr(Projet.Installation.Piscine_Type) + vbCrLf)

        TextBoxFichierInstallation.AppendText("Variables caracteristiques du chauffage des locaux (Si VarianteSysteme=1000, 3000, 4000)" + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Option de calcul des besoins chauffage (0=FichierCharge/1=CalculSimplifié) = " + CStr(Projet.Installation.Chauffage_OptionCalcul) + vbCrLf)
        TextBoxFichierInstallation.AppendText(" - Température de consigne du ballon tampon (Si Variante = 1000 ou Variante = 3000) = " + CStr(Projet.Installation.Chauffage_TconsBallonTampon) + vbCrLf)

        ' From here the method fills the editable controls, starting with the general project
        ' information.
        TextBoxNomProjet.Text = Projet.InfoGen.Nom
        TextBoxAdresse1.Text = Projet.InfoGen.Adresse1
        TextBoxAdresse2.Text = Projet.InfoGen.Adresse2
        TextBoxCodePostal.Text = Projet.InfoGen.CodePostal
        ' The town combo is rebuilt with the saved town as its only item, so index 0 is always
        ' valid right after the `Add`; `Items.Add` throws if the value is Nothing.
        ComboBoxVille.Items.Clear()
        ComboBoxVille.Items.Add(Projet.InfoGen.Ville)
        ComboBoxVille.SelectedIndex = 0
        TextBoxEtudeRealisee.Text = Projet.InfoGen.EtudeRealiseePar
        TextBoxDate.Text = Projet.InfoGen.DateProjet
        LabelFichierClimatique.Text = "Fichier Climatique : " + Projet.FichierMeteo

        ' Each system variant selects its usage entry and shows or hides the group boxes it uses.
        ' The combo index does not follow numeric order: 10 maps to 0, 30 to 1, 20 to 2, 100 to 3,
        ' 110 to 4, 130 to 5, 1000 to 6, 3000 to 7 and 4000 to 8.
        Select Case Projet.Installation.VarianteSysteme
            ' Variant 10 is domestic hot water with a preheat tank and a backup tank heated by the
            ' boiler, so the boiler group is shown and the electric-resistance groups are hidden.
            Case 10
                ComboBoxUsage.SelectedIndex = 0
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = True
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = True
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 20 differs from 10 in three ways: the second tank is titled "Prioritaire",
            ' its resistance backup group replaces the boiler group, and the preheat setpoint
            ' group is hidden.
            Case 20
                ComboBoxUsage.SelectedIndex = 2
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Prioritaire"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = False
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = False
                GroupBoxStockPrioritaireResistanceAppoint.Visible = True
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 30 is laid out like 10 but also shows both technical-water groups.
            Case 30
                ComboBoxUsage.SelectedIndex = 1
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = True
                GroupBoxEauTechnique_BallonPrechauffage.Visible = True
                GroupBoxEauTechnique_BallonPrioritaire.Visible = True
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = True
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 100 is pool only, so every hot-water, tank and loop group is hidden and only
            ' the pool group remains.
            Case 100
                ComboBoxUsage.SelectedIndex = 3
                GroupBoxBesoinsECS.Visible = False
                GroupBoxBouclageSanitaire.Visible = False
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                GroupBoxBallonPrioritaire.Visible = False
                GroupBoxBallonPrechauffage.Visible = False
                GroupBoxStockPrechauffage_Tcons.Visible = False
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = True
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = False
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 110 adds the pool group to the layout of variant 10.
            Case 110
                ComboBoxUsage.SelectedIndex = 4
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxStockPrechauffage_Tcons.Visible = True
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = True
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = True
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 130 adds the pool group to the layout of variant 30.
            Case 130
                ComboBoxUsage.SelectedIndex = 5
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxEauTechnique_BallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = True
                GroupBoxEauTechnique_BallonPrioritaire.Visible = True
                GroupBoxPiscine.Visible = True
                GroupBoxChauffage.Visible = False
                GroupBoxChaudiereAppoint.Visible = True
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 1000 is heating with a single buffer tank, so the priority tank is hidden
            ' and the two tanks are retitled as buffer tanks. The hot-water needs group is shown
            ' only when the heating option is not 0, that is, when no load file is used.
            Case 1000
                ComboBoxUsage.SelectedIndex = 6
                If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                    GroupBoxBesoinsECS.Visible = False
                Else
                    GroupBoxBesoinsECS.Visible = True
                End If
                ' Written into the model before the loop `Select Case` below reads it. This forces
                ' the loop combo to index 0 and hides the loop definition, and it keeps the
                ' schematic number equal to 1000.
                Projet.Installation.VarianteBouclage = 0
                GroupBoxBouclageSanitaire.Visible = False
                GroupBoxBallonPrechauffage.Text = "Ballon Tampon Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon Tampon Prioritaire"
                GroupBoxBallonPrioritaire.Visible = False
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxStockPrechauffage_Tcons.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = True
                GroupBoxChaudiereAppoint.Visible = True
                GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = True
            ' Variant 3000 uses both buffer tanks and the priority-tank resistance backup instead
            ' of the boiler, with the same rules for the needs group and the loop as 1000.
            Case 3000
                ComboBoxUsage.SelectedIndex = 7
                If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                    GroupBoxBesoinsECS.Visible = False
                Else
                    GroupBoxBesoinsECS.Visible = True
                End If
                Projet.Installation.VarianteBouclage = 0
                GroupBoxBouclageSanitaire.Visible = False
                GroupBoxBallonPrechauffage.Text = "Ballon Tampon Préchauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon Tampon Prioritaire"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = False
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = True
                GroupBoxChaudiereAppoint.Visible = False
                GroupBoxStockPrioritaireResistanceAppoint.Visible = True
                GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                GroupBoxVariante1000.Visible = False
            ' Variant 4000 combines a heating buffer tank with a hot-water tank and shows both
            ' resistance backup groups. Only this case sets `ComboBoxBouclage.Enabled`; no other
            ' case touches it, so it keeps its earlier state.
            Case 4000
                ComboBoxUsage.SelectedIndex = 8
                ComboBoxBouclage.Enabled = True
                GroupBoxBesoinsECS.Visible = True
                GroupBoxBouclageSanitaire.Visible = True
                GroupBoxBallonPrechauffage.Text = "Ballon Tampon Chauffage"
                GroupBoxBallonPrioritaire.Text = "Ballon ECS"
                GroupBoxBallonPrioritaire.Visible = True
                GroupBoxBallonPrechauffage.Visible = True
                GroupBoxStockPrechauffage_Tcons.Visible = False
                GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                GroupBoxPiscine.Visible = False
                GroupBoxChauffage.Visible = True
                GroupBoxChaudiereAppoint.Visible = False
                GroupBoxStockPrioritaireResistanceAppoint.Visible = True
                GroupBoxStockPrechauffageResistanceAppoint.Visible = True
                GroupBoxVariante1000.Visible = False
        End Select

        'Variante Bouclage
        Select Case Projet.Installation.VarianteBouclage
            ' Runs after the system case, so for 1000 and 3000 it always sees 0. A value outside
            ' 0–2 leaves the combo and the definition group unchanged.
            Case 0
                ComboBoxBouclage.SelectedIndex = 0
                GroupBoxDefinitionBouclage.Visible = False
            Case 1
                ComboBoxBouclage.SelectedIndex = 1
                GroupBoxDefinitionBouclage.Visible = True
            Case 2
                ComboBoxBouclage.SelectedIndex = 2
                GroupBoxDefinitionBouclage.Visible = True
        End Select

        ' The schematic number is the system variant plus the loop variant. For example, system 20
        ' with loop 1 gives 21, and 4000 with loop 2 gives 4002. The loop is not added for 1000
        ' and 3000, which were already forced to loop 0.
        VarianteCalcul = Projet.Installation.VarianteSysteme
        If (VarianteCalcul <> 1000) And (VarianteCalcul <> 3000) Then VarianteCalcul = VarianteCalcul + Projet.Installation.VarianteBouclage

        ' The resource name is "Configuration" followed by that number, for example
        ' "Configuration21". `GetObject` returns Nothing when no resource has that name, which
        ' leaves the picture box empty; the Object result is converted implicitly to Image.
        PictureBoxSchema.Image = My.Resources.ResourceManager.GetObject("Configuration" & VarianteCalcul)

        ' 1000 and 3000 are the only values that show the heating-load diagram with MTA; every
        ' other combined number shows the one without it.
        If VarianteCalcul = 1000 Or VarianteCalcul = 3000 Then
            PictureBoxDefChauffage.Image = My.Resources.DefinitionChargeChauffageAvecMTA
        Else
            PictureBoxDefChauffage.Image = My.Resources.DefinitionChargeChauffageSansMTA
        End If


        'Variables capteurs n°1
        If Projet.Installation.NbChampCapteurs = 1 Then
            ' Any field count other than 1 selects the second entry and shows the second collector
            ' field.
            ComboBoxNbChampCapteurs.SelectedIndex = 0
            GroupBoxChampCapteur2.Visible = False
        Else
            ComboBoxNbChampCapteurs.SelectedIndex = 1
            GroupBoxChampCapteur2.Visible = True
        End If

        ' Numeric model values are assigned to `Text` through implicit conversion, again using the
        ' current culture.
        TextBoxNbCapteurs1.Text = Projet.Installation.Capteur1_NbCapteurs
        TextBoxInclinaisonCapteur1.Text = Projet.Installation.Capteur1_Inclinaison
        TextBoxOrientationCapteur1.Text = Projet.Installation.Capteur1_Azimuth
        TextBoxNbNappesCapteur1.Text = Projet.Installation.Capteur1_NbNappesCapteurs
        ' Total area is the collector count times the unit area from `Capteur1`. For example, 10
        ' collectors of 2.5 m² display "soit 25 m²"; the multiplication runs before the `&`
        ' concatenation.
        LabelCapteur1STotale.Text = "soit " & Projet.Installation.Capteur1_NbCapteurs * Capteur1.Scapt_Uni & " m²"
        ' The stored exposure is used directly as the combo index, so it must lie within the
        ' combo's item range or setting `SelectedIndex` throws.
        ComboBoxExpositionCapteur1.SelectedIndex = Projet.Installation.Capteur1_Exposition
        LabelNomFichierCapteur1.Text = "Fichier Capteur : " + Projet.FichierCapteur1

        'Variables capteurs n°2
        TextBoxNbCapteurs2.Text = Projet.Installation.Capteur2_NbCapteurs
        TextBoxInclinaisonCapteur2.Text = Projet.Installation.Capteur2_Inclinaison
        TextBoxOrientationCapteur2.Text = Projet.Installation.Capteur2_Azimuth
        TextBoxNbNappesCapteur2.Text = Projet.Installation.Capteur2_NbNappesCapteurs
        ' Uses `Capteur2`'s unit area and is filled even when the second field is hidden.
        LabelCapteur2STotale.Text = "soit " & Projet.Installation.Capteur2_NbCapteurs * Capteur2.Scapt_Uni & " m²"
        ComboBoxExpositionCapteur2.SelectedIndex = Projet.Installation.Capteur2_Exposition
        LabelNomFichierCapteur2.Text = "Fichier Capteur : " + Projet.FichierCapteur2


        'Variables primaires
        TextBoxPrimaireLong.Text = Projet.Installation.Primaire_Long
        ' Insulation classes are stored from 1 and combo indexes start at 0, so class 1 selects
        ' index 0. A stored 0 gives −1, which clears the selection. The same offset is applied to
        ' every class combo below.
        ComboBox_Primaire_ClasseIsolation.SelectedIndex = Projet.Installation.Primaire_ClasseIsolation - 1

        'Nombre de PAC
        TextBoxNbPAC.Text = Projet.Installation.NbPAC
        LabelFichierPAC.Text = "Fichier PAC : " + Projet.FichierPAC

        'Variables ballon de prechauffage
        TextBoxNbBallon_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_NbBallon
        TextBoxStock_VolUni_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_VolUni
        ' Situation 0 enables the room-temperature box and fills it. Any other situation disables
        ' the box and leaves its text from the previous call, not from the model.
        If Projet.Installation.StockPrechauffage_Situation = 0 Then
            RadioButtonStock_Situation0_BallonPrechauffage.Checked = True
            TextBoxStock_Tenv_BallonPrechauffage.Enabled = True
            TextBoxStock_Tenv_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_Tenv
        Else
            RadioButtonStock_Situation1_BallonPrechauffage.Checked = True
            TextBoxStock_Tenv_BallonPrechauffage.Enabled = False
        End If
        TextBoxStock_EpIsol_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_EpIsol
        ' Insulation nature is two-way: 0 checks the first radio button and any other value checks
        ' the second.
        If Projet.Installation.StockPrechauffage_NatureIsol = 0 Then
            RadioButtonStock_NatureIsol0_BallonPrechauffage.Checked = True
        Else
            RadioButtonStock_NatureIsol1_BallonPrechauffage.Checked = True
        End If

        TextBoxStockPrechauffage_Paux.Text = Projet.Installation.StockPrechauffage_Paux
        ' Both preheat values are written even when their groups are hidden for the current
        ' system.
        TextBoxStockPrechauffage_Tcons.Text = Projet.Installation.StockPrechauffage_Tcons

        'Variables circuit preparation EFC instantanee
        ComboBox_ETPrec_ClasseIsolation.SelectedIndex = Projet.Installation.ETPrec_ClasseIsolation - 1
        TextBoxETPrec_Circuit_Long.Text = Projet.Installation.ETPrec_Circuit_Long

        'Variables ballon prioritaire
        TextBoxNbBallon_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_NbBallon
        TextBoxStock_VolUni_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_VolUni
        ' Same rule as the preheat tank: the room temperature is refreshed only when the situation
        ' is 0.
        If Projet.Installation.StockPrioritaire_Situation = 0 Then
            RadioButtonStock_Situation0_BallonPrioritaire.Checked = True
            TextBoxStock_Tenv_BallonPrioritaire.Enabled = True
            TextBoxStock_Tenv_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_Tenv
        Else
            RadioButtonStock_Situation1_BallonPrioritaire.Checked = True
            TextBoxStock_Tenv_BallonPrioritaire.Enabled = False
        End If
        TextBoxStock_EpIsol_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_EpIsol
        If Projet.Installation.StockPrioritaire_NatureIsol = 0 Then
            RadioButtonStock_NatureIsol0_BallonPrioritaire.Checked = True
        Else
            RadioButtonStock_NatureIsol1_BallonPrioritaire.Checked = True
        End If


        'Variables circuit préparation ECSprioritaire instantanée
        ComboBox_ETPrio_ClasseIsolation.SelectedIndex = Projet.Installation.ETPrio_ClasseIsolation - 1
        TextBoxETPrio_Circuit_Long.Text = Projet.Installation.ETPrio_Circuit_Long
        ' The resistance and boiler values are filled whichever of their groups the system case
        ' made visible.
        TextBoxStockPrioritaire_Paux.Text = Projet.Installation.StockPrioritaire_Paux
        TextBoxStockPrioritaire_TconsPaux.Text = Projet.Installation.StockPrioritaire_TconsPaux
        TextBoxStockPrioritaire_DebitChaudiere.Text = Projet.Installation.StockPrioritaire_DebitChaudiere
        TextBoxStockPrioritaire_TconsChaudiere.Text = Projet.Installation.StockPrioritaire_TconsChaudiere

        'Variables besoins ECS
        LabelFichierBesoinsECS.Text = "Fichier Besoins ECS : " + Projet.FichierBesoinsECS

        'Definition bouclage
        Select Case Projet.Installation.Def_Bouclage
            ' The loop definition enables only the inputs that mode uses: 0 takes flow and
            ' temperature difference, 1 takes length and insulation class, and 2 to 4 take none of
            ' them. A value outside 0–4 leaves the radio buttons and enabled states unchanged.
            Case 0
                RadioButtonDef_Bouclage0.Checked = True
                TextBoxBouclage_Debit.Enabled = True
                TextBoxBouclage_DT.Enabled = True
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            Case 1
                RadioButtonDef_Bouclage1.Checked = True
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = True
                ComboBox_Bouclage_ClasseIsolation.Enabled = True
            Case 2
                RadioButtonDef_Bouclage2.Checked = True
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            Case 3
                RadioButtonDef_Bouclage3.Checked = True
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            Case 4
                RadioButtonDef_Bouclage4.Checked = True
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
        End Select

        ' Unlike the tank room temperatures, every loop value is written whether or not its box is
        ' enabled.
        TextBoxBouclage_Debit.Text = Projet.Installation.Bouclage_Debit
        TextBoxBouclage_DT.Text = Projet.Installation.Bouclage_DT
        TextBoxBouclage_Long.Text = Projet.Installation.Bouclage_Long
        ComboBox_Bouclage_ClasseIsolation.SelectedIndex = Projet.Installation.Bouclage_ClasseIsolation - 1
        TextBoxTDepBoucle_Reference.Text = Projet.Installation.TDepBoucle_Reference
        TextBoxDTBoucle_Reference.Text = Projet.Installation.DTBoucle_Reference
        TextBoxTenvBoucle.Text = Projet.Installation.TEnvBoucle

        'Piscine
        If Projet.Installation.Piscine_OptionCalcul = 0 Then
            RadioButtonPiscine_OptionCalcul0.Checked = True
            GroupBoxPiscine_OptionCalcul0.Enabled = True
            GroupBoxPiscine_OptionCalcul1.Enabled = False
        Else
            RadioButtonPiscine_OptionCalcul1.Checked = True
            GroupBoxPiscine_OptionCalcul0.Enabled = False
            GroupBoxPiscine_OptionCalcul1.Enabled = True
        End If
        LabelFichierChargePiscine.Text = "Nom du fichier de charge Piscine : " + Projet.FichierChargePiscine
        LabelFichierBesoinsPiscine.Text = "Nom du fichier de besoins Piscine : " + Projet.FichierBesoinsPiscine

        TextBoxPiscine_Surface.Text = Projet.Installation.Piscine_Surface
        TextBoxPiscine_Profondeur.Text = Projet.Installation.Piscine_Profondeur
        TextBoxPiscine_ResistCouv.Text = Projet.Installation.Piscine_ResistCouv
        ' An outdoor pool (0) enables the wind-exposure choice; any other situation disables it
        ' but keeps its checked button.
        If Projet.Installation.Piscine_Situation = 0 Then
            RadioButtonPiscine_Situation0.Checked = True
            GroupBoxPiscine_Exposition.Enabled = True
        Else
            RadioButtonPiscine_Situation1.Checked = True
            GroupBoxPiscine_Exposition.Enabled = False
        End If
        ' Values 0 to 2 each check their own radio button; any other value leaves the previous
        ' check in place.
        Select Case Projet.Installation.Piscine_Exposition
            Case 0
                RadioButtonPiscine_Exposition0.Checked = True
            Case 1
                RadioButtonPiscine_Exposition1.Checked = True
            Case 2
                RadioButtonPiscine_Exposition2.Checked = True
        End Select

        ' Pool types 0 to 3 each check their own radio button; any other value leaves the previous
        ' check in place.
        Select Case Projet.Installation.Piscine_Type
            Case 0
                RadioButtonPiscine_Type0.Checked = True
            Case 1
                RadioButtonPiscine_Type1.Checked = True
            Case 2
                RadioButtonPiscine_Type2.Checked = True
            Case 3
                RadioButtonPiscine_Type3.Checked = True
        End Select

        'Chauffage
        If Projet.Installation.Chauffage_OptionCalcul = 0 Then
            RadioButtonChauffage_OptionCalcul0.Checked = True
            GroupBoxChauffage_OptionCalcul0.Enabled = True
            GroupBoxChauffage_OptionCalcul1.Enabled = False
        Else
            RadioButtonChauffage_OptionCalcul1.Checked = True
            GroupBoxChauffage_OptionCalcul0.Enabled = False
            GroupBoxChauffage_OptionCalcul1.Enabled = True
        End If
        ' For 1000 and 3000 the load file is labelled as an MTA load rather than a heating load,
        ' matching the diagram chosen above.
        If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
            LabelFichierChargeChauffage.Text = "Nom du fichier de charge MTA : " + Projet.FichierChargeChauffage
        Else
            LabelFichierChargeChauffage.Text = "Nom du fichier de charge Chauffage : " + Projet.FichierChargeChauffage
        End If
        LabelFichierBesoinsChauffage.Text = "Nom du fichier de besoins Chauffage : " + Projet.FichierBesoinsChauffage

        ' These four values come from the loaded heating-needs object, not from
        ' `Projet.Installation`, so they show whatever that file last set.
        TextBoxChauffage_TextBase.Text = FichierBesoinsChauffage.TextBase
        TextBoxChauffage_DTNom.Text = FichierBesoinsChauffage.DTNom
        TextBoxChauffage_DTemetteur.Text = FichierBesoinsChauffage.DTEmetteur
        TextBoxChauffage_SurfaceChauffee.Text = FichierBesoinsChauffage.Chauffage_SurfaceChauffee
        TextBoxChauffage_Circuit_Long.Text = Projet.Installation.Chauffage_Circuit_Long
        ComboBox_Chauffage_ClasseIsolation.SelectedIndex = Projet.Installation.Chauffage_ClasseIsolation - 1
        TextBoxChauffage_TconsBallonTampon.Text = Projet.Installation.Chauffage_TconsBallonTampon
        ' Emitter type 0 checks the first radio button and any other value checks the second.
        If FichierBesoinsChauffage.Type_Emetteur = 0 Then RadioButtonChauffage_TypeEmetteur0.Checked = True Else RadioButtonChauffage_TypeEmetteur1.Checked = True

        ' `FindString` converts the number to text and selects the first item whose text starts
        ' with it, ignoring case; if no item starts with it, it returns −1, which clears the
        ' selection.
        ListBoxSysteme.SelectedIndex = ListBoxSysteme.FindString(Projet.Installation.VarianteSysteme)
        ListBoxBouclage.SelectedIndex = ListBoxBouclage.FindString(Projet.Installation.VarianteBouclage)
        ' Done last, once every control has been refilled from the model.
        ButtonModification.BackColor = SystemColors.ControlLight


    End Sub


End Class
