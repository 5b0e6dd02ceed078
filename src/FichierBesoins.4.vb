' Keeps a heating-needs model in step with the form and writes it to disk. Any edit in the monthly
' heating-need boxes, the monthly indoor setpoint boxes or the four parameter boxes re-reads all
' of them into FichierBesoinsChauffage. Boxes that do not parse are reset to 0, and the yearly
' total held in slot 0 of BCH_m is then recomputed. The emitter radio buttons set Type_Emetteur on
' the same model, and the save button writes that model as XML, so the file holds whatever the
' last handler passes left in it.
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class FichierBesoins
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all twenty-eight boxes, so it re-reads the whole form rather than only
    ''' the box that changed. The monthly arrays use indices 1 to 12 for the months and keep index 0
    ''' for a total.
    ''' </summary>
    Private Sub Modification_Texte_Reel_Chauffage(sender As Object, e As EventArgs) Handles _
            TextBox_BCH01.TextChanged, TextBox_BCH02.TextChanged, TextBox_BCH03.TextChanged, TextBox_BCH04.TextChanged, TextBox_BCH05.TextChanged, TextBox_BCH06.TextChanged, TextBox_BCH07.TextChanged, TextBox_BCH08.TextChanged, TextBox_BCH09.TextChanged, TextBox_BCH10.TextChanged, TextBox_BCH11.TextChanged, TextBox_BCH12.TextChanged,
         TextBox_TConsInt01.TextChanged, TextBox_TConsInt02.TextChanged, TextBox_TConsInt03.TextChanged, TextBox_TConsInt04.TextChanged, TextBox_TConsInt05.TextChanged, TextBox_TConsInt06.TextChanged, TextBox_TConsInt07.TextChanged, TextBox_TConsInt08.TextChanged, TextBox_TConsInt09.TextChanged, TextBox_TConsInt10.TextChanged, TextBox_TConsInt11.TextChanged, TextBox_TConsInt12.TextChanged,
         TextBoxChauffage_TextBase.TextChanged, TextBoxChauffage_DTemetteur.TextChanged, TextBoxChauffage_DTNom.TextChanged, TextBoxChauffage_SurfaceChauffee.TextChanged
        ' When SaisieEnCours returns true for the sender, nothing is read and the model, including
        ' the total, stays as it was.
        If SaisieEnCours(sender) Then Exit Sub
        Try
            FichierBesoinsChauffage.BCH_m(1) =
            Convert.ToDouble(TextBox_BCH01.Text)
        Catch ex As Exception
            ' Writing "0" raises TextChanged again and re-enters this handler. On that pass "0"
            ' parses, so the model value becomes 0 and the recursion stops after one level.
            ' A box left empty while another box changes therefore shows 0.
            TextBox_BCH01.Text = 0
        End Try
        ' Each block stands alone: a failure in one month resets only that box and does not stop
        ' the later boxes from being read.
        Try
            FichierBesoinsChauffage.BCH_m(2) =
            Convert.ToDouble(TextBox_BCH02.Text)
        Catch ex As Exception
            TextBox_BCH02.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(3) =
            Convert.ToDouble(TextBox_BCH03.Text)
        Catch ex As Exception
            TextBox_BCH03.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(4) =
            Convert.ToDouble(TextBox_BCH04.Text)
        Catch ex As Exception
            TextBox_BCH04.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(5) =
            Convert.ToDouble(TextBox_BCH05.Text)
        Catch ex As Exception
            TextBox_BCH05.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(6) =
            Convert.ToDouble(TextBox_BCH06.Text)
        Catch ex As Exception
            TextBox_BCH06.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(7) =
            Convert.ToDouble(TextBox_BCH07.Text)
        Catch ex As Exception
            TextBox_BCH07.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(8) =
            Convert.ToDouble(TextBox_BCH08.Text)
        Catch ex As Exception
            TextBox_BCH08.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(9) =
            Convert.ToDouble(TextBox_BCH09.Text)
        Catch ex As Exception
            TextBox_BCH09.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(10) =
            Convert.ToDouble(TextBox_BCH10.Text)
        Catch ex As Exception
            TextBox_BCH10.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(11) =
            Convert.ToDouble(TextBox_BCH11.Text)
        Catch ex As Exception
            TextBox_BCH11.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.BCH_m(12) =
            Convert.ToDouble(TextBox_BCH12.Text)
        Catch ex As Exception
            TextBox_BCH12.Text = 0
        End Try
        ' The setpoints fill TIntCons_m(1..12) with the same reset-to-0 rule. Slot 0 of this array
        ' is not written here.
        Try
            FichierBesoinsChauffage.TIntCons_m(1) =
            Convert.ToDouble(TextBox_TConsInt01.Text)
        Catch ex As Exception
            TextBox_TConsInt01.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(2) =
            Convert.ToDouble(TextBox_TConsInt02.Text)
        Catch ex As Exception
            TextBox_TConsInt02.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(3) =
            Convert.ToDouble(TextBox_TConsInt03.Text)
        Catch ex As Exception
            TextBox_TConsInt03.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(4) =
            Convert.ToDouble(TextBox_TConsInt04.Text)
        Catch ex As Exception
            TextBox_TConsInt04.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(5) =
            Convert.ToDouble(TextBox_TConsInt05.Text)
        Catch ex As Exception
            TextBox_TConsInt05.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(6) =
            Convert.ToDouble(TextBox_TConsInt06.Text)
        Catch ex As Exception
            TextBox_TConsInt06.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(7) =
            Convert.ToDouble(TextBox_TConsInt07.Text)
        Catch ex As Exception
            TextBox_TConsInt07.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(8) =
            Convert.ToDouble(TextBox_TConsInt08.Text)
        Catch ex As Exception
            TextBox_TConsInt08.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(9) =
            Convert.ToDouble(TextBox_TConsInt09.Text)
        Catch ex As Exception
            TextBox_TConsInt09.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(10) =
            Convert.ToDouble(TextBox_TConsInt10.Text)
        Catch ex As Exception
            TextBox_TConsInt10.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(11) =
            Convert.ToDouble(TextBox_TConsInt11.Text)
        Catch ex As Exception
            TextBox_TConsInt11.Text = 0
        End Try
        Try
            FichierBesoinsChauffage.TIntCons_m(12) =
            Convert.ToDouble(TextBox_TConsInt12.Text)
        Catch ex As Exception
            TextBox_TConsInt12.Text = 0
        End Try

        '***** Données paramétriques
        'Base de température pour calcul des besoins (°C)
        Try
            ' The four parameters are single values on the model and take no part in the total
            ' below.
            FichierBesoinsChauffage.TextBase = Convert.ToDouble(TextBoxChauffage_TextBase.Text)
        Catch ex As Exception
            TextBoxChauffage_TextBase.Text = 0
        End Try
        'Delta T de dimensionnement de l'émetteur (°C)
        Try
            FichierBesoinsChauffage.DTEmetteur = Convert.ToDouble(TextBoxChauffage_DTemetteur.Text)
        Catch ex As Exception
            TextBoxChauffage_DTemetteur.Text = 0
        End Try
        'Delta T de dimensionnement par rapport au climat nominal (°C)
        Try
            FichierBesoinsChauffage.DTNom = Convert.ToDouble(TextBoxChauffage_DTNom.Text)
        Catch ex As Exception
            TextBoxChauffage_DTNom.Text = 0
        End Try
        'Surface chauffée
        Try
            FichierBesoinsChauffage.Chauffage_SurfaceChauffee = Convert.ToDouble(TextBoxChauffage_SurfaceChauffee.Text)
        Catch ex As Exception
            TextBoxChauffage_SurfaceChauffee.Text = 0
        End Try
        '***** Calcul des besoins totaux
        FichierBesoinsChauffage.BCH_m(0) = 0
        ' The total is rebuilt from zero after every monthly slot has been read, so it matches the
        ' twelve values stored in this pass. For example, twelve months of 100 give BCH_m(0) =
        ' 1200, and a box reset to 0 adds nothing to the sum.
        For i As Integer = 1 To 12
            FichierBesoinsChauffage.BCH_m(0) += FichierBesoinsChauffage.BCH_m(i)
        Next
    End Sub

    'Type de chauffage
    Private Sub RadioButtonChauffage_TypeEmetteur0_CheckedChanged(
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        RadioButtonChauffage_TypeEmetteur0.CheckedChanged,
        RadioButtonChauffage_TypeEmetteur1.CheckedChanged

        ' Switching from one button to the other raises CheckedChanged on both, so this handler
        ' runs twice. The stored value depends only on whether TypeEmetteur1 is checked, so both
        ' runs store the same result: 1 when it is checked, otherwise 0.
        FichierBesoinsChauffage.Type_Emetteur = 0
        If RadioButtonChauffage_TypeEmetteur1.Checked = True Then
            FichierBesoinsChauffage.Type_Emetteur = 1
        Else
            FichierBesoinsChauffage.Type_Emetteur = 0
        End If
    End Sub

    ''' <summary>
    ''' Saves the model as it currently stands. No values are re-read from the boxes here, so saving
    ''' depends on the TextChanged handler having already copied them into the model.
    ''' </summary>
    Private Sub Button_SaveFileBesoinsChauffage_Click(sender As Object, e As EventArgs) Handles _
        Button_SaveFileBesoinsChauffage.Click
        ' The starting folder is the BesoinsChauffage subfolder of the process's current working
        ' directory, so it follows any change to that directory.
        SaveFileDialog_BesoinsChauffage.InitialDirectory = Directory.GetCurrentDirectory() + "\BesoinsChauffage"
        If SaveFileDialog_BesoinsChauffage.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The writer opens the chosen file before serialization starts, and an existing file
            ' with that name is overwritten.
            Dim TextWriter As New StreamWriter(SaveFileDialog_BesoinsChauffage.FileName)
            ' The serializer is built for the model's runtime type, so the public members of that
            ' exact type are the ones written.
            Dim DesSer As New XmlSerializer(FichierBesoinsChauffage.GetType)
            Try
                DesSer.Serialize(TextWriter, FichierBesoinsChauffage)
            Finally
                ' Closing in Finally releases the file even when Serialize throws. With no Catch
                ' here, that exception still passes up to the caller.
                TextWriter.Close()
            End Try
        End If
    End Sub
End Class
