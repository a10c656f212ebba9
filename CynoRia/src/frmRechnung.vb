''' <summary>
''' Collects invoice data. Creating the invoice saves the rich text body as a temporary RTF file,
''' copies the text fields into variables outside this form, opens Word or OpenOffice, then disposes
''' the form.
''' </summary>
Friend Class frmRechnung
    Inherits System.Windows.Forms.Form

    Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call In_Bildschirm_einpassen(Me, Nothing)
    End Sub

    Private Sub cmdRechnungErstellen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRechnungErstellen.Click

        rtfRechnungsinhalt.SaveFile(strStrafkostenDocPfad & "straftemp.rtf", RichTextBoxStreamType.RichText)
        RechnungsnummerR = txtRechnungsnummer.Text
        Adresse = rtfAdressat.Text
        Briefanrede = txtBriefanrede.Text
        GeschaeftszeichenR = txtGeschaeftsnummer.Text
        ' If no word processor is available, the form stays open, but the file and variables are
        ' already set.
        If Textverarbeitung_verfuegbar() Then

            ' Any value other than "word" selects OpenOffice.
            If strAuswahlTextverarbeitung = "word" Then
                Wordaufruf()
            Else
                OpenOfficeAufruf()
            End If

            Me.Dispose()

        End If
    End Sub

    Private Sub cmdSchließen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSchließen.Click
        Me.Dispose()
    End Sub

End Class
