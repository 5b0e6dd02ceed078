''' <summary>
''' Démarrage de la fenêtre principale comme le fait le programme, et accès à ses membres privés.
''' </summary>
Module Outils

    Private Const Membres As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ' Vrai quand une fenêtre modale (le dialogue d'ouverture du démarrage) a été présentée puis annulée
    Public DialogueAnnule As Boolean

    Function Champ(Objet As Object, Nom As String) As Object
        Return Objet.GetType().GetField(Nom, Membres).GetValue(Objet)
    End Function

    Function Appeler(Objet As Object, Nom As String, ParamArray Arguments() As Object) As Object
        Return Objet.GetType().GetMethod(Nom, Membres).Invoke(Objet, Arguments)
    End Function

    ''' <summary>
    ''' Affiche l'instance par défaut de SoloPACNoyau, celle que crée My.Application, depuis le dossier
    ''' des données ; le dialogue d'ouverture de projet du démarrage est annulé comme par un clic.
    ''' </summary>
    Function DemarrerFenetre() As SoloPACNoyau
        Dim Minuterie As New Timer With {.Interval = 300}

        IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        DialogueAnnule = False
        AddHandler Minuterie.Tick, Sub()
                                       For Each Fenetre As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Fenetre.Modal Then
                                               Fenetre.DialogResult = DialogResult.Cancel
                                               DialogueAnnule = True
                                           End If
                                       Next
                                   End Sub
        Minuterie.Start()
        My.Forms.SoloPACNoyau.Show()
        Minuterie.Dispose()
        Return My.Forms.SoloPACNoyau
    End Function

    Sub FermerFenetre()
        My.Forms.SoloPACNoyau.Dispose()
    End Sub

End Module
