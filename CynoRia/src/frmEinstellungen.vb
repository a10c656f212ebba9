''' <summary>
''' Settings dialog that mirrors program-wide settings held in shared variables. On load it copies
''' those values into its controls, reads the mandate-management path from bdmandate.ini to decide
''' whether the sync option can be used, and shows the invoice counter. The Leave handlers put the
''' last stored value back into a numeric field when the check rejects it. OK copies the controls
''' back into the shared variables, writes the counter file, updates the main form frmStrafkosten
''' and calls Konstanten_speichern, while Cancel closes without copying anything back.
''' </summary>
Friend Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    Private strRegpfad As String
    Private strEigenerRegpfad As String


    Private Sub Bildschirm_einpassen(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        In_Bildschirm_einpassen(Me, Nothing)
    End Sub


    Private Sub frmEinstellungen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Eintragen der Einstellungen in die Einstellungsmaske
        '
        Dim grundstellungen As New clsGrundeinstellungen

        ' Any error below jumps to Fehler, so the fields after the failing step keep their
        ' designer values. Array.IndexOf returns -1 when strUStVorgabe is not among UST_KENNUNGEN,
        ' which leaves the combo box with no selection.
        On Error GoTo Fehler

        ' Umsatzsteuer füllen
        '
        cboUmsatzsteuer.SelectedIndex = Array.IndexOf(UST_KENNUNGEN, strUStVorgabe)

        ' Shown with group separators and two decimals, e.g. 1234.5 becomes 1,234.50 under an
        ' English culture or 1.234,50 under a German one.
        txtSchrittweite.Text = Format(decSchrittweite, "#,##0.00")

        txtStundensatz.Text = Format(decStundensatz, "#,##0.00")

        ' Only ever sets the check box; when the flag is False the box keeps its designer state.
        If bolGebuhrenrahmen_Ausblenden Then
            chkGrenzenAusblendenJa.Checked = True
        End If

        chkEinsteiger.Checked = Einsteiger.An

        txtVortext.Text = strAnfang
        txtNachtext.Text = strEnde
        '
        'Rechnungsnummer ermitteln
        Rechnungsnummer_ermitteln()
        ' Shows whatever intRechnungsZahl holds after Rechnungsnummer_ermitteln has run, so that
        ' call has to come first.
        txtLfdNr.Text = CStr(intRechnungsZahl)

        ' prüfen, ob Pfad zu Mandatsverwaltung besteht
        '

        Dim bdMandatePfad As String = grundstellungen.strQuanoBexPfad("bdmandate.ini")
        ' An empty path skips the file, and str_MV_Allgemein then keeps whatever value it already
        ' held.
        If bdMandatePfad <> "" Then
            Dim strZeile As String
            FileOpen(1, bdMandatePfad, OpenMode.Input)
            Do While Not EOF(1)
                strZeile = LineInput(1)
                ' Every line containing Pfadallg overwrites the path with the text between the
                ' first and second "=", so the last such line wins; "Pfadallg=a=b" yields "a", and
                ' a matching line without "=" raises an error that ends in Fehler.
                If InStr(1, strZeile, "Pfadallg") > 0 Then
                    str_MV_Allgemein = strZeile.Split("="c)(1)
                End If
            Loop
            FileClose(1)
        End If

        If str_MV_Allgemein <> "" Then
            lblMandatsverwaltungvorhanden.Text = "Mandatsverwaltung ist installiert"
            lblMandatsverwaltungvorhanden.ForeColor = Farbe.Gruen
            chkMandat.Enabled = True
        Else
            lblMandatsverwaltungvorhanden.Text = "Mandatsverwaltung ist nicht installiert"
            lblMandatsverwaltungvorhanden.ForeColor = Farbe.Rot

            ' The sync flag is forced to 0 and the invoice frame disabled, so a later OK also
            ' stores 0 because the box stays unchecked.
            chkMandat.Enabled = False
            intMandatSync = 0
            frRechnung.Enabled = False
        End If

        ' The box is checked only when both conditions hold; a sync flag of 1 alone is not enough.
        If str_MV_Allgemein <> "" And intMandatSync = 1 Then
            chkMandat.Checked = True
        Else
            chkMandat.Checked = False
        End If

        ' Textverarbeitung
        '
        Select Case strAuswahlTextverarbeitung
            ' A value other than "word" or "oo" leaves both option buttons as designed.
            Case "word"
                rbWord.Checked = True
            Case "oo"
                rbOpenOffice.Checked = True
        End Select

        ' Tabelle
        '
        Select Case intRVG
            ' Likewise only these four table years select a button; any other year leaves them as
            ' designed.
            Case 2004
                rbAlteTabelle.Checked = True
            Case 2013
                rbNeueTabelle.Checked = True
            Case 2021
                rbTabelle2021.Checked = True
            Case 2025
                rbTabelle2025.Checked = True
        End Select

        ' E-Rechnung
        '
        txtZfname.Text = ZF_Name
        txtZfStrasse.Text = ZF_Strasse
        txtZfPLZ.Text = ZF_PLZ
        txtZfOrt.Text = ZF_Ort
        txtZfUStId.Text = ZF_UStId
        txtZfSteuernummer.Text = ZF_Steuernummer
        txtZfIban.Text = ZF_Iban
        txtZfBic.Text = ZF_Bic
        txtZfKontoInhaber.Text = ZF_KontoInhaber
        txtZfKreditinstitut.Text = ZF_Kreditinstitut

        ' Antragsteller für Kostenfestsetzungsantrag
        '
        txtAntName.Text = ANT_Name
        txtAntVorname.Text = ANT_Vorname
        txtAntGrad.Text = ANT_Grad
        txtAntNation.Text = ANT_Nation

        Exit Sub

Fehler:
        ' Shows the runtime error text on a new line; the form stays open with whatever was filled
        ' before the error.
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & Chr(13) & Chr(10) & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Einstellungen")
        Exit Sub
    End Sub

    Private Sub txtLfdNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLfdNr.Leave

        Dim hilfsfunktionen As New clsHilfsfunktionen

        Dim strReturn As String = txtLfdNr.Text
        Dim dblReturn As Double = hilfsfunktionen.ZahlPruefen(strReturn)
        ' A negative result from ZahlPruefen restores the stored invoice number and keeps focus in
        ' the field; accepted text is converted only in cmdOk_Click.
        If dblReturn < 0 Then
            txtLfdNr.Text = CStr(intRechnungsZahl)
            txtLfdNr.Focus()
        End If
    End Sub

    Private Sub txtSchrittweite_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSchrittweite.Leave

        Dim hilfsfunktionen As New clsHilfsfunktionen

        Dim strReturn As String = txtSchrittweite.Text
        Dim dblReturn As Double = hilfsfunktionen.ZahlPruefen(strReturn)
        ' Same check as for the invoice number, restoring the formatted stored step width.
        If dblReturn < 0 Then
            txtSchrittweite.Text = Format(decSchrittweite, "#,##0.00")
            txtSchrittweite.Focus()
        End If
    End Sub

    Private Sub txtStundensatz_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStundensatz.Leave

        Dim hilfsfunktionen As New clsHilfsfunktionen

        Dim strReturn As String = txtStundensatz.Text
        Dim dblReturn As Double = hilfsfunktionen.ZahlPruefen(strReturn)
        ' Same check again, restoring the formatted stored hourly rate.
        If dblReturn < 0 Then
            txtStundensatz.Text = Format(decStundensatz, "#,##0.00")
            txtStundensatz.Focus()
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' GLOBALE EINSTELLUNGEN ***********************************************

        Dim grundstellungen As New clsGrundeinstellungen

        On Error GoTo Fehler

        strAnfang = txtVortext.Text
        strEnde = txtNachtext.Text
        ' CShort fails on text that is not a whole number within the Short range (up to 32767);
        ' the error ends in Fehler when only strAnfang and strEnde have been changed.
        intRechnungsZahl = CShort(txtLfdNr.Text)

        ' Nummernkreise speichern
        '
        Dim intDatei As Short
        ' FreeFile picks an unused file number, unlike the fixed number 1 in the load handler.
        intDatei = FreeFile()
        FileOpen(intDatei, strRechnungsnummerpfad, OpenMode.Output)
        ' The file receives one less than the entered number: entering 15 stores 14.
        PrintLine(intDatei, CStr(intRechnungsZahl - 1))
        FileClose(intDatei)

        '
        If chkMandat.Checked = True Then
            intMandatSync = 1
        Else
            intMandatSync = 0
        End If

        ' Schrittweite feststellen
        '
        decSchrittweite = CDec(txtSchrittweite.Text)

        ' Umsatzsteuersatz feststellen
        '
        If cboUmsatzsteuer.SelectedIndex >= 0 Then frmStrafkosten.USt_Vorgabe_setzen(UST_KENNUNGEN(cboUmsatzsteuer.SelectedIndex))

        ' Stundensatz feststellen
        '
        decStundensatz = CDec(txtStundensatz.Text)

        ' Grenzen anzeigen?
        '
        Select Case chkGrenzenAusblendenJa.CheckState

            Case System.Windows.Forms.CheckState.Checked
                bolGebuhrenrahmen_Ausblenden = True

            Case Else
                bolGebuhrenrahmen_Ausblenden = False

        End Select

        ' Einsteiger-Modus
        '
        If chkEinsteiger.Checked <> Einsteiger.An Then
            Einsteiger.An = chkEinsteiger.Checked
            frmStrafkosten.Einsteiger_neu_einlesen()
        End If

        ' Textverarbeitung
        '

        If rbWord.Checked = True Then
            ' strVorlage is replaced by the standard letterhead only when the word processor
            ' actually changes, while the templates are reloaded on every OK.
            If strAuswahlTextverarbeitung = "oo" Then
                strVorlage = frmStrafkosten.Standardbriefkopf("word")
            End If
            strAuswahlTextverarbeitung = "word"
            ' Vorlagen laden
            frmStrafkosten.loadVorlagen()
        Else
            ' Any state other than rbWord checked selects "oo".
            If strAuswahlTextverarbeitung = "word" Then
                strVorlage = frmStrafkosten.Standardbriefkopf("oo")
            End If
            strAuswahlTextverarbeitung = "oo"
            ' Vorlagen laden
            frmStrafkosten.loadVorlagen()
        End If

        ' Tabelle
        '
        If rbNeueTabelle.Checked = True Then
            ' With no option checked intRVG keeps its previous year.
            intRVG = 2013
        ElseIf rbAlteTabelle.Checked = True Then
            intRVG = 2004
        ElseIf rbTabelle2021.Checked = True Then
            intRVG = 2021
        ElseIf rbTabelle2025.Checked = True Then
            intRVG = 2025

        End If

        ' Kreditinstitut und Antragsteller für Kostenfestsetzungsantrag
        '
        ZF_Kreditinstitut = txtZfKreditinstitut.Text.Trim
        ' These names, like the bank name above, are always overwritten after trimming, even with
        ' an empty string, unlike the e-invoice fields below.
        ANT_Name = txtAntName.Text.Trim
        ANT_Vorname = txtAntVorname.Text.Trim
        ANT_Grad = txtAntGrad.Text.Trim
        ANT_Nation = txtAntNation.Text.Trim

        ' E-Rechnung
        '
        Dim zahl As Integer = 0

        ' Each non-empty e-invoice field is stored and counted; an empty one leaves the stored
        ' value unchanged and is not counted.
        If txtZfname.Text <> "" Then
            ZF_Name = txtZfname.Text
            zahl += 1
        End If
        If txtZfStrasse.Text <> "" Then
            ZF_Strasse = txtZfStrasse.Text
            zahl += 1
        End If
        If txtZfPLZ.Text <> "" Then
            ZF_PLZ = txtZfPLZ.Text
            zahl += 1
        End If
        If txtZfOrt.Text <> "" Then
            ZF_Ort = txtZfOrt.Text
            zahl += 1
        End If
        If txtZfUStId.Text <> "" Then
            ZF_UStId = txtZfUStId.Text
            zahl += 1
        End If
        If txtZfSteuernummer.Text <> "" Then
            ZF_Steuernummer = txtZfSteuernummer.Text
            zahl += 1
        End If
        If txtZfIban.Text <> "" Then
            ZF_Iban = txtZfIban.Text
            zahl += 1
        End If
        If txtZfBic.Text <> "" Then
            ZF_Bic = txtZfBic.Text
            zahl += 1
        End If
        If txtZfKontoInhaber.Text <> "" Then
            ZF_KontoInhaber = txtZfKontoInhaber.Text
            zahl += 1
        End If

        ' All nine fields must be filled unless the VAT setting is "0K"; with eight filled and
        ' another setting the message appears. Return leaves the form open and skips the toolbar
        ' update and Konstanten_speichern, but the values assigned above, the counter file and the
        ' reloaded templates are already in effect.
        If zahl < 9 AndAlso strUStVorgabe <> "0K" Then
            MsgBox("Bitte füllen Sie alle Felder für die E-Rechnung aus! Anderenfalls ist eine E-Rechnung nicht möglich.", MsgBoxStyle.Exclamation, "QuanoBex RVG premium: E-Rechnung-Ausgabe")
            Return
        End If


        ' Shows the chosen table year on the main toolbar, e.g. "RVG 2025".
        frmStrafkosten.ToolStripButtonRVG.Text = "RVG " & CStr(intRVG)

        ' Konstanten zurückschreiben
        '
        Dim blnSpeicherung As Boolean = grundstellungen.Konstanten_speichern

        ' Hiding keeps the form instance alive. Cancel closes it instead. The result ends the
        ' dialog, so that Mono frees the main window again.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        Exit Sub

Fehler:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & Chr(13) & Chr(10) & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehler beim Speichern der Einstellungen")
        Exit Sub
    End Sub

    Private Sub cmdAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrechen.Click
        ' No control value is copied back, so the shared settings keep what they held, apart from
        ' the sync flag and path that Load itself may have set.
        Me.Close()
    End Sub


End Class
