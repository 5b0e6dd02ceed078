Partial Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridAffichage As DataGridView
    Friend WithEvents OpenFileDialog_FichierInstallation As OpenFileDialog
    Friend WithEvents TextBoxData As TextBox
    Friend WithEvents LabelVersion As Label
    Friend WithEvents PanelSOCOL As Panel
    Friend WithEvents ProgressBarCalcul As ProgressBar
    Friend WithEvents MenuPrincipal As MenuStrip
    Friend WithEvents FichierMenuItem As ToolStripMenuItem
    Friend WithEvents OuvrirMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator As ToolStripSeparator
    Friend WithEvents EnregistrersousMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As ToolStripSeparator
    Friend WithEvents QuitterMenuItem As ToolStripMenuItem
    Friend WithEvents AideToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AidePDFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ÀproposdeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBoxModification As GroupBox
    Friend WithEvents OpenFileDialogClimat As OpenFileDialog
    Friend WithEvents OpenFileDialogBesoinsECS As OpenFileDialog
    Friend WithEvents OpenFileDialogCapteur1 As OpenFileDialog
    Friend WithEvents OpenFileDialogPAC As OpenFileDialog
    Friend WithEvents ButtonModification As Button
    Friend WithEvents OpenFileDialogCapteur2 As OpenFileDialog
    Friend WithEvents LabelFonction As Label
    Friend WithEvents EnregistrerMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents GenererRapportHTMLMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents TabControlSaisie As TabControl
    Friend WithEvents TabPageGeneralites As TabPage
    Friend WithEvents TabPageSysteme As TabPage
    Friend WithEvents TabPageCapteurs As TabPage
    Friend WithEvents TabPagePAC As TabPage
    Friend WithEvents TabPageStockage As TabPage
    Friend WithEvents TabPageBesoinsECS As TabPage
    Friend WithEvents TabPageBesoinsChauffage As TabPage
    Friend WithEvents TabPageBesoinsPiscine As TabPage
    Friend WithEvents GroupBoxMeteo As GroupBox
    Friend WithEvents LabelLongitude As Label
    Friend WithEvents LabelLatitude As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LabelStatutPAC As Label
    Friend WithEvents LabelModelePAC As Label
    Friend WithEvents LabelMarquePAC As Label
    Friend WithEvents ListBoxBouclage As ListBox
    Friend WithEvents ListBoxSysteme As ListBox
    Friend WithEvents LabelVarianteBouclage As Label
    Friend WithEvents LabelVarianteSysteme As Label
    Friend WithEvents GroupBoxGeneralites As GroupBox
    Friend WithEvents TextBoxAdresse1 As TextBox
    Friend WithEvents TextBoxNomProjet As TextBox
    Friend WithEvents LabelVille As Label
    Friend WithEvents LabelCodePostal As Label
    Friend WithEvents LabelAdresse2 As Label
    Friend WithEvents LabelAdresse1 As Label
    Friend WithEvents LabelNomProjet As Label
    Friend WithEvents TextBoxDate As TextBox
    Friend WithEvents LabelDate As Label
    Friend WithEvents TextBoxEtudeRealisee As TextBox
    Friend WithEvents LabelEtudeRealisee As Label
    Friend WithEvents TextBoxCodePostal As TextBox
    Friend WithEvents TextBoxAdresse2 As TextBox
    Friend WithEvents LabelFichierClimatique As Label

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuPrincipal = New System.Windows.Forms.MenuStrip()
        Me.FichierMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OuvrirMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.EnregistrerMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnregistrersousMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenererRapportHTMLMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FichierBesoinsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuitterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AidePDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LivretSOCOLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LivretMELDARIXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ÀproposdeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControlSaisie = New System.Windows.Forms.TabControl()
        Me.TabPageSynthese = New System.Windows.Forms.TabPage()
        Me.TabPageGeneralites = New System.Windows.Forms.TabPage()
        Me.TabPageSysteme = New System.Windows.Forms.TabPage()
        Me.TabPageCapteurs = New System.Windows.Forms.TabPage()
        Me.TabPagePAC = New System.Windows.Forms.TabPage()
        Me.TabPageStockage = New System.Windows.Forms.TabPage()
        Me.TabPageBesoinsECS = New System.Windows.Forms.TabPage()
        Me.TabPageBesoinsChauffage = New System.Windows.Forms.TabPage()
        Me.TabPageBesoinsPiscine = New System.Windows.Forms.TabPage()
        Me.GroupBoxInstallation = New System.Windows.Forms.GroupBox()
        Me.TextBoxFichierInstallation = New System.Windows.Forms.TextBox()
        Me.TextBoxData = New System.Windows.Forms.TextBox()
        Me.LabelVarianteSysteme = New System.Windows.Forms.Label()
        Me.ListBoxSysteme = New System.Windows.Forms.ListBox()
        Me.LabelVarianteBouclage = New System.Windows.Forms.Label()
        Me.ListBoxBouclage = New System.Windows.Forms.ListBox()
        Me.GroupBoxGeneralites = New System.Windows.Forms.GroupBox()
        Me.LabelNomProjet = New System.Windows.Forms.Label()
        Me.TextBoxNomProjet = New System.Windows.Forms.TextBox()
        Me.LabelAdresse1 = New System.Windows.Forms.Label()
        Me.TextBoxAdresse1 = New System.Windows.Forms.TextBox()
        Me.LabelAdresse2 = New System.Windows.Forms.Label()
        Me.TextBoxAdresse2 = New System.Windows.Forms.TextBox()
        Me.LabelCodePostal = New System.Windows.Forms.Label()
        Me.TextBoxCodePostal = New System.Windows.Forms.TextBox()
        Me.LabelVille = New System.Windows.Forms.Label()
        Me.ComboBoxVille = New System.Windows.Forms.ComboBox()
        Me.LabelEtudeRealisee = New System.Windows.Forms.Label()
        Me.TextBoxEtudeRealisee = New System.Windows.Forms.TextBox()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.TextBoxDate = New System.Windows.Forms.TextBox()
        Me.GroupBoxMeteo = New System.Windows.Forms.GroupBox()
        Me.LabelFichierClimatique = New System.Windows.Forms.Label()
        Me.ButtonChangeClimat = New System.Windows.Forms.Button()
        Me.LabelLatitude = New System.Windows.Forms.Label()
        Me.LabelLongitude = New System.Windows.Forms.Label()
        Me.GroupBoxRechercheStation = New System.Windows.Forms.GroupBox()
        Me.ButtonRechercheStation = New System.Windows.Forms.Button()
        Me.ComboBoxMeteo = New System.Windows.Forms.ComboBox()
        Me.ButtonTelechargement = New System.Windows.Forms.Button()
        Me.GroupBoxStationPresente = New System.Windows.Forms.GroupBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.GroupBoxUsage = New System.Windows.Forms.GroupBox()
        Me.ComboBoxUsage = New System.Windows.Forms.ComboBox()
        Me.GroupBoxBouclageSanitaire = New System.Windows.Forms.GroupBox()
        Me.ComboBoxBouclage = New System.Windows.Forms.ComboBox()
        Me.GroupBoxSchema = New System.Windows.Forms.GroupBox()
        Me.PictureBoxSchema = New System.Windows.Forms.PictureBox()
        Me.GroupBoxChampsCapteurs = New System.Windows.Forms.GroupBox()
        Me.ComboBoxNbChampCapteurs = New System.Windows.Forms.ComboBox()
        Me.GroupBoxChampCapteur1 = New System.Windows.Forms.GroupBox()
        Me.LabelMarqueCapteur1 = New System.Windows.Forms.Label()
        Me.LabelModeleCapteur1 = New System.Windows.Forms.Label()
        Me.LabelTypeCapteur1 = New System.Windows.Forms.Label()
        Me.LabelKeymarkCapteur1 = New System.Windows.Forms.Label()
        Me.LabelSurfaceUnitCapteur1 = New System.Windows.Forms.Label()
        Me.LabelNomFichierCapteur1 = New System.Windows.Forms.Label()
        Me.ButtonChangeCapteur1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBoxNbCapteurs1 = New System.Windows.Forms.TextBox()
        Me.LabelCapteur1STotale = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxNbNappesCapteur1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxInclinaisonCapteur1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxOrientationCapteur1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBoxExpositionCapteur1 = New System.Windows.Forms.ComboBox()
        Me.GroupBoxChampCapteur2 = New System.Windows.Forms.GroupBox()
        Me.LabelMarqueCapteur2 = New System.Windows.Forms.Label()
        Me.LabelModeleCapteur2 = New System.Windows.Forms.Label()
        Me.LabelTypeCapteur2 = New System.Windows.Forms.Label()
        Me.LabelKeymarkCapteur2 = New System.Windows.Forms.Label()
        Me.LabelSurfaceUnitCapteur2 = New System.Windows.Forms.Label()
        Me.LabelNomFichierCapteur2 = New System.Windows.Forms.Label()
        Me.ButtonChangeCapteur2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxNbCapteurs2 = New System.Windows.Forms.TextBox()
        Me.LabelCapteur2STotale = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxNbNappesCapteur2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxInclinaisonCapteur2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxOrientationCapteur2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBoxExpositionCapteur2 = New System.Windows.Forms.ComboBox()
        Me.GroupBoxCircuitPrimaire = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBoxPrimaireLong = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox_Primaire_ClasseIsolation = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelMarquePAC = New System.Windows.Forms.Label()
        Me.LabelModelePAC = New System.Windows.Forms.Label()
        Me.LabelStatutPAC = New System.Windows.Forms.Label()
        Me.LabelFichierPAC = New System.Windows.Forms.Label()
        Me.ButtonChangePAC = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBoxNbPAC = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.LabelCOP_10_45 = New System.Windows.Forms.Label()
        Me.LabelPabs_10_45 = New System.Windows.Forms.Label()
        Me.LabelCOP_10_XX = New System.Windows.Forms.Label()
        Me.LabelPAbs_10_XX = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.PictureBoxMontageParallelePAC = New System.Windows.Forms.PictureBox()
        Me.GroupBoxBallonPrechauffage = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBoxNbBallon_BallonPrechauffage = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBoxStock_VolUni_BallonPrechauffage = New System.Windows.Forms.TextBox()
        Me.GroupBoxIsolationBallonPrechauffage = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxStock_EpIsol_BallonPrechauffage = New System.Windows.Forms.TextBox()
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage = New System.Windows.Forms.RadioButton()
        Me.GroupBoxSituationBallonPrechauffage = New System.Windows.Forms.GroupBox()
        Me.RadioButtonStock_Situation0_BallonPrechauffage = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStock_Situation1_BallonPrechauffage = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBoxStock_Tenv_BallonPrechauffage = New System.Windows.Forms.TextBox()
        Me.GroupBoxEauTechnique_BallonPrechauffage = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBoxETPrec_Circuit_Long = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ComboBox_ETPrec_ClasseIsolation = New System.Windows.Forms.ComboBox()
        Me.GroupBoxStockPrechauffage_Tcons = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrechauffage_Tcons = New System.Windows.Forms.TextBox()
        Me.GroupBoxStockPrechauffageResistanceAppoint = New System.Windows.Forms.GroupBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrechauffage_Paux = New System.Windows.Forms.TextBox()
        Me.GroupBoxVariante1000 = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_TconsBallonTampon = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBoxBallonPrioritaire = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBoxNbBallon_BallonPrioritaire = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBoxStock_VolUni_BallonPrioritaire = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBoxStock_EpIsol_BallonPrioritaire = New System.Windows.Forms.TextBox()
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonStock_Situation0_BallonPrioritaire = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStock_Situation1_BallonPrioritaire = New System.Windows.Forms.RadioButton()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBoxStock_Tenv_BallonPrioritaire = New System.Windows.Forms.TextBox()
        Me.GroupBoxEauTechnique_BallonPrioritaire = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBoxETPrio_Circuit_Long = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboBox_ETPrio_ClasseIsolation = New System.Windows.Forms.ComboBox()
        Me.GroupBoxStockPrioritaireResistanceAppoint = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrioritaire_Paux = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrioritaire_TconsPaux = New System.Windows.Forms.TextBox()
        Me.GroupBoxChaudiereAppoint = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrioritaire_TconsChaudiere = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBoxStockPrioritaire_DebitChaudiere = New System.Windows.Forms.TextBox()
        Me.GroupBoxBesoinsECS = New System.Windows.Forms.GroupBox()
        Me.LabelFichierBesoinsECS = New System.Windows.Forms.Label()
        Me.ButtonChangeBesoinsECS = New System.Windows.Forms.Button()
        Me.DataGridBesoinsECS = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBoxTDepBoucle_Reference = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextBoxDTBoucle_Reference = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBoxTenvBoucle = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBoxDefinitionBouclage = New System.Windows.Forms.GroupBox()
        Me.RadioButtonDef_Bouclage0 = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBoxBouclage_Debit = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextBoxBouclage_DT = New System.Windows.Forms.TextBox()
        Me.RadioButtonDef_Bouclage1 = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBoxBouclage_Long = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ComboBox_Bouclage_ClasseIsolation = New System.Windows.Forms.ComboBox()
        Me.RadioButtonDef_Bouclage2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDef_Bouclage3 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDef_Bouclage4 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxChauffage = New System.Windows.Forms.GroupBox()
        Me.RadioButtonChauffage_OptionCalcul0 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxChauffage_OptionCalcul0 = New System.Windows.Forms.GroupBox()
        Me.LabelFichierChargeChauffage = New System.Windows.Forms.Label()
        Me.ButtonChangeChauffage_Charge = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.PictureBoxDefChauffage = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButtonChauffage_OptionCalcul1 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxChauffage_OptionCalcul1 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxChauffage_TypeEmetteur = New System.Windows.Forms.GroupBox()
        Me.RadioButtonChauffage_TypeEmetteur0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonChauffage_TypeEmetteur1 = New System.Windows.Forms.RadioButton()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_TextBase = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_DTNom = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_DTemetteur = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_SurfaceChauffee = New System.Windows.Forms.TextBox()
        Me.LabelFichierBesoinsChauffage = New System.Windows.Forms.Label()
        Me.ButtonChangeChauffage_Besoins = New System.Windows.Forms.Button()
        Me.DataGridBesoinsChauffage = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TextBoxChauffage_Circuit_Long = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.ComboBox_Chauffage_ClasseIsolation = New System.Windows.Forms.ComboBox()
        Me.GroupBoxPiscine = New System.Windows.Forms.GroupBox()
        Me.RadioButtonPiscine_OptionCalcul0 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxPiscine_OptionCalcul0 = New System.Windows.Forms.GroupBox()
        Me.LabelFichierChargePiscine = New System.Windows.Forms.Label()
        Me.ButtonChangePiscine_Charge = New System.Windows.Forms.Button()
        Me.PictureBoxDefPiscine = New System.Windows.Forms.PictureBox()
        Me.RadioButtonPiscine_OptionCalcul1 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxPiscine_OptionCalcul1 = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextBoxPiscine_Surface = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBoxPiscine_Profondeur = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBoxPiscine_ResistCouv = New System.Windows.Forms.TextBox()
        Me.GroupBoxPiscine_Situation = New System.Windows.Forms.GroupBox()
        Me.RadioButtonPiscine_Situation0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Situation1 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxPiscine_Exposition = New System.Windows.Forms.GroupBox()
        Me.RadioButtonPiscine_Exposition0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Exposition1 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Exposition2 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxPiscine_Type = New System.Windows.Forms.GroupBox()
        Me.RadioButtonPiscine_Type0 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Type1 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Type2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonPiscine_Type3 = New System.Windows.Forms.RadioButton()
        Me.LabelFichierBesoinsPiscine = New System.Windows.Forms.Label()
        Me.ButtonChangePiscine_Besoins = New System.Windows.Forms.Button()
        Me.DataGridBesoinsPiscine = New System.Windows.Forms.DataGridView()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelFonction = New System.Windows.Forms.Label()
        Me.PanelSOCOL = New System.Windows.Forms.Panel()
        Me.PanelMELDARIX = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBoxModification = New System.Windows.Forms.GroupBox()
        Me.ButtonModification = New System.Windows.Forms.Button()
        Me.ButtonSauvegarde = New System.Windows.Forms.Button()
        Me.CheckBox_Sauve = New System.Windows.Forms.CheckBox()
        Me.ProgressBarCalcul = New System.Windows.Forms.ProgressBar()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonAffichageSimplifie = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAffichageDetaille = New System.Windows.Forms.RadioButton()
        Me.PanelWarning = New System.Windows.Forms.Panel()
        Me.WebBrowserAffichage = New System.Windows.Forms.WebBrowser()
        Me.DataGridAffichage = New System.Windows.Forms.DataGridView()
        Me.OpenFileDialog_FichierInstallation = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogClimat = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogBesoinsECS = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogCapteur1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogCapteur2 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogPAC = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogPiscineCharge = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogPiscineBesoins = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogChauffageCharge = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialogChauffageBesoins = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tint = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ren = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Couv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Mois = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Texte = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GHor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCap = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tefr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cori = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BECS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QECS_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPAC_Pre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPAC_Pri = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QAu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qchaud = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BRe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Bbo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QECHPRE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QECHPRIO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QpipeEPrec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QpipeEPrio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BilanBallon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPAC_EVAP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPAC_Cond = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PAbs_PAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BilPAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QCOLL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPipeA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QPipeR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BilanColl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QBouc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QRecBo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QECSP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qch = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qpis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Waux_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FSAV_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COPMoy_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FPAC_ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NbH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QMTA_PAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QMTA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QchMan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QAuxC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.PictureBoxSchema, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxMontageParallelePAC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridBesoinsECS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDefChauffage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridBesoinsChauffage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDefPiscine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridBesoinsPiscine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridAffichage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuPrincipal.SuspendLayout()
        Me.TabControlSaisie.SuspendLayout()
        Me.TabPageSynthese.SuspendLayout()
        Me.TabPageGeneralites.SuspendLayout()
        Me.TabPageSysteme.SuspendLayout()
        Me.TabPageCapteurs.SuspendLayout()
        Me.TabPagePAC.SuspendLayout()
        Me.TabPageStockage.SuspendLayout()
        Me.TabPageBesoinsECS.SuspendLayout()
        Me.TabPageBesoinsChauffage.SuspendLayout()
        Me.TabPageBesoinsPiscine.SuspendLayout()
        Me.GroupBoxInstallation.SuspendLayout()
        Me.GroupBoxGeneralites.SuspendLayout()
        Me.GroupBoxMeteo.SuspendLayout()
        Me.GroupBoxRechercheStation.SuspendLayout()
        Me.GroupBoxStationPresente.SuspendLayout()
        Me.GroupBoxUsage.SuspendLayout()
        Me.GroupBoxBouclageSanitaire.SuspendLayout()
        Me.GroupBoxSchema.SuspendLayout()
        Me.GroupBoxChampsCapteurs.SuspendLayout()
        Me.GroupBoxChampCapteur1.SuspendLayout()
        Me.GroupBoxChampCapteur2.SuspendLayout()
        Me.GroupBoxCircuitPrimaire.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBoxBallonPrechauffage.SuspendLayout()
        Me.GroupBoxIsolationBallonPrechauffage.SuspendLayout()
        Me.GroupBoxSituationBallonPrechauffage.SuspendLayout()
        Me.GroupBoxEauTechnique_BallonPrechauffage.SuspendLayout()
        Me.GroupBoxStockPrechauffage_Tcons.SuspendLayout()
        Me.GroupBoxStockPrechauffageResistanceAppoint.SuspendLayout()
        Me.GroupBoxVariante1000.SuspendLayout()
        Me.GroupBoxBallonPrioritaire.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxEauTechnique_BallonPrioritaire.SuspendLayout()
        Me.GroupBoxStockPrioritaireResistanceAppoint.SuspendLayout()
        Me.GroupBoxChaudiereAppoint.SuspendLayout()
        Me.GroupBoxBesoinsECS.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxDefinitionBouclage.SuspendLayout()
        Me.GroupBoxChauffage.SuspendLayout()
        Me.GroupBoxChauffage_OptionCalcul0.SuspendLayout()
        Me.GroupBoxChauffage_OptionCalcul1.SuspendLayout()
        Me.GroupBoxChauffage_TypeEmetteur.SuspendLayout()
        Me.GroupBoxPiscine.SuspendLayout()
        Me.GroupBoxPiscine_OptionCalcul0.SuspendLayout()
        Me.GroupBoxPiscine_OptionCalcul1.SuspendLayout()
        Me.GroupBoxPiscine_Situation.SuspendLayout()
        Me.GroupBoxPiscine_Exposition.SuspendLayout()
        Me.GroupBoxPiscine_Type.SuspendLayout()
        Me.GroupBoxModification.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FichierMenuItem, Me.AideToolStripMenuItem})
        Me.MenuPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.MenuPrincipal.Name = "MenuPrincipal"
        Me.MenuPrincipal.Size = New System.Drawing.Size(1200, 24)
        Me.MenuPrincipal.TabIndex = 0
        '
        'FichierMenuItem
        '
        Me.FichierMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OuvrirMenuItem, Me.toolStripSeparator, Me.EnregistrerMenuItem, Me.EnregistrersousMenuItem, Me.ToolStripSeparator1, Me.GenererRapportHTMLMenuItem, Me.ToolStripSeparator3, Me.FichierBesoinsMenuItem, Me.toolStripSeparator2, Me.QuitterMenuItem})
        Me.FichierMenuItem.Name = "FichierMenuItem"
        Me.FichierMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.FichierMenuItem.Text = "&Fichier"
        '
        'OuvrirMenuItem
        '
        Me.OuvrirMenuItem.Name = "OuvrirMenuItem"
        Me.OuvrirMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OuvrirMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.OuvrirMenuItem.Text = "&Ouvrir"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(217, 6)
        '
        'EnregistrerMenuItem
        '
        Me.EnregistrerMenuItem.Name = "EnregistrerMenuItem"
        Me.EnregistrerMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.EnregistrerMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.EnregistrerMenuItem.Text = "&Enregistrer"
        '
        'EnregistrersousMenuItem
        '
        Me.EnregistrersousMenuItem.Name = "EnregistrersousMenuItem"
        Me.EnregistrersousMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.EnregistrersousMenuItem.Text = "Enregistrer &sous"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'GenererRapportHTMLMenuItem
        '
        Me.GenererRapportHTMLMenuItem.Name = "GenererRapportHTMLMenuItem"
        Me.GenererRapportHTMLMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.GenererRapportHTMLMenuItem.Text = "Générer rapport HTML"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(217, 6)
        '
        'FichierBesoinsMenuItem
        '
        Me.FichierBesoinsMenuItem.Name = "FichierBesoinsMenuItem"
        Me.FichierBesoinsMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.FichierBesoinsMenuItem.Text = "Fichier besoins"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(217, 6)
        '
        'QuitterMenuItem
        '
        Me.QuitterMenuItem.Name = "QuitterMenuItem"
        Me.QuitterMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.QuitterMenuItem.Text = "&Quitter"
        '
        'AideToolStripMenuItem
        '
        Me.AideToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AidePDFToolStripMenuItem, Me.ToolStripSeparator4, Me.LivretSOCOLToolStripMenuItem, Me.LivretMELDARIXToolStripMenuItem, Me.toolStripSeparator5, Me.ÀproposdeToolStripMenuItem})
        Me.AideToolStripMenuItem.Name = "AideToolStripMenuItem"
        Me.AideToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.AideToolStripMenuItem.Text = "&Aide"
        '
        'AidePDFToolStripMenuItem
        '
        Me.AidePDFToolStripMenuItem.Name = "AidePDFToolStripMenuItem"
        Me.AidePDFToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.AidePDFToolStripMenuItem.Text = "Aide SoloPAC (PDF)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(217, 6)
        '
        'LivretSOCOLToolStripMenuItem
        '
        Me.LivretSOCOLToolStripMenuItem.Name = "LivretSOCOLToolStripMenuItem"
        Me.LivretSOCOLToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.LivretSOCOLToolStripMenuItem.Text = "Livret SOCOL PAC solaire (PDF)"
        '
        'LivretMELDARIXToolStripMenuItem
        '
        Me.LivretMELDARIXToolStripMenuItem.Enabled = False
        Me.LivretMELDARIXToolStripMenuItem.Name = "LivretMELDARIXToolStripMenuItem"
        Me.LivretMELDARIXToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.LivretMELDARIXToolStripMenuItem.Text = "Livret MELDARIX"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(217, 6)
        '
        'ÀproposdeToolStripMenuItem
        '
        Me.ÀproposdeToolStripMenuItem.Name = "ÀproposdeToolStripMenuItem"
        Me.ÀproposdeToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.ÀproposdeToolStripMenuItem.Text = "À &propos de..."
        '
        'TabControlSaisie
        '
        Me.TabControlSaisie.Controls.Add(Me.TabPageSynthese)
        Me.TabControlSaisie.Controls.Add(Me.TabPageGeneralites)
        Me.TabControlSaisie.Controls.Add(Me.TabPageSysteme)
        Me.TabControlSaisie.Controls.Add(Me.TabPageCapteurs)
        Me.TabControlSaisie.Controls.Add(Me.TabPagePAC)
        Me.TabControlSaisie.Controls.Add(Me.TabPageStockage)
        Me.TabControlSaisie.Controls.Add(Me.TabPageBesoinsECS)
        Me.TabControlSaisie.Controls.Add(Me.TabPageBesoinsChauffage)
        Me.TabControlSaisie.Controls.Add(Me.TabPageBesoinsPiscine)
        Me.TabControlSaisie.Location = New System.Drawing.Point(6, 30)
        Me.TabControlSaisie.Name = "TabControlSaisie"
        Me.TabControlSaisie.SelectedIndex = 0
        Me.TabControlSaisie.Size = New System.Drawing.Size(644, 724)
        Me.TabControlSaisie.TabIndex = 1
        '
        'TabPageSynthese
        '
        Me.TabPageSynthese.Controls.Add(Me.GroupBoxInstallation)
        Me.TabPageSynthese.Controls.Add(Me.TextBoxData)
        Me.TabPageSynthese.Controls.Add(Me.LabelVarianteSysteme)
        Me.TabPageSynthese.Controls.Add(Me.ListBoxSysteme)
        Me.TabPageSynthese.Controls.Add(Me.LabelVarianteBouclage)
        Me.TabPageSynthese.Controls.Add(Me.ListBoxBouclage)
        Me.TabPageSynthese.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSynthese.Name = "TabPageSynthese"
        Me.TabPageSynthese.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSynthese.Size = New System.Drawing.Size(636, 698)
        Me.TabPageSynthese.TabIndex = 0
        Me.TabPageSynthese.Text = "Synthèse"
        Me.TabPageSynthese.UseVisualStyleBackColor = True
        '
        'TabPageGeneralites
        '
        Me.TabPageGeneralites.Controls.Add(Me.GroupBoxGeneralites)
        Me.TabPageGeneralites.Controls.Add(Me.GroupBoxMeteo)
        Me.TabPageGeneralites.Controls.Add(Me.GroupBoxRechercheStation)
        Me.TabPageGeneralites.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGeneralites.Name = "TabPageGeneralites"
        Me.TabPageGeneralites.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGeneralites.Size = New System.Drawing.Size(636, 698)
        Me.TabPageGeneralites.TabIndex = 1
        Me.TabPageGeneralites.Text = "Généralités"
        Me.TabPageGeneralites.UseVisualStyleBackColor = True
        '
        'TabPageSysteme
        '
        Me.TabPageSysteme.Controls.Add(Me.GroupBoxUsage)
        Me.TabPageSysteme.Controls.Add(Me.GroupBoxBouclageSanitaire)
        Me.TabPageSysteme.Controls.Add(Me.GroupBoxSchema)
        Me.TabPageSysteme.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSysteme.Name = "TabPageSysteme"
        Me.TabPageSysteme.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSysteme.Size = New System.Drawing.Size(636, 698)
        Me.TabPageSysteme.TabIndex = 2
        Me.TabPageSysteme.Text = "Système"
        Me.TabPageSysteme.UseVisualStyleBackColor = True
        '
        'TabPageCapteurs
        '
        Me.TabPageCapteurs.Controls.Add(Me.GroupBoxChampsCapteurs)
        Me.TabPageCapteurs.Controls.Add(Me.GroupBoxChampCapteur1)
        Me.TabPageCapteurs.Controls.Add(Me.GroupBoxChampCapteur2)
        Me.TabPageCapteurs.Controls.Add(Me.GroupBoxCircuitPrimaire)
        Me.TabPageCapteurs.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCapteurs.Name = "TabPageCapteurs"
        Me.TabPageCapteurs.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCapteurs.Size = New System.Drawing.Size(636, 698)
        Me.TabPageCapteurs.TabIndex = 3
        Me.TabPageCapteurs.Text = "Capteurs"
        Me.TabPageCapteurs.UseVisualStyleBackColor = True
        '
        'TabPagePAC
        '
        Me.TabPagePAC.Controls.Add(Me.GroupBox2)
        Me.TabPagePAC.Controls.Add(Me.Panel4)
        Me.TabPagePAC.Controls.Add(Me.Panel5)
        Me.TabPagePAC.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePAC.Name = "TabPagePAC"
        Me.TabPagePAC.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePAC.Size = New System.Drawing.Size(636, 698)
        Me.TabPagePAC.TabIndex = 4
        Me.TabPagePAC.Text = "PAC"
        Me.TabPagePAC.UseVisualStyleBackColor = True
        '
        'TabPageStockage
        '
        Me.TabPageStockage.Controls.Add(Me.GroupBoxBallonPrechauffage)
        Me.TabPageStockage.Controls.Add(Me.GroupBoxBallonPrioritaire)
        Me.TabPageStockage.Controls.Add(Me.GroupBoxChaudiereAppoint)
        Me.TabPageStockage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageStockage.Name = "TabPageStockage"
        Me.TabPageStockage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageStockage.Size = New System.Drawing.Size(636, 698)
        Me.TabPageStockage.TabIndex = 5
        Me.TabPageStockage.Text = "Stockage"
        Me.TabPageStockage.UseVisualStyleBackColor = True
        '
        'TabPageBesoinsECS
        '
        Me.TabPageBesoinsECS.Controls.Add(Me.GroupBoxBesoinsECS)
        Me.TabPageBesoinsECS.Controls.Add(Me.GroupBox1)
        Me.TabPageBesoinsECS.Controls.Add(Me.GroupBoxDefinitionBouclage)
        Me.TabPageBesoinsECS.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBesoinsECS.Name = "TabPageBesoinsECS"
        Me.TabPageBesoinsECS.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBesoinsECS.Size = New System.Drawing.Size(636, 698)
        Me.TabPageBesoinsECS.TabIndex = 6
        Me.TabPageBesoinsECS.Text = "Besoins ECS"
        Me.TabPageBesoinsECS.UseVisualStyleBackColor = True
        '
        'TabPageBesoinsChauffage
        '
        Me.TabPageBesoinsChauffage.Controls.Add(Me.GroupBoxChauffage)
        Me.TabPageBesoinsChauffage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBesoinsChauffage.Name = "TabPageBesoinsChauffage"
        Me.TabPageBesoinsChauffage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBesoinsChauffage.Size = New System.Drawing.Size(636, 698)
        Me.TabPageBesoinsChauffage.TabIndex = 7
        Me.TabPageBesoinsChauffage.Text = "Chauffage"
        Me.TabPageBesoinsChauffage.UseVisualStyleBackColor = True
        '
        'TabPageBesoinsPiscine
        '
        Me.TabPageBesoinsPiscine.Controls.Add(Me.GroupBoxPiscine)
        Me.TabPageBesoinsPiscine.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBesoinsPiscine.Name = "TabPageBesoinsPiscine"
        Me.TabPageBesoinsPiscine.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBesoinsPiscine.Size = New System.Drawing.Size(636, 698)
        Me.TabPageBesoinsPiscine.TabIndex = 8
        Me.TabPageBesoinsPiscine.Text = "Piscine"
        Me.TabPageBesoinsPiscine.UseVisualStyleBackColor = True
        '
        'GroupBoxInstallation
        '
        Me.GroupBoxInstallation.Controls.Add(Me.TextBoxFichierInstallation)
        Me.GroupBoxInstallation.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxInstallation.Name = "GroupBoxInstallation"
        Me.GroupBoxInstallation.Size = New System.Drawing.Size(624, 410)
        Me.GroupBoxInstallation.TabIndex = 0
        Me.GroupBoxInstallation.TabStop = False
        Me.GroupBoxInstallation.Text = "Données du projet"
        '
        'TextBoxFichierInstallation
        '
        Me.TextBoxFichierInstallation.Location = New System.Drawing.Point(8, 18)
        Me.TextBoxFichierInstallation.Multiline = True
        Me.TextBoxFichierInstallation.Name = "TextBoxFichierInstallation"
        Me.TextBoxFichierInstallation.ReadOnly = True
        Me.TextBoxFichierInstallation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxFichierInstallation.Size = New System.Drawing.Size(608, 384)
        Me.TextBoxFichierInstallation.TabIndex = 0
        '
        'TextBoxData
        '
        Me.TextBoxData.Location = New System.Drawing.Point(6, 424)
        Me.TextBoxData.Multiline = True
        Me.TextBoxData.Name = "TextBoxData"
        Me.TextBoxData.ReadOnly = True
        Me.TextBoxData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxData.Size = New System.Drawing.Size(430, 268)
        Me.TextBoxData.TabIndex = 1
        '
        'LabelVarianteSysteme
        '
        Me.LabelVarianteSysteme.AutoSize = True
        Me.LabelVarianteSysteme.Location = New System.Drawing.Point(446, 424)
        Me.LabelVarianteSysteme.Name = "LabelVarianteSysteme"
        Me.LabelVarianteSysteme.Size = New System.Drawing.Size(97, 13)
        Me.LabelVarianteSysteme.TabIndex = 2
        Me.LabelVarianteSysteme.Text = "Variante système"
        '
        'ListBoxSysteme
        '
        Me.ListBoxSysteme.FormattingEnabled = True
        Me.ListBoxSysteme.Items.AddRange(New Object() {"10", "20", "30", "100", "110", "130", "1000", "3000", "4000"})
        Me.ListBoxSysteme.Location = New System.Drawing.Point(446, 442)
        Me.ListBoxSysteme.Name = "ListBoxSysteme"
        Me.ListBoxSysteme.Size = New System.Drawing.Size(86, 121)
        Me.ListBoxSysteme.TabIndex = 3
        '
        'LabelVarianteBouclage
        '
        Me.LabelVarianteBouclage.AutoSize = True
        Me.LabelVarianteBouclage.Location = New System.Drawing.Point(542, 424)
        Me.LabelVarianteBouclage.Name = "LabelVarianteBouclage"
        Me.LabelVarianteBouclage.Size = New System.Drawing.Size(98, 13)
        Me.LabelVarianteBouclage.TabIndex = 4
        Me.LabelVarianteBouclage.Text = "Variante bouclage"
        '
        'ListBoxBouclage
        '
        Me.ListBoxBouclage.FormattingEnabled = True
        Me.ListBoxBouclage.Items.AddRange(New Object() {"0", "1", "2"})
        Me.ListBoxBouclage.Location = New System.Drawing.Point(542, 442)
        Me.ListBoxBouclage.Name = "ListBoxBouclage"
        Me.ListBoxBouclage.Size = New System.Drawing.Size(86, 43)
        Me.ListBoxBouclage.TabIndex = 5
        '
        'GroupBoxGeneralites
        '
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelNomProjet)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxNomProjet)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelAdresse1)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxAdresse1)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelAdresse2)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxAdresse2)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelCodePostal)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxCodePostal)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelVille)
        Me.GroupBoxGeneralites.Controls.Add(Me.ComboBoxVille)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelEtudeRealisee)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxEtudeRealisee)
        Me.GroupBoxGeneralites.Controls.Add(Me.LabelDate)
        Me.GroupBoxGeneralites.Controls.Add(Me.TextBoxDate)
        Me.GroupBoxGeneralites.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxGeneralites.Name = "GroupBoxGeneralites"
        Me.GroupBoxGeneralites.Size = New System.Drawing.Size(624, 212)
        Me.GroupBoxGeneralites.TabIndex = 0
        Me.GroupBoxGeneralites.TabStop = False
        Me.GroupBoxGeneralites.Text = "Projet"
        '
        'LabelNomProjet
        '
        Me.LabelNomProjet.AutoSize = True
        Me.LabelNomProjet.Location = New System.Drawing.Point(12, 23)
        Me.LabelNomProjet.Name = "LabelNomProjet"
        Me.LabelNomProjet.Size = New System.Drawing.Size(79, 13)
        Me.LabelNomProjet.TabIndex = 0
        Me.LabelNomProjet.Text = "Nom du projet"
        '
        'TextBoxNomProjet
        '
        Me.TextBoxNomProjet.Location = New System.Drawing.Point(150, 20)
        Me.TextBoxNomProjet.Name = "TextBoxNomProjet"
        Me.TextBoxNomProjet.Size = New System.Drawing.Size(460, 20)
        Me.TextBoxNomProjet.TabIndex = 1
        '
        'LabelAdresse1
        '
        Me.LabelAdresse1.AutoSize = True
        Me.LabelAdresse1.Location = New System.Drawing.Point(12, 49)
        Me.LabelAdresse1.Name = "LabelAdresse1"
        Me.LabelAdresse1.Size = New System.Drawing.Size(45, 13)
        Me.LabelAdresse1.TabIndex = 2
        Me.LabelAdresse1.Text = "Adresse"
        '
        'TextBoxAdresse1
        '
        Me.TextBoxAdresse1.Location = New System.Drawing.Point(150, 46)
        Me.TextBoxAdresse1.Name = "TextBoxAdresse1"
        Me.TextBoxAdresse1.Size = New System.Drawing.Size(460, 20)
        Me.TextBoxAdresse1.TabIndex = 3
        '
        'LabelAdresse2
        '
        Me.LabelAdresse2.AutoSize = True
        Me.LabelAdresse2.Location = New System.Drawing.Point(12, 75)
        Me.LabelAdresse2.Name = "LabelAdresse2"
        Me.LabelAdresse2.Size = New System.Drawing.Size(122, 13)
        Me.LabelAdresse2.TabIndex = 4
        Me.LabelAdresse2.Text = "Complément d'adresse"
        '
        'TextBoxAdresse2
        '
        Me.TextBoxAdresse2.Location = New System.Drawing.Point(150, 72)
        Me.TextBoxAdresse2.Name = "TextBoxAdresse2"
        Me.TextBoxAdresse2.Size = New System.Drawing.Size(460, 20)
        Me.TextBoxAdresse2.TabIndex = 5
        '
        'LabelCodePostal
        '
        Me.LabelCodePostal.AutoSize = True
        Me.LabelCodePostal.Location = New System.Drawing.Point(12, 101)
        Me.LabelCodePostal.Name = "LabelCodePostal"
        Me.LabelCodePostal.Size = New System.Drawing.Size(64, 13)
        Me.LabelCodePostal.TabIndex = 6
        Me.LabelCodePostal.Text = "Code postal"
        '
        'TextBoxCodePostal
        '
        Me.TextBoxCodePostal.Location = New System.Drawing.Point(150, 98)
        Me.TextBoxCodePostal.Name = "TextBoxCodePostal"
        Me.TextBoxCodePostal.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxCodePostal.TabIndex = 7
        '
        'LabelVille
        '
        Me.LabelVille.AutoSize = True
        Me.LabelVille.Location = New System.Drawing.Point(12, 127)
        Me.LabelVille.Name = "LabelVille"
        Me.LabelVille.Size = New System.Drawing.Size(26, 13)
        Me.LabelVille.TabIndex = 8
        Me.LabelVille.Text = "Ville"
        '
        'ComboBoxVille
        '
        Me.ComboBoxVille.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVille.FormattingEnabled = True
        Me.ComboBoxVille.Location = New System.Drawing.Point(150, 124)
        Me.ComboBoxVille.Name = "ComboBoxVille"
        Me.ComboBoxVille.Size = New System.Drawing.Size(300, 21)
        Me.ComboBoxVille.TabIndex = 9
        '
        'LabelEtudeRealisee
        '
        Me.LabelEtudeRealisee.AutoSize = True
        Me.LabelEtudeRealisee.Location = New System.Drawing.Point(12, 153)
        Me.LabelEtudeRealisee.Name = "LabelEtudeRealisee"
        Me.LabelEtudeRealisee.Size = New System.Drawing.Size(101, 13)
        Me.LabelEtudeRealisee.TabIndex = 10
        Me.LabelEtudeRealisee.Text = "Étude réalisée par"
        '
        'TextBoxEtudeRealisee
        '
        Me.TextBoxEtudeRealisee.Location = New System.Drawing.Point(150, 150)
        Me.TextBoxEtudeRealisee.Name = "TextBoxEtudeRealisee"
        Me.TextBoxEtudeRealisee.Size = New System.Drawing.Size(460, 20)
        Me.TextBoxEtudeRealisee.TabIndex = 11
        '
        'LabelDate
        '
        Me.LabelDate.AutoSize = True
        Me.LabelDate.Location = New System.Drawing.Point(12, 179)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Size = New System.Drawing.Size(27, 13)
        Me.LabelDate.TabIndex = 12
        Me.LabelDate.Text = "Date"
        '
        'TextBoxDate
        '
        Me.TextBoxDate.Location = New System.Drawing.Point(150, 176)
        Me.TextBoxDate.Name = "TextBoxDate"
        Me.TextBoxDate.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxDate.TabIndex = 13
        '
        'GroupBoxMeteo
        '
        Me.GroupBoxMeteo.Controls.Add(Me.LabelFichierClimatique)
        Me.GroupBoxMeteo.Controls.Add(Me.ButtonChangeClimat)
        Me.GroupBoxMeteo.Controls.Add(Me.LabelLatitude)
        Me.GroupBoxMeteo.Controls.Add(Me.LabelLongitude)
        Me.GroupBoxMeteo.Location = New System.Drawing.Point(6, 224)
        Me.GroupBoxMeteo.Name = "GroupBoxMeteo"
        Me.GroupBoxMeteo.Size = New System.Drawing.Size(624, 100)
        Me.GroupBoxMeteo.TabIndex = 1
        Me.GroupBoxMeteo.TabStop = False
        Me.GroupBoxMeteo.Text = "Données météorologiques"
        '
        'LabelFichierClimatique
        '
        Me.LabelFichierClimatique.AutoSize = True
        Me.LabelFichierClimatique.Location = New System.Drawing.Point(12, 24)
        Me.LabelFichierClimatique.Name = "LabelFichierClimatique"
        Me.LabelFichierClimatique.Size = New System.Drawing.Size(107, 13)
        Me.LabelFichierClimatique.TabIndex = 0
        Me.LabelFichierClimatique.Text = "Fichier Climatique :"
        '
        'ButtonChangeClimat
        '
        Me.ButtonChangeClimat.Location = New System.Drawing.Point(430, 18)
        Me.ButtonChangeClimat.Name = "ButtonChangeClimat"
        Me.ButtonChangeClimat.Size = New System.Drawing.Size(180, 23)
        Me.ButtonChangeClimat.TabIndex = 1
        Me.ButtonChangeClimat.Text = "Changer de fichier climatique..."
        Me.ButtonChangeClimat.UseVisualStyleBackColor = True
        '
        'LabelLatitude
        '
        Me.LabelLatitude.AutoSize = True
        Me.LabelLatitude.Location = New System.Drawing.Point(12, 52)
        Me.LabelLatitude.Name = "LabelLatitude"
        Me.LabelLatitude.Size = New System.Drawing.Size(56, 13)
        Me.LabelLatitude.TabIndex = 2
        Me.LabelLatitude.Text = "Latitude :"
        '
        'LabelLongitude
        '
        Me.LabelLongitude.AutoSize = True
        Me.LabelLongitude.Location = New System.Drawing.Point(12, 74)
        Me.LabelLongitude.Name = "LabelLongitude"
        Me.LabelLongitude.Size = New System.Drawing.Size(62, 13)
        Me.LabelLongitude.TabIndex = 3
        Me.LabelLongitude.Text = "Longitude :"
        '
        'GroupBoxRechercheStation
        '
        Me.GroupBoxRechercheStation.Controls.Add(Me.ButtonRechercheStation)
        Me.GroupBoxRechercheStation.Controls.Add(Me.ComboBoxMeteo)
        Me.GroupBoxRechercheStation.Controls.Add(Me.ButtonTelechargement)
        Me.GroupBoxRechercheStation.Controls.Add(Me.GroupBoxStationPresente)
        Me.GroupBoxRechercheStation.Location = New System.Drawing.Point(6, 330)
        Me.GroupBoxRechercheStation.Name = "GroupBoxRechercheStation"
        Me.GroupBoxRechercheStation.Size = New System.Drawing.Size(624, 134)
        Me.GroupBoxRechercheStation.TabIndex = 2
        Me.GroupBoxRechercheStation.TabStop = False
        Me.GroupBoxRechercheStation.Text = "Recherche des stations météorologiques proches du code postal"
        '
        'ButtonRechercheStation
        '
        Me.ButtonRechercheStation.Location = New System.Drawing.Point(12, 20)
        Me.ButtonRechercheStation.Name = "ButtonRechercheStation"
        Me.ButtonRechercheStation.Size = New System.Drawing.Size(220, 23)
        Me.ButtonRechercheStation.TabIndex = 0
        Me.ButtonRechercheStation.Text = "Rechercher les stations proches"
        Me.ButtonRechercheStation.UseVisualStyleBackColor = True
        '
        'ComboBoxMeteo
        '
        Me.ComboBoxMeteo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMeteo.FormattingEnabled = True
        Me.ComboBoxMeteo.Location = New System.Drawing.Point(12, 52)
        Me.ComboBoxMeteo.Name = "ComboBoxMeteo"
        Me.ComboBoxMeteo.Size = New System.Drawing.Size(400, 21)
        Me.ComboBoxMeteo.TabIndex = 1
        '
        'ButtonTelechargement
        '
        Me.ButtonTelechargement.Location = New System.Drawing.Point(430, 51)
        Me.ButtonTelechargement.Name = "ButtonTelechargement"
        Me.ButtonTelechargement.Size = New System.Drawing.Size(180, 23)
        Me.ButtonTelechargement.TabIndex = 2
        Me.ButtonTelechargement.Text = "Télécharger le fichier climatique"
        Me.ButtonTelechargement.UseVisualStyleBackColor = True
        '
        'GroupBoxStationPresente
        '
        Me.GroupBoxStationPresente.Controls.Add(Me.Label54)
        Me.GroupBoxStationPresente.Location = New System.Drawing.Point(12, 82)
        Me.GroupBoxStationPresente.Name = "GroupBoxStationPresente"
        Me.GroupBoxStationPresente.Size = New System.Drawing.Size(598, 44)
        Me.GroupBoxStationPresente.TabIndex = 3
        Me.GroupBoxStationPresente.TabStop = False
        Me.GroupBoxStationPresente.Text = "Station présente"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(10, 20)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(328, 13)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "Le fichier de cette station est déjà dans le dossier Climats."
        '
        'GroupBoxUsage
        '
        Me.GroupBoxUsage.Controls.Add(Me.ComboBoxUsage)
        Me.GroupBoxUsage.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxUsage.Name = "GroupBoxUsage"
        Me.GroupBoxUsage.Size = New System.Drawing.Size(624, 50)
        Me.GroupBoxUsage.TabIndex = 0
        Me.GroupBoxUsage.TabStop = False
        Me.GroupBoxUsage.Text = "Système installé"
        '
        'ComboBoxUsage
        '
        Me.ComboBoxUsage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUsage.FormattingEnabled = True
        Me.ComboBoxUsage.Items.AddRange(New Object() {"10 - ECS : appoint direct par chaudière", "30 - ECS : appoint indirect par chaudière (ECS instantanée sur eau technique)", "20 - ECS : appoint par résistance électrique", "100 - Piscine", "110 - Piscine + ECS : appoint direct par chaudière", "130 - Piscine + ECS : appoint indirect par chaudière", "1000 - Volume tampon chauffage (boucle MTA), appoint par chaudière", "3000 - Volume tampon chauffage (boucle MTA), appoint par résistance électrique", "4000 - Chauffage + ECS : volume tampon et ballon ECS, résistances d'appoint"})
        Me.ComboBoxUsage.Location = New System.Drawing.Point(12, 19)
        Me.ComboBoxUsage.Name = "ComboBoxUsage"
        Me.ComboBoxUsage.Size = New System.Drawing.Size(600, 21)
        Me.ComboBoxUsage.TabIndex = 0
        '
        'GroupBoxBouclageSanitaire
        '
        Me.GroupBoxBouclageSanitaire.Controls.Add(Me.ComboBoxBouclage)
        Me.GroupBoxBouclageSanitaire.Location = New System.Drawing.Point(6, 62)
        Me.GroupBoxBouclageSanitaire.Name = "GroupBoxBouclageSanitaire"
        Me.GroupBoxBouclageSanitaire.Size = New System.Drawing.Size(624, 50)
        Me.GroupBoxBouclageSanitaire.TabIndex = 1
        Me.GroupBoxBouclageSanitaire.TabStop = False
        Me.GroupBoxBouclageSanitaire.Text = "Bouclage sanitaire"
        '
        'ComboBoxBouclage
        '
        Me.ComboBoxBouclage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBouclage.FormattingEnabled = True
        Me.ComboBoxBouclage.Items.AddRange(New Object() {"Sans bouclage sanitaire", "Bouclage sanitaire réchauffé par un réchauffeur de boucle", "Bouclage sanitaire réchauffé par le ballon"})
        Me.ComboBoxBouclage.Location = New System.Drawing.Point(12, 19)
        Me.ComboBoxBouclage.Name = "ComboBoxBouclage"
        Me.ComboBoxBouclage.Size = New System.Drawing.Size(600, 21)
        Me.ComboBoxBouclage.TabIndex = 0
        '
        'GroupBoxSchema
        '
        Me.GroupBoxSchema.Controls.Add(Me.PictureBoxSchema)
        Me.GroupBoxSchema.Location = New System.Drawing.Point(6, 118)
        Me.GroupBoxSchema.Name = "GroupBoxSchema"
        Me.GroupBoxSchema.Size = New System.Drawing.Size(624, 574)
        Me.GroupBoxSchema.TabIndex = 2
        Me.GroupBoxSchema.TabStop = False
        Me.GroupBoxSchema.Text = "Schéma de principe"
        '
        'PictureBoxSchema
        '
        Me.PictureBoxSchema.Location = New System.Drawing.Point(8, 18)
        Me.PictureBoxSchema.Name = "PictureBoxSchema"
        Me.PictureBoxSchema.Size = New System.Drawing.Size(608, 548)
        Me.PictureBoxSchema.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxSchema.TabIndex = 0
        Me.PictureBoxSchema.TabStop = False
        '
        'GroupBoxChampsCapteurs
        '
        Me.GroupBoxChampsCapteurs.Controls.Add(Me.ComboBoxNbChampCapteurs)
        Me.GroupBoxChampsCapteurs.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxChampsCapteurs.Name = "GroupBoxChampsCapteurs"
        Me.GroupBoxChampsCapteurs.Size = New System.Drawing.Size(624, 48)
        Me.GroupBoxChampsCapteurs.TabIndex = 0
        Me.GroupBoxChampsCapteurs.TabStop = False
        Me.GroupBoxChampsCapteurs.Text = "Nombre de champs de capteurs"
        '
        'ComboBoxNbChampCapteurs
        '
        Me.ComboBoxNbChampCapteurs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNbChampCapteurs.FormattingEnabled = True
        Me.ComboBoxNbChampCapteurs.Items.AddRange(New Object() {"1", "2"})
        Me.ComboBoxNbChampCapteurs.Location = New System.Drawing.Point(12, 18)
        Me.ComboBoxNbChampCapteurs.Name = "ComboBoxNbChampCapteurs"
        Me.ComboBoxNbChampCapteurs.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxNbChampCapteurs.TabIndex = 0
        '
        'GroupBoxChampCapteur1
        '
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelMarqueCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelModeleCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelTypeCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelKeymarkCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelSurfaceUnitCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelNomFichierCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.ButtonChangeCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.Label6)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.TextBoxNbCapteurs1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.LabelCapteur1STotale)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.Label8)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.TextBoxNbNappesCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.Label4)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.TextBoxInclinaisonCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.Label5)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.TextBoxOrientationCapteur1)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.Label17)
        Me.GroupBoxChampCapteur1.Controls.Add(Me.ComboBoxExpositionCapteur1)
        Me.GroupBoxChampCapteur1.Location = New System.Drawing.Point(6, 60)
        Me.GroupBoxChampCapteur1.Name = "GroupBoxChampCapteur1"
        Me.GroupBoxChampCapteur1.Size = New System.Drawing.Size(308, 304)
        Me.GroupBoxChampCapteur1.TabIndex = 1
        Me.GroupBoxChampCapteur1.TabStop = False
        Me.GroupBoxChampCapteur1.Text = "Champ de capteurs n°1"
        '
        'LabelMarqueCapteur1
        '
        Me.LabelMarqueCapteur1.AutoSize = True
        Me.LabelMarqueCapteur1.Location = New System.Drawing.Point(10, 20)
        Me.LabelMarqueCapteur1.Name = "LabelMarqueCapteur1"
        Me.LabelMarqueCapteur1.Size = New System.Drawing.Size(48, 13)
        Me.LabelMarqueCapteur1.TabIndex = 0
        Me.LabelMarqueCapteur1.Text = "Marque :"
        '
        'LabelModeleCapteur1
        '
        Me.LabelModeleCapteur1.AutoSize = True
        Me.LabelModeleCapteur1.Location = New System.Drawing.Point(10, 38)
        Me.LabelModeleCapteur1.Name = "LabelModeleCapteur1"
        Me.LabelModeleCapteur1.Size = New System.Drawing.Size(46, 13)
        Me.LabelModeleCapteur1.TabIndex = 1
        Me.LabelModeleCapteur1.Text = "Modele :"
        '
        'LabelTypeCapteur1
        '
        Me.LabelTypeCapteur1.AutoSize = True
        Me.LabelTypeCapteur1.Location = New System.Drawing.Point(10, 56)
        Me.LabelTypeCapteur1.Name = "LabelTypeCapteur1"
        Me.LabelTypeCapteur1.Size = New System.Drawing.Size(34, 13)
        Me.LabelTypeCapteur1.TabIndex = 2
        Me.LabelTypeCapteur1.Text = "Type :"
        '
        'LabelKeymarkCapteur1
        '
        Me.LabelKeymarkCapteur1.AutoSize = True
        Me.LabelKeymarkCapteur1.Location = New System.Drawing.Point(10, 74)
        Me.LabelKeymarkCapteur1.Name = "LabelKeymarkCapteur1"
        Me.LabelKeymarkCapteur1.Size = New System.Drawing.Size(81, 13)
        Me.LabelKeymarkCapteur1.TabIndex = 3
        Me.LabelKeymarkCapteur1.Text = "Certification :"
        '
        'LabelSurfaceUnitCapteur1
        '
        Me.LabelSurfaceUnitCapteur1.AutoSize = True
        Me.LabelSurfaceUnitCapteur1.Location = New System.Drawing.Point(10, 92)
        Me.LabelSurfaceUnitCapteur1.Name = "LabelSurfaceUnitCapteur1"
        Me.LabelSurfaceUnitCapteur1.Size = New System.Drawing.Size(99, 13)
        Me.LabelSurfaceUnitCapteur1.TabIndex = 4
        Me.LabelSurfaceUnitCapteur1.Text = "Surface unitaire :"
        '
        'LabelNomFichierCapteur1
        '
        Me.LabelNomFichierCapteur1.AutoSize = True
        Me.LabelNomFichierCapteur1.Location = New System.Drawing.Point(10, 112)
        Me.LabelNomFichierCapteur1.Name = "LabelNomFichierCapteur1"
        Me.LabelNomFichierCapteur1.Size = New System.Drawing.Size(94, 13)
        Me.LabelNomFichierCapteur1.TabIndex = 5
        Me.LabelNomFichierCapteur1.Text = "Fichier Capteur :"
        '
        'ButtonChangeCapteur1
        '
        Me.ButtonChangeCapteur1.Location = New System.Drawing.Point(10, 132)
        Me.ButtonChangeCapteur1.Name = "ButtonChangeCapteur1"
        Me.ButtonChangeCapteur1.Size = New System.Drawing.Size(170, 23)
        Me.ButtonChangeCapteur1.TabIndex = 6
        Me.ButtonChangeCapteur1.Text = "Changer de capteur..."
        Me.ButtonChangeCapteur1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Nombre de capteurs"
        '
        'TextBoxNbCapteurs1
        '
        Me.TextBoxNbCapteurs1.Location = New System.Drawing.Point(160, 165)
        Me.TextBoxNbCapteurs1.Name = "TextBoxNbCapteurs1"
        Me.TextBoxNbCapteurs1.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNbCapteurs1.TabIndex = 8
        '
        'LabelCapteur1STotale
        '
        Me.LabelCapteur1STotale.AutoSize = True
        Me.LabelCapteur1STotale.Location = New System.Drawing.Point(216, 168)
        Me.LabelCapteur1STotale.Name = "LabelCapteur1STotale"
        Me.LabelCapteur1STotale.Size = New System.Drawing.Size(52, 13)
        Me.LabelCapteur1STotale.TabIndex = 9
        Me.LabelCapteur1STotale.Text = "soit 0 m²"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Nombre de nappes"
        '
        'TextBoxNbNappesCapteur1
        '
        Me.TextBoxNbNappesCapteur1.Location = New System.Drawing.Point(160, 191)
        Me.TextBoxNbNappesCapteur1.Name = "TextBoxNbNappesCapteur1"
        Me.TextBoxNbNappesCapteur1.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNbNappesCapteur1.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(143, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Inclinaison (°/horizontale)"
        '
        'TextBoxInclinaisonCapteur1
        '
        Me.TextBoxInclinaisonCapteur1.Location = New System.Drawing.Point(160, 217)
        Me.TextBoxInclinaisonCapteur1.Name = "TextBoxInclinaisonCapteur1"
        Me.TextBoxInclinaisonCapteur1.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxInclinaisonCapteur1.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Orientation (°/Sud)"
        '
        'TextBoxOrientationCapteur1
        '
        Me.TextBoxOrientationCapteur1.Location = New System.Drawing.Point(160, 243)
        Me.TextBoxOrientationCapteur1.Name = "TextBoxOrientationCapteur1"
        Me.TextBoxOrientationCapteur1.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxOrientationCapteur1.TabIndex = 15
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 272)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Exposition"
        '
        'ComboBoxExpositionCapteur1
        '
        Me.ComboBoxExpositionCapteur1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxExpositionCapteur1.FormattingEnabled = True
        Me.ComboBoxExpositionCapteur1.Items.AddRange(New Object() {"Paysage", "Nord-Ouest / Nord / Nord-Est", "Sud-Ouest / Sud / Sud-Est", "Est-Ouest", "Façades"})
        Me.ComboBoxExpositionCapteur1.Location = New System.Drawing.Point(100, 269)
        Me.ComboBoxExpositionCapteur1.Name = "ComboBoxExpositionCapteur1"
        Me.ComboBoxExpositionCapteur1.Size = New System.Drawing.Size(198, 21)
        Me.ComboBoxExpositionCapteur1.TabIndex = 17
        '
        'GroupBoxChampCapteur2
        '
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelMarqueCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelModeleCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelTypeCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelKeymarkCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelSurfaceUnitCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelNomFichierCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.ButtonChangeCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.Label1)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.TextBoxNbCapteurs2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.LabelCapteur2STotale)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.Label7)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.TextBoxNbNappesCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.Label3)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.TextBoxInclinaisonCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.Label2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.TextBoxOrientationCapteur2)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.Label16)
        Me.GroupBoxChampCapteur2.Controls.Add(Me.ComboBoxExpositionCapteur2)
        Me.GroupBoxChampCapteur2.Location = New System.Drawing.Point(322, 60)
        Me.GroupBoxChampCapteur2.Name = "GroupBoxChampCapteur2"
        Me.GroupBoxChampCapteur2.Size = New System.Drawing.Size(308, 304)
        Me.GroupBoxChampCapteur2.TabIndex = 2
        Me.GroupBoxChampCapteur2.TabStop = False
        Me.GroupBoxChampCapteur2.Text = "Champ de capteurs n°2"
        '
        'LabelMarqueCapteur2
        '
        Me.LabelMarqueCapteur2.AutoSize = True
        Me.LabelMarqueCapteur2.Location = New System.Drawing.Point(10, 20)
        Me.LabelMarqueCapteur2.Name = "LabelMarqueCapteur2"
        Me.LabelMarqueCapteur2.Size = New System.Drawing.Size(48, 13)
        Me.LabelMarqueCapteur2.TabIndex = 0
        Me.LabelMarqueCapteur2.Text = "Marque :"
        '
        'LabelModeleCapteur2
        '
        Me.LabelModeleCapteur2.AutoSize = True
        Me.LabelModeleCapteur2.Location = New System.Drawing.Point(10, 38)
        Me.LabelModeleCapteur2.Name = "LabelModeleCapteur2"
        Me.LabelModeleCapteur2.Size = New System.Drawing.Size(46, 13)
        Me.LabelModeleCapteur2.TabIndex = 1
        Me.LabelModeleCapteur2.Text = "Modele :"
        '
        'LabelTypeCapteur2
        '
        Me.LabelTypeCapteur2.AutoSize = True
        Me.LabelTypeCapteur2.Location = New System.Drawing.Point(10, 56)
        Me.LabelTypeCapteur2.Name = "LabelTypeCapteur2"
        Me.LabelTypeCapteur2.Size = New System.Drawing.Size(34, 13)
        Me.LabelTypeCapteur2.TabIndex = 2
        Me.LabelTypeCapteur2.Text = "Type :"
        '
        'LabelKeymarkCapteur2
        '
        Me.LabelKeymarkCapteur2.AutoSize = True
        Me.LabelKeymarkCapteur2.Location = New System.Drawing.Point(10, 74)
        Me.LabelKeymarkCapteur2.Name = "LabelKeymarkCapteur2"
        Me.LabelKeymarkCapteur2.Size = New System.Drawing.Size(81, 13)
        Me.LabelKeymarkCapteur2.TabIndex = 3
        Me.LabelKeymarkCapteur2.Text = "Certification :"
        '
        'LabelSurfaceUnitCapteur2
        '
        Me.LabelSurfaceUnitCapteur2.AutoSize = True
        Me.LabelSurfaceUnitCapteur2.Location = New System.Drawing.Point(10, 92)
        Me.LabelSurfaceUnitCapteur2.Name = "LabelSurfaceUnitCapteur2"
        Me.LabelSurfaceUnitCapteur2.Size = New System.Drawing.Size(99, 13)
        Me.LabelSurfaceUnitCapteur2.TabIndex = 4
        Me.LabelSurfaceUnitCapteur2.Text = "Surface unitaire :"
        '
        'LabelNomFichierCapteur2
        '
        Me.LabelNomFichierCapteur2.AutoSize = True
        Me.LabelNomFichierCapteur2.Location = New System.Drawing.Point(10, 112)
        Me.LabelNomFichierCapteur2.Name = "LabelNomFichierCapteur2"
        Me.LabelNomFichierCapteur2.Size = New System.Drawing.Size(94, 13)
        Me.LabelNomFichierCapteur2.TabIndex = 5
        Me.LabelNomFichierCapteur2.Text = "Fichier Capteur :"
        '
        'ButtonChangeCapteur2
        '
        Me.ButtonChangeCapteur2.Location = New System.Drawing.Point(10, 132)
        Me.ButtonChangeCapteur2.Name = "ButtonChangeCapteur2"
        Me.ButtonChangeCapteur2.Size = New System.Drawing.Size(170, 23)
        Me.ButtonChangeCapteur2.TabIndex = 6
        Me.ButtonChangeCapteur2.Text = "Changer de capteur..."
        Me.ButtonChangeCapteur2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Nombre de capteurs"
        '
        'TextBoxNbCapteurs2
        '
        Me.TextBoxNbCapteurs2.Location = New System.Drawing.Point(160, 165)
        Me.TextBoxNbCapteurs2.Name = "TextBoxNbCapteurs2"
        Me.TextBoxNbCapteurs2.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNbCapteurs2.TabIndex = 8
        '
        'LabelCapteur2STotale
        '
        Me.LabelCapteur2STotale.AutoSize = True
        Me.LabelCapteur2STotale.Location = New System.Drawing.Point(216, 168)
        Me.LabelCapteur2STotale.Name = "LabelCapteur2STotale"
        Me.LabelCapteur2STotale.Size = New System.Drawing.Size(52, 13)
        Me.LabelCapteur2STotale.TabIndex = 9
        Me.LabelCapteur2STotale.Text = "soit 0 m²"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 194)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Nombre de nappes"
        '
        'TextBoxNbNappesCapteur2
        '
        Me.TextBoxNbNappesCapteur2.Location = New System.Drawing.Point(160, 191)
        Me.TextBoxNbNappesCapteur2.Name = "TextBoxNbNappesCapteur2"
        Me.TextBoxNbNappesCapteur2.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNbNappesCapteur2.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Inclinaison (°/horizontale)"
        '
        'TextBoxInclinaisonCapteur2
        '
        Me.TextBoxInclinaisonCapteur2.Location = New System.Drawing.Point(160, 217)
        Me.TextBoxInclinaisonCapteur2.Name = "TextBoxInclinaisonCapteur2"
        Me.TextBoxInclinaisonCapteur2.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxInclinaisonCapteur2.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Orientation (°/Sud)"
        '
        'TextBoxOrientationCapteur2
        '
        Me.TextBoxOrientationCapteur2.Location = New System.Drawing.Point(160, 243)
        Me.TextBoxOrientationCapteur2.Name = "TextBoxOrientationCapteur2"
        Me.TextBoxOrientationCapteur2.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxOrientationCapteur2.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 272)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Exposition"
        '
        'ComboBoxExpositionCapteur2
        '
        Me.ComboBoxExpositionCapteur2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxExpositionCapteur2.FormattingEnabled = True
        Me.ComboBoxExpositionCapteur2.Items.AddRange(New Object() {"Paysage", "Nord-Ouest / Nord / Nord-Est", "Sud-Ouest / Sud / Sud-Est", "Est-Ouest", "Façades"})
        Me.ComboBoxExpositionCapteur2.Location = New System.Drawing.Point(100, 269)
        Me.ComboBoxExpositionCapteur2.Name = "ComboBoxExpositionCapteur2"
        Me.ComboBoxExpositionCapteur2.Size = New System.Drawing.Size(198, 21)
        Me.ComboBoxExpositionCapteur2.TabIndex = 17
        '
        'GroupBoxCircuitPrimaire
        '
        Me.GroupBoxCircuitPrimaire.Controls.Add(Me.Label10)
        Me.GroupBoxCircuitPrimaire.Controls.Add(Me.TextBoxPrimaireLong)
        Me.GroupBoxCircuitPrimaire.Controls.Add(Me.Label15)
        Me.GroupBoxCircuitPrimaire.Controls.Add(Me.ComboBox_Primaire_ClasseIsolation)
        Me.GroupBoxCircuitPrimaire.Location = New System.Drawing.Point(6, 370)
        Me.GroupBoxCircuitPrimaire.Name = "GroupBoxCircuitPrimaire"
        Me.GroupBoxCircuitPrimaire.Size = New System.Drawing.Size(624, 76)
        Me.GroupBoxCircuitPrimaire.TabIndex = 3
        Me.GroupBoxCircuitPrimaire.TabStop = False
        Me.GroupBoxCircuitPrimaire.Text = "Circuit primaire"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(176, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Longueur du circuit primaire (m)"
        '
        'TextBoxPrimaireLong
        '
        Me.TextBoxPrimaireLong.Location = New System.Drawing.Point(220, 19)
        Me.TextBoxPrimaireLong.Name = "TextBoxPrimaireLong"
        Me.TextBoxPrimaireLong.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxPrimaireLong.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Classe d'isolation"
        '
        'ComboBox_Primaire_ClasseIsolation
        '
        Me.ComboBox_Primaire_ClasseIsolation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Primaire_ClasseIsolation.FormattingEnabled = True
        Me.ComboBox_Primaire_ClasseIsolation.Items.AddRange(New Object() {"Classe 1", "Classe 2", "Classe 3", "Classe 4", "Classe 5", "Classe 6"})
        Me.ComboBox_Primaire_ClasseIsolation.Location = New System.Drawing.Point(220, 45)
        Me.ComboBox_Primaire_ClasseIsolation.Name = "ComboBox_Primaire_ClasseIsolation"
        Me.ComboBox_Primaire_ClasseIsolation.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox_Primaire_ClasseIsolation.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelMarquePAC)
        Me.GroupBox2.Controls.Add(Me.LabelModelePAC)
        Me.GroupBox2.Controls.Add(Me.LabelStatutPAC)
        Me.GroupBox2.Controls.Add(Me.LabelFichierPAC)
        Me.GroupBox2.Controls.Add(Me.ButtonChangePAC)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.TextBoxNbPAC)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(624, 140)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pompe à chaleur"
        '
        'LabelMarquePAC
        '
        Me.LabelMarquePAC.AutoSize = True
        Me.LabelMarquePAC.Location = New System.Drawing.Point(10, 22)
        Me.LabelMarquePAC.Name = "LabelMarquePAC"
        Me.LabelMarquePAC.Size = New System.Drawing.Size(48, 13)
        Me.LabelMarquePAC.TabIndex = 0
        Me.LabelMarquePAC.Text = "Marque :"
        '
        'LabelModelePAC
        '
        Me.LabelModelePAC.AutoSize = True
        Me.LabelModelePAC.Location = New System.Drawing.Point(10, 42)
        Me.LabelModelePAC.Name = "LabelModelePAC"
        Me.LabelModelePAC.Size = New System.Drawing.Size(46, 13)
        Me.LabelModelePAC.TabIndex = 1
        Me.LabelModelePAC.Text = "Modele :"
        '
        'LabelStatutPAC
        '
        Me.LabelStatutPAC.AutoSize = True
        Me.LabelStatutPAC.Location = New System.Drawing.Point(10, 62)
        Me.LabelStatutPAC.Name = "LabelStatutPAC"
        Me.LabelStatutPAC.Size = New System.Drawing.Size(74, 13)
        Me.LabelStatutPAC.TabIndex = 2
        Me.LabelStatutPAC.Text = "Type de PAC :"
        '
        'LabelFichierPAC
        '
        Me.LabelFichierPAC.AutoSize = True
        Me.LabelFichierPAC.Location = New System.Drawing.Point(10, 86)
        Me.LabelFichierPAC.Name = "LabelFichierPAC"
        Me.LabelFichierPAC.Size = New System.Drawing.Size(72, 13)
        Me.LabelFichierPAC.TabIndex = 3
        Me.LabelFichierPAC.Text = "Fichier PAC :"
        '
        'ButtonChangePAC
        '
        Me.ButtonChangePAC.Location = New System.Drawing.Point(430, 18)
        Me.ButtonChangePAC.Name = "ButtonChangePAC"
        Me.ButtonChangePAC.Size = New System.Drawing.Size(180, 23)
        Me.ButtonChangePAC.TabIndex = 4
        Me.ButtonChangePAC.Text = "Changer de PAC..."
        Me.ButtonChangePAC.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 111)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Nombre de PAC"
        '
        'TextBoxNbPAC
        '
        Me.TextBoxNbPAC.Location = New System.Drawing.Point(120, 108)
        Me.TextBoxNbPAC.Name = "TextBoxNbPAC"
        Me.TextBoxNbPAC.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxNbPAC.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label41)
        Me.Panel4.Controls.Add(Me.LabelCOP_10_45)
        Me.Panel4.Controls.Add(Me.LabelPabs_10_45)
        Me.Panel4.Controls.Add(Me.LabelCOP_10_XX)
        Me.Panel4.Controls.Add(Me.LabelPAbs_10_XX)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(6, 152)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(624, 84)
        Me.Panel4.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 8)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(433, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Performances de la PAC (B : eau glycolée à l'évaporateur, W : eau au condenseur)"
        '
        'LabelCOP_10_45
        '
        Me.LabelCOP_10_45.AutoSize = True
        Me.LabelCOP_10_45.Location = New System.Drawing.Point(16, 32)
        Me.LabelCOP_10_45.Name = "LabelCOP_10_45"
        Me.LabelCOP_10_45.Size = New System.Drawing.Size(120, 13)
        Me.LabelCOP_10_45.TabIndex = 1
        Me.LabelCOP_10_45.Text = "COP B(10-7)W(40-45) ="
        '
        'LabelPabs_10_45
        '
        Me.LabelPabs_10_45.AutoSize = True
        Me.LabelPabs_10_45.Location = New System.Drawing.Point(300, 32)
        Me.LabelPabs_10_45.Name = "LabelPabs_10_45"
        Me.LabelPabs_10_45.Size = New System.Drawing.Size(124, 13)
        Me.LabelPabs_10_45.TabIndex = 2
        Me.LabelPabs_10_45.Text = "Pabs B(10-7)W(40-45) ="
        '
        'LabelCOP_10_XX
        '
        Me.LabelCOP_10_XX.AutoSize = True
        Me.LabelCOP_10_XX.Location = New System.Drawing.Point(16, 56)
        Me.LabelCOP_10_XX.Name = "LabelCOP_10_XX"
        Me.LabelCOP_10_XX.Size = New System.Drawing.Size(120, 13)
        Me.LabelCOP_10_XX.TabIndex = 3
        Me.LabelCOP_10_XX.Text = "COP B(10-7)W(55-65) ="
        '
        'LabelPAbs_10_XX
        '
        Me.LabelPAbs_10_XX.AutoSize = True
        Me.LabelPAbs_10_XX.Location = New System.Drawing.Point(300, 56)
        Me.LabelPAbs_10_XX.Name = "LabelPAbs_10_XX"
        Me.LabelPAbs_10_XX.Size = New System.Drawing.Size(124, 13)
        Me.LabelPAbs_10_XX.TabIndex = 4
        Me.LabelPAbs_10_XX.Text = "Pabs B(10-7)W(55-65) ="
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label53)
        Me.Panel5.Controls.Add(Me.PictureBoxMontageParallelePAC)
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Location = New System.Drawing.Point(6, 242)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(624, 450)
        Me.Panel5.TabIndex = 2
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(8, 8)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(159, 13)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "Montage des PAC en parallèle"
        '
        'PictureBoxMontageParallelePAC
        '
        Me.PictureBoxMontageParallelePAC.Image = Global.SoloPAC.My.Resources.Resources.MontageParallelePAC
        Me.PictureBoxMontageParallelePAC.Location = New System.Drawing.Point(8, 28)
        Me.PictureBoxMontageParallelePAC.Name = "PictureBoxMontageParallelePAC"
        Me.PictureBoxMontageParallelePAC.Size = New System.Drawing.Size(606, 412)
        Me.PictureBoxMontageParallelePAC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxMontageParallelePAC.TabIndex = 1
        Me.PictureBoxMontageParallelePAC.TabStop = False
        '
        'GroupBoxBallonPrechauffage
        '
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.Label14)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.TextBoxNbBallon_BallonPrechauffage)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.Label13)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.TextBoxStock_VolUni_BallonPrechauffage)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxIsolationBallonPrechauffage)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxSituationBallonPrechauffage)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxEauTechnique_BallonPrechauffage)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxStockPrechauffage_Tcons)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxStockPrechauffageResistanceAppoint)
        Me.GroupBoxBallonPrechauffage.Controls.Add(Me.GroupBoxVariante1000)
        Me.GroupBoxBallonPrechauffage.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxBallonPrechauffage.Name = "GroupBoxBallonPrechauffage"
        Me.GroupBoxBallonPrechauffage.Size = New System.Drawing.Size(308, 382)
        Me.GroupBoxBallonPrechauffage.TabIndex = 0
        Me.GroupBoxBallonPrechauffage.TabStop = False
        Me.GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(98, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Nombre de ballons"
        '
        'TextBoxNbBallon_BallonPrechauffage
        '
        Me.TextBoxNbBallon_BallonPrechauffage.Location = New System.Drawing.Point(200, 19)
        Me.TextBoxNbBallon_BallonPrechauffage.Name = "TextBoxNbBallon_BallonPrechauffage"
        Me.TextBoxNbBallon_BallonPrechauffage.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxNbBallon_BallonPrechauffage.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Volume unitaire (litres)"
        '
        'TextBoxStock_VolUni_BallonPrechauffage
        '
        Me.TextBoxStock_VolUni_BallonPrechauffage.Location = New System.Drawing.Point(200, 45)
        Me.TextBoxStock_VolUni_BallonPrechauffage.Name = "TextBoxStock_VolUni_BallonPrechauffage"
        Me.TextBoxStock_VolUni_BallonPrechauffage.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_VolUni_BallonPrechauffage.TabIndex = 3
        '
        'GroupBoxIsolationBallonPrechauffage
        '
        Me.GroupBoxIsolationBallonPrechauffage.Controls.Add(Me.Label12)
        Me.GroupBoxIsolationBallonPrechauffage.Controls.Add(Me.TextBoxStock_EpIsol_BallonPrechauffage)
        Me.GroupBoxIsolationBallonPrechauffage.Controls.Add(Me.RadioButtonStock_NatureIsol0_BallonPrechauffage)
        Me.GroupBoxIsolationBallonPrechauffage.Controls.Add(Me.RadioButtonStock_NatureIsol1_BallonPrechauffage)
        Me.GroupBoxIsolationBallonPrechauffage.Location = New System.Drawing.Point(8, 72)
        Me.GroupBoxIsolationBallonPrechauffage.Name = "GroupBoxIsolationBallonPrechauffage"
        Me.GroupBoxIsolationBallonPrechauffage.Size = New System.Drawing.Size(292, 70)
        Me.GroupBoxIsolationBallonPrechauffage.TabIndex = 4
        Me.GroupBoxIsolationBallonPrechauffage.TabStop = False
        Me.GroupBoxIsolationBallonPrechauffage.Text = "Isolation"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(133, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Épaisseur d'isolant (mm)"
        '
        'TextBoxStock_EpIsol_BallonPrechauffage
        '
        Me.TextBoxStock_EpIsol_BallonPrechauffage.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxStock_EpIsol_BallonPrechauffage.Name = "TextBoxStock_EpIsol_BallonPrechauffage"
        Me.TextBoxStock_EpIsol_BallonPrechauffage.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_EpIsol_BallonPrechauffage.TabIndex = 1
        '
        'RadioButtonStock_NatureIsol0_BallonPrechauffage
        '
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.AutoSize = True
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.Location = New System.Drawing.Point(8, 44)
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.Name = "RadioButtonStock_NatureIsol0_BallonPrechauffage"
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.TabIndex = 2
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.TabStop = True
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.Text = "Laine minérale"
        Me.RadioButtonStock_NatureIsol0_BallonPrechauffage.UseVisualStyleBackColor = True
        '
        'RadioButtonStock_NatureIsol1_BallonPrechauffage
        '
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.AutoSize = True
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.Location = New System.Drawing.Point(130, 44)
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.Name = "RadioButtonStock_NatureIsol1_BallonPrechauffage"
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.Size = New System.Drawing.Size(132, 17)
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.TabIndex = 3
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.TabStop = True
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.Text = "Mousse polyuréthane"
        Me.RadioButtonStock_NatureIsol1_BallonPrechauffage.UseVisualStyleBackColor = True
        '
        'GroupBoxSituationBallonPrechauffage
        '
        Me.GroupBoxSituationBallonPrechauffage.Controls.Add(Me.RadioButtonStock_Situation0_BallonPrechauffage)
        Me.GroupBoxSituationBallonPrechauffage.Controls.Add(Me.RadioButtonStock_Situation1_BallonPrechauffage)
        Me.GroupBoxSituationBallonPrechauffage.Controls.Add(Me.Label11)
        Me.GroupBoxSituationBallonPrechauffage.Controls.Add(Me.TextBoxStock_Tenv_BallonPrechauffage)
        Me.GroupBoxSituationBallonPrechauffage.Location = New System.Drawing.Point(8, 148)
        Me.GroupBoxSituationBallonPrechauffage.Name = "GroupBoxSituationBallonPrechauffage"
        Me.GroupBoxSituationBallonPrechauffage.Size = New System.Drawing.Size(292, 70)
        Me.GroupBoxSituationBallonPrechauffage.TabIndex = 5
        Me.GroupBoxSituationBallonPrechauffage.TabStop = False
        Me.GroupBoxSituationBallonPrechauffage.Text = "Situation du ballon"
        '
        'RadioButtonStock_Situation0_BallonPrechauffage
        '
        Me.RadioButtonStock_Situation0_BallonPrechauffage.AutoSize = True
        Me.RadioButtonStock_Situation0_BallonPrechauffage.Location = New System.Drawing.Point(8, 18)
        Me.RadioButtonStock_Situation0_BallonPrechauffage.Name = "RadioButtonStock_Situation0_BallonPrechauffage"
        Me.RadioButtonStock_Situation0_BallonPrechauffage.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonStock_Situation0_BallonPrechauffage.TabIndex = 0
        Me.RadioButtonStock_Situation0_BallonPrechauffage.TabStop = True
        Me.RadioButtonStock_Situation0_BallonPrechauffage.Text = "Intérieure"
        Me.RadioButtonStock_Situation0_BallonPrechauffage.UseVisualStyleBackColor = True
        '
        'RadioButtonStock_Situation1_BallonPrechauffage
        '
        Me.RadioButtonStock_Situation1_BallonPrechauffage.AutoSize = True
        Me.RadioButtonStock_Situation1_BallonPrechauffage.Location = New System.Drawing.Point(130, 18)
        Me.RadioButtonStock_Situation1_BallonPrechauffage.Name = "RadioButtonStock_Situation1_BallonPrechauffage"
        Me.RadioButtonStock_Situation1_BallonPrechauffage.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonStock_Situation1_BallonPrechauffage.TabIndex = 1
        Me.RadioButtonStock_Situation1_BallonPrechauffage.TabStop = True
        Me.RadioButtonStock_Situation1_BallonPrechauffage.Text = "Extérieure"
        Me.RadioButtonStock_Situation1_BallonPrechauffage.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(140, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Température du local (°C)"
        '
        'TextBoxStock_Tenv_BallonPrechauffage
        '
        Me.TextBoxStock_Tenv_BallonPrechauffage.Location = New System.Drawing.Point(192, 43)
        Me.TextBoxStock_Tenv_BallonPrechauffage.Name = "TextBoxStock_Tenv_BallonPrechauffage"
        Me.TextBoxStock_Tenv_BallonPrechauffage.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_Tenv_BallonPrechauffage.TabIndex = 3
        '
        'GroupBoxEauTechnique_BallonPrechauffage
        '
        Me.GroupBoxEauTechnique_BallonPrechauffage.Controls.Add(Me.Label20)
        Me.GroupBoxEauTechnique_BallonPrechauffage.Controls.Add(Me.TextBoxETPrec_Circuit_Long)
        Me.GroupBoxEauTechnique_BallonPrechauffage.Controls.Add(Me.Label19)
        Me.GroupBoxEauTechnique_BallonPrechauffage.Controls.Add(Me.ComboBox_ETPrec_ClasseIsolation)
        Me.GroupBoxEauTechnique_BallonPrechauffage.Location = New System.Drawing.Point(8, 224)
        Me.GroupBoxEauTechnique_BallonPrechauffage.Name = "GroupBoxEauTechnique_BallonPrechauffage"
        Me.GroupBoxEauTechnique_BallonPrechauffage.Size = New System.Drawing.Size(292, 70)
        Me.GroupBoxEauTechnique_BallonPrechauffage.TabIndex = 6
        Me.GroupBoxEauTechnique_BallonPrechauffage.TabStop = False
        Me.GroupBoxEauTechnique_BallonPrechauffage.Text = "Circuit d'eau technique (ECS instantanée)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(127, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Longueur du circuit (m)"
        '
        'TextBoxETPrec_Circuit_Long
        '
        Me.TextBoxETPrec_Circuit_Long.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxETPrec_Circuit_Long.Name = "TextBoxETPrec_Circuit_Long"
        Me.TextBoxETPrec_Circuit_Long.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxETPrec_Circuit_Long.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 46)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Classe d'isolation"
        '
        'ComboBox_ETPrec_ClasseIsolation
        '
        Me.ComboBox_ETPrec_ClasseIsolation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ETPrec_ClasseIsolation.FormattingEnabled = True
        Me.ComboBox_ETPrec_ClasseIsolation.Items.AddRange(New Object() {"Classe 1", "Classe 2", "Classe 3", "Classe 4", "Classe 5", "Classe 6"})
        Me.ComboBox_ETPrec_ClasseIsolation.Location = New System.Drawing.Point(192, 43)
        Me.ComboBox_ETPrec_ClasseIsolation.Name = "ComboBox_ETPrec_ClasseIsolation"
        Me.ComboBox_ETPrec_ClasseIsolation.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox_ETPrec_ClasseIsolation.TabIndex = 3
        '
        'GroupBoxStockPrechauffage_Tcons
        '
        Me.GroupBoxStockPrechauffage_Tcons.Controls.Add(Me.Label23)
        Me.GroupBoxStockPrechauffage_Tcons.Controls.Add(Me.TextBoxStockPrechauffage_Tcons)
        Me.GroupBoxStockPrechauffage_Tcons.Location = New System.Drawing.Point(8, 300)
        Me.GroupBoxStockPrechauffage_Tcons.Name = "GroupBoxStockPrechauffage_Tcons"
        Me.GroupBoxStockPrechauffage_Tcons.Size = New System.Drawing.Size(292, 48)
        Me.GroupBoxStockPrechauffage_Tcons.TabIndex = 7
        Me.GroupBoxStockPrechauffage_Tcons.TabStop = False
        Me.GroupBoxStockPrechauffage_Tcons.Text = "Consigne du ballon de préchauffage"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(160, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Température de consigne (°C)"
        '
        'TextBoxStockPrechauffage_Tcons
        '
        Me.TextBoxStockPrechauffage_Tcons.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxStockPrechauffage_Tcons.Name = "TextBoxStockPrechauffage_Tcons"
        Me.TextBoxStockPrechauffage_Tcons.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrechauffage_Tcons.TabIndex = 1
        '
        'GroupBoxStockPrechauffageResistanceAppoint
        '
        Me.GroupBoxStockPrechauffageResistanceAppoint.Controls.Add(Me.Label51)
        Me.GroupBoxStockPrechauffageResistanceAppoint.Controls.Add(Me.TextBoxStockPrechauffage_Paux)
        Me.GroupBoxStockPrechauffageResistanceAppoint.Location = New System.Drawing.Point(8, 300)
        Me.GroupBoxStockPrechauffageResistanceAppoint.Name = "GroupBoxStockPrechauffageResistanceAppoint"
        Me.GroupBoxStockPrechauffageResistanceAppoint.Size = New System.Drawing.Size(292, 48)
        Me.GroupBoxStockPrechauffageResistanceAppoint.TabIndex = 8
        Me.GroupBoxStockPrechauffageResistanceAppoint.TabStop = False
        Me.GroupBoxStockPrechauffageResistanceAppoint.Text = "Résistance électrique d'appoint"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(8, 20)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(164, 13)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Puissance de la résistance (W)"
        '
        'TextBoxStockPrechauffage_Paux
        '
        Me.TextBoxStockPrechauffage_Paux.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxStockPrechauffage_Paux.Name = "TextBoxStockPrechauffage_Paux"
        Me.TextBoxStockPrechauffage_Paux.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrechauffage_Paux.TabIndex = 1
        '
        'GroupBoxVariante1000
        '
        Me.GroupBoxVariante1000.Controls.Add(Me.Label52)
        Me.GroupBoxVariante1000.Controls.Add(Me.TextBoxChauffage_TconsBallonTampon)
        Me.GroupBoxVariante1000.Controls.Add(Me.Label18)
        Me.GroupBoxVariante1000.Location = New System.Drawing.Point(8, 300)
        Me.GroupBoxVariante1000.Name = "GroupBoxVariante1000"
        Me.GroupBoxVariante1000.Size = New System.Drawing.Size(292, 48)
        Me.GroupBoxVariante1000.TabIndex = 9
        Me.GroupBoxVariante1000.TabStop = False
        Me.GroupBoxVariante1000.Text = "Ballon tampon"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(8, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(137, 13)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Température de consigne"
        '
        'TextBoxChauffage_TconsBallonTampon
        '
        Me.TextBoxChauffage_TconsBallonTampon.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxChauffage_TconsBallonTampon.Name = "TextBoxChauffage_TconsBallonTampon"
        Me.TextBoxChauffage_TconsBallonTampon.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxChauffage_TconsBallonTampon.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(256, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "°C"
        '
        'GroupBoxBallonPrioritaire
        '
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.Label27)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.TextBoxNbBallon_BallonPrioritaire)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.Label26)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.TextBoxStock_VolUni_BallonPrioritaire)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.GroupBox3)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.GroupBox4)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.GroupBoxEauTechnique_BallonPrioritaire)
        Me.GroupBoxBallonPrioritaire.Controls.Add(Me.GroupBoxStockPrioritaireResistanceAppoint)
        Me.GroupBoxBallonPrioritaire.Location = New System.Drawing.Point(322, 6)
        Me.GroupBoxBallonPrioritaire.Name = "GroupBoxBallonPrioritaire"
        Me.GroupBoxBallonPrioritaire.Size = New System.Drawing.Size(308, 382)
        Me.GroupBoxBallonPrioritaire.TabIndex = 1
        Me.GroupBoxBallonPrioritaire.TabStop = False
        Me.GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 22)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(98, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Nombre de ballons"
        '
        'TextBoxNbBallon_BallonPrioritaire
        '
        Me.TextBoxNbBallon_BallonPrioritaire.Location = New System.Drawing.Point(200, 19)
        Me.TextBoxNbBallon_BallonPrioritaire.Name = "TextBoxNbBallon_BallonPrioritaire"
        Me.TextBoxNbBallon_BallonPrioritaire.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxNbBallon_BallonPrioritaire.TabIndex = 1
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(10, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(128, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Volume unitaire (litres)"
        '
        'TextBoxStock_VolUni_BallonPrioritaire
        '
        Me.TextBoxStock_VolUni_BallonPrioritaire.Location = New System.Drawing.Point(200, 45)
        Me.TextBoxStock_VolUni_BallonPrioritaire.Name = "TextBoxStock_VolUni_BallonPrioritaire"
        Me.TextBoxStock_VolUni_BallonPrioritaire.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_VolUni_BallonPrioritaire.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.TextBoxStock_EpIsol_BallonPrioritaire)
        Me.GroupBox3.Controls.Add(Me.RadioButtonStock_NatureIsol0_BallonPrioritaire)
        Me.GroupBox3.Controls.Add(Me.RadioButtonStock_NatureIsol1_BallonPrioritaire)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(292, 70)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Isolation"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(133, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Épaisseur d'isolant (mm)"
        '
        'TextBoxStock_EpIsol_BallonPrioritaire
        '
        Me.TextBoxStock_EpIsol_BallonPrioritaire.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxStock_EpIsol_BallonPrioritaire.Name = "TextBoxStock_EpIsol_BallonPrioritaire"
        Me.TextBoxStock_EpIsol_BallonPrioritaire.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_EpIsol_BallonPrioritaire.TabIndex = 1
        '
        'RadioButtonStock_NatureIsol0_BallonPrioritaire
        '
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.AutoSize = True
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.Location = New System.Drawing.Point(8, 44)
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.Name = "RadioButtonStock_NatureIsol0_BallonPrioritaire"
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.TabIndex = 2
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.TabStop = True
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.Text = "Laine minérale"
        Me.RadioButtonStock_NatureIsol0_BallonPrioritaire.UseVisualStyleBackColor = True
        '
        'RadioButtonStock_NatureIsol1_BallonPrioritaire
        '
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.AutoSize = True
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.Location = New System.Drawing.Point(130, 44)
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.Name = "RadioButtonStock_NatureIsol1_BallonPrioritaire"
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.Size = New System.Drawing.Size(132, 17)
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.TabIndex = 3
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.TabStop = True
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.Text = "Mousse polyuréthane"
        Me.RadioButtonStock_NatureIsol1_BallonPrioritaire.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButtonStock_Situation0_BallonPrioritaire)
        Me.GroupBox4.Controls.Add(Me.RadioButtonStock_Situation1_BallonPrioritaire)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.TextBoxStock_Tenv_BallonPrioritaire)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 148)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(292, 70)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Situation du ballon"
        '
        'RadioButtonStock_Situation0_BallonPrioritaire
        '
        Me.RadioButtonStock_Situation0_BallonPrioritaire.AutoSize = True
        Me.RadioButtonStock_Situation0_BallonPrioritaire.Location = New System.Drawing.Point(8, 18)
        Me.RadioButtonStock_Situation0_BallonPrioritaire.Name = "RadioButtonStock_Situation0_BallonPrioritaire"
        Me.RadioButtonStock_Situation0_BallonPrioritaire.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonStock_Situation0_BallonPrioritaire.TabIndex = 0
        Me.RadioButtonStock_Situation0_BallonPrioritaire.TabStop = True
        Me.RadioButtonStock_Situation0_BallonPrioritaire.Text = "Intérieure"
        Me.RadioButtonStock_Situation0_BallonPrioritaire.UseVisualStyleBackColor = True
        '
        'RadioButtonStock_Situation1_BallonPrioritaire
        '
        Me.RadioButtonStock_Situation1_BallonPrioritaire.AutoSize = True
        Me.RadioButtonStock_Situation1_BallonPrioritaire.Location = New System.Drawing.Point(130, 18)
        Me.RadioButtonStock_Situation1_BallonPrioritaire.Name = "RadioButtonStock_Situation1_BallonPrioritaire"
        Me.RadioButtonStock_Situation1_BallonPrioritaire.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonStock_Situation1_BallonPrioritaire.TabIndex = 1
        Me.RadioButtonStock_Situation1_BallonPrioritaire.TabStop = True
        Me.RadioButtonStock_Situation1_BallonPrioritaire.Text = "Extérieure"
        Me.RadioButtonStock_Situation1_BallonPrioritaire.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 46)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(140, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Température du local (°C)"
        '
        'TextBoxStock_Tenv_BallonPrioritaire
        '
        Me.TextBoxStock_Tenv_BallonPrioritaire.Location = New System.Drawing.Point(192, 43)
        Me.TextBoxStock_Tenv_BallonPrioritaire.Name = "TextBoxStock_Tenv_BallonPrioritaire"
        Me.TextBoxStock_Tenv_BallonPrioritaire.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStock_Tenv_BallonPrioritaire.TabIndex = 3
        '
        'GroupBoxEauTechnique_BallonPrioritaire
        '
        Me.GroupBoxEauTechnique_BallonPrioritaire.Controls.Add(Me.Label22)
        Me.GroupBoxEauTechnique_BallonPrioritaire.Controls.Add(Me.TextBoxETPrio_Circuit_Long)
        Me.GroupBoxEauTechnique_BallonPrioritaire.Controls.Add(Me.Label21)
        Me.GroupBoxEauTechnique_BallonPrioritaire.Controls.Add(Me.ComboBox_ETPrio_ClasseIsolation)
        Me.GroupBoxEauTechnique_BallonPrioritaire.Location = New System.Drawing.Point(8, 224)
        Me.GroupBoxEauTechnique_BallonPrioritaire.Name = "GroupBoxEauTechnique_BallonPrioritaire"
        Me.GroupBoxEauTechnique_BallonPrioritaire.Size = New System.Drawing.Size(292, 70)
        Me.GroupBoxEauTechnique_BallonPrioritaire.TabIndex = 6
        Me.GroupBoxEauTechnique_BallonPrioritaire.TabStop = False
        Me.GroupBoxEauTechnique_BallonPrioritaire.Text = "Circuit d'eau technique (ECS instantanée)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(127, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Longueur du circuit (m)"
        '
        'TextBoxETPrio_Circuit_Long
        '
        Me.TextBoxETPrio_Circuit_Long.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxETPrio_Circuit_Long.Name = "TextBoxETPrio_Circuit_Long"
        Me.TextBoxETPrio_Circuit_Long.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxETPrio_Circuit_Long.TabIndex = 1
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 46)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 13)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Classe d'isolation"
        '
        'ComboBox_ETPrio_ClasseIsolation
        '
        Me.ComboBox_ETPrio_ClasseIsolation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ETPrio_ClasseIsolation.FormattingEnabled = True
        Me.ComboBox_ETPrio_ClasseIsolation.Items.AddRange(New Object() {"Classe 1", "Classe 2", "Classe 3", "Classe 4", "Classe 5", "Classe 6"})
        Me.ComboBox_ETPrio_ClasseIsolation.Location = New System.Drawing.Point(192, 43)
        Me.ComboBox_ETPrio_ClasseIsolation.Name = "ComboBox_ETPrio_ClasseIsolation"
        Me.ComboBox_ETPrio_ClasseIsolation.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox_ETPrio_ClasseIsolation.TabIndex = 3
        '
        'GroupBoxStockPrioritaireResistanceAppoint
        '
        Me.GroupBoxStockPrioritaireResistanceAppoint.Controls.Add(Me.Label40)
        Me.GroupBoxStockPrioritaireResistanceAppoint.Controls.Add(Me.TextBoxStockPrioritaire_Paux)
        Me.GroupBoxStockPrioritaireResistanceAppoint.Controls.Add(Me.Label39)
        Me.GroupBoxStockPrioritaireResistanceAppoint.Controls.Add(Me.TextBoxStockPrioritaire_TconsPaux)
        Me.GroupBoxStockPrioritaireResistanceAppoint.Location = New System.Drawing.Point(8, 300)
        Me.GroupBoxStockPrioritaireResistanceAppoint.Name = "GroupBoxStockPrioritaireResistanceAppoint"
        Me.GroupBoxStockPrioritaireResistanceAppoint.Size = New System.Drawing.Size(292, 74)
        Me.GroupBoxStockPrioritaireResistanceAppoint.TabIndex = 7
        Me.GroupBoxStockPrioritaireResistanceAppoint.TabStop = False
        Me.GroupBoxStockPrioritaireResistanceAppoint.Text = "Résistance électrique d'appoint"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(8, 20)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(164, 13)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Puissance de la résistance (W)"
        '
        'TextBoxStockPrioritaire_Paux
        '
        Me.TextBoxStockPrioritaire_Paux.Location = New System.Drawing.Point(192, 17)
        Me.TextBoxStockPrioritaire_Paux.Name = "TextBoxStockPrioritaire_Paux"
        Me.TextBoxStockPrioritaire_Paux.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrioritaire_Paux.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 46)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(160, 13)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "Température de consigne (°C)"
        '
        'TextBoxStockPrioritaire_TconsPaux
        '
        Me.TextBoxStockPrioritaire_TconsPaux.Location = New System.Drawing.Point(192, 43)
        Me.TextBoxStockPrioritaire_TconsPaux.Name = "TextBoxStockPrioritaire_TconsPaux"
        Me.TextBoxStockPrioritaire_TconsPaux.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrioritaire_TconsPaux.TabIndex = 3
        '
        'GroupBoxChaudiereAppoint
        '
        Me.GroupBoxChaudiereAppoint.Controls.Add(Me.Label42)
        Me.GroupBoxChaudiereAppoint.Controls.Add(Me.TextBoxStockPrioritaire_TconsChaudiere)
        Me.GroupBoxChaudiereAppoint.Controls.Add(Me.Label43)
        Me.GroupBoxChaudiereAppoint.Controls.Add(Me.TextBoxStockPrioritaire_DebitChaudiere)
        Me.GroupBoxChaudiereAppoint.Location = New System.Drawing.Point(6, 394)
        Me.GroupBoxChaudiereAppoint.Name = "GroupBoxChaudiereAppoint"
        Me.GroupBoxChaudiereAppoint.Size = New System.Drawing.Size(624, 48)
        Me.GroupBoxChaudiereAppoint.TabIndex = 2
        Me.GroupBoxChaudiereAppoint.TabStop = False
        Me.GroupBoxChaudiereAppoint.Text = "Chaudière d'appoint"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(10, 20)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(160, 13)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "Température de consigne (°C)"
        '
        'TextBoxStockPrioritaire_TconsChaudiere
        '
        Me.TextBoxStockPrioritaire_TconsChaudiere.Location = New System.Drawing.Point(200, 17)
        Me.TextBoxStockPrioritaire_TconsChaudiere.Name = "TextBoxStockPrioritaire_TconsChaudiere"
        Me.TextBoxStockPrioritaire_TconsChaudiere.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrioritaire_TconsChaudiere.TabIndex = 1
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(330, 20)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(109, 13)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Débit chaudière (l/h)"
        '
        'TextBoxStockPrioritaire_DebitChaudiere
        '
        Me.TextBoxStockPrioritaire_DebitChaudiere.Location = New System.Drawing.Point(520, 17)
        Me.TextBoxStockPrioritaire_DebitChaudiere.Name = "TextBoxStockPrioritaire_DebitChaudiere"
        Me.TextBoxStockPrioritaire_DebitChaudiere.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxStockPrioritaire_DebitChaudiere.TabIndex = 3
        '
        'GroupBoxBesoinsECS
        '
        Me.GroupBoxBesoinsECS.Controls.Add(Me.LabelFichierBesoinsECS)
        Me.GroupBoxBesoinsECS.Controls.Add(Me.ButtonChangeBesoinsECS)
        Me.GroupBoxBesoinsECS.Controls.Add(Me.DataGridBesoinsECS)
        Me.GroupBoxBesoinsECS.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxBesoinsECS.Name = "GroupBoxBesoinsECS"
        Me.GroupBoxBesoinsECS.Size = New System.Drawing.Size(300, 352)
        Me.GroupBoxBesoinsECS.TabIndex = 0
        Me.GroupBoxBesoinsECS.TabStop = False
        Me.GroupBoxBesoinsECS.Text = "Besoins ECS"
        '
        'LabelFichierBesoinsECS
        '
        Me.LabelFichierBesoinsECS.Location = New System.Drawing.Point(8, 18)
        Me.LabelFichierBesoinsECS.Name = "LabelFichierBesoinsECS"
        Me.LabelFichierBesoinsECS.Size = New System.Drawing.Size(284, 28)
        Me.LabelFichierBesoinsECS.TabIndex = 0
        Me.LabelFichierBesoinsECS.Text = "Fichier Besoins ECS :"
        '
        'ButtonChangeBesoinsECS
        '
        Me.ButtonChangeBesoinsECS.Location = New System.Drawing.Point(8, 50)
        Me.ButtonChangeBesoinsECS.Name = "ButtonChangeBesoinsECS"
        Me.ButtonChangeBesoinsECS.Size = New System.Drawing.Size(170, 23)
        Me.ButtonChangeBesoinsECS.TabIndex = 1
        Me.ButtonChangeBesoinsECS.Text = "Changer de fichier..."
        Me.ButtonChangeBesoinsECS.UseVisualStyleBackColor = True
        '
        'DataGridBesoinsECS
        '
        Me.DataGridBesoinsECS.AllowUserToAddRows = False
        Me.DataGridBesoinsECS.AllowUserToDeleteRows = False
        Me.DataGridBesoinsECS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridBesoinsECS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DataGridBesoinsECS.Location = New System.Drawing.Point(8, 80)
        Me.DataGridBesoinsECS.Name = "DataGridBesoinsECS"
        Me.DataGridBesoinsECS.RowHeadersVisible = False
        Me.DataGridBesoinsECS.RowTemplate.Height = 20
        Me.DataGridBesoinsECS.Size = New System.Drawing.Size(284, 264)
        Me.DataGridBesoinsECS.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Mois"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Volume ECS (l/jour)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 125
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "T puisage (°C)"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 106
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.TextBoxTDepBoucle_Reference)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.TextBoxDTBoucle_Reference)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.TextBoxTenvBoucle)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Location = New System.Drawing.Point(312, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(318, 122)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Distribution ECS : valeurs de référence"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(175, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Température de départ ECS (°C)"
        '
        'TextBoxTDepBoucle_Reference
        '
        Me.TextBoxTDepBoucle_Reference.Location = New System.Drawing.Point(250, 19)
        Me.TextBoxTDepBoucle_Reference.Name = "TextBoxTDepBoucle_Reference"
        Me.TextBoxTDepBoucle_Reference.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxTDepBoucle_Reference.TabIndex = 1
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 48)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(215, 13)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Écart de température aller-retour (°C)"
        '
        'TextBoxDTBoucle_Reference
        '
        Me.TextBoxDTBoucle_Reference.Location = New System.Drawing.Point(250, 45)
        Me.TextBoxDTBoucle_Reference.Name = "TextBoxDTBoucle_Reference"
        Me.TextBoxDTBoucle_Reference.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxDTBoucle_Reference.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(8, 74)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(215, 13)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Température ambiante des réseaux (°C)"
        '
        'TextBoxTenvBoucle
        '
        Me.TextBoxTenvBoucle.Location = New System.Drawing.Point(250, 71)
        Me.TextBoxTenvBoucle.Name = "TextBoxTenvBoucle"
        Me.TextBoxTenvBoucle.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxTenvBoucle.TabIndex = 5
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(8, 100)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(282, 13)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Valeurs utilisées pour la distribution et le bouclage."
        '
        'GroupBoxDefinitionBouclage
        '
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.RadioButtonDef_Bouclage0)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.Label31)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.TextBoxBouclage_Debit)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.Label30)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.TextBoxBouclage_DT)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.RadioButtonDef_Bouclage1)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.Label29)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.TextBoxBouclage_Long)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.Label28)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.ComboBox_Bouclage_ClasseIsolation)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.RadioButtonDef_Bouclage2)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.RadioButtonDef_Bouclage3)
        Me.GroupBoxDefinitionBouclage.Controls.Add(Me.RadioButtonDef_Bouclage4)
        Me.GroupBoxDefinitionBouclage.Location = New System.Drawing.Point(312, 134)
        Me.GroupBoxDefinitionBouclage.Name = "GroupBoxDefinitionBouclage"
        Me.GroupBoxDefinitionBouclage.Size = New System.Drawing.Size(318, 236)
        Me.GroupBoxDefinitionBouclage.TabIndex = 2
        Me.GroupBoxDefinitionBouclage.TabStop = False
        Me.GroupBoxDefinitionBouclage.Text = "Définition du bouclage sanitaire"
        '
        'RadioButtonDef_Bouclage0
        '
        Me.RadioButtonDef_Bouclage0.AutoSize = True
        Me.RadioButtonDef_Bouclage0.Location = New System.Drawing.Point(8, 18)
        Me.RadioButtonDef_Bouclage0.Name = "RadioButtonDef_Bouclage0"
        Me.RadioButtonDef_Bouclage0.Size = New System.Drawing.Size(227, 17)
        Me.RadioButtonDef_Bouclage0.TabIndex = 0
        Me.RadioButtonDef_Bouclage0.TabStop = True
        Me.RadioButtonDef_Bouclage0.Text = "Par le débit et l'écart de température"
        Me.RadioButtonDef_Bouclage0.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(28, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(119, 13)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Débit de bouclage (l/h)"
        '
        'TextBoxBouclage_Debit
        '
        Me.TextBoxBouclage_Debit.Location = New System.Drawing.Point(250, 39)
        Me.TextBoxBouclage_Debit.Name = "TextBoxBouclage_Debit"
        Me.TextBoxBouclage_Debit.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxBouclage_Debit.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(28, 66)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(215, 13)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Écart de température aller-retour (°C)"
        '
        'TextBoxBouclage_DT
        '
        Me.TextBoxBouclage_DT.Location = New System.Drawing.Point(250, 63)
        Me.TextBoxBouclage_DT.Name = "TextBoxBouclage_DT"
        Me.TextBoxBouclage_DT.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxBouclage_DT.TabIndex = 4
        '
        'RadioButtonDef_Bouclage1
        '
        Me.RadioButtonDef_Bouclage1.AutoSize = True
        Me.RadioButtonDef_Bouclage1.Location = New System.Drawing.Point(8, 90)
        Me.RadioButtonDef_Bouclage1.Name = "RadioButtonDef_Bouclage1"
        Me.RadioButtonDef_Bouclage1.Size = New System.Drawing.Size(230, 17)
        Me.RadioButtonDef_Bouclage1.TabIndex = 5
        Me.RadioButtonDef_Bouclage1.TabStop = True
        Me.RadioButtonDef_Bouclage1.Text = "Par la longueur et l'isolation du circuit"
        Me.RadioButtonDef_Bouclage1.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(28, 114)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(127, 13)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "Longueur du circuit (m)"
        '
        'TextBoxBouclage_Long
        '
        Me.TextBoxBouclage_Long.Location = New System.Drawing.Point(250, 111)
        Me.TextBoxBouclage_Long.Name = "TextBoxBouclage_Long"
        Me.TextBoxBouclage_Long.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxBouclage_Long.TabIndex = 7
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(28, 138)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Classe d'isolation"
        '
        'ComboBox_Bouclage_ClasseIsolation
        '
        Me.ComboBox_Bouclage_ClasseIsolation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Bouclage_ClasseIsolation.FormattingEnabled = True
        Me.ComboBox_Bouclage_ClasseIsolation.Items.AddRange(New Object() {"Classe 1", "Classe 2", "Classe 3", "Classe 4", "Classe 5", "Classe 6"})
        Me.ComboBox_Bouclage_ClasseIsolation.Location = New System.Drawing.Point(215, 135)
        Me.ComboBox_Bouclage_ClasseIsolation.Name = "ComboBox_Bouclage_ClasseIsolation"
        Me.ComboBox_Bouclage_ClasseIsolation.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox_Bouclage_ClasseIsolation.TabIndex = 9
        '
        'RadioButtonDef_Bouclage2
        '
        Me.RadioButtonDef_Bouclage2.AutoSize = True
        Me.RadioButtonDef_Bouclage2.Location = New System.Drawing.Point(8, 164)
        Me.RadioButtonDef_Bouclage2.Name = "RadioButtonDef_Bouclage2"
        Me.RadioButtonDef_Bouclage2.Size = New System.Drawing.Size(259, 17)
        Me.RadioButtonDef_Bouclage2.TabIndex = 10
        Me.RadioButtonDef_Bouclage2.TabStop = True
        Me.RadioButtonDef_Bouclage2.Text = "Bonne qualité (environ 50 % des besoins ECS)"
        Me.RadioButtonDef_Bouclage2.UseVisualStyleBackColor = True
        '
        'RadioButtonDef_Bouclage3
        '
        Me.RadioButtonDef_Bouclage3.AutoSize = True
        Me.RadioButtonDef_Bouclage3.Location = New System.Drawing.Point(8, 186)
        Me.RadioButtonDef_Bouclage3.Name = "RadioButtonDef_Bouclage3"
        Me.RadioButtonDef_Bouclage3.Size = New System.Drawing.Size(280, 17)
        Me.RadioButtonDef_Bouclage3.TabIndex = 11
        Me.RadioButtonDef_Bouclage3.TabStop = True
        Me.RadioButtonDef_Bouclage3.Text = "Qualité moyenne (environ 100 % des besoins ECS)"
        Me.RadioButtonDef_Bouclage3.UseVisualStyleBackColor = True
        '
        'RadioButtonDef_Bouclage4
        '
        Me.RadioButtonDef_Bouclage4.AutoSize = True
        Me.RadioButtonDef_Bouclage4.Location = New System.Drawing.Point(8, 208)
        Me.RadioButtonDef_Bouclage4.Name = "RadioButtonDef_Bouclage4"
        Me.RadioButtonDef_Bouclage4.Size = New System.Drawing.Size(283, 17)
        Me.RadioButtonDef_Bouclage4.TabIndex = 12
        Me.RadioButtonDef_Bouclage4.TabStop = True
        Me.RadioButtonDef_Bouclage4.Text = "Qualité médiocre (environ 150 % des besoins ECS)"
        Me.RadioButtonDef_Bouclage4.UseVisualStyleBackColor = True
        '
        'GroupBoxChauffage
        '
        Me.GroupBoxChauffage.Controls.Add(Me.RadioButtonChauffage_OptionCalcul0)
        Me.GroupBoxChauffage.Controls.Add(Me.GroupBoxChauffage_OptionCalcul0)
        Me.GroupBoxChauffage.Controls.Add(Me.Panel1)
        Me.GroupBoxChauffage.Controls.Add(Me.RadioButtonChauffage_OptionCalcul1)
        Me.GroupBoxChauffage.Controls.Add(Me.GroupBoxChauffage_OptionCalcul1)
        Me.GroupBoxChauffage.Controls.Add(Me.Panel2)
        Me.GroupBoxChauffage.Controls.Add(Me.Label49)
        Me.GroupBoxChauffage.Controls.Add(Me.TextBoxChauffage_Circuit_Long)
        Me.GroupBoxChauffage.Controls.Add(Me.Label50)
        Me.GroupBoxChauffage.Controls.Add(Me.ComboBox_Chauffage_ClasseIsolation)
        Me.GroupBoxChauffage.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxChauffage.Name = "GroupBoxChauffage"
        Me.GroupBoxChauffage.Size = New System.Drawing.Size(624, 686)
        Me.GroupBoxChauffage.TabIndex = 0
        Me.GroupBoxChauffage.TabStop = False
        Me.GroupBoxChauffage.Text = "Chauffage des locaux"
        '
        'RadioButtonChauffage_OptionCalcul0
        '
        Me.RadioButtonChauffage_OptionCalcul0.AutoSize = True
        Me.RadioButtonChauffage_OptionCalcul0.Location = New System.Drawing.Point(10, 18)
        Me.RadioButtonChauffage_OptionCalcul0.Name = "RadioButtonChauffage_OptionCalcul0"
        Me.RadioButtonChauffage_OptionCalcul0.Size = New System.Drawing.Size(402, 17)
        Me.RadioButtonChauffage_OptionCalcul0.TabIndex = 0
        Me.RadioButtonChauffage_OptionCalcul0.TabStop = True
        Me.RadioButtonChauffage_OptionCalcul0.Text = "Fichier de charge horaire (débit, températures de départ et de retour)"
        Me.RadioButtonChauffage_OptionCalcul0.UseVisualStyleBackColor = True
        '
        'GroupBoxChauffage_OptionCalcul0
        '
        Me.GroupBoxChauffage_OptionCalcul0.Controls.Add(Me.LabelFichierChargeChauffage)
        Me.GroupBoxChauffage_OptionCalcul0.Controls.Add(Me.ButtonChangeChauffage_Charge)
        Me.GroupBoxChauffage_OptionCalcul0.Controls.Add(Me.Label44)
        Me.GroupBoxChauffage_OptionCalcul0.Controls.Add(Me.PictureBoxDefChauffage)
        Me.GroupBoxChauffage_OptionCalcul0.Location = New System.Drawing.Point(10, 40)
        Me.GroupBoxChauffage_OptionCalcul0.Name = "GroupBoxChauffage_OptionCalcul0"
        Me.GroupBoxChauffage_OptionCalcul0.Size = New System.Drawing.Size(604, 170)
        Me.GroupBoxChauffage_OptionCalcul0.TabIndex = 1
        Me.GroupBoxChauffage_OptionCalcul0.TabStop = False
        Me.GroupBoxChauffage_OptionCalcul0.Text = "Charge horaire"
        '
        'LabelFichierChargeChauffage
        '
        Me.LabelFichierChargeChauffage.Location = New System.Drawing.Point(8, 20)
        Me.LabelFichierChargeChauffage.Name = "LabelFichierChargeChauffage"
        Me.LabelFichierChargeChauffage.Size = New System.Drawing.Size(214, 44)
        Me.LabelFichierChargeChauffage.TabIndex = 0
        Me.LabelFichierChargeChauffage.Text = "Nom du fichier de charge Chauffage :"
        '
        'ButtonChangeChauffage_Charge
        '
        Me.ButtonChangeChauffage_Charge.Location = New System.Drawing.Point(8, 70)
        Me.ButtonChangeChauffage_Charge.Name = "ButtonChangeChauffage_Charge"
        Me.ButtonChangeChauffage_Charge.Size = New System.Drawing.Size(190, 23)
        Me.ButtonChangeChauffage_Charge.TabIndex = 1
        Me.ButtonChangeChauffage_Charge.Text = "Changer de fichier de charge..."
        Me.ButtonChangeChauffage_Charge.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(230, 16)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(131, 13)
        Me.Label44.TabIndex = 2
        Me.Label44.Text = "Définition de la charge :"
        '
        'PictureBoxDefChauffage
        '
        Me.PictureBoxDefChauffage.Location = New System.Drawing.Point(230, 32)
        Me.PictureBoxDefChauffage.Name = "PictureBoxDefChauffage"
        Me.PictureBoxDefChauffage.Size = New System.Drawing.Size(366, 130)
        Me.PictureBoxDefChauffage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxDefChauffage.TabIndex = 3
        Me.PictureBoxDefChauffage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(10, 216)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(604, 2)
        Me.Panel1.TabIndex = 2
        '
        'RadioButtonChauffage_OptionCalcul1
        '
        Me.RadioButtonChauffage_OptionCalcul1.AutoSize = True
        Me.RadioButtonChauffage_OptionCalcul1.Location = New System.Drawing.Point(10, 224)
        Me.RadioButtonChauffage_OptionCalcul1.Name = "RadioButtonChauffage_OptionCalcul1"
        Me.RadioButtonChauffage_OptionCalcul1.Size = New System.Drawing.Size(288, 17)
        Me.RadioButtonChauffage_OptionCalcul1.TabIndex = 3
        Me.RadioButtonChauffage_OptionCalcul1.TabStop = True
        Me.RadioButtonChauffage_OptionCalcul1.Text = "Calcul à partir des besoins mensuels de chauffage"
        Me.RadioButtonChauffage_OptionCalcul1.UseVisualStyleBackColor = True
        '
        'GroupBoxChauffage_OptionCalcul1
        '
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.GroupBoxChauffage_TypeEmetteur)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.Label48)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.TextBoxChauffage_TextBase)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.Label47)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.TextBoxChauffage_DTNom)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.Label46)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.TextBoxChauffage_DTemetteur)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.Label45)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.TextBoxChauffage_SurfaceChauffee)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.LabelFichierBesoinsChauffage)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.ButtonChangeChauffage_Besoins)
        Me.GroupBoxChauffage_OptionCalcul1.Controls.Add(Me.DataGridBesoinsChauffage)
        Me.GroupBoxChauffage_OptionCalcul1.Location = New System.Drawing.Point(10, 246)
        Me.GroupBoxChauffage_OptionCalcul1.Name = "GroupBoxChauffage_OptionCalcul1"
        Me.GroupBoxChauffage_OptionCalcul1.Size = New System.Drawing.Size(604, 370)
        Me.GroupBoxChauffage_OptionCalcul1.TabIndex = 4
        Me.GroupBoxChauffage_OptionCalcul1.TabStop = False
        Me.GroupBoxChauffage_OptionCalcul1.Text = "Besoins mensuels"
        '
        'GroupBoxChauffage_TypeEmetteur
        '
        Me.GroupBoxChauffage_TypeEmetteur.Controls.Add(Me.RadioButtonChauffage_TypeEmetteur0)
        Me.GroupBoxChauffage_TypeEmetteur.Controls.Add(Me.RadioButtonChauffage_TypeEmetteur1)
        Me.GroupBoxChauffage_TypeEmetteur.Location = New System.Drawing.Point(8, 18)
        Me.GroupBoxChauffage_TypeEmetteur.Name = "GroupBoxChauffage_TypeEmetteur"
        Me.GroupBoxChauffage_TypeEmetteur.Size = New System.Drawing.Size(284, 44)
        Me.GroupBoxChauffage_TypeEmetteur.TabIndex = 0
        Me.GroupBoxChauffage_TypeEmetteur.TabStop = False
        Me.GroupBoxChauffage_TypeEmetteur.Text = "Type d'émetteur"
        '
        'RadioButtonChauffage_TypeEmetteur0
        '
        Me.RadioButtonChauffage_TypeEmetteur0.AutoSize = True
        Me.RadioButtonChauffage_TypeEmetteur0.Location = New System.Drawing.Point(10, 18)
        Me.RadioButtonChauffage_TypeEmetteur0.Name = "RadioButtonChauffage_TypeEmetteur0"
        Me.RadioButtonChauffage_TypeEmetteur0.Size = New System.Drawing.Size(73, 17)
        Me.RadioButtonChauffage_TypeEmetteur0.TabIndex = 0
        Me.RadioButtonChauffage_TypeEmetteur0.TabStop = True
        Me.RadioButtonChauffage_TypeEmetteur0.Text = "Radiateur"
        Me.RadioButtonChauffage_TypeEmetteur0.UseVisualStyleBackColor = True
        '
        'RadioButtonChauffage_TypeEmetteur1
        '
        Me.RadioButtonChauffage_TypeEmetteur1.AutoSize = True
        Me.RadioButtonChauffage_TypeEmetteur1.Location = New System.Drawing.Point(130, 18)
        Me.RadioButtonChauffage_TypeEmetteur1.Name = "RadioButtonChauffage_TypeEmetteur1"
        Me.RadioButtonChauffage_TypeEmetteur1.Size = New System.Drawing.Size(124, 17)
        Me.RadioButtonChauffage_TypeEmetteur1.TabIndex = 1
        Me.RadioButtonChauffage_TypeEmetteur1.TabStop = True
        Me.RadioButtonChauffage_TypeEmetteur1.Text = "Plancher chauffant"
        Me.RadioButtonChauffage_TypeEmetteur1.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(8, 76)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(200, 13)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "Température extérieure de base (°C)"
        '
        'TextBoxChauffage_TextBase
        '
        Me.TextBoxChauffage_TextBase.Location = New System.Drawing.Point(240, 73)
        Me.TextBoxChauffage_TextBase.Name = "TextBoxChauffage_TextBase"
        Me.TextBoxChauffage_TextBase.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxChauffage_TextBase.TabIndex = 2
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(8, 102)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(227, 13)
        Me.Label47.TabIndex = 3
        Me.Label47.Text = "DT de dimensionnement de l'émetteur (°C)"
        '
        'TextBoxChauffage_DTNom
        '
        Me.TextBoxChauffage_DTNom.Location = New System.Drawing.Point(240, 99)
        Me.TextBoxChauffage_DTNom.Name = "TextBoxChauffage_DTNom"
        Me.TextBoxChauffage_DTNom.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxChauffage_DTNom.TabIndex = 4
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(8, 128)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(210, 13)
        Me.Label46.TabIndex = 5
        Me.Label46.Text = "Écart entrée/sortie de l'émetteur (°C)"
        '
        'TextBoxChauffage_DTemetteur
        '
        Me.TextBoxChauffage_DTemetteur.Location = New System.Drawing.Point(240, 125)
        Me.TextBoxChauffage_DTemetteur.Name = "TextBoxChauffage_DTemetteur"
        Me.TextBoxChauffage_DTemetteur.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxChauffage_DTemetteur.TabIndex = 6
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(8, 154)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(122, 13)
        Me.Label45.TabIndex = 7
        Me.Label45.Text = "Surface chauffée (m²)"
        '
        'TextBoxChauffage_SurfaceChauffee
        '
        Me.TextBoxChauffage_SurfaceChauffee.Location = New System.Drawing.Point(240, 151)
        Me.TextBoxChauffage_SurfaceChauffee.Name = "TextBoxChauffage_SurfaceChauffee"
        Me.TextBoxChauffage_SurfaceChauffee.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxChauffage_SurfaceChauffee.TabIndex = 8
        '
        'LabelFichierBesoinsChauffage
        '
        Me.LabelFichierBesoinsChauffage.Location = New System.Drawing.Point(300, 18)
        Me.LabelFichierBesoinsChauffage.Name = "LabelFichierBesoinsChauffage"
        Me.LabelFichierBesoinsChauffage.Size = New System.Drawing.Size(296, 28)
        Me.LabelFichierBesoinsChauffage.TabIndex = 9
        Me.LabelFichierBesoinsChauffage.Text = "Nom du fichier de besoins Chauffage :"
        '
        'ButtonChangeChauffage_Besoins
        '
        Me.ButtonChangeChauffage_Besoins.Location = New System.Drawing.Point(300, 50)
        Me.ButtonChangeChauffage_Besoins.Name = "ButtonChangeChauffage_Besoins"
        Me.ButtonChangeChauffage_Besoins.Size = New System.Drawing.Size(190, 23)
        Me.ButtonChangeChauffage_Besoins.TabIndex = 10
        Me.ButtonChangeChauffage_Besoins.Text = "Changer de fichier de besoins..."
        Me.ButtonChangeChauffage_Besoins.UseVisualStyleBackColor = True
        '
        'DataGridBesoinsChauffage
        '
        Me.DataGridBesoinsChauffage.AllowUserToAddRows = False
        Me.DataGridBesoinsChauffage.AllowUserToDeleteRows = False
        Me.DataGridBesoinsChauffage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridBesoinsChauffage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        Me.DataGridBesoinsChauffage.Location = New System.Drawing.Point(300, 80)
        Me.DataGridBesoinsChauffage.Name = "DataGridBesoinsChauffage"
        Me.DataGridBesoinsChauffage.RowHeadersVisible = False
        Me.DataGridBesoinsChauffage.RowTemplate.Height = 20
        Me.DataGridBesoinsChauffage.Size = New System.Drawing.Size(296, 282)
        Me.DataGridBesoinsChauffage.TabIndex = 11
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Mois"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 50
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Besoins (kWh/mois)"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 130
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "T consigne (°C)"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 113
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Location = New System.Drawing.Point(10, 622)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(604, 2)
        Me.Panel2.TabIndex = 5
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(10, 634)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(200, 13)
        Me.Label49.TabIndex = 6
        Me.Label49.Text = "Longueur du circuit de chauffage (m)"
        '
        'TextBoxChauffage_Circuit_Long
        '
        Me.TextBoxChauffage_Circuit_Long.Location = New System.Drawing.Point(240, 631)
        Me.TextBoxChauffage_Circuit_Long.Name = "TextBoxChauffage_Circuit_Long"
        Me.TextBoxChauffage_Circuit_Long.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxChauffage_Circuit_Long.TabIndex = 7
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(10, 660)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(152, 13)
        Me.Label50.TabIndex = 8
        Me.Label50.Text = "Classe d'isolation du circuit"
        '
        'ComboBox_Chauffage_ClasseIsolation
        '
        Me.ComboBox_Chauffage_ClasseIsolation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Chauffage_ClasseIsolation.FormattingEnabled = True
        Me.ComboBox_Chauffage_ClasseIsolation.Items.AddRange(New Object() {"Classe 1", "Classe 2", "Classe 3", "Classe 4", "Classe 5", "Classe 6"})
        Me.ComboBox_Chauffage_ClasseIsolation.Location = New System.Drawing.Point(240, 657)
        Me.ComboBox_Chauffage_ClasseIsolation.Name = "ComboBox_Chauffage_ClasseIsolation"
        Me.ComboBox_Chauffage_ClasseIsolation.Size = New System.Drawing.Size(90, 21)
        Me.ComboBox_Chauffage_ClasseIsolation.TabIndex = 9
        '
        'GroupBoxPiscine
        '
        Me.GroupBoxPiscine.Controls.Add(Me.RadioButtonPiscine_OptionCalcul0)
        Me.GroupBoxPiscine.Controls.Add(Me.GroupBoxPiscine_OptionCalcul0)
        Me.GroupBoxPiscine.Controls.Add(Me.RadioButtonPiscine_OptionCalcul1)
        Me.GroupBoxPiscine.Controls.Add(Me.GroupBoxPiscine_OptionCalcul1)
        Me.GroupBoxPiscine.Location = New System.Drawing.Point(6, 6)
        Me.GroupBoxPiscine.Name = "GroupBoxPiscine"
        Me.GroupBoxPiscine.Size = New System.Drawing.Size(624, 686)
        Me.GroupBoxPiscine.TabIndex = 0
        Me.GroupBoxPiscine.TabStop = False
        Me.GroupBoxPiscine.Text = "Piscine"
        '
        'RadioButtonPiscine_OptionCalcul0
        '
        Me.RadioButtonPiscine_OptionCalcul0.AutoSize = True
        Me.RadioButtonPiscine_OptionCalcul0.Location = New System.Drawing.Point(10, 16)
        Me.RadioButtonPiscine_OptionCalcul0.Name = "RadioButtonPiscine_OptionCalcul0"
        Me.RadioButtonPiscine_OptionCalcul0.Size = New System.Drawing.Size(156, 17)
        Me.RadioButtonPiscine_OptionCalcul0.TabIndex = 0
        Me.RadioButtonPiscine_OptionCalcul0.TabStop = True
        Me.RadioButtonPiscine_OptionCalcul0.Text = "Fichier de charge horaire"
        Me.RadioButtonPiscine_OptionCalcul0.UseVisualStyleBackColor = True
        '
        'GroupBoxPiscine_OptionCalcul0
        '
        Me.GroupBoxPiscine_OptionCalcul0.Controls.Add(Me.LabelFichierChargePiscine)
        Me.GroupBoxPiscine_OptionCalcul0.Controls.Add(Me.ButtonChangePiscine_Charge)
        Me.GroupBoxPiscine_OptionCalcul0.Controls.Add(Me.PictureBoxDefPiscine)
        Me.GroupBoxPiscine_OptionCalcul0.Location = New System.Drawing.Point(10, 36)
        Me.GroupBoxPiscine_OptionCalcul0.Name = "GroupBoxPiscine_OptionCalcul0"
        Me.GroupBoxPiscine_OptionCalcul0.Size = New System.Drawing.Size(604, 104)
        Me.GroupBoxPiscine_OptionCalcul0.TabIndex = 1
        Me.GroupBoxPiscine_OptionCalcul0.TabStop = False
        Me.GroupBoxPiscine_OptionCalcul0.Text = "Charge horaire"
        '
        'LabelFichierChargePiscine
        '
        Me.LabelFichierChargePiscine.Location = New System.Drawing.Point(8, 18)
        Me.LabelFichierChargePiscine.Name = "LabelFichierChargePiscine"
        Me.LabelFichierChargePiscine.Size = New System.Drawing.Size(220, 44)
        Me.LabelFichierChargePiscine.TabIndex = 0
        Me.LabelFichierChargePiscine.Text = "Nom du fichier de charge Piscine :"
        '
        'ButtonChangePiscine_Charge
        '
        Me.ButtonChangePiscine_Charge.Location = New System.Drawing.Point(8, 70)
        Me.ButtonChangePiscine_Charge.Name = "ButtonChangePiscine_Charge"
        Me.ButtonChangePiscine_Charge.Size = New System.Drawing.Size(190, 23)
        Me.ButtonChangePiscine_Charge.TabIndex = 1
        Me.ButtonChangePiscine_Charge.Text = "Changer de fichier de charge..."
        Me.ButtonChangePiscine_Charge.UseVisualStyleBackColor = True
        '
        'PictureBoxDefPiscine
        '
        Me.PictureBoxDefPiscine.Image = Global.SoloPAC.My.Resources.Resources.DefinitionChargePiscine
        Me.PictureBoxDefPiscine.Location = New System.Drawing.Point(236, 12)
        Me.PictureBoxDefPiscine.Name = "PictureBoxDefPiscine"
        Me.PictureBoxDefPiscine.Size = New System.Drawing.Size(360, 86)
        Me.PictureBoxDefPiscine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxDefPiscine.TabIndex = 2
        Me.PictureBoxDefPiscine.TabStop = False
        '
        'RadioButtonPiscine_OptionCalcul1
        '
        Me.RadioButtonPiscine_OptionCalcul1.AutoSize = True
        Me.RadioButtonPiscine_OptionCalcul1.Location = New System.Drawing.Point(10, 146)
        Me.RadioButtonPiscine_OptionCalcul1.Name = "RadioButtonPiscine_OptionCalcul1"
        Me.RadioButtonPiscine_OptionCalcul1.Size = New System.Drawing.Size(261, 17)
        Me.RadioButtonPiscine_OptionCalcul1.TabIndex = 2
        Me.RadioButtonPiscine_OptionCalcul1.TabStop = True
        Me.RadioButtonPiscine_OptionCalcul1.Text = "Calcul à partir de la description de la piscine"
        Me.RadioButtonPiscine_OptionCalcul1.UseVisualStyleBackColor = True
        '
        'GroupBoxPiscine_OptionCalcul1
        '
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.Label36)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.TextBoxPiscine_Surface)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.Label37)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.TextBoxPiscine_Profondeur)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.Label38)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.TextBoxPiscine_ResistCouv)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.GroupBoxPiscine_Situation)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.GroupBoxPiscine_Type)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.LabelFichierBesoinsPiscine)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.ButtonChangePiscine_Besoins)
        Me.GroupBoxPiscine_OptionCalcul1.Controls.Add(Me.DataGridBesoinsPiscine)
        Me.GroupBoxPiscine_OptionCalcul1.Location = New System.Drawing.Point(10, 166)
        Me.GroupBoxPiscine_OptionCalcul1.Name = "GroupBoxPiscine_OptionCalcul1"
        Me.GroupBoxPiscine_OptionCalcul1.Size = New System.Drawing.Size(604, 512)
        Me.GroupBoxPiscine_OptionCalcul1.TabIndex = 3
        Me.GroupBoxPiscine_OptionCalcul1.TabStop = False
        Me.GroupBoxPiscine_OptionCalcul1.Text = "Description de la piscine"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 20)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(135, 13)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Surface des bassins (m²)"
        '
        'TextBoxPiscine_Surface
        '
        Me.TextBoxPiscine_Surface.Location = New System.Drawing.Point(236, 17)
        Me.TextBoxPiscine_Surface.Name = "TextBoxPiscine_Surface"
        Me.TextBoxPiscine_Surface.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxPiscine_Surface.TabIndex = 1
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 46)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(147, 13)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Profondeur des bassins (m)"
        '
        'TextBoxPiscine_Profondeur
        '
        Me.TextBoxPiscine_Profondeur.Location = New System.Drawing.Point(236, 43)
        Me.TextBoxPiscine_Profondeur.Name = "TextBoxPiscine_Profondeur"
        Me.TextBoxPiscine_Profondeur.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxPiscine_Profondeur.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(8, 72)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(207, 13)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "Résistance de la couverture (m².°C/W)"
        '
        'TextBoxPiscine_ResistCouv
        '
        Me.TextBoxPiscine_ResistCouv.Location = New System.Drawing.Point(236, 69)
        Me.TextBoxPiscine_ResistCouv.Name = "TextBoxPiscine_ResistCouv"
        Me.TextBoxPiscine_ResistCouv.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxPiscine_ResistCouv.TabIndex = 5
        '
        'GroupBoxPiscine_Situation
        '
        Me.GroupBoxPiscine_Situation.Controls.Add(Me.RadioButtonPiscine_Situation0)
        Me.GroupBoxPiscine_Situation.Controls.Add(Me.RadioButtonPiscine_Situation1)
        Me.GroupBoxPiscine_Situation.Controls.Add(Me.GroupBoxPiscine_Exposition)
        Me.GroupBoxPiscine_Situation.Location = New System.Drawing.Point(8, 96)
        Me.GroupBoxPiscine_Situation.Name = "GroupBoxPiscine_Situation"
        Me.GroupBoxPiscine_Situation.Size = New System.Drawing.Size(290, 128)
        Me.GroupBoxPiscine_Situation.TabIndex = 6
        Me.GroupBoxPiscine_Situation.TabStop = False
        Me.GroupBoxPiscine_Situation.Text = "Situation"
        '
        'RadioButtonPiscine_Situation0
        '
        Me.RadioButtonPiscine_Situation0.AutoSize = True
        Me.RadioButtonPiscine_Situation0.Location = New System.Drawing.Point(10, 18)
        Me.RadioButtonPiscine_Situation0.Name = "RadioButtonPiscine_Situation0"
        Me.RadioButtonPiscine_Situation0.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonPiscine_Situation0.TabIndex = 0
        Me.RadioButtonPiscine_Situation0.TabStop = True
        Me.RadioButtonPiscine_Situation0.Text = "Extérieure"
        Me.RadioButtonPiscine_Situation0.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Situation1
        '
        Me.RadioButtonPiscine_Situation1.AutoSize = True
        Me.RadioButtonPiscine_Situation1.Location = New System.Drawing.Point(150, 18)
        Me.RadioButtonPiscine_Situation1.Name = "RadioButtonPiscine_Situation1"
        Me.RadioButtonPiscine_Situation1.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonPiscine_Situation1.TabIndex = 1
        Me.RadioButtonPiscine_Situation1.TabStop = True
        Me.RadioButtonPiscine_Situation1.Text = "Intérieure"
        Me.RadioButtonPiscine_Situation1.UseVisualStyleBackColor = True
        '
        'GroupBoxPiscine_Exposition
        '
        Me.GroupBoxPiscine_Exposition.Controls.Add(Me.RadioButtonPiscine_Exposition0)
        Me.GroupBoxPiscine_Exposition.Controls.Add(Me.RadioButtonPiscine_Exposition1)
        Me.GroupBoxPiscine_Exposition.Controls.Add(Me.RadioButtonPiscine_Exposition2)
        Me.GroupBoxPiscine_Exposition.Location = New System.Drawing.Point(10, 40)
        Me.GroupBoxPiscine_Exposition.Name = "GroupBoxPiscine_Exposition"
        Me.GroupBoxPiscine_Exposition.Size = New System.Drawing.Size(270, 80)
        Me.GroupBoxPiscine_Exposition.TabIndex = 2
        Me.GroupBoxPiscine_Exposition.TabStop = False
        Me.GroupBoxPiscine_Exposition.Text = "Exposition au vent (piscine extérieure)"
        '
        'RadioButtonPiscine_Exposition0
        '
        Me.RadioButtonPiscine_Exposition0.AutoSize = True
        Me.RadioButtonPiscine_Exposition0.Location = New System.Drawing.Point(10, 16)
        Me.RadioButtonPiscine_Exposition0.Name = "RadioButtonPiscine_Exposition0"
        Me.RadioButtonPiscine_Exposition0.Size = New System.Drawing.Size(112, 17)
        Me.RadioButtonPiscine_Exposition0.TabIndex = 0
        Me.RadioButtonPiscine_Exposition0.TabStop = True
        Me.RadioButtonPiscine_Exposition0.Text = "Protégée du vent"
        Me.RadioButtonPiscine_Exposition0.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Exposition1
        '
        Me.RadioButtonPiscine_Exposition1.AutoSize = True
        Me.RadioButtonPiscine_Exposition1.Location = New System.Drawing.Point(10, 36)
        Me.RadioButtonPiscine_Exposition1.Name = "RadioButtonPiscine_Exposition1"
        Me.RadioButtonPiscine_Exposition1.Size = New System.Drawing.Size(89, 17)
        Me.RadioButtonPiscine_Exposition1.TabIndex = 1
        Me.RadioButtonPiscine_Exposition1.TabStop = True
        Me.RadioButtonPiscine_Exposition1.Text = "Semi abritée"
        Me.RadioButtonPiscine_Exposition1.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Exposition2
        '
        Me.RadioButtonPiscine_Exposition2.AutoSize = True
        Me.RadioButtonPiscine_Exposition2.Location = New System.Drawing.Point(10, 56)
        Me.RadioButtonPiscine_Exposition2.Name = "RadioButtonPiscine_Exposition2"
        Me.RadioButtonPiscine_Exposition2.Size = New System.Drawing.Size(106, 17)
        Me.RadioButtonPiscine_Exposition2.TabIndex = 2
        Me.RadioButtonPiscine_Exposition2.TabStop = True
        Me.RadioButtonPiscine_Exposition2.Text = "Exposée au vent"
        Me.RadioButtonPiscine_Exposition2.UseVisualStyleBackColor = True
        '
        'GroupBoxPiscine_Type
        '
        Me.GroupBoxPiscine_Type.Controls.Add(Me.RadioButtonPiscine_Type0)
        Me.GroupBoxPiscine_Type.Controls.Add(Me.RadioButtonPiscine_Type1)
        Me.GroupBoxPiscine_Type.Controls.Add(Me.RadioButtonPiscine_Type2)
        Me.GroupBoxPiscine_Type.Controls.Add(Me.RadioButtonPiscine_Type3)
        Me.GroupBoxPiscine_Type.Location = New System.Drawing.Point(306, 12)
        Me.GroupBoxPiscine_Type.Name = "GroupBoxPiscine_Type"
        Me.GroupBoxPiscine_Type.Size = New System.Drawing.Size(290, 108)
        Me.GroupBoxPiscine_Type.TabIndex = 7
        Me.GroupBoxPiscine_Type.TabStop = False
        Me.GroupBoxPiscine_Type.Text = "Type de piscine"
        '
        'RadioButtonPiscine_Type0
        '
        Me.RadioButtonPiscine_Type0.AutoSize = True
        Me.RadioButtonPiscine_Type0.Location = New System.Drawing.Point(10, 16)
        Me.RadioButtonPiscine_Type0.Name = "RadioButtonPiscine_Type0"
        Me.RadioButtonPiscine_Type0.Size = New System.Drawing.Size(130, 17)
        Me.RadioButtonPiscine_Type0.TabIndex = 0
        Me.RadioButtonPiscine_Type0.TabStop = True
        Me.RadioButtonPiscine_Type0.Text = "Piscine résidentielle"
        Me.RadioButtonPiscine_Type0.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Type1
        '
        Me.RadioButtonPiscine_Type1.AutoSize = True
        Me.RadioButtonPiscine_Type1.Location = New System.Drawing.Point(10, 38)
        Me.RadioButtonPiscine_Type1.Name = "RadioButtonPiscine_Type1"
        Me.RadioButtonPiscine_Type1.Size = New System.Drawing.Size(99, 17)
        Me.RadioButtonPiscine_Type1.TabIndex = 1
        Me.RadioButtonPiscine_Type1.TabStop = True
        Me.RadioButtonPiscine_Type1.Text = "Piscine d'hôtel"
        Me.RadioButtonPiscine_Type1.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Type2
        '
        Me.RadioButtonPiscine_Type2.AutoSize = True
        Me.RadioButtonPiscine_Type2.Location = New System.Drawing.Point(10, 60)
        Me.RadioButtonPiscine_Type2.Name = "RadioButtonPiscine_Type2"
        Me.RadioButtonPiscine_Type2.Size = New System.Drawing.Size(105, 17)
        Me.RadioButtonPiscine_Type2.TabIndex = 2
        Me.RadioButtonPiscine_Type2.TabStop = True
        Me.RadioButtonPiscine_Type2.Text = "Piscine publique"
        Me.RadioButtonPiscine_Type2.UseVisualStyleBackColor = True
        '
        'RadioButtonPiscine_Type3
        '
        Me.RadioButtonPiscine_Type3.AutoSize = True
        Me.RadioButtonPiscine_Type3.Location = New System.Drawing.Point(10, 82)
        Me.RadioButtonPiscine_Type3.Name = "RadioButtonPiscine_Type3"
        Me.RadioButtonPiscine_Type3.Size = New System.Drawing.Size(107, 17)
        Me.RadioButtonPiscine_Type3.TabIndex = 3
        Me.RadioButtonPiscine_Type3.TabStop = True
        Me.RadioButtonPiscine_Type3.Text = "Piscine à vagues"
        Me.RadioButtonPiscine_Type3.UseVisualStyleBackColor = True
        '
        'LabelFichierBesoinsPiscine
        '
        Me.LabelFichierBesoinsPiscine.Location = New System.Drawing.Point(306, 130)
        Me.LabelFichierBesoinsPiscine.Name = "LabelFichierBesoinsPiscine"
        Me.LabelFichierBesoinsPiscine.Size = New System.Drawing.Size(290, 28)
        Me.LabelFichierBesoinsPiscine.TabIndex = 8
        Me.LabelFichierBesoinsPiscine.Text = "Nom du fichier de besoins Piscine :"
        '
        'ButtonChangePiscine_Besoins
        '
        Me.ButtonChangePiscine_Besoins.Location = New System.Drawing.Point(306, 162)
        Me.ButtonChangePiscine_Besoins.Name = "ButtonChangePiscine_Besoins"
        Me.ButtonChangePiscine_Besoins.Size = New System.Drawing.Size(190, 23)
        Me.ButtonChangePiscine_Besoins.TabIndex = 9
        Me.ButtonChangePiscine_Besoins.Text = "Changer de fichier de besoins..."
        Me.ButtonChangePiscine_Besoins.UseVisualStyleBackColor = True
        '
        'DataGridBesoinsPiscine
        '
        Me.DataGridBesoinsPiscine.AllowUserToAddRows = False
        Me.DataGridBesoinsPiscine.AllowUserToDeleteRows = False
        Me.DataGridBesoinsPiscine.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridBesoinsPiscine.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.Tint, Me.Ren, Me.Couv})
        Me.DataGridBesoinsPiscine.Location = New System.Drawing.Point(8, 232)
        Me.DataGridBesoinsPiscine.Name = "DataGridBesoinsPiscine"
        Me.DataGridBesoinsPiscine.RowHeadersVisible = False
        Me.DataGridBesoinsPiscine.RowTemplate.Height = 20
        Me.DataGridBesoinsPiscine.Size = New System.Drawing.Size(588, 272)
        Me.DataGridBesoinsPiscine.TabIndex = 10
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Mois"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 45
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Ouverte (1/0)"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 100
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "T bassin (°C)"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 95
        '
        'Tint
        '
        Me.Tint.HeaderText = "T intérieure (°C)"
        Me.Tint.Name = "Tint"
        Me.Tint.ReadOnly = True
        Me.Tint.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Tint.Width = 105
        '
        'Ren
        '
        Me.Ren.HeaderText = "Renouvellement (%)"
        Me.Ren.Name = "Ren"
        Me.Ren.ReadOnly = True
        Me.Ren.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Ren.Width = 120
        '
        'Couv
        '
        Me.Couv.HeaderText = "Sans couverture"
        Me.Couv.Name = "Couv"
        Me.Couv.ReadOnly = True
        Me.Couv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Couv.Width = 118
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.Location = New System.Drawing.Point(656, 32)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(59, 16)
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.Text = "SoloPAC"
        '
        'LabelFonction
        '
        Me.LabelFonction.AutoSize = True
        Me.LabelFonction.Location = New System.Drawing.Point(656, 54)
        Me.LabelFonction.Name = "LabelFonction"
        Me.LabelFonction.Size = New System.Drawing.Size(142, 13)
        Me.LabelFonction.TabIndex = 3
        Me.LabelFonction.Text = "ECS, Chauffage et Piscine"
        '
        'PanelSOCOL
        '
        Me.PanelSOCOL.Location = New System.Drawing.Point(930, 28)
        Me.PanelSOCOL.Name = "PanelSOCOL"
        Me.PanelSOCOL.Size = New System.Drawing.Size(126, 48)
        Me.PanelSOCOL.TabIndex = 4
        '
        'PanelMELDARIX
        '
        Me.PanelMELDARIX.BackgroundImage = Global.SoloPAC.My.Resources.Resources.logo_meldarix_2021_final___JPG
        Me.PanelMELDARIX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PanelMELDARIX.Location = New System.Drawing.Point(1062, 28)
        Me.PanelMELDARIX.Name = "PanelMELDARIX"
        Me.PanelMELDARIX.Size = New System.Drawing.Size(130, 48)
        Me.PanelMELDARIX.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Location = New System.Drawing.Point(656, 80)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(536, 2)
        Me.Panel3.TabIndex = 6
        '
        'GroupBoxModification
        '
        Me.GroupBoxModification.Controls.Add(Me.ButtonModification)
        Me.GroupBoxModification.Controls.Add(Me.ButtonSauvegarde)
        Me.GroupBoxModification.Controls.Add(Me.CheckBox_Sauve)
        Me.GroupBoxModification.Controls.Add(Me.ProgressBarCalcul)
        Me.GroupBoxModification.Location = New System.Drawing.Point(656, 86)
        Me.GroupBoxModification.Name = "GroupBoxModification"
        Me.GroupBoxModification.Size = New System.Drawing.Size(340, 78)
        Me.GroupBoxModification.TabIndex = 7
        Me.GroupBoxModification.TabStop = False
        Me.GroupBoxModification.Text = "Calcul"
        '
        'ButtonModification
        '
        Me.ButtonModification.Location = New System.Drawing.Point(10, 18)
        Me.ButtonModification.Name = "ButtonModification"
        Me.ButtonModification.Size = New System.Drawing.Size(100, 28)
        Me.ButtonModification.TabIndex = 0
        Me.ButtonModification.Text = "Calcul"
        Me.ButtonModification.UseVisualStyleBackColor = True
        '
        'ButtonSauvegarde
        '
        Me.ButtonSauvegarde.Location = New System.Drawing.Point(116, 18)
        Me.ButtonSauvegarde.Name = "ButtonSauvegarde"
        Me.ButtonSauvegarde.Size = New System.Drawing.Size(100, 28)
        Me.ButtonSauvegarde.TabIndex = 1
        Me.ButtonSauvegarde.Text = "Sauvegarde"
        Me.ButtonSauvegarde.UseVisualStyleBackColor = True
        '
        'CheckBox_Sauve
        '
        Me.CheckBox_Sauve.AutoSize = True
        Me.CheckBox_Sauve.Location = New System.Drawing.Point(228, 24)
        Me.CheckBox_Sauve.Name = "CheckBox_Sauve"
        Me.CheckBox_Sauve.Size = New System.Drawing.Size(51, 17)
        Me.CheckBox_Sauve.TabIndex = 2
        Me.CheckBox_Sauve.Text = "Sauve"
        Me.CheckBox_Sauve.UseVisualStyleBackColor = True
        '
        'ProgressBarCalcul
        '
        Me.ProgressBarCalcul.Location = New System.Drawing.Point(10, 54)
        Me.ProgressBarCalcul.Name = "ProgressBarCalcul"
        Me.ProgressBarCalcul.Size = New System.Drawing.Size(320, 16)
        Me.ProgressBarCalcul.TabIndex = 3
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButtonAffichageSimplifie)
        Me.GroupBox5.Controls.Add(Me.RadioButtonAffichageDetaille)
        Me.GroupBox5.Location = New System.Drawing.Point(1002, 86)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(130, 78)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Affichage"
        '
        'RadioButtonAffichageSimplifie
        '
        Me.RadioButtonAffichageSimplifie.AutoSize = True
        Me.RadioButtonAffichageSimplifie.Checked = True
        Me.RadioButtonAffichageSimplifie.Location = New System.Drawing.Point(10, 22)
        Me.RadioButtonAffichageSimplifie.Name = "RadioButtonAffichageSimplifie"
        Me.RadioButtonAffichageSimplifie.Size = New System.Drawing.Size(68, 17)
        Me.RadioButtonAffichageSimplifie.TabIndex = 0
        Me.RadioButtonAffichageSimplifie.TabStop = True
        Me.RadioButtonAffichageSimplifie.Text = "Simplifié"
        Me.RadioButtonAffichageSimplifie.UseVisualStyleBackColor = True
        '
        'RadioButtonAffichageDetaille
        '
        Me.RadioButtonAffichageDetaille.AutoSize = True
        Me.RadioButtonAffichageDetaille.Location = New System.Drawing.Point(10, 46)
        Me.RadioButtonAffichageDetaille.Name = "RadioButtonAffichageDetaille"
        Me.RadioButtonAffichageDetaille.Size = New System.Drawing.Size(62, 17)
        Me.RadioButtonAffichageDetaille.TabIndex = 1
        Me.RadioButtonAffichageDetaille.TabStop = True
        Me.RadioButtonAffichageDetaille.Text = "Détaillé"
        Me.RadioButtonAffichageDetaille.UseVisualStyleBackColor = True
        '
        'PanelWarning
        '
        Me.PanelWarning.BackgroundImage = Global.SoloPAC.My.Resources.Resources.Warning
        Me.PanelWarning.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PanelWarning.Location = New System.Drawing.Point(1140, 100)
        Me.PanelWarning.Name = "PanelWarning"
        Me.PanelWarning.Size = New System.Drawing.Size(52, 52)
        Me.PanelWarning.TabIndex = 9
        Me.PanelWarning.Visible = False
        '
        'WebBrowserAffichage
        '
        Me.WebBrowserAffichage.Location = New System.Drawing.Point(656, 170)
        Me.WebBrowserAffichage.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserAffichage.Name = "WebBrowserAffichage"
        Me.WebBrowserAffichage.Size = New System.Drawing.Size(536, 582)
        Me.WebBrowserAffichage.TabIndex = 10
        '
        'DataGridAffichage
        '
        Me.DataGridAffichage.AllowUserToAddRows = False
        Me.DataGridAffichage.AllowUserToDeleteRows = False
        Me.DataGridAffichage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridAffichage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Mois, Me.Texte, Me.GHor, Me.GCap, Me.Tefr, Me.Cori, Me.BECS, Me.QECS_, Me.QPAC_Pre, Me.QPAC_Pri, Me.QAu, Me.Qchaud, Me.BRe, Me.Bbo, Me.QECHPRE, Me.QECHPRIO, Me.QpipeEPrec, Me.QpipeEPrio, Me.BilanBallon, Me.QPAC_EVAP, Me.QPAC_Cond, Me.PAbs_PAC, Me.BilPAC, Me.QCOLL, Me.QPipeA, Me.QPipeR, Me.BilanColl, Me.QBouc, Me.QRecBo, Me.QECSP, Me.Qch, Me.Qpis, Me.Waux_, Me.FSAV_, Me.COPMoy_, Me.FPAC_, Me.NbH, Me.QMTA_PAC, Me.QMTA, Me.QchMan, Me.QAuxC})
        Me.DataGridAffichage.Location = New System.Drawing.Point(656, 170)
        Me.DataGridAffichage.Name = "DataGridAffichage"
        Me.DataGridAffichage.ReadOnly = True
        Me.DataGridAffichage.RowHeadersVisible = False
        Me.DataGridAffichage.RowTemplate.Height = 20
        Me.DataGridAffichage.Size = New System.Drawing.Size(536, 582)
        Me.DataGridAffichage.TabIndex = 11
        '
        'Mois
        '
        Me.Mois.Frozen = True
        Me.Mois.HeaderText = "Mois"
        Me.Mois.Name = "Mois"
        Me.Mois.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Mois.Width = 50
        '
        'Texte
        '
        Me.Texte.HeaderText = "T ext. (°C)"
        Me.Texte.Name = "Texte"
        Me.Texte.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Texte.Width = 60
        '
        'GHor
        '
        Me.GHor.HeaderText = "G horiz. (kWh/m²)"
        Me.GHor.Name = "GHor"
        Me.GHor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GHor.Width = 70
        '
        'GCap
        '
        Me.GCap.HeaderText = "G capteur (kWh/m²)"
        Me.GCap.Name = "GCap"
        Me.GCap.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GCap.Width = 70
        '
        'Tefr
        '
        Me.Tefr.HeaderText = "T eau froide (°C)"
        Me.Tefr.Name = "Tefr"
        Me.Tefr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Tefr.Width = 65
        '
        'Cori
        '
        Me.Cori.HeaderText = "Corr. incidence"
        Me.Cori.Name = "Cori"
        Me.Cori.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Cori.Width = 65
        '
        'BECS
        '
        Me.BECS.HeaderText = "Besoins ECS (kWh)"
        Me.BECS.Name = "BECS"
        Me.BECS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BECS.Width = 70
        '
        'QECS_
        '
        Me.QECS_.HeaderText = "Puisé ballon (kWh)"
        Me.QECS_.Name = "QECS_"
        Me.QECS_.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QECS_.Width = 70
        '
        'QPAC_Pre
        '
        Me.QPAC_Pre.HeaderText = "PAC préch. (kWh)"
        Me.QPAC_Pre.Name = "QPAC_Pre"
        Me.QPAC_Pre.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPAC_Pre.Width = 70
        '
        'QPAC_Pri
        '
        Me.QPAC_Pri.HeaderText = "PAC prio. (kWh)"
        Me.QPAC_Pri.Name = "QPAC_Pri"
        Me.QPAC_Pri.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPAC_Pri.Width = 70
        '
        'QAu
        '
        Me.QAu.HeaderText = "Appoint élec. (kWh)"
        Me.QAu.Name = "QAu"
        Me.QAu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QAu.Width = 70
        '
        'Qchaud
        '
        Me.Qchaud.HeaderText = "Chaudière (kWh)"
        Me.Qchaud.Name = "Qchaud"
        Me.Qchaud.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Qchaud.Width = 70
        '
        'BRe
        '
        Me.BRe.HeaderText = "Pertes ballon préch. (kWh)"
        Me.BRe.Name = "BRe"
        Me.BRe.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BRe.Width = 80
        '
        'Bbo
        '
        Me.Bbo.HeaderText = "Pertes ballon prio. (kWh)"
        Me.Bbo.Name = "Bbo"
        Me.Bbo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Bbo.Width = 80
        '
        'QECHPRE
        '
        Me.QECHPRE.HeaderText = "Échangeur préch. (kWh)"
        Me.QECHPRE.Name = "QECHPRE"
        Me.QECHPRE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QECHPRE.Width = 75
        '
        'QECHPRIO
        '
        Me.QECHPRIO.HeaderText = "Échangeur prio. (kWh)"
        Me.QECHPRIO.Name = "QECHPRIO"
        Me.QECHPRIO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QECHPRIO.Width = 75
        '
        'QpipeEPrec
        '
        Me.QpipeEPrec.HeaderText = "Pertes ET préch. (kWh)"
        Me.QpipeEPrec.Name = "QpipeEPrec"
        Me.QpipeEPrec.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QpipeEPrec.Width = 75
        '
        'QpipeEPrio
        '
        Me.QpipeEPrio.HeaderText = "Pertes ET prio. (kWh)"
        Me.QpipeEPrio.Name = "QpipeEPrio"
        Me.QpipeEPrio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QpipeEPrio.Width = 75
        '
        'BilanBallon
        '
        Me.BilanBallon.HeaderText = "Bilan ballons (kWh)"
        Me.BilanBallon.Name = "BilanBallon"
        Me.BilanBallon.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BilanBallon.Width = 70
        '
        'QPAC_EVAP
        '
        Me.QPAC_EVAP.HeaderText = "Évaporateur (kWh)"
        Me.QPAC_EVAP.Name = "QPAC_EVAP"
        Me.QPAC_EVAP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPAC_EVAP.Width = 75
        '
        'QPAC_Cond
        '
        Me.QPAC_Cond.HeaderText = "Condenseur (kWh)"
        Me.QPAC_Cond.Name = "QPAC_Cond"
        Me.QPAC_Cond.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPAC_Cond.Width = 75
        '
        'PAbs_PAC
        '
        Me.PAbs_PAC.HeaderText = "Pabs PAC (kWh)"
        Me.PAbs_PAC.Name = "PAbs_PAC"
        Me.PAbs_PAC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PAbs_PAC.Width = 70
        '
        'BilPAC
        '
        Me.BilPAC.HeaderText = "Bilan PAC (kWh)"
        Me.BilPAC.Name = "BilPAC"
        Me.BilPAC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BilPAC.Width = 70
        '
        'QCOLL
        '
        Me.QCOLL.HeaderText = "Gain capteurs (kWh)"
        Me.QCOLL.Name = "QCOLL"
        Me.QCOLL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QCOLL.Width = 70
        '
        'QPipeA
        '
        Me.QPipeA.HeaderText = "Canal. aller (kWh)"
        Me.QPipeA.Name = "QPipeA"
        Me.QPipeA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPipeA.Width = 70
        '
        'QPipeR
        '
        Me.QPipeR.HeaderText = "Canal. retour (kWh)"
        Me.QPipeR.Name = "QPipeR"
        Me.QPipeR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QPipeR.Width = 70
        '
        'BilanColl
        '
        Me.BilanColl.HeaderText = "Bilan capteurs (kWh)"
        Me.BilanColl.Name = "BilanColl"
        Me.BilanColl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BilanColl.Width = 70
        '
        'QBouc
        '
        Me.QBouc.HeaderText = "Pertes bouclage (kWh)"
        Me.QBouc.Name = "QBouc"
        Me.QBouc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QBouc.Width = 75
        '
        'QRecBo
        '
        Me.QRecBo.HeaderText = "Réchauffeur boucle (kWh)"
        Me.QRecBo.Name = "QRecBo"
        Me.QRecBo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QRecBo.Width = 80
        '
        'QECSP
        '
        Me.QECSP.HeaderText = "ECS puisée (kWh)"
        Me.QECSP.Name = "QECSP"
        Me.QECSP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QECSP.Width = 70
        '
        'Qch
        '
        Me.Qch.HeaderText = "Chauffage (kWh)"
        Me.Qch.Name = "Qch"
        Me.Qch.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Qch.Width = 70
        '
        'Qpis
        '
        Me.Qpis.HeaderText = "Piscine (kWh)"
        Me.Qpis.Name = "Qpis"
        Me.Qpis.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Qpis.Width = 70
        '
        'Waux_
        '
        Me.Waux_.HeaderText = "Auxiliaires (kWh)"
        Me.Waux_.Name = "Waux_"
        Me.Waux_.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Waux_.Width = 70
        '
        'FSAV_
        '
        Me.FSAV_.HeaderText = "FSAV"
        Me.FSAV_.Name = "FSAV_"
        Me.FSAV_.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FSAV_.Width = 50
        '
        'COPMoy_
        '
        Me.COPMoy_.HeaderText = "COP moyen"
        Me.COPMoy_.Name = "COPMoy_"
        Me.COPMoy_.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COPMoy_.Width = 55
        '
        'FPAC_
        '
        Me.FPAC_.HeaderText = "FPAC"
        Me.FPAC_.Name = "FPAC_"
        Me.FPAC_.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FPAC_.Width = 50
        '
        'NbH
        '
        Me.NbH.HeaderText = "Compresseur (h)"
        Me.NbH.Name = "NbH"
        Me.NbH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NbH.Width = 70
        '
        'QMTA_PAC
        '
        Me.QMTA_PAC.HeaderText = "MTA par PAC (kWh)"
        Me.QMTA_PAC.Name = "QMTA_PAC"
        Me.QMTA_PAC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QMTA_PAC.Width = 70
        '
        'QMTA
        '
        Me.QMTA.HeaderText = "Charge MTA (kWh)"
        Me.QMTA.Name = "QMTA"
        Me.QMTA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QMTA.Width = 70
        '
        'QchMan
        '
        Me.QchMan.HeaderText = "Chauffage manquant (kWh)"
        Me.QchMan.Name = "QchMan"
        Me.QchMan.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QchMan.Width = 80
        '
        'QAuxC
        '
        Me.QAuxC.HeaderText = "Appoint chauffage (kWh)"
        Me.QAuxC.Name = "QAuxC"
        Me.QAuxC.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.QAuxC.Width = 80
        '
        'OpenFileDialog_FichierInstallation
        '
        Me.OpenFileDialog_FichierInstallation.Filter = "Fichier installation SoloPAC (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialog_FichierInstallation.Title = "Ouvrir un projet SoloPAC"
        '
        'OpenFileDialogClimat
        '
        Me.OpenFileDialogClimat.Filter = "Fichier climatique EnergyPlus (*.epw)|*.epw|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogClimat.Title = "Choisir le fichier climatique"
        '
        'OpenFileDialogBesoinsECS
        '
        Me.OpenFileDialogBesoinsECS.Filter = "Fichier besoins ECS (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogBesoinsECS.Title = "Choisir le fichier de besoins ECS"
        '
        'OpenFileDialogCapteur1
        '
        Me.OpenFileDialogCapteur1.Filter = "Fichier capteur (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogCapteur1.Title = "Choisir le capteur du champ n°1"
        '
        'OpenFileDialogCapteur2
        '
        Me.OpenFileDialogCapteur2.Filter = "Fichier capteur (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogCapteur2.Title = "Choisir le capteur du champ n°2"
        '
        'OpenFileDialogPAC
        '
        Me.OpenFileDialogPAC.Filter = "Fichier PAC (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogPAC.Title = "Choisir la PAC"
        '
        'OpenFileDialogPiscineCharge
        '
        Me.OpenFileDialogPiscineCharge.Filter = "Fichier de charge horaire piscine (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogPiscineCharge.Title = "Choisir le fichier de charge piscine"
        '
        'OpenFileDialogPiscineBesoins
        '
        Me.OpenFileDialogPiscineBesoins.Filter = "Fichier besoins piscine (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogPiscineBesoins.Title = "Choisir le fichier de besoins piscine"
        '
        'OpenFileDialogChauffageCharge
        '
        Me.OpenFileDialogChauffageCharge.Filter = "Fichier de charge horaire chauffage (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogChauffageCharge.Title = "Choisir le fichier de charge chauffage"
        '
        'OpenFileDialogChauffageBesoins
        '
        Me.OpenFileDialogChauffageBesoins.Filter = "Fichier besoins chauffage (*.xml)|*.xml|Tous les fichiers (*.*)|*.*"
        Me.OpenFileDialogChauffageBesoins.Title = "Choisir le fichier de besoins chauffage"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DefaultExt = "xml"
        Me.SaveFileDialog.Filter = "Fichier installation SoloPAC (*.xml)|*.xml"
        Me.SaveFileDialog.Title = "Enregistrer le projet SoloPAC"
        '
        'SoloPACNoyau
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 760)
        Me.Controls.Add(Me.MenuPrincipal)
        Me.Controls.Add(Me.TabControlSaisie)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelFonction)
        Me.Controls.Add(Me.PanelSOCOL)
        Me.Controls.Add(Me.PanelMELDARIX)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBoxModification)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.PanelWarning)
        Me.Controls.Add(Me.WebBrowserAffichage)
        Me.Controls.Add(Me.DataGridAffichage)
        Me.MainMenuStrip = Me.MenuPrincipal
        Me.Name = "SoloPACNoyau"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SoloPAC"
        Me.MenuPrincipal.ResumeLayout(False)
        Me.MenuPrincipal.PerformLayout()
        Me.TabControlSaisie.ResumeLayout(False)
        Me.TabPageSynthese.ResumeLayout(False)
        Me.TabPageSynthese.PerformLayout()
        Me.TabPageGeneralites.ResumeLayout(False)
        Me.TabPageSysteme.ResumeLayout(False)
        Me.TabPageCapteurs.ResumeLayout(False)
        Me.TabPagePAC.ResumeLayout(False)
        Me.TabPageStockage.ResumeLayout(False)
        Me.TabPageBesoinsECS.ResumeLayout(False)
        Me.TabPageBesoinsChauffage.ResumeLayout(False)
        Me.TabPageBesoinsPiscine.ResumeLayout(False)
        Me.GroupBoxInstallation.ResumeLayout(False)
        Me.GroupBoxInstallation.PerformLayout()
        Me.GroupBoxGeneralites.ResumeLayout(False)
        Me.GroupBoxGeneralites.PerformLayout()
        Me.GroupBoxMeteo.ResumeLayout(False)
        Me.GroupBoxMeteo.PerformLayout()
        Me.GroupBoxRechercheStation.ResumeLayout(False)
        Me.GroupBoxStationPresente.ResumeLayout(False)
        Me.GroupBoxStationPresente.PerformLayout()
        Me.GroupBoxUsage.ResumeLayout(False)
        Me.GroupBoxBouclageSanitaire.ResumeLayout(False)
        Me.GroupBoxSchema.ResumeLayout(False)
        CType(Me.PictureBoxSchema, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxChampsCapteurs.ResumeLayout(False)
        Me.GroupBoxChampCapteur1.ResumeLayout(False)
        Me.GroupBoxChampCapteur1.PerformLayout()
        Me.GroupBoxChampCapteur2.ResumeLayout(False)
        Me.GroupBoxChampCapteur2.PerformLayout()
        Me.GroupBoxCircuitPrimaire.ResumeLayout(False)
        Me.GroupBoxCircuitPrimaire.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.PictureBoxMontageParallelePAC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxBallonPrechauffage.ResumeLayout(False)
        Me.GroupBoxBallonPrechauffage.PerformLayout()
        Me.GroupBoxIsolationBallonPrechauffage.ResumeLayout(False)
        Me.GroupBoxIsolationBallonPrechauffage.PerformLayout()
        Me.GroupBoxSituationBallonPrechauffage.ResumeLayout(False)
        Me.GroupBoxSituationBallonPrechauffage.PerformLayout()
        Me.GroupBoxEauTechnique_BallonPrechauffage.ResumeLayout(False)
        Me.GroupBoxEauTechnique_BallonPrechauffage.PerformLayout()
        Me.GroupBoxStockPrechauffage_Tcons.ResumeLayout(False)
        Me.GroupBoxStockPrechauffage_Tcons.PerformLayout()
        Me.GroupBoxStockPrechauffageResistanceAppoint.ResumeLayout(False)
        Me.GroupBoxStockPrechauffageResistanceAppoint.PerformLayout()
        Me.GroupBoxVariante1000.ResumeLayout(False)
        Me.GroupBoxVariante1000.PerformLayout()
        Me.GroupBoxBallonPrioritaire.ResumeLayout(False)
        Me.GroupBoxBallonPrioritaire.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxEauTechnique_BallonPrioritaire.ResumeLayout(False)
        Me.GroupBoxEauTechnique_BallonPrioritaire.PerformLayout()
        Me.GroupBoxStockPrioritaireResistanceAppoint.ResumeLayout(False)
        Me.GroupBoxStockPrioritaireResistanceAppoint.PerformLayout()
        Me.GroupBoxChaudiereAppoint.ResumeLayout(False)
        Me.GroupBoxChaudiereAppoint.PerformLayout()
        Me.GroupBoxBesoinsECS.ResumeLayout(False)
        Me.GroupBoxBesoinsECS.PerformLayout()
        CType(Me.DataGridBesoinsECS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxDefinitionBouclage.ResumeLayout(False)
        Me.GroupBoxDefinitionBouclage.PerformLayout()
        Me.GroupBoxChauffage.ResumeLayout(False)
        Me.GroupBoxChauffage.PerformLayout()
        Me.GroupBoxChauffage_OptionCalcul0.ResumeLayout(False)
        Me.GroupBoxChauffage_OptionCalcul0.PerformLayout()
        CType(Me.PictureBoxDefChauffage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxChauffage_OptionCalcul1.ResumeLayout(False)
        Me.GroupBoxChauffage_OptionCalcul1.PerformLayout()
        Me.GroupBoxChauffage_TypeEmetteur.ResumeLayout(False)
        Me.GroupBoxChauffage_TypeEmetteur.PerformLayout()
        CType(Me.DataGridBesoinsChauffage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPiscine.ResumeLayout(False)
        Me.GroupBoxPiscine.PerformLayout()
        Me.GroupBoxPiscine_OptionCalcul0.ResumeLayout(False)
        Me.GroupBoxPiscine_OptionCalcul0.PerformLayout()
        CType(Me.PictureBoxDefPiscine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPiscine_OptionCalcul1.ResumeLayout(False)
        Me.GroupBoxPiscine_OptionCalcul1.PerformLayout()
        Me.GroupBoxPiscine_Situation.ResumeLayout(False)
        Me.GroupBoxPiscine_Situation.PerformLayout()
        Me.GroupBoxPiscine_Exposition.ResumeLayout(False)
        Me.GroupBoxPiscine_Exposition.PerformLayout()
        Me.GroupBoxPiscine_Type.ResumeLayout(False)
        Me.GroupBoxPiscine_Type.PerformLayout()
        CType(Me.DataGridBesoinsPiscine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxModification.ResumeLayout(False)
        Me.GroupBoxModification.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.DataGridAffichage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
