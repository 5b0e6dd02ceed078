Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelMELDARIX As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxTenvBoucle As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDTBoucle_Reference As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTDepBoucle_Reference As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBoxPiscine As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxPiscine_OptionCalcul1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridBesoinsPiscine As System.Windows.Forms.DataGridView
    Friend WithEvents RadioButtonPiscine_OptionCalcul1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_OptionCalcul0 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxPiscine_OptionCalcul0 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialogPiscineCharge As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonChangePiscine_Charge As System.Windows.Forms.Button
    Friend WithEvents LabelFichierChargePiscine As System.Windows.Forms.Label
    Friend WithEvents ButtonChangePiscine_Besoins As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogPiscineBesoins As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LabelFichierBesoinsPiscine As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPiscine_Surface As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxPiscine_Situation As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxPiscine_ResistCouv As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPiscine_Profondeur As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonPiscine_Situation0 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxPiscine_Exposition As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonPiscine_Exposition2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Exposition1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Exposition0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Situation1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxPiscine_Type As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonPiscine_Type3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Type2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Type1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPiscine_Type0 As System.Windows.Forms.RadioButton
    Friend WithEvents LabelFichierPAC As System.Windows.Forms.Label
    Friend WithEvents ButtonSauvegarde As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBoxChaudiereAppoint As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxStockPrioritaireResistanceAppoint As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxStockPrioritaire_TconsChaudiere As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TextBoxStockPrioritaire_DebitChaudiere As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStockPrioritaire_TconsPaux As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TextBoxStockPrioritaire_Paux As System.Windows.Forms.TextBox
    Friend WithEvents LivretMELDARIXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Déclaration des variables globales"

    'Déclaration des variables chaîne de caractère
    Private objStreamReader As StreamReader
    Private strLine As String
    ''' <summary>
    ''' String fields start as Nothing rather than empty. In VB, a comparison with "" is True for
    ''' both, and String.IsNullOrEmpty treats them alike, but a member access such as .Length throws
    ''' on Nothing.
    ''' </summary>
    Private FileNameInstallation As String 'Nom du fichier Installation ouvert ou à sauvegarder
    Private FileNameTempo As String 'Nom du fichier Temporaire
    Private FileNameProfilECS As String 'Nom du fichier Donnees_Puisage servant au traitement de puisage
    Private FileNameRapport As String 'Nom de fichier Rapport Temporaire stocker les données du rapport
    Private FileNameRapportHTML As String 'Nom de fichier RapportHTML résultat
    Private FileNameResultatHTML As String 'Nom de fichier ResultatHTML Rapport Complet
    Private FileNameBesoinsECS As String 'Nom du fichier contenant les besoins ECS ouvert
    Private FileNameCapteur1 As String 'Nom du fichier contenant les caractéristiques du capteur 1 ouvert
    Private FileNameCapteur2 As String 'Nom du fichier contenant les caractéristiques du capteur 2 ouvert
    Private FileNamePAC As String 'Nom du fichier contenant les caractéristiques de la PAC ouvert
    Private FileNameMeteo As String 'Nom du fichier contenant les données météo ouvert
    Private FileNameBesoinsPiscine As String 'Nom du fichier contenant les besoins piscine ouvert
    Private FileNameChargePiscine As String 'Nom du fichier contenant la charge piscine ouvert
    Private FileNameBesoinsChauffage As String 'Nom du fichier contenant les besoins chauffage ouvert
    Private FileNameChargeChauffage As String 'Nom du fichier contenant la charge chauffage ouvert
    Private FileNameFichierAide As String 'Nom et adresse du fichier PDF contenu le livret d'aide
    Private FileNameFichierMeldarix As String 'Nom et adresse du fichier HTML contenu dans TMP

    Private NbItem As Integer 'Nombre max d'item à afficher selon la variante de bouclage sélectionnée
    Private MessageLectureMeteo As String 'Message de lecture du fichier météo
    Private MessageLectureCommune As String 'Idem pour le fichier commune
    Private MessageLectureInstallation As String 'Idem pour le fichier installation
    ''' <summary>
    ''' CSng and Single.Parse read text with the decimal separator of the current culture, while Val
    ''' always expects a period. Val("1,5") returns 1, stopping at the comma.
    ''' </summary>
    Private SeparateurDecimal As String 'Récupére le séparateur des décimales de la langue du PC (point ou virgule)


    ' Déclaration des variables Single
    Private Latitude As Double
    ''' <summary>
    ''' Latitude lies within -90..90° and longitude within -180..180°. The Earth turns 15° per hour,
    ''' so each degree of longitude shifts solar time by 4 minutes. A site 13° west of the reference
    ''' meridian of its time zone (offset in hours × 15°) reaches solar noon about 52 minutes after
    ''' clock noon, before the equation-of-time correction.
    ''' </summary>
    Private Longitude As Double
    Private FuseauHoraire As Double
    Private Altitude As Double
    Private IterPasDeTemps As Integer

    ''' <summary>
    ''' Water holds about 1.16 kWh per cubic metre per degree, and a step of 1 °C equals 1 K.
    ''' Heating 0.2 m3 from 10 °C to 55 °C therefore takes about 0.2 × 1.16 × 45 ≈ 10.4 kWh.
    ''' </summary>
    Private CpWat As Single 'Capacite calorifique de l'eau en kwh/m3/°C
    ''' <summary>
    ''' Shares the kWh/m3/°C unit of CpWat, so any flow multiplied by it must be in m3. A glycol mix
    ''' holds less heat per cubic metre than water, so the same flow and temperature difference
    ''' carries less energy than with CpWat.
    ''' </summary>
    Private CpGly As Single  'Capacite calorifique de l'antigel (30% Glycol) en kwh/m3/°C
    ''' <summary>
    ''' Sigma works on absolute temperature, so a value in °C needs +273.15 before the fourth power.
    ''' Air at 20 °C gives 5.67e-8 × 293.15^4 ≈ 419 W/m², while raising 20 directly gives about
    ''' 0.009 W/m².
    ''' </summary>
    Private Sigma As Single 'Constante de Stephan-Boltzman
    ''' <summary>
    ''' Albedo is the fraction of incident radiation the ground reflects, from 0 to 1. In the
    ''' isotropic sky model, a plane tilted by β receives G × Albedo × (1 − cos β) / 2 from the
    ''' ground. A vertical plane with G = 500 W/m² and Albedo = 0.2 gets 50 W/m².
    ''' </summary>
    Private Albedo As Single 'Facteur de reflexion du sol Albedo

    'Variables matricielles utilisées pour la programmation du ballon de préchauffage
    Private VarianteCalcul As Integer 'Selon que le système est en préchauffage ou autre
    Private DimensionMatrice As Integer 'Dimension effective de la matrice déterminéee en fonction du variante
    Private VecteurB_A As Double 'Variables permettant de définir les constantes du vecteur B
    Private VecteurB_B As Double
    Private VecteurB_C As Double
    Private VecteurB_D As Double

    Private Heure As Integer 'Numéro de l'heure

    ''' <summary>
    ''' COP is the heat delivered at the condenser divided by the power the compressor absorbs. With
    ''' Pabs_10_45 at 2.5 kW, a COP_10_45 of 3.2 means 8 kW at the condenser, for a 10 °C evaporator
    ''' and a 45 °C condenser.
    ''' </summary>
    Private COP_10_45 As Single 'Valeur du COP calculé pour une température évaporateur de 10°C et une T° condenseur de 45°C
    Private COP_10_55 As Single 'Valeur du COP calculé pour une température évaporateur de 10°C et une T° condenseur de 55°C
    Private COP_10_65 As Single 'Valeur du COP calculé pour une température évaporateur de 10°C et une T° condenseur de 65°C
    Private Pabs_10_45 As Single 'Valeur de la puissance absorbée par le compresseur de la PAC pour Tevap= 10° et T°cond=45
    Private Pabs_10_55 As Single 'Valeur de la puissance absorbée par le compresseur de la PAC pour Tevap= 10° et T°cond=55
    Private Pabs_10_65 As Single 'Valeur de la puissance absorbée par le compresseur de la PAC pour Tevap= 10° et T°cond=65

    Private TauxPAC As Single 'Aide à la variable PAC_Taux
    Private PauxPAC As Single 'Puissance auxiliaire à laquelle s'ajoute un compresseur
    Private Somme_Securite_BT_Evap As Single 'Constante de précaution à la basse température de l'évaporateur
    Private Somme_Securite_HT_Evap As Single 'Constante de précaution à la haute température de l'évaporateur
    Private Somme_Securite_HT_Cond As Single 'Constante de précaution à la haute température du condenseur
    Private Securite_BT_Evap As Single 'Constante de précaution à la basse température de l'évaporateur
    Private Securite_HT_Evap As Single 'Constante de précaution à la haute température de l'évaporateur
    Private Securite_HT_Cond As Single 'Constante de précaution à la haute température du condenseur
    Private SecuritePAC As Single

    'Déclaration de varibales servant à matricer les essais de la PAC en fonction des conditions de Tevap et de Tcond

    'Variables Single pour la simulation annuelle
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so SCapteur1 and Scapteur2 differ only by their
    ''' digit. Writing scapteur1 or SCAPTEUR2 anywhere refers to these same fields.
    ''' </summary>
    Public SCapteur1 As Single 'Surface au sol du capteur 1 avec n° hydraulique = 1
    Public Scapteur2 As Single 'Surface au sol du capteur 2 avec n° hydraulique = 2
    Private StockPrechauffage_DS As Single 'Déperdition linéique en kwh/m/°d du stockage BStampon 
    Private StockPrechauffage_Volume As Single 'Volume en m3 de stockage BTampon
    Private StockPrioritaire_DS As Single 'Déperdition linéique en kwh/m/°d du stockage Bprio
    Private StockPrioritaire_Volume As Single 'Volume en m3 de stockage BPrio
    Private Batiment_UA As Double 'Ratio déperditions surfaciques du bâtiment
    Private Batiment_Asol As Double 'SHAB du bâtiment
    Private Batiment_Aint As Double 'Surface interne modélisée par Jenkins du bâtiment
    Private ON_Paux As Single 'Puissance du groupe de pompage vers l'appoint
    Private ON_TamponChauffagePaux As Single
    Private ON_Prioritaire As Single 'Puissance du groupe de pompage sortie coll vers BP
    Private ON_Prechauffage As Single 'Puissance du groupe de pompage sortie coll vers BT puis BP
    Private ON_PrioritaireECS As Single 'Puissance du groupe de pompage vers l'ECS sur le ballon prioritaire
    Private ON_PrechauffageECS As Single 'Puissance du groupe de pompage vers l'ECS sur le ballon préchauffage
    Private ON_TamponChauffage As Single 'Puissance du groupe de pompage vers le chauffage sur le ballon tampon BT
    Private ON_PrechauffagePAC As Single 'Puissance du groupe de pompage vers la PAC sur le ballon préchauffage
    Private ON_Piscine As Single 'Puissance du groupe de pompage vers la Piscine
    Private ON_Chaudiere As Single 'Puissance Chaudière d'appoint
    Private MassFlowWat As Single 'Variable Aide pour le débit traversant le ballon d'appoint (m3/H)
    Private MassFlowGly As Single 'Variable Aide pour le débit traversant le capteur (m3/H)
    Private TretBoucl As Single 'Idem OK Variable Aide pour le calcul de la TREtBoucle
    ''' <summary>
    ''' An hourly energy in kWh equals the mean power in kW over that hour. A 3 kW element running
    ''' 20 minutes contributes 1 kWh.
    ''' </summary>
    Private Qaux_Horaire As Single 'Calcul de l'appoint éventuel par base de 60mn
    Private QPuiseeBallon_Horaire As Single 'Puisée sur le ballon en kwh issu de la repasse avec la 1° sonde du ballon
    Private QECS_Puisage_Horaire As Single 'QECS_Puisage_Horaire Puisée issue du bilan entre bouclage et secondaire
    Private BesoinsECS_Horaire As Single 'Besoins horaires du ballon de préchauffage en kWh
    Private StockPrechauffage_Perte_Horaire As Single 'Déperdition sur stockage ballon de préchauffage
    Private StockPrioritaire_Perte_Horaire As Single 'Déperdition sur stockage ballon prioritaire
    Private QPAC_Prechauffage_Horaire As Single 'Chaleur Pompe à chaleur sur ballon de préchauffage
    Private QPAC_Prioritaire_Horaire As Single 'Chaleur Pompe à chaleur sur ballon prioritaire
    Private Tmoy As Single 'Variable Tampon qui permet le calcul de la puissance délivrée par le compresseur
    Private CanalisationAller_Bilan_Horaire As Single 'Bilan de chaleur de la canalisation aller en kwh (enthalpique)
    Private CanalisationRetour_Bilan_Horaire As Single 'Bilan de chaleur de la canalisation retour en kwh (enthalpique)
    Private Gain_Capteur_Horaire As Single 'Gain horaire du capteur solaire en kwh
    ''' <summary>
    ''' By energy balance on the heat pump, with losses ignored, condenser heat equals evaporator
    ''' heat plus absorbed compressor energy. For example, 8 kWh at the condenser with 2.5 kWh
    ''' absorbed leaves 5.5 kWh taken at the evaporator.
    ''' </summary>
    Private QPAC_Condenseur_Horaire As Single 'Puissance richée au condenseur pendant l'heure de calcul en kwh
    Private QPAC_Evaporateur_Horaire As Single 'Puissance restituée par l'évaporateur pendant l'heure de calcul en kwh
    Private QMTA_PAC_Horaire As Single 'Besoins énergétiques de la MTA horaire des Générateurs à Puissance corrigée en kWh
    Private QMTA_Horaire As Single 'Besoins énergétiques de la MTA horaire des Générateurs non auxiliaires en kWh
    Private QPiscine_Horaire As Single 'Besoins en chauffage de la piscine housse en fonction de la couverture
    Private QChauffage_Horaire As Single 'Besoins en chauffage par zone
    Private QPAC_Chauffage_Horaire As Single 'Part du chauffage fournie par la PAC avec bilan avec ok passage prioritaire
    Private QPAC_ECS_Horaire As Single 'Part de l'ECS fournie par la PAC avec bilan avec ok passage prioritaire
    Private QPuiseeBallonECS_Horaire As Single 'Puissance issue du bilan entre les puissances horaires entrante et sortante du ballon Bprioritaire ou Préchauffage
    Private QPuiseeBallonChauffage_Horaire As Single 'Puissance issue du bilan entre les puissances horaires entrante et sortante du ballon Bprioritaire ou Préchauffage
    Private QauxChauffage_Horaire As Single 'Puissance de la résistance directe électrique associée au chauffage sur le Btampon
    Private QauxECS_Horaire As Single 'Puissance de la résistance directe électrique associée à la zone ECS du Msi sur le Bprio
    Private COP_Horaire As Single 'COP récupéré en coefficient multiplicatif sur la puissance du compresseur (issu de la matrice PAC_Références)
    Private Pabs_Horaire As Single 'Puissance absorbée par le compresseur de la PAC en kWh
    Private WAux_Horaire As Single 'Puissance absorbée par les différentes composantes auxilaires
    Private QChaudiere_Horaire As Single 'Energie produite par la chaudière d'appoint
    Private QBouclage_Horaire As Single 'Déperdition de la boucle de bouclage sanitaire en kWh (enthalpique)
    Private QRechauffeurBoucle_Horaire As Single 'Complément de chauffage du bouclage sanitaire lorsque le ballon de préchauffage ne peut y suffire 
    Private QPipeECSInstPrec_Horaire As Single 'Déperdition de la canalisation ECS installateur dans sa globalité = aller + retour en kW
    Private QPipeECSInstPrio_Horaire As Single 'Déperdition de la canalisation ECS installateur dans sa globalité = aller + retour en kW
    Private QEchPrechauffage_Horaire As Single 'Energie traversant l'échangeur du ballon de préchauffage
    Private QEchPrioritaire_Horaire As Single 'Quantité d'énergie ECS traversant l'échangeur PAC en kwh

    'Déclaration des variables Single Mensuelle

    'Déclaration des variables chaine de caractère servant au rapport d'execution
    Public HTMLVersion As String
    Public HTMLFonction As String
    Private Calcul_Demarrage As System.DateTime 'Récupére date de démarrage du calcul
    ''' <summary>
    ''' Subtracting two DateTime values gives a TimeSpan. When both come from DateTime.Now, which
    ''' follows local daylight saving, a span taken across a clock change is off by an hour.
    ''' </summary>
    Private Calcul_Fin As System.DateTime 'Récupére date de fin du calcul
    Private Temps_Calcul As TimeSpan
    Private MessageRapport As String
    Private PbConvergence As Integer
    Private NbWarning As Integer
    Private MessageWarningTemporaire As String 'Message Temporaire de chaque ligne d'erreur
    ''' <summary>
    ''' Boolean fields start as False, so ModificationProjet, DemarrageProjet and ProjetASauvegarder
    ''' read False until assigned.
    ''' </summary>
    Private ModificationProjet As Boolean 'Vrai si projet modifié depuis la sauvegarde
    Private DemarrageProjet As Boolean
    Private ProjetASauvegarder As Boolean 'Si la condition initiale a été changée et que le projet n'a pas été sauvegardé, demande de sauvegarde
    Public COPMoyenFondsChaleur As Single 'COP moyen sur la surface de chauffage
    Public FPACFondsChaleur As Single
    Public FSAVFondsChaleur As Single
    Private TypeAffichage As Integer

#End Region

End Class
