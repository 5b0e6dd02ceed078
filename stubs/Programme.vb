''' <summary>
''' Lance le remplaçant local du serveur météo (voir ServeurMeteo.vb) :
''' ServeurMeteo.exe dossierClimats [port]. Le dossier Climats est celui d'où le programme est
''' lancé ; sa liste FichierStation.xml est remplacée par celle qui pointe sur ce serveur, et les
''' archives reprennent les données de son fichier météo de Lyon-Bron.
''' </summary>
Module Programme

    Sub Main(Arguments As String())
        Dim Climats As String = Arguments(0)
        Dim Port As Integer = If(Arguments.Length > 1, CInt(Arguments(1)), 8765)
        Dim Liste As String = IO.Path.Combine(Climats, "FichierStation.xml")
        Using Serveur As New ServeurMeteo(Liste, IO.Path.Combine(Climats, "FRA_Lyon-Bron.AP.074800_TMYx.epw"), Port)
            Serveur.EcrireListeStations(Liste)
            Console.WriteLine("Serveur météo local sur " & Serveur.Adresse & " ; liste des stations écrite dans " & Liste & ". Entrée pour arrêter.")
            Console.ReadLine()
        End Using
    End Sub

End Module
