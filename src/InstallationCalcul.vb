''' <summary>
''' Holds settable defaults for an installation calculation: a standard dwelling count of 10, two
''' maximum values (10 and 4), five KL coefficients of 0.2 and five exchanger or power values of
''' 3000, with no computation or validation.
''' </summary>
Public Class InstallationCalcul

    Public Property NombreLogementStandard As Integer = 10
    Public Property DebitECS_Max As Single = 10
    Public Property DebitChauffage_Max As Single = 4
    Public Property Primaire_KL As Single = 0.2
    Public Property Bouclage_KL As Single = 0.2
    Public Property ETPrec_Circuit_KL As Single = 0.2
    Public Property ETPrio_Circuit_KL As Single = 0.2
    Public Property Chauffage_Circuit_KL As Single = 0.2
    Public Property ETPrec_KEch As Single = 3000
    Public Property ETPrio_KEch As Single = 3000
    Public Property Piscine_PuissEchPiscine As Single = 3000
    Public Property Piscine_PuissEchECS As Single = 3000
    Public Property Chauffage_PuissEchECS As Single = 3000
End Class
