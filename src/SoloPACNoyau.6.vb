' Handles the project input screen and loads the external data files the form needs. Each
' Modification_ handler runs only when DemarrageProjet is False. It copies the current control
' selections into Projet.Installation, shows, hides or enables the related group boxes, then marks
' the project as modified and unsaved and turns the modify and save buttons red.
' Modification_Systeme also combines the system variant with the loop variant to pick the
' schematic picture, and Modification_OngletBesoinsChauffage repeats its rule for showing the DHW
' needs box. The Lecture routines read a weather file through Utilitaires, or XML-deserialise
' collector, heat pump and DHW needs files, and then fill labels, a grid and form-level fields
' from the result.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Ecran de saisie des données"

    ''' <summary>
    ''' Shared handler for the usage and loop combo boxes, so a change to either one re-runs the
    ''' whole layout and variant computation. The DemarrageProjet guard stops programmatic selection
    ''' changes during project loading from marking the project dirty. Usage index maps to a variant
    ''' code: 0→10, 1→30, 2→20, 3→100, 4→110, 5→130, 6→1000, 7→3000, 8→4000. An index outside 0–8,
    ''' such as -1 with no selection, matches no case, so VarianteSysteme and the visibilities keep
    ''' their previous values.
    ''' </summary>
    Private Sub Modification_Systeme(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUsage.SelectedIndexChanged, ComboBoxBouclage.SelectedIndexChanged


        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Usage
            Select Case ComboBoxUsage.SelectedIndex

                ' -------------------------------------------------------------------------------
                ' VARIANTE 10 : Système à appoint direct ECS
                ' -------------------------------------------------------------------------------

                Case 0

                    ' Every usage case sets the visibility of the same fourteen group boxes, so
                    ' switching variants never leaves boxes from the previous layout showing.
                    Projet.Installation.VarianteSysteme = 10

                    ComboBoxBouclage.Enabled = True
                    GroupBoxBesoinsECS.Visible = True
                    GroupBoxBouclageSanitaire.Visible = True
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon d'appoint"
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxStockPrechauffage_Tcons.Visible = True
                    ' Direct make-up (10) hides both technical-water boxes; indirect make-up (30,
                    ' 130) is the only usage that shows them.
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = False
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = True
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 30 : Système à appoint indirect ECS
                    ' -------------------------------------------------------------------------------

                Case 1

                    Projet.Installation.VarianteSysteme = 30

                    ComboBoxBouclage.Enabled = True
                    GroupBoxBesoinsECS.Visible = True
                    GroupBoxBouclageSanitaire.Visible = True
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxStockPrechauffage_Tcons.Visible = True
                    ' Indirect make-up shows the technical-water boxes for both tanks, unlike
                    ' variant 10, which otherwise has the same layout.
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = True
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = True
                    GroupBoxPiscine.Visible = False
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = True
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 20 : Système à résistance d'appoint ECS
                    ' -------------------------------------------------------------------------------


                Case 2

                    Projet.Installation.VarianteSysteme = 20

                    ComboBoxBouclage.Enabled = True
                    GroupBoxBesoinsECS.Visible = True
                    GroupBoxBouclageSanitaire.Visible = True
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon ECS Prioritaire"
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    ' The resistance variant swaps the make-up boiler box for the priority-tank
                    ' resistance box and hides the preheat setpoint box.
                    GroupBoxStockPrechauffage_Tcons.Visible = False
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = False
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = False
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = True
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 100 : Système à piscine
                    ' -------------------------------------------------------------------------------


                Case 3

                    ' A pool-only system has no DHW side, so the DHW needs, loop and both tank
                    ' boxes are all hidden.
                    Projet.Installation.VarianteSysteme = 100
                    GroupBoxBesoinsECS.Visible = False
                    ' This value is overwritten by the loop Select below, which is why the pool
                    ' case forces it to 0 again after that Select.
                    Projet.Installation.VarianteBouclage = 0
                    GroupBoxBouclageSanitaire.Visible = False
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                    GroupBoxBallonPrioritaire.Visible = False
                    GroupBoxBallonPrechauffage.Visible = False
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxStockPrechauffage_Tcons.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = True
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = False
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 110 : Système à piscine combiné « Appoint direct ECS »
                    ' -------------------------------------------------------------------------------

                Case 4

                    ' Variant 110 is the direct make-up layout (10) with the pool box also shown.
                    Projet.Installation.VarianteSysteme = 110

                    GroupBoxBesoinsECS.Visible = True
                    ComboBoxBouclage.Enabled = True
                    GroupBoxBouclageSanitaire.Visible = True
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxStockPrechauffage_Tcons.Visible = True
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = True
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = True
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 130 : Système à piscine combiné « Appoint Indirect ECS»
                    ' -------------------------------------------------------------------------------

                Case 5

                    ' Variant 130 is the indirect make-up layout (30) with the pool box also
                    ' shown.
                    Projet.Installation.VarianteSysteme = 130

                    GroupBoxBesoinsECS.Visible = True
                    ComboBoxBouclage.Enabled = True
                    GroupBoxBouclageSanitaire.Visible = True
                    GroupBoxBallonPrechauffage.Text = "Ballon ECS Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon ECS Appoint"
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxStockPrechauffage_Tcons.Visible = True
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = True
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = True
                    GroupBoxPiscine.Visible = True
                    GroupBoxChauffage.Visible = False
                    GroupBoxChaudiereAppoint.Visible = True
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 1000 : Système à volume tampon chauffage
                    ' -------------------------------------------------------------------------------


                Case 6

                    Projet.Installation.VarianteSysteme = 1000

                    ' Here the DHW needs box depends on the heating calculation option: option 0
                    ' hides it and any other value shows it. Modification_OngletBesoinsChauffage
                    ' applies the same rule when that option changes, so the two must stay
                    ' consistent.
                    If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                        GroupBoxBesoinsECS.Visible = False
                    Else
                        GroupBoxBesoinsECS.Visible = True
                    End If
                    GroupBoxBouclageSanitaire.Visible = False
                    GroupBoxBallonPrechauffage.Text = "Ballon Tampon Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon Tampon Prioritaire"
                    GroupBoxBallonPrioritaire.Visible = False
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxStockPrechauffage_Tcons.Visible = False
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = False
                    GroupBoxChauffage.Visible = True
                    GroupBoxChaudiereAppoint.Visible = True
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = False
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    ' Variant 1000 is the only usage that shows GroupBoxVariante1000.
                    GroupBoxVariante1000.Visible = True


                    ' -------------------------------------------------------------------------------
                    ' 3000 : Système à volume tampon avec résistance électrique d'appoint
                    ' -------------------------------------------------------------------------------


                Case 7

                    ' Variant 3000 applies the same DHW needs rule as 1000.
                    Projet.Installation.VarianteSysteme = 3000

                    If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                        GroupBoxBesoinsECS.Visible = False
                    Else
                        GroupBoxBesoinsECS.Visible = True
                    End If
                    GroupBoxBouclageSanitaire.Visible = False
                    GroupBoxBallonPrechauffage.Text = "Ballon Tampon Préchauffage"
                    GroupBoxBallonPrioritaire.Text = "Ballon Tampon Prioritaire"
                    ' Unlike 1000, variant 3000 shows the priority buffer with its resistance box
                    ' and hides the make-up boiler.
                    GroupBoxBallonPrioritaire.Visible = True
                    GroupBoxBallonPrechauffage.Visible = True
                    GroupBoxEauTechnique_BallonPrechauffage.Visible = False
                    GroupBoxStockPrechauffage_Tcons.Visible = False
                    GroupBoxEauTechnique_BallonPrioritaire.Visible = False
                    GroupBoxPiscine.Visible = False
                    GroupBoxChauffage.Visible = True
                    GroupBoxChaudiereAppoint.Visible = False
                    GroupBoxStockPrioritaireResistanceAppoint.Visible = True
                    GroupBoxStockPrechauffageResistanceAppoint.Visible = False
                    GroupBoxVariante1000.Visible = False

                    ' -------------------------------------------------------------------------------
                    ' VARIANTE 4000 : Système à volume tampon PAC-solaire avec résistance d'appoint sur volume tampon préchauffage et cuve ECS  
                    ' -------------------------------------------------------------------------------


                Case 8

                    ' Variant 4000 is the only usage that shows the preheat-tank resistance box.
                    Projet.Installation.VarianteSysteme = 4000

                    ComboBoxBouclage.Enabled = True
                    GroupBoxBesoinsECS.Visible = True
                    GroupBoxBouclageSanitaire.Visible = True
                    ' Here the preheat box is relabelled as the heating buffer and the priority
                    ' box as the DHW tank, because this variant pairs a heating buffer with a DHW
                    ' tank.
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

            ' Bouclage
            Select Case ComboBoxBouclage.SelectedIndex

                ' Loop index 0, 1 or 2 becomes VarianteBouclage 0, 1 or 2. Only 1 and 2 show the
                ' loop definition box. Other indexes leave both unchanged.
                Case 0
                    Projet.Installation.VarianteBouclage = 0
                    GroupBoxDefinitionBouclage.Visible = False

                Case 1
                    Projet.Installation.VarianteBouclage = 1
                    GroupBoxDefinitionBouclage.Visible = True


                Case 2
                    Projet.Installation.VarianteBouclage = 2
                    GroupBoxDefinitionBouclage.Visible = True

            End Select

            ' Cas du système à piscine
            If Projet.Installation.VarianteSysteme = 100 Then
                ' This must come after the loop Select, which may have copied a non-zero combo
                ' index into VarianteBouclage even for the pool system.
                Projet.Installation.VarianteBouclage = 0
                GroupBoxDefinitionBouclage.Visible = False
            End If

            If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
                ' Buffer variants 1000 and 3000 are stored with no loop.
                Projet.Installation.VarianteBouclage = 0
            End If

            ' Chargement de la variante complète
            VarianteCalcul = Projet.Installation.VarianteSysteme
            ' The full variant is the system code plus the loop code, e.g. system 30 with loop 2
            ' gives 32 and system 110 with loop 1 gives 111. Buffer variants 1000 and 3000 keep
            ' their code unchanged.
            If Not (VarianteCalcul = 1000) And Not (VarianteCalcul = 3000) Then
                VarianteCalcul = VarianteCalcul + Projet.Installation.VarianteBouclage
            End If

            ' The schematic is looked up by name, e.g. "Configuration32".
            ' ResourceManager.GetObject returns Nothing for an unknown name, which leaves the
            ' picture box empty.
            PictureBoxSchema.Image = CType(My.Resources.ResourceManager.GetObject("Configuration" & CStr(VarianteCalcul)), Image)

            ' Définition de la charge de chauffage
            If VarianteCalcul = 1000 Or VarianteCalcul = 3000 Then
                ' The heating load definition picture with MTA is used only for the buffer
                ' variants 1000 and 3000; every other variant gets the picture without MTA.
                PictureBoxDefChauffage.Image = My.Resources.DefinitionChargeChauffageAvecMTA
            Else
                PictureBoxDefChauffage.Image = My.Resources.DefinitionChargeChauffageSansMTA
            End If

            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ' These two flags record unsaved changes for the rest of the form; the red buttons are
            ' the visible cue.
            ProjetASauvegarder = True


            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red

        End If ' Fin DemarrageProjet 

    End Sub

    ''' <summary>
    ''' Collector tab handler. Any of its four combo boxes re-reads all four values, so the stored
    ''' fields always match the whole tab.
    ''' </summary>
    Private Sub Modification_OngletCapteur(sender As Object, e As EventArgs) Handles _
       ComboBoxNbChampCapteurs.SelectedIndexChanged, ComboBoxExpositionCapteur1.SelectedIndexChanged,
       ComboBoxExpositionCapteur2.SelectedIndexChanged, ComboBox_Primaire_ClasseIsolation.SelectedIndexChanged

        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Nombre de champs capteurs ?
            If ComboBoxNbChampCapteurs.SelectedIndex = 0 Then
                ' Only index 0 means one field. Any other index, including -1 with no selection,
                ' stores two fields and shows the second field's box.
                Projet.Installation.NbChampCapteurs = 1
                GroupBoxChampCapteur2.Visible = False
            Else
                Projet.Installation.NbChampCapteurs = 2
                GroupBoxChampCapteur2.Visible = True
            End If

            ' Exposition du champ capteur 1
            Projet.Installation.Capteur1_Exposition = ComboBoxExpositionCapteur1.SelectedIndex

            ' Exposition du champ capteur 2
            Projet.Installation.Capteur2_Exposition = ComboBoxExpositionCapteur2.SelectedIndex


            ' Insulation classes are stored 1-based: the first list entry is class 1, and no
            ' selection (-1) stores 0.
            Projet.Installation.Primaire_ClasseIsolation = ComboBox_Primaire_ClasseIsolation.SelectedIndex + 1

            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ProjetASauvegarder = True

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red


        End If ' Fin DemarrageProjet 

    End Sub

    ''' <summary>
    ''' Storage tab handler. A radio click raises CheckedChanged on both the button that unchecks
    ''' and the one that checks, so this runs twice per click. Each run recomputes everything from
    ''' the current control state, so the stored result is the same.
    ''' </summary>
    Private Sub Modification_OngletStockage(sender As Object, e As EventArgs) Handles RadioButtonStock_NatureIsol0_BallonPrechauffage.CheckedChanged, RadioButtonStock_NatureIsol1_BallonPrechauffage.CheckedChanged,
    RadioButtonStock_Situation0_BallonPrechauffage.CheckedChanged, RadioButtonStock_Situation1_BallonPrechauffage.CheckedChanged, RadioButtonStock_NatureIsol0_BallonPrioritaire.CheckedChanged, RadioButtonStock_NatureIsol1_BallonPrioritaire.CheckedChanged, RadioButtonStock_Situation0_BallonPrioritaire.CheckedChanged, RadioButtonStock_Situation1_BallonPrioritaire.CheckedChanged, ComboBox_ETPrec_ClasseIsolation.SelectedIndexChanged, ComboBox_ETPrio_ClasseIsolation.SelectedIndexChanged

        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Volume préchauffage
            If RadioButtonStock_Situation0_BallonPrechauffage.Checked = True Then
                ' Tenv du ballon de préchauffage
                Projet.Installation.StockPrechauffage_Situation = 0
                ' The ambient temperature box is editable only for situation 0. Situation 1
                ' disables it.
                TextBoxStock_Tenv_BallonPrechauffage.Enabled = True

            Else
                ' Tenv du ballon de préchauffage
                Projet.Installation.StockPrechauffage_Situation = 1
                TextBoxStock_Tenv_BallonPrechauffage.Enabled = False
            End If

            ' Nature de l'isolation
            If RadioButtonStock_NatureIsol0_BallonPrechauffage.Checked = True Then
                ' The else branch stores 1 whenever the first insulation button is not checked, so
                ' exactly one of the two values is always stored.
                Projet.Installation.StockPrechauffage_NatureIsol = 0
            Else
                Projet.Installation.StockPrechauffage_NatureIsol = 1
            End If

            ' Volume prioritaire
            If RadioButtonStock_Situation0_BallonPrioritaire.Checked = True Then
                ' Tenv du ballon prioritaire
                Projet.Installation.StockPrioritaire_Situation = 0
                ' Same rule as for the preheat tank: only situation 0 lets the ambient temperature
                ' be entered.
                TextBoxStock_Tenv_BallonPrioritaire.Enabled = True
            Else
                ' Tenv du ballon prioritaire
                Projet.Installation.StockPrioritaire_Situation = 1
                TextBoxStock_Tenv_BallonPrioritaire.Enabled = False
            End If

            ' Nature de l'isolation
            If RadioButtonStock_NatureIsol0_BallonPrioritaire.Checked = True Then
                Projet.Installation.StockPrioritaire_NatureIsol = 0
            Else
                Projet.Installation.StockPrioritaire_NatureIsol = 1
            End If

            ' réseau de distribution Thydraulique : Ballon préchauffage
            Projet.Installation.ETPrec_ClasseIsolation = ComboBox_ETPrec_ClasseIsolation.SelectedIndex + 1

            ' réseau de distribution Thydraulique : Ballon prioritaire
            Projet.Installation.ETPrio_ClasseIsolation = ComboBox_ETPrio_ClasseIsolation.SelectedIndex + 1

            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ' Mark the project modified and unsaved.
            ProjetASauvegarder = True

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red

        End If ' Fin DemarrageProjet 

    End Sub

    ''' <summary>
    ''' DHW needs tab handler. The five loop-definition buttons are tested independently; exactly
    ''' one is normally checked, and if none is, Def_Bouclage and the enabled states stay as they
    ''' were.
    ''' </summary>
    Private Sub Modification_OngletBesoinsECS(sender As Object, e As EventArgs) Handles RadioButtonDef_Bouclage0.CheckedChanged, RadioButtonDef_Bouclage1.CheckedChanged, RadioButtonDef_Bouclage2.CheckedChanged,
    RadioButtonDef_Bouclage3.CheckedChanged, RadioButtonDef_Bouclage4.CheckedChanged, ComboBox_Bouclage_ClasseIsolation.SelectedIndexChanged

        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Bouclage sanitaire
            If RadioButtonDef_Bouclage0.Checked = True Then
                Projet.Installation.Def_Bouclage = 0
                ' Definition 0 takes flow and temperature difference; the length and insulation
                ' class inputs are disabled.
                TextBoxBouclage_Debit.Enabled = True
                TextBoxBouclage_DT.Enabled = True
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            End If
            If RadioButtonDef_Bouclage1.Checked = True Then
                ' Definition 1 is the only one that takes a pipe length and insulation class
                ' instead of flow and temperature difference.
                Projet.Installation.Def_Bouclage = 1
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = True
                ComboBox_Bouclage_ClasseIsolation.Enabled = True
            End If
            If RadioButtonDef_Bouclage2.Checked = True Then
                ' Definitions 2, 3 and 4 disable all four loop inputs.
                Projet.Installation.Def_Bouclage = 2
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            End If
            If RadioButtonDef_Bouclage3.Checked = True Then
                Projet.Installation.Def_Bouclage = 3
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            End If
            If RadioButtonDef_Bouclage4.Checked = True Then
                Projet.Installation.Def_Bouclage = 4
                TextBoxBouclage_Debit.Enabled = False
                TextBoxBouclage_DT.Enabled = False
                TextBoxBouclage_Long.Enabled = False
                ComboBox_Bouclage_ClasseIsolation.Enabled = False
            End If

            ' Bouclage sanitaire ( réseau de accumulateur ECS vers le réseau de bouclage)
            Projet.Installation.Bouclage_ClasseIsolation = ComboBox_Bouclage_ClasseIsolation.SelectedIndex + 1


            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ' Mark the project modified and unsaved.
            ProjetASauvegarder = True

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red

        End If ' Fin DemarrageProjet 

    End Sub

    ''' <summary>
    ''' Pool tab handler. It re-reads the calculation option, situation, exposure and pool type on
    ''' any radio change.
    ''' </summary>
    Private Sub Modification_OngletBesoinsPiscine(sender As Object, e As EventArgs) Handles RadioButtonPiscine_OptionCalcul0.CheckedChanged,
        RadioButtonPiscine_OptionCalcul1.CheckedChanged, RadioButtonPiscine_Situation0.CheckedChanged,
        RadioButtonPiscine_Situation1.CheckedChanged, RadioButtonPiscine_Exposition0.CheckedChanged,
        RadioButtonPiscine_Exposition1.CheckedChanged, RadioButtonPiscine_Exposition2.CheckedChanged,
        RadioButtonPiscine_Type0.CheckedChanged, RadioButtonPiscine_Type1.CheckedChanged,
        RadioButtonPiscine_Type2.CheckedChanged, RadioButtonPiscine_Type3.CheckedChanged

        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Option de calcul ?
            If RadioButtonPiscine_OptionCalcul0.Checked = True Then
                ' Each calculation option enables its own input group and disables the other one.
                Projet.Installation.Piscine_OptionCalcul = 0
                GroupBoxPiscine_OptionCalcul0.Enabled = True
                GroupBoxPiscine_OptionCalcul1.Enabled = False

            Else
                Projet.Installation.Piscine_OptionCalcul = 1
                GroupBoxPiscine_OptionCalcul0.Enabled = False
                GroupBoxPiscine_OptionCalcul1.Enabled = True
            End If

            ' Situation de la piscine ?
            If RadioButtonPiscine_Situation0.Checked = True Then
                Projet.Installation.Piscine_Situation = 0
                ' Exposure can be chosen only in situation 0; situation 1 greys the exposure group
                ' out but keeps its stored value.
                GroupBoxPiscine_Exposition.Enabled = True
            Else
                Projet.Installation.Piscine_Situation = 1
                GroupBoxPiscine_Exposition.Enabled = False
            End If

            ' exposition de la piscine
            If RadioButtonPiscine_Exposition0.Checked = True Then
                ' If no exposure button is checked, Piscine_Exposition keeps its previous value;
                ' the same holds for the type buttons below.
                Projet.Installation.Piscine_Exposition = 0
            End If
            If RadioButtonPiscine_Exposition1.Checked = True Then
                Projet.Installation.Piscine_Exposition = 1
            End If
            If RadioButtonPiscine_Exposition2.Checked = True Then
                Projet.Installation.Piscine_Exposition = 2
            End If

            ' Type de piscine ?
            If RadioButtonPiscine_Type0.Checked = True Then
                Projet.Installation.Piscine_Type = 0
            End If
            If RadioButtonPiscine_Type1.Checked = True Then
                Projet.Installation.Piscine_Type = 1
            End If
            If RadioButtonPiscine_Type2.Checked = True Then
                Projet.Installation.Piscine_Type = 2
            End If
            If RadioButtonPiscine_Type3.Checked = True Then
                Projet.Installation.Piscine_Type = 3
            End If

            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ' Mark the project modified and unsaved.
            ProjetASauvegarder = True

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
        End If

    End Sub

    ''' <summary>
    ''' Heating tab handler. It also toggles the DHW needs box, so it must keep the rule used for
    ''' variants 1000 and 3000 in Modification_Systeme.
    ''' </summary>
    Private Sub Modification_OngletBesoinsChauffage(sender As Object, e As EventArgs) Handles RadioButtonChauffage_OptionCalcul0.CheckedChanged,
        RadioButtonChauffage_OptionCalcul1.CheckedChanged, RadioButtonChauffage_TypeEmetteur0.CheckedChanged, RadioButtonChauffage_TypeEmetteur1.CheckedChanged, ComboBox_Chauffage_ClasseIsolation.SelectedIndexChanged

        ' Modif lancée par utilisateur 
        If DemarrageProjet = False Then

            ' Option de calcul

            If RadioButtonChauffage_OptionCalcul0.Checked = True Then
                Projet.Installation.Chauffage_OptionCalcul = 0
                GroupBoxChauffage_OptionCalcul0.Enabled = True
                GroupBoxChauffage_OptionCalcul1.Enabled = False
                ' Option 0 hides the DHW needs box only for the buffer variants. Other variants
                ' leave its visibility as Modification_Systeme set it.
                If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
                    GroupBoxBesoinsECS.Visible = False
                End If
            Else
                Projet.Installation.Chauffage_OptionCalcul = 1
                GroupBoxChauffage_OptionCalcul0.Enabled = False
                GroupBoxChauffage_OptionCalcul1.Enabled = True
                ' Option 1 shows the DHW needs box whatever the system variant.
                GroupBoxBesoinsECS.Visible = True
            End If

            ' Type de diffusion de chaleur

            If RadioButtonChauffage_TypeEmetteur0.Checked = True Then
                ' The emitter type is stored on FichierBesoinsChauffage, not on
                ' Projet.Installation like the other fields on this tab.
                FichierBesoinsChauffage.Type_Emetteur = 0
            Else
                FichierBesoinsChauffage.Type_Emetteur = 1
            End If


            ' Stored 1-based, like the other insulation class combos.
            Projet.Installation.Chauffage_ClasseIsolation = ComboBox_Chauffage_ClasseIsolation.SelectedIndex + 1

            ' Données modifiées ( peut être sauvegardé )
            ModificationProjet = True
            ' Mark the project modified and unsaved.
            ProjetASauvegarder = True

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
        End If
    End Sub

#End Region


#Region "Lecture fichier météo"
    ''' <summary>
    ''' Reads an EPW weather file into TableauMeteo and the site coordinates. On success it splits
    ''' the table into the per-variable series and shows latitude and longitude.
    ''' </summary>
    Private Sub LectureFichierMeteo(ByVal FileNameMeteo As String)


        ' Preset to "OK" so that the check below treats any other text left by the reader as a
        ' failed read.
        MessageLectureMeteo = "OK"
        Utilitaires.LectureFichierMeteoEPW(FileNameMeteo, TableauMeteo, Latitude, Longitude, FuseauHoraire, Altitude, NbItem, MessageLectureMeteo)
        If MessageLectureMeteo <> "OK" Then
            MessageBox.Show("Fichier" & FileNameMeteo & " inexistant ou erroné", "Fichier Climatique")
        Else
            ' The series are filled only after a successful read, so a failed read leaves the
            ' previous ones in place.
            Utilitaires.AffectationMeteo(TableauMeteo, T2m, RH, G, Gb, Gd, IR, WS10m, WD10m, SP)

            Dim NomHemisphere As String
            ' The test is strictly positive: latitude 0 is labelled southern hemisphere, and
            ' longitude 0 below is labelled west.
            If Latitude > 0 Then
                ' Hémisphère Nord
                NomHemisphere = "  (Hémisphère Nord)"
            Else
                NomHemisphere = "  (Hémisphère Sud)"
            End If

            Dim NomMeridien As String
            If Longitude > 0 Then
                ' Est du méridien de Greenwich
                NomMeridien = "  (Est du méridien de Greenwich)"
            Else
                NomMeridien = "  (Ouest du méridien de Greenwich)"
            End If


            ' Displays the raw numbers followed by the hemisphere and meridian wording, e.g.
            ' "Latitude : 45.5  (Hémisphère Nord)".
            LabelLatitude.Text = "Latitude : " & Latitude & NomHemisphere
            LabelLongitude.Text = "Longitude : " & Longitude & NomMeridien
        End If

    End Sub

#End Region

#Region "Lecture fichier Capteur"
    ''' <summary>
    ''' Deserialises a collector XML file into the ByRef Capteur and shows its details for field
    ''' NumChamp. Capteur must already reference an instance because its runtime type selects the
    ''' serializer. A read error only shows a message, and the labels are then filled from whatever
    ''' Capteur still holds.
    ''' </summary>
    Private Sub LectureFichierCapteur(ByVal Filename As String, ByVal NumChamp As Integer, ByRef Capteur As Capteur)

        Try
            ' Lecture dans un fichier Capteur avec Désérialisation XML
            Using MyFileStream As StreamReader = New StreamReader(Filename)
                Dim s As XmlSerializer = New XmlSerializer(Capteur.GetType)
                Capteur = CType(s.Deserialize(MyFileStream), Capteur)
            End Using
        Catch Ex As Exception
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier Capteur")
        End Try

        ' NumChamp 1 fills the field 1 labels. Any other value targets field 2, which is filled
        ' only when two fields are configured; otherwise it shows the "Absent" placeholders.
        If NumChamp = 1 Then
            LabelMarqueCapteur1.Text = "Marque : " & Capteur.Marque_Capteur
            LabelModeleCapteur1.Text = "Modele : " & Capteur.Modele_Capteur
            LabelTypeCapteur1.Text = "Type : " & Capteur.Type_Capteur

            LabelKeymarkCapteur1.Text = "Certification : " & Capteur.Certification_Capteur
            LabelSurfaceUnitCapteur1.Text = "Surface unitaire : " & Capteur.Scapt_Uni & " m²"
        Else
            If Projet.Installation.NbChampCapteurs = 2 Then
                LabelMarqueCapteur2.Text = "Marque : " & Capteur.Marque_Capteur
                LabelModeleCapteur2.Text = "Modele : " & Capteur.Modele_Capteur
                LabelTypeCapteur2.Text = "Type : " & Capteur.Type_Capteur

                LabelKeymarkCapteur2.Text = "Certification : " & Capteur.Certification_Capteur
                LabelSurfaceUnitCapteur2.Text = "Surface unitaire : " & Capteur.Scapt_Uni & " m²"
            Else
                LabelMarqueCapteur2.Text = "Marque : Absent"
                LabelModeleCapteur2.Text = "Modele : "
                LabelTypeCapteur2.Text = "Type : "

                LabelKeymarkCapteur2.Text = "Certification : "
                LabelSurfaceUnitCapteur2.Text = "Surface unitaire : 0 m²"
            End If
        End If

    End Sub

#End Region

#Region "Lecture fichier site PAC"

    ''' <summary>
    ''' Deserialises a heat pump XML file into PAC, shows its data and copies its COP, absorbed
    ''' power and rate into form-level fields. Every validation below only warns with a message box;
    ''' loading continues and the values are copied even when a check fails.
    ''' </summary>
    Private Sub LectureFichierPAC(ByVal Filename As String)

        Try
            ' Lecture dans un fichier PAC avec Désérialisation XML
            Using MyFileStream As StreamReader = New StreamReader(Filename)
                Dim s As XmlSerializer = New XmlSerializer(PAC.GetType)
                PAC = CType(s.Deserialize(MyFileStream), PAC)
            End Using
        Catch Ex As Exception
            ' After a failed read, PAC keeps its previous object and everything below uses it.
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier PAC")
        End Try

        ' Test sur la gamme de température de la PAC
        If PAC.GammeTemp_PAC <> "Haute" And PAC.GammeTemp_PAC <> "Moyenne" Then
            MessageBox.Show("Erreur sur la gamme de température de la PAC. Merci de corriger le fichier " & Filename, "Fichier PAC")
        End If

        ' Marque, modele, puissance de la PAC
        LabelMarquePAC.Text = "Marque : " & PAC.Marque_PAC
        LabelModelePAC.Text = "Modele : " & PAC.Modele_PAC
        LabelStatutPAC.Text = "Type de PAC : " & PAC.GammeTemp_PAC & "Température"

        ' Les COP et Pabs à B(10-7) W(40-45) sont affichés
        LabelCOP_10_45.Text = "COP B(10-7)W(40-45) = " & Int(PAC.COP10_45 * 100) / 100
        ' Int(x * 100) / 100 truncates to two decimals rather than rounding, e.g. 3.4567 → 345.67
        ' → 345 → 3.45.
        LabelPabs_10_45.Text = "Pabs B(10-7)W(40-45) = " & Int(PAC.PAbs10_45 * 100) / 100 & " kW"

        ' Puis ceux à W(47-55) ou W(55-65) en fonction de la gamme de température de la PAC
        If PAC.GammeTemp_PAC = "Moyenne" Then
            ' Only "Moyenne" shows the 47–55 figures; any other range, including one rejected
            ' above, shows the 55–65 figures.
            LabelCOP_10_XX.Text = "COP B(10-7)W(47-55) = " & Int(PAC.COP10_55 * 100) / 100
            LabelPAbs_10_XX.Text = "Pabs B(10-7)W(47-55) = " & Int(PAC.PAbs10_55 * 100) / 100 & " kW"
        Else
            LabelCOP_10_XX.Text = "COP B(10-7)W(55-65) = " & Int(PAC.COP10_65 * 100) / 100
            LabelPAbs_10_XX.Text = "Pabs B(10-7)W(55-65) = " & Int(PAC.PAbs10_65 * 100) / 100 & " kW"
        End If


        ' Vérification de la cohérence du statut et des données de COP et Pabs.
        If PAC.GammeTemp_PAC = "Haute" And PAC.COP10_65 = 0 Then
            ' Each check is separate, so a file with both a zero COP and a zero Pabs for its range
            ' shows two messages.
            MessageBox.Show("Erreur de données dans le fichier " & Filename, "Fichier PAC")
        End If
        If PAC.GammeTemp_PAC = "Haute" And PAC.PAbs10_65 = 0 Then
            MessageBox.Show("Erreur de données dans le fichier " & Filename, "Fichier PAC")
        End If

        If PAC.GammeTemp_PAC = "Moyenne" And PAC.COP10_55 = 0 Then
            MessageBox.Show("Erreur de données dans le fichier " & Filename, "Fichier PAC")
        End If
        If PAC.GammeTemp_PAC = "Moyenne" And PAC.PAbs10_55 = 0 Then
            MessageBox.Show("Erreur de données dans le fichier " & Filename, "Fichier PAC")
        End If

        ' These fields hold the heat pump figures outside this routine, so they are refreshed on
        ' every load.
        COP_10_45 = PAC.COP10_45        ' Eau évaporateur 10 °C, eau chauffage distribution 40 °C, eau chauffage ECS 45 °C
        COP_10_55 = PAC.COP10_55        ' Eau évaporateur 10 °C, eau chauffage 55 °C
        COP_10_65 = PAC.COP10_65        ' Eau évaporateur 10 °C, eau chauffage 65 °C

        Pabs_10_45 = PAC.PAbs10_45        ' Eau évaporateur 10 °C, eau chauffage distribution 40 °C, eau chauffage ECS 45 °C
        Pabs_10_55 = PAC.PAbs10_55        ' Eau évaporateur 10 °C, eau chauffage 55 °C
        Pabs_10_65 = PAC.PAbs10_65        ' Eau évaporateur 10 °C, eau chauffage 65 °C


        ' Traitement de la permutation du taux pour le site  PAC chauffage
        TauxPAC = PAC.Taux

        ' The nominal absorbed power is scaled by the site rate, e.g. 2.0 kW × 1.5 = 3.0 kW.
        PauxPAC = Pabs_10_45 * TauxPAC    '  Pabs nominale modifiée par le site

    End Sub

#End Region

#Region "Lecture fichier Besoins ECS"
    ''' <summary>
    ''' Deserialises a DHW needs XML file into FichierBesoinsECS and copies its monthly volumes and
    ''' temperatures into the first 12 grid rows. The grid must already have at least 12 rows. A
    ''' read error only shows a message, and the grid is then filled from the previous
    ''' FichierBesoinsECS.
    ''' </summary>
    Private Sub LectureFichierBesoinsECS(ByVal Filename As String)
        Dim i As Integer

        Try
            ' Lecture dans un fichier Besoins ECS avec Désérialisation XML
            Using MyFileStream As StreamReader = New StreamReader(Filename)
                Dim s As XmlSerializer = New XmlSerializer(FichierBesoinsECS.GetType)
                FichierBesoinsECS = CType(s.Deserialize(MyFileStream), FichierBesoinsECS)
            End Using
        Catch Ex As Exception
            MessageBox.Show("Fichier " & FileNameBesoinsECS & " inexistant ou erroné", "Fichier Besoins ECS")
        End Try

        ' Month i goes to row i − 1, so the monthly arrays are read at indexes 1–12 and index 0 is
        ' not used here.
        For i = 1 To 12
            DataGridBesoinsECS.Rows(i - 1).Cells(0).Value = i
            DataGridBesoinsECS.Rows(i - 1).Cells(1).Value = FichierBesoinsECS.VECS_m(i)
            DataGridBesoinsECS.Rows(i - 1).Cells(2).Value = FichierBesoinsECS.TECS_m(i)
        Next

    End Sub

#End Region



End Class
