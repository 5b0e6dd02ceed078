' Designer-generated half of a Windows Forms window that declares ten labels, a save button paired
' with a save-file dialog, and fourteen integer counters held as per-form state.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FichierBesoins
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label85 As Label
    Friend WithEvents Label86 As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents Label81 As Label
    Friend WithEvents Label82 As Label
    Friend WithEvents Label79 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents Label77 As Label
    ''' <summary>
    ''' WithEvents lets event handlers in the other half of this partial class attach with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents Button_SaveFileBesoinsPiscine As Button
    Friend WithEvents SaveFileDialog_BesoinsPiscine As SaveFileDialog

    ''' <summary>
    ''' At class level, Dim makes these fields private, and each starts at zero until code assigns
    ''' it.
    ''' </summary>
    Dim NbT1 As Integer
    Dim NbT2 As Integer
    Dim NbT3 As Integer
    Dim NbT4 As Integer
    Dim NbT5 As Integer
    Dim NbT6 As Integer
    Dim NbChEco As Integer
    Dim NbCh12 As Integer
    Dim NbCh34 As Integer
    Dim NbCh5 As Integer
    Dim NbCouvertsRestauration As Integer
    Dim NbPersonneCamping As Integer
    Dim NbLitsRetraite As Integer
    Dim NbLitsHopital As Integer

End Class
