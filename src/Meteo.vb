''' <summary>
''' Holds one station's location fields alongside three monthly Single arrays, a plain property
''' container with no behaviour.
''' </summary>
Public Class Meteo
    Property FichierStation As String
    Property Departement As Integer
    Property Altitude As Integer
    Property Longitude As Single
    Property Latitude As Single
    Property Hemisphere As String
    Property Situation As Integer
    ''' <summary>
    ''' Monthly arrays hold 13 elements, indexes 0 to 12.
    ''' </summary>
    Property GHori As Single() = New Single(12) {}
    ''' <summary>
    ''' Like GHori, this starts zero-filled, and assigning a whole new array replaces it with no
    ''' length check.
    ''' </summary>
    Property Text As Single() = New Single(12) {}
    Property Tef As Single() = New Single(12) {}
End Class
