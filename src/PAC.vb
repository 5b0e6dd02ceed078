''' <summary>
''' Stores one serializable record of text identifiers and Single values, with no logic; unset
''' numbers stay 0 and unset strings stay Nothing.
''' </summary>
<Serializable>
Public Class PAC

    Public Property Marque_PAC As String
    Public Property Modele_PAC As String
    Public Property GammeTemp_PAC As String
    ''' <summary>
    ''' Each COP property has a PAbs counterpart with the same suffix, giving five matched pairs
    ''' that should be filled together.
    ''' </summary>
    Public Property COP10_45 As Single
    Public Property COP10_55 As Single
    Public Property COP10_65 As Single
    Public Property COP50_55 As Single
    Public Property COP50_65 As Single
    Public Property PAbs10_45 As Single
    Public Property PAbs10_55 As Single
    Public Property PAbs10_65 As Single
    Public Property PAbs50_55 As Single
    Public Property PAbs50_65 As Single
    Public Property Taux As Single
    Public Property TminEvaporateur As Single
    Public Property TmaxEvaporateur As Single
    Public Property TmaxCondenseur As Single
    Public Property DebitNomEvaporateur As Single
    Public Property DebitNomCondenseur As Single
    Public Property PCirculateurEvaporateur As Single
    Public Property PCirculateurCondenseur As Single

End Class
