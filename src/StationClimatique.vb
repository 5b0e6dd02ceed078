''' <summary>
''' Plain data holder; coordinates and Lien are not checked here.
''' </summary>
Public Class StationClimatique
    Property Nom As String
    Property Lat As Double
    Property Lon As Double
    Property Lien As String
End Class
