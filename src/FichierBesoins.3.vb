' Turns the counts and seasonal coefficients typed into this form into monthly volumes, stores
' them in FichierBesoinsECS and lets the user save that object as XML. Each TextChanged on an
' input box re-reads every box of its group into the form's shared fields (NbT1…NbLitsHopital or
' CoefSaiso), replaces text it cannot read, then calls Calcul_ConsoECS. Calcul_ConsoECS combines
' those fields with CoefSaisoLogement and Tab_LongMois, fills VECS_m and TECS_m for indexes 0 to
' 12, and echoes months 1 to 12 into the VECS boxes. Saving serializes FichierBesoinsECS as the
' last recalculation left it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class FichierBesoins
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------
    'Variables dont la valeur est sauvée de façon permanente dans Besoins.xml
    '------------------------------------------------------------------------

    Private Sub ButtonQuitter_Click(sender As Object, e As EventArgs) Handles ButtonFermer.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A change in any of the fourteen count boxes re-parses all fourteen, not just the sender, so
    ''' every field matches its box before the totals are recomputed.
    ''' </summary>
    Private Sub Modification_Texte_Entier(sender As Object, e As EventArgs) Handles TextBox_T1.TextChanged, TextBox_T2.TextChanged, TextBox_T3.TextChanged, TextBox_T4.TextChanged, TextBox_T5.TextChanged, TextBox_T6.TextChanged,
                                                                                   TextBox_NbChEco.TextChanged, TextBox_NbCh12.TextChanged, TextBox_NbCh34.TextChanged, TextBox_NbCh5.TextChanged, TextBox_NbCouvertsRestauration.TextChanged, TextBox_NbPersonneCamping.TextChanged, TextBox_NbLitsRetraite.TextChanged, TextBox_NbLitsHopital.TextChanged

        'Sécuriser la saisie : vérifier que l'utilisateur entre des entiers
        Try
            ' Convert.ToInt16 rejects empty text, decimals such as "2.5", letters and values
            ' outside -32768 to 32767. Each failure clears the box and counts it as 0, so "12a"
            ' leaves NbT1 = 0 and an empty box.
            NbT1 = Convert.ToInt16(TextBox_T1.Text)
        Catch ex As Exception
            ' Clearing the text raises TextChanged again, so the whole handler runs once more,
            ' nested, before the remaining boxes here are read. Setting an already empty box to ""
            ' raises nothing, which ends the chain.
            TextBox_T1.Text = ""
            NbT1 = 0
        End Try

        Try
            NbT2 = Convert.ToInt16(TextBox_T2.Text)
        Catch ex As Exception
            TextBox_T2.Text = ""
            NbT2 = 0
        End Try

        Try
            NbT3 = Convert.ToInt16(TextBox_T3.Text)
        Catch ex As Exception
            TextBox_T3.Text = ""
            NbT3 = 0
        End Try

        Try
            NbT4 = Convert.ToInt16(TextBox_T4.Text)
        Catch ex As Exception
            TextBox_T4.Text = ""
            NbT4 = 0
        End Try

        Try
            NbT5 = Convert.ToInt16(TextBox_T5.Text)
        Catch ex As Exception
            TextBox_T5.Text = ""
            NbT5 = 0
        End Try

        Try
            NbT6 = Convert.ToInt16(TextBox_T6.Text)
        Catch ex As Exception
            TextBox_T6.Text = ""
            NbT6 = 0
        End Try


        Try
            NbChEco = Convert.ToInt16(TextBox_NbChEco.Text)
        Catch ex As Exception
            TextBox_NbChEco.Text = ""
            NbChEco = 0
        End Try

        Try
            NbCh12 = Convert.ToInt16(TextBox_NbCh12.Text)
        Catch ex As Exception
            TextBox_NbCh12.Text = ""
            NbCh12 = 0
        End Try

        Try
            NbCh34 = Convert.ToInt16(TextBox_NbCh34.Text)
        Catch ex As Exception
            TextBox_NbCh34.Text = ""
            NbCh34 = 0
        End Try

        Try
            NbCh5 = Convert.ToInt16(TextBox_NbCh5.Text)
        Catch ex As Exception
            TextBox_NbCh5.Text = ""
            NbCh5 = 0
        End Try

        Try
            NbCouvertsRestauration = Convert.ToInt16(TextBox_NbCouvertsRestauration.Text)
        Catch ex As Exception
            TextBox_NbCouvertsRestauration.Text = ""
            NbCouvertsRestauration = 0
        End Try

        Try
            NbPersonneCamping = Convert.ToInt16(TextBox_NbPersonneCamping.Text)
        Catch ex As Exception
            TextBox_NbPersonneCamping.Text = ""
            NbPersonneCamping = 0
        End Try

        Try
            NbLitsRetraite = Convert.ToInt16(TextBox_NbLitsRetraite.Text)
        Catch ex As Exception
            TextBox_NbLitsRetraite.Text = ""
            NbLitsRetraite = 0
        End Try

        Try
            NbLitsHopital = Convert.ToInt16(TextBox_NbLitsHopital.Text)
        Catch ex As Exception
            TextBox_NbLitsHopital.Text = ""
            NbLitsHopital = 0
        End Try

        ' Runs after every field is refreshed, so the monthly boxes follow each keystroke.
        Call Calcul_ConsoECS()
    End Sub

    ''' <summary>
    ''' A box left empty or holding a lone "-" is being typed: its handler reads nothing until it
    ''' holds more.
    ''' </summary>
    Private Shared Function SaisieEnCours(sender As Object) As Boolean
        ' Trim makes a box holding only spaces count as still being typed.
        Dim Texte As String = DirectCast(sender, TextBox).Text.Trim()
        Return Texte = "" OrElse Texte = "-"
    End Function

    Private Sub Modification_Texte_Reel(sender As Object, e As EventArgs) Handles TextBox_CoefSaiso01.TextChanged, TextBox_CoefSaiso02.TextChanged, TextBox_CoefSaiso03.TextChanged, TextBox_CoefSaiso04.TextChanged, TextBox_CoefSaiso05.TextChanged, TextBox_CoefSaiso06.TextChanged,
                                                                                   TextBox_CoefSaiso07.TextChanged, TextBox_CoefSaiso08.TextChanged, TextBox_CoefSaiso09.TextChanged, TextBox_CoefSaiso10.TextChanged, TextBox_CoefSaiso11.TextChanged, TextBox_CoefSaiso12.TextChanged

        'Sécuriser la saisie : vérifier que l'utilisateur entre des réels
        If SaisieEnCours(sender) Then Exit Sub
        Try
            CoefSaiso(1) = Convert.ToDouble(TextBox_CoefSaiso01.Text)
        Catch ex As Exception
            ' Under Option Strict Off the Double 1.0 becomes the text "1". That raises
            ' TextChanged, and the nested run sets CoefSaiso(1) to 1; this run leaves it
            ' untouched. Parsing follows the current culture, which decides the accepted decimal
            ' separator.
            TextBox_CoefSaiso01.Text = 1.0
        End Try

        Try
            CoefSaiso(2) = Convert.ToDouble(TextBox_CoefSaiso02.Text)
        Catch ex As Exception
            TextBox_CoefSaiso02.Text = 1.0
        End Try

        Try
            CoefSaiso(3) = Convert.ToDouble(TextBox_CoefSaiso03.Text)
        Catch ex As Exception
            TextBox_CoefSaiso03.Text = 1.0
        End Try

        Try
            CoefSaiso(4) = Convert.ToDouble(TextBox_CoefSaiso04.Text)
        Catch ex As Exception
            TextBox_CoefSaiso04.Text = 1.0
        End Try

        Try
            CoefSaiso(5) = Convert.ToDouble(TextBox_CoefSaiso05.Text)
        Catch ex As Exception
            TextBox_CoefSaiso05.Text = 1.0
        End Try

        Try
            CoefSaiso(6) = Convert.ToDouble(TextBox_CoefSaiso06.Text)
        Catch ex As Exception
            TextBox_CoefSaiso06.Text = 1.0
        End Try

        Try
            CoefSaiso(7) = Convert.ToDouble(TextBox_CoefSaiso07.Text)
        Catch ex As Exception
            TextBox_CoefSaiso07.Text = 1.0
        End Try

        Try
            CoefSaiso(8) = Convert.ToDouble(TextBox_CoefSaiso08.Text)
        Catch ex As Exception
            TextBox_CoefSaiso08.Text = 1.0
        End Try

        Try
            CoefSaiso(9) = Convert.ToDouble(TextBox_CoefSaiso09.Text)
        Catch ex As Exception
            TextBox_CoefSaiso09.Text = 1.0
        End Try

        Try
            CoefSaiso(10) = Convert.ToDouble(TextBox_CoefSaiso10.Text)
        Catch ex As Exception
            TextBox_CoefSaiso10.Text = 1.0
        End Try

        Try
            CoefSaiso(11) = Convert.ToDouble(TextBox_CoefSaiso11.Text)
        Catch ex As Exception
            TextBox_CoefSaiso11.Text = 1.0
        End Try

        Try
            CoefSaiso(12) = Convert.ToDouble(TextBox_CoefSaiso12.Text)
        Catch ex As Exception
            TextBox_CoefSaiso12.Text = 1.0
        End Try

        Call Calcul_ConsoECS()
    End Sub

    ''' <summary>
    ''' Each month's volume is one base amount scaled by CoefSaisoLogement(i) plus a second scaled
    ''' by CoefSaiso(i). Both bases come from the shared count fields, so the handlers must refresh
    ''' them first.
    ''' </summary>
    Private Sub Calcul_ConsoECS()
        ' Example: NbT1 = 10 gives 1.4 × 10 × 54 = 756 for the first base, and NbCh12 = 2 gives 45
        ' × 2 × 54 / 30 = 162 for the second.
        Dim Conso_ECS_Ecole_non_hebergement, Conso_ECS_Ecole_Annuel As Single

        ' consommation en ECS à 50°C  (cf. note n°1 en bas de page 160 de la thèse)
        Conso_ECS_Ecole_non_hebergement = (1.4 * Me.NbT1 + 1.6 * Me.NbT2 + 2.1 * Me.NbT3 + 2.6 * Me.NbT4 + 2.8 * Me.NbT5 + 3 * Me.NbT6) * 54

        ' 15.La déperdition d'ECS journalière pour un maillot est de 54 litres à 50°C.
        Conso_ECS_Ecole_Annuel = (15 * Me.NbLitsRetraite + 25 * Me.NbLitsHopital + 30 * Me.NbChEco + 45 * Me.NbCh12 + 60 * Me.NbCh34 + 80 * Me.NbCh5 + 3 * Me.NbCouvertsRestauration + 12 * Me.NbPersonneCamping) * 54 / 30 'cf. note n°1 en bas de page 161 de la thèse

        'Calcul pour chaque mois
        Dim VECS_Annuel As Single = 0                           'année
        For i As Integer = 1 To 12
            ' Int floors the sum, so with both coefficients at 1 the example gives 756 + 162 = 918
            ' for that month, while 917.6 would give 917.
            Me.FichierBesoinsECS.VECS_m(i) = Int(Conso_ECS_Ecole_non_hebergement * CoefSaisoLogement(i) + Conso_ECS_Ecole_Annuel * CoefSaiso(i))
            ' The temperature is fixed at 40 for every month whatever the input; index 0 gets the
            ' same value below.
            Me.FichierBesoinsECS.TECS_m(i) = 40
            ' Each monthly value is truncated first, then weighted by Tab_LongMois(i) in the
            ' running total.
            VECS_Annuel = VECS_Annuel + Me.FichierBesoinsECS.VECS_m(i) * Tab_LongMois(i)
        Next

        ' Index 0 is the weighted total divided by Tab_LongMois(0), floored. It is a weighted
        ' monthly mean only when Tab_LongMois(0) equals the sum of entries 1 to 12; in that case,
        ' 918 every month gives 918 back.
        Me.FichierBesoinsECS.VECS_m(0) = Int(VECS_Annuel / Tab_LongMois(0))
        Me.FichierBesoinsECS.TECS_m(0) = 40

        ' Only months 1 to 12 are shown, converted to text implicitly. Index 0 lives only in
        ' FichierBesoinsECS.
        TextBox_VECS01.Text = Int(Me.FichierBesoinsECS.VECS_m(1))
        TextBox_VECS02.Text = Int(Me.FichierBesoinsECS.VECS_m(2))
        TextBox_VECS03.Text = Int(Me.FichierBesoinsECS.VECS_m(3))
        TextBox_VECS04.Text = Int(Me.FichierBesoinsECS.VECS_m(4))
        TextBox_VECS05.Text = Int(Me.FichierBesoinsECS.VECS_m(5))
        TextBox_VECS06.Text = Int(Me.FichierBesoinsECS.VECS_m(6))
        TextBox_VECS07.Text = Int(Me.FichierBesoinsECS.VECS_m(7))
        TextBox_VECS08.Text = Int(Me.FichierBesoinsECS.VECS_m(8))
        TextBox_VECS09.Text = Int(Me.FichierBesoinsECS.VECS_m(9))
        TextBox_VECS10.Text = Int(Me.FichierBesoinsECS.VECS_m(10))
        TextBox_VECS11.Text = Int(Me.FichierBesoinsECS.VECS_m(11))
        TextBox_VECS12.Text = Int(Me.FichierBesoinsECS.VECS_m(12))

    End Sub

    ''' <summary>
    ''' Cancelling the dialog writes nothing. The dialog opens in the BesoinsECS folder under the
    ''' process's current directory at that moment.
    ''' </summary>
    Private Sub Button_SaveFileBesoinsECS_Click(sender As Object, e As EventArgs) Handles Button_SaveFileBesoinsECS.Click
        'Le dialog de sauvegarde sera initialisé sur le repertoire BesoinsECS
        SaveFileDialog_BesoinsECS.InitialDirectory = Directory.GetCurrentDirectory & "\" & "BesoinsECS"
        If (SaveFileDialog_BesoinsECS.ShowDialog() = DialogResult.OK) Then
            ' The file is created, or an existing one is overwritten.
            Dim tr As StreamWriter = New StreamWriter(SaveFileDialog_BesoinsECS.FileName)
            ' The serializer is built from the runtime type of FichierBesoinsECS. The XML
            ' therefore holds whatever members XmlSerializer picks up from that type, with the
            ' values from the last recalculation.
            Dim Serializer As XmlSerializer = New XmlSerializer(Me.FichierBesoinsECS.GetType)
            Try
                Serializer.Serialize(tr, Me.FichierBesoinsECS)
            Finally
                ' Finally releases the file even when Serialize throws, though a failed write can
                ' leave a partly written file.
                tr.Close()
            End Try
        End If
    End Sub
End Class
