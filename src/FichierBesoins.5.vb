Imports System.Runtime.CompilerServices
Imports SoloPAC.Interface_Utilisateur.Onglets
Imports SoloPAC.SimulAvancement

Partial Public Class FichierBesoins
    Inherits System.Windows.Forms.Form

#Region "Pool"

    '--------------------------------------------------------------------------------------------------------------------------------
    ' Modifications des Réels et Température intérieure de la piscine
    '--------------------------------------------------------------------------------------------------------------------------------
    Private Sub Modification_Texte_Reel_Piscine(sender As Object, e As EventArgs) Handles TextBox_TPiscine1.TextChanged, TextBox_TPiscine2.TextChanged, TextBox_TPiscine3.TextChanged, TextBox_TPiscine4.TextChanged, TextBox_TPiscine5.TextChanged, TextBox_TPiscine6.TextChanged, TextBox_TPiscine7.TextChanged, TextBox_TPiscine8.TextChanged, TextBox_TPiscine9.TextChanged, TextBox_TPiscine10.TextChanged, TextBox_TPiscine11.TextChanged, TextBox_TPiscine12.TextChanged, TextBox_TInt1.TextChanged, TextBox_TInt2.TextChanged, TextBox_TInt3.TextChanged, TextBox_TInt4.TextChanged, TextBox_TInt5.TextChanged, TextBox_TInt6.TextChanged, TextBox_TInt7.TextChanged, TextBox_TInt8.TextChanged, TextBox_TInt9.TextChanged, TextBox_TInt10.TextChanged, TextBox_TInt11.TextChanged, TextBox_TInt12.TextChanged, TextBox_Renouv1.TextChanged, TextBox_Renouv2.TextChanged, TextBox_Renouv3.TextChanged, TextBox_Renouv4.TextChanged, TextBox_Renouv5.TextChanged, TextBox_Renouv6.TextChanged, TextBox_Renouv7.TextChanged, TextBox_Renouv8.TextChanged, TextBox_Renouv9.TextChanged, TextBox_Renouv10.TextChanged, TextBox_Renouv11.TextChanged, TextBox_Renouv12.TextChanged, TextBox_Decouv1.TextChanged, TextBox_Decouv2.TextChanged, TextBox_Decouv3.TextChanged, TextBox_Decouv4.TextChanged, TextBox_Decouv5.TextChanged, TextBox_Decouv6.TextChanged, TextBox_Decouv7.TextChanged, TextBox_Decouv8.TextChanged, TextBox_Decouv9.TextChanged, TextBox_Decouv10.TextChanged, TextBox_Decouv11.TextChanged, TextBox_Decouv12.TextChanged, TextBox_Couv1.TextChanged, TextBox_Couv2.TextChanged, TextBox_Couv3.TextChanged, TextBox_Couv4.TextChanged, TextBox_Couv5.TextChanged, TextBox_Couv6.TextChanged, TextBox_Couv7.TextChanged, TextBox_Couv8.TextChanged, TextBox_Couv9.TextChanged, TextBox_Couv10.TextChanged, TextBox_Couv11.TextChanged, TextBox_Couv12.TextChanged
        ' Every box of the grid is wired to this one handler, and each call re-reads all sixty
        ' boxes, not only the sender. Any keystroke therefore rewrites the whole pool needs data
        ' from the screen, unless the sender is left empty or holds a lone "-" while being typed.
        ' The number in a box name is the month and the array index, 1 to 12.
        ' Slot 0 of each array is never written here, so each array needs an upper bound of at
        ' least 12.
        If SaisieEnCours(sender) Then Exit Sub
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(1) = Convert.ToDouble(TextBox_TPiscine1.Text)
        Catch ex As Exception
            ' Any exception lands here, not only a bad format. That includes an empty box, a lone
            ' "-" typed before a negative number, and a value beyond the range of a Double. So a
            ' box left empty or holding a lone "-" while another box changes is set back to 0.
            ' The Integer 0 becomes the text "0".
            TextBox_TPiscine1.Text = 0
        End Try
        ' Each box has its own Try block. A failure in one box resets only that box and does not
        ' stop the later boxes from being read.
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(2) = Convert.ToDouble(TextBox_TPiscine2.Text)
        Catch ex As Exception
            ' Changing Text here, say from "" to "0", raises TextChanged, and this handler runs
            ' again from inside the Catch unless SaisieEnCours stops it. That nested call re-reads
            ' all sixty boxes, finds "0" in this one and stores 0 in its slot; only then does the
            ' outer call go on to the next block. When a box already reads "0" the assignment
            ' changes nothing and raises no event, which is what keeps the nesting finite.
            TextBox_TPiscine2.Text = 0
        End Try
        Try
            ' Example: boxes 3 and 7 of this row are empty when box 1 is edited. The outer pass
            ' resets box 3, whose event starts a nested pass; that pass stores 0 for box 3, resets
            ' box 7 and starts a second nested pass. When both return, the outer pass reaches box
            ' 7, finds "0" and stores 0 again, so both slots end at 0.
            Me.FichierBesoinsPiscine.Piscine_TPiscine(3) = Convert.ToDouble(TextBox_TPiscine3.Text)
        Catch ex As Exception
            TextBox_TPiscine3.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(4) = Convert.ToDouble(TextBox_TPiscine4.Text)
        Catch ex As Exception
            TextBox_TPiscine4.Text = 0
        End Try
        Try
            ' The Try wraps the whole statement, so errors from the member access and the index
            ' are caught as well as parse errors. If FichierBesoinsPiscine is Nothing, or an array
            ' has no slot at this index, the box snaps to "0" instead of the error surfacing; the
            ' nested pass then fails the same way, but setting "0" again raises no event, so it
            ' ends there.
            Me.FichierBesoinsPiscine.Piscine_TPiscine(5) = Convert.ToDouble(TextBox_TPiscine5.Text)
        Catch ex As Exception
            TextBox_TPiscine5.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(6) = Convert.ToDouble(TextBox_TPiscine6.Text)
        Catch ex As Exception
            TextBox_TPiscine6.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(7) = Convert.ToDouble(TextBox_TPiscine7.Text)
        Catch ex As Exception
            TextBox_TPiscine7.Text = 0
        End Try
        Try
            ' Pool temperatures are stored exactly as parsed, with no rounding or unit change, so
            ' "27.25" in a culture with a period as decimal separator stores 27.25.
            Me.FichierBesoinsPiscine.Piscine_TPiscine(8) = Convert.ToDouble(TextBox_TPiscine8.Text)
        Catch ex As Exception
            TextBox_TPiscine8.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(9) = Convert.ToDouble(TextBox_TPiscine9.Text)
        Catch ex As Exception
            TextBox_TPiscine9.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(10) = Convert.ToDouble(TextBox_TPiscine10.Text)
        Catch ex As Exception
            TextBox_TPiscine10.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(11) = Convert.ToDouble(TextBox_TPiscine11.Text)
        Catch ex As Exception
            TextBox_TPiscine11.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TPiscine(12) = Convert.ToDouble(TextBox_TPiscine12.Text)
        Catch ex As Exception
            TextBox_TPiscine12.Text = 0
        End Try

        ' Same pattern for the indoor temperature, into Piscine_TempInt. No range is checked, so
        ' any number the culture accepts is stored as typed.
        Try
            ' A reset in this row starts a nested pass from TextBox_TPiscine1 again, so the whole
            ' pool temperature row is re-read before the outer pass reaches the next TInt box.
            Me.FichierBesoinsPiscine.Piscine_TempInt(1) = Convert.ToDouble(TextBox_TInt1.Text)
        Catch ex As Exception
            TextBox_TInt1.Text = 0
        End Try
        Try
            ' Because no range is checked, anything the parser accepts is kept: "-3" stores -3,
            ' "1e3" stores 1000, and in a culture whose NaN symbol is "NaN", that text stores NaN
            ' rather than resetting the box.
            Me.FichierBesoinsPiscine.Piscine_TempInt(2) = Convert.ToDouble(TextBox_TInt2.Text)
        Catch ex As Exception
            TextBox_TInt2.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(3) = Convert.ToDouble(TextBox_TInt3.Text)
        Catch ex As Exception
            TextBox_TInt3.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(4) = Convert.ToDouble(TextBox_TInt4.Text)
        Catch ex As Exception
            TextBox_TInt4.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(5) = Convert.ToDouble(TextBox_TInt5.Text)
        Catch ex As Exception
            TextBox_TInt5.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(6) = Convert.ToDouble(TextBox_TInt6.Text)
        Catch ex As Exception
            TextBox_TInt6.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(7) = Convert.ToDouble(TextBox_TInt7.Text)
        Catch ex As Exception
            TextBox_TInt7.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(8) = Convert.ToDouble(TextBox_TInt8.Text)
        Catch ex As Exception
            TextBox_TInt8.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(9) = Convert.ToDouble(TextBox_TInt9.Text)
        Catch ex As Exception
            TextBox_TInt9.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(10) = Convert.ToDouble(TextBox_TInt10.Text)
        Catch ex As Exception
            TextBox_TInt10.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(11) = Convert.ToDouble(TextBox_TInt11.Text)
        Catch ex As Exception
            TextBox_TInt11.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_TempInt(12) = Convert.ToDouble(TextBox_TInt12.Text)
        Catch ex As Exception
            TextBox_TInt12.Text = 0
        End Try

        ' Air renewal per month, into Piscine_Renouv. A negative or zero value is stored as is.
        Try
            ' The separator rules shown for the pool row hold here too: with a comma as decimal
            ' separator "0,5" stores 0.5, while "0.5" may fail to parse, in which case the box is
            ' reset to "0" and its slot ends at 0 once a nested pass reads it.
            Me.FichierBesoinsPiscine.Piscine_Renouv(1) = Convert.ToDouble(TextBox_Renouv1.Text)
        Catch ex As Exception
            TextBox_Renouv1.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(2) = Convert.ToDouble(TextBox_Renouv2.Text)
        Catch ex As Exception
            TextBox_Renouv2.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(3) = Convert.ToDouble(TextBox_Renouv3.Text)
        Catch ex As Exception
            TextBox_Renouv3.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(4) = Convert.ToDouble(TextBox_Renouv4.Text)
        Catch ex As Exception
            TextBox_Renouv4.Text = 0
        End Try
        Try
            ' Each Renouv box maps to the slot with its own number, so TextBox_Renouv5 writes
            ' Piscine_Renouv(5); renumbering a box means changing both the control in the Handles
            ' list and the index here.
            Me.FichierBesoinsPiscine.Piscine_Renouv(5) = Convert.ToDouble(TextBox_Renouv5.Text)
        Catch ex As Exception
            TextBox_Renouv5.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(6) = Convert.ToDouble(TextBox_Renouv6.Text)
        Catch ex As Exception
            TextBox_Renouv6.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(7) = Convert.ToDouble(TextBox_Renouv7.Text)
        Catch ex As Exception
            TextBox_Renouv7.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(8) = Convert.ToDouble(TextBox_Renouv8.Text)
        Catch ex As Exception
            TextBox_Renouv8.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(9) = Convert.ToDouble(TextBox_Renouv9.Text)
        Catch ex As Exception
            TextBox_Renouv9.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(10) = Convert.ToDouble(TextBox_Renouv10.Text)
        Catch ex As Exception
            TextBox_Renouv10.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(11) = Convert.ToDouble(TextBox_Renouv11.Text)
        Catch ex As Exception
            TextBox_Renouv11.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Renouv(12) = Convert.ToDouble(TextBox_Renouv12.Text)
        Catch ex As Exception
            TextBox_Renouv12.Text = 0
        End Try

        ' The Decouv boxes feed Piscine_Couv_Decouv, and the Couv boxes below feed
        ' Piscine_Couv_Couv. Nothing here checks the uncovered and covered values of a month
        ' against each other or against any total, so each is stored on its own.
        Try
            ' The Decouv row comes before the Couv row, so a reset of any Decouv box starts a
            ' nested pass that reads all twelve Couv boxes before the outer pass reaches them; the
            ' outer pass then reads them once more.
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(1) = Convert.ToDouble(TextBox_Decouv1.Text)
        Catch ex As Exception
            TextBox_Decouv1.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(2) = Convert.ToDouble(TextBox_Decouv2.Text)
        Catch ex As Exception
            TextBox_Decouv2.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(3) = Convert.ToDouble(TextBox_Decouv3.Text)
        Catch ex As Exception
            TextBox_Decouv3.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(4) = Convert.ToDouble(TextBox_Decouv4.Text)
        Catch ex As Exception
            TextBox_Decouv4.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(5) = Convert.ToDouble(TextBox_Decouv5.Text)
        Catch ex As Exception
            TextBox_Decouv5.Text = 0
        End Try
        Try
            ' Text such as "12" stores 12; nothing rounds or truncates the parsed Double before it
            ' goes into the slot.
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(6) = Convert.ToDouble(TextBox_Decouv6.Text)
        Catch ex As Exception
            TextBox_Decouv6.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(7) = Convert.ToDouble(TextBox_Decouv7.Text)
        Catch ex As Exception
            TextBox_Decouv7.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(8) = Convert.ToDouble(TextBox_Decouv8.Text)
        Catch ex As Exception
            TextBox_Decouv8.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(9) = Convert.ToDouble(TextBox_Decouv9.Text)
        Catch ex As Exception
            TextBox_Decouv9.Text = 0
        End Try
        Try
            ' A successful parse overwrites the slot on every pass even when the text is
            ' unchanged, so any value set in code between passes is replaced by the text the next
            ' pass reads.
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(10) = Convert.ToDouble(TextBox_Decouv10.Text)
        Catch ex As Exception
            TextBox_Decouv10.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(11) = Convert.ToDouble(TextBox_Decouv11.Text)
        Catch ex As Exception
            TextBox_Decouv11.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Decouv(12) = Convert.ToDouble(TextBox_Decouv12.Text)
        Catch ex As Exception
            TextBox_Decouv12.Text = 0
        End Try

        ' Covered duration per month. The same reset rule applies, and the same nested pass runs
        ' when a box is set back to 0.
        Try
            ' The Couv row is the last one read, so a nested pass started by a reset anywhere in
            ' the grid also rewrites this row, and the outer pass reads it again afterwards.
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(1) = Convert.ToDouble(TextBox_Couv1.Text)
        Catch ex As Exception
            TextBox_Couv1.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(2) = Convert.ToDouble(TextBox_Couv2.Text)
        Catch ex As Exception
            TextBox_Couv2.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(3) = Convert.ToDouble(TextBox_Couv3.Text)
        Catch ex As Exception
            TextBox_Couv3.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(4) = Convert.ToDouble(TextBox_Couv4.Text)
        Catch ex As Exception
            TextBox_Couv4.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(5) = Convert.ToDouble(TextBox_Couv5.Text)
        Catch ex As Exception
            TextBox_Couv5.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(6) = Convert.ToDouble(TextBox_Couv6.Text)
        Catch ex As Exception
            TextBox_Couv6.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(7) = Convert.ToDouble(TextBox_Couv7.Text)
        Catch ex As Exception
            TextBox_Couv7.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(8) = Convert.ToDouble(TextBox_Couv8.Text)
        Catch ex As Exception
            TextBox_Couv8.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(9) = Convert.ToDouble(TextBox_Couv9.Text)
        Catch ex As Exception
            TextBox_Couv9.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(10) = Convert.ToDouble(TextBox_Couv10.Text)
        Catch ex As Exception
            TextBox_Couv10.Text = 0
        End Try
        Try
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(11) = Convert.ToDouble(TextBox_Couv11.Text)
        Catch ex As Exception
            TextBox_Couv11.Text = 0
        End Try
        Try
            ' Apart from the sixty array writes and the resets of failed boxes, the handler has no
            ' other effect: it recalculates nothing and refreshes nothing after this last block.
            Me.FichierBesoinsPiscine.Piscine_Couv_Couv(12) = Convert.ToDouble(TextBox_Couv12.Text)
        Catch ex As Exception
            ' Couv12 is the last box whose reset can start a nested pass. If that pass completes
            ' with every box parsing, all sixty slots match the screen when it returns, and the
            ' outer call ends right after.
            TextBox_Couv12.Text = 0
        End Try

    End Sub


#End Region

End Class
