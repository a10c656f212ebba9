''' <summary>
''' Lets the user view and change five storage folders that the program keeps in global variables.
''' On load the text boxes are filled from those globals, and each browse button sends its own box
''' through Pfad_waehlen, which opens the folder dialog via Ordner_waehlen. A reset button can
''' refill the boxes with defaults derived from clsGrundeinstellungen.ComDocPfad. The globals change
''' only when OK copies the boxes back and calls Konstanten_speichern; Cancel closes without
''' copying, so edits and resets are discarded.
''' </summary>
Public Class frmPfadEinstellungen

    ''' <summary>
    ''' Handles the same Load event as frmPfadEinstellungen_Load and passes Nothing as the second
    ''' argument; the text box contents do not depend on it.
    ''' </summary>
    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles Me.Load
        In_Bildschirm_einpassen(Me, Nothing)
    End Sub


    Private Sub frmPfadEinstellungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The Rechnungsnummer box holds the general path, not an invoice path. cmdOK_Click writes
        ' the boxes back in the same pairing, so a change here must be mirrored there.
        txtRechnungsnummerPfad.Text = strStrafkostenAllgemeinPfad
        txtRechnungsPfad.Text = strStrafkostenRechnungsPfad
        txtERechnungsPfad.Text = strERechnungsPfad
        txtZeiterfassungPfad.Text = strZeiterfassungPfad
        txtRechnungsVorlagePfad.Text = strStrafkostenVorlagenPfad

    End Sub


    ''' <summary>
    ''' Ordner auswählen lassen
    ''' </summary>
    ''' <returns>Der gewählte Ordner mit abschließendem "\" wie die Standardpfade, "" bei Abbruch</returns>
    Private Function Ordner_waehlen(owner As IWin32Window, strTitel As String, strStartpfad As String) As String

        Using dlg As New FolderBrowserDialog With {.Description = strTitel, .SelectedPath = strStartpfad, .ShowNewFolderButton = True}
            ' Trailing slashes are trimmed and exactly one backslash is appended, so "C:\Docs" and
            ' "C:\Docs\" both become "C:\Docs\". This matches the trailing backslash of the
            ' defaults in cmdStandardpfade_Click.
            If dlg.ShowDialog(owner) = DialogResult.OK Then Return dlg.SelectedPath.TrimEnd("\"c, "/"c) & "\"
        End Using
        ' Cancelling or closing the dialog yields "", which Pfad_waehlen reads as "keep the old
        ' value".
        Return ""

    End Function


    Private Sub Pfad_waehlen(txt As TextBox, strTitel As String)

        Dim pfadOrdner = Ordner_waehlen(Me, strTitel, txt.Text)

        ' An empty result means the dialog was cancelled, so the box keeps its previous path
        ' instead of being cleared.
        If pfadOrdner <> "" Then
            txt.Text = pfadOrdner
        End If

    End Sub


    ''' <summary>
    ''' Each browse handler passes only its text box and a dialog title. The chosen folder stays in
    ''' the box until OK is pressed.
    ''' </summary>
    Private Sub btnZeiterfassungPfad_Click(sender As Object, e As EventArgs) Handles btnZeiterfassungPfad.Click

        Pfad_waehlen(txtZeiterfassungPfad, "Gemeinsamer Ordner der Zeiterfassung (bei mehreren Personen im Netz)")

    End Sub


    Private Sub btnERechnungsPfad_Click(sender As Object, e As EventArgs) Handles btnERechnungsPfad.Click

        Pfad_waehlen(txtERechnungsPfad, "Speicherort der E-Rechnungen (PDF); darin wird je Jahr ein Ordner angelegt")

    End Sub


    Private Sub btnRechnungsnummerPfad_Click(sender As Object, e As EventArgs) Handles btnRechnungsnummerPfad.Click

        Pfad_waehlen(txtRechnungsnummerPfad, "Allgemeiner Speicherpfad (Rechnungsnummer, Umsatzsteuer, Basiszins usw.)")

    End Sub


    Private Sub btnRechnungsPfad_Click(sender As Object, e As EventArgs) Handles btnRechnungsPfad.Click

        Pfad_waehlen(txtRechnungsPfad, "Speicherpfad für die Rechnungen")

    End Sub


    Private Sub btnRechnungsVorlagePfad_Click(sender As Object, e As EventArgs) Handles btnRechnungsVorlagePfad.Click

        Pfad_waehlen(txtRechnungsVorlagePfad, "Speicherpfad für die Rechnungsvorlagen")

    End Sub


    Private Sub cmdStandardpfade_Click(sender As Object, e As EventArgs) Handles cmdStandardpfade.Click

        ' vbDefaultButton2 makes No the default, so pressing Enter leaves the boxes untouched. The
        ' message lists the current values so they can be typed back by hand.
        If MsgBox("Bitte notieren Sie sich vorher die eingestellten Pfade, damit Sie sie bei Bedarf wieder eintragen können:" & vbNewLine & vbNewLine _
                & "Allgemein: " & txtRechnungsnummerPfad.Text & vbNewLine _
                & "Rechnungen: " & txtRechnungsPfad.Text & vbNewLine _
                & "E-Rechnungen: " & txtERechnungsPfad.Text & vbNewLine _
                & "Rechnungsvorlagen: " & txtRechnungsVorlagePfad.Text & vbNewLine _
                & "Zeiterfassung: " & txtZeiterfassungPfad.Text & vbNewLine _
                & vbNewLine & "Die Dateien in diesen Ordnern werden nicht verschoben." & vbNewLine _
                & vbNewLine & "Sollen die Felder auf die Standardpfade zurückgestellt werden? Wirksam wird das erst mit ""Speichern"".",
                vbYesNo + vbDefaultButton2 + vbQuestion + vbCritical, "QuanoBex RVG premium: Pfadeinstellungen") = MsgBoxResult.Yes Then

            ' A fresh instance is created here only to read ComDocPfad.
            Dim clsGrundeinstellungen = New clsGrundeinstellungen
            ' The default paths are joined by plain concatenation, so this relies on ComDocPfad
            ' ending in a backslash. With "C:\Docs\", the invoices default to
            ' "C:\Docs\QuanoBexData\QuanoBex-RVGpremium\RVGpremium-Rechnungen\".
            Dim strQuanobexDataOrdner = clsGrundeinstellungen.ComDocPfad & "QuanoBexData\"
            Dim strDokumentenOrdner = strQuanobexDataOrdner & "QuanoBex-RVGpremium\RVGpremium-Rechnungen\"

            ' E-invoices and time tracking go inside the invoice folder, while general files and
            ' templates sit directly under QuanoBexData. Every default ends in a backslash.
            txtRechnungsnummerPfad.Text = strQuanobexDataOrdner & "Allgemein\"
            txtRechnungsPfad.Text = strDokumentenOrdner
            txtERechnungsPfad.Text = strDokumentenOrdner & "E-Rechnungen\"
            txtRechnungsVorlagePfad.Text = strQuanobexDataOrdner & "bdVorlagen\"
            txtZeiterfassungPfad.Text = strDokumentenOrdner & "Zeiterfassung\"

        End If

    End Sub


    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' Optionswerte einlesen und in globale Variablen eintragen

        Dim clsGrundeinstellungen = New clsGrundeinstellungen

        ' Text is copied exactly as typed, so a manually entered path keeps whatever ending it
        ' has. Only folders chosen through the dialog get the trailing backslash.
        strStrafkostenAllgemeinPfad = txtRechnungsnummerPfad.Text
        strStrafkostenRechnungsPfad = txtRechnungsPfad.Text
        strERechnungsPfad = txtERechnungsPfad.Text
        strZeiterfassungPfad = txtZeiterfassungPfad.Text
        strStrafkostenVorlagenPfad = txtRechnungsVorlagePfad.Text

        ' ... und speichern
        Dim blnOK = clsGrundeinstellungen.Konstanten_speichern
        Me.Close()

    End Sub


    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click

        ' Closing without copying leaves the globals as they were when the form loaded.
        Me.Close()

    End Sub

End Class
