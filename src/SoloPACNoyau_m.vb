' Holds the shared working state of a Windows form built around hour-by-hour series over 8760
' hours. It includes project, collector, PAC and demand objects created with the form, hourly
' arrays with upper bound 8760, finer-step arrays sized from PasDeTemps, arrays of 14 slots, and a
' small matrix with two vectors. Every field is allocated by its initializer when the form is
' constructed, so the form holds tens of megabytes from the start. All members of the partial
' class read and write the same arrays. The constructor only builds the controls, and Dispose
' releases them before the base form.
Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form

#Region "Variables et objets au niveau de la feuille"

    '******************************************************************************************************************************
    '********************************************************* VARIABLES GENERALES ************************************************
    '******************************************************************************************************************************

    Public Projet As New Project

    ' Objet Capteurs Solaires
    ' Capteur 1
    Public Capteur1 As New Capteur
    ' Capteur 2
    Public Capteur2 As New Capteur

    ' Objet PAC
    Public PAC As New PAC

    ' Objet Besoins ECS
    Public FichierBesoinsECS As New FichierBesoinsECS

    ' Objet Besoins Piscine
    Public FichierBesoinsPiscine As New FichierBesoinsPiscine

    Public FichierBesoinsChauffage As New FichierBesoinsChauffage

    ' Objet Installation choix Option et mois
    Public InstallationCalcul As New InstallationCalcul

    Dim Communes As New List(Of Commune)         ' Objet Liste pour stocker les différentes communes de Météonorm
    Dim CommunesCP As New List(Of Commune)       ' Objet Liste pour stocker les différentes communes de Météonorm
    Dim StationsClimatiques As New List(Of StationClimatique)       ' Objet Liste pour stocker les différentes Stations Météo de Météonorm
    ''' <summary>
    ''' VB array bounds are inclusive, so this table has 25 rows by 4 columns, and the daily profile
    ''' below has 8 slots.
    ''' </summary>
    Dim ProfilECS_Horaire(24, 3) As String
    Dim ProfilECS_Journalier(7) As String
    ''' <summary>
    ''' The table is 8761 rows by 44 string columns. The hourly Single arrays below share the upper
    ''' bound 8760, giving indices 0 to 8760.
    ''' </summary>
    Dim TableauMeteo(8760, 43) As String

    Dim ErreurMax As Single = 0.005
    Dim T2m(8760) As Single
    Dim RH(8760) As Single
    Dim G(8760) As Single
    Dim Gb(8760) As Single
    Dim Gd(8760) As Single
    Dim IR(8760) As Single
    Dim WS10m(8760) As Single
    Dim WD10m(8760) As Single
    Dim SP(8760) As Single

    Dim PasDeTemps As Single = 0.05
    ''' <summary>
    ''' Hour indices 0 to 8759 span 8759 units. At 0.05 per step that is 175180 intervals, hence
    ''' 175181 points. The division is done in Single and rounded into the Integer. Initializers run
    ''' in declaration order, so PasDeTemps and NbPasDeTemps must stay above the arrays sized from
    ''' them; declared later, NbPasDeTemps would still be 0 and those arrays would get a single
    ''' slot. Changing either value after construction does not resize anything.
    ''' </summary>
    Dim NbPasDeTemps As Integer = 8759 / PasDeTemps + 1

    ''' <summary>
    ''' With upper bound 175181, each Double array here holds 175182 values, about 1.4 MB apiece.
    ''' </summary>
    Dim Tab_TInlet_Coll(NbPasDeTemps) As Double
    Dim Tab_TOutlet_Coll(NbPasDeTemps) As Double
    Dim Tab_TOutlet_Cond(NbPasDeTemps) As Double
    Dim Tab_TInlet_Cond(NbPasDeTemps) As Double

    Dim T7(NbPasDeTemps) As Double
    Dim T8(NbPasDeTemps) As Double
    Dim T9(NbPasDeTemps) As Double
    Dim T10(NbPasDeTemps) As Double
    Dim T11(NbPasDeTemps) As Double
    Dim T12(NbPasDeTemps) As Double
    Dim T13(NbPasDeTemps) As Double
    Dim T14(NbPasDeTemps) As Double
    Dim T15(NbPasDeTemps) As Double
    Dim T16(NbPasDeTemps) As Double
    Dim T17(NbPasDeTemps) As Double
    Dim T18(NbPasDeTemps) As Double
    Dim T19(NbPasDeTemps) As Double

    ''' <summary>
    ''' These have the same length as the step arrays above but are stored as Single, about 0.7 MB
    ''' each.
    ''' </summary>
    Dim T2m_Interp(NbPasDeTemps) As Single
    Dim RH_Interp(NbPasDeTemps) As Single
    Dim G_Interp(NbPasDeTemps) As Single
    Dim Gb_Interp(NbPasDeTemps) As Single
    Dim Gd_Interp(NbPasDeTemps) As Single
    Dim IR_Interp(NbPasDeTemps) As Single
    Dim WS10m_Interp(NbPasDeTemps) As Single
    Dim WD10m_Interp(NbPasDeTemps) As Single
    Dim SP_Interp(NbPasDeTemps) As Single

    Dim GCapteur1_Interp(NbPasDeTemps) As Single
    Dim GCapteur1Valo_Interp(NbPasDeTemps) As Single
    Dim GCapteur2_Interp(NbPasDeTemps) As Single
    Dim GCapteur2Valo_Interp(NbPasDeTemps) As Single

    ''' <summary>
    ''' At 18 rows by 175182 steps of Double, this is about 25 MB, the largest single allocation of
    ''' the form.
    ''' </summary>
    Dim TBallon(17, NbPasDeTemps) As Double


    Dim VECS_Horaire_PointPuisage(8760) As Single
    Dim TEF_Horaire(8760) As Single

    Dim VBouclage_Horaire(8760) As Single
    Dim VBouclageSysteme_Horaire(8760) As Single
    Dim VECS_Horaire_Systeme(8760) As Single

    Dim BouclePiscine_Debit(8760) As Single
    Dim BouclePiscine_TRet(8760) As Single
    Dim BouclePiscine_TDep(8760) As Single
    Dim Piscine_TPiscine(8760) As Single

    Dim Chauffage_Debit(8760) As Single
    Dim Chauffage_TRet(8760) As Single
    Dim Chauffage_TDep(8760) As Single
    Dim Chauffage_TInt(8760) As Single
    Dim Chauffage_Besoins(8760) As Single

    Dim MTA_Debit(8760) As Single
    Dim MTA_TDep(8760) As Single
    Dim MTA_TRet(8760) As Single

    Dim BoucleMTA_Debit(8760) As Single
    Dim BoucleMTA_TDep(8760) As Single
    Dim BoucleMTA_TRet(8760) As Single

    Dim BoucleChauffage_Debit(8760) As Single
    Dim BoucleChauffage_TRet(8760) As Single
    Dim BoucleChauffage_TDep(8760) As Single

    Dim Tab_JourRef(12) As Single
    Dim Tab_LongMois(12) As Single
    Dim Tab_FinMois(12) As Single

    ''' <summary>
    ''' The bounds of the three arrays below are read once at construction. With 20 they are 21 by
    ''' 21 and 21 long. Changing DimensionMatriceMax afterwards does not resize them.
    ''' </summary>
    Dim DimensionMatriceMax As Integer = 20
    Dim Matrice(DimensionMatriceMax, DimensionMatriceMax) As Double
    Dim VecteurB(DimensionMatriceMax) As Double
    Dim VecteurT(DimensionMatriceMax) As Double

    Public MatricePAC_COP(5, 5) As Single
    Public MatricePAC_PAbs(5, 5) As Single
    ''' <summary>
    ''' Both axis lists hold five ascending temperatures: TempEvap runs from -5 to 50, and TempCond
    ''' from 25 to 65.
    ''' </summary>
    Public MatricePAC_TempEvap() As Single = {-5, 0, 10, 20, 50}
    Public MatricePAC_TempCond() As Single = {25, 35, 45, 55, 65}

    Dim TDepBoucle_Reference As Single = 55
    Dim DTBoucle_Reference As Single = 5
    Dim TEnvBoucle As Single = 20

    '******************************************************************************************************************************
    '************************************ VARIABLES SPECIFIQUES AU TMY LOGICIEL SOLOPAC ***********************************************
    '******************************************************************************************************************************

    Public Text_m(13) As Single
    Public TextDiurne_m(13) As Single
    Public TEF_m(13) As Single
    Public HR_m(13) As Single
    Public GHori_m(13) As Single
    Public GCapteur1_m(13) As Single
    Public GCapteur2_m(13) As Single
    Public GLO_m(13) As Single
    Public VVent_m(13) As Single
    Public CorrIncidenceCapteur1_m(13) As Single
    Public CorrIncidenceCapteur2_m(13) As Single
    Public Patm_m(13) As Single
    Public Emaxi_m(13) As Single
    Public DegresHeures_m(13) As Single

    Public GVertical_m(13) As Single
    Public GVerticalValo_m(13) As Single
    Dim GCapteur1(8760) As Single
    Dim GCapteur1Valo(8760) As Single
    Dim GCapteur2(8760) As Single
    Dim GCapteur2Valo(8760) As Single
    Dim GVertical(8760) As Single
    Dim GVerticalValo(8760) As Single
    Dim TconsBallonTampon_4000(365) As Single

    Public BesoinsECS_m(13) As Single
    Public BesoinsChauffagePiscine_m(13) As Single
    Public BoucleChauffage_m(13) As Single
    Public BoucleMTA_m(13) As Single
    Public BesoinsBouclage_m(13) As Single
    Public QMTA_PAC_m(13) As Single
    Public QMTA_m(13) As Single
    Dim BesoinsChauffageReconstruit_m(13) As Single
    Public Qaux_m(13) As Single
    Public QauxChauffage_m(13) As Single
    Public QPuiseeBallon_m(13) As Single
    Public StockPrechauffage_Perte_m(13) As Single
    Public StockPrioritaire_Perte_m(13) As Single
    Public QPAC_Prechauffage_m(13) As Single
    Public QPAC_Prioritaire_m(13) As Single
    Public CanalisationAller_Bilan_m(13) As Single
    Public CanalisationRetour_Bilan_m(13) As Single
    Public Gain_Capteur_m(13) As Single
    Public QPAC_Condenseur_m(13) As Single
    Public QPAC_Evaporateur_m(13) As Single
    Public QBouclage_m(13) As Single
    Public QRechauffeurBoucle_m(13) As Single
    Public QECS_Puisage_m(13) As Single
    Public QChaudiere_Total_m(13) As Single
    Public QChaudiere_ECS_m(13) As Single
    Public QChaudiere_Piscine_m(13) As Single
    Dim QPipeECSInstPrec_m(13) As Single
    Dim QPipeECSInstPrio_m(13) As Single
    Dim QEchPrechauffage_m(13) As Single
    Dim QEchPrioritaire_m(13) As Single
    Public QChauffage_m(13) As Single
    Public QChauffageManque_m(13) As Single
    Public QPiscine_m(13) As Single
    Public WAux_m(13) As Single
    Public Pabs_m(13) As Single
    Public NbHeureCompresseur_m(13) As Single
    Public FSAV_m(13) As Single
    Public FPAC_m(13) As Single
    Public COPMoyen_m(13) As Single

    ''' <summary>
    ''' There is one message slot per step, so this array has the same 175182 length as the step
    ''' arrays.
    ''' </summary>
    Dim MessageWarning(NbPasDeTemps) As String


    ''' <summary>
    ''' The array is 6 rows by 3 columns.
    ''' </summary>
    Dim StationProche(5, 2) As Single

#End Region

    ''' <summary>
    ''' The field initializers above run before InitializeComponent, so every array and object
    ''' already exists when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so components is released only then.
        ' The Finally block still hands off to the base form if that release throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
