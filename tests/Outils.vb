''' <summary>
''' Démarrage de la fenêtre principale comme le fait le programme, et accès à ses membres privés.
''' </summary>
Module Outils

    Private Const Membres As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ' Fenêtre principale, instance par défaut
    ReadOnly Property Fenetre As SoloPACNoyau
        Get
            Return My.Forms.SoloPACNoyau
        End Get
    End Property

    ' Clic sur Calcul comme l'utilisateur ; le calcul ne doit afficher aucun message
    Sub Calculer()
        Assert.Equal(0, FenetresModalesFermees(Sub() Fenetre.ButtonModification.PerformClick()))
    End Sub

    Function Champ(Objet As Object, Nom As String) As Object
        Return Objet.GetType().GetField(Nom, Membres).GetValue(Objet)
    End Function

    ' Tableau mensuel (indices 1 à 12, 13 pour l'année) ou texte privé de la fenêtre principale
    Function Mensuel(Nom As String) As Single()
        Return CType(Champ(My.Forms.SoloPACNoyau, Nom), Single())
    End Function

    Function Texte(Nom As String) As String
        Return CStr(Champ(My.Forms.SoloPACNoyau, Nom))
    End Function

    ' Grille détaillée des résultats : 12 mois et l'année, toutes les cellules numériques
    Sub VerifierGrilleResultats(Grille As DataGridView)
        For Ligne = 0 To 12
            Assert.Equal(If(Ligne = 12, "TOTAL", CStr(Ligne + 1)), CStr(Grille.Rows(Ligne).Cells(0).Value))
            For Colonne = 1 To 40
                Dim Valeur As Double
                Assert.True(Double.TryParse(CStr(Grille.Rows(Ligne).Cells(Colonne).Value), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, Valeur) AndAlso Not Double.IsNaN(Valeur),
                            "Cellule " & Ligne & ", " & Colonne & " : " & CStr(Grille.Rows(Ligne).Cells(Colonne).Value))
            Next
        Next
    End Sub

    Function Appeler(Objet As Object, Nom As String, ParamArray Arguments() As Object) As Object
        Return Objet.GetType().GetMethod(Nom, Membres).Invoke(Objet, Arguments)
    End Function

    ''' <summary>
    ''' Exécute Action ; la première fenêtre modale qu'elle ouvre reçoit Reponse (un dialogue de
    ''' fichier garde alors le nom qu'il portait), les suivantes (messages) sont annulées. Rend le
    ''' nombre de fenêtres annulées.
    ''' </summary>
    Function FenetresModalesFermees(Action As Action, Optional Reponse As DialogResult = DialogResult.Cancel) As Integer
        Dim Nombre As Integer = 0
        Dim Vues As New HashSet(Of Form)
        Using Minuterie As New Timer With {.Interval = 300}
            AddHandler Minuterie.Tick, Sub()
                                           ' Mono garde la fenêtre d'un dialogue de fichier d'un appel à l'autre
                                           For Each Fenetre As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If Fenetre.Modal AndAlso Fenetre.Visible AndAlso Vues.Add(Fenetre) Then
                                                   If Vues.Count = 1 AndAlso Reponse = DialogResult.OK Then
                                                       ' Validation par le bouton du dialogue, qui reprend le nom de fichier affiché
                                                       BoutonValider(Fenetre).PerformClick()
                                                   Else
                                                       Fenetre.Close()
                                                       Nombre += 1
                                                   End If
                                               End If
                                           Next
                                       End Sub
            Minuterie.Start()
            Action()
        End Using
        Return Nombre
    End Function

    ' Bouton Ouvrir ou Enregistrer d'un dialogue de fichier de Mono
    Private Function BoutonValider(Parent As Control) As Button
        For Each Controle As Control In Parent.Controls
            If TypeOf Controle Is Button AndAlso {"Open", "Save", "OK"}.Contains(Controle.Text.Replace("&", "")) Then Return CType(Controle, Button)
            Dim Trouve As Button = BoutonValider(Controle)
            If Trouve IsNot Nothing Then Return Trouve
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Affiche l'instance par défaut de SoloPACNoyau, celle que crée My.Application, depuis le dossier
    ''' des données ; rend le nombre de fenêtres modales annulées pendant le démarrage.
    ''' </summary>
    Function DemarrerFenetre() As Integer
        IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Return FenetresModalesFermees(Sub() My.Forms.SoloPACNoyau.Show())
    End Function

    ''' <summary>
    ''' Ouvre un projet livré par le menu Fichier > Ouvrir, son nom saisi dans le dialogue ouvert sur
    ''' le dossier Installations ; rend le nombre de messages affichés.
    ''' </summary>
    Function OuvrirProjet(Nom As String) As Integer
        Dim Fenetre = My.Forms.SoloPACNoyau
        Fenetre.OpenFileDialog_FichierInstallation.FileName = Nom
        Return FenetresModalesFermees(Sub() Fenetre.OuvrirMenuItem.PerformClick(), DialogResult.OK)
    End Function

    Sub FermerFenetre()
        My.Forms.SoloPACNoyau.Dispose()
    End Sub

End Module
