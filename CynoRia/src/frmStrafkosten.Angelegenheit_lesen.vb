' Restores one matter from a sequentially opened text file into this form and maintains the tab
' titles, tab values and fee sources used for credits between matters. Angelegenheit_lesen reads a
' fixed order of lines, using lines that contain "$" as section markers, fills the fee grid, list
' views and text boxes, then recalculates and returns a tab title. Reiterwerte_aktualisieren
' derives the active matter's value from the fee grid and writes title plus value into every tab
' except the last. Gebuehren_erfassen turns grid rows into keyed sources, Quellen_fuer_Anrechnung
' gathers those of the other matters, and Quelle_suchen finds one by matter Id and key.
Imports CynoRia.modZeitverguetung
Imports CynoRia.modSatzrahmen
Imports CynoRia.modErhoehung1008

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every LineInput advances the file position, so the reads below must match the written order
    ''' line for line; a skipped or extra read shifts every later field. Lines read as empty leave
    ''' the matching text box unchanged.
    ''' </summary>
    Private Function Angelegenheit_lesen(intDateinummer As Short) As String
        Dim strZeile As String = ""

        ' The first line decides whether a fee block is present; if it is not, this same line is
        ' tested against the later markers.
        strZeile = LineInput(intDateinummer)
        If strZeile = "$Gebühren$" Then
            strZeile = LineInput(intDateinummer)
            ' Each fee entry spans four lines: the second is the content and the fourth goes to
            ' Zeile_hinzufuegen, while the first and third are discarded; a count of 2 consumes
            ' eight lines.
            Dim intZeilenzahl As Short = CShort(strZeile)
            Dim intZeileninhalt As Short = 0
            For i As Short = 0 To intZeilenzahl - 1
                strZeile = LineInput(intDateinummer)
                Dim strInhalt As String = LineInput(intDateinummer)
                strZeile = LineInput(intDateinummer)
                strZeile = LineInput(intDateinummer)
                Dim intZeile As Integer = Zeile_hinzufuegen(strInhalt, strZeile)
                ' intGebuehrenAnzahl counts the loaded rows and is the row bound used by
                ' Reiterwert_ermitteln and Gebuehren_erfassen.
                dgvGebuehren.CurrentCell = dgvGebuehren.Rows(intZeile).Cells(1)
                intZeileninhalt += 1
                intGebuehrenAnzahl += 1
                Position_anpassen(20)
            Next
            ' After the block, strZeile holds the fourth line of the last entry (or the count line
            ' if the count was 0), and that value is what the next marker test sees.
            Neu_Rechnen()
        End If


        If strZeile = "$Vergütungsvereinbarung$" Then
            strZeile = LineInput(intDateinummer)
            ' Defaults to a § 3a agreement with an empty description, used when no
            ' "$Vereinbarungsart$" line follows.
            optVerguetungsvereinbarung_3a.Checked = True
            txtVereinbarung_Bezeichnung.Text = ""
            If strZeile = "$Vereinbarungsart$" Then
                ' Splits only at the first "|", so the description may itself contain "|"; any
                ' type other than "34" selects § 3a.
                Dim vereinbarungParts = LineInput(intDateinummer).Split(New Char() {"|"c}, 2)
                optGebuehrenvereinbarung_34.Checked = vereinbarungParts(0) = "34"
                optVerguetungsvereinbarung_3a.Checked = Not optGebuehrenvereinbarung_34.Checked
                If vereinbarungParts.Length > 1 Then
                    txtVereinbarung_Bezeichnung.Text = vereinbarungParts(1)
                End If
                strZeile = LineInput(intDateinummer)
            End If
            ' "$Zeithonorar2$" means each row carries a fifth line; otherwise the fifth subitem is
            ' empty. Each row is 4 or 5 lines.
            If strZeile = "$Zeithonorar$" OrElse strZeile = "$Zeithonorar2$" Then
                Dim zweispaltig = strZeile = "$Zeithonorar2$"
                strZeile = LineInput(intDateinummer)
                Dim Zeile As ListViewItem
                ' The loop ends at the first line containing "$" anywhere, so a row whose first
                ' field contained "$" would end the list.
                Do Until InStr(1, strZeile, "$") > 0
                    Zeile = lvZeitverguetung.Items.Add(strZeile)
                    strZeile = LineInput(intDateinummer)
                    Zeile.SubItems.Add(strZeile)
                    strZeile = LineInput(intDateinummer)
                    Zeile.SubItems.Add(strZeile)
                    strZeile = LineInput(intDateinummer)
                    Zeile.SubItems.Add(strZeile)
                    Zeile.SubItems.Add(If(zweispaltig, LineInput(intDateinummer), ""))
                    strZeile = LineInput(intDateinummer)
                Loop
                Zeitverguetung_sortieren(lvZeitverguetung)
            End If
            ' Explanation line, then amount; CDbl throws on a non-numeric amount and parses
            ' according to the current culture.
            If strZeile = "$Pauschalhonorar$" Then
                strZeile = LineInput(intDateinummer)
                txtPauschalverguetung_Erlaeuterung.Text = strZeile
                strZeile = LineInput(intDateinummer)
                txtPauschalverguetung_Betrag.Text = Format(CDbl(strZeile), "#,##0.00")
            End If
            ' Runs whenever the agreement marker was present, even if none of the sub-blocks
            ' followed.
            Zeitverguetung_ausrechnen()
        End If

        ' Unless the current line is already an expense marker, one line is consumed here.
        If strZeile <> "$Auslagensteuerpflichtig$" AndAlso strZeile <> "$VereinbarteAuslagen$" Then
            strZeile = LineInput(intDateinummer)
        End If
        If strZeile = "$VereinbarteAuslagen$" Then
            ' Whatever VereinbarteAuslagen_lesen returns is overwritten by the next two reads.
            strZeile = VereinbarteAuslagen_lesen(intDateinummer)
        End If
        ' The second of these reads is the 7000_1a value.
        strZeile = LineInput(intDateinummer)
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7000_1a.Text = strZeile
        ' Pattern for 1a to 1d: after each value comes either one separator line, or the "_farbig"
        ' marker, its value and then the separator, before the next value.
        strZeile = LineInput(intDateinummer)
        If strZeile = "$7000_1a_farbig$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txt7000_1a_farbig.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7000_1b.Text = strZeile
        strZeile = LineInput(intDateinummer)
        If strZeile = "$7000_1b_farbig$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txt7000_1b_farbig.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7000_1c.Text = strZeile
        strZeile = LineInput(intDateinummer)
        If strZeile = "$7000_1c_farbig$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txt7000_1c_farbig.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7000_1d.Text = strZeile

        strZeile = LineInput(intDateinummer)
        If strZeile = "$7000_1d_farbig$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txt7000_1d_farbig.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7000_2.Text = strZeile
        strZeile = LineInput(intDateinummer)
        ' Marker followed by the work-step value and one more line; without the marker the current
        ' line is the separator.
        If strZeile = "$7000_2_Arbeitsgang$" Then
            If strZeile <> "" Then
                strZeile = LineInput(intDateinummer)
                txt7000_2_Arbeitsgang.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If

        ' First line is the 7001 flag as "True"/"False", second the 7002 state.
        strZeile = LineInput(intDateinummer)
        Dim strAktuelle As String = strZeile
        strZeile = LineInput(intDateinummer)

        ' Implicit String-to-Boolean conversion; any text other than "True" or "False" throws
        ' InvalidCastException.
        rb7002.Checked = strZeile
        ' The 7001 text line is always read but applied only when the 7001 flag was "True".
        strZeile = LineInput(intDateinummer)
        If strAktuelle = "True" Then
            txt7001.Text = strZeile
            rb7001.Checked = strAktuelle
        End If
        strZeile = LineInput(intDateinummer)
        ' The five lines of the E-Post block are read and discarded.
        If strZeile = "$7001_E_Post$" Then
            strZeile = LineInput(intDateinummer)
            strZeile = LineInput(intDateinummer)
            strZeile = LineInput(intDateinummer)
            strZeile = LineInput(intDateinummer)
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)

        If strZeile <> "" Then txt7003_km.Text = strZeile
        ' The second read is the 7004 amount.
        strZeile = LineInput(intDateinummer)
        strZeile = LineInput(intDateinummer)


        If strZeile <> "" Then txt7004_Betrag.Text = strZeile
        strZeile = LineInput(intDateinummer)

        ' Each travel row is four lines; both amounts are reformatted to two decimals.
        If strZeile = "$Abwesenheitsgelder$" Then
            strZeile = LineInput(intDateinummer)
            Dim intZwaehler As Integer = 0


            With lvReisekosten
                ' intZwaehler indexes from 0, which presumes lvReisekosten is empty when loading
                ' starts.
                Do Until InStr(1, strZeile, "$") > 0
                    .Items.Add(strZeile)
                    strZeile = LineInput(intDateinummer)
                    .Items(intZwaehler).SubItems.Add(strZeile)
                    strZeile = LineInput(intDateinummer)
                    .Items(intZwaehler).SubItems.Add(Format(CDbl(strZeile), "#,##0.00"))
                    strZeile = LineInput(intDateinummer)
                    .Items(intZwaehler).SubItems.Add(Format(CDbl(strZeile), "#,##0.00"))
                    intZwaehler += 1
                    strZeile = LineInput(intDateinummer)
                Loop
            End With
            Reisekostensumme_schreiben()
        End If

        ' 7006 amount, one skipped line, then the 7007 amount.
        strZeile = LineInput(intDateinummer)
        If strZeile <> "" Then txt7006_Betrag.Text = strZeile
        strZeile = LineInput(intDateinummer)
        strZeile = LineInput(intDateinummer)
        If strZeile <> "" Then txt7007_Betrag.Text = strZeile

        ' The second read starts the reasoning for other expenses.
        strZeile = LineInput(intDateinummer)
        strZeile = LineInput(intDateinummer)

        ' Lines are appended to whatever strBegruendungSonstiges already holds, joined by line
        ' breaks, until a line containing "$".
        If strZeile <> "" Then
            Do Until InStr(1, strZeile, "$") > 0
                If strBegruendungSonstiges = "" Then
                    strBegruendungSonstiges = strZeile
                Else
                    strBegruendungSonstiges = strBegruendungSonstiges + vbNewLine + strZeile
                End If
                strZeile = LineInput(intDateinummer)
            Loop
            txtBegruendungAuslagen.Text = strBegruendungSonstiges
        End If
        ' Only when the block was empty (no "$" line consumed yet) is one more line read, so both
        ' paths end after the closing line.
        If InStr(1, strZeile, "$") = 0 Then
            strZeile = LineInput(intDateinummer)
        End If
        strZeile = LineInput(intDateinummer)
        If strZeile <> "" Then
            txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text = strZeile
        End If
        strZeile = LineInput(intDateinummer)
        strZeile = LineInput(intDateinummer)
        If strZeile <> "" Then
            txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text = strZeile

        End If

        ' Two optional reasoning markers, each followed by its value and one further line; the
        ' second test sees the line after the first block.
        strZeile = LineInput(intDateinummer)
        If strZeile = "$AuslagenSteuerpflichtigBegruendung$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txtSonstigeAuslagenSteuerpflichtigBegruendung.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If

        If strZeile = "$AuslagenNichtSteuerpflichtigBegruendung$" Then
            strZeile = LineInput(intDateinummer)
            If strZeile <> "" Then
                txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text = strZeile
            End If
            strZeile = LineInput(intDateinummer)
        End If

        ' Advance payments come as date/amount line pairs until a "$" line; a "$" line right away
        ' means none.
        strZeile = LineInput(intDateinummer)
        If InStr(1, strZeile, "$") = 0 Then
            With lvVorschuss
                Dim zaehler As Integer = 0
                Do Until InStr(1, strZeile, "$") > 0
                    Dim strDatum = strZeile
                    strZeile = LineInput(intDateinummer)
                    ' The current VAT rate is passed in with every advance; CDec throws on a
                    ' non-numeric amount.
                    Dim aktVorschuss = clsVorschuss.Aus_Dateizeile(strDatum, CDec(strZeile), CDec(dblUmsatzsteuersatz))

                    .Items.Add(Vorschuss_Eintrag(aktVorschuss))
                    zaehler += 1
                    strZeile = LineInput(intDateinummer)
                Loop
            End With

            Vorschuss_Summe_schreiben()
        End If
        ' Reasoning lines are appended to strBegruendung until a "$" line; an empty first line
        ' instead consumes one more line.
        strZeile = LineInput(intDateinummer)
        If strZeile <> "" Then
            Do Until InStr(1, strZeile, "$") > 0
                If strBegruendung = "" Then
                    strBegruendung = strZeile
                Else
                    strBegruendung = strBegruendung + vbNewLine + strZeile
                End If
                strZeile = LineInput(intDateinummer)
            Loop
        Else
            strZeile = LineInput(intDateinummer)
        End If

        Dim strTitel As String = ""
        ' Otherwise: the next line is the preliminary-proceedings flat value, then one line is
        ' skipped before the main-proceedings value; CInt throws on non-numeric text.
        If strZeile <> "$ENDE$" Then

            strZeile = LineInput(intDateinummer)


            intPauschale_Ermittlungsverfahren = CInt(strZeile)
            strZeile = LineInput(intDateinummer)
            strZeile = LineInput(intDateinummer)
            intPauschale_Hauptverfahren = CInt(strZeile)

            ' The file may end here; every trailing section is guarded by EOF.
            If EOF(intDateinummer) = False Then
                strZeile = LineInput(intDateinummer)
                If strZeile = "$GemeinsamerWert$" Then
                    strZeile = LineInput(intDateinummer)
                    ' A non-numeric common value is ignored, but its line is still consumed.
                    If IsNumeric(strZeile) Then
                        Gemeinsamer_Wert_setzen(CDbl(strZeile))
                    End If
                    ' Cleared so that at end of file nothing is taken as a credit marker or title,
                    ' leaving the title empty.
                    strZeile = ""
                    If Not EOF(intDateinummer) Then strZeile = LineInput(intDateinummer)
                End If
                If strZeile = "$Anrechnungen$" Then
                    ' A count line, then one line per credit; warnings for all of them are
                    ' gathered and shown in one message.
                    Dim anzahl = CInt(LineInput(intDateinummer))
                    Dim listPlausibilitaetswarnungen As New List(Of String)
                    For intZeile As Integer = 1 To anzahl
                        Anrechnung_aus_Zeile(LineInput(intDateinummer), listPlausibilitaetswarnungen)
                    Next
                    If listPlausibilitaetswarnungen.Count > 0 Then
                        MsgBox("Folgende Anrechnungen passen nicht mehr zu den Anrechnungsregeln und wurden als freie Anrechnung mit dem zuletzt berechneten Betrag übernommen:" + vbCrLf + vbCrLf + String.Join(vbCrLf, listPlausibilitaetswarnungen) + vbCrLf + vbCrLf + "Bitte prüfen Sie diese Anrechnungen.", MsgBoxStyle.Information, "QuanoBex: Anrechnung")
                    End If
                Else
                    ' Any other line is taken as the tab title.
                    strTitel = strZeile
                End If

            End If
        Else
            ' On "$ENDE$" the main-proceedings value is set to 1 and the "$ENDE$" line itself
            ' becomes the returned title.
            intPauschale_Hauptverfahren = 1
            strTitel = strZeile
        End If

        Call Kopieauslagen_pruefen(txt7000_1a)
        Call Dateiversendung_pruefen()

        ' CDbl throws on empty or non-numeric text, so these boxes rely on holding numbers when
        ' the file left them unchanged.
        dblAndereVerkehrsmittel = CDbl(txt7004_Betrag.Text)
        dbl7006 = CDbl(txt7006_Betrag.Text)
        dblVersicherungsbeitraege = CDbl(txt7007_Betrag.Text)
        dblSonstigesSteuerpflichtig = CDbl(txtSonstigeAuslagen_Steuerpflichtig_Betrag.Text)
        dblSonstigesNichtSteuerpflichtig = CDbl(txtSonstigeAuslagen_NichtSteuerpflichtig_Betrag.Text)
        Return strTitel
    End Function

    ''' <summary>
    ''' 1008 Tower of Babel: Neue Funktion
    ''' Liefert den Titel des Reiters mit diesem Index, wie in der Überschrift angezeigt
    ''' </summary>
    Private Function Reitertitel(k As Integer) As String
        ' Out-of-range indexes yield an empty title.
        If k < 0 OrElse k >= tabAngelegenheiten.TabPages.Count Then
            Return ""
        End If
        Dim Reiter = tabAngelegenheiten.TabPages(k)
        ' Tag holds the plain title stored by Reiter_setzen, while Text may carry the value
        ' suffix; Text is the fallback until a title is stored.
        Return If(TypeOf (Reiter.Tag) Is String, CStr(Reiter.Tag), Reiter.Text)
    End Function

    Private Sub Reiter_setzen(k As Integer, strTitel As String)
        ' The last tab is never set.
        If k < 0 OrElse k >= tabAngelegenheiten.TabPages.Count - 1 Then Exit Sub
        Dim reiter = tabAngelegenheiten.TabPages(k)
        reiter.Tag = strTitel
        ' A tab without a matter entry gets value 0 and no suffix; a value of 5000 gives "Title
        ' (5.000,00 €)" with German number settings.
        Dim dblReiterwert = If(k < lstAngelegenheiten.Count, lstAngelegenheiten(k).ReiterWert, 0)
        Dim strErsteZeile = strTitel + If(dblReiterwert > 0, " (" + Format(dblReiterwert, "#,##0.00 €") + ")", "")
        ' Layout is refreshed only when the text actually changes.
        If reiter.Text <> strErsteZeile Then
            reiter.Text = strErsteZeile
            Rechnung_gesamt_ausrichten()
        End If
    End Sub

    ''' <summary>
    ''' Ignores credit rows, increase rows and rows whose dimension does not parse or is not above
    ''' 0.
    ''' </summary>
    Private Function Reiterwert_ermitteln() As Double
        Dim dblV As Double, dblDimension As Double
        Dim dblReiterwert As Double = 0
        ' Bounded by both the loaded count and the grid's row count.
        For i As Integer = 0 To Math.Min(intGebuehrenAnzahl, dgvGebuehren.Rows.Count) - 1
            Dim strText = Me(i)
            If Not Ist_Anrechnungszeile(i) AndAlso Not Ist_Erhoehung(strText) AndAlso Positionstext_lesen(strText, dblV, dblDimension) AndAlso dblDimension > 0 Then
                ' The first Geschäftsgebühr wins at once; otherwise the first Betriebsgebühr's
                ' value is kept, so [Betriebsgebühr 3000, Geschäftsgebühr 8000] yields 8000.
                If Gebuehrenname(strText).Contains("Geschäftsgebühr") Then
                    Return dblDimension
                End If
                If dblReiterwert = 0 AndAlso Ist_Betriebsgebuehr(strText) Then dblReiterwert = dblDimension
            End If
        Next
        Return dblReiterwert
    End Function

    ''' <summary>
    ''' 1008 Tower of Babel: Neue Sub
    ''' Ermittelt die Reiterwerte und die Reitertitel
    ''' </summary>
    Private Sub Reiterwerte_aktualisieren()
        ' Only the active matter's value is recomputed; the others keep their stored values.
        Angelegenheiten_pruefen()
        If intAktiveAngelegenheit < lstAngelegenheiten.Count Then
            lstAngelegenheiten(intAktiveAngelegenheit).ReiterWert = Reiterwert_ermitteln()
        End If
        ' Stops before the last tab, matching the range Reiter_setzen accepts.
        For i As Integer = 0 To Math.Min(lstAngelegenheiten.Count, tabAngelegenheiten.TabPages.Count - 1) - 1
            Reiter_setzen(i, Reitertitel(i))
        Next
    End Sub
    ''' <summary>
    ''' 1008 Tower of Babel: Neue Funktion
    ''' Liest alle Gebühren aus dem Tabellenblatt
    ''' </summary>
    ''' <returns></returns>
    Private Function Gebuehren_erfassen() As List(Of clsRechnungsquelle)
        ' Keys are number plus occurrence count, so two "3100" rows become "3100|1" and "3100|2";
        ' Quelle_suchen matches on these, which makes the keys depend on row order.
        Dim listErgebnis As New List(Of clsRechnungsquelle)
        Dim dictLetzte As New Dictionary(Of String, Integer)
        For i As Integer = 0 To intGebuehrenAnzahl - 1
            Dim strInhalt = Me(i)
            If Ist_Anrechnungszeile(i) OrElse Ist_Erhoehung(strInhalt) Then Continue For
            Dim strNr = If(strInhalt.StartsWith("§ 34"), "§ 34", VV_Nummer(strInhalt))
            If strNr = "" Then Continue For
            ' Rows without a number are skipped before counting and take no occurrence.
            dictLetzte(strNr) = If(dictLetzte.ContainsKey(strNr), dictLetzte(strNr), 0) + 1
            Dim rq As New clsRechnungsquelle With {.Schluessel = strNr + "|" + CStr(dictLetzte(strNr)), .Nummer = strNr, .Text = strInhalt, .Betrag = Me.Zielbetrag(i)}
            Dim dblAnz As Double, dblDim As Double
            If Positionstext_lesen(strInhalt, dblAnz, dblDim) Then
                Dim maxEh As Decimal = 0
                ' The largest rate Satz gives among the following increase lines is added, so base
                ' 1.3 with increases 0.3 and 0.6 gives 1.9.
                For j As Integer = i + 1 To i + Erhoehungszeilen_zaehlen(i)
                    If Ist_Wertzeile(Me(j)) Then maxEh = Math.Max(maxEh, New Decimal(Satz(Anzahl_lesen(Me(j)))))
                Next
                rq.Satz = CDec(dblAnz) + maxEh
                rq.Wert = CDec(dblDim)
            ElseIf Wertangabe_lesen(strInhalt, dblDim) Then
                rq.Wert = CDec(dblDim)
            End If
            listErgebnis.Add(rq)
        Next
        Return listErgebnis
    End Function

    ''' <summary>
    ''' 1008 Tower of Babel: Anpassung
    ''' Liefert die Quellen für eine Anrechnung der aktiven Angelegenheit
    ''' </summary>
    ''' <returns></returns>
    Private Function Quellen_fuer_Anrechnung() As List(Of clsRechnungsquelle)
        ' Includes the sources of every matter except the active one, so a matter cannot credit
        ' against itself.
        Dim listQuellen As New List(Of clsRechnungsquelle)
        Angelegenheiten_pruefen()
        For i As Integer = 0 To lstAngelegenheiten.Count - 1
            If i = intAktiveAngelegenheit Then Continue For
            Dim ag = lstAngelegenheiten(i)
            For Each rqAnr In ag.Gebuehren
                ' These fields are written onto the stored source objects themselves, not onto
                ' copies.
                rqAnr.AngelegenheitId = ag.Id
                rqAnr.Ziffer = Roemisch(i + 1)
                ' Matters beyond the tabs that carry titles fall back to Standardtitel.
                rqAnr.Titel = If(i < tabAngelegenheiten.TabPages.Count - 1, Reitertitel(i), Standardtitel(i))
                rqAnr.RVG = ag.RVG
                listQuellen.Add(rqAnr)
            Next
        Next
        Return listQuellen
    End Function

    ''' <summary>
    ''' intIndex is set even when Nothing is returned: -1 if no matter has the Id.
    ''' </summary>
    Private Function Quelle_suchen(e As clsAnrechnungseingabe, ByRef intIndex As Integer) As clsRechnungsquelle
        intIndex = lstAngelegenheiten.FindIndex(Function(a) a.Id = e.QuelleAngelegenheit)
        ' Nothing for an unknown matter, the active matter, or an unknown fee key.
        Return If(intIndex < 0 OrElse intIndex = intAktiveAngelegenheit, Nothing, lstAngelegenheiten(intIndex).Gebuehren.Find(Function(r) r.Schluessel = e.QuelleGebuehr))
    End Function

    Friend Shared Function Roemisch(n As Integer) As String
        ' Values in descending order, with subtractive pairs such as 900 and 4 placed between.
        Dim arrWert As Integer() = New Integer() {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
        Dim arrZiffer() As String = New String() {"M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I"}
        Dim strErgebnis = ""
        For i As Integer = 0 To arrWert.Length - 1
            ' Greedy subtraction: 14 yields X then IV, giving "XIV"; 0 or negative input yields
            ' "".
            While (n >= arrWert(i))
                strErgebnis = strErgebnis + arrZiffer(i)
                n = n - arrWert(i)
            End While
        Next i
        Return strErgebnis
    End Function

End Class
