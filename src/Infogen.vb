''' <summary>
''' Plain record of a project's general information: address, coordinates, altitude, date and
''' parties, all held as strings, so numeric fields need parsing before use.
''' </summary>
Public Class Infogen
    Property Nom As String
    Property Adresse1 As String
    Property Adresse2 As String
    Property CodePostal As String
    Property Ville As String
    Property Longitude As String
    Property Latitude As String
    Property Altitude As String
    Property DateProjet As String
    Property EtudeRealiseePar As String
    Property MaitreOuvrage As String

End Class
