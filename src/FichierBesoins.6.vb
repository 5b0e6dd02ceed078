' Copies the state of twelve Oui/Non radio-button pairs into slots 1 to 12 of
' FichierBesoinsPiscine.Piscine_Ouverte, then lets the user save that whole object as an XML file.
' The two handlers share only that object, so a save writes whatever the buttons held at their
' last change. Slot 0 of the array is never written here.
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class FichierBesoins
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All 24 buttons run this one handler, and it rebuilds all twelve slots on each call rather
    ''' than only the slot that changed. This means the order in which a pair's two CheckedChanged
    ''' events fire makes no difference.
    ''' </summary>
    Private Sub OuverturePiscine_CheckedChanged(sender As Object, e As EventArgs) Handles _
                                            RB1_Non.CheckedChanged,
                                            RB1_Oui.CheckedChanged, RB2_Non.CheckedChanged, RB2_Oui.CheckedChanged, RB3_Non.CheckedChanged, RB3_Oui.CheckedChanged, RB4_Non.CheckedChanged, RB4_Oui.CheckedChanged, RB5_Non.CheckedChanged, RB5_Oui.CheckedChanged, RB6_Non.CheckedChanged, RB6_Oui.CheckedChanged, RB11_Non.CheckedChanged, RB11_Oui.CheckedChanged, RB10_Non.CheckedChanged, RB10_Oui.CheckedChanged, RB9_Non.CheckedChanged, RB9_Oui.CheckedChanged, RB8_Non.CheckedChanged, RB8_Oui.CheckedChanged, RB7_Non.CheckedChanged, RB7_Oui.CheckedChanged, RB12_Non.CheckedChanged, RB12_Oui.CheckedChanged
        ' Only the Oui button decides the value. For example, if RB3_Oui is checked, slot 3
        ' becomes 1; if RB3_Non is checked or neither button is checked, slot 3 becomes 0.
        If RB1_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(1) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(1) = 0
        End If
        If RB2_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(2) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(2) = 0
        End If
        If RB3_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(3) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(3) = 0
        End If
        If RB4_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(4) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(4) = 0
        End If
        If RB5_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(5) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(5) = 0
        End If
        If RB6_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(6) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(6) = 0
        End If
        If RB7_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(7) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(7) = 0
        End If
        If RB8_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(8) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(8) = 0
        End If
        If RB9_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(9) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(9) = 0
        End If
        If RB10_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(10) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(10) = 0
        End If

        If RB11_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(11) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(11) = 0
        End If

        If RB12_Oui.Checked Then
            FichierBesoinsPiscine.Piscine_Ouverte(12) = 1
        Else
            FichierBesoinsPiscine.Piscine_Ouverte(12) = 0
        End If
    End Sub

    Private Sub Button_SaveFileBesoinsPiscine_Click(sender As Object, e As EventArgs) Handles Button_SaveFileBesoinsPiscine.Click

        ' The dialog opens in a BesoinsPiscine folder under the process's current working
        ' directory, which is not necessarily the folder holding the executable.
        SaveFileDialog_BesoinsPiscine.InitialDirectory = Directory.GetCurrentDirectory() + "\BesoinsPiscine"
        ' Cancelling the dialog leaves the handler without creating or touching any file.
        If SaveFileDialog_BesoinsPiscine.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'Creates a new StreamWriter.
            Dim writer As New System.IO.StreamWriter(SaveFileDialog_BesoinsPiscine.FileName)
            'Creates a new XMLSerializer that uses the StreamWriter to write to the specified xml file.
            Dim mySerializer As New XmlSerializer(FichierBesoinsPiscine.GetType)
            ' The StreamWriter has already created or emptied the target file, so if Serialize
            ' throws, the file can be left empty or partly written. The serializer is built from
            ' the object's runtime type.
            Try
                'This section that uses the StreamWriter and XMLSerializer to create/overwrite the specified xml file.
                mySerializer.Serialize(writer, FichierBesoinsPiscine)

            Finally
                ' Closing in Finally flushes the buffered XML and releases the file handle even
                ' when serialization fails.
                writer.Close()
            End Try
        End If
    End Sub
End Class
