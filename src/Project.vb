''' <summary>
''' Groups a project's general info, nine file strings and its installation settings into one
''' serializable object.
''' </summary>
<Serializable>
Public Class Project
    ''' <summary>
    ''' Created on construction, like Installation, whereas the file strings start as Nothing until
    ''' assigned.
    ''' </summary>
    Public Property InfoGen As New Infogen
    Public Property FichierMeteo As String
    Public Property FichierBesoinsECS As String
    Public Property FichierBesoinsPiscine As String
    Public Property FichierChargePiscine As String
    Public Property FichierBesoinsChauffage As String
    Public Property FichierChargeChauffage As String
    Public Property FichierCapteur1 As String
    Public Property FichierCapteur2 As String
    Public Property FichierPAC As String
    Public Property Installation As New Installation
End Class
