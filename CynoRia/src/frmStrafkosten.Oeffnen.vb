' Saves, resets and opens fee invoices on the form. The agreed-expenses section is written as a
' block to an already-open file number, and the time-billing list is loaded back into its edit
' fields. A full reset clears the fields and module variables and replays the form's load handler
' and every discard handler. Invoices (.lsr) and template invoices (.lsv) are picked through file
' dialogs, a generated template menu or the command line, then loaded by Rechnung_oeffnen_alt. The
' two dialog paths reset the form first, and the template path asks for template values
' afterwards.
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ' Gilt nur für Mandantendaten


    Private Sub VereinbarteAuslagen_schreiben(intDateinummer As Short)
        Dim lviAuslage As ListViewItem

        ' The section is left out only in the default state: no agreed expenses, the RVG checkbox
        ' ticked and a time interval of 0.
        If lvVereinbarteAuslagen.Items.Count = 0 Then
            If chkWeitereAuslagenRVG.Checked = True Then
                If Zeittakt() = 0 Then
                    Return
                End If
            End If
        End If
        PrintLine(intDateinummer, "$VereinbarteAuslagen$")
        ' Checkbox flag and interval joined by a pipe, e.g. ticked with interval 15 gives "1|15",
        ' and ticked with interval 0 gives "1|".
        PrintLine(intDateinummer, If(chkWeitereAuslagenRVG.Checked, "1", "0") & "|" & If(Zeittakt() > 0, CStr(Zeittakt()), ""))
        ' The count line tells the reader how many three-line item records follow; each item
        ' writes its text and subitems 1 and 2.
        PrintLine(intDateinummer, CStr(lvVereinbarteAuslagen.Items.Count))
        For Each lviAuslage In lvVereinbarteAuslagen.Items
            PrintLine(intDateinummer, lviAuslage.Text)
            PrintLine(intDateinummer, lviAuslage.SubItems(1).Text)
            PrintLine(intDateinummer, lviAuslage.SubItems(2).Text)
        Next
    End Sub

    Friend Function Vereinbarung_Bezeichnung() As String
        Dim strStandardText As String
        ' Entered text is trimmed and appended after a space, e.g. "  Nachtrag " with option 3a
        ' gives "Vergütungsvereinbarung (§ 3a RVG) Nachtrag"; blank text returns only the standard
        ' label.
        strStandardText = If(optGebuehrenvereinbarung_34.Checked = True, "Gebührenvereinbarung (§ 34 RVG)", "Vergütungsvereinbarung (§ 3a RVG)")
        If txtVereinbarung_Bezeichnung.Text.Trim <> "" Then
            Return strStandardText & " " & txtVereinbarung_Bezeichnung.Text.Trim
        End If
        Return strStandardText
    End Function

    Private Sub lvZeitverguetung_ItemActivate(sender As Object, e As EventArgs) Handles lvZeitverguetung.ItemActivate
        Dim intSuchstelle As Integer
        Dim dblStunden As Double
        Dim dblMinuten As Double

        txtZeitverguetung_Beschreibung.Text = lvZeitverguetung.SelectedItems(0).Text
        ' The duration column is split at its first colon (InStr is 1-based), e.g. "2:30" puts the
        ' colon at 2, Left takes "2" for the hours and Right takes the last 2 characters, "30",
        ' for the minutes.
        intSuchstelle = InStr(lvZeitverguetung.SelectedItems(0).SubItems(1).Text, ":")
        dblStunden = Strings.Left(lvZeitverguetung.SelectedItems(0).SubItems(1).Text, intSuchstelle - 1)
        txtZeitverguetung_Stunden.Text = dblStunden
        ' Passing through a Double drops leading zeros, so "05" minutes is shown as 5.
        dblMinuten = Strings.Right(lvZeitverguetung.SelectedItems(0).SubItems(1).Text, Len(lvZeitverguetung.SelectedItems(0).SubItems(1).Text) - intSuchstelle)
        txtZeitverguetung_Minuten.Text = dblMinuten
        txtZeitverguetung_Stundensatz.Text = lvZeitverguetung.SelectedItems(0).SubItems(2).Text
        ' Datum aus ListView übernehmen
        Dim provDatum As Date
        ' The date is taken only when a fifth column exists and parses; otherwise the picker keeps
        ' its current value.
        If lvZeitverguetung.SelectedItems(0).SubItems.Count > 4 AndAlso Date.TryParse(lvZeitverguetung.SelectedItems(0).SubItems(4).Text, provDatum) Then
            dtpZeitverguetung_Datum.Value = provDatum
        End If
    End Sub

    Private Sub cmdVerguetungsvereinbarung_Verwerfen_Click(sender As Object, e As EventArgs) Handles cmdVerguetungsvereinbarung_Verwerfen.Click
        ' Setzt die Vergütungsvereinbarung zurück
        lvZeitverguetung.Items.Clear()
        ' Puts every agreement field back to its starting value: 3a option, RVG expenses ticked,
        ' no interval, today's date.
        txtZeitverguetung_Beschreibung.Text = ""
        txtZeitverguetung_Stunden.Text = 0
        txtZeitverguetung_Minuten.Text = 0
        txtZeitverguetung_Stundensatz.Text = 0
        ' Runs after the rate is set to 0, so whatever rate it proposes is not overwritten.
        Stundensatz_vorschlagen()
        optVerguetungsvereinbarung_3a.Checked = True
        txtVereinbarung_Bezeichnung.Text = ""
        txtPauschalverguetung_Erlaeuterung.Text = ""
        txtPauschalverguetung_Betrag.Text = 0
        lvVereinbarteAuslagen.Items.Clear()
        VereinbarteAuslagen_Felder_leeren()
        chkWeitereAuslagenRVG.Checked = True
        txtZeitverguetung_Takt.Text = ""
        intTaktBestaetigt = 0
        dtpZeitverguetung_Datum.Value = Date.Today
        ' Recalculated last so the totals reflect the cleared fields.
        Zeitverguetung_ausrechnen()
    End Sub

    Private Sub ToolStripButtonNeu_Click(sender As Object, e As EventArgs) Handles ToolStripButtonNeu.Click
        ' Zurücksetzen aller Angaben der Liquidation

        On Error GoTo Err_Liquidation_neu

        ' Any runtime error from here on jumps to the message at the end and skips the remaining
        ' resets.
        Aktuelle_Datei_merken("")
        Musterwerte_zuruecksetzen()
        Hinweise_zuruecksetzen()
        dgvGebuehren.Rows.Clear()
        intGebuehrenAnzahl = 0
        Gemeinsamer_Wert_setzen(0)
        Angelegenheiten_zuruecksetzen()

        ' Ausgangszustand setzen
        Position_anpassen(20)
        Neu_Rechnen()
        tvTreeView.Nodes.Clear()
        ' The load handler and then each discard handler are replayed with this form and empty
        ' event args, so every section returns to its startup state.
        frmStrafkosten_Load(Me, System.EventArgs.Empty)
        cmdVerwerfenKopien_Click(Me, System.EventArgs.Empty)
        cmdDateiversendungverwerfen_Click(Me, System.EventArgs.Empty)
        cmd7001_7002_Verwerfen_Click(Me, System.EventArgs.Empty)
        cmd7003_7006_Reiseauslagen_verwerfen_Click(Me, System.EventArgs.Empty)
        cmd7007_verwerfen_Click(Me, System.EventArgs.Empty)
        cmdSonstigeAuslagen_Click(Me, System.EventArgs.Empty)
        cmdBegruendungVerwerfen_Click(Me, System.EventArgs.Empty)
        cmdVerguetungsvereinbarung_Verwerfen_Click(Me, System.EventArgs.Empty)
        cmdVorschuesse_verwerfen_Click(Me, System.EventArgs.Empty)
        strBegruendung = ""
        intGebuehrennummer = 0
        intGrundgebuehrenzaehler = 0 ' Zaehler fuer die Mittelgebuehren
        intPauschale_Ermittlungsverfahren = 0
        intPauschale_Hauptverfahren = 0
        optRechnung.Checked = True
        txtGeschaeftszeichen.Text = ""
        txtGeschaeftszeichzenEmpfaenger.Text = ""
        txtAdressat.Text = ""
        ' The flag is True only while the salutation is being cleared, so code reading it during
        ' that assignment sees True.
        bolEmpfaengerIntern = True
        txtBriefanrede.Text = ""
        bolEmpfaengerIntern = False
        txtAdresse.Text = ""
        txtKaeufer_Name.Text = ""
        txtKaeufer_Vorname.Text = ""
        txtKaeufer_Titel.Text = ""
        txtKaeufer_Zusatz.Text = ""
        txtKaeufer_Strasse.Text = ""
        txtKaeufer_PLZ.Text = ""
        txtKaeufer_Ort.Text = ""
        chkBriefanredeAnpassen.Checked = False
        strEmpfaengerAdressId = ""
        dtpLeistungsdatumVon.Value = Today
        chkLeistungszeitraum.Checked = False
        dtpLeistungsdatumBis.Value = Today
        dtpFaelligkeit.Value = Today
        dblUntergrenzeWechsel = 0
        dblObergrenzeWechsel = 0
        dblPflichtverteidigerWechsel = 0
        Kuerzel = ""
        Adresse = ""
        Briefanrede = ""
        ' These are cleared with the rest so that nothing from the previous invoice carries over.
        GeschaeftszeichenR = "" ' Wird beim Öffnen des Protokolls in einer älteren Version benötigt
        Empfaenger_leeren()
        GebuehrensummeR = 0 'Wird beim Öffnen des Protokolls in einer älteren Version benötigt
        strVorname = ""
        strTitel = ""
        strNachname = ""
        dblMandatsuebergabeBetrag = 0


        ' Layout and totals are run a second time because the handlers and field resets above
        ' changed the values they depend on.
        Position_anpassen(20)
        Neu_Rechnen()
        Exit Sub

