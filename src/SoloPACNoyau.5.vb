' Keeps the project data in step with the general-information and installation fields of the form.
' Each TextChanged or SelectedIndexChanged handler copies the edited values into Projet, and a few
' heating values into FichierBesoinsChauffage. It then sets ModificationProjet and
' ProjetASauvegarder and turns ButtonModification and ButtonSauvegarde red. Every handler does
' nothing while DemarrageProjet is True, so the controls can be filled while a project loads
' without marking it changed. A postal code edit stores the code, then Charge_ville rebuilds
' ComboBoxVille and CommunesCP from Communes as two lists that share indexes, and selecting an
' entry reads the coordinates from CommunesCP at the same index.
Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every keystroke in the postal code box, so the town list is rebuilt after each
    ''' character. A partial code that equals no CP empties the list and leaves the selection at -1.
    ''' </summary>
    Private Sub TextBoxCodePostal_TextChanged(sender As Object, e As EventArgs) Handles TextBoxCodePostal.TextChanged
        If Not DemarrageProjet Then
            ' The code is stored before Charge_ville runs because the filter reads
            ' Projet.InfoGen.CodePostal, not the text box. Swapping these two lines would filter
            ' on the previous code.
            Projet.InfoGen.CodePostal = TextBoxCodePostal.Text
            Charge_ville()
            ModificationProjet = True
            ProjetASauvegarder = True
            ButtonModification.BackColor = Drawing.Color.Red
            ButtonSauvegarde.BackColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Refills the town choices for the current postal code. For each commune whose CP equals
    ''' Projet.InfoGen.CodePostal, the name goes into ComboBoxVille and the commune record goes into
    ''' CommunesCP at the same position, so combo index k and CommunesCP(k) describe the same town.
    ''' For example, two communes sharing the typed code give combo entries 0 and 1 and two matching
    ''' CommunesCP entries, while a code matching nothing leaves both lists empty.
    ''' </summary>
    Private Sub Charge_ville()
        Dim first As Boolean
        Dim Counter As Integer

        ' Both lists are cleared together so their shared indexes start again at 0. Clearing only
        ' one would misalign the coordinates read by ComboBoxVille_SelectedIndexChanged.
        ComboBoxVille.Items.Clear()
        CommunesCP.Clear()

        ' first stays True until a match is found, so at the end it tells whether the list is
        ' empty. Counter is the next free slot in CommunesCP and equals the number of names added
        ' so far.
        first = True
        Counter = 0
        For i As Integer = 0 To Communes.Count - 1
            If Communes(i).CP = Projet.InfoGen.CodePostal Then
                ComboBoxVille.Items.Add(Communes(i).Nom)
                ' A placeholder holding only the name is appended, then the next line overwrites
                ' that slot with the whole Communes(i) entry, so CommunesCP(Counter) ends up with
                ' Lon, Lat and Alt as well.
                CommunesCP.Add(New Commune With {.Nom = Communes(i).Nom})
                CommunesCP(Counter) = Communes(i)
                Counter = Counter + 1
                first = False
            End If
        Next
        ' Selecting index 0 raises SelectedIndexChanged, so the first matching town and its
        ' coordinates are written into Projet at once. With no match the selection becomes -1,
        ' which that handler ignores, so the previous Ville and coordinates stay in Projet.
        If Not first Then
            ComboBoxVille.SelectedIndex = 0
        Else
            ComboBoxVille.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Picking another town changes the coordinates, so the project is marked modified.
    ''' </summary>
    Private Sub ComboBoxVille_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxVille.SelectedIndexChanged
        If Not DemarrageProjet Then

            ' An index of -1 means no town is selected, for example after Charge_ville found no
            ' match. In that case nothing is stored and the modification flags are left as they
            ' were.
            If ComboBoxVille.SelectedIndex > -1 Then
                Projet.InfoGen.Ville = ComboBoxVille.Items.Item(ComboBoxVille.SelectedIndex)
                ' The Count check guards the indexed reads below. When both lists come from
                ' Charge_ville they are filled in step, so a selected combo index is also a valid
                ' CommunesCP index.
                If CommunesCP.Count > 0 Then
                    Projet.InfoGen.Longitude = CommunesCP(ComboBoxVille.SelectedIndex).Lon
                    Projet.InfoGen.Latitude = CommunesCP(ComboBoxVille.SelectedIndex).Lat
                    Projet.InfoGen.Altitude = CommunesCP(ComboBoxVille.SelectedIndex).Alt
                End If
                ModificationProjet = True
                ProjetASauvegarder = True
                ButtonModification.BackColor = Drawing.Color.Red
                ButtonSauvegarde.BackColor = Drawing.Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the free-text fields. Whichever box raised the event, all six InfoGen
    ''' text values are rewritten from the current boxes, so sender is not needed. No parsing is
    ''' done, so any text, including an empty one, is stored as typed.
    ''' </summary>
    Private Sub Modification_Texte_Texte(sender As Object, e As EventArgs) Handles TextBoxAdresse1.TextChanged, TextBoxNomProjet.TextChanged, TextBoxDate.TextChanged, TextBoxEtudeRealisee.TextChanged, TextBoxAdresse2.TextChanged
        If Not DemarrageProjet Then
            Projet.InfoGen.Nom = TextBoxNomProjet.Text
            Projet.InfoGen.Adresse1 = TextBoxAdresse1.Text
            Projet.InfoGen.Adresse2 = TextBoxAdresse2.Text
            ' CodePostal is copied here without calling Charge_ville, so the town list is rebuilt
            ' only by TextBoxCodePostal_TextChanged.
            Projet.InfoGen.CodePostal = TextBoxCodePostal.Text
            Projet.InfoGen.DateProjet = TextBoxDate.Text
            Projet.InfoGen.EtudeRealiseePar = TextBoxEtudeRealisee.Text
            ModificationProjet = True
            ProjetASauvegarder = True
            ButtonModification.BackColor = Drawing.Color.Red
            ButtonSauvegarde.BackColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the count fields. Every box is reparsed on each event, each in its own
    ''' Try, so one invalid entry does not stop the others from being stored. Convert.ToInt16 throws
    ''' on empty text, non-numeric text, decimals or values outside -32768 to 32767, and the Catch
    ''' then writes the stored value back into the box. For example, typing 40000 into TextBoxNbPAC
    ''' overflows, and the box reverts to the previous NbPAC.
    ''' </summary>
    Private Sub Modification_Texte_Entier(sender As Object, e As EventArgs) Handles TextBoxNbCapteurs2.TextChanged, TextBoxNbCapteurs1.TextChanged, TextBoxNbNappesCapteur2.TextChanged, TextBoxNbNappesCapteur1.TextChanged, TextBoxNbPAC.TextChanged, TextBoxNbBallon_BallonPrechauffage.TextChanged, TextBoxNbBallon_BallonPrioritaire.TextChanged
        If Not DemarrageProjet Then
            Try
                Projet.Installation.NbPAC = Convert.ToInt16(TextBoxNbPAC.Text)
            Catch ex As Exception
                ' Writing Text raises TextChanged again, so this handler reruns with the restored
                ' text, which now parses. The stored number is turned into a string by implicit
                ' conversion.
                TextBoxNbPAC.Text = Projet.Installation.NbPAC
            End Try
            Try
                Projet.Installation.Capteur1_NbNappesCapteurs = Convert.ToInt16(TextBoxNbNappesCapteur1.Text)
            Catch ex As Exception
                TextBoxNbNappesCapteur1.Text = Projet.Installation.Capteur1_NbNappesCapteurs
            End Try
            Try
                Projet.Installation.Capteur2_NbNappesCapteurs = Convert.ToInt16(TextBoxNbNappesCapteur2.Text)
            Catch ex As Exception
                TextBoxNbNappesCapteur2.Text = Projet.Installation.Capteur2_NbNappesCapteurs
            End Try
            Try
                Projet.Installation.Capteur1_NbCapteurs = Convert.ToInt16(TextBoxNbCapteurs1.Text)
            Catch ex As Exception
                TextBoxNbCapteurs1.Text = Projet.Installation.Capteur1_NbCapteurs
            End Try
            Try
                Projet.Installation.Capteur2_NbCapteurs = Convert.ToInt16(TextBoxNbCapteurs2.Text)
            Catch ex As Exception
                TextBoxNbCapteurs2.Text = Projet.Installation.Capteur2_NbCapteurs
            End Try
            Try
                Projet.Installation.StockPrioritaire_NbBallon = Convert.ToInt16(TextBoxNbBallon_BallonPrioritaire.Text)
            Catch ex As Exception
                TextBoxNbBallon_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_NbBallon
            End Try
            Try
                Projet.Installation.StockPrechauffage_NbBallon = Convert.ToInt16(TextBoxNbBallon_BallonPrechauffage.Text)
            Catch ex As Exception
                TextBoxNbBallon_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_NbBallon
            End Try
            ' The flags are set even when every box was reverted, so any keystroke in these fields
            ' marks the project as needing a save.
            ModificationProjet = True
            ProjetASauvegarder = True
            ButtonModification.BackColor = Drawing.Color.Red
            ButtonSauvegarde.BackColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Modification_Texte_Entier, but for decimal fields, read with
    ''' Convert.ToSingle using the current culture's number format. Whether a comma or a point is
    ''' the decimal separator therefore depends on the machine's regional settings, and text the
    ''' culture cannot read reverts to the stored value. Every field is reread whichever box
    ''' changed.
    ''' </summary>
    Private Sub Modification_Texte_Reel(sender As Object, e As EventArgs) Handles TextBoxOrientationCapteur2.TextChanged, TextBoxInclinaisonCapteur2.TextChanged, TextBoxOrientationCapteur1.TextChanged, TextBoxInclinaisonCapteur1.TextChanged, TextBoxPrimaireLong.TextChanged, TextBoxStock_EpIsol_BallonPrechauffage.TextChanged, TextBoxStock_Tenv_BallonPrechauffage.TextChanged, TextBoxStock_VolUni_BallonPrechauffage.TextChanged, TextBoxETPrec_Circuit_Long.TextChanged, TextBoxETPrio_Circuit_Long.TextChanged, TextBoxStock_EpIsol_BallonPrioritaire.TextChanged, TextBoxStock_Tenv_BallonPrioritaire.TextChanged, TextBoxStock_VolUni_BallonPrioritaire.TextChanged, TextBoxBouclage_Long.TextChanged, TextBoxBouclage_DT.TextChanged, TextBoxBouclage_Debit.TextChanged, TextBoxTenvBoucle.TextChanged, TextBoxDTBoucle_Reference.TextChanged, TextBoxTDepBoucle_Reference.TextChanged, TextBoxPiscine_Surface.TextChanged, TextBoxPiscine_ResistCouv.TextChanged, TextBoxPiscine_Profondeur.TextChanged, TextBoxStockPrioritaire_TconsChaudiere.TextChanged, TextBoxStockPrioritaire_DebitChaudiere.TextChanged, TextBoxStockPrioritaire_TconsPaux.TextChanged, TextBoxStockPrioritaire_Paux.TextChanged, TextBoxChauffage_SurfaceChauffee.TextChanged, TextBoxChauffage_DTemetteur.TextChanged, TextBoxChauffage_DTNom.TextChanged, TextBoxChauffage_TextBase.TextChanged, TextBoxChauffage_Circuit_Long.TextChanged, TextBoxStockPrechauffage_Paux.TextChanged, TextBoxChauffage_TconsBallonTampon.TextChanged, TextBoxStockPrechauffage_Tcons.TextChanged
        If Not DemarrageProjet Then
            Try
                Projet.Installation.Capteur1_Azimuth = Convert.ToSingle(TextBoxOrientationCapteur1.Text)
            Catch ex As Exception
                ' Because every keystroke is parsed, an intermediate state such as an empty box or
                ' a lone minus sign fails and is replaced at once by the stored azimuth. The same
                ' holds for every field below.
                TextBoxOrientationCapteur1.Text = Projet.Installation.Capteur1_Azimuth
            End Try
            Try
                Projet.Installation.Capteur1_Inclinaison = Convert.ToSingle(TextBoxInclinaisonCapteur1.Text)
            Catch ex As Exception
                TextBoxInclinaisonCapteur1.Text = Projet.Installation.Capteur1_Inclinaison
            End Try
            Try
                Projet.Installation.Capteur2_Azimuth = Convert.ToSingle(TextBoxOrientationCapteur2.Text)
            Catch ex As Exception
                TextBoxOrientationCapteur2.Text = Projet.Installation.Capteur2_Azimuth
            End Try
            Try
                Projet.Installation.Capteur2_Inclinaison = Convert.ToSingle(TextBoxInclinaisonCapteur2.Text)
            Catch ex As Exception
                TextBoxInclinaisonCapteur2.Text = Projet.Installation.Capteur2_Inclinaison
            End Try
            Try
                Projet.Installation.Primaire_Long = Convert.ToSingle(TextBoxPrimaireLong.Text)
            Catch ex As Exception
                TextBoxPrimaireLong.Text = Projet.Installation.Primaire_Long
            End Try
            Try
                Projet.Installation.TEnvBoucle = Convert.ToSingle(TextBoxTenvBoucle.Text)
            Catch ex As Exception
                TextBoxTenvBoucle.Text = Projet.Installation.TEnvBoucle
            End Try
            Try
                Projet.Installation.TDepBoucle_Reference = Convert.ToSingle(TextBoxTDepBoucle_Reference.Text)
            Catch ex As Exception
                TextBoxTDepBoucle_Reference.Text = Projet.Installation.TDepBoucle_Reference
            End Try
            Try
                Projet.Installation.DTBoucle_Reference = Convert.ToSingle(TextBoxDTBoucle_Reference.Text)
            Catch ex As Exception
                TextBoxDTBoucle_Reference.Text = Projet.Installation.DTBoucle_Reference
            End Try
            Try
                Projet.Installation.Bouclage_Long = Convert.ToSingle(TextBoxBouclage_Long.Text)
            Catch ex As Exception
                TextBoxBouclage_Long.Text = Projet.Installation.Bouclage_Long
            End Try
            Try
                Projet.Installation.Bouclage_DT = Convert.ToSingle(TextBoxBouclage_DT.Text)
            Catch ex As Exception
                TextBoxBouclage_DT.Text = Projet.Installation.Bouclage_DT
            End Try
            Try
                Projet.Installation.Bouclage_Debit = Convert.ToSingle(TextBoxBouclage_Debit.Text)
            Catch ex As Exception
                TextBoxBouclage_Debit.Text = Projet.Installation.Bouclage_Debit
            End Try
            Try
                Projet.Installation.StockPrioritaire_VolUni = Convert.ToSingle(TextBoxStock_VolUni_BallonPrioritaire.Text)
            Catch ex As Exception
                TextBoxStock_VolUni_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_VolUni
            End Try
            Try
                Projet.Installation.StockPrechauffage_VolUni = Convert.ToSingle(TextBoxStock_VolUni_BallonPrechauffage.Text)
            Catch ex As Exception
                TextBoxStock_VolUni_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_VolUni
            End Try
            Try
                Projet.Installation.StockPrioritaire_Tenv = Convert.ToSingle(TextBoxStock_Tenv_BallonPrioritaire.Text)
            Catch ex As Exception
                TextBoxStock_Tenv_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_Tenv
            End Try
            Try
                Projet.Installation.StockPrechauffage_Tenv = Convert.ToSingle(TextBoxStock_Tenv_BallonPrechauffage.Text)
            Catch ex As Exception
                TextBoxStock_Tenv_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_Tenv
            End Try
            Try
                Projet.Installation.StockPrioritaire_EpIsol = Convert.ToSingle(TextBoxStock_EpIsol_BallonPrioritaire.Text)
            Catch ex As Exception
                TextBoxStock_EpIsol_BallonPrioritaire.Text = Projet.Installation.StockPrioritaire_EpIsol
            End Try
            Try
                Projet.Installation.StockPrechauffage_EpIsol = Convert.ToSingle(TextBoxStock_EpIsol_BallonPrechauffage.Text)
            Catch ex As Exception
                TextBoxStock_EpIsol_BallonPrechauffage.Text = Projet.Installation.StockPrechauffage_EpIsol
            End Try
            Try
                Projet.Installation.ETPrio_Circuit_Long = Convert.ToSingle(TextBoxETPrio_Circuit_Long.Text)
            Catch ex As Exception
                TextBoxETPrio_Circuit_Long.Text = Projet.Installation.ETPrio_Circuit_Long
            End Try
            Try
                Projet.Installation.ETPrec_Circuit_Long = Convert.ToSingle(TextBoxETPrec_Circuit_Long.Text)
            Catch ex As Exception
                TextBoxETPrec_Circuit_Long.Text = Projet.Installation.ETPrec_Circuit_Long
            End Try
            Try
                Projet.Installation.StockPrechauffage_Paux = Convert.ToSingle(TextBoxStockPrechauffage_Paux.Text)
            Catch ex As Exception
                TextBoxStockPrechauffage_Paux.Text = Projet.Installation.StockPrechauffage_Paux
            End Try
            Try
                Projet.Installation.StockPrioritaire_Paux = Convert.ToSingle(TextBoxStockPrioritaire_Paux.Text)
            Catch ex As Exception
                TextBoxStockPrioritaire_Paux.Text = Projet.Installation.StockPrioritaire_Paux
            End Try
            Try
                Projet.Installation.StockPrioritaire_TconsPaux = Convert.ToSingle(TextBoxStockPrioritaire_TconsPaux.Text)
            Catch ex As Exception
                TextBoxStockPrioritaire_TconsPaux.Text = Projet.Installation.StockPrioritaire_TconsPaux
            End Try
            Try
                Projet.Installation.StockPrioritaire_DebitChaudiere = Convert.ToSingle(TextBoxStockPrioritaire_DebitChaudiere.Text)
            Catch ex As Exception
                TextBoxStockPrioritaire_DebitChaudiere.Text = Projet.Installation.StockPrioritaire_DebitChaudiere
            End Try
            Try
                Projet.Installation.StockPrioritaire_TconsChaudiere = Convert.ToSingle(TextBoxStockPrioritaire_TconsChaudiere.Text)
            Catch ex As Exception
                TextBoxStockPrioritaire_TconsChaudiere.Text = Projet.Installation.StockPrioritaire_TconsChaudiere
            End Try
            Try
                Projet.Installation.StockPrechauffage_Tcons = Convert.ToSingle(TextBoxStockPrechauffage_Tcons.Text)
            Catch ex As Exception
                TextBoxStockPrechauffage_Tcons.Text = Projet.Installation.StockPrechauffage_Tcons
            End Try
            Try
                Projet.Installation.Chauffage_TconsBallonTampon = Convert.ToSingle(TextBoxChauffage_TconsBallonTampon.Text)
            Catch ex As Exception
                TextBoxChauffage_TconsBallonTampon.Text = Projet.Installation.Chauffage_TconsBallonTampon
            End Try
            Try
                Projet.Installation.Piscine_Surface = Convert.ToSingle(TextBoxPiscine_Surface.Text)
            Catch ex As Exception
                TextBoxPiscine_Surface.Text = Projet.Installation.Piscine_Surface
            End Try
            Try
                Projet.Installation.Piscine_ResistCouv = Convert.ToSingle(TextBoxPiscine_ResistCouv.Text)
            Catch ex As Exception
                TextBoxPiscine_ResistCouv.Text = Projet.Installation.Piscine_ResistCouv
            End Try
            Try
                Projet.Installation.Piscine_Profondeur = Convert.ToSingle(TextBoxPiscine_Profondeur.Text)
            Catch ex As Exception
                TextBoxPiscine_Profondeur.Text = Projet.Installation.Piscine_Profondeur
            End Try
            Try
                ' These four heating values go to FichierBesoinsChauffage rather than
                ' Projet.Installation, with the same revert-on-failure rule.
                FichierBesoinsChauffage.TextBase = Convert.ToSingle(TextBoxChauffage_TextBase.Text)
            Catch ex As Exception
                TextBoxChauffage_TextBase.Text = FichierBesoinsChauffage.TextBase
            End Try
            Try
                FichierBesoinsChauffage.DTNom = Convert.ToSingle(TextBoxChauffage_DTNom.Text)
            Catch ex As Exception
                TextBoxChauffage_DTNom.Text = FichierBesoinsChauffage.DTNom
            End Try
            Try
                FichierBesoinsChauffage.DTEmetteur = Convert.ToSingle(TextBoxChauffage_DTemetteur.Text)
            Catch ex As Exception
                TextBoxChauffage_DTemetteur.Text = FichierBesoinsChauffage.DTEmetteur
            End Try
            Try
                FichierBesoinsChauffage.Chauffage_SurfaceChauffee = Convert.ToSingle(TextBoxChauffage_SurfaceChauffee.Text)
            Catch ex As Exception
                TextBoxChauffage_SurfaceChauffee.Text = FichierBesoinsChauffage.Chauffage_SurfaceChauffee
            End Try
            Try
                Projet.Installation.Chauffage_Circuit_Long = Convert.ToSingle(TextBoxChauffage_Circuit_Long.Text)
            Catch ex As Exception
                TextBoxChauffage_Circuit_Long.Text = Projet.Installation.Chauffage_Circuit_Long
            End Try
            Try
                Projet.Installation.Chauffage_TconsBallonTampon = Convert.ToSingle(TextBoxChauffage_TconsBallonTampon.Text)
            Catch ex As Exception
                TextBoxChauffage_TconsBallonTampon.Text = Projet.Installation.Chauffage_TconsBallonTampon
            End Try

            ' The flags and red buttons are set only after all fields have been processed,
            ' including any that were reverted above.
            ModificationProjet = True
            ProjetASauvegarder = True
            ButtonModification.BackColor = Drawing.Color.Red
            ButtonSauvegarde.BackColor = Drawing.Color.Red
        End If
    End Sub

End Class
