''' <summary>
''' Démarrage de la fenêtre principale comme le fait le programme, et accès à ses membres privés.
''' </summary>
Module Outils

    Private Const Membres As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    Function Champ(Objet As Object, Nom As String) As Object
        Return Objet.GetType().GetField(Nom, Membres).GetValue(Objet)
    End Function

    Function Appeler(Objet As Object, Nom As String, ParamArray Arguments() As Object) As Object
        Return Objet.GetType().GetMethod(Nom, Membres).Invoke(Objet, Arguments)
    End Function

    ''' <summary>
    ''' Exécute Action ; chaque fenêtre modale (dialogue de fichier, message) qu'elle ouvre est
    ''' annulée comme par un clic. Rend le nombre de fenêtres ainsi fermées.
    ''' </summary>
    Function FenetresModalesFermees(Action As Action) As Integer
        Dim Nombre As Integer = 0
        Using Minuterie As New Timer With {.Interval = 300}
            AddHandler Minuterie.Tick, Sub()
                                           For Each Fenetre As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If Fenetre.Modal AndAlso Fenetre.DialogResult = DialogResult.None Then
                                                   Fenetre.DialogResult = DialogResult.Cancel
                                                   Nombre += 1
                                               End If
                                           Next
                                       End Sub
            Minuterie.Start()
            Action()
        End Using
        Return Nombre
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
    ''' Ouvre un projet livré comme le menu Ouvrir ; rend le nombre de messages affichés.
    ''' </summary>
    Function OuvrirProjet(Nom As String) As Integer
        Dim Fichier As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Installations", Nom)
        Return FenetresModalesFermees(Sub()
                                          Appeler(My.Forms.SoloPACNoyau, "Charge_Projet", Fichier)
                                          Appeler(My.Forms.SoloPACNoyau, "Affiche_Projet")
                                      End Sub)
    End Function

    Sub FermerFenetre()
        My.Forms.SoloPACNoyau.Dispose()
    End Sub

End Module
