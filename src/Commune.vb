''' <summary>
''' Plain record for a commune: Nom, CP, Alt, Dep, and latitude/longitude held as Double.
''' </summary>
Public Class Commune
    Property Nom As String
    Property CP As String
    Property Alt As Single
    Property Dep As String
    Property Lat As Double
    Property Lon As Double
End Class
