' Part of the main form that writes the hourly results file, shows the HTML report in the embedded
' browser, and dumps warning messages to the report file. SauveResultat builds one tab-separated
' row per iteration from form-level state: the Tab_* temperature arrays, TBallon, the hourly
' energy totals, Pabs_Horaire and PasDeTemps. It writes the header only when Iter is 1 and appends
' a row on every call, so iterations must be written in order starting at 1.
' EcritureMessageWarning reads MessageWarning up to NbWarning.
Partial Public Class SoloPACNoyau
    Inherits System.Windows.Forms.Form



    'Ecriture du fichier de résultats horaires
    Sub SauveResultat(FileNameTempo As String, NbElements As Integer, Iter As Integer)
        '---------------------------------------------
        Dim Tempo As String
        Dim yy As Integer
        Dim COP As Single
        ' Iter 1 opens the file in overwrite mode, so a fresh run starts with an empty file plus
        ' header; a run that does not start at 1 appends to whatever file is already there.
        If Iter = 1 Then
            Using writer As New IO.StreamWriter(FileNameTempo, False)
                'Ecriture de l'entête
                Tempo = "Heure" & vbTab
                Tempo = Tempo & "TInletColl" & vbTab
                Tempo = Tempo & "TOutletColl" & vbTab
                Tempo = Tempo & "TOutletCond" & vbTab
                Tempo = Tempo & "TInletCond" & vbTab
                Tempo = Tempo & "TBallon1" & vbTab
                Tempo = Tempo & "TBallon2" & vbTab
                Tempo = Tempo & "TBallon3" & vbTab
                Tempo = Tempo & "TBallon4" & vbTab
                Tempo = Tempo & "TBallon5" & vbTab
                Tempo = Tempo & "TBallon6" & vbTab
                Tempo = Tempo & "TBallon7" & vbTab
                Tempo = Tempo & "TBallon8" & vbTab
                ' Sixteen tank columns, matching the 1-to-16 loop that fills each row.
                Tempo = Tempo & "TBallon9" & vbTab & "TBallon10" & vbTab & "TBallon11" & vbTab & "TBallon12" & vbTab & "TBallon13" & vbTab & "TBallon14" & vbTab & "TBallon15" & vbTab & "TBallon16" & vbTab
                Tempo = Tempo & "QECS" & vbTab
                Tempo = Tempo & "StockPrechauffage_Perte" & vbTab
                Tempo = Tempo & "StockPrioritaire_Perte" & vbTab
                Tempo = Tempo & "Qaux" & vbTab
                Tempo = Tempo & "QPAC_Prechauffage" & vbTab
                Tempo = Tempo & "QPAC_Prioritaire" & vbTab
                Tempo = Tempo & "QPAC_Condenseur" & vbTab
                Tempo = Tempo & "QPAC_Evaporateur" & vbTab
                Tempo = Tempo & "WPAC" & vbTab
                Tempo = Tempo & "COP" & vbTab
                writer.WriteLine(Tempo)
            End Using
        End If
        'Ecriture des résultats horaires
        Using writer As New IO.StreamWriter(FileNameTempo, True)
            ' First column is elapsed time, e.g. Iter 3 with PasDeTemps 1 gives 3; & formats
            ' numbers with the current culture, so the decimal separator can be a comma.
            Tempo = (Iter * PasDeTemps) & vbTab
            ' Floor(x*100)/100 truncates to two decimals toward minus infinity: 45.678 gives
            ' 45.67, and -1.234 gives -1.24.
            Tempo = Tempo & Math.Floor(Tab_TInlet_Coll(Iter) * 100) / 100 & vbTab
            Tempo = Tempo & Math.Floor(Tab_TOutlet_Coll(Iter) * 100) / 100 & vbTab
            Tempo = Tempo & Math.Floor(Tab_TOutlet_Cond(Iter) * 100) / 100 & vbTab
            Tempo = Tempo & Math.Floor(Tab_TInlet_Cond(Iter) * 100) / 100 & vbTab
            ' TBallon is indexed as (layer, iteration); only layers 1 to 16 are written.
            For yy = 1 To 16
                Tempo = Tempo & Math.Floor(TBallon(yy, Iter) * 100) / 100 & vbTab
            Next
            ' These totals are scalars, not indexed by Iter, so they must still hold this step's
            ' values when the method is called; they are truncated to whole units.
            Tempo = Tempo & Math.Floor(QPuiseeBallon_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(StockPrechauffage_Perte_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(StockPrioritaire_Perte_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(Qaux_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(QPAC_Prechauffage_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(QPAC_Prioritaire_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(QPAC_Condenseur_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(QPAC_Evaporateur_Horaire) & vbTab
            Tempo = Tempo & Math.Floor(Pabs_Horaire) & vbTab
            ' COP is condenser heat over absorbed power, e.g. 3000/1000 gives 3; zero or negative
            ' power yields 1, which avoids dividing by zero.
            If Pabs_Horaire > 0 Then
                COP = QPAC_Condenseur_Horaire / Pabs_Horaire
            Else
                COP = 1
            End If
            Tempo = Tempo & Math.Floor(COP * 100) / 100 & vbTab
            writer.WriteLine(Tempo)
        End Using

    End Sub

    'Affichage simplifié
    Private Sub AffichageSimplifie()
        ' The report is regenerated before navigating, so the browser loads the current results.
        GenereRapportResultatHTML(FileNameResultatHTML)
        WebBrowserAffichage.Navigate(FileNameResultatHTML)
    End Sub

    Sub EcritureMessageWarning()
        Dim yy As Integer
        ' Overwrites the report with entries 0 to NbWarning-1; when NbWarning is 0 the file is
        ' left empty.
        Using writer As New IO.StreamWriter(FileNameRapport, False)
            For yy = 0 To NbWarning - 1
                writer.WriteLine(MessageWarning(yy))
            Next
        End Using
    End Sub


End Class
