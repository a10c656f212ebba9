' Handles three jobs of the fee form: the crediting entries attached to rows of dgvGebuehren, the
' widths of the sidebar and window when switching between the two category views, and the radio
' buttons that select the invoice type. Crediting entries are stored in a row's Tag as a list of
' (input, result) tuples. Anrechnung_als_Zeile writes them as tab-separated lines, and
' Anrechnung_aus_Zeile reads them back. Verknuepfung_uebernehmen and Anrechnungswert_nachfuehren
' adjust an input's values to a linked source or to a changed target value.
' Seitenleiste_einstellen computes minimum sizes and saves the designer minimum in
' szFensterMinimum on its first call, so Fenster_Mindestbreite_anpassen does nothing until then.
' The invoice-type handlers set the output option, then go through Wahlanwalt_setzen or
' Pflichtverteidiger_setzen, and Rechnungsarten_anordnen shows only the buttons for the current
' bolPflichtverteidiger/bolPKH mode.
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

#Region "Anrechnungstabelle"

    ''' <summary>
    ''' Anrechnungswerte aus der verknüpften Quelle übernehmen
    ''' </summary>
    Private Sub Verknuepfung_uebernehmen(e As clsAnrechnungseingabe)
        ' Clear the hint first, so that a missing link or rule, an unresolved matter, or a link to
        ' the active matter leaves no stale hint behind.
        e.QuelleHinweis = ""
        If e.QuelleAngelegenheit = "" OrElse e.Regel Is Nothing Then Exit Sub
        Dim intAngelegenheit As Integer
        ' The matter index comes back through intAngelegenheit. A negative index means no matter
        ' was found, and a link to the active matter itself is ignored.
        Dim anrechnungquelle As clsRechnungsquelle = Quelle_suchen(e, intAngelegenheit)
        If intAngelegenheit < 0 OrElse intAngelegenheit = intAktiveAngelegenheit Then Exit Sub
        ' The index is zero-based, hence the + 1. The hint is set even when no matching source fee
        ' is found on the next line.
        e.QuelleHinweis = "aus Angelegenheit " & Roemisch(intAngelegenheit + 1)
        If anrechnungquelle Is Nothing Then Exit Sub
        ' Keep the version value of the source matter on the input, so the credit refers to that
        ' matter rather than to the current one.
        e.QuellVersion = lstAngelegenheiten(intAngelegenheit).RVG
        ' Each rule kind takes over different values: rate-based crediting takes rate and value,
        ' advice crediting takes amount and the value as BeratungWert, and all other kinds take
        ' only the amount.
        Select Case e.Regel.Art
            Case Anrechnungsart.Satz
                ' A rate-based credit is computed from rate and value, so the flag for a settled
                ' amount is cleared.
                e.AbgerechneterBetrag = False
                e.Satz = anrechnungquelle.Satz
                ' The source value is used only when it is positive and the own value is unset or
                ' larger, so the credited value never exceeds the source. Own 5000 with source
                ' 3000 gives 3000, while own 2000 with source 3000 stays 2000.
                If anrechnungquelle.Wert > 0 AndAlso
                        (e.Wert <= 0 OrElse e.Wert > anrechnungquelle.Wert) Then
                    e.Wert = anrechnungquelle.Wert
                End If
            Case Anrechnungsart.Beratung
                e.Betrag = anrechnungquelle.Betrag
                e.BeratungWert = anrechnungquelle.Wert
            Case Else
                e.Betrag = anrechnungquelle.Betrag
        End Select
    End Sub

    ''' <summary>
    ''' Anrechnungswerte an einen anderen Angelegenheitswert anpassen
    ''' </summary>
    ''' <param name="e">Anrechnungseingabe</param>
    ''' <param name="decWertZiel">Wert der Angelegenheit,
    '''                           auf die sich die Anrechnungsregel bezieht</param>
    Private Shared Sub Anrechnungswert_nachfuehren(e As clsAnrechnungseingabe,
                                                   decWertZiel As Decimal)
        ' A non-positive target value leaves the input untouched, including ZielWert, so the next
        ' call still compares against the old target.
        If decWertZiel <= 0 Then Exit Sub
        ' The special rules work on the second value Wert2 instead of Wert and GemeinsamerWert.
        If Not e.Regel Is Nothing AndAlso e.Regel.Art = Anrechnungsart.Spezial Then
            ' Spezialfälle Nr. 2304, 4141 VV
            If e.ZielWert > 0 AndAlso decWertZiel <> e.ZielWert AndAlso
                        e.Wert2 = e.ZielWert Then e.Wert2 = decWertZiel
            ' Cap at the new target in every case, including when the old target was still 0.
            If e.Wert2 > decWertZiel Then e.Wert2 = decWertZiel
            ' Remember the target, so the next call can tell whether it changed.
            e.ZielWert = decWertZiel
        Else
            ' Only values that equalled the previous target follow a change. On the first call
            ' ZielWert is 0, so values are only capped.
            If e.ZielWert > 0 AndAlso decWertZiel <> e.ZielWert Then
                ' Old target 10000, Wert 10000, new target 12000 gives Wert 12000. Wert 4000 would
                ' stay 4000.
                If e.Wert = e.ZielWert Then e.Wert = decWertZiel
                If e.GemeinsamerWert = e.ZielWert Then e.GemeinsamerWert = decWertZiel
            End If
            ' Caps apply after the follow rule. Old target 10000, Wert 4000 and a new target of
            ' 3000 gives Wert 3000.
            If e.Wert > decWertZiel Then e.Wert = decWertZiel
            If e.GemeinsamerWert > decWertZiel Then e.GemeinsamerWert = decWertZiel
            e.ZielWert = decWertZiel
        End If
    End Sub

    ''' <summary>
    ''' Anrechnungszeile für die angegebene Zeile aus der Datenansicht löschen
    ''' </summary>
    ''' <returns>False, wenn die Zeile keine Anrechnungszeile ist</returns>
    Private Function Anrechnungszeile_loeschen(intZeile As Integer) As Boolean
        ' False tells the caller the row is an ordinary fee row that it must delete itself.
        If Not Ist_Anrechnungszeile(intZeile) Then Return False
        ' Crediting rows carry a clsAnrechnungszeile in their Tag.
        Dim azl As clsAnrechnungszeile = TryCast(dgvGebuehren.Rows(intZeile).Tag,
                                                 clsAnrechnungszeile)
        ' Reduction rows are derived from the fees above them. The message is shown and True is
        ' returned, because the request counts as handled.
        If TypeOf azl Is clsKuerzungszeile Then
            MsgBox(
                "Die Zeile nach § 15 Abs. 3 RVG ergibt sich aus den Gebühren derselben " &
                "Art darüber und kann nicht gelöscht werden.",
                MsgBoxStyle.Information, "QuanoBex: Kürzung § 15 Abs. 3 RVG")
            Return True
        ElseIf azl.Eingabe Is Nothing Then
            ' An entry without input is the combined line derived from several credits. It is also
            ' refused, and it disappears by itself once only one credit is left.
            MsgBox(
                "Die Zeile nach § 15a Abs. 2 RVG ergibt sich aus den Anrechnungen " &
                "darüber und kann nicht gelöscht werden." & vbCrLf &
                "Sie entfällt, wenn nur noch eine Anrechnung auf die Gebühr besteht.",
                MsgBoxStyle.Information, "QuanoBex: Anrechnung")
            Return True
        Else
            ' The credit list lives in the Tag of the base row, the fee the credit is applied to.
            Dim liste As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) =
                TryCast(azl.Basis.Tag, List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)))
            ' Removal matches by reference to this line's input, so other credits with equal
            ' values stay. A missing list is skipped by the null-conditional call.
            liste?.RemoveAll(Function(t As Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) t.Item1 Is azl.Eingabe)
            ' The recalculation rebuilds the displayed crediting rows from the remaining lists.
            Neu_Rechnen()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Gibt es eine Anrechnung?
    ''' </summary>
    Private Function Anrechnungen_vorhanden() As Boolean
        ' Checks every grid row and stops at the first row whose credit list has at least one
        ' entry.
        For intPosition As Integer = 0 To dgvGebuehren.Rows.Count - 1
            Dim liste As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) =
                Anrechnungen_der_Zeile(intPosition)
            If Not liste Is Nothing AndAlso liste.Count > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Feldinhalt für die Anrechnungstabelle berichtigen
    ''' </summary>
    ''' <param name="s">Feldinhalt</param>
    ''' <returns>Berichtigter Feldinhalt</returns>
    Private Shared Function Feld(s As String) As String
        ' Null becomes empty, and tab, CR and LF become spaces, so a text field can never break
        ' the tab-separated line that Anrechnung_aus_Zeile splits.
        Return (If(s, "")).Replace(vbTab, " ") _
                          .Replace(vbCr, " ") _
                          .Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' Zahl für die Anrechnungstabelle berichtigen
    ''' </summary>
    ''' <param name="d">Geldbetrag</param>
    ''' <returns>Berichtigter Zahleninhalt</returns>
    Private Shared Function Zahl_inv(d As Decimal) As String
        ' The invariant culture always writes a dot as decimal separator, whatever the user's
        ' locale, so Zahl_lesen can read it back. For example, 1234.5 becomes "1234.5".
        Return d.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Feldzahl lesen
    ''' </summary>
    ''' <param name="s">Feldinhalt</param>
    ''' <returns>Geldbetrag</returns>
    Private Shared Function Zahl_lesen(s As String) As Decimal
        Dim d As Decimal
        ' NumberStyles.Number also accepts a sign and invariant thousands separators, so
        ' "1,234.50" reads as 1234.50.
        If Decimal.TryParse(s, Globalization.NumberStyles.Number,
                            Globalization.CultureInfo.InvariantCulture, d) Then Return d
        ' Empty or unreadable fields count as 0 rather than raising an error.
        Return 0
    End Function

    ''' <summary>
    ''' Anrechnung als Text für Anrechnungstabelle darstellen
    ''' </summary>
    ''' <param name="intNummer">Nummer der Gebühr</param>
    ''' <param name="e">Anrechnungseingabe</param>
    ''' <param name="erg">Ergebnis einer Anrechnungsrechnung ("Cache"), soweit vorhanden</param>
    ''' <returns>Zeile für die Anrechnungstabelle</returns>
    Private Function Anrechnung_als_Zeile(intNummer As Integer,
                                          e As clsAnrechnungseingabe,
                                          erg As clsAnrechnungsergebnis) _
                                         As String
        Dim anr As clsAnrechnungsregel = e.Regel
        ' Nineteen fields, indices 0 to 18: fee number, four fields identifying the rule, eight
        ' input values, the cached result amount and text, the second position, and the linked
        ' matter and fee. Anrechnung_aus_Zeile reads them by these same indices.
        Dim s(18) As String
        s(0) = CStr(intNummer)
        s(1) = If(anr Is Nothing, "", Feld(anr.Quelle))
        s(2) = If(anr Is Nothing, "", Feld(anr.AnteilText))
        ' Without a rule, the total/part field is written as "0" so that it still parses as a
        ' number.
        s(3) = If(anr Is Nothing, "0", CStr(anr.GesamtTeil))
        s(4) = If(anr Is Nothing, "", Feld(anr.Fundstelle))
        s(5) = CStr(e.QuellVersion)
        s(6) = Zahl_inv(e.Satz)
        s(7) = Zahl_inv(e.Wert)
        s(8) = If(e.AbgerechneterBetrag, "1", "0")
        s(9) = Zahl_inv(e.Betrag)
        s(10) = Zahl_inv(e.BeratungWert)
        s(11) = Zahl_inv(e.GemeinsamerWert)
        s(12) = Feld(e.FreierText)
        ' Without a cached result, the line carries amount 0 and empty text. The reader uses these
        ' two fields only when the rule can no longer be found.
        s(13) = Zahl_inv(If(erg Is Nothing, 0, erg.Betrag))
        s(14) = Feld(If(erg Is Nothing, "", erg.Text))
        s(15) = Zahl_inv(e.Satz2)
        s(16) = Zahl_inv(e.Wert2)
        s(17) = Feld(e.QuelleAngelegenheit)
        s(18) = Feld(e.QuelleGebuehr)
        Return String.Join(vbTab, s)
    End Function

    ''' <summary>
    ''' Anrechnung aus einer Zeile für die Anrechnungstabelle lesen
    ''' </summary>
    ''' <param name="strZeile">Zeile aus der Bearbeitungmaske</param>
    ''' <param name="lstHinweise">Hinweise auf geänderte Anrechnungsregeln</param>
    Private Sub Anrechnung_aus_Zeile(strZeile As String, lstHinweise As List(Of String))
        ' Split on tab only, which Feld guarantees cannot occur inside a field.
        Dim sp As String() = strZeile.Split(ControlChars.Tab)
        Dim i As Integer
        ' The line is dropped silently if it has fewer than 15 fields, if its fee index is not a
        ' number or lies outside 0 to intGebuehrenAnzahl - 1, or if that row is itself a crediting
        ' row.
        If sp.Length < 15 OrElse Not Integer.TryParse(sp(0), i) OrElse i < 0 OrElse
                i >= intGebuehrenAnzahl OrElse Ist_Anrechnungszeile(i) Then Exit Sub
        ' The stored version is read back as a number and converted to Integer. RechnungsVersion
        ' always takes the current intRVG, not a stored value.
        Dim e As New clsAnrechnungseingabe() With {
            .QuellVersion = CInt(Zahl_lesen(sp(5))),
            .RechnungsVersion = intRVG,
            .Satz = Zahl_lesen(sp(6)),
            .Wert = Zahl_lesen(sp(7)),
            .AbgerechneterBetrag = (sp(8) = "1"),
            .Betrag = Zahl_lesen(sp(9)),
            .BeratungWert = Zahl_lesen(sp(10)),
            .GemeinsamerWert = Zahl_lesen(sp(11)),
            .FreierText = sp(12)
        }
        ' Zusätzliche Postition bei Teilanrechnung Nr. 2304 VV
        If sp.Length > 16 Then
            ' These are read only when the line has at least 17 fields. Shorter lines keep the
            ' default second position.
            e.Satz2 = Zahl_lesen(sp(15))
            e.Wert2 = Zahl_lesen(sp(16))
        End If
        ' Verknüpfung, falls nicht über eine Nummer möglich
        If sp.Length > 18 Then
            ' Read only when all 19 fields are present.
            e.QuelleAngelegenheit = sp(17)
            e.QuelleGebuehr = sp(18)
        End If
        ' The rule is identified by source, total/part value and share text among the rules
        ' returned for row i. An empty source field leaves Regel as Nothing, which means a free
        ' entry.
        If sp(1) <> "" Then
            e.Regel = Anrechnungsregeln_fuer(i).Find(
                Function(ar As clsAnrechnungsregel)
                    Return ar.Quelle = sp(1) AndAlso
                        ar.GesamtTeil = CInt(Zahl_lesen(sp(3))) AndAlso
                        ar.AnteilText = sp(2)
                End Function)
            ' If no rule matches, the input is replaced by a free entry that keeps only the
            ' version, the cached amount and the result text. A leading "abzgl. " is stripped
            ' first, so "abzgl. 0,65 Gebühr" becomes "0,65 Gebühr".
            If e.Regel Is Nothing Then
                Dim strText As String = sp(14)
                If strText.StartsWith("abzgl. ") Then strText = strText.Substring(7)
                e = New clsAnrechnungseingabe() With {
                    .QuellVersion = e.QuellVersion,
                    .RechnungsVersion = intRVG,
                    .Betrag = Zahl_lesen(sp(13)),
                    .FreierText = strText
                }
                ' The hint names the fee row and the old result text, so the caller can report
                ' which credit lost its rule.
                lstHinweise.Add(Me(i) & ": " & sp(14))
            End If
        End If
        Dim liste As List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis)) =
            Anrechnungen_der_Zeile(i)
        ' The first credit for a row creates the list and stores it in the row's Tag, where
        ' Anrechnungen_der_Zeile finds it next time.
        If liste Is Nothing Then
            liste = New List(Of Tuple(Of clsAnrechnungseingabe, clsAnrechnungsergebnis))
            dgvGebuehren.Rows(i).Tag = liste
        End If
        ' The input is paired with a new, empty result object.
        liste.Add(Tuple.Create(e, New clsAnrechnungsergebnis))
    End Sub

    ''' <summary>
    ''' Auswahl in der Tabelle geändert (dgvGebuehren.SelectionChanged)
    ''' </summary>
    Private Sub dgvGebuehren_SelectionChanged(sender As Object, e As EventArgs) _
            Handles dgvGebuehren.SelectionChanged
        ' The crediting hint is refreshed before the general hints.
        Anrechnung_Hinweis_aktualisieren()
        Hinweise_aktualisieren()
    End Sub

    ''' <summary>
    ''' Ist die Erhöhung von der Anrechnung betroffen?
    ''' </summary>
    Private Function Erhoehungszeile_markiert() As Boolean
        ' The position is negative when nothing is selected. This is checked only after the
        ' crediting-row test.
        Dim intMail As Integer = MarkiertePosition()
        ' True always comes with an explanatory message and means the caller should not edit the
        ' selected row. False means the row may be edited.
        If Ist_Anrechnungszeile(intMail) Then
            If TypeOf dgvGebuehren.Rows(intMail).Tag Is clsKuerzungszeile Then
                MsgBox("Die Kürzung nach § 15 Abs. 3 RVG berechnet das Programm aus " &
                       "den Gebühren derselben Art.", MsgBoxStyle.Information,
                       "QuanoBex: Kürzung § 15 Abs. 3 RVG")
                Return True
            Else
                MsgBox("Die Anrechnung ändern Sie im Fenster ""Gebühr bearbeiten"" der " &
                       "Gebühr, auf die angerechnet wird (Doppelklick).",
                       MsgBoxStyle.Information, "QuanoBex: Anrechnung")
                Return True
            End If
        ElseIf intMail < 0 OrElse Not Ist_Erhoehung(Me(intMail)) Then
            ' No selection, or a row that is not an increase: nothing to block.
            Return False
        Else
            MsgBox("Die Erhöhung nach Nr. 1008 VV folgt der Gebühr, zu der sie gehört." &
                   vbCrLf &
                   "Die Zahl der Auftraggeber und den Teilwert ändern Sie im Fenster " &
                   """Gebühr bearbeiten"" (Doppelklick auf die Gebühr).",
                   MsgBoxStyle.Information, "QuanoBex: Erhöhung Nr. 1008 VV")
            Return True
        End If
    End Function

    ''' <summary>
    ''' Satzrahmen für den Hinweistext beschreiben
    ''' </summary>
    ''' <param name="intAnzahl">Zeile der Gebühr</param>
    ''' <returns>Wörtliche Beschreibung</returns>
    Private Function Rahmen_beschreiben(intAnzahl As Integer) As String
        ' The description is derived from the row's text.
        Dim strZeile As String = Me(intAnzahl)
        Dim dblGebuehr As Double, dblTeilfaktor As Double
        Dim dblSatzMin As Double, dblSatzMax As Double, dblSchwelle As Double
        Dim dblGebueMin As Double, dblGebueMax As Double, dblGebueSchwelle As Double
        Dim rv As String
        ' When Positionstext_lesen succeeds, the description comes from the rate frame found for
        ' the fee name. An unknown name gives an empty string.
        If Positionstext_lesen(strZeile, dblGebuehr, dblTeilfaktor) Then
            If Not Satzrahmen_suchen(Gebuehrenname(strZeile),
                                     dblSatzMin, dblSatzMax, dblSchwelle) Then
                Return ""
            ElseIf dblSatzMin = dblSatzMax Then
                ' The format "0.0#" shows one or two decimals, so 1 prints as 1.0 and 1.25 keeps
                ' both decimals, with the current culture's separator.
                Return "fester Gebührensatz " & Format(dblSatzMin, "0.0#")
            Else
                rv = "Gebührensatz " & Format(dblSatzMin, "0.0#") & " bis " &
                     Format(dblSatzMax, "0.0#")
                ' A threshold is mentioned only when it is positive.
                If dblSchwelle > 0 Then _
                    rv &= ", Schwelle " & Format(dblSchwelle, "0.0#")
                ' The matching amount range is added on a second line only when Rahmen_ermitteln
                ' can determine it.
                If Rahmen_ermitteln(intAnzahl, dblGebueMin, dblGebueMax, dblGebueSchwelle) _
                    Then rv &= vbCrLf & "(" & Format(dblGebueMin, "#,##0.00 €") &
                         " bis " & Format(dblGebueMax, "#,##0.00 €") & ")"
                Return rv
            End If
        ElseIf Ist_Hebegebuehr(strZeile) Then
            Return "1 % bis 2.500 €, 0,5 % bis 10.000 €, 0,25 % darüber, mindestens 1,00 €"
        Else
            ' The other kinds are looked up in the fee table. For a reference fee, column 1 is
            ' printed as the referenced number. For a free fee, column 2 is printed as a cap only
            ' when it is numeric.
            Dim intGebuehr As Integer = Gebuehrenzeile_suchen(strZeile)
            If Ist_Bezugsgebuehr(intGebuehr) Then
                Return "in Höhe der Gebühr Nr. " & CStr(objNeuGebuehren(intGebuehr, 1)) & " VV"
            ElseIf Ist_Bruttogebuehr(intGebuehr) Then
                Return "Festbetrag einschließlich Umsatzsteuer"
            ElseIf Ist_Freibetrag(intGebuehr) Then
                If IsNumeric(objNeuGebuehren(intGebuehr, 2)) Then
                    Return "frei, höchstens " &
                           Format(CDbl(objNeuGebuehren(intGebuehr, 2)), "#,##0.00 €")
                Else
                    Return "frei"
                End If
            ElseIf Rahmen_ermitteln(intAnzahl, dblGebueMin, dblGebueMax, dblGebueSchwelle) Then
                rv = Format(dblGebueMin, "#,##0.00 €") & " bis " &
                     Format(dblGebueMax, "#,##0.00 €")
                If dblGebueSchwelle > 0 Then _
                    rv &= ", Schwelle " & Format(dblGebueSchwelle, "#,##0.00 €")
                Return rv
            ElseIf bolPflichtverteidiger Then
                Return "Festbetrag (Pflichtverteidiger)"
            Else
                Return "Festbetrag"
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Für das Rechnungsfenster einen Begründungstext eingeben (ts_Rechnung_Begruendung.Click)
    ''' </summary>
    Private Sub ts_Rechnung_Begruendung_Click(sender As Object, e As EventArgs) _
            Handles ts_Rechnung_Begruendung.Click
        ' A selection outside the fee rows falls back to the first fee, or to -1 when there are no
        ' fees.
        Dim intMarkiert As Integer = MarkiertePosition()
        If intMarkiert < 0 OrElse intMarkiert >= intGebuehrenAnzahl Then
            intMarkiert = If(intGebuehrenAnzahl > 0, 0, -1)
        End If
        If intMarkiert >= 0 Then
            Dim strGebuehrenname As String = Listenname(Me(intMarkiert))
            ' The dialog opens on the area belonging to the selected fee's list name. With no
            ' fees, an empty start area is passed.
            frmBegruendung.StartGebiet =
                Gebiet_zur_Gebuehr(strGebuehrenname,
                                   Ist_Betragsrahmen_Sozialrecht(strGebuehrenname))
        Else
            frmBegruendung.StartGebiet = ""
        End If
        ' Shown modally with this form as owner.
        frmBegruendung.ShowDialog(Me)
    End Sub

#Region "Hauptfenster: Umschalter zum Fenster Verfahrensdaten"

    ''' <summary>
    ''' Kategorie "Verfahrensdaten" anzeigen  (ts_Gebuehr_Verfahrensdaten.Click)
    ''' </summary>
    Private Sub ts_Gebuehr_Verfahrensdaten_Click(sender As Object, e As EventArgs) _
            Handles ts_Gebuehr_Verfahrensdaten.Click
        ' The sidebar is sized for the procedure-data view before that panel is made visible.
        Seitenleiste_einstellen(True, Px(390))
        panelVerfahrensdaten.Visible = True
        tvTreeView.Visible = False
        Umschalter_markieren(True)
        ' AutoScrollPosition reads back negative offsets but is set with positive ones. Negating Y
        ' keeps the current vertical scroll and resets the horizontal one.
        panelVerfahrensdaten.AutoScrollPosition = New Point(0, -panelVerfahrensdaten.AutoScrollPosition.Y)
        Logo_Layout()

        ' The second list has no meaning in this view, so it is cleared and the common-value
        ' switch is updated with no selection.
        lvAuswahl2.Items.Clear()
        Gemeinsamer_Wert_Schalter_aktualisieren(Nothing)

        lblHinweis.Visible = True
        PicBoxLogo.Visible = True
        lblKategorie.Text = "Kategorie: Verfahrensdaten"
    End Sub

    ''' <summary>
    ''' Kategorie "Gebühren und Auslagen" anzeigen  (ts_Gebuhr_GebuehrenundAuslagen.Click)
    ''' </summary>
    Private Sub ts_Gebuhr_GebuehrenundAuslagen_Click(sender As Object, e As EventArgs) _
            Handles ts_Gebuhr_GebuehrenundAuslagen.Click
        panelVerfahrensdaten.Visible = False
        tvTreeView.Visible = True
        Umschalter_markieren(False)
        ' Here the minimum width is computed without the procedure-data panel, so the sidebar may
        ' become narrower again.
        Seitenleiste_einstellen(False, Px(345))
        lblKategorie.Text = "Kategorie: Gebühren und Auslagen"
    End Sub

    ''' <summary>
    ''' Mindestbreite der Seitenleiste
    ''' </summary>
    Private Function Seitenleiste_Mindestbreite(bolVerfahrensdaten As Boolean) As Integer
        ' The sidebar's own horizontal padding is added to every width computed below.
        Dim intRand As Integer = SplitContainerMain.Panel1.Padding.Horizontal
        Dim intSchalter As Integer = 0
        Dim intSeitenleiste As Integer
        ' Seitenleiste
        Using f As New Font("Segoe UI", 9, FontStyle.Bold)
            ' Both toggle buttons are measured in bold without the "&" mnemonic marker, plus a
            ' margin. The sidebar must fit two of the wider button side by side.
            For Each tsb As ToolStripItem In {ts_Gebuhr_GebuehrenundAuslagen,
                                              ts_Gebuehr_Verfahrensdaten}
                intSchalter = Math.Max(intSchalter,
                                       TextRenderer.MeasureText(
                                           tsb.Text.Replace("&", ""), f).Width + Px(32))
            Next
        End Using
        intSeitenleiste = 2 * intSchalter + ToolStripTreeView.Padding.Horizontal + intRand
        ' Hauptfenster
        If bolVerfahrensdaten Then
            Dim intBereichsbreite As Integer = 0
            ' In the procedure-data view, the right edge of the widest control (ignoring Label1),
            ' plus padding, a vertical scroll bar and a margin, can widen the sidebar further.
            For Each ctl As Control In panelVerfahrensdaten.Controls
                If Not ctl Is Label1 Then
                    intBereichsbreite = Math.Max(intBereichsbreite, ctl.Right)
                End If
            Next
            intSeitenleiste = Math.Max(intSeitenleiste,
                                       intBereichsbreite + intRand + SystemInformation.VerticalScrollBarWidth + Px(4))
        End If
        Return intSeitenleiste
    End Function

    ''' <summary>
    ''' Mindestbreite des Berechnungsbereichs
    ''' </summary>
    Private Function Berechnung_Mindestbreite() As Integer
        ' The grid is counted as if column 1 were shrunk to its scaled minimum. If that column is
        ' currently 100 pixels wider than its minimum, the grid counts 100 pixels narrower.
        Dim intFensterbreite As Integer = dgvGebuehren.Width
        If dgvGebuehren.Columns.Count > 1 Then _
            intFensterbreite += Px(GEBUEHR_SPALTE_MIN) - dgvGebuehren.Columns(1).Width
        Return dgvGebuehren.Left + intFensterbreite + Px(20) _
               + SystemInformation.VerticalScrollBarWidth + Px(8)
    End Function

    ''' <summary>
    ''' Mindestbreite für die Seitenleiste, beim ersten Aufruf auch für das Fenster
    ''' </summary>
    Private Sub Seitenleiste_einstellen(bolVerfahrensdaten As Boolean,
                                        intWunsch As Integer)
        ' The first call saves the designer MinimumSize. Later calls never set the minimum width
        ' below it, and that saved value also caps the minimum height.
        If szFensterMinimum.IsEmpty Then szFensterMinimum = MinimumSize
        Dim intSeitenleiste As Integer = Seitenleiste_Mindestbreite(bolVerfahrensdaten)
        Dim intBerechnung As Integer = Math.Max(Px(600), Berechnung_Mindestbreite())
        ' Fenster erweitern
        Dim intFensterbreite As Integer = Me.Width - ClientSize.Width +
                     If(pnlBand.Parent Is Nothing, 0, pnlBand.Width) +
                     intSeitenleiste + SplitContainerMain.SplitterWidth + intBerechnung
        ' Window width is the frame (Width minus ClientSize.Width), the band panel if it is
        ' attached, the sidebar, the splitter and the calculation area, capped at the screen's
        ' working width.
        intFensterbreite = Math.Min(intFensterbreite, Screen.FromControl(Me).WorkingArea.Width)
        MinimumSize = New Size(
            Math.Max(szFensterMinimum.Width, intFensterbreite),
            Math.Min(szFensterMinimum.Height, Screen.FromControl(Me).WorkingArea.Height))
        SplitContainerMain.Panel1MinSize = intSeitenleiste
        ' Setting Panel2MinSize can throw when the value does not fit the current splitter
        ' geometry. The exception is swallowed and the previous minimum stays.
        Try
            SplitContainerMain.Panel2MinSize =
                Math.Min(intBerechnung,
                         Math.Max(SplitContainerMain.Width - intSeitenleiste -
                                  SplitContainerMain.SplitterWidth, 25))
        Catch ex As Exception
        End Try
        ' The splitter is clamped to the largest position that leaves Panel2MinSize, but never
        ' below the sidebar minimum. Width 1000, Panel2MinSize 600 and splitter 4 give a maximum
        ' of 396, so a wish of 450 becomes 396.
        Dim intMaximum As Integer = SplitContainerMain.Width -
                SplitContainerMain.Panel2MinSize - SplitContainerMain.SplitterWidth
        SplitContainerMain.SplitterDistance =
            Math.Max(intSeitenleiste, Math.Min(intWunsch, intMaximum))
    End Sub

    ''' <summary>
    ''' Mindestbreite des Fensters neu einstellen
    ''' </summary>
    Private Sub Fenster_Mindestbreite_anpassen()
        ' Does nothing before the first Seitenleiste_einstellen call or before the window handle
        ' exists. Otherwise it keeps the current splitter position as the wish.
        If szFensterMinimum.IsEmpty OrElse Not IsHandleCreated Then Exit Sub
        Seitenleiste_einstellen(panelVerfahrensdaten.Visible,
                                SplitContainerMain.SplitterDistance)
    End Sub

#End Region

#Region "Hauptfenster: Rechnungsart umschalten"

    ''' <summary>
    ''' Auf Wahlanwalt umschalten
    ''' </summary>
    Private Sub Wahlanwalt_setzen()
        optWahlanwalt.Checked = True
        ' Recalculation and the hint run only when switching away from court-appointed mode. The
        ' VAT check runs on every call.
        If bolPflichtverteidiger Then
            bolPflichtverteidiger = False
            Pflichtverteidigung_ausrechnen()
            Hinweis_Verguetungsart()
        End If
        USt_Wirkung_pruefen()
    End Sub

    ''' <summary>
    ''' Rechnungsart geändert
    ''' </summary>
    Private Sub Rechnungsart_CheckedChanged(sender As Object, e As EventArgs) _
          Handles optVorschussrechnung.CheckedChanged,
          optRechnung.CheckedChanged,
          opt11RVG.CheckedChanged,
          opt104ZPO.CheckedChanged,
          opt106ZPO.CheckedChanged,
          opt126ZPO.CheckedChanged,
          opt464bStPO.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being set, so one
        ' switch can call Vorsteuer_einstellen twice.
        Vorsteuer_einstellen()
    End Sub

    ''' <summary>
    ''' Auf Pflichtverteidiger umschalten
    ''' </summary>
    Private Sub Pflichtverteidiger_setzen()
        optPflichtverteidiger.Checked = True
        ' Setting Checked from code does not raise Click, so the click handler is called directly
        ' to switch modes.
        If Not bolPflichtverteidiger Then _
            optPflichtverteidiger_Click(optPflichtverteidiger, EventArgs.Empty)
        ' If the mode did not change, fall back to a plain invoice with optRNautomatisch.
        If Not bolPflichtverteidiger Then
            optRechnung.Checked = True
            optRNautomatisch.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Auf "Rechnung" umschalten  (optRechnung.Click)
    ''' </summary>
    Private Sub optRechnung_Click(sender As Object, e As EventArgs) _
            Handles optRechnung.Click
        ' A plain invoice goes with optRNautomatisch, while the application types below go with
        ' optRNaus.
        optRNautomatisch.Checked = True
        Wahlanwalt_setzen()
    End Sub

    ''' <summary>
    ''' § 11 RVG ausgewählt  (opt11RVG.Click)
    ''' </summary>
    Private Sub opt11RVG_Click(sender As Object, e As EventArgs) _
            Handles opt11RVG.Click
        optRNaus.Checked = True
        Wahlanwalt_setzen()
    End Sub

    ''' <summary>
    ''' § 55 RVG ausgewählt  (opt55RVG.Click)
    ''' </summary>
    Private Sub opt55RVG_Click(sender As Object, e As EventArgs) _
            Handles opt55RVG.Click
        optRNaus.Checked = True
        Pflichtverteidiger_setzen()
    End Sub

    ''' <summary>
    ''' Vorschussrechnung § 55 RVG ausgewählt  (opt55RVGVorschuss.Click)
    ''' </summary>
    Private Sub opt55RVGVorschuss_Click(sender As Object, e As EventArgs) _
            Handles opt55RVGVorschuss.Click
        optRNaus.Checked = True
        Pflichtverteidiger_setzen()
    End Sub

    ''' <summary>
    ''' PKH ausgewählt  (opt55RVGPKH.Click, opt55RVGPKHVorschuss.Click)
    ''' </summary>
    Private Sub opt55RVGPKH_Click(sender As Object, e As EventArgs) _
            Handles opt55RVGPKH.Click, opt55RVGPKHVorschuss.Click
        ' optPKH_Click is called only when bolPKH is already True. If bolPKH is False afterwards,
        ' the form falls back to a plain invoice.
        optRNaus.Checked = True
        optPKH.Checked = True
        If bolPKH Then optPKH_Click(optPKH, EventArgs.Empty)
        If Not bolPKH Then
            optRechnung.Checked = True
            optRNautomatisch.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' § 464b StPO ausgewählt  (opt464bStPO.Click)
    ''' </summary>
    Private Sub opt464bStPO_Click(sender As Object, e As EventArgs) _
            Handles opt464bStPO.Click
        optRNaus.Checked = True
        Wahlanwalt_setzen()
    End Sub

    ''' <summary>
    ''' Antragsart zufügen (nur einmal aufrufen)
    ''' </summary>
    Private Sub Antragsarten_ZPO_anlegen()
        ' The factory copies size and font from optRechnung. Each call creates and adds four new
        ' buttons, so a second call would leave duplicates in frRechnungsart.
        Dim rb As Func(Of String, String, RadioButton) =
            Function(strName As String, strText As String) _
            New RadioButton() With {
                .Name = strName, .Text = strText, .Size = optRechnung.Size,
                .Font = optRechnung.Font, .TabStop = True, .UseVisualStyleBackColor = True}
        ' Assigning these fields attaches the handlers declared with Handles for them, such as
        ' ZPO_Antrag_Click and Rechnungsart_CheckedChanged.
        opt104ZPO = rb.Invoke("opt104ZPO", "§ 104 ZPO Festsetzung")
        opt106ZPO = rb.Invoke("opt106ZPO", "§ 106 ZPO Ausgleichung")
        opt126ZPO = rb.Invoke("opt126ZPO", "§ 126 ZPO Festsetzung")
        opt55RVGPKHVorschuss = rb.Invoke("opt55RVGPKHVorschuss", "§§ 47, 55 RVG Vorschuss PKH")
        frRechnungsart.Controls.AddRange({opt104ZPO, opt106ZPO, opt126ZPO, opt55RVGPKHVorschuss})
        Rechnungsarten_anordnen()
    End Sub

    ''' <summary>
    ''' Festsetzungsantrag nach ZPO ausgewählt
    ''' (opt104ZPO.Click, opt106ZPO.Click, opt126ZPO.Click)
    ''' </summary>
    Private Sub ZPO_Antrag_Click(sender As Object, e As EventArgs) _
            Handles opt104ZPO.Click, opt106ZPO.Click, opt126ZPO.Click
        optRNaus.Checked = True
        Wahlanwalt_setzen()
    End Sub

    ''' <summary>
    ''' Rechnungsarten bei Bedarf neu anordnen
    ''' </summary>
    Private Sub Rechnungsarten_anordnen()
        ' Before Antragsarten_ZPO_anlegen has run, the added buttons do not exist and the layout
        ' is left alone.
        If opt104ZPO Is Nothing Then Exit Sub
        ' Rows are a quarter of the group's height apart, and the second column starts 2 pixels
        ' right of the middle. A 200×100 client area gives rows at 0, 25, 50 and 75 and column 2
        ' at x = 102.
        Dim intAbstandsMultiplikator As Integer = frRechnungsart.ClientSize.Height \ 4,
            intSpaltenPosition As Integer = frRechnungsart.ClientSize.Width \ 2 + 2
        Dim pntObenLinks As New Point(0, 0), rbSpalten As RadioButton()()
        ' Court-appointed mode and PKH mode show one column of their own. Otherwise two columns
        ' are shown: invoices on the left, applications on the right.
        If bolPflichtverteidiger Then
            rbSpalten = {New RadioButton() {opt55RVG, opt55RVGVorschuss}}
        ElseIf bolPKH Then
            rbSpalten = {New RadioButton() {opt55RVGPKH, opt55RVGPKHVorschuss}}
        Else
            rbSpalten = {New RadioButton() {optRechnung, optVorschussrechnung, opt11RVG},
                         New RadioButton() {opt104ZPO, opt106ZPO, opt126ZPO, opt464bStPO}}
        End If
        Dim lstZusichtbar As New List(Of RadioButton)
        For intSpalte = 0 To rbSpalten.Length - 1
            For intZeile = 0 To rbSpalten(intSpalte).Length - 1
                rbSpalten(intSpalte)(intZeile).Location = New Point(
                    If(intSpalte = 0, pntObenLinks.X, intSpaltenPosition),
                    pntObenLinks.Y + intZeile * intAbstandsMultiplikator)
                lstZusichtbar.Add(rbSpalten(intSpalte)(intZeile))
            Next
        Next
        ' Every radio button in the group that is not part of the current layout is hidden.
        For Each rb As RadioButton In frRechnungsart.Controls.OfType(Of RadioButton)()
            rb.Visible = lstZusichtbar.Contains(rb)
        Next
        ' If no visible button is checked, the first one is checked, so a selection always exists
        ' after a mode switch.
        If Not lstZusichtbar.Exists(Function(rb As RadioButton) rb.Checked) Then _
            lstZusichtbar.Item(0).Checked = True
    End Sub

    ''' <summary>
    ''' ausgewählte Rechnungsart im Makro-Format
    ''' </summary>
    Friend Function Rechnungsart_Kennung() As String
        ' Checked in this order. The created buttons may still be Nothing. Anything unmatched,
        ' including optRechnung and the court-appointed and PKH options, returns "Rechnung".
        If opt11RVG.Checked Then
            Return "11RVG"
        ElseIf opt104ZPO IsNot Nothing AndAlso opt104ZPO.Checked Then
            Return "104ZPO"
        ElseIf opt106ZPO IsNot Nothing AndAlso opt106ZPO.Checked Then
            Return "106ZPO"
        ElseIf opt126ZPO IsNot Nothing AndAlso opt126ZPO.Checked Then
            Return "126ZPO"
        ElseIf opt464bStPO.Checked Then
            Return "464bStPOBaustein"
        ElseIf optVorschussrechnung.Checked Then
            Return "Vorschussrechnung"
        Else
            Return "Rechnung"
        End If
    End Function

#End Region

End Class
