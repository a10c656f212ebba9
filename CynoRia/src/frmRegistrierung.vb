' Collects manufacturer, product, name and registration number, and accepts the registration only
' when the number equals the key Lizenz_erzeugen derives from the first three. On success,
' Datei_schreiben is called and control passes from frmDemo to frmStrafkosten.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmRegistrierung

    Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        In_Bildschirm_einpassen(Me)
    End Sub
    Private Sub frmRegistrierung_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Logo_einsetzen(Image1, True)
        txtHersteller.Text = "QuanoBex"
        ' Prefills the product from the shared strProdukt field, which OKButton_Click later
        ' overwrites with whatever the user leaves in this box.
        txtProdukt.Text = strProdukt
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click


        If txtRegistrierung.Text <> "" And txtProdukt.Text <> "" And txtName.Text <> "" And txtRegistrierung.Text <> "" Then
            ' The shared fields are assigned before the key check, so they hold the entered values
            ' even when the number turns out wrong.
            strHersteller = txtHersteller.Text
            strProdukt = txtProdukt.Text
            strName = txtName.Text
            strRegistrierung = txtRegistrierung.Text
        Else
            VB.MsgBox("Ihre Eintragungen sind nicht vollständig." & vbNewLine & "Bitte ergänzen Sie diese!", MsgBoxStyle.Information, "QuanoBex RVG premium: Registrierungsdaten unvollständig")
            txtName.Focus()
            Exit Sub
        End If

        ' The key depends only on manufacturer, product and name, and the registration number must
        ' match it as a whole string.
        strSchluessel = Lizenz_erzeugen(strHersteller, strProdukt, strName)

        If strSchluessel = strRegistrierung Then
            Call Datei_schreiben()
            VB.MsgBox("Herzlichen Glückwunsch!" & vbNewLine & "Sie haben sich erfolgreich registriert!", MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Registrierung erfolgreich")
            ' OK, like frmDemo's own ways to the main form; a plain Close would end the program.
            frmDemo.DialogResult = DialogResult.OK
            frmDemo.Close()
            frmStrafkosten.Show()
            Me.Close()
        Else
            VB.MsgBox("Die Registrierungsnummer stimmt nicht mit den Angaben auf dem Registrierungsformular überein." & vbNewLine & "Überprüfen Sie die Schreibweise und versuchen Sie es erneut.", MsgBoxStyle.Information, "QuanoBex RVG premium: Registrierungsdaten überprüfen")
        End If

    End Sub
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        ' Cancel only closes this form, leaving the shared fields and frmDemo as they are.
        Me.Close()
    End Sub
End Class
