Imports System.Math
Imports System.Xml.XPath

Partial Public Class FichierBesoins
  Inherits Form

#Region "Déclarations des procédures"

#Region "Chauffage"
  ''' <summary>
  ''' Variables relatives au chauffage
  ''' </summary>

  Private CoefSaiso(13) As Single
  ''' <summary>
  ''' Index 0 holds 1 and indices 1 to 12 hold the months, the same layout as the month lengths,
  ''' where index 0 is the 365-day year.
  ''' </summary>
  Private CoefSaisoLogement() As Single = {1, 1.1F, 1.1F, 1.1F, 1.1F, 1.1F, 0.85F, 0.75F, 0.75F, 0.9F, 1.05F, 1.1F, 1.1F}
#End Region

#Region "Piscine"
  ''' <summary>
  ''' Variables relatives à la piscine
  ''' </summary>
  'Pour le calcul de masques
  Private Tab_LongMois() As Single = {365, 31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}

#End Region

#End Region

  Private FichierBesoinsECS As New FichierBesoinsECS()
  Private FichierBesoinsChauffage As New FichierBesoinsChauffage()
  Private FichierBesoinsPiscine As New FichierBesoinsPiscine()

  'Form remplace la méthode Dispose pour nettoyer la liste des composants.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      ' In Finally so the base form is still disposed if disposing the components throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Requise par le Concepteur Windows Form

End Class
