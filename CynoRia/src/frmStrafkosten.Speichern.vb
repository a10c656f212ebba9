' Loads and saves invoice files for this form, where the bill is split into several matters
' (Angelegenheiten) that share one fee grid. Only the active matter sits in the grid. Switching
' stores it with Angelegenheit_merken, then restores another with RVG_aktivieren and
' Angelegenheit_laden, and selects its tab. Reading walks the matter markers line by line, and an
' old file with a single matter and no version list is split into two matters. Writing emits a
' header line, then $Marker$ sections (several closed by "$"), and ends with $ENDE$. Output code
' calls Angelegenheit_fuer_Ausgabe per matter and Angelegenheiten_Ausgabe_beenden afterwards.
Imports System.IO
Imports System.Globalization

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    '
    '  Allgemeine Variable
    '
    '
    '
    '  Konstanten für das Programm
    '
    '  Angelegenheiten
    '
    '________________________________________________________________________________________________________________
    '
    '   Lesen der Angelegenheiten aus Datei
    '________________________________________________________________________________________________________________
    '
    Private Function Angelegenheiten_lesen(intDateinummer As Short, lstVersionen As List(Of Integer)) As String
        '
        RVG_aktivieren(RVG_der_Datei(lstVersionen, 0))
        ' Matter 0 is prepared before any line is read, so data found before the first
        ' "$Angelegenheit$" marker belongs to the first matter.
        Angelegenheiten_zuruecksetzen()
        Dim intAngelegenheit As Integer = 0
        ' Angelegenheit_lesen returns the line it stopped at, and the loop then decides from that
        ' line whether metadata, another matter or the end of the block follows.
        Dim sLine As String = Angelegenheit_lesen(intDateinummer)
        '
        Do
            ' An empty line is replaced by the next file line. At end of file it stays empty,
            ' falls to the Else branch and ends the loop.
            If sLine = "" AndAlso Not EOF(intDateinummer) Then
                sLine = LineInput(intDateinummer)
            End If
            If sLine = "$AngelegenheitDaten$" Then
                '   Angelegenheit Metadaten
                Dim sTitel As String = LineInput(intDateinummer)
                ' The metadata block is always read as three lines in fixed order: title, manual
                ' flag ("1" means set), RVG number.
                Dim bolTitelManuell As Boolean = (LineInput(intDateinummer) = "1")
                Dim lngRVG As Integer = 0
                Integer.TryParse(LineInput(intDateinummer), lngRVG)
                Dim objStand As clsAngelegenheitStand = lstAngelegenheiten(intAngelegenheit)
                ' A manual title only counts when it is not empty. For example, flag "1" with an
                ' empty title gives TitelManuell False and Titel "".
                objStand.TitelManuell = bolTitelManuell AndAlso sTitel <> ""
                objStand.Titel = If(objStand.TitelManuell, sTitel, "")
                ' A missing, unparsable or zero RVG value leaves the RVG already stored in the
                ' matter unchanged.
                If lngRVG > 0 Then
                    objStand.RVG = lngRVG
                End If
                If objStand.TitelManuell Then
                    Reiter_setzen(intAngelegenheit, sTitel)
                End If
                sLine = ""
                If Not EOF(intDateinummer) Then
                    ' The optional "ID=" line is consumed here. Any other line is kept in sLine so
                    ' the next loop pass evaluates it instead of losing it.
                    Dim strNext As String = LineInput(intDateinummer)
                    If strNext.StartsWith("ID=") Then
                        objStand.Id = strNext.Substring(3)
                    Else
                        sLine = strNext
                    End If
                End If
            ElseIf sLine = "$Angelegenheit$" Then
                '   Folgende Angelegenheit
                Neu_Rechnen()
                ' The finished matter is recalculated, retitled and stored before the index moves
                ' on, because the grid is cleared for the next matter right after.
                Angelegenheit_Titel_aktualisieren()
                Angelegenheit_merken(intAngelegenheit)
                intAngelegenheit += 1
                ' Each following matter takes its RVG from the version list by its own index, and
                ' the new state object copies the RVG now active.
                RVG_aktivieren(RVG_der_Datei(lstVersionen, intAngelegenheit))
                lstAngelegenheiten.Add(New clsAngelegenheitStand With {.RVG = intRVG})
                ' The flag is raised only around the tab insert and is cleared in Finally even if
                ' the insert throws.
                bolReiterWechsel = True
                Try
                    tabAngelegenheiten.TabPages.Insert(intAngelegenheit, New TabPage(Standardtitel(intAngelegenheit)) With {.ToolTipText = "Doppelklick: Überschrift ändern", .UseVisualStyleBackColor = True})
                Finally
                    bolReiterWechsel = False
                End Try
                intAktiveAngelegenheit = intAngelegenheit
                Angelegenheit_leeren()
                sLine = Angelegenheit_lesen(intDateinummer)
            Else
                ' Any other line ends the matter block and is returned to the caller, which
                ' continues parsing from it.
                Exit Do             '  kein Ende-Zeichen
            End If
        Loop
        '
        If intAngelegenheit > 0 Then
            '   die letzten Daten noch auffangen
            Neu_Rechnen()
            ' The last matter has no closing marker, so it is stored here. The display then
            ' switches back to matter 0 with its own RVG.
            Angelegenheit_Titel_aktualisieren()
            Angelegenheit_merken(intAngelegenheit)
            RVG_aktivieren(lstAngelegenheiten(0).RVG)
            Angelegenheit_laden(0)
            Reiter_waehlen(0)
        End If
        If lstVersionen.Count = 0 AndAlso intAngelegenheit = 0 Then
            '   Alte Rechnung mit nur einem Teil laden, vor RVG 2021
            Neu_Rechnen()
            ' Splitting only runs for files without version data that held exactly one matter.
            Strafsache_aufteilen()
        End If
        '
        Return sLine
        '
    End Function

    '
    '________________________________________________________________________________________________________________
    '
    '   Angelegenheit für Ausgabe öffnen  und Vorgang verwalten
    '________________________________________________________________________________________________________________
    '
    Friend Function Angelegenheit_fuer_Ausgabe(k As Integer) As String
        '
        Angelegenheiten_pruefen()         '  Sind Eingaben erfolgt, die übertragen werden müssen?
        '
        If intAusgabeVorher < 0 Then      '  Anker erstellen, wenn es der erste Aufruf ist
            ' The first call in an output run records which matter was active, so
            ' Angelegenheiten_Ausgabe_beenden can return to it. A value below zero means no run is
            ' in progress.
            intAusgabeVorher = intAktiveAngelegenheit
            Angelegenheit_merken(intAktiveAngelegenheit)
        End If
        '   Laden für Ausgabe - Gewünschte Angelegenheit
        If k <> intAktiveAngelegenheit Then
            ' The RVG of the target matter is activated before its data is loaded, so loading and
            ' calculation use that matter's fee law.
            RVG_aktivieren(lstAngelegenheiten(k).RVG)
            Angelegenheit_laden(k)
            Reiter_waehlen(k)
        End If
        Return Reitertitel(k)
    End Function

    '
    '   Ausgabe fertig - vorherige Angelegenheit wiederherstellen
    '
    Friend Sub Angelegenheiten_Ausgabe_beenden()
        '
        If intAusgabeVorher >= 0 AndAlso intAusgabeVorher <> intAktiveAngelegenheit AndAlso intAusgabeVorher < lstAngelegenheiten.Count Then
            ' The stored matter is only restored if it differs from the shown one and still exists
            ' in the list.
            RVG_aktivieren(lstAngelegenheiten(intAusgabeVorher).RVG)
            Angelegenheit_laden(intAusgabeVorher)
            Reiter_waehlen(intAusgabeVorher)
        End If
        ' Resetting to -1 lets the next output run record a fresh starting matter.
        intAusgabeVorher = -1
        '
    End Sub

    ''' <summary>
    ''' Sums only grid rows that are not credit rows and whose matched fee entry k counts as a gross
    ''' fee. The net part comes from the row amount and the gross part from column 1 of
    ''' objNeuGebuehren. Both totals start at zero, so with no such row both return 0.
    ''' </summary>
    Friend Sub Bruttogebuehren_Summen(ByRef dblNetto As Double, ByRef dblBrutto As Double)
        dblNetto = 0.0
        dblBrutto = 0.0
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            If Not Ist_Anrechnungszeile(i) Then
                Dim k As Integer = Gebuehrenzeile_suchen(Me(i))
                If Ist_Bruttogebuehr(k) Then
                    dblNetto += CDbl(PosBetrag(i))
                    dblBrutto += CDbl(objNeuGebuehren(k, 1))
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' A fee counts as an investigation or authority fee only in VV part 4 or 5 and only when its
    ''' text carries one of the two markers.
    ''' </summary>
    Friend Function Ist_Ermittlungsgebuehr(strText As String) As Boolean
        Dim intTeil As Integer = VV_Teil(strText)
        If intTeil <> 4 AndAlso intTeil <> 5 Then Return False
        Return strText.Contains("(Ermittl.-Verf.)") OrElse strText.Contains("(Behörde)")
    End Function

    Private Shared Function Ist_Verfahrensgebuehr(strText As String) As Boolean
        ' Any text containing "Verfahrensgebühr" matches, except texts starting with the three
        ' listed VV numbers.
        Return strText.Contains("Verfahrensgebühr") AndAlso Not (strText.StartsWith("VV 4141") OrElse strText.StartsWith("VV 5115") OrElse strText.StartsWith("VV 6216"))
    End Function

    ''' <summary>
    ''' Moves investigation-stage fee rows into a new first matter when the old single matter holds
    ''' both an investigation Verfahrensgebühr and another Verfahrensgebühr.
    ''' </summary>
    Private Sub Strafsache_aufteilen()
        Dim lstAuslagen As New List(Of Tuple(Of String, String, Object))
        Dim bolAuslagen As Boolean = False
        Dim bolVerfahrensgebuehr As Boolean = False
        Dim i As Integer = 0
        While i < intGebuehrenAnzahl
            ' Credit rows and increase rows are skipped here, because increase rows are handled
            ' together with the fee row they follow.
            If Ist_Anrechnungszeile(i) OrElse Ist_Erhoehung(Me(i)) Then i += 1 : Continue While
            '
            Dim end_z As Integer = i + Erhoehungszeilen_zaehlen(i)
            If Ist_Ermittlungsgebuehr(Me(i)) Then
                ' Only an investigation fee that is itself a Verfahrensgebühr sets bolAuslagen.
                ' Other investigation fees are collected but do not trigger the split alone.
                If Ist_Verfahrensgebuehr(Me(i)) Then bolAuslagen = True
                For z As Integer = i To end_z
                    lstAuslagen.Add(Tuple.Create(Of String, String, Object)(Me(z), PosBetrag(z), dgvGebuehren.Rows(z).Tag))
                Next z
            ElseIf Ist_Verfahrensgebuehr(Me(i)) Then
                bolVerfahrensgebuehr = True
            End If
            i = end_z + 1
        End While
        '
        If bolAuslagen AndAlso bolVerfahrensgebuehr Then
            '   Strafsache in I. und II. teilen
            For iSubst As Integer = dgvGebuehren.Rows.Count - 1 To 0 Step -1  '   von hinten alle Anrechnungen löschen
                ' Deleting from the last row backwards keeps the indices of rows not yet visited
                ' valid.
                If Ist_Anrechnungszeile(iSubst) Then
                    dgvGebuehren.Rows.RemoveAt(iSubst)
                    intGebuehrenAnzahl -= 1
                End If
            Next iSubst
            i = 0
            While i < intGebuehrenAnzahl   '   Alle Zeilen des Ermittlungsverfahrens löschen
                ' After a removal i is not advanced, because the following rows move up into
                ' position i. The inner loop removes the fee row together with all its increase
                ' rows.
                If Not Ist_Erhoehung(Me(i)) AndAlso Ist_Ermittlungsgebuehr(Me(i)) Then
                    For z As Integer = 1 To 1 + Erhoehungszeilen_zaehlen(i)
                        dgvGebuehren.Rows.RemoveAt(i)
                        intGebuehrenAnzahl -= 1
                    Next z
                Else
                    i += 1
                End If
            End While
            ' Inserting the new state at index 0 shifts the existing matter to index 1, which is
            ' why the grid's remaining court rows are stored as matter 1 below.
            lstAngelegenheiten.Insert(0, New clsAngelegenheitStand With {.RVG = intRVG})
            bolReiterWechsel = True
            Try
                tabAngelegenheiten.TabPages.Insert(0, New TabPage(Standardtitel(0)) With {.UseVisualStyleBackColor = True})
            Finally
                bolReiterWechsel = False
            End Try
            intAktiveAngelegenheit = 1
            Position_anpassen(20)
            Neu_Rechnen()
            Angelegenheit_Titel_aktualisieren()
            Dim s As String = Reitertitel(1)
            Angelegenheit_merken(1)
            '
            intAktiveAngelegenheit = 0     '   Haupt-Angelegenheit aufbauen
            Angelegenheit_leeren()
            For Each eintrag In lstAuslagen
                Dim r As Integer = Zeile_hinzufuegen(eintrag.Item1, eintrag.Item2)
                dgvGebuehren.Rows(r).Tag = eintrag.Item3
                intGebuehrenAnzahl += 1
            Next eintrag
            Position_anpassen(20)
            Neu_Rechnen()
            Angelegenheit_Titel_aktualisieren()
            ' The grid ends up showing matter 0 with both matters stored.
            Angelegenheit_merken(0)
            Reiter_waehlen(0)
            MsgBox("Diese Rechnung wurde mit einer früheren Programmversion erstellt. Ermittlungsverfahren (bzw. Verfahren vor der Verwaltungsbehörde) und gerichtliches Verfahren standen darin in einer Angelegenheit." & vbCrLf & vbCrLf &
                   "Sie sind getrennte Angelegenheiten (§ 17 Nr. 10a RVG) und wurden aufgeteilt in:" & vbCrLf &
                   "   I.  " & Reitertitel(0) & vbCrLf &
                   "   II. " & s & vbCrLf & vbCrLf &
                   "Auslagen und Vorschüsse wurden dem gerichtlichen Verfahren (II.) zugeordnet - bitte prüfen Sie die Zuordnung.",
                   vbOKOnly + vbInformation, "QuanoBex: Rechnung aufgeteilt")
        End If
    End Sub

    Private Sub frmStrafkosten_Angelegenheiten_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '
        For Each objAngelegenheit As clsAngelegenheitStand In lstAngelegenheiten
            ' Each matter is passed to Angelegenheit_Datei_loeschen when the form closes.
            Angelegenheit_Datei_loeschen(objAngelegenheit)
        Next
        '
    End Sub

    Private Sub Aktuelle_Datei_merken(sFile As String)
        '
        If strFenstertitel = "" Then strFenstertitel = Me.Text
        ' Only ".lsr" files become the current file. For example, "Muster.lsv" leaves
        ' strAktuelleDatei empty and yields the suffix "Musterrechnung Muster".
        strAktuelleDatei = If(sFile <> "" AndAlso sFile.ToLower.EndsWith(".lsr"), sFile, "")
        Dim strDatei As String
        If strAktuelleDatei <> "" Then
            strDatei = Path.GetFileName(strAktuelleDatei)
        Else
            If sFile <> "" AndAlso sFile.ToLower.EndsWith(".lsv") Then
                strDatei = "Musterrechnung " & Path.GetFileNameWithoutExtension(sFile)
            Else
                strDatei = "neue Rechnung"
            End If
        End If
        Me.Text = strFenstertitel & " – " & strDatei
    End Sub

    Private Sub ToolStripButtonSpeichern_Click(sender As Object, e As EventArgs) Handles ToolStripButtonSpeichern.Click
        ' Direct saving needs a current file that still exists on disk; otherwise the save-as
        ' dialog is shown.
        If strAktuelleDatei <> "" AndAlso File.Exists(strAktuelleDatei) Then
            Rechnung_speichern(strAktuelleDatei)
        Else
            Rechnung_speichern_unter()
        End If
    End Sub

    Private Sub ToolStripMenuItemSpeichernUnter_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSpeichernUnter.Click
        Rechnung_speichern_unter()
    End Sub

    Private Sub Rechnung_speichern_unter()
        Dim saveFileDialog1 As New SaveFileDialog()
        Dim strDatei As String
        '
        '   Speicherpfad einlesen
        Dim objEinstellungen As New clsGrundeinstellungen
        Dim strPfad As String = ""
        ' The start folder comes from the mandate-management settings when intMandatSync is 1,
        ' otherwise from Pfad_Programmrechnungen. A current file's folder overrides both.
        If intMandatSync = 1 Then
            objEinstellungen.Mandatsverwaltung_Einstellungen()
            strPfad = str_MV_AktuellesMandat
        Else
            strPfad = Pfad_Programmrechnungen()
        End If
        '
        With saveFileDialog1
            .Title = "QuanoBex RVG premium: Rechnung speichern"
            .Filter = "QuanoBex RVG premium-Rechnung (*.lsr)|*.lsr"
            .OverwritePrompt = True
            .CheckPathExists = True
            .InitialDirectory = strPfad
            If strAktuelleDatei <> "" Then
                .InitialDirectory = Path.GetDirectoryName(strAktuelleDatei)
                .FileName = Path.GetFileName(strAktuelleDatei)
            ElseIf bolPflichtverteidiger Then
                Dim s As String = txtPartei1.Text.Trim()
                ' A court-appointed case proposes party 1 plus "_PV", or just "PV" when the party
                ' field is blank.
                .FileName = Dateiname_bilden(If(s <> "", s & "_PV", "PV"), "", ".lsr")
            ElseIf bolPKH Then
                Dim lstAnteile As New List(Of String)
                ' Only non-empty parts are joined. For example, parties "Meier" and "Schulz" give
                ' "Meier_Schulz_PKH", and two blank parties give "PKH".
                For Each s As String In {txtPartei1.Text.Trim, txtPartei2.Text.Trim, "PKH"}
                    If s <> "" Then lstAnteile.Add(s)
                Next s
                .FileName = Dateiname_bilden(String.Join("_", lstAnteile), "", ".lsr")
            Else
                .FileName = Dateiname_bilden(KaeuferFuerDateiname(txtKaeufer_Name.Text, txtKaeufer_Vorname.Text), If(optRNmanuell.Checked, txtRNmanuell.Text, ""), ".lsr")
            End If
            ' Cancelling or an empty file name leaves without saving and without changing the
            ' current file.
            If .ShowDialog() = DialogResult.OK AndAlso Len(.FileName) <> 0 Then
                strDatei = .FileName
            Else
                Exit Sub
            End If
        End With
        Rechnung_speichern(strDatei)
        ' The title and current file are updated after Rechnung_speichern, which reports its own
        ' errors by message box rather than throwing.
        Aktuelle_Datei_merken(strDatei)
    End Sub

    Private Sub Rechnung_speichern(ByRef sFile As String)
        '
        On Error GoTo L0
        '
        '   Datei vorbereiten
        Dim sDatei As Short = FreeFile()
        If sDatei > 1 Then FileClose(1) : sDatei = FreeFile()
        FileOpen(sDatei, sFile, OpenMode.Output)
        ' The first line is the file identifier followed by major, minor and revision of the
        ' running program.
        PrintLine(sDatei, DATEIKENNUNG & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision)
        '
        '   Daten übertragen
        PrintLine(sDatei, "$Vorsteuer$")
        PrintLine(sDatei, optVorsteuer.Checked)
        PrintLine(sDatei, "$Pflichtverteidiger$")
        If optPflichtverteidiger.Checked Then
            PrintLine(sDatei, "Pflichtverteidiger")
        ElseIf optPKH.Checked Then
            PrintLine(sDatei, "PKH")
        Else
            PrintLine(sDatei, "Wahlanwalt")
        End If
        PrintLine(sDatei, "$Adresskürzel$")
        PrintLine(sDatei, txtAdressat.Text)
        PrintLine(sDatei, "$Adresse$")
        PrintLine(sDatei, Adresse)
        PrintLine(sDatei, "$Kaeufer$")
        ' Whitespace-only entries are written as empty lines, while other values keep their
        ' original spacing.
        PrintLine(sDatei, If(Trim(txtKaeufer_Name.Text) <> "", txtKaeufer_Name.Text, ""))
        PrintLine(sDatei, If(Trim(txtKaeufer_Vorname.Text) <> "", txtKaeufer_Vorname.Text, ""))
        PrintLine(sDatei, If(Trim(txtKaeufer_Strasse.Text) <> "", txtKaeufer_Strasse.Text, ""))
        PrintLine(sDatei, If(Trim(txtKaeufer_PLZ.Text) <> "", txtKaeufer_PLZ.Text, ""))
        PrintLine(sDatei, If(Trim(txtKaeufer_Ort.Text) <> "", txtKaeufer_Ort.Text, ""))
        PrintLine(sDatei, Anrede)
        PrintLine(sDatei, txtKaeufer_Titel.Text)
        PrintLine(sDatei, txtKaeufer_Zusatz.Text)
        PrintLine(sDatei, If(chkBriefanredeAnpassen.Checked, "1", "0"))
        PrintLine(sDatei, txtPartei1.Text)
        PrintLine(sDatei, txtPartei2.Text)
        PrintLine(sDatei, "$")
        PrintLine(sDatei, "$Briefanrede$")
        PrintLine(sDatei, Briefanrede)
        PrintLine(sDatei, "$Geschäftszeichen$")
        PrintLine(sDatei, txtGeschaeftszeichen.Text)
        PrintLine(sDatei, "$GeschaeftszeichenEmpfaenger$")
        PrintLine(sDatei, txtGeschaeftszeichzenEmpfaenger.Text)
        PrintLine(sDatei, "$Leistungsdatum$")
        PrintLine(sDatei, If(dtpLeistungsdatumVon?.Value, Date.Today).ToString("yyyy-MM-dd"))
        ' The end date is written alone only when it is later than the start date.
        If dtpLeistungsdatumBis.Value > dtpLeistungsdatumVon.Value Then
            PrintLine(sDatei, dtpLeistungsdatumBis.Value.ToString("yyyy-MM-dd"))
        Else
            '   Anfangs- und Enddatum selber Tag oder kein Anfangsdatum: beide drin  - wird beim Einlesen ausgewertet
            PrintLine(sDatei, dtpLeistungsdatumBis.Value.ToString("yyyy-MM-dd"), Date.Today.ToString("yyyy-MM-dd"))
        End If
        PrintLine(sDatei, "$")
        PrintLine(sDatei, "$Faelligkeit$")
        PrintLine(sDatei, If(dtpFaelligkeit?.Value, Date.Today.AddDays(14)).ToString("yyyy-MM-dd"))
        PrintLine(sDatei, "$")
        PrintLine(sDatei, "$Rechnungstext$")
        ' Each checked option writes its own code line. If none is checked, nothing is written
        ' before the matter block.
        If optRechnung.Checked Then PrintLine(sDatei, "Rechnung")
        If opt11RVG.Checked Then PrintLine(sDatei, 11)
        If opt55RVG.Checked Then PrintLine(sDatei, 55)
        If opt55RVGVorschuss.Checked Then PrintLine(sDatei, "55Vorschuss")
        If opt55RVGPKH.Checked Then PrintLine(sDatei, "55PKH")
        If opt55RVGPKHVorschuss.Checked Then PrintLine(sDatei, "55PKHVorschuss")
        If opt464bStPO.Checked Then PrintLine(sDatei, "464b")
        If opt104ZPO.Checked Then PrintLine(sDatei, "104ZPO")
        If opt106ZPO.Checked Then PrintLine(sDatei, "106ZPO")
        If opt126ZPO.Checked Then PrintLine(sDatei, "126ZPO")
        If optVorschussrechnung.Checked Then PrintLine(sDatei, "VorschussMandant")
        '
        Angelegenheiten_schreiben(sDatei)
        '
        If bolPKH OrElse objPKHAntrag.Erfasst Then
            PrintLine(sDatei, "$PKHAntrag$")
            For Each z As String In objPKHAntrag.Zeilen()
                PrintLine(sDatei, z)
            Next
            PrintLine(sDatei, "$")
        End If

        If bolPflichtverteidiger OrElse objPVAntrag.Erfasst Then
            PrintLine(sDatei, "$PVAntrag$")
            For Each z As String In objPVAntrag.Zeilen()
                PrintLine(sDatei, z)
            Next
            PrintLine(sDatei, "$")
        End If
        '
        If bolMusterSpeichern Then
            ' With dblMusterHaupt 5000 and dblMusterMehr 1200 the line is "5000.00;1200.00". With
            ' dblMusterHaupt 0 and dblGemeinsamerWert 3000 it is "3000.00;0.00". If the chosen
            ' value is 0 or less, the section is left out.
            Dim dblGW As Double = If(dblMusterHaupt > 0, dblMusterHaupt, dblGemeinsamerWert)
            Dim dblHaupt As Double = If(dblMusterHaupt > 0, dblMusterMehr, 0)
            If dblGW > 0 Then
                ' Invariant culture keeps a dot as the decimal separator whatever the user's
                ' locale.
                Dim ci As CultureInfo = CultureInfo.InvariantCulture
                PrintLine(sDatei, "$Musterwerte$")
                PrintLine(sDatei, dblGW.ToString("0.00", ci) & ";" & dblHaupt.ToString("0.00", ci))
                PrintLine(sDatei, "$")
            End If
        End If
        ' The VAT choice is only written for normal invoices, not for template saves.
        If Not bolMusterSpeichern Then
            PrintLine(sDatei, "$Umsatzsteuer$")
            PrintLine(sDatei, UStWahl)
            PrintLine(sDatei, "$")
        End If
        PrintLine(sDatei, "$ENDE$")
        FileClose(sDatei)
        ' Exit Sub keeps the success path from running into the error message at L0.
        Exit Sub
L0:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, vbCritical + vbOKOnly, "QuanoBex RVG premium: Fehlermeldung Datei speichern")
    End Sub

End Class
