''' <summary>
''' Holds one installation's input settings as public auto-properties, grouped by prefix: collector
''' fields 1 and 2, the preheating and priority storage tanks, the primary circuit, the loop, two
''' exchanger circuits, the pool and the heating. The constructor is its only logic and fills every
''' property with a default value. Callers then overwrite whatever they need. No setter checks its
''' value, so zero, negative or inconsistent values are stored as given.
''' </summary>
Public Class Installation
    Public Property VarianteSysteme As Integer
    Public Property VarianteBouclage As Integer

    ''' <summary>
    ''' Defaults to 1 field, but the constructor still fills every Capteur2 property. Nothing in
    ''' this class links those values to this count.
    ''' </summary>
    Public Property NbChampCapteurs As Integer

    ''' <summary>
    ''' Collector, layer and heat-pump counts are Single, while the tank counts further down are
    ''' Integer. Fractional values are therefore accepted here without any error.
    ''' </summary>
    Public Property Capteur1_NbCapteurs As Single
    Public Property Capteur1_NbNappesCapteurs As Single
    Public Property Capteur1_Azimuth As Single
    Public Property Capteur1_Inclinaison As Single
    Public Property Capteur1_Exposition As Single
    Public Property Capteur2_NbCapteurs As Single
    Public Property Capteur2_NbNappesCapteurs As Single
    Public Property Capteur2_Azimuth As Single
    Public Property Capteur2_Inclinaison As Single
    Public Property Capteur2_Exposition As Single
    Public Property NbPAC As Single
    ''' <summary>
    ''' The number of tanks and the per-tank volume are stored separately, and this class never
    ''' combines them. With the defaults, that means 1 tank of 1000.
    ''' </summary>
    Public Property StockPrechauffage_NbBallon As Integer
    Public Property StockPrechauffage_VolUni As Single
    Public Property StockPrechauffage_EpIsol As Single
    Public Property StockPrechauffage_NatureIsol As Integer
    Public Property StockPrechauffage_Situation As Integer
    Public Property StockPrechauffage_Tenv As Single
    Public Property StockPrechauffage_Tcons As Single
    Public Property StockPrechauffage_Paux As Single
    Public Property StockPrioritaire_NbBallon As Integer
    Public Property StockPrioritaire_VolUni As Single
    Public Property StockPrioritaire_EpIsol As Single
    Public Property StockPrioritaire_NatureIsol As Integer
    Public Property StockPrioritaire_Situation As Integer
    Public Property StockPrioritaire_Tenv As Single
    Public Property StockPrioritaire_Paux As Single
    ''' <summary>
    ''' The priority tank has two setpoints, one paired with Paux and one with the boiler flow rate.
    ''' Both default to 60, while the preheating tank's single Tcons defaults to 50.
    ''' </summary>
    Public Property StockPrioritaire_TconsPaux As Single
    Public Property StockPrioritaire_DebitChaudiere As Single
    Public Property StockPrioritaire_TconsChaudiere As Single
    Public Property Primaire_Long As Single
    Public Property Primaire_ClasseIsolation As Integer
    ''' <summary>
    ''' Def_Bouclage is stored as an integer code, separately from VarianteBouclage and from the
    ''' numeric loop settings that follow. Those settings are filled in either case.
    ''' </summary>
    Public Property Def_Bouclage As Integer
    Public Property Bouclage_Debit As Single
    Public Property Bouclage_DT As Single
    Public Property Bouclage_Long As Single
    Public Property Bouclage_ClasseIsolation As Integer
    ''' <summary>
    ''' These loop reference values default to 55 and 5, and the 5 matches the default of
    ''' Bouclage_DT. Editing one of them does not update the other.
    ''' </summary>
    Public Property TDepBoucle_Reference As Single
    Public Property DTBoucle_Reference As Single
    Public Property TEnvBoucle As Single
    Public Property ETPrec_Circuit_Long As Single
    Public Property ETPrec_ClasseIsolation As Integer
    Public Property ETPrio_Circuit_Long As Single
    Public Property ETPrio_ClasseIsolation As Integer
    Public Property Piscine_OptionCalcul As Integer
    Public Property Piscine_Surface As Single
    Public Property Piscine_Profondeur As Single
    Public Property Piscine_ResistCouv As Single
    Public Property Piscine_Situation As Integer
    Public Property Piscine_Exposition As Integer
    Public Property Piscine_Type As Integer
    Public Property Chauffage_OptionCalcul As Integer
    Public Property Chauffage_TconsBallonTampon As Single
    Public Property Chauffage_Circuit_Long As Single
    Public Property Chauffage_ClasseIsolation As Integer

    ''' <summary>
    ''' Sets every declared property explicitly. When a property is added, give it a default here
    ''' too, or it will start at 0 for numeric types.
    ''' </summary>
    Sub New ()
        VarianteSysteme = 10
        VarianteBouclage = 0
        NbChampCapteurs = 1

        Capteur1_NbCapteurs = 20
        Capteur1_NbNappesCapteurs = 1
        Capteur1_Azimuth = 0
        Capteur1_Inclinaison = 0
        Capteur1_Exposition = 0
        Capteur2_NbCapteurs = 20
        Capteur2_NbNappesCapteurs = 1
        Capteur2_Azimuth = 0
        Capteur2_Inclinaison = 0
        Capteur2_Exposition = 0
        NbPAC = 1
        StockPrechauffage_NbBallon = 1
        StockPrechauffage_VolUni = 1000
        StockPrechauffage_EpIsol = 100
        StockPrechauffage_NatureIsol = 0
        StockPrechauffage_Situation = 0
        StockPrechauffage_Tenv = 18
        StockPrechauffage_Tcons = 50
        StockPrechauffage_Paux = 3000

        StockPrioritaire_NbBallon = 1
        StockPrioritaire_VolUni = 1000
        StockPrioritaire_EpIsol = 100
        StockPrioritaire_NatureIsol = 0
        StockPrioritaire_Situation = 0
        StockPrioritaire_Tenv = 18
        StockPrioritaire_Paux = 3000
        StockPrioritaire_TconsPaux = 60
        StockPrioritaire_DebitChaudiere = 2000
        StockPrioritaire_TconsChaudiere = 60

        Primaire_Long = 50
        Primaire_ClasseIsolation = 1

        Def_Bouclage = 0
        Bouclage_Debit = 500
        Bouclage_DT = 5
        Bouclage_Long = 200
        Bouclage_ClasseIsolation = 4

        TDepBoucle_Reference = 55
        DTBoucle_Reference = 5
        TEnvBoucle = 20

        ETPrec_Circuit_Long = 20
        ETPrec_ClasseIsolation = 3

        ETPrio_Circuit_Long = 20
        ETPrio_ClasseIsolation = 3

        ' The pool and heating calculation options both default to 1. The meaning of these integer
        ' codes is fixed by whatever code reads them.
        Piscine_OptionCalcul = 1
        Piscine_Surface = 100
        Piscine_Profondeur = 1.5
        ' Setting this to 0.05 keeps a fractional default. The Single type allows that, whereas
        ' the Integer-typed Situation and Type properties do not.
        Piscine_ResistCouv = 0.05
        Piscine_Situation = 0
        Piscine_Exposition = 0
        Piscine_Type = 2

        Chauffage_OptionCalcul = 1
        Chauffage_TconsBallonTampon = 55
        Chauffage_Circuit_Long = 200
        Chauffage_ClasseIsolation = 4
    End Sub
End Class
