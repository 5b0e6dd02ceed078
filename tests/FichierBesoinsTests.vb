''' <summary>
''' Fenêtre Fichier besoins ouverte par le menu de la fenêtre principale : saisie dans ses onglets,
''' enregistrement d'un fichier, relecture par le lecteur de la fenêtre principale.
''' </summary>
Public Class FichierBesoinsTests

    ' Ouvre la fenêtre des besoins par le menu Fichier > Fichier besoins, comme le programme
    Private Function OuvrirFenetreBesoins() As FichierBesoins
        DemarrerFenetre()
        My.Forms.SoloPACNoyau.FichierBesoinsMenuItem.PerformClick()
        ' The Visible check confirms that the menu showed the same default instance that My.Forms
        ' returns, which the tests then fill in.
        Dim Fenetre = My.Forms.FichierBesoins
        Assert.True(Fenetre.Visible)
        Assert.Equal(3, Fenetre.TabControlBesoins.TabPages.Count)
        Return Fenetre
    End Function

    ' Ferme la fenêtre des besoins par son bouton Fermer, puis la fenêtre principale
    Private Sub FermerFenetres()
        ' OpenForms is checked first so that My.Forms.FichierBesoins is not touched once the
        ' window is closed, because that property would create a new instance.
        If Application.OpenForms.OfType(Of FichierBesoins).Any() Then
            My.Forms.FichierBesoins.ButtonFermer.PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of FichierBesoins))
        End If
        FermerFenetre()
    End Sub

    ' Valide le dialogue d'enregistrement sur Dossier\Essai.xml ; rend le chemin du fichier écrit
    Private Function Enregistrer(Dialogue As SaveFileDialog, Bouton As Button, Dossier As String) As String
        ' Each tab saves into its own subfolder of the test output directory. Any earlier file is
        ' deleted so that the Exists check below proves this click wrote it.
        Dim Chemin = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Dossier, "Essai.xml")
        IO.File.Delete(Chemin)
        ' FenetresModalesFermees confirms the first modal with the dialog's own button, and the
        ' dialog keeps the name set here, so the file lands on this path.
        Dialogue.FileName = Chemin
        Assert.Equal(0, FenetresModalesFermees(Sub() Bouton.PerformClick(), DialogResult.OK))
        Assert.True(IO.File.Exists(Chemin))
        Return Chemin
    End Function

    <Fact>
    Sub BesoinsECS_SaisieCalculeLesVolumesEnregistresEtRelus()
        Dim Fenetre = OuvrirFenetreBesoins()
        Dim Chemin As String = Nothing
        Try
            ' T1 and NbChEco are set to 10 and July's coefficient to 0.5, which feed the two terms
            ' worked out below. Volumes are shown truncated, so 1659.6 reads 1659.
            Fenetre.TextBox_T1.Text = "10"
            Fenetre.TextBox_NbChEco.Text = "10"
            Fenetre.TextBox_CoefSaiso07.Text = "0.5"
            ' Juillet : 1,4 x 10 x 54 x 0,75 + 30 x 10 x 54 / 30 x 0,5 = 567 + 270
            Assert.Equal("837", Fenetre.TextBox_VECS07.Text)
            ' La dernière case saisie recalcule aussi : 80 x 2 x 54 / 30 = 288 de plus
            Fenetre.TextBox_NbCh5.Text = "2"
            ' Janvier : 756 x 1,1 + (540 + 288) x 1 = 1659,6 ; Juillet : 567 + 828 x 0,5 = 981
            Assert.Equal("1659", Fenetre.TextBox_VECS01.Text)
            Assert.Equal("981", Fenetre.TextBox_VECS07.Text)

            Chemin = Enregistrer(Fenetre.SaveFileDialog_BesoinsECS, Fenetre.Button_SaveFileBesoinsECS, "BesoinsECS")
            Dim Principale = My.Forms.SoloPACNoyau
            ' Appeler calls the main window's private reader by reflection on the file just
            ' written, without going through any open dialog.
            Appeler(Principale, "LectureFichierBesoinsECS", Chemin)
            ' Grid rows run by month from row 0, so row 0 is January and row 6 is July. The value
            ' read back is the truncated 1659, not 1659.6.
            Assert.Equal(1659.0F, CSng(Principale.DataGridBesoinsECS.Rows(0).Cells(1).Value))
            Assert.Equal(981.0F, CSng(Principale.DataGridBesoinsECS.Rows(6).Cells(1).Value))
            ' The test never typed row 10, column 2, so the 40 shows that untouched November
            ' values also pass through the file.
            Assert.Equal(40.0F, CSng(Principale.DataGridBesoinsECS.Rows(10).Cells(2).Value))
            For Mois As Integer = 1 To 12
                ' Each month's box is found by name among the siblings of TextBox_VECS01. VECS_m
                ' is indexed 1 to 12, so the object read back matches the displayed volumes month
                ' by month.
                Assert.Equal(CSng(Fenetre.TextBox_VECS01.Parent.Controls("TextBox_VECS" & Mois.ToString("00")).Text), Principale.FichierBesoinsECS.VECS_m(Mois))
            Next
        Finally
            FermerFenetres()
            ' Chemin stays Nothing if the test fails before saving, in which case no file is
            ' deleted.
            If Chemin IsNot Nothing Then IO.File.Delete(Chemin)
        End Try
    End Sub

    <Fact>
    Sub BesoinsChauffage_SaisieEnregistreeEtRelue()
        Dim Fenetre = OuvrirFenetreBesoins()
        Dim Chemin As String = Nothing
        Try
            Fenetre.TabControlBesoins.SelectedTab = Fenetre.TabBesoinsChauffage
            For Mois As Integer = 1 To 12
                ' Monthly boxes are looked up by the two-digit month in their name. BCH gets 100
                ' times the month, so January is 100, November 1100 and December 1200.
                Fenetre.GroupBoxBesoinsChauffage.Controls("TextBox_BCH" & Mois.ToString("00")).Text = CStr(100 * Mois)
                ' Only January gets 19.5, so rows 0 and 10 tell a typed value apart from the
                ' common 21.
                Fenetre.GroupBoxBesoinsChauffage.Controls("TextBox_TConsInt" & Mois.ToString("00")).Text = If(Mois = 1, "19.5", "21")
            Next
            Fenetre.RadioButtonChauffage_TypeEmetteur1.Checked = True
            Fenetre.TextBoxChauffage_TextBase.Text = "-7"
            Fenetre.TextBoxChauffage_DTNom.Text = "40"
            Fenetre.TextBoxChauffage_DTemetteur.Text = "8"
            Fenetre.TextBoxChauffage_SurfaceChauffee.Text = "250"

            Chemin = Enregistrer(Fenetre.SaveFileDialog_BesoinsChauffage, Fenetre.Button_SaveFileBesoinsChauffage, "BesoinsChauffage")
            Dim Principale = My.Forms.SoloPACNoyau
            Appeler(Principale, "LectureFichierBesoinsChauffage", Chemin)
            Assert.Equal(100.0F, CSng(Principale.DataGridBesoinsChauffage.Rows(0).Cells(1).Value))
            Assert.Equal(1100.0F, CSng(Principale.DataGridBesoinsChauffage.Rows(10).Cells(1).Value))
            Assert.Equal(19.5F, CSng(Principale.DataGridBesoinsChauffage.Rows(0).Cells(2).Value))
            Assert.Equal(21.0F, CSng(Principale.DataGridBesoinsChauffage.Rows(10).Cells(2).Value))
            ' Décembre, sur la ligne de nouvel enregistrement de la grille, se lit dans l'objet relu
            Dim Lu = Principale.FichierBesoinsChauffage
            Assert.Equal(1200.0F, Lu.BCH_m(12))
            ' Index 0 holds the yearly sum: 100 × (1 + 2 + … + 12) = 100 × 78 = 7800.
            Assert.Equal(7800.0F, Lu.BCH_m(0))
            Assert.Equal(1, Lu.Type_Emetteur)
            Assert.Equal(-7.0F, Lu.TextBase)
            Assert.Equal(40.0F, Lu.DTNom)
            Assert.Equal(8.0F, Lu.DTEmetteur)
            Assert.Equal(250.0F, Lu.Chauffage_SurfaceChauffee)
        Finally
            FermerFenetres()
            If Chemin IsNot Nothing Then IO.File.Delete(Chemin)
        End Try
    End Sub

    <Fact>
    Sub BesoinsPiscine_SaisieEnregistreeEtRelue()
        Dim Fenetre = OuvrirFenetreBesoins()
        Dim Chemin As String = Nothing
        Try
            Fenetre.TabControlBesoins.SelectedTab = Fenetre.TabBesoinsPiscine
            ' Answering no for months 1 and 12 marks them closed. The grid shows 0 for January,
            ' Piscine_Ouverte(12) is 0, and July, left unchanged, shows 1.
            Fenetre.RB1_Non.Checked = True
            Fenetre.RB12_Non.Checked = True
            ' July gets a pool temperature, an indoor temperature, a renewal rate and hours 8 to
            ' 20. The two hours come back joined as the text De 8 à 20 h in column 5.
            Fenetre.TextBox_TPiscine7.Text = "28.5"
            Fenetre.TextBox_TInt7.Text = "29"
            Fenetre.TextBox_Renouv7.Text = "2.5"
            Fenetre.TextBox_Decouv7.Text = "8"
            Fenetre.TextBox_Couv7.Text = "20"

            Chemin = Enregistrer(Fenetre.SaveFileDialog_BesoinsPiscine, Fenetre.Button_SaveFileBesoinsPiscine, "BesoinsPiscine")
            Dim Principale = My.Forms.SoloPACNoyau
            Appeler(Principale, "LectureFichierBesoinsPiscine", Chemin)
            Dim Grille = Principale.DataGridBesoinsPiscine
            Assert.Equal({0.0F, 1.0F}, {CSng(Grille.Rows(0).Cells(1).Value), CSng(Grille.Rows(6).Cells(1).Value)})
            Assert.Equal(0.0F, Principale.FichierBesoinsPiscine.Piscine_Ouverte(12))
            Assert.Equal(28.5F, CSng(Grille.Rows(6).Cells(2).Value))
            Assert.Equal(29.0F, CSng(Grille.Rows(6).Cells(3).Value))
            Assert.Equal(2.5F, CSng(Grille.Rows(6).Cells(4).Value))
            Assert.Equal("De 8 à 20 h", CStr(Grille.Rows(6).Cells(5).Value))
            ' Les mois non saisis gardent les valeurs affichées à l'ouverture
            Assert.Equal(26.0F, CSng(Grille.Rows(0).Cells(2).Value))
            Assert.Equal(27.0F, CSng(Grille.Rows(0).Cells(3).Value))
            Assert.Equal("De 9 à 18 h", CStr(Grille.Rows(0).Cells(5).Value))
        Finally
            FermerFenetres()
            If Chemin IsNot Nothing Then IO.File.Delete(Chemin)
        End Try
    End Sub

    <Fact>
    Sub CaseQuiNeSeLitPas_EstRemiseAuDefautSansFausserLeCalcul()
        Dim Fenetre = OuvrirFenetreBesoins()
        Try
            Fenetre.TextBox_T1.Text = "10"
            ' T1 alone gives January 1.4 × 10 × 54 = 756, times 1.1 = 831.6, which is shown
            ' truncated as 831.
            Assert.Equal("831", Fenetre.TextBox_VECS01.Text)
            ' Entier : la case est vidée et compte pour 0
            Fenetre.TextBox_T1.Text = "1O"
            Assert.Equal("", Fenetre.TextBox_T1.Text)
            Assert.Equal("0", Fenetre.TextBox_VECS01.Text)
            ' Coefficient saisonnier : la case revient à 1
            Fenetre.TextBox_NbChEco.Text = "10"
            Fenetre.TextBox_CoefSaiso02.Text = "0.5"
            ' With T1 empty, February is only 30 × 10 × 54 / 30 = 540, halved by the coefficient
            ' to 270.
            Assert.Equal("270", Fenetre.TextBox_VECS02.Text)
            Fenetre.TextBox_CoefSaiso02.Text = "x"
            Assert.Equal("1", Fenetre.TextBox_CoefSaiso02.Text)
            ' An unreadable coefficient goes back to 1, so February becomes the full 540.
            Assert.Equal("540", Fenetre.TextBox_VECS02.Text)
            ' Chauffage : la case revient à 0 ; piscine : un « - » en cours de frappe reste
            Fenetre.TextBox_BCH03.Text = "abc"
            Assert.Equal("0", Fenetre.TextBox_BCH03.Text)
            Fenetre.TextBox_TPiscine3.Text = "-"
            ' A lone minus sign is kept so that a negative temperature can still be typed.
            Assert.Equal("-", Fenetre.TextBox_TPiscine3.Text)
        Finally
            FermerFenetres()
        End Try
    End Sub

End Class
