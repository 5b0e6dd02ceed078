' Connects the project's input files to the simulation. Each change handler lets the user pick a
' climate, collector, heat-pump or demand file. It keeps only the file name in Projet, turns the
' modify and save buttons red, sets ModificationProjet and ProjetASauvegarder, and most handlers
' reload the data at once. ButtonModification_Click rebuilds every full path from the stored names
' and rereads the inputs that VarianteSysteme and the option flags call for. It then redraws the
' project with DemarrageProjet set and runs Calcul. The station search ranks the five nearest
' climate stations into StationProche, which the combo box and the download handler index to find
' or fetch the weather file.
Imports System.IO
Imports System.Math
Imports System.Security.Permissions
Imports Microsoft.Win32

Imports System.Xml.Serialization
Imports System.Net

Partial Public Class SoloPACNoyau
    Inherits Form

    '########################################## INITIALISATION  ######################################################
    Private Sub Initialisation_TableauxBesoins()
        ' Fills the twelve month rows of the three demand grids with the month number in column 0
        ' and empty strings elsewhere. Each grid must already hold at least twelve rows.
        ' ButtonModification_Click calls this before any demand file is read, so a grid the
        ' current variant does not load is left blank.
        Dim i As Integer

        For i = 1 To 12
            'Viabilisation du tableau de saisie des besoins ECS
            DataGridBesoinsECS.Rows(i - 1).Cells(0).Value = i
            ' Empty strings rather than Nothing, so the cells display as blank text.
            DataGridBesoinsECS.Rows(i - 1).Cells(1).Value = ""
            DataGridBesoinsECS.Rows(i - 1).Cells(2).Value = ""
            'Viabilisation du tableau de saisie des besoins piscine
            DataGridBesoinsPiscine.Rows(i - 1).Cells(0).Value = i
            DataGridBesoinsPiscine.Rows(i - 1).Cells(1).Value = ""
            DataGridBesoinsPiscine.Rows(i - 1).Cells(2).Value = ""
            DataGridBesoinsPiscine.Rows(i - 1).Cells(3).Value = ""
            DataGridBesoinsPiscine.Rows(i - 1).Cells(4).Value = ""
            DataGridBesoinsPiscine.Rows(i - 1).Cells(5).Value = ""
            'Viabilisation du tableau de saisie des besoins chauffage
            DataGridBesoinsChauffage.Rows(i - 1).Cells(0).Value = i
            DataGridBesoinsChauffage.Rows(i - 1).Cells(1).Value = ""
            DataGridBesoinsChauffage.Rows(i - 1).Cells(2).Value = ""
        Next i

    End Sub

    ''' <summary>
    ''' Deserializes the pool demand XML into the FichierBesoinsPiscine field, then copies its month
    ''' arrays, indexed 1 to 12, into the pool grid. If opening or deserializing fails, only a
    ''' message is shown and the previous object is kept, so the grid is refilled with whatever
    ''' values it already held.
    ''' </summary>
    Private Sub LectureFichierBesoinsPiscine(ByVal Filename As String)
        Dim i As Integer

        Try
            Using fs As New System.IO.StreamReader(Filename)
                ' The serializer is built from the runtime type of the object currently held in
                ' the field, so the file must match that type.
                Dim xs As New XmlSerializer(FichierBesoinsPiscine.GetType)
                FichierBesoinsPiscine = CType(xs.Deserialize(fs), FichierBesoinsPiscine)
            End Using
        Catch ex As Exception
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier Besoins Piscine")
        End Try

        For i = 1 To 12
            DataGridBesoinsPiscine.Rows(i - 1).Cells(0).Value = i
            DataGridBesoinsPiscine.Rows(i - 1).Cells(1).Value = FichierBesoinsPiscine.Piscine_Ouverte(i)
            DataGridBesoinsPiscine.Rows(i - 1).Cells(2).Value = FichierBesoinsPiscine.Piscine_TPiscine(i)
            DataGridBesoinsPiscine.Rows(i - 1).Cells(3).Value = FichierBesoinsPiscine.Piscine_TempInt(i)
            DataGridBesoinsPiscine.Rows(i - 1).Cells(4).Value = FichierBesoinsPiscine.Piscine_Renouv(i)
            ' Column 5 joins the uncover and cover hours into one text, e.g. Couv_Decouv = 8 and
            ' Couv_Couv = 20 give "De 8 à 20 h".
            DataGridBesoinsPiscine.Rows(i - 1).Cells(5).Value = "De " & FichierBesoinsPiscine.Piscine_Couv_Decouv(i) & " à " & FichierBesoinsPiscine.Piscine_Couv_Couv(i) & " h"
        Next i

    End Sub

    ''' <summary>
    ''' Reads an hourly pool load text file through LectureFichierTexte and copies three columns
    ''' into the BouclePiscine arrays, hours 1 to 8760. The data is used only while Erreur still
    ''' reads "OK" after the call. A non-numeric cell makes CSng throw, and nothing here catches
    ''' that.
    ''' </summary>
    Private Sub LectureFichierChargePiscine(ByVal Filename As String)
        Dim i As Integer
        ' VB array bounds are upper bounds, so this holds rows 0 to 8760 and columns 0 to 4.
        Dim ChargePiscine As String(,) = New String(8760, 4) {}
        Dim TabEntete(4) As String
        Dim Erreur As String = "OK"

        'lecture du fichier de charge piscine
        Call LectureFichierTexte(Filename, ChargePiscine, TabEntete, 0, 0, Erreur, 0)
        If Erreur = "OK" Then

            For i = 1 To 8760 Step 1
                ' File row i-1 feeds hour i; columns 1, 2 and 3 go to flow, return and supply
                ' temperature, and column 0 is not read here.
                BouclePiscine_Debit(i) = CSng(ChargePiscine(i - 1, 1))
                BouclePiscine_TRet(i) = CSng(ChargePiscine(i - 1, 2))
                BouclePiscine_TDep(i) = CSng(ChargePiscine(i - 1, 3))
            Next i
        Else
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier Charge Piscine")
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the pool reader, for the heating demand XML. The grid is refilled from
    ''' FichierBesoinsChauffage even when deserializing fails, so it may show the previous file's
    ''' values.
    ''' </summary>
    Private Sub LectureFichierBesoinsChauffage(ByVal Filename As String)
        Dim i As Integer

        Try
            Using fs As New System.IO.StreamReader(Filename)
                Dim xs As New XmlSerializer(FichierBesoinsChauffage.GetType)
                FichierBesoinsChauffage = CType(xs.Deserialize(fs), FichierBesoinsChauffage)
            End Using
        Catch ex As Exception
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier Besoins Chauffage")
        End Try

        ' Column 1 takes BCH_m and column 2 takes TIntCons_m for each month 1 to 12.
        For i = 1 To 12
            DataGridBesoinsChauffage.Rows(i - 1).Cells(0).Value = i
            DataGridBesoinsChauffage.Rows(i - 1).Cells(1).Value = FichierBesoinsChauffage.BCH_m(i)
            DataGridBesoinsChauffage.Rows(i - 1).Cells(2).Value = FichierBesoinsChauffage.TIntCons_m(i)
        Next i

    End Sub

    ''' <summary>
    ''' Reads the hourly heating load file like the pool one, but chooses its target arrays by
    ''' system variant. Flow values are scaled by 1000 on the way in.
    ''' </summary>
    Private Sub LectureFichierChargeChauffage(ByVal Filename As String)
        Dim i As Integer
        Dim ChargeChauffage As String(,) = New String(8760, 4) {}
        Dim TabEntete(4) As String
        Dim Erreur As String = "OK"

        'lecture du fichier de charge chauffage
        Call LectureFichierTexte(Filename, ChargeChauffage, TabEntete, 0, 0, Erreur, 0)
        If Erreur = "OK" Then

            For i = 1 To 8760 Step 1
                ' Variants 1000 and 3000 feed the BoucleMTA arrays and every other variant feeds
                ' the BoucleChauffage arrays; the label text set in
                ' ButtonChangeChauffage_Charge_Click follows the same split.
                If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
                    ' A flow cell of "0.5" becomes 500 after the scaling.
                    BoucleMTA_Debit(i) = CDbl(ChargeChauffage(i - 1, 1)) * 1000
                    BoucleMTA_TRet(i) = CSng(ChargeChauffage(i - 1, 2))
                    BoucleMTA_TDep(i) = CSng(ChargeChauffage(i - 1, 3))
                Else
                    BoucleChauffage_Debit(i) = CDbl(ChargeChauffage(i - 1, 1)) * 1000
                    BoucleChauffage_TRet(i) = CSng(ChargeChauffage(i - 1, 2))
                    BoucleChauffage_TDep(i) = CSng(ChargeChauffage(i - 1, 3))
                End If
            Next i
        Else
            MessageBox.Show("Fichier " & Filename & " inexistant ou erroné", "Fichier Charge Chauffage")
        End If

    End Sub

    Private Sub ButtonChangeClimat_Click(sender As Object, e As EventArgs) Handles ButtonChangeClimat.Click

        ' The folder comes from the process's working directory when the button is clicked.
        ' ComboBoxMeteo_SelectedIndexChanged and ButtonTelechargement_Click reuse this
        ' InitialDirectory.
        OpenFileDialogClimat.InitialDirectory = System.IO.Directory.GetCurrentDirectory & "\Climats"
        If OpenFileDialogClimat.ShowDialog() = DialogResult.OK Then
            Projet.FichierMeteo = System.IO.Path.GetFileName(OpenFileDialogClimat.FileName)
            ' Red buttons, ModificationProjet and ProjetASauvegarder mark the project as changed
            ' and unsaved. Only ButtonModification_Click resets the modify button and
            ' ModificationProjet.
            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True
            LabelFichierClimatique.Text = "Fichier Climatique : " & Projet.FichierMeteo

            ' Only the file name is kept in the project, so the file is always read back from the
            ' Climats folder, wherever it was picked.
            FileNameMeteo = System.IO.Directory.GetCurrentDirectory & "\Climats\" & Projet.FichierMeteo
            Call LectureFichierMeteo(FileNameMeteo)
        End If
    End Sub

    Private Sub ButtonChangeBesoinsECS_Click(sender As Object, e As EventArgs) Handles ButtonChangeBesoinsECS.Click

        If OpenFileDialogBesoinsECS.ShowDialog() = DialogResult.OK Then
            Projet.FichierBesoinsECS = System.IO.Path.GetFileName(OpenFileDialogBesoinsECS.FileName)

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True
            LabelFichierBesoinsECS.Text = "Fichier Besoins ECS : " & Projet.FichierBesoinsECS

            ' The path is rebuilt under BesoinsECS from the stored name, as
            ' ButtonModification_Click does later.
            FileNameBesoinsECS = System.IO.Directory.GetCurrentDirectory & "\BesoinsECS\" & Projet.FichierBesoinsECS
            Call LectureFichierBesoinsECS(FileNameBesoinsECS)
        End If
    End Sub

    Private Sub ButtonChangeCapteur1_Click(sender As Object, e As EventArgs) Handles ButtonChangeCapteur1.Click

        If OpenFileDialogCapteur1.ShowDialog() = DialogResult.OK Then
            Projet.FichierCapteur1 = System.IO.Path.GetFileName(OpenFileDialogCapteur1.FileName)

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True

            LabelNomFichierCapteur1.Text = "Fichier Capteur : " & Projet.FichierCapteur1

            FileNameCapteur1 = System.IO.Directory.GetCurrentDirectory & "\Capteurs\" & Projet.FichierCapteur1
            ' Both collector handlers share LectureFichierCapteur; only the index and the target
            ' object differ.
            Call LectureFichierCapteur(FileNameCapteur1, 1, Capteur1)
        End If
    End Sub

    Private Sub ButtonChangeCapteur2_Click(sender As Object, e As EventArgs) Handles ButtonChangeCapteur2.Click

        If OpenFileDialogCapteur2.ShowDialog() = DialogResult.OK Then
            Projet.FichierCapteur2 = System.IO.Path.GetFileName(OpenFileDialogCapteur2.FileName)

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True

            LabelNomFichierCapteur2.Text = "Fichier Capteur : " & Projet.FichierCapteur2

            FileNameCapteur2 = System.IO.Directory.GetCurrentDirectory & "\Capteurs\" & Projet.FichierCapteur2
            Call LectureFichierCapteur(FileNameCapteur2, 2, Capteur2)
        End If
    End Sub

    Private Sub ButtonChangePAC_Click(sender As Object, e As EventArgs) Handles ButtonChangePAC.Click

        If OpenFileDialogPAC.ShowDialog() = DialogResult.OK Then
            Projet.FichierPAC = System.IO.Path.GetFileName(OpenFileDialogPAC.FileName)

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True

            LabelFichierPAC.Text = "Fichier PAC : " & Projet.FichierPAC

            FileNamePAC = System.IO.Directory.GetCurrentDirectory & "\PAC\" & Projet.FichierPAC
            Call LectureFichierPAC(FileNamePAC)
        End If
    End Sub

    ''' <summary>
    ''' Records only the name of the hourly pool load file. It is read in ButtonModification_Click,
    ''' from the BesoinsPiscine folder.
    ''' </summary>
    Private Sub ButtonChangePiscine_Charge_Click(sender As Object, e As EventArgs) Handles ButtonChangePiscine_Charge.Click

        If OpenFileDialogPiscineCharge.ShowDialog() = DialogResult.OK Then
            Projet.FichierChargePiscine = System.IO.Path.GetFileName(OpenFileDialogPiscineCharge.FileName)
            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True
            LabelFichierChargePiscine.Text = "Nom du fichier de charge Piscine : " & Projet.FichierChargePiscine
        End If

    End Sub

    Private Sub ButtonChangePiscine_Besoins_Click(sender As Object, e As EventArgs) Handles ButtonChangePiscine_Besoins.Click

        If OpenFileDialogPiscineBesoins.ShowDialog() = DialogResult.OK Then
            Projet.FichierBesoinsPiscine = System.IO.Path.GetFileName(OpenFileDialogPiscineBesoins.FileName)
            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True
            LabelFichierBesoinsPiscine.Text = "Nom du fichier de besoins Piscine : " & Projet.FichierBesoinsPiscine
            FileNameBesoinsPiscine = System.IO.Directory.GetCurrentDirectory & "\BesoinsPiscine\" & Projet.FichierBesoinsPiscine
            Call LectureFichierBesoinsPiscine(FileNameBesoinsPiscine)
        End If

    End Sub

    ''' <summary>
    ''' Records only the name of the hourly heating load file; ButtonModification_Click reads it
    ''' from the BesoinsChauffage folder.
    ''' </summary>
    Private Sub ButtonChangeChauffage_Charge_Click(sender As Object, e As EventArgs) Handles ButtonChangeChauffage_Charge.Click

        If OpenFileDialogChauffageCharge.ShowDialog() = DialogResult.OK Then
            Projet.FichierChargeChauffage = System.IO.Path.GetFileName(OpenFileDialogChauffageCharge.FileName)

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True

            ' Variants 1000 and 3000 name the file an MTA load, matching where
            ' LectureFichierChargeChauffage stores its data.
            If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Then
                LabelFichierChargeChauffage.Text = "Nom du fichier de charge MTA : " & Projet.FichierChargeChauffage
            Else
                LabelFichierChargeChauffage.Text = "Nom du fichier de charge Chauffage : " & Projet.FichierChargeChauffage
            End If
        End If

    End Sub

    Private Sub ButtonChangeChauffage_Besoins_Click(sender As Object, e As EventArgs) Handles ButtonChangeChauffage_Besoins.Click

        If OpenFileDialogChauffageBesoins.ShowDialog() = DialogResult.OK Then
            Projet.FichierBesoinsChauffage = System.IO.Path.GetFileName(OpenFileDialogChauffageBesoins.FileName)
            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True
            LabelFichierBesoinsChauffage.Text = "Nom du fichier de besoins Chauffage : " & Projet.FichierBesoinsChauffage
            FileNameBesoinsChauffage = System.IO.Directory.GetCurrentDirectory & "\BesoinsChauffage\" & Projet.FichierBesoinsChauffage
            Call LectureFichierBesoinsChauffage(FileNameBesoinsChauffage)
            ' These boxes are refreshed from FichierBesoinsChauffage even when the read above
            ' failed, so they may show earlier values. Their handler is held off meanwhile, so the
            ' boxes not yet refreshed do not write their old values back into the file just read.
            DemarrageProjet = True
            TextBoxChauffage_TextBase.Text = Me.FichierBesoinsChauffage.TextBase
            TextBoxChauffage_DTNom.Text = Me.FichierBesoinsChauffage.DTNom
            TextBoxChauffage_DTemetteur.Text = Me.FichierBesoinsChauffage.DTEmetteur
            TextBoxChauffage_SurfaceChauffee.Text = Me.FichierBesoinsChauffage.Chauffage_SurfaceChauffee
            ' Type_Emetteur 0 checks the first radio button; any other value checks the second.
            If FichierBesoinsChauffage.Type_Emetteur = 0 Then RadioButtonChauffage_TypeEmetteur0.Checked = True Else RadioButtonChauffage_TypeEmetteur1.Checked = True
            DemarrageProjet = False
        End If

    End Sub

    Private Sub ListBoxSysteme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxSysteme.SelectedIndexChanged
        ' The list item's text is parsed as the variant number, e.g. item "110" gives 110. Only
        ' the buttons turn red; the flags are left as they are.
        Projet.Installation.VarianteSysteme = CInt(ListBoxSysteme.SelectedItem.ToString)
        ButtonModification.BackColor = Color.Red
        ButtonSauvegarde.BackColor = Color.Red
    End Sub

    Private Sub ListBoxBouclage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxBouclage.SelectedIndexChanged
        Projet.Installation.VarianteBouclage = CInt(ListBoxBouclage.SelectedItem.ToString)
        ButtonModification.BackColor = Color.Red
        ButtonSauvegarde.BackColor = Color.Red
    End Sub

    ''' <summary>
    ''' Rereads every input from the stored file names, then displays the project and runs the
    ''' calculation. The order matters: paths first, then files, then the display, then Calcul.
    ''' </summary>
    Private Sub ButtonModification_Click(sender As Object, e As EventArgs) Handles ButtonModification.Click

        ' Only the modify button is reset; the save button stays red until the project is saved.
        ButtonModification.BackColor = SystemColors.ControlLight
        ModificationProjet = False

        ' Every path is rebuilt from the stored names, so a name changed by any handler takes
        ' effect here.
        FileNameMeteo = System.IO.Directory.GetCurrentDirectory & "\Climats\" & Projet.FichierMeteo
        FileNameCapteur1 = System.IO.Directory.GetCurrentDirectory & "\Capteurs\" & Projet.FichierCapteur1
        FileNameCapteur2 = System.IO.Directory.GetCurrentDirectory & "\Capteurs\" & Projet.FichierCapteur2
        FileNamePAC = System.IO.Directory.GetCurrentDirectory & "\PAC\" & Projet.FichierPAC
        FileNameBesoinsECS = System.IO.Directory.GetCurrentDirectory & "\BesoinsECS\" & Projet.FichierBesoinsECS
        FileNameBesoinsPiscine = System.IO.Directory.GetCurrentDirectory & "\BesoinsPiscine\" & Projet.FichierBesoinsPiscine
        ' Hourly load files sit in the same folders as the matching monthly demand files.
        FileNameChargePiscine = System.IO.Directory.GetCurrentDirectory & "\BesoinsPiscine\" & Projet.FichierChargePiscine
        FileNameBesoinsChauffage = System.IO.Directory.GetCurrentDirectory & "\BesoinsChauffage\" & Projet.FichierBesoinsChauffage
        FileNameChargeChauffage = System.IO.Directory.GetCurrentDirectory & "\BesoinsChauffage\" & Projet.FichierChargeChauffage

        Call LectureFichierMeteo(FileNameMeteo)
        Call LectureFichierCapteur(FileNameCapteur1, 1, Capteur1)
        Call LectureFichierCapteur(FileNameCapteur2, 2, Capteur2)
        Call LectureFichierPAC(FileNamePAC)
        Call Initialisation_TableauxBesoins()
        ' ECS demands are read for every variant except 100.
        If Projet.Installation.VarianteSysteme <> 100 Then Call LectureFichierBesoinsECS(FileNameBesoinsECS)
        ' Pool inputs apply to variants 100, 110 and 130. Piscine_OptionCalcul 0 selects the
        ' hourly load file; any other value selects the monthly demand file.
        If Projet.Installation.VarianteSysteme = 100 Or Projet.Installation.VarianteSysteme = 110 Or Projet.Installation.VarianteSysteme = 130 Then
            If Projet.Installation.Piscine_OptionCalcul = 0 Then
                Call LectureFichierChargePiscine(FileNameChargePiscine)
            Else
                Call LectureFichierBesoinsPiscine(FileNameBesoinsPiscine)
            End If
        End If

        ' Variant 100 forces VarianteBouclage to 0 and selects the first list entry whose text
        ' begins with "0".
        If Projet.Installation.VarianteSysteme = 100 Then
            Projet.Installation.VarianteBouclage = 0
            ListBoxBouclage.SelectedIndex = ListBoxBouclage.FindString(Projet.Installation.VarianteBouclage)
        End If

        ' Heating inputs apply to variants 1000, 3000 and 4000. Chauffage_OptionCalcul 0 selects
        ' the hourly load file; any other value selects the monthly demand file.
        If Projet.Installation.VarianteSysteme = 1000 Or Projet.Installation.VarianteSysteme = 3000 Or Projet.Installation.VarianteSysteme = 4000 Then
            If Projet.Installation.Chauffage_OptionCalcul = 0 Then
                Call LectureFichierChargeChauffage(FileNameChargeChauffage)
            Else
                Call LectureFichierBesoinsChauffage(FileNameBesoinsChauffage)
            End If
        End If

        ' The project is displayed before Calcul so the simulation runs on the freshly read files.
        ' The field handlers are held off meanwhile, as when a project is opened, so the combos
        ' being filled do not write their previous values back into the project.
        DemarrageProjet = True
        Call Affiche_Projet()
        DemarrageProjet = False
        Call Calcul()

    End Sub

    ''' <summary>
    ''' Saving is delegated to the menu handler with the same sender and arguments.
    ''' </summary>
    Private Sub ButtonSauvegarde_Click(sender As Object, e As EventArgs) Handles ButtonSauvegarde.Click
        'sauvegarde du projet dans un fichier
        Call EnregistrerMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so it runs for each of them on a switch. The result
    ''' depends only on whether the simplified option is checked: 0 shows the web view, 1 shows the
    ''' data grid.
    ''' </summary>
    Private Sub RadioButtonAffichageSimplifie_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAffichageSimplifie.CheckedChanged, RadioButtonAffichageDetaille.CheckedChanged

        If RadioButtonAffichageSimplifie.Checked Then
            WebBrowserAffichage.Visible = True
            DataGridAffichage.Visible = False
            TypeAffichage = 0
        Else
            WebBrowserAffichage.Visible = False
            DataGridAffichage.Visible = True
            TypeAffichage = 1
        End If

    End Sub

    ''' <summary>
    ''' Looks up the postal code's coordinates, ranks the five nearest climate stations by
    ''' great-circle distance into StationProche, and lists them in ComboBoxMeteo in that order.
    ''' </summary>
    Private Sub ButtonRechercheStation_Click(sender As Object, e As EventArgs) Handles ButtonRechercheStation.Click
        Dim Distance, Distance_min As Single
        Dim l_Lat1, l_Lat2 As Single
        Dim l_lomega1, l_lomega2, l_cosomega As Single
        Dim ResultChaine As String
        Dim I, J, Ki As Integer

        'recherche des coordonnées du code postal renseigné
        For I = 0 To Communes.Count - 1
            ' Val compares the codes as numbers, so "01000" and "1000" both give 1000. If several
            ' communes match, the last one wins; if none matches, the previous coordinates are
            ' kept.
            If Val(TextBoxCodePostal.Text) = Val(Communes(I).CP) Then
                Projet.InfoGen.CodePostal = Communes(I).CP
                Projet.InfoGen.Latitude = CStr(Communes(I).Lat)
                Projet.InfoGen.Longitude = CStr(Communes(I).Lon)
            End If
        Next I

        For I = 0 To 4
            ' Each slot starts with station index -1 and a 25000 km distance, more than any
            ' distance on Earth, so the first stations always enter the table.
            StationProche(I, 0) = -1
            StationProche(I, 1) = 25000
        Next I
        ComboBoxMeteo.Items.Clear()
        Distance_min = 25000
        ' Sine and cosine of the site latitude are computed once, outside the station loop. The
        ' stored coordinate strings are converted implicitly.
        l_Lat1 = Sin(Projet.InfoGen.Latitude / 180 * PI)
        l_lomega1 = Cos(Projet.InfoGen.Latitude / 180 * PI)
        For I = 0 To StationsClimatiques.Count - 1
            l_Lat2 = Sin(StationsClimatiques(I).Lat / 180 * PI)
            l_lomega2 = Cos(StationsClimatiques(I).Lat / 180 * PI)
            l_cosomega = Cos((StationsClimatiques(I).Lon - Projet.InfoGen.Longitude) / 180 * PI)

            ' Spherical law of cosines with a 6371 km radius. Two equator points 1 degree apart
            ' give acos(cos 1°) = 0.01745 rad, about 111 km.
            Distance = Acos(l_Lat1 * l_Lat2 + l_lomega1 * l_lomega2 * l_cosomega) * 6371
            ' Only a station closer than the current fifth entry is considered. The J loop inserts
            ' it at its rank among rows 0 to 4, shifting later rows down by one.
            If Distance < StationProche(4, 1) Then
                Distance_min = Distance                                'distance mininale
                For J = 0 To 4                                                                       'test position de la station dans le tableau (5 rangs)
                    If Distance < StationProche(J, 1) Then
                        For Ki = 4 To J + 1 Step -1
                            StationProche(Ki, 0) = StationProche(Ki - 1, 0)
                            StationProche(Ki, 1) = StationProche(Ki - 1, 1)
                        Next Ki
                        StationProche(J, 0) = I
                        StationProche(J, 1) = Distance
                        ' After an insertion, Distance is set above any remaining slot, so the
                        ' later J passes skip and the station is stored only once. With slots 10,
                        ' 20, 30, 40, 50 and a new 25, it lands in slot 2, 30 and 40 move down,
                        ' and 50 is dropped.
                        Distance = 25000
                    End If
                Next J
            End If
        Next I

        For I = 0 To 4
            ResultChaine = StationsClimatiques(StationProche(I, 0)).Nom & "  (Distance= " & Convert.ToString(Int((StationProche(I, 1)))) & " km)"
            ComboBoxMeteo.Items.Add(ResultChaine)
        Next I
        ' Selecting row 0 raises ComboBoxMeteo_SelectedIndexChanged, which checks at once whether
        ' that station's file is present.
        ComboBoxMeteo.SelectedIndex = 0

    End Sub

    Private Sub ComboBoxMeteo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeteo.SelectedIndexChanged
        Dim LocFileName As String
        Dim NomFichier As String
        Dim IndexChaine As Integer

        ' Keeps the text after the last "/" of the station's Lien, e.g. "a/b/STATION.zip" gives
        ' "STATION.zip". With no "/", InStrRev returns 0 and the whole text is kept.
        NomFichier = StationsClimatiques(StationProche(ComboBoxMeteo.SelectedIndex, 0)).Lien
        IndexChaine = InStrRev(NomFichier, "/", -1)
        LocFileName = OpenFileDialogClimat.InitialDirectory & "\" & Strings.Right(NomFichier, Len(NomFichier) - IndexChaine)
        ' The downloaded archive is named .zip and the weather file kept from it is .epw, so
        ' presence is tested on the .epw name.
        LocFileName = Replace(LocFileName, "zip", "epw")

        'ouverture du fichier météo à partir de sa localisation dans l'exécutable (DossierClimats)
        If My.Computer.FileSystem.FileExists(LocFileName) Then
            GroupBoxStationPresente.Visible = True
            ButtonTelechargement.Visible = False
        Else
            GroupBoxStationPresente.Visible = False
            ButtonTelechargement.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Downloads the selected station's archive into the climate folder and extracts it there. It
    ''' then deletes the archive and the extracted sidecar files, keeping the .epw, and makes that
    ''' file the project's weather file. Any exception shows a message and hides both the download
    ''' button and the present-station group.
    ''' </summary>
    Private Sub ButtonTelechargement_Click(sender As Object, e As EventArgs) Handles ButtonTelechargement.Click

        Dim NomFichier, FileName As String
        Dim NomStation As String
        Dim IndexChaine As Integer
        Dim NomFichierMeteo As String

        NomFichier = StationsClimatiques(StationProche(ComboBoxMeteo.SelectedIndex, 0)).Lien              'Nom du fichier à télécharger
        NomStation = StationsClimatiques(StationProche(ComboBoxMeteo.SelectedIndex, 0)).Nom              'Nom de la station
        IndexChaine = InStrRev(NomFichier, "/", -1)
        NomFichierMeteo = Strings.Right(NomFichier, Len(NomFichier) - IndexChaine)
        FileName = OpenFileDialogClimat.InitialDirectory & "\" & Strings.Right(NomFichier, Len(NomFichier) - IndexChaine)        'Localisation succinte

        Try
            ' Create a new WebClient instance
            Using myWebClient = New WebClient()
                myWebClient.DownloadFile(NomFichier, FileName)
            End Using

            ' Extraction writes into the same folder as the archive. ZipFile.ExtractToDirectory
            ' throws if an entry's file already exists there, which lands in the Catch.
            System.IO.Compression.ZipFile.ExtractToDirectory(FileName, OpenFileDialogClimat.InitialDirectory)
            System.IO.File.Delete(FileName)
            ' Each Replace rewrites the previous name, so the chain walks through the clm, ddy,
            ' pvsyst, rain, stat and wea siblings. File.Delete does not throw when a file is
            ' absent.
            FileName = Replace(FileName, "zip", "clm")
            System.IO.File.Delete(FileName)
            FileName = Replace(FileName, "clm", "ddy")
            System.IO.File.Delete(FileName)
            FileName = Replace(FileName, "ddy", "pvsyst")
            System.IO.File.Delete(FileName)
            FileName = Replace(FileName, "pvsyst", "rain")
            System.IO.File.Delete(FileName)
            FileName = Replace(FileName, "rain", "stat")
            System.IO.File.Delete(FileName)
            FileName = Replace(FileName, "stat", "wea")
            System.IO.File.Delete(FileName)

            MessageBox.Show("Fichier " & NomStation & " téléchargé dans le dossier 'Climats' à partir du site 'Climate.OneBuilding.org'", "Fichier Climatique")

            ButtonTelechargement.Visible = False
            GroupBoxStationPresente.Visible = True

            ' From here on this is the same path as ButtonChangeClimat_Click: the stored name, the
            ' flags, the label and a reread from the Climats folder.
            Projet.FichierMeteo = Replace(NomFichierMeteo, "zip", "epw")

            ButtonModification.BackColor = Color.Red
            ButtonSauvegarde.BackColor = Color.Red
            ModificationProjet = True
            ProjetASauvegarder = True

            LabelFichierClimatique.Text = "Fichier Climatique : " & Projet.FichierMeteo
            FileNameMeteo = System.IO.Directory.GetCurrentDirectory & "\Climats\" & Projet.FichierMeteo
            Call LectureFichierMeteo(FileNameMeteo)

        Catch ex As Exception

            MessageBox.Show("Erreur au cours du téléchargement", "Fichier Climatique")

            ButtonTelechargement.Visible = False
            GroupBoxStationPresente.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Runs the computation in a fixed sequence: constants, climate, demands, installation, the
    ''' SoloPAC step, the display, then warning messages. ButtonModification_Click calls it only
    ''' after every input has been reread and displayed.
    ''' </summary>
    Private Sub Calcul()

        Call InitialisationConstantes()
        Call CalculClimat()
        Call CalculBesoins()
        Call CalculInstallation()
        Call Calcul_SoloPAC()
        Call Affichage()

        Call EcritureMessageWarning()
    End Sub

    Private Sub InitialisationConstantes()

        ' Sigma holds the Stefan–Boltzmann constant value, 5.67e-8 W/(m²·K⁴).
        CpWat = 1.16
        CpGly = 1.05
        Sigma = 0.0000000567
        Albedo = 0.2

        ' Day numbers in a 365-day year, the 15th of each month except February's 14th; March's 74
        ' is 31 + 28 + 15.
        Tab_JourRef(1) = 15
        Tab_JourRef(2) = 45
        Tab_JourRef(3) = 74
        Tab_JourRef(4) = 105
        Tab_JourRef(5) = 135
        Tab_JourRef(6) = 166
        Tab_JourRef(7) = 196
        Tab_JourRef(8) = 227
        Tab_JourRef(9) = 258
        Tab_JourRef(10) = 288
        Tab_JourRef(11) = 319
        Tab_JourRef(12) = 349

        ' Month lengths for a non-leap year, totalling 365 days.
        Tab_LongMois(1) = 31
        Tab_LongMois(2) = 28
        Tab_LongMois(3) = 31
        Tab_LongMois(4) = 30
        Tab_LongMois(5) = 31
        Tab_LongMois(6) = 30
        Tab_LongMois(7) = 31
        Tab_LongMois(8) = 31
        Tab_LongMois(9) = 30
        Tab_LongMois(10) = 31
        Tab_LongMois(11) = 30
        Tab_LongMois(12) = 31

        ' Cumulative hours at each month's end, each being the previous value plus 24 ×
        ' Tab_LongMois. January gives 31 × 24 = 744 and February 744 + 672 = 1416. Month m
        ' therefore spans hours Tab_FinMois(m-1)+1 to Tab_FinMois(m), and the last entry equals
        ' the 8760 hours of the loop arrays.
        Tab_FinMois(0) = 0
        Tab_FinMois(1) = 744
        Tab_FinMois(2) = 1416
        Tab_FinMois(3) = 2160
        Tab_FinMois(4) = 2880
        Tab_FinMois(5) = 3624
        Tab_FinMois(6) = 4344
        Tab_FinMois(7) = 5088
        Tab_FinMois(8) = 5832
        Tab_FinMois(9) = 6552
        Tab_FinMois(10) = 7296
        Tab_FinMois(11) = 8016
        Tab_FinMois(12) = 8760

        ' Loop reference values are copied from the project on every run, so each Calcul uses the
        ' current project settings.
        TDepBoucle_Reference = Projet.Installation.TDepBoucle_Reference
        DTBoucle_Reference = Projet.Installation.DTBoucle_Reference
        TEnvBoucle = Projet.Installation.TEnvBoucle

    End Sub

End Class
