' Turns the fee data on frmStrafkosten and in shared globals into an invoice text in
' frmRechnung.rtfRechnungsinhalt. Alongside the text it builds a ZugferdPositionsListe and
' ZugferdRechnungsdaten for an e-invoice. Rechnung_erstellen drives each run: it validates, writes
' the opening text, and lets Positionen_schreiben (once) or Angelegenheiten_schreiben (once per
' matter, Roman-numbered) write the numbered positions. It then adds sums, advance payments and
' closing texts, formats and saves the RTF, and fills the e-invoice data. Module fields carry
' state between these steps and are reset at the start of a run. Amount and separator lines end in
' two spaces, which the final pass searches for to right-align them.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports s2industries.ZUGFeRD
Imports s2industries.ZUGFeRD.PDF
Imports System.Windows.Forms
Imports System.ComponentModel

Module modRechnungerstellen
    ''' <summary>
    ''' Set by Vorschuesse_schreiben. Nothing means no advances were settled, which Schlusssatz and
    ''' the e-invoice step read as "no advance section".
    ''' </summary>
    Private abrVorschuesse As clsVorschussabrechnung ' Vorschuss-Summenabrechnung für die Rechnung
    ''' <summary>
    ''' Cleared in Rechnung_erstellen and filled per matter by Angelegenheiten_schreiben. It is
    ''' copied into the e-invoice notes only when there is more than one matter.
    ''' </summary>
    Private ReadOnly lstZugferdHinweise As New List(Of String) ' Hinweise je Angelegenheit für die E-Rechnung
    ''' <summary>
    ''' Procedure line from frmStrafkosten. It is put in front of the invoice text, made bold again
    ''' after the text is finished, and added as the first e-invoice note when not empty.
    ''' </summary>
    Private strVerfahrenszeile As String = ""
    ''' <summary>
    ''' This and the next field hold the headed reason blocks written in the single-matter case,
    ''' kept so the same text can go into the e-invoice notes. Both stay empty when several matters
    ''' are written.
    ''' </summary>
    Private strZugferdBegrAuslagen As String = ""
    Private strZugferdBegrGebuehren As String = ""
    ''' <summary>
    ''' One-line summary of the advances built by Vorschuesse_schreiben. It is added to the
    ''' e-invoice notes only when abrVorschuesse is set.
    ''' </summary>
    Private strVorschussHinweis As String = ""
    ''' <summary>
    ''' Refilled on every call of Vorschuesse_schreiben. Only entries with a Rechnungsnummer are
    ''' passed on to the e-invoice as prior invoices.
    ''' </summary>
    Private ReadOnly lstVorschussAusgabe As New List(Of clsVorschuss) ' als Vorschusszahlung ausgewiesene Rechnungen für die ZugferdListe
    Private ReadOnly lstUeberschriften As New List(Of String) ' Überschriften der Angelegenheiten im Rechnungstext
    ''' <summary>
    ''' This field and ZugferdListe are set together only on the last lines of a run that reaches
    ''' the e-invoice step. They are cleared first, so an aborted, failed or non-e-invoice run
    ''' leaves both Nothing.
    ''' </summary>
    Friend ZugferdDaten As ZugferdRechnungsdaten ' E-Rechnungsdaten des letzten Laufs, für EPdfErzeugen
    Friend ZugferdListe As ZugferdPositionsListe ' E-Rechnungspositionen des letzten Laufs, für EPdfErzeugen

    ''' <summary>
    ''' entfernt ggf. vorhandene Begründungs-Sektions aus einem Begründungstext (zum Zweck der Wiederholung bei jeder Angelegenheit, s. #137)
    ''' </summary>
    Public Function Begruendung_bereinigen(ByVal strText As String) As String
        ' Nothing yields an empty string, so callers can compare the result with "" without a null
        ' check.
        If strText Is Nothing Then Return ""
        ' Without RegexOptions.Multiline the ^ anchors at the start of the whole string, so only a
        ' heading line at the very beginning is removed and a heading later in the text stays. The
        ' colon must follow the heading words directly, with only spaces or tabs before the line
        ' break.
        Dim rx As New Regex("^\s*(Zusätzliche Begründungen|Begründung für Auslagen):[ \t]*\r?\n")
        ' Repeats so that stacked headings are all removed. For example, "Begründung für
        ' Auslagen:\r\nZusätzliche Begründungen:\r\nText" becomes "Text" after two passes. The
        ' loop ends as soon as the text no longer starts with a heading.
        Do While rx.IsMatch(strText)
            strText = rx.Replace(strText, "", 1)
        Loop
        ' Trailing spaces and line breaks are dropped; the callers append their own line break
        ' after the text.
        Return strText.TrimEnd()
    End Function
    ' This function takes as input a positive integer and outputs a string
    ' containing the Roman numeral in uppercase representing that integer.
    Private Function Roemisch(ByVal n As Integer) As String
        ' The two arrays are parallel: index k of the values belongs to index k of the symbols.
        ' The subtractive pairs (900, 400, 90, 40, 9, 4) sit between their neighbours, so that for
        ' example 4 comes out as IV and not IIII.
        Dim aintWert() As Integer =
            {
                1000, 900, 500, 400,
                100, 90, 50, 40,
                10, 9, 5, 4,
                1
            }
        Dim astrRoem() As String =
            {
                "M", "CM", "D", "CD",
                "C", "XC", "L", "XL",
                "X", "IX", "V", "IV",
                "I"
            }
        Dim strNeu As String = ""

        ' Greedy pass from the largest value down, appending each symbol as often as it still
        ' fits. Example 14: nothing fits until 10, which gives X (n = 4); 9 and 5 do not fit; 4
        ' gives IV (n = 0), so the result is "XIV". Zero or negative input returns "", and 4000
        ' gives "MMMM".
        For intZaehler As Integer = 0 To aintWert.Length - 1

            Do While n >= aintWert(intZaehler)
                strNeu &= astrRoem(intZaehler)
                n = n - aintWert(intZaehler)
            Loop
        Next intZaehler

        Roemisch = strNeu
    End Function
    ''' <summary>
    ''' Uses the current culture's separators. Under a German culture 1234.5 gives "1.234,50 €". The
    ''' rest of the module writes the same pattern string directly, so all amounts look alike.
    ''' </summary>
    Private Function Euro(ByVal d As Double) As String
        Return Format(d, "#,##0.00 €")
    End Function
    ''' <summary>
    ''' Schreibt die Abrechnung wegen der geleisteten Vorschüsse in den RTF-Text
    ''' </summary>
    ''' <param name="rtf">Quell-Textfeld</param>
    ''' <param name="lstVorschuesse">
    ''' Liste der abzurechnenden Vorschusszahlungen. KeyValuePair: Text / Value<br/>
    ''' Text wird vor den Anzeigetext (Vorschusstyp/Rechnungsnummer/Datum) gesetzt; Value ist ein Vorschuss-Objekt
    ''' </param>
    ''' <param name="dblGesamt">Rechnungsbetrag, auf den die Abrechnung erfolgt</param>
    Private Sub Vorschuesse_schreiben(ByVal rtf As RichTextBox,
                                          ByVal lstVorschuesse As List(Of KeyValuePair(Of String, clsVorschuss)),
                                          ByVal dblGesamt As Double)
        ' Shared results are cleared before the empty check. A run without advances therefore
        ' leaves abrVorschuesse Nothing, and Schlusssatz falls back to the due-date sentence.
        abrVorschuesse = Nothing
        strVorschussHinweis = ""
        lstVorschussAusgabe.Clear()

        If lstVorschuesse.Count = 0 Then Exit Sub

        ' Vorschussabrechnung aufbauen, Aufstellung der Vorschüsse in den Rechnungstext übernehmen
        lstVorschussAusgabe.AddRange(lstVorschuesse.Select(Function(p) p.Value))
        ' The invoice total is rounded as Decimal before settling. The returned settlement
        ' supplies Summe, UStJeSatz, Erstattung and Zahlbetrag, which are used below.
        Dim abr As clsVorschussabrechnung = Vorschuesse_abrechnen(lstVorschuesse.Select(Function(p) p.Value),
                                                                      Runden(CDec(dblGesamt)))
        Dim sbHinweistext As New StringBuilder
        ' Both callers call this after the grand total is written, so the advance section follows
        ' the sums it is settled against.
        rtf.Text &= vbNewLine & "abzüglich Vorschusszahlungen:" & vbNewLine
        For Each v As KeyValuePair(Of String, clsVorschuss) In lstVorschuesse
            Dim vs = v.Value
            Dim ust As String
            ' There are three wordings for the tax part. With tax, the net amount, rate and tax
            ' are listed, e.g. Netto 100, UStSatz 19 and USt 19 give "netto 100,00 € + 19 %
            ' Umsatzsteuer 19,00 €". A DurchlaufenderPosten and any other untaxed advance each get
            ' a plain note.
            If vs.MitUSt Then
                ust = "netto " & Euro(vs.Netto) & " + " & Format(vs.UStSatz, "0.##") & " % Umsatzsteuer " & Euro(vs.USt)
            ElseIf vs.Art = Vorschussart.DurchlaufenderPosten Then
                ust = "durchlaufender Posten, ohne Umsatzsteuer"
            Else
                ust = "ohne Umsatzsteuer"
            End If
            ' Each advance becomes a block whose amount line ends in two spaces, so the line is
            ' right-aligned later. The key is empty for a single matter and "zu II. " etc.
            ' otherwise, and it is put before the display text.
            rtf.Text &= v.Key & vs.Anzeigetext & vbNewLine & "(" & ust & ")" & vbNewLine & Euro(vs.Brutto) & "  " & vbNewLine
            ' The same data goes into a one-line note for the e-invoice, with entries separated by
            ' "; ".
            sbHinweistext.Append(If(sbHinweistext.Length > 0, "; ", "") &
                                 v.Key & vs.Anzeigetext & ": " & Euro(vs.Brutto) & " (" & ust & ")")
        Next

        ' zu zahlender Restbetrag, auch umsatzsteueranteil genau zurechnen
        Dim strUStAbr As String = String.Join(", ", abr.UStJeSatz.Select(Function(s) Format(s.Key, "0.##") & " % Umsatzsteuer " & Euro(s.Value)))
        rtf.Text &= "____________________  " & vbNewLine
        rtf.Text &= "Vorschüsse insgesamt" & If(strUStAbr <> "", " (darin " & strUStAbr & ")", "") & ":" & vbNewLine &
            Euro(abr.Summe) & "  " & vbNewLine
        rtf.Text &= "____________________  " & vbNewLine
        ' Only when Erstattung is positive is the refund line shown. Otherwise Zahlbetrag is
        ' shown, which may be zero.
        If abr.Erstattung > 0 Then
            rtf.Text &= "Überzahlung – wird erstattet:" & vbNewLine &
                Euro(abr.Erstattung) & "  " & vbNewLine
        Else
            rtf.Text &= "Zahlbetrag:" & vbNewLine &
                Euro(abr.Zahlbetrag) & "  " & vbNewLine
        End If
        sbHinweistext.Append(" – Vorschüsse insgesamt " & Euro(abr.Summe) & If(strUStAbr <> "", " (darin " & strUStAbr & ")", ""))
        If abr.Erstattung > 0 Then
            sbHinweistext.Append(" – Überzahlung, wird erstattet: " & Euro(abr.Erstattung))
        End If
        ' Stored only after all text is written, for Schlusssatz and the e-invoice notes.
        abrVorschuesse = abr
        strVorschussHinweis = "Vorschusszahlungen: " & sbHinweistext.ToString()
    End Sub

    ''' <summary>Liefert den Schlusssatz der Rechnung für die Fälligkeitsmitteilung bzw. das Erstattungsverlangen</summary>
    Private Function Schlusssatz() As String
        ' A refund is checked first, then a settled balance. Only when neither applies is the
        ' standard sentence built.
        If abrVorschuesse IsNot Nothing AndAlso abrVorschuesse.Erstattung > 0 Then
            Return "Den überzahlten Betrag von " & Euro(abrVorschuesse.Erstattung) & " erstatten wir Ihnen."
        ElseIf abrVorschuesse IsNot Nothing AndAlso abrVorschuesse.Zahlbetrag = 0 Then
            Return "Die Vergütung ist durch die Vorschüsse vollständig ausgeglichen."
        End If
        ' The text block "Faelligkeitsformulierung" is followed by a blank and dtFaelligkeit as
        ' dd.MM.yyyy, and a full stop ends the sentence.
        Return Baustein("Faelligkeitsformulierung") & " " & Format(dtFaelligkeit, "dd.MM.yyyy") & "."
    End Function
    ''' <summary>
    ''' Writes one section per matter and accumulates totals across them. Each pass adds a
    ''' Roman-numbered heading, the positions from Positionen_schreiben with numbering restarting at
    ''' 1, an untaxed-expenses item, a subtotal, a tax note, the matter's reasons and its advances.
    ''' After the loop it writes the grand total, sets the shared totals, and settles all collected
    ''' advances once against that total.
    ''' </summary>
    Private Sub Angelegenheiten_schreiben(ByVal liste As ZugferdPositionsListe)
        Dim dblSummenetto As Double = 0
        Dim dblSummenichtsteuerpflichtig As Double = 0
        Dim dblMehrwertbetrag As Double = 0, dblMehrwert As Double = 0
        Dim lstVorschuesse As New List(Of KeyValuePair(Of String, clsVorschuss)) ' Vorschusszahlungen; Hinweis als Key, Vorschuss als Vorschussobjekt der Angelegenheit
        ' Read once. The same setting decides the per-matter tax notes and the grand-total tax.
        Dim bolSteuer = frmStrafkosten.Mit_Umsatzsteuer()
        Dim rtf As RichTextBox = frmRechnung.rtfRechnungsinhalt
        ' für die Liste der Überschriften im Rechnungstext
        lstUeberschriften.Clear()
        ' The Finally part calls Angelegenheiten_Ausgabe_beenden even when a matter throws. The
        ' exception then still reaches the error handler of Rechnung_erstellen.
        Try
            For i As Integer = 0 To frmStrafkosten.Angelegenheiten_Anzahl - 1
                Dim strTitel As String = frmStrafkosten.Angelegenheit_fuer_Ausgabe(i)
                ' The title is fetched before Neu_Rechnen. The globals read after it
                ' (dblAktuelleSumme, dblAuslagenSteuerpflichtig, dblSonstigesNichtSteuerpflichtig,
                ' strBegruendung, strBegruendungSonstiges) are used as the values of matter i.
                Call frmStrafkosten.Neu_Rechnen()
                Dim strNr As String = Roemisch(i + 1)
                ' The heading stands alone between two line breaks. The bold pass later finds it
                ' by searching for a line feed on both sides.
                rtf.Text &= vbNewLine & strNr & ". " & strTitel & vbNewLine
                lstUeberschriften.Add(strNr & ". " & strTitel)
                ' Starts as the matter's fee sum. Positionen_schreiben may replace it with an
                ' agreed-fee sum, and writes expense positions only while it is not zero.
                GebuehrensummeR = dblAktuelleSumme
                Dim intNummer As Integer = 0 ' Positionsnummerierung relativ zur Angelegenheit, initial null, um bei 1 zu beginnen
                ' Positionen_schreiben puts the prefix (e.g. "II. ") in front of every e-invoice
                ' position it adds, so positions stay attributable to their matter. intNummer
                ' comes back as the last number used.
                Call Positionen_schreiben(liste, intNummer, True, strNr & ". ")
                ' Taxable base of the matter: fees (or agreed fees) plus taxable expenses. Untaxed
                ' expenses are kept apart in dblNetto and are never taxed.
                Dim dblSumme As Double = GebuehrensummeR + dblAuslagenSteuerpflichtig
                Dim dblNetto As Double = 0
                ' Untaxed expenses get the next number after the positions just written. They go
                ' into the e-invoice list with 0D as the third argument, whereas the taxable
                ' positions pass Nothing.
                If dblSonstigesNichtSteuerpflichtig > 0 Then
                    dblNetto = dblSonstigesNichtSteuerpflichtig
                    Dim strBegruendung As String = frmStrafkosten.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text
                    Dim strText As String = "Sonstige Auslagen - steuerfrei" & If(strBegruendung <> "", vbNewLine & strBegruendung, "")
                    ' Positionsnummer erhöhen
                    intNummer += 1
                    rtf.Text &= intNummer & "." & vbNewLine & strText & vbNewLine & Euro(dblNetto) & "  " & vbNewLine
                    liste.Add(strNr & ". " & strText & vbNewLine, dblNetto, 0D, Nothing)
                End If
                ' Rounded tax of this matter alone, used only for the "Nachrichtlich" lines. The
                ' grand-total tax is computed again below from the summed bases, not as the sum of
                ' these amounts.
                Dim dblMehrwertsteuer As Double = If(bolSteuer, Runden(frmStrafkosten.Umsatzsteuer_ermitteln(dblSumme)), 0)
                rtf.Text &= "____________________  " & vbNewLine
                rtf.Text &= "Zwischensumme " & strNr & " (netto):" & vbNewLine &
                    Euro(dblSumme + dblNetto) & "  " & vbNewLine
                ' With tax the note has two lines, each after a tab, so the tab-stop pass can
                ' align them. Without tax it is one line with a plain space after
                ' "Nachrichtlich:", which that pass does not match.
                Dim strA As String = If(bolSteuer, dblUmsatzsteuersatz & " % Umsatzsteuer Angelegenheit " & strNr & " mit " & Euro(dblMehrwertsteuer), "")
                Dim strG As String = "Summe Angelegenheit " & strNr & " mit " & Euro(dblSumme + dblMehrwertsteuer + dblNetto)
                rtf.Text &= "Nachrichtlich:" & If(bolSteuer, vbTab & strA & vbNewLine & vbTab, " ") & strG & vbNewLine
                ' The same note goes into the e-invoice notes with the matter heading appended,
                ' e.g. "… (II. Title)".
                lstZugferdHinweise.Add("Nachrichtlich: " & If(bolSteuer, strA & " / ", "") & strG & " (" & strNr & ". " & strTitel & ")")

                ' individuelle Begründungen der Angelegenheit aufnehmen (#137)
                Dim strAngBegrAuslagen As String = Begruendung_bereinigen(strBegruendungSonstiges)
                Dim strAngBegrGebuehren As String = Begruendung_bereinigen(strBegruendung)
                If strAngBegrAuslagen <> "" Then
                    rtf.Text &= vbNewLine & "Begründung für Auslagen (" & strNr & "):" & vbNewLine & strAngBegrAuslagen & vbNewLine
                    lstZugferdHinweise.Add("Begründung für Auslagen (" & strNr & "): " & strAngBegrAuslagen)
                End If
                If strAngBegrGebuehren <> "" Then
                    rtf.Text &= vbNewLine & "Zusätzliche Begründungen (" & strNr & "):" & vbNewLine & strAngBegrGebuehren & vbNewLine
                    lstZugferdHinweise.Add("Zusätzliche Begründungen (" & strNr & "): " & strAngBegrGebuehren)
                End If

                ' Vorschusszahlungen dieser Angelegenheit übernehmen
                For Each vs As clsVorschuss In frmStrafkosten.Vorschuesse()
                    lstVorschuesse.Add(New KeyValuePair(Of String, clsVorschuss)("zu " & strNr & ". ", vs))
                Next

                Dim dblBrutto As Double
                Dim dblMehrwertanteil As Double
                ' Summen Bruttogebühren, Nr. 7008 VV und USt-Betrag
                frmStrafkosten.Bruttogebuehren_Summen(dblBrutto, dblMehrwertanteil)
                dblMehrwertbetrag = dblMehrwertbetrag + dblBrutto
                dblMehrwert = dblMehrwert + dblMehrwertanteil
                ' weiter summieren
                dblSummenetto = dblSummenetto + dblSumme
                dblSummenichtsteuerpflichtig = dblSummenichtsteuerpflichtig + dblNetto
            Next i
        Finally
            ' Ausgabe der Angelegenheiten im Strafkostenformular beenden
            frmStrafkosten.Angelegenheiten_Ausgabe_beenden()
        End Try
        ' Gesamtsumme
        Dim dblMehrwertsteuerbetrag As Double = 0
        If bolSteuer Then
            ' Tax on the summed bases: Runden((dblSummenetto − dblMehrwertbetrag) × rate / 100) +
            ' (dblMehrwert − dblMehrwertbetrag). Example: net 1000, dblMehrwertbetrag 100,
            ' dblMehrwert 119 and rate 19 give Runden(171) + 19 = 190.
            dblMehrwertsteuerbetrag = Runden((dblSummenetto - dblMehrwertbetrag) * dblUmsatzsteuersatz / 100) + (dblMehrwert - dblMehrwertbetrag)
        End If
        ' dblUmsatzsteuer, dblMandatsuebergabeBetrag and GebuehrensummeR are shared results. From
        ' here they hold the whole invoice, not the last matter.
        dblUmsatzsteuer = dblMehrwertsteuerbetrag
        Dim dblGesamt As Double = dblSummenetto + dblMehrwertsteuerbetrag + dblSummenichtsteuerpflichtig
        rtf.Text &= vbNewLine & "____________________  " & vbNewLine
        ' The label depends on the rate being above zero, not on bolSteuer.
        rtf.Text &= If(dblUmsatzsteuersatz > 0, "Summe netto (steuerpflichtig):", "Summe:") & vbNewLine & Euro(dblSummenetto) & "  " & vbNewLine
        If bolSteuer Then
            rtf.Text &= dblUmsatzsteuersatz & " % Umsatzsteuer Nr. 7008 VV:" & vbNewLine & Euro(dblMehrwertsteuerbetrag) & "  " & vbNewLine
        End If
        If dblSummenichtsteuerpflichtig > 0 Then
            rtf.Text &= "Auslagen steuerfrei:" & vbNewLine & Euro(dblSummenichtsteuerpflichtig) & "  " & vbNewLine
        End If
        rtf.Text &= "____________________  " & vbNewLine
        rtf.Text &= "Gesamtbetrag:" & vbNewLine &
            Euro(dblGesamt) & "  " & vbNewLine
        ' dblGesamt already includes tax and untaxed expenses, and the advances are settled
        ' against this figure.
        dblMandatsuebergabeBetrag = dblGesamt
        GebuehrensummeR = dblGesamt

        ' Vorschusszahlungen jeder Angelegenheit ausweisen, abrechnen
        Call Vorschuesse_schreiben(rtf, lstVorschuesse, dblGesamt)
    End Sub
    ''' <summary>
    ''' Entry point for one invoice run, and the order of steps matters. Checks and abort paths come
    ''' first, then the text is built in a hidden form. Sums and advances follow, before
    ''' Schlusssatz, which reads their result. Formatting passes then work on the finished .Text,
    ''' then the text is saved, and the e-invoice data comes last. Any runtime error jumps to
    ''' errhdl, which shows the message and sets bolAbbruch.
    ''' </summary>
    Public Sub Rechnung_erstellen()

        Dim intBufferLen As Integer
        Dim strBuffer As String = ""
        Dim strSonderzeichen As String
        Dim intPointer As Integer
        Dim strRTF As String
        Dim intSeitenzahl As Integer
        Dim intAbsatzNr As Integer

        ' Cleared first, so data from an earlier run is not left behind for a run that aborts or
        ' needs no e-invoice.
        ZugferdDaten = Nothing
        ZugferdListe = Nothing

        On Error GoTo errhdl

        ' With intMandatSync = 1 the user first picks a mandate. Cancelling ends the run with
        ' bolAbbruch as the dialog left it.
        If intMandatSync = 1 Then
            frmMandatsauswahl.ShowDialog()
            If bolAbbruch Then
                Exit Sub
            End If
        End If

        ' Pruefe_Zugferd_Daten returns True on a finding and has already shown its messages. The
        ' run then stops before any text is built.
        If Pruefe_Zugferd_Daten() Then
            bolAbbruch = True
            Exit Sub
        End If

        If frmStrafkosten.Abschnitte_bestaetigen() = False Then
            bolAbbruch = True
            Exit Sub
        End If
        ' Show followed by Visible = False creates the form and its controls while keeping them
        ' off screen, so the RichTextBox can be filled and formatted. The form is shown or closed
        ' only after saving.
        frmRechnung.Show()
        frmRechnung.Visible = False
        Adresse = frmStrafkosten.Anschrift
        frmRechnung.rtfAdressat.Text = Adresse
        frmRechnung.txtBriefanrede.Text = Briefanrede
        frmRechnung.txtGeschaeftsnummer.Text = GeschaeftszeichenR
        ' With neither option checked the invoice number stays empty. The e-invoice later uses it
        ' trimmed.
        If frmStrafkosten.optRNautomatisch.Checked = True Then
            RechnungsnummerR = frmStrafkosten.txtRNautomatisch.Text
        ElseIf frmStrafkosten.optRNmanuell.Checked = True Then
            RechnungsnummerR = frmStrafkosten.txtRNmanuell.Text
        Else
            RechnungsnummerR = ""
        End If

        frmRechnung.txtRechnungsnummer.Text = RechnungsnummerR
        RechnungstextR = Baustein(frmStrafkosten.Rechnungsart_Kennung)
        ' The § 55 application text replaces the text block chosen above entirely rather than
        ' adding to it.
        If frmStrafkosten.opt55RVGPKH.Checked = True Then
            RechnungstextR = "Antrag auf Festsetzung der Vergütung des beigeordneten Rechtsanwalts (§ 55 RVG)" & vbNewLine & vbNewLine
        End If
        ' For these four kinds, a sentence on input-tax deduction is added when a tax rate is set.
        ' TrimEnd first removes the block's trailing line breaks, so the sentence follows
        ' directly.
        Select Case frmStrafkosten.Rechnungsart_Kennung
            Case "104ZPO", "106ZPO", "126ZPO", "464bStPOBaustein"
                If dblUmsatzsteuersatz > 0 Then
                    RechnungstextR = RechnungstextR.TrimEnd & vbNewLine &
                        If(frmStrafkosten.optVorsteuer.Checked = True, "Die Beträge können als Vorsteuer abgezogen werden.", "Die Beträge können nicht als Vorsteuer abgezogen werden.") & vbNewLine & vbNewLine
                End If
        End Select

        strVerfahrenszeile = frmStrafkosten.Verfahrenszeile
        ' The procedure line goes first, followed by a blank line. Its bold formatting is applied
        ' at the end, after the last assignment to .Text.
        If strVerfahrenszeile <> "" Then RechnungstextR = strVerfahrenszeile & vbNewLine & vbNewLine & RechnungstextR

        'Gebührensumme ### Für Zwischensumme ###
        frmStrafkosten.Neu_Rechnen()

        ' Neu_Rechnen can set bolAbbruch, in which case the run stops before writing the text.
        If bolAbbruch = True Then Exit Sub
        GebuehrensummeR = dblAktuelleSumme
        frmRechnung.rtfRechnungsinhalt.Text = RechnungstextR

        ' Collects the e-invoice positions for the whole run. Both branches below add to it, and
        ' it becomes ZugferdListe only if the e-invoice step is reached.
        Dim liste As New ZugferdPositionsListe(dblUmsatzsteuersatz)
        Dim bolMehrereAngelegenheiten = (frmStrafkosten.Angelegenheiten_Anzahl > 1)
        lstZugferdHinweise.Clear()
        strZugferdBegrAuslagen = ""
        strZugferdBegrGebuehren = ""

        ' Cleaned once here for the single-matter branch, which writes them under its own
        ' headings. For several matters, Angelegenheiten_schreiben cleans each matter's values
        ' itself.
        strBegruendung = Begruendung_bereinigen(strBegruendung)
        strBegruendungSonstiges = Begruendung_bereinigen(strBegruendungSonstiges)

        ' Reset here as well, so that a run which writes no advance section starts without a
        ' settlement.
        abrVorschuesse = Nothing
        strVorschussHinweis = ""
        lstVorschussAusgabe.Clear()

        ' With one matter, positions are numbered from 1 via intAbsatzNr, which keeps counting for
        ' the tax and untaxed items below, and no prefix is used. With several matters, all sums
        ' and advances are written inside Angelegenheiten_schreiben and the block below is
        ' skipped.
        If bolMehrereAngelegenheiten Then
            Call Angelegenheiten_schreiben(liste)
        Else
            ' einzelne Angelegenheit
            Call Positionen_schreiben(liste, intAbsatzNr, False, "")
        End If

        With frmRechnung.rtfRechnungsinhalt
            If Not bolMehrereAngelegenheiten Then
                'Summe Ausgaben übertragen
                GebuehrensummeR = GebuehrensummeR + dblAuslagenSteuerpflichtig

                'Ausgabe Zwischensumme
                '--------------------
                .Text = .Text & "____________________  " & vbNewLine
                .Text = .Text & "Zwischensumme:" & vbNewLine
                .Text = .Text & Format(GebuehrensummeR, "#,##0.00 €") & "  " & vbNewLine

                'Mehrwertsteuer
                '--------------------
                If frmStrafkosten.Mit_Umsatzsteuer Then
                    'Mehrwertsteuer
                    '--------------
                    dblUmsatzsteuer = frmStrafkosten.Umsatzsteuer_ermitteln(GebuehrensummeR)
                    ' Pads the tax amount with up to two spaces when its formatted text is shorter
                    ' than the subtotal's; intSeitenzahl serves as that length. Example: "1.000,00
                    ' €" (10 characters) against "190,00 €" (8 characters) gives two spaces.
                    intBufferLen = Len(Format(GebuehrensummeR, "#,##0.00 €"))
                    intSeitenzahl = Len(Format(dblUmsatzsteuer, "#,##0.00 €"))
                    If intSeitenzahl < intBufferLen Then
                        strBuffer = " "
                        intSeitenzahl = intSeitenzahl + 1
                    End If
                    If intSeitenzahl < intBufferLen Then
                        strBuffer = strBuffer & " "
                    End If

                    'Neu 20-11-2007
                    intAbsatzNr = intAbsatzNr + 1

                    ' The tax line gets the next position number after the last fee or expense
                    ' position.
                    .Text = .Text & CStr(intAbsatzNr) & "." & vbNewLine & CStr(dblUmsatzsteuersatz) & " % Umsatzsteuer Nr. 7008 VV:" & vbNewLine
                    .Text = .Text & strBuffer & Format(dblUmsatzsteuer, "#,##0.00 €") & "  " & vbNewLine
                Else
                    dblUmsatzsteuer = 0
                End If

                'Ausgabe Gesamtsumme
                '--------------------
                GebuehrensummeR = GebuehrensummeR + dblUmsatzsteuer

                .Text = .Text & "____________________  " & vbNewLine
                ' From here GebuehrensummeR includes tax. dblMandatsuebergabeBetrag takes this
                ' value and is raised again if untaxed expenses follow.
                .Text = .Text & If(dblUmsatzsteuersatz > 0, "Summe (Gebühren u. steuerpflichtige Auslagen):", "Summe (Gebühren u. Auslagen):") & vbNewLine
                .Text = .Text & Format(GebuehrensummeR, "#,##0.00 €") & "  " & vbNewLine

                dblMandatsuebergabeBetrag = GebuehrensummeR

                'Gesamtsumme inkl. nichtsteuerpflichtige Auslagen
                '---------------
                If dblSonstigesNichtSteuerpflichtig > 0 Then
                    ' strBuffer is reused here for the optional reason text and is cleared again
                    ' afterwards.
                    strBuffer = ""
                    If frmStrafkosten.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text <> "" Then
                        strBuffer = vbNewLine & frmStrafkosten.txtSonstigeAuslagenNichtSteuerpflichtigBegruendung.Text
                    End If

                    'Neu 20-11-2007
                    intAbsatzNr = intAbsatzNr + 1

                    .Text = .Text & CStr(intAbsatzNr) & "." & vbNewLine & "Sonstige Auslagen - steuerfrei" & strBuffer & vbNewLine & Format(dblSonstigesNichtSteuerpflichtig, "#,##0.00 €") & "  " & vbNewLine

                    ' Untaxed expenses go to the e-invoice with 0D as the third argument, as in
                    ' the multi-matter case.
                    liste.Add("Sonstige Auslagen - steuerfrei" & strBuffer & vbNewLine, dblSonstigesNichtSteuerpflichtig, 0D, Nothing)

                    strBuffer = ""

                    GebuehrensummeR = GebuehrensummeR + dblSonstigesNichtSteuerpflichtig

                    .Text = .Text & "____________________  " & vbNewLine
                    .Text = .Text & "Summe (incl. nichtsteuerpflichtige Auslagen):" & vbNewLine
                    ' This sum line starts with five spaces. Like the other amount lines it ends
                    ' in "€  " for right alignment.
                    .Text = .Text & "     " & Format(GebuehrensummeR, "#,##0.00 €") & "  " & vbNewLine
                    dblMandatsuebergabeBetrag = GebuehrensummeR
                End If

                Dim lstVorschuesse As New List(Of KeyValuePair(Of String, clsVorschuss)) ' zu veröffentlichende Liste
                ' Vorschusszahlungen eintragen
                For Each vs As clsVorschuss In frmStrafkosten.Vorschuesse()
                    ' With one matter the key is empty, so advances are listed without a matter
                    ' reference. They are settled against the total including untaxed expenses.
                    lstVorschuesse.Add(New KeyValuePair(Of String, clsVorschuss)("", vs))
                Next
                Call Vorschuesse_schreiben(frmRechnung.rtfRechnungsinhalt, lstVorschuesse, GebuehrensummeR)

                ' Zusätzliche Begründungen
                '-------------------
                If strBegruendungSonstiges <> "" Then
                    ' The headed block is written to the text and also kept for the e-invoice
                    ' notes of a single-matter invoice.
                    strZugferdBegrAuslagen = "Begründung für Auslagen:" & vbNewLine & strBegruendungSonstiges & vbNewLine
                    .Text = .Text & vbNewLine & vbNewLine &
                        strZugferdBegrAuslagen
                End If
                If strBegruendung <> "" Then
                    strZugferdBegrGebuehren = "Zusätzliche Begründungen:" & vbNewLine & strBegruendung & vbNewLine
                    .Text = .Text & vbNewLine & vbNewLine &
                        strZugferdBegrGebuehren
                End If

            End If ' multipler Auftrag
            ' Hinweise auf Rechtsbehelfe
            '---------------------------
            If Not frmStrafkosten.Ist_Antrag() Then
                ' The remedy note is left out for applications, for bolPKH and for
                ' bolPflichtverteidiger. Rechnungshinweis is called a second time to get the text.
                If Not bolPKH Then
                    If Not bolPflichtverteidiger Then
                        If Rechnungshinweis() <> "" Then
                            .Text = .Text & vbNewLine & Rechnungshinweis() & vbNewLine
                        End If
                    End If
                End If
            End If

            ' Schlusssatz
            '------------
            If Not frmStrafkosten.Ist_Antrag() Then
                ' Must follow Vorschuesse_schreiben, since the sentence depends on abrVorschuesse.
                .Text = .Text & vbNewLine & Schlusssatz() & vbNewLine
            End If

            ' Grußformel
            '------------
            If Not frmStrafkosten.Ist_Antrag() Then
                If Baustein("Grussformel").Trim <> "" Then
                    .Text = .Text & vbNewLine & Baustein("Grussformel").Trim & vbNewLine
                End If
            End If

            ' Betragszeilen und Trennlinien rechtsbündig formatieren
            '-----------------------------------------------------------------------------------------------------------------------
            strRTF = .Text
            ' InStr is 1-based, so its result p used as the 0-based SelectionStart lands just
            ' after "€", on the two trailing spaces. Alignment applies to the whole paragraph, so
            ' the amount line moves to the right. The next search starts after p, and a result of
            ' 0 ends the loop.
            strSonderzeichen = "€  "
            intPointer = 1
            Do While intPointer <> 0
                intPointer = InStr(intPointer + 1, strRTF, strSonderzeichen)
                If intPointer <> 0 Then
                    .SelectionStart = intPointer
                    .SelectionLength = 2
                    .SelectionAlignment = HorizontalAlignment.Right
                End If
            Loop

            strRTF = .Text
            ' Same pass for separator lines. The first match of "_  " is the last underscore, so
            ' the selection again covers the two trailing spaces.
            strSonderzeichen = "_  "
            intPointer = 1
            Do While intPointer <> 0
                intPointer = InStr(intPointer + 1, strRTF, strSonderzeichen)
                If intPointer <> 0 Then
                    .SelectionStart = intPointer
                    .SelectionLength = 2
                    .SelectionAlignment = HorizontalAlignment.Right
                End If
            Loop

            ' Tabulatorposition für die Nachrichtlich-Zeilen setzen
            Dim tabpos As Integer
            Using grafik = .CreateGraphics
                ' At 96 dpi this is 3 / 2.54 × 96 ≈ 113.4, so the tab stop is 113 pixels.
                tabpos = CInt(3 / 2.54 * grafik.DpiX) ' 3 cm in Pixel, gerundet auf Ganzzahl
            End Using
            strRTF = .Text
            ' Each "Nachrichtlich:" followed by a tab starts a two-line note. The selection runs
            ' to the second line feed after it (or to the end of the text), so both lines get the
            ' tab stop, and the next search starts from that end.
            Dim ptrTab As Integer = strRTF.IndexOf("Nachrichtlich:" & vbTab)
            While ptrTab >= 0
                Dim ptrEnd As Integer = strRTF.IndexOf(vbLf, ptrTab)
                If ptrEnd >= 0 Then ptrEnd = strRTF.IndexOf(vbLf, ptrEnd + 1)
                If ptrEnd < 0 Then ptrEnd = strRTF.Length
                .SelectionStart = ptrTab
                .SelectionLength = ptrEnd - ptrTab
                .SelectionTabs = New Integer() {tabpos}
                ptrTab = strRTF.IndexOf("Nachrichtlich:" & vbTab, ptrEnd)
            End While

            ' Überschriften fett formatieren
            Dim idxLast As Integer = 0
            For Each strUeberschrift As String In lstUeberschriften
                ' Searching from idxLast keeps headings in order, so matters with equal titles map
                ' to their own places. The match starts at the line feed, hence the +1.
                Dim idxUeb As Integer = strRTF.IndexOf(vbLf & strUeberschrift & vbLf, idxLast)
                If idxUeb >= 0 Then
                    .SelectionStart = idxUeb + 1
                    .SelectionLength = strUeberschrift.Length
                    .SelectionFont = New Font(.SelectionFont, FontStyle.Bold)
                    idxLast = idxUeb + strUeberschrift.Length
                End If
            Next
            ' Cleared after use, so the next run starts with an empty list.
            lstUeberschriften.Clear()
            ' Verfahrenskopfzeile aufgerückt? neu fett machen (#174)
            If strVerfahrenszeile <> "" AndAlso strRTF.StartsWith(strVerfahrenszeile, StringComparison.Ordinal) Then
                .SelectionStart = 0
                .SelectionLength = strVerfahrenszeile.Length
                .SelectionFont = New Font(.SelectionFont, FontStyle.Bold)
            End If

        End With

        ' abschließende Zeilenumbrüche und Leerzeichen entfernen, Ausrichtung der letzten Zeile beibehalten
        With frmRechnung.rtfRechnungsinhalt
            ' Strips trailing blanks and line breaks. Before deleting, it reads the alignment of
            ' the last kept character and restores it afterwards, so a right-aligned final amount
            ' stays right-aligned. Nothing changes when the text is empty or has no such tail.
            Dim intEnde As Integer = .TextLength
            Do While intEnde > 0 AndAlso (.Text(intEnde - 1) = vbCr OrElse .Text(intEnde - 1) = vbLf OrElse .Text(intEnde - 1) = " "c)
                intEnde -= 1
            Loop
            If intEnde > 0 AndAlso intEnde < .TextLength Then
                .SelectionStart = intEnde - 1
                .SelectionLength = 1
                Dim ausrichtung As HorizontalAlignment = .SelectionAlignment
                .SelectionStart = intEnde
                .SelectionLength = .TextLength - intEnde
                .SelectedText = ""
                .SelectionStart = intEnde - 1
                .SelectionLength = 1
                .SelectionAlignment = ausrichtung
            End If
        End With

        ' Rechnungstext in Datei sichern für den späteren Vergleich
        Call frmRechnung.rtfRechnungsinhalt.SaveFile(strStrafkostenDocPfad & "straftemp.rtf", RichTextBoxStreamType.RichText)

        ' The text is saved while the form still exists. After that the form is closed, unless a
        ' preview was requested.
        If bolVorschau = False Then
            frmRechnung.Close()
        Else
            frmRechnung.Visible = True
        End If

        ' nur zugferdpflichtige, nicht umsatzsteuerbefreite Rechnungen
        If bolPKH OrElse bolPflichtverteidiger OrElse frmStrafkosten.Ist_Antrag OrElse UStWahl = "0A" Then Exit Sub
        ' Seller data needs a name, street, postcode, town, IBAN, and at least one of USt-Id or
        ' tax number. Missing data ends the run quietly for UStWahl "0K" and with a message
        ' otherwise; in both cases the invoice text is already saved. The early exit above keeps
        ' bolPKH, bolPflichtverteidiger, applications and UStWahl "0A" away from this step.
        If String.IsNullOrWhiteSpace(ZF_Name) OrElse
            String.IsNullOrWhiteSpace(ZF_Strasse) OrElse
            String.IsNullOrWhiteSpace(ZF_PLZ) OrElse
            String.IsNullOrWhiteSpace(ZF_Ort) OrElse
            (String.IsNullOrWhiteSpace(ZF_UStId) AndAlso String.IsNullOrWhiteSpace(ZF_Steuernummer)) OrElse
            String.IsNullOrWhiteSpace(ZF_Iban) Then
            If UStWahl = "0K" Then ' Kleinunternehmer - nur Iban vorgeschrieben
                Exit Sub
            End If
            MessageBox.Show("Die Daten für die E-Rechnung (Name, Anschrift, USt-IdNr. oder Steuernummer, IBAN) sind nicht vollständig. Bitte unter Einstellungen ergänzen.")
            Exit Sub
        End If

        ' ZugferD-Informationen belegen
        Dim rechnung As New ZugferdRechnungsdaten() With {
            .Rechnungsnummer = RechnungsnummerR.Trim,
            .Rechnungsdatum = Date.Today,
            .GeschaeftszeichenEmpfaenger = strGeschaeftszeichenEmpfaenger,
            .Iban = ZF_Iban.Replace(" ", "").ToUpper(), ' Leerzeichen entfernen, Großschreibung
            .Bic = ZF_Bic.Replace(" ", "").ToUpper(), ' Leerzeichen entfernen, Großschreibung
            .KontoInhaber = ZF_KontoInhaber.Trim,
            .Verkaeufer = New ZugferdPartei() With {
                  .Name = ZF_Name.Trim,
                  .Strasse = ZF_Strasse.Trim,
                  .PLZ = ZF_PLZ.Trim,
                  .Ort = ZF_Ort.Trim,
                  .UStId = ZF_UStId.Replace(" ", "").ToUpper(), ' Leerzeichen entfernen, Großschreibung
                  .Steuernummer = ZF_Steuernummer.Trim
                    },
            .Kaeufer = New ZugferdPartei() With {
                   .Name = strKaeuferName,
                   .Strasse = strKaeuferStrasse,
                   .PLZ = strKaeuferPLZ,
                   .Ort = strKaeuferOrt
                    }}
        ' The start date is always set. LeistungsdatumBis is set only when the end date is a later
        ' calendar day, so one-day services carry a single date.
        rechnung.LeistungsdatumVon = dtLeistungsdatumVon
        rechnung.IstVorschussrechnung = frmStrafkosten.optVorschussrechnung.Checked
        ' Pflichtangabe bei Kleinunternehmer- Befreiungshinweis als Befreiungsgrund nach §19 UStG ausgeben
        If UStWahl = "0K" Then
            ' For UStWahl "0K" the remedy note text becomes the exemption reason, which is added
            ' to the notes further down.
            rechnung.Befreiungsgrund = Rechnungshinweis()
        End If
        ' nur als Intervall ausgeben, wenn Zusatzdatum größer als Datum der Leistung
        If dtLeistungsdatumBis.Date > dtLeistungsdatumVon.Date Then
            rechnung.LeistungsdatumBis = dtLeistungsdatumBis
        End If
        ' Falls back to 14 days from today when dtFaelligkeit holds the default Date value.
        If dtFaelligkeit <> Nothing Then
            rechnung.Faelligkeit = dtFaelligkeit
        Else
            rechnung.Faelligkeit = Date.Today.AddDays(14)
        End If
        ' Verfahrenszeile als Hinweis übernehmen
        If strVerfahrenszeile <> "" Then
            rechnung.Hinweise.Add(strVerfahrenszeile)
        End If
        If bolMehrereAngelegenheiten Then
            For Each strHinweis In lstZugferdHinweise
                rechnung.Hinweise.Add(strHinweis)
            Next
        Else
            ' bei einer einzelnen Angelegenheit die Begründungstexte aufnehmen
            If strZugferdBegrAuslagen <> "" Then
                rechnung.Hinweise.Add(strZugferdBegrAuslagen)
            End If
            If strZugferdBegrGebuehren <> "" Then
                rechnung.Hinweise.Add(strZugferdBegrGebuehren)
            End If
        End If
        If rechnung.Befreiungsgrund <> "" Then
            rechnung.Hinweise.Add(rechnung.Befreiungsgrund)
        End If
        ' rechnung.Vorschuss gets the settled advance total. Only advances with an invoice number
        ' are listed as prior invoices.
        If abrVorschuesse IsNot Nothing Then
            rechnung.Hinweise.Add(strVorschussHinweis)
            rechnung.Vorschuss = abrVorschuesse.Summe
            For Each it As clsVorschuss In lstVorschussAusgabe
                ' Vorschussrechnungen mit Nummer und Datum aufführen
                If it.Rechnungsnummer <> "" Then
                    rechnung.Vorschussrechnungen.Add(New KeyValuePair(Of String, Date?)(it.Rechnungsnummer, it.Datum))
                End If
            Next
        End If

        ' Prepares the buyer part of a file name, e.g. "Müller_Anna" from last name and first
        ' name.
        strKaeuferNachVorname = KaeuferFuerDateiname(frmStrafkosten.txtKaeufer_Name.Text, frmStrafkosten.txtKaeufer_Vorname.Text)

        ' Set together only here, at the end of a run that reached the e-invoice step.
        ZugferdDaten = rechnung
        ZugferdListe = liste

        Exit Sub
' Reached by any runtime error after On Error, including exceptions raised in the called
' procedures. ZugferdDaten and ZugferdListe stay Nothing, because they are set only just before
' Exit Sub.
errhdl:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine &
            Err.Description, MsgBoxStyle.Critical,
            "QuanoBex RVG premium: Fehlermeldung Rechnung schreiben")
        bolAbbruch = True

End Sub
    ''' <summary>
    ''' Writes the numbered positions of one matter into the text and adds each one to the e-invoice
    ''' list with strPraefix in front. Fee rows come first, then agreed time and flat fees, then
    ''' expenses, which are written only while GebuehrensummeR is not zero. intNummer is ByRef and
    ''' is raised before each numbered item, so the caller continues from the last number used.
    ''' </summary>
    Private Sub Positionen_schreiben(ByVal liste As ZugferdPositionsListe, ByRef intNummer As Integer, ByVal bolMehrere As Boolean, ByVal strPraefix As String)
        Dim i As Integer
        Dim strKopierkosten As String = ""

        ' Positionsliste in den RTF-Text einfügen
        '-----------------------------------------------------------------------------------------------

        Dim ii As Integer
        Dim strListe As String = ""

        With frmRechnung.rtfRechnungsinhalt

            Dim strGebuehrenK, strGebuehrenPos As String
            Dim bolErhoehung, bolGebHeader As Boolean ' Prüfvariablen Header für Anrechnung bzw. Erhöhungen
            ' GebuehrentextR is a shared text that collects the fee rows. It is appended to the
            ' box in one step after the loop.
            GebuehrentextR = ""

            ' Gebührenpositionen
            Dim decBetrag As Decimal
            For i = 0 To intGebuehrenAnzahl - 1
                strGebuehrenK = frmStrafkosten.PosText(i)
                strGebuehrenPos = frmStrafkosten.PosBetrag(i)

                bolErhoehung = modErhoehung1008.Ist_Erhoehung(strGebuehrenK)
                ' Ist_Erhoehung rows and Ist_Anrechnungszeile rows are printed without a number of
                ' their own and do not advance intNummer, so they stand under the preceding fee's
                ' number. Starting from intNummer 0, the sequence fee, Erhoehung row, fee gives
                ' "1.", an unnumbered row, then "2.".
                bolGebHeader = bolErhoehung OrElse frmStrafkosten.Ist_Anrechnungszeile(i)
                ' Positionsnummer immer als "Header" für die Gebühr und nicht für die Erhöhungszeile
                If bolGebHeader Then
                    GebuehrentextR &= strGebuehrenK & vbNewLine & strGebuehrenPos & "  " & vbNewLine
                Else
                    GebuehrentextR &= CStr(intNummer + 1) &
                        "." & vbNewLine & strGebuehrenK & vbNewLine & strGebuehrenPos & "  " & vbNewLine
                End If
                ' Amounts are parsed as currency text in the current culture. A row whose amount
                ' does not parse is still printed, but it is not added to the e-invoice list.
                If Decimal.TryParse(strGebuehrenPos, NumberStyles.Currency, CultureInfo.CurrentCulture, decBetrag) Then
                    liste.Add(strPraefix & strGebuehrenK, decBetrag, Nothing, Nothing)
                End If
                If Not bolGebHeader Then
                    intNummer += 1
                End If
            Next

            ' Positionen Gebühren ausgeben
            .Text = .Text & GebuehrentextR

            ' Auslagen
            If dblVerguetungsvereinbarungSumme > 0 Then
                'Summe Vergütungsvereinbarung
                '-----------------------------
                If Not bolMehrere Then
                    .Text = "Sie erhalten nachfolgende Kostennote mit der Bitte um Begleichung." & vbNewLine & vbNewLine
                End If
                strListe = ""
                With frmStrafkosten.lvZeitverguetung
                    If .Items.Count > 0 Then
                        'Tätigkeiten
                        '--------------
                        For ii = 0 To .Items.Count - 1
                            ' The fifth sub-item is optional; when present and not empty, it is
                            ' put before the item text. Each activity becomes two tab-indented
                            ' lines.
                            Dim strBezeichnung As String = If(.Items(ii).SubItems.Count > 4, .Items(ii).SubItems(4).Text, "")
                            strListe = strListe & vbTab & If((strBezeichnung <> ""), strBezeichnung & " ", "") & .Items(ii).Text & vbNewLine & vbTab & .Items(ii).SubItems(1).Text & " Dauer " & .Items(ii).SubItems(2).Text & " €/Std. " & vbTab & .Items(ii).SubItems(3).Text & " " & vbNewLine
                        Next
                    End If
                End With

                ' The activity list is printed under the time fee and is also part of that
                ' e-invoice position text.
                If dblVerguetungsvereinbarungZeit > 0 Then
                    'Zeithonorar
                    '-----------

                    'Neu 20-11-2006
                    '---------------------
                    intNummer += 1

                    Dim strText As String = "Zeithonorar gem. " & frmStrafkosten.Vereinbarung_Bezeichnung

                    .Text = .Text & intNummer & "." & vbNewLine & strText & vbNewLine &
                        vbTab & "Liste der Tätigkeiten:" & vbNewLine & strListe & Format(dblVerguetungsvereinbarungZeit, "#,##0.00 €") & "  " & vbNewLine

                    liste.Add(strPraefix & strText & vbNewLine & vbTab & "Liste der Tätigkeiten:" & vbNewLine & strListe, dblVerguetungsvereinbarungZeit, Nothing, Nothing)
                End If

                If dblVerguetungsvereinbarungPauschal > 0 Then
                    'Pauschalvergütung
                    '-----------------

                    '     Neu 20-11-2006
                    '---------------------
                    intNummer += 1

                    Dim strText As String = "Pauschalvergütung gem. " & frmStrafkosten.Vereinbarung_Bezeichnung
                    Dim strZusatz As String = frmStrafkosten.txtPauschalverguetung_Erlaeuterung.Text.Trim()
                    If strZusatz <> "" Then
                        strText &= vbNewLine & vbTab & strZusatz
                    End If

                    ' A line break separates the flat fee from a preceding time fee block.
                    If dblVerguetungsvereinbarungZeit > 0 Then
                        .Text = .Text & vbNewLine
                    End If

                    .Text = .Text & intNummer & "." & vbNewLine & strText & vbNewLine &
                        Format(dblVerguetungsvereinbarungPauschal, "#,##0.00 €") & "  " & vbNewLine

                    liste.Add(strPraefix & strText, dblVerguetungsvereinbarungPauschal, Nothing, Nothing)
                End If
                ' The agreed sum replaces GebuehrensummeR, and the expense part below depends on
                ' it being non-zero.
                GebuehrensummeR = dblVerguetungsvereinbarungSumme
            End If
            ' All expense items below are skipped when GebuehrensummeR is zero.
            If GebuehrensummeR <> 0 Then
                If dblVerguetungsvereinbarungAuslagen > 0 Then
                    'Auslagen
                    '--------
                    For Each lvi As ListViewItem In frmStrafkosten.lvVereinbarteAuslagen.Items
                        Dim ausl1, ausl2 As String
                        ausl1 = lvi.Text
                        ausl2 = lvi.SubItems(2).Text & " x " & lvi.SubItems(1).Text
                        ' The amount text is converted with CDbl under the current culture. The
                        ' display line combines sub-items 2 and 1 as "<sub-item 2> x <sub-item 1>
                        ' €".
                        Dim ausl3 As Double = CDbl(lvi.SubItems(3).Text)

                        'Neu 20-11-2007
                        '--------------------
                        intNummer = intNummer + 1
                        .Text = .Text & intNummer & "." & vbNewLine & ausl1 & vbNewLine & vbTab & ausl2 & " €" & vbNewLine & Format(ausl3, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & ausl1 & vbNewLine & vbTab & ausl2 & " €", ausl3, Nothing, Nothing)
                    Next

                End If

                ' RVG_Auslagen_aktiv gates every expense item from the document fees to the
                ' insurance premiums. The taxable other expenses further down lie outside this
                ' gate.
                If frmStrafkosten.RVG_Auslagen_aktiv Then
                    If dblKopiekosten > 0 Then
                        'Kopien
                        '------
                        'einzelne Kostenansätze
                        '-----------------------
                        Select Case intRVG
                            ' For intRVG 2004 only counts a–d without colour are listed. Each
                            ' count line is added only when its field is not empty and not zero,
                            ' since CDbl on an empty string throws.
                            Case 2004
                                If frmStrafkosten.txt7000_1a.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1a.Text) <> 0 Then
                                        strKopierkosten = vbTab & "a. aus Gerichts- u. Behördenakten / Anzahl: " & vbTab & vbTab & frmStrafkosten.txt7000_1a.Text & vbNewLine
                                    End If
                                End If
                                If frmStrafkosten.txt7000_1b.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1b.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "b. nach Aufforderung o. wegen Vorschrift / Anzahl: " & vbTab & frmStrafkosten.txt7000_1b.Text & vbNewLine
                                    End If
                                End If
                                If frmStrafkosten.txt7000_1c.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1c.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "c. zur Unterrichtung des Auftraggebers / Anzahl: " & vbTab & frmStrafkosten.txt7000_1c.Text & vbNewLine
                                    End If
                                End If
                                If frmStrafkosten.txt7000_1d.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1d.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "d. im Einverständnis mit dem Auftraggeber / Anzahl: " & vbTab & frmStrafkosten.txt7000_1d.Text & vbNewLine
                                    End If
                                End If

                                'Neu 20-11-2007
                                '--------------------
                                intNummer = intNummer + 1

                                .Text = .Text & intNummer & "." & vbNewLine & "Dokumentenpauschale - Nr. 7000 Ziff. 1 VV" & vbNewLine & strKopierkosten & vbTab &
                                            "Gesamtanzahl zahlungspflichtig: " & vbTab & vbTab & vbTab &
                                            frmStrafkosten.txtKopienInsgesamt.Text & vbNewLine & Format(dblKopiekosten, "#,##0.00 €") & "  " & vbNewLine

                            ' For 2013, 2021 and 2025, each of a–d may also have a colour count,
                            ' and the total line shows both counts.
                            Case 2013, 2021, 2025
                                If frmStrafkosten.txt7000_1a.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1a.Text) <> 0 Then
                                        strKopierkosten = vbTab & "a. aus Gerichts- u. Behördenakten / Anzahl schwarz-weiß: " & vbTab & vbTab & frmStrafkosten.txt7000_1a.Text & vbNewLine
                                    End If
                                End If

                                If frmStrafkosten.txt7000_1a_farbig.Text <> "" AndAlso CDbl(frmStrafkosten.txt7000_1a_farbig.Text) <> 0 Then
                                    strKopierkosten = strKopierkosten & vbTab & "a. aus Gerichts- u. Behördenakten / Anzahl farbig: " & vbTab & vbTab & vbTab & frmStrafkosten.txt7000_1a_farbig.Text & vbNewLine
                                End If

                                If frmStrafkosten.txt7000_1b.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1b.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "b. nach Aufforderung o. wegen Vorschrift / Anzahl schwarz-weiß: " & vbTab & frmStrafkosten.txt7000_1b.Text & vbNewLine
                                    End If
                                End If

                                If frmStrafkosten.txt7000_1b_farbig.Text <> "" AndAlso CDbl(frmStrafkosten.txt7000_1b_farbig.Text) <> 0 Then
                                    strKopierkosten = strKopierkosten & vbTab & "b. nach Aufforderung o. wegen Vorschrift / Anzahl farbig: " & vbTab & vbTab & frmStrafkosten.txt7000_1b_farbig.Text & vbNewLine
                                End If

                                If frmStrafkosten.txt7000_1c.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1c.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "c. zur Unterrichtung des Auftraggebers / Anzahl schwarz-weiß: " & vbTab & vbTab & frmStrafkosten.txt7000_1c.Text & vbNewLine
                                    End If
                                End If

                                If frmStrafkosten.txt7000_1c_farbig.Text <> "" AndAlso CDbl(frmStrafkosten.txt7000_1c_farbig.Text) <> 0 Then
                                    strKopierkosten = strKopierkosten & vbTab & "c. zur Unterrichtung des Auftraggebers / Anzahl farbig: " & vbTab & vbTab & vbTab & frmStrafkosten.txt7000_1c_farbig.Text & vbNewLine
                                End If

                                If frmStrafkosten.txt7000_1d.Text <> "" Then
                                    If CDbl(frmStrafkosten.txt7000_1d.Text) <> 0 Then
                                        strKopierkosten = strKopierkosten & vbTab & "d. im Einverständnis mit dem Auftraggeber / Anzahl schwarz-weiß: " & vbTab & frmStrafkosten.txt7000_1d.Text & vbNewLine
                                    End If
                                End If

                                If frmStrafkosten.txt7000_1d_farbig.Text <> "" AndAlso CDbl(frmStrafkosten.txt7000_1d_farbig.Text) <> 0 Then
                                    strKopierkosten = strKopierkosten & vbTab & "d. im Einverständnis mit dem Auftraggeber / Anzahl farbig: " & vbTab & vbTab & frmStrafkosten.txt7000_1d_farbig.Text & vbNewLine
                                End If

                                '  Neu 20-11-2007
                                '--------------------
                                intNummer = intNummer + 1

                                .Text = .Text & intNummer & "." & vbNewLine & "Dokumentenpauschale - Nr. 7000 Ziff. 1 VV" & vbNewLine & strKopierkosten & vbTab &
                                            "Gesamtanzahl zahlungspflichtig: schwarz/weiß - " &
                                            frmStrafkosten.txtKopienInsgesamt.Text & " / farbig - " & frmStrafkosten.txtKopienInsgesamt_farbig.Text & vbNewLine & Format(dblKopiekosten, "#,##0.00 €") & "  " & vbNewLine
                        End Select
                        liste.Add(strPraefix & "Dokumentenpauschale - Nr. 7000 Ziff. 1 VV" & vbNewLine & strKopierkosten & vbTab &
                                  "Gesamtanzahl zahlungspflichtig: schwarz/weiß - " &
                                  frmStrafkosten.txtKopienInsgesamt.Text & " / farbig - " & frmStrafkosten.txtKopienInsgesamt_farbig.Text, dblKopiekosten, Nothing, Nothing)
                    End If

                    If dblDateiversendung > 0 Then
                        'Übersendung von Dateien
                        '------------

                        '         Neu 20-11-2006
                        '---------------------------
                        intNummer = intNummer + 1

                        Dim strDateiversendung As String = Nothing
                        ' The text depends on which count field is positive; when both are, the
                        ' second assignment is the one used.
                        If CDbl(frmStrafkosten.txtDateiversendung.Text) > 0 Then
                            strDateiversendung = "Übersandte/überlassene Einzeldateien - Nr. 7000 Ziff. 2 Alt. 1 /Anzahl: " & frmStrafkosten.txt7000_2.Text & vbNewLine
                        End If
                        If CDbl(frmStrafkosten.txtArbeitsgang.Text) > 0 Then
                            strDateiversendung = "Übersandte/überlassene Dateien je Arbeitsgang - Nr. 7000 Ziff. 2 Alt. 2 /Anzahl: " & frmStrafkosten.txt7000_2_Arbeitsgang.Text & vbNewLine
                        End If

                        .Text = .Text & intNummer & "." & vbNewLine & strDateiversendung & Format(dblDateiversendung, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & strDateiversendung, dblDateiversendung, Nothing, Nothing)
                        strDateiversendung = Nothing
                    End If

                    If dbl7001_E_Post > 0 Then
                        'Post- u. Telekommunikationsentgelte Ermittlungsverfahren
                        '---------------------------------------------------------

                        '20-12-2011
                        '---------------------
                        intNummer = intNummer + 1

                        frmStrafkosten.SummeSteuerpflichtig()

                        .Text = .Text & intNummer & "." & vbNewLine & "Post- u. Telek.-Entgelte - Nr. 7001 bzw. 7002 VV (Ermittlungsverfahren)" & vbNewLine & Format(dbl7001_E_Post, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Post- u. Telek.-Entgelte - Nr. 7001 bzw. 7002 VV (Ermittlungsverfahren)", dbl7001_E_Post, Nothing, Nothing)
                    End If

                    If dbl7001_Post > 0 Then
                        'Post- u. Telekommunikationsentgelte Hauptverfahren
                        '---------------------------------------------------------
                        Dim strEintrag As String = Nothing
                        ' When dbl7001_E_Post is also positive, this item is labelled
                        ' "(Hauptverfahren)" so the two postage items can be told apart. The entry
                        ' string includes the amount line and is used for both the text and the
                        ' e-invoice.
                        If dbl7001_E_Post > 0 Then

                            '20-12-2011
                            '------------------------
                            intNummer = intNummer + 1

                            frmStrafkosten.SummeSteuerpflichtig()

                            strEintrag = "Post- u. Telek.-Entgelte - Nr. 7001 bzw. 7002 VV (Hauptverfahren)" & vbNewLine & Format(dbl7001_Post, "#,##0.00 €") & "  " & vbNewLine

                            .Text = .Text & intNummer & "." & vbNewLine & strEintrag

                            liste.Add(strPraefix & strEintrag, dbl7001_Post, Nothing, Nothing)
                        Else

                            '20-12-2011
                            '------------------------
                            intNummer = intNummer + 1

                            frmStrafkosten.SummeSteuerpflichtig()

                            strEintrag = "Post- u. Telek.-Entgelte - Nr. 7001 bzw. 7002 VV" & vbNewLine & Format(dbl7001_Post, "#,##0.00 €") & "  " & vbNewLine

                            .Text = .Text & intNummer & "." & vbNewLine & strEintrag

                            liste.Add(strPraefix & strEintrag, dbl7001_Post, Nothing, Nothing)
                        End If
                        strEintrag = Nothing
                    End If

                    If dblFahrtkostenRA > 0 Then
                        'Fahrtkosten RA
                        '--------------

                        '     Neu 20-11-2006
                        '---------------------
                        intNummer = intNummer + 1

                        .Text = .Text & intNummer & "." & vbNewLine & "Fahrtkosten - Nr. 7003 VV für " & frmStrafkosten.txt7003_km.Text & " km" & vbNewLine & Format(dblFahrtkostenRA, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Fahrtkosten - Nr. 7003 VV für " & frmStrafkosten.txt7003_km.Text & " km" & vbNewLine, dblFahrtkostenRA, Nothing, Nothing)
                    End If

                    If dblAndereVerkehrsmittel > 0 Then
                        'Neu 11-02-2007
                        '------------------------------------------------------------
                        intNummer = intNummer + 1

                        .Text = .Text & intNummer & "." & vbNewLine & "Fahrtkosten andere Verkehrsmittel - Nr. 7004 VV" & vbNewLine & Format(dblAndereVerkehrsmittel, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Fahrtkosten andere Verkehrsmittel - Nr. 7004 VV" & vbNewLine, dblAndereVerkehrsmittel, Nothing, Nothing)
                    End If

                    If dblAbwesenheitsgeldSumme > 0 Then
                        'Abwesenheitsgeld/Tagegeld
                        '-------------------------
                        Dim strBofA As String = ""
                        ' über Listview frmStrafkosten.lvReisekosten hinweg laufen und die Angaben übernehmen,
                        '    die Summe bzw. die steuerpflichtigen Beträge stimmen schon
                        ' keine CDbl()-Version mit Nichtbeachtung regionaler Einstellungen, da die Zahlen bereits im aktuellen Format dort stehen (auch Komma ist korrekt) (s. #55)
                        With frmStrafkosten.lvReisekosten
                            ' Each travel row becomes one tab-indented line built from its four
                            ' columns as displayed.
                            If frmStrafkosten.lvReisekosten.Items.Count > 0 Then
                                For i = 0 To .Items.Count - 1
                                    strBofA = strBofA & vbTab & .Items(i).Text & " " & vbTab & .Items(i).SubItems(1).Text & " Std. " & .Items(i).SubItems(2).Text & " Auslandszuschlag " & vbTab & .Items(i).SubItems(3).Text & " " & vbNewLine
                                Next i
                            End If
                        End With

                        '     Neu 20-11-2006
                        '---------------------
                        intNummer = intNummer + 1

                        .Text = .Text & intNummer & "." & vbNewLine & "Tage- u. Abwesenheitsgeld - Nr. 7005 VV" & vbNewLine & strBofA & Format(dblAbwesenheitsgeldSumme, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Tage- u. Abwesenheitsgeld - Nr. 7005 VV" & vbNewLine & strBofA & vbNewLine, dblAbwesenheitsgeldSumme, Nothing, Nothing)
                    End If

                    If dbl7006 > 0 Then
                        'Sonstige Auslagen der Geschäftsreise
                        '-------------------------------------

                        '     Neu 20-11-2006
                        '---------------------
                        intNummer = intNummer + 1

                        .Text = .Text & intNummer & "." & vbNewLine & "Sonstige Auslagen für Geschäftsreisen - Nr. 7006 VV" & vbNewLine & Format(dbl7006, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Sonstige Auslagen für Geschäftsreisen - Nr. 7006 VV" & vbNewLine, dbl7006, Nothing, Nothing)
                    End If

                    If dblVersicherungsbeitraege > 0 Then
                        'Haftpflichtversicherungsbeiträge
                        '--------------------------------

                        '     Neu 20-11-2006
                        '---------------------
                        intNummer = intNummer + 1

                        .Text = .Text & intNummer & "." & vbNewLine & "Haftpflichtversicherungsbeiträge - Nr. 7007 VV" & vbNewLine & Format(dblVersicherungsbeitraege, "#,##0.00 €") & "  " & vbNewLine

                        liste.Add(strPraefix & "Haftpflichtversicherungsbeiträge - Nr. 7007 VV" & vbNewLine, dblVersicherungsbeitraege, Nothing, Nothing)
                    End If
                End If

                ' Tested with <> 0 rather than > 0, so negative amounts are printed and listed
                ' too; the label also names Anrechnungen.
                If dblSonstigesSteuerpflichtig <> 0 Then
                    Dim sonstiges_steuerpflichtig_begruendung As String = ""
                    If frmStrafkosten.txtSonstigeAuslagenSteuerpflichtigBegruendung.Text <> "" Then
                        sonstiges_steuerpflichtig_begruendung = frmStrafkosten.txtSonstigeAuslagenSteuerpflichtigBegruendung.Text
                    End If

                    '     Neu 20-11-2006
                    '---------------------
                    intNummer = intNummer + 1
                    .Text = .Text & intNummer & "." & vbNewLine & "Sonstige Auslagen/Anrechnungen - steuerpflichtig " & sonstiges_steuerpflichtig_begruendung & vbNewLine & Format(dblSonstigesSteuerpflichtig, "#,##0.00 €") & "  " & vbNewLine

                    liste.Add(strPraefix & "Sonstige Auslagen/Anrechnungen - steuerpflichtig " & sonstiges_steuerpflichtig_begruendung & vbNewLine, dblSonstigesSteuerpflichtig, Nothing, Nothing)
                    sonstiges_steuerpflichtig_begruendung = ""
                End If

            End If ' GebuehrensummeR <> 0
        End With

    End Sub

    ''' <summary>
    ''' Vorschlag eines Dateinamens aus Name und Rechnungsnummer, z.B. "Müller_Anna_12-2025.lsr"
    ''' </summary>
    ''' <param name="strBasis">Name des Käufers oder der Parteien</param>
    ''' <param name="strRechnungsnr">Rechnungsnummer, darf leer sein</param>
    ''' <param name="strEndung">Dateiendung mit Punkt</param>
    Friend Function Dateiname_bilden(ByVal strBasis As String, ByVal strRechnungsnr As String, ByVal strEndung As String) As String

        ' Trimmed parts that are not empty are joined with "_", and Nothing counts as empty.
        ' Example: "Müller_Anna" and "12/2025" with ".lsr" give "Müller_Anna_12_2025.lsr"; if both
        ' parts are empty the result is "Rechnung.lsr".
        Dim lstTeile As New List(Of String)
        For Each s As String In {If(strBasis, "").Trim, If(strRechnungsnr, "").Trim}
            If s <> "" Then lstTeile.Add(s)
        Next
        Dim strName As String = If(lstTeile.Count = 0, "Rechnung", String.Join("_", lstTeile))
        ' Zeichen, die in Dateinamen nicht erlaubt sind (z.B. "/" in "12/2025"), werden zu "_".
        For Each c As Char In IO.Path.GetInvalidFileNameChars
            ' Every character that Path.GetInvalidFileNameChars reports is replaced, including
            ' path separators. The extension is appended afterwards and is not checked.
            strName = strName.Replace(c, "_"c)
        Next
        Return strName & strEndung

    End Function

    ''' <summary>für den Dateinamen: vorbereiten von Nachname/Vorname</summary>
    Friend Function KaeuferFuerDateiname(ByVal nachname As String, ByVal vorname As String) As String

        ' Nothing becomes "" and both parts are trimmed. Only when both are non-empty are they
        ' joined with "_"; otherwise the one present is returned, or "" when both are empty.
        Dim nachnameTrim As String = If(nachname, "").Trim
        Dim vornameTrim As String = If(vorname, "").Trim
        If nachnameTrim <> "" AndAlso vornameTrim <> "" Then ' mit "_" verketten
            Return nachnameTrim & "_" & vornameTrim
        Else
            Return nachnameTrim & vornameTrim
        End If
    End Function

    ''' <summary>Grundprüfung auf Füllung der sichtbaren Pflichtfelder (soweit noch nicht anders abgefangen) (#191)</summary>
    ''' <returns>True bei Fehlerbefund</returns>
    Private Function Pruefe_Zugferd_Daten() As Boolean
        ' Every check runs, so each missing item gets its own message before the function returns.
        ' In VB a Nothing string compares equal to "", so unset buyer fields are caught too, and
        ' the dates count as missing when they equal the default Date value.
        Dim bolFehler As Boolean = False
        If strKaeuferName = "" Or
                strKaeuferStrasse = "" Or
                strKaeuferPLZ = "" Or
                strKaeuferOrt = "" Then
            MsgBox("Die Daten des Rechnungsempfängers sind unvollständig. Bitte prüfen Sie die Eingaben.", MsgBoxStyle.Exclamation, "Fehlerhafte Eingaben")
            bolFehler = True
        End If
        If dtFaelligkeit = Nothing Then
            MsgBox("Das Fälligkeitsdatum ist nicht korrekt. Bitte geben Sie ein gültiges Datum ein.", MsgBoxStyle.Exclamation, "Fehlerhafte Eingaben")
            bolFehler = True
        End If
        If dtLeistungsdatumVon = Nothing Then
            MsgBox("Das Leistungsdatum ist nicht korrekt. Bitte geben Sie ein gültiges Datum ein.", MsgBoxStyle.Exclamation, "Fehlerhafte Eingaben")
            bolFehler = True
        End If
        Return bolFehler
    End Function
End Module
