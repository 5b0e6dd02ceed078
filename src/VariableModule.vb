''' <summary>
''' Serializable containers for monthly inputs: domestic hot water volumes and temperatures, heating
''' needs with emitter settings, and pool settings. Each per-month array has 13 entries (indices 0
''' to 12).
''' </summary>
<Serializable()>
Public Class FichierBesoinsECS
    ''' <summary>
    ''' New Single(12) {} sets an upper bound of 12, so this gives 13 zeros.
    ''' </summary>
    Property VECS_m As Single() = New Single(12) {}
    Property TECS_m As Single() = New Single(12) {}
End Class

'===========================================================================================================================================
<Serializable()>
Public Class FichierBesoinsChauffage
    Property BCH_m As Single() = New Single(12) {}  'en MWh
    ''' <summary>
    ''' Thirteen entries defaulting to 20, the same length as BCH_m.
    ''' </summary>
    Property TIntCons_m As Single() = {20, 20, 20, 20, 20, 20, 20, 20, 20, 20, 20, 20, 20}
    ''' <summary>
    ''' Scalar defaults apply to the whole year, not per month.
    ''' </summary>
    Property TextBase As Single = -5
    Property DTNom As Single = 50
    Property DTEmetteur As Single = 5
    Property Type_Emetteur As Integer = 0
    Property Chauffage_SurfaceChauffee As Single = 670

End Class

'===========================================================================================================================================
<Serializable()>
Public Class FichierBesoinsPiscine
    ''' <summary>
    ''' Every pool array holds 13 entries with the same default in each slot.
    ''' </summary>
    Property Piscine_Ouverte As Single() = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Property Piscine_TPiscine As Single() = {26, 26, 26, 26, 26, 26, 26, 26, 26, 26, 26, 26, 26}
    Property Piscine_TempInt As Single() = {27, 27, 27, 27, 27, 27, 27, 27, 27, 27, 27, 27, 27}
    Property Piscine_Renouv As Single() = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Property Piscine_Couv_Decouv As Single() = {9, 9, 9, 9, 9, 9, 9, 9, 9, 9, 9, 9, 9}
    Property Piscine_Couv_Couv As Single() = {18, 18, 18, 18, 18, 18, 18, 18, 18, 18, 18, 18, 18}
End Class