Err_Liquidation_neu:
        ' Shows the error text; the form may be left partly reset.
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical, "QuanoBex: Fehlermeldung Datei neu")
    End Sub


    Private Sub Muster_Eintraege_anlegen()
        ' Kann nicht kürzer gefasst werden (Kontrolle erfolgt durch übergebene Variablen). 18.11.2024. 

        Dim intIndex As Integer = 0
        ' Each entry has the form "menu text|area name": element 0 is the caption and element 1
        ' names both the subfolder and the menu item's name suffix.
        For Each Gebiet In MusterGebiete
            Dim elemente = Gebiet.Split("|"c)
            Dim gebietsName = elemente(1)
            Dim gebietMenuName = elemente(0)
            ' The tooltip strips "&" and " ...", e.g. caption "&Straf ..." gives "Musterrechnungen
            ' Straf".
            Dim neuesMenuElement As New ToolStripMenuItem(gebietMenuName) With {
                                    .Name = "ToolStripMenuItemMuster" & gebietsName,
                                    .Image = FluentIcon("MusterOeffnen", IconArt.Muster, Px(16), True),
                                    .ImageScaling = ToolStripItemImageScaling.None,
                                    .ToolTipText = "Musterrechnungen " & gebietMenuName.Replace("&", "").Replace(" ...", "")
                                }
            ' gebietsName is declared inside the loop, so each handler keeps its own area name.
            AddHandler neuesMenuElement.Click, Sub(s As Object, ev As EventArgs) Muster_oeffnen(gebietsName, s, ev)
            ' Items are inserted at the top in list order, and a separator follows them above the
            ' existing entries.
            ToolStripDropDownMuster.DropDownItems.Insert(intIndex, neuesMenuElement)
            intIndex += 1
        Next
        ToolStripDropDownMuster.DropDownItems.Insert(intIndex, New ToolStripSeparator)
    End Sub

    Private Sub Muster_oeffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMusterOeffnen.Click
        ' An empty area opens the base template folder.
        Muster_oeffnen("", sender, e)
    End Sub

    Private Sub Muster_oeffnen(strGebiet As String, sender As Object, e As EventArgs)

        Dim OpenFileDialogMusterRechnung As OpenFileDialog = New OpenFileDialog
        Dim strOrdner As String
        Dim strDatei As String

        ' Plain concatenation, so the base path must already end with a separator; the area is
        ' added with Path.Combine.
        strOrdner = strStrafkostenRechnungsPfad & "Musterrechnungen"
        If strGebiet <> "" Then
            strOrdner = System.IO.Path.Combine(strOrdner, strGebiet)
        End If

        ' If creating the folder fails, the user is told and the dialog still opens.
        If System.IO.Directory.Exists(strOrdner) = False Then
            Try
                ' Ordner anlegen
                System.IO.Directory.CreateDirectory(strOrdner)
            Catch ex As Exception
                MsgBox("Der Ordner '" & strOrdner & "' existiert nicht. Bitte legen Sie diesen an.", vbInformation, "QuanoBex RVG premium: Ordner ist nicht angelegt.")
            End Try
        End If

        With OpenFileDialogMusterRechnung
            .Title = "QuanoBex RVG premium: MusterRechnung öffnen"
            .Filter = "QuanoBex RVG premium-Rechnung (*.lsv)|*.lsv"
            .InitialDirectory = strOrdner
            .ShowDialog()

            ' An empty FileName means the dialog was cancelled, so nothing is reset or loaded.
            If Len(.FileName) <> 0 Then ' Eine Datei ausgesucht
                strDatei = .FileName
            Else
                .Dispose()
                Exit Sub
            End If
        End With
        OpenFileDialogMusterRechnung.Dispose()

        ' The current invoice is cleared before loading, then template values are requested once
        ' the file's data is in place.
        ToolStripButtonNeu_Click(sender, e)
        ' Stores the folder of the chosen template.
        strMusterOrdnerZuletzt = System.IO.Path.GetDirectoryName(strDatei)
        Rechnung_oeffnen_alt(strDatei)
        Musterwerte_abfragen()
    End Sub

    Private Sub ToolStripButtonOeffnen_Click(sender As Object, e As EventArgs) Handles ToolStripButtonOeffnen.Click

        ' LSR-Datei öffnen


        Dim strDatei As String
        Dim OpenFileDialogRechnung As OpenFileDialog = New OpenFileDialog
        Dim strStartpfad As String
        Dim Einstellungen As New clsGrundeinstellungen

        strStartpfad = ""
        ' With mandate sync on, the start folder comes from the stored mandate settings; otherwise
        ' the program's invoice folder is used.
        If intMandatSync = 1 Then
            ' Ausgehend von den Einstellungen der letzten Benutzung
            Einstellungen.Mandatsverwaltung_Einstellungen()
            strStartpfad = str_MV_AktuellesMandat
        Else
            strStartpfad = Pfad_Programmrechnungen()

        End If

        With OpenFileDialogRechnung
            .Title = "QuanoBex RVG premium: Rechnung öffnen"
            .Filter = "QuanoBex RVG premium-Rechnung (*.lsr)|*.lsr"
            .InitialDirectory = strStartpfad
            .ShowDialog()

            If Len(.FileName) <> 0 Then ' Eine Datei ausgesucht
                strDatei = .FileName
            Else
                .Dispose()
                Exit Sub
            End If
        End With
        OpenFileDialogRechnung.Dispose()

        ' Same order as for templates: reset first, then load.
        ToolStripButtonNeu_Click(sender, e)
        Rechnung_oeffnen_alt(strDatei)
    End Sub

    Public Sub DateiOeffnen() ' Aufruf vom Mandantenmenü
        Dim strDatei As String

        Try
            ' Command() returns the raw command-line text passed to the program.
            strDatei = Command() ' Vom Mandantenmodul übergebene Datei
            ' The path may arrive in quotes (`"X.lsr"` from the file association) or bare, as on
            ' Linux; the quotes are removed.
            strDatei = strDatei.Trim().Trim(""""c)
            ' Überprüfen ob es sich um eine Dokumentdatei handelt
            If Strings.Right(strDatei.ToLower, 4) <> ".lsr" And Strings.Right(strDatei.ToLower, 4) <> ".lsv" Then
                ' da ist etwas schief gelaufen. Ende
                MsgBox("Bei der ausgewählten Datei handelt es sich nicht um eine QuanoBex RVG premiumrechnung. Diese haben die Endung '*.lsr oder lsv'", vbCritical, "QuanoBex RVG premium: Datei kann nicht geöffnet werden.")
                Exit Sub
            End If
            ' Unlike the dialog paths, no reset runs before loading here.
            Rechnung_oeffnen_alt(strDatei)
        Catch ex As Exception
            ' Any exception, including one from loading, ends in this single generic message.
            MsgBox("Die Datei kann nicht geöffnet werden.", vbInformation, "QuanoBex RVG premium")
        End Try
    End Sub

End Class
