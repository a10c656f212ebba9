' Runs the trial or licence check before the main form opens. On load it reads stored licence data
' from a file in the local program folder and generates a key from the manufacturer, a fixed
' product string and the name. A matching registration opens the main form at once. Otherwise,
' Daten_prüfen counts down the remaining trial starts. Once the shared flag bolTestablauf is set,
' Abschalten disables the start button.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class frmDemo
	Inherits System.Windows.Forms.Form
	' Programm: frmDemo
	' Formular für einen RVG-Premium-Testlauf
	
	' 27.04.2021 erstellt
	
	Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        modDesign.In_Bildschirm_einpassen(Me, New Rectangle())
	End Sub
	
    Private Sub frmDemo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        modDesign.Logo_einsetzen(Image1, True)

        ' The licence file must sit in the local program folder. Without it no trial is possible,
        ' so the main form and this form are both closed.
        strLizenzdatei = strPfadQuanoBexLocal & "ts_installRP.dll"

        If Datei_existiert(strLizenzdatei) = False Then
            Lizenzdateifehlt()
            frmStrafkosten.Close()
            Me.Close()
        Else
            Call Datei_lesen(strHersteller, strProdukt, strName, strRegistrierung, lngAufrufe)
            ' The stored product name is overwritten before key generation, so the expected key is
            ' always derived from this fixed product string.
            strProdukt = "QuanoBex - RVG premium 3.1"
            strSchluessel = Lizenz_erzeugen(strHersteller, strProdukt, strName)

            ' A matching registration skips the trial counter entirely. Exit Sub prevents
            ' Abschalten and the counter label from running for registered users.
            If strRegistrierung = strSchluessel Then
                frmStrafkosten.Show()
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Exit Sub
            Else
                Call Daten_prüfen()
            End If
        End If

        Abschalten()

        lblDatum.Text = lngAufrufe

        ' Zero or fewer remaining starts are shown in red.
        If lngAufrufe <= 0 Then lblDatum.ForeColor = Farbe.Rot

    End Sub

	Private Sub cmdRegistrierung_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegistrierung.Click
		frmRegistrierung.Show()
	End Sub
	
	Private Sub Daten_prüfen()

        ' strNeu must begin with three digits, because its first three characters are taken as the
        ' check number.
        lngPrüfzahl = CInt(VB.Left(strNeu, 3))

        ' The check number must equal the first three digits of (starts + 3) * 127. For example,
        ' 15 starts gives 18 * 127 = 2286, so the expected value is 228. Any mismatch resets the
        ' counter to zero, which ends the trial.
        If lngPrüfzahl <> CDbl(VB.Left(CStr((lngAufrufe + 3) * 127), 3)) Then lngAufrufe = 0

        If lngAufrufe > 0 Then
            If bolTestablauf = False Then
                lngAufrufe = lngAufrufe - 1
                ' The decremented count is written back before the greeting, so each opened form
                ' uses up one start.
                Datei_schreiben()
                Begruessung()
            End If
        Else
            If bolTestablauf = False Then
                ' The flag is set before the message, so a repeated check neither shows it again
                ' nor touches the counter. Abschalten then disables starting.
                bolTestablauf = True
                'UPGRADE_WARNING: Die Eingabeaufforderungs-Hilfefunktion MsgBox hat ein anderes Verhalten. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Y04A4CDCE-8554-476E-802B-CAFE17DC820E"'
                MsgBox("Die Testphase ist abgelaufen." & vbCrLf & vbCrLf & _
                       "Lassen Sie sich registrieren, um das Programm wieder benutzen zu können." & vbCrLf & _
                       "Sie können das Programm in unserem Shop online bestellen (www.quanobex.de).", MsgBoxStyle.Critical, _
                       "QuanoBex RVG premium: Testphase abgelaufen!")
            End If
        End If

	End Sub
	
	''' <summary>
	''' The wording switches between singular and plural when exactly one start remains.
	''' </summary>
	Private Sub Begruessung()

        'UPGRADE_WARNING: Die Eingabeaufforderungs-Hilfefunktion MsgBox hat ein anderes Verhalten. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Y04A4CDCE-8554-476E-802B-CAFE17DC820E"'
		MsgBox("Sie befinden sich in der Testphase. Von 15 möglichen Programmaufrufen " & If(lngAufrufe = 1, "steht Ihnen noch 1 Aufruf", "stehen Ihnen noch " & lngAufrufe & " Aufrufe") & " zur Verfügung." & vbCrLf & vbCrLf & _
		"Nach Ablauf der Testphase ist ein Programmstart ohne Registrierungsnummer nicht mehr möglich." & vbCrLf & vbCrLf & "Sie können das Programm in unserem Shop online bestellen (www.quanobex.de).", MsgBoxStyle.Information, "QuanoBex RVG premium: Testphase")
		
	End Sub
	
	Private Sub Lizenzdateifehlt()

        'UPGRADE_WARNING: Die Eingabeaufforderungs-Hilfefunktion MsgBox hat ein anderes Verhalten. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Y04A4CDCE-8554-476E-802B-CAFE17DC820E"'
        MsgBox("Die notwendige Lizenzdatei fehlt. Sie wurde manuell verändert oder entfernt." & vbCrLf & _
            "Es ist daher keine Testphase mehr möglich. Ein Testbetrieb ist nur nach einer Neuinstallation möglich." & vbCrLf & _
            "Sie können das aktuelle Programm auf unserer Seite herunterladen." & vbCrLf & _
            "www.quanobex.de - QuanoBex - Werkzeuge für Juristen, Musterweg 1, 12345 Musterstadt.", _
            MsgBoxStyle.Critical, "QuanoBex RVG premium: Lizenzdatei nicht vorhanden!")

    End Sub

    Private Sub Programm_abgebrochen()

        'UPGRADE_WARNING: Die Eingabeaufforderungs-Hilfefunktion MsgBox hat ein anderes Verhalten. Klicken Sie für weitere Informationen hier: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="Y04A4CDCE-8554-476E-802B-CAFE17DC820E"'
        MsgBox("Sie haben manuelle Veränderungen an den Lizenzeinstellungen vorgenommen. " & vbCrLf & _
		"Der Programmstart wird abgebrochen!", MsgBoxStyle.Critical, "QuanoBex RVG premium: Programmabbruch")
		' Setting the flag lets Abschalten disable the start button.
		bolTestablauf = True
		
	End Sub
	
	Private Sub Abschalten()
        ' The button is only ever disabled here, never re-enabled.
        If bolTestablauf = True Then cmdStart.Enabled = False
	End Sub
	
	Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
		' The main form is shown before this form is disposed, so the application keeps a visible
		' window.
		frmStrafkosten.Show()
        Me.DialogResult = DialogResult.OK
        Me.Dispose()
	End Sub
	
	Private Sub cmdAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrechen.Click
        ' Cancelling closes the main form as well, so nothing is left open.
        frmStrafkosten.Close()
        Me.Dispose()
    End Sub
End Class
