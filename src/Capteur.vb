''' <summary>
''' Holds one record of descriptive text and Single coefficients as a plain data object with no
''' behavior; callers read and write every auto-implemented property directly. The Serializable
''' attribute lets .NET serializers that honor it persist whole instances, and a new instance has
''' all numbers at 0 and all strings at Nothing until set.
''' </summary>
<Serializable>
Public Class Capteur

    Public Property Marque_Capteur As String
    Public Property Modele_Capteur As String
    Public Property Certification_Capteur As String
    Public Property Type_Capteur As String
    Public Property Scapt_Uni As Single
    Public Property Coef_eta0 As Single
    Public Property Coef_a1 As Single
    Public Property Coef_a2 As Single
    Public Property Coef_a3 As Single
    Public Property Coef_a4 As Single
    Public Property Coef_a5 As Single
    Public Property Coef_a6 As Single
    Public Property Coef_a7 As Single
    Public Property Coef_a8 As Single
    Public Property Kd As Single
    ''' <summary>
    ''' KT_10 through KT_90 form nine values keyed by suffixes from 10 to 90 in steps of 10; nothing
    ''' here interpolates between them, so callers handle in-between lookups.
    ''' </summary>
    Public Property KT_10 As Single
    Public Property KT_20 As Single
    Public Property KT_30 As Single
    Public Property KT_40 As Single
    Public Property KT_50 As Single
    Public Property KT_60 As Single
    Public Property KT_70 As Single
    Public Property KT_80 As Single
    Public Property KT_90 As Single
    ''' <summary>
    ''' KL_10 through KL_90 repeat the KT suffixes exactly.
    ''' </summary>
    Public Property KL_10 As Single
    Public Property KL_20 As Single
    Public Property KL_30 As Single
    Public Property KL_40 As Single
    Public Property KL_50 As Single
    Public Property KL_60 As Single
    Public Property KL_70 As Single
    Public Property KL_80 As Single
    Public Property KL_90 As Single

End Class
